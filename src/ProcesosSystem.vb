''' <summary>
''' Gathers information about running Windows processes in two ways: System.Diagnostics.Process for
''' window titles and killing by id, and WMI queries on Win32_Process (through the moniker from
''' WinCV) that fill ProcessItem and ProcessList structures. It also runs the console tools
''' tasklist, ping, netstat and tracert and returns their captured standard output as one string.
''' Each list builder runs its own query and calls a separate counting method to presize the array,
''' then grows it while enumerating. ObtainDateOrTime splits each creation timestamp into date and
''' time strings. Every public method uses On Error Resume Next, so a failing step is skipped and
''' the caller gets partial or default values instead of an exception.
''' </summary>
Module ProcesosSystem
#Region "META = System"
    ''' <summary>
    ''' One process as read from Win32_Process: PHandle holds the same process id as PID, PRealSize
    ''' is the byte length of the executable file on disk, and the creation date and time are
    ''' preformatted strings.
    ''' </summary>
    Public Structure ProcessItem
        Public PID As Integer
        Public PHandle As Integer
        Public PName As String
        Public PPath As String
        Public PCommandLine As String
        Public PRealSize As Long
        Public PVirtualSize As Long
        Public PCreationDate As String
        Public PCreationTime As String
        Public PNameUser As String
        Public PNameDomain As String
    End Structure
    ''' <summary>
    ''' PCount is the number of entries actually filled, which can be smaller than the length of
    ''' PItem when the presizing count was higher than what enumeration found, so callers should
    ''' loop to PCount rather than UBound.
    ''' </summary>
    Public Structure ProcessList
        Public PItem() As ProcessItem
        Public PCount As Integer
    End Structure
#End Region
#Region "Cadenas"
    ''' <summary>
    ''' Named integers used in place of literals for string positions, lengths and the query flag
    ''' below.
    ''' </summary>
    Private Const Cero As Integer = 0
    Private Const Uno As Integer = 1
    Private Const Dos As Integer = 2
    Private Const Tres As Integer = 3
    Private Const Cuatro As Integer = 4
    Private Const Cinco As Integer = 5
    Private Const Seis As Integer = 6
    Private Const Siete As Integer = 7
    Private Const Ocho As Integer = 8
    Private Const Nueve As Integer = 9
    Private Const Diez As Integer = 10
    Private Const Once As Integer = 11
    Private Const Doce As Integer = 12
    Private Const Trece As Integer = 13
    Private Const Catorce As Integer = 14
    Private Const Quince As Integer = 15
    Private Const Dieziseis As Integer = 16
    Private Const Diezisiete As Integer = 17
    Private Const Dieziocho As Integer = 18
    Private Const Diezinueve As Integer = 19
    Private Const Veinte As Integer = 20
    Private Const Veintiuno As Integer = 21
    Private Const Veintidos As Integer = 22
    Private Const Veintitres As Integer = 23
    Private Const Veinticuatro As Integer = 24
    Private Const Veinticinco As Integer = 25
    Private Const Veintiseis As Integer = 26
    Private Const Veintisiete As Integer = 27
    Private Const Veintiocho As Integer = 28
    Private Const Veintinueve As Integer = 29
    Private Const Treinta As Integer = 30
    Private Const Treintaiuno As Integer = 31
    Private Const Treintaidos As Integer = 32

    Private Const Nada As String = ""
    Private Const Barra As String = "/"
    Private Const Contrabarra As String = "\"
    Private Const Punto As String = "."
    Private Const DosPuntos As String = ":"
    Private Const Asterisco As String = "*"

    ''' <summary>
    ''' Shared by every WMI method here, so each one re-queries all properties of all processes.
    ''' </summary>
    Private Const SeleccionWin32Process As String = "select * from win32_process"
#End Region
#Region "Process Generic"
    ''' <summary>
    ''' Scans every process rather than looking one up by id. Returns Nothing when no id matches,
    ''' and an empty title for a process without a main window.
    ''' </summary>
    Public Function GetProcessTitleWindow(ByVal ProcessIdWindow As Integer) As String
        Dim ProcessWin As Process
        Dim Processes As Process()
        On Error Resume Next
        Processes = Process.GetProcesses()
        For Each ProcessWin In Processes
            If ProcessWin.Id = ProcessIdWindow Then
                GetProcessTitleWindow = ProcessWin.MainWindowTitle
                Exit Function
            End If
        Next
    End Function
    ''' <summary>
    ''' ToLeft keeps the text before the first match of WordStrings; ToRight keeps the text after
    ''' the last match. The search ignores case. Example with "abc.def.ghi" and ".": ToLeft gives
    ''' "abc." (or "abc" when IncludedWord is False), and ToRight gives ".ghi" (or "ghi").
    ''' </summary>
    Public Function ToPositionWord(ByVal TextStrings As String, _
                                   ByVal WordStrings As String, _
                                   ByVal Direction As MFS.MFSStringsDirection, _
                                   Optional ByVal IncludedWord As Boolean = True) As String
        Dim P As Long
        On Error Resume Next
        If Direction = MFS.MFSStringsDirection.ToLeft Then
            P = InStr(Uno, TextStrings, WordStrings, CompareMethod.Text)
            If IncludedWord = False Then
                P = P - 1
                ToPositionWord = Left(TextStrings, P)
            Else
                ' Moves P from the start of the match to its last character, e.g. a match of "de"
                ' at 5 becomes 6. The guard keeps a missing word at 0, which returns an empty
                ' string.
                If P > Cero Then P = P + Len(WordStrings) - 1
                ToPositionWord = Left(TextStrings, P)
            End If

        ElseIf Direction = MFS.MFSStringsDirection.ToRight Then
            ' Reversing both strings turns "last occurrence from the right" into a
            ' first-occurrence InStr search. The result is reversed back at the end.
            TextStrings = StrReverse(TextStrings)
            WordStrings = StrReverse(WordStrings)
            P = InStr(Uno, TextStrings, WordStrings, CompareMethod.Text)
            If IncludedWord = False Then
                P = P - 1
                ToPositionWord = StrReverse(Left(TextStrings, P))
            Else
                If P > Cero Then P = P + Len(WordStrings) - 1
                ToPositionWord = StrReverse(Left(TextStrings, P))
            End If
        End If
    End Function
    ''' <summary>
    ''' UseShellExecute must be False for standard output to be redirected. ReadToEnd blocks until
    ''' the tool closes its output, so the call waits for tasklist to finish.
    ''' </summary>
    Public Function TaskList() As String
        Dim PInfo As ProcessStartInfo
        Dim PWin As Process
        Dim PWinReader As IO.StreamReader
        Const PName As String = "tasklist"
        On Error Resume Next
        PInfo = New ProcessStartInfo(PName)
        PInfo.UseShellExecute = False
        PInfo.ErrorDialog = False
        PInfo.CreateNoWindow = True
        PInfo.RedirectStandardOutput = True
        PWin = Process.Start(PInfo)
        PWinReader = PWin.StandardOutput
        TaskList = PWinReader.ReadToEnd()
        PWinReader.Close()
        PWin.Dispose()
    End Function
    ''' <summary>
    ''' strArgumentos is passed to ping unchanged, so the caller supplies the host and any switches.
    ''' Like TaskList, this blocks until ping ends.
    ''' </summary>
    Public Function PingToHost(ByVal strArgumentos As String) As String
        Dim PInfo As ProcessStartInfo
        Dim PWin As Process
        Dim PWinReader As IO.StreamReader
        Const PName As String = "ping"
        On Error Resume Next
        PInfo = New ProcessStartInfo(PName, (Nada & strArgumentos))
        PInfo.UseShellExecute = False
        PInfo.ErrorDialog = False
        PInfo.CreateNoWindow = True
        PInfo.RedirectStandardOutput = True
        PWin = Process.Start(PInfo)
        PWinReader = PWin.StandardOutput
        PingToHost = PWinReader.ReadToEnd()
        PWinReader.Close()
        PWin.Dispose()
    End Function
    Public Function NetSTAT() As String
        Dim PInfo As ProcessStartInfo
        Dim PWin As Process
        Dim PWinReader As IO.StreamReader
        Const PName As String = "netstat"
        On Error Resume Next
        PInfo = New ProcessStartInfo(PName, "-O")
        PInfo.UseShellExecute = False
        PInfo.ErrorDialog = False
        PInfo.CreateNoWindow = True
        PInfo.RedirectStandardOutput = True
        PWin = Process.Start(PInfo)
        PWinReader = PWin.StandardOutput
        NetSTAT = PWinReader.ReadToEnd()
        PWinReader.Close()
        PWin.Dispose()
        ' A message box appears after the output has been read, so this call needs a desktop
        ' session and waits for the user to dismiss it.
        MsgBox("Finalizado")
    End Function
    Public Function TraceDirection(ByVal strArgumentos As String) As String
        Dim PInfo As ProcessStartInfo
        Dim PWin As Process
        Dim PWinReader As IO.StreamReader
        Const PName As String = "tracert"
        On Error Resume Next
        ' Limits the trace to 3 hops with a 10 ms wait per reply, which keeps the blocking read
        ' short. The caller's arguments follow these switches.
        PInfo = New ProcessStartInfo(PName, " -h 3 -w 10 " & strArgumentos)
        PInfo.UseShellExecute = False
        PInfo.ErrorDialog = False
        PInfo.CreateNoWindow = True
        PInfo.RedirectStandardOutput = True
        PWin = Process.Start(PInfo)
        PWinReader = PWin.StandardOutput
        TraceDirection = PWinReader.ReadToEnd()
        PWinReader.Close()
        PWin.Dispose()
    End Function
#End Region
#Region "Process Wmi"
    ''' <summary>
    ''' The default "." addresses the local machine. Any other value is placed into the moniker as a
    ''' remote computer name.
    ''' </summary>
    Private Function WinCV(Optional ByVal StringComputer As String = Punto) As String
        WinCV = _
            "winmgmts:{impersonationLevel=impersonate}!\\" & StringComputer & Contrabarra & "root\cimv2"
    End Function
    ''' <summary>
    ''' Static locals keep their values between calls, but each is reassigned before use here.
    ''' </summary>
    Public Function GetProcessUserCount(ByVal NombreUsuario As String, Optional ByVal StringComputer As String = Punto) As Integer
        Static ProcSet As WbemScripting.SWbemObjectSet
        Static ProcCus As Object
        Static N As Integer
        Static OwnerUserName, OwnerDomainName As String
        Static ResultadoOwner As Integer
        Static ProcesoService As WbemScripting.SWbemServices
        On Error Resume Next
        ProcesoService = GetObject(WinCV(StringComputer))
        ProcSet = ProcesoService.ExecQuery(SeleccionWin32Process _
            , , Dieziseis, Nothing)
        N = 0
        For Each ProcCus In ProcSet
            ' Clearing both out-values on every pass stops a failed GetOwner from leaving the
            ' previous process's owner, which would be counted again.
            OwnerUserName = Nothing
            OwnerDomainName = Nothing
            ResultadoOwner = ProcCus.GetOwner(OwnerUserName, OwnerDomainName)
            ' The user name match ignores case. The domain is ignored, so same-named users from
            ' different domains are counted together.
            If LCase(OwnerUserName) = LCase(NombreUsuario) Then
                N = N + 1
            End If
        Next
        GetProcessUserCount = N
    End Function
    ''' <summary>
    ''' The user query runs twice: once through GetProcessUserCount to size the array, and once here
    ''' to fill it, growing the array when the second finds more. With no match the bound is -1 and
    ''' the array is empty.
    ''' </summary>
    Public Function GetProcessListByUser(ByVal NombreUsuario As String, Optional ByVal StringComputer As String = Punto) As ProcessList
        Static ProcSet As WbemScripting.SWbemObjectSet
        Static ProcCus As Object
        Static N As Integer
        Static Resultado As String
        Static OwnerUserName, OwnerDomainName As String
        Static ResultadoOwner As Integer
        Static ProcesoService As WbemScripting.SWbemServices
        Dim ProcList As ProcessList
        ReDim ProcList.PItem(Cero)
        On Error Resume Next
        ProcesoService = GetObject(WinCV(StringComputer))
        ProcSet = ProcesoService.ExecQuery(SeleccionWin32Process _
            , , Dieziseis, Nothing)
        ReDim ProcList.PItem(GetProcessUserCount(NombreUsuario, StringComputer) - Uno)
        N = 0
        For Each ProcCus In ProcSet
            OwnerUserName = Nothing
            OwnerDomainName = Nothing
            ResultadoOwner = ProcCus.GetOwner(OwnerUserName, OwnerDomainName)
            If LCase(OwnerUserName) = LCase(NombreUsuario) Then
                Resultado = Nada
                ' Grows the array one slot at a time when this enumeration finds more matches than
                ' the earlier count did.
                If N > UBound(ProcList.PItem) Then ReDim Preserve ProcList.PItem(N)
                ProcList.PItem(N).PID = ProcCus.ProcessId
                ProcList.PItem(N).PHandle = ProcCus.ProcessId
                ProcList.PItem(N).PName = ProcCus.Name
                ProcList.PItem(N).PPath = ProcCus.ExecutablePath
                ' When ExecutablePath is empty or the file can't be read, FileLen raises an error.
                ' That error is skipped, and PRealSize stays 0.
                ProcList.PItem(N).PRealSize = FileLen(ProcList.PItem(N).PPath)
                Resultado = ProcCus.CreationDate
                ' Both fields are cut from the same CreationDate string, so its format must follow
                ' the fixed positions that ObtainDateOrTime expects.
                ProcList.PItem(N).PCreationDate = ObtainDateOrTime(True, Resultado)
                ProcList.PItem(N).PCreationTime = ObtainDateOrTime(False, Resultado)
                ProcList.PItem(N).PCommandLine = ProcCus.CommandLine
                ProcList.PItem(N).PVirtualSize = CLng(ProcCus.VirtualSize)
                ProcList.PItem(N).PNameUser = OwnerUserName
                ProcList.PItem(N).PNameDomain = OwnerDomainName
                N = N + 1
            End If
        Next
        ProcList.PCount = N
        GetProcessListByUser = ProcList
    End Function
    ''' <summary>
    ''' Returns the raw WMI object set for callers to enumerate themselves. It returns Nothing when
    ''' the connection or query fails.
    ''' </summary>
    Public Function GetColumnProcesses(Optional ByVal StringComputer As String = Punto) As WbemScripting.SWbemObjectSet
        Static ProcesoService As WbemScripting.SWbemServices
        On Error Resume Next
        ProcesoService = GetObject(WinCV(StringComputer))
        GetColumnProcesses = ProcesoService.ExecQuery(SeleccionWin32Process _
            , , Dieziseis, Nothing)
    End Function
    ''' <summary>
    ''' The array is sized by GetProcessCount, which is a separate query, and grows when this one
    ''' finds more, so PCount reflects only the entries enumerated here.
    ''' </summary>
    Public Function GetProcessList(Optional ByVal StringComputer As String = Punto) As ProcessList
        Static ProcSet As WbemScripting.SWbemObjectSet
        Static ProcCus As Object
        Static N As Integer
        Static Resultado As String
        Static OwnerUserName, OwnerDomainName As String
        Static ResultadoOwner As Integer
        Static ProcesoService As WbemScripting.SWbemServices
        Dim ProcList As ProcessList
        ' A one-slot array so PItem is never Nothing. The next ReDim replaces it with the counted
        ' size, which is empty when the count is 0.
        ReDim ProcList.PItem(Cero)
        On Error Resume Next
        ProcesoService = GetObject(WinCV(StringComputer))
        ProcSet = ProcesoService.ExecQuery(SeleccionWin32Process _
            , , Dieziseis, Nothing)
        ReDim ProcList.PItem(GetProcessCount(StringComputer) - Uno)
        N = 0
        For Each ProcCus In ProcSet
            Resultado = Nada
            If N > UBound(ProcList.PItem) Then ReDim Preserve ProcList.PItem(N)
            ProcList.PItem(N).PID = ProcCus.ProcessId
            ProcList.PItem(N).PHandle = ProcCus.ProcessId
            ProcList.PItem(N).PName = ProcCus.Name
            ProcList.PItem(N).PPath = ProcCus.ExecutablePath
            ' Same rule as in the by-user list: an unreadable or empty path leaves PRealSize at 0.
            ProcList.PItem(N).PRealSize = FileLen(ProcList.PItem(N).PPath)
            Resultado = ProcCus.CreationDate
            ProcList.PItem(N).PCreationDate = ObtainDateOrTime(True, Resultado)
            ProcList.PItem(N).PCreationTime = ObtainDateOrTime(False, Resultado)
            ProcList.PItem(N).PCommandLine = ProcCus.CommandLine
            ProcList.PItem(N).PVirtualSize = CLng(ProcCus.VirtualSize)
            ' GetOwner writes the owner's user and domain straight into this item's fields through
            ' its out-parameters. There is no per-item reset here, because each slot starts with
            ' default values.
            ResultadoOwner = ProcCus.GetOwner(ProcList.PItem(N).PNameUser, ProcList.PItem(N).PNameDomain)
            N = N + 1
        Next
        ProcList.PCount = N
        GetProcessList = ProcList
    End Function
    ''' <summary>
    ''' Returns a default ProcessItem, with zero id and Nothing strings, when no process has PrcId.
    ''' A caller can detect that case by checking PID.
    ''' </summary>
    Public Function GetProcessItem(ByVal PrcId As Integer, Optional ByVal StringComputer As String = Punto) As ProcessItem
        Static ProcSet As WbemScripting.SWbemObjectSet
        Static ProcCus As Object
        Static Resultado As String
        Static OwnerUserName, OwnerDomainName As String
        Static ResultadoOwner As Integer
        Static ProcesoService As WbemScripting.SWbemServices
        On Error Resume Next
        ProcesoService = GetObject(WinCV(StringComputer))
        ProcSet = ProcesoService.ExecQuery(SeleccionWin32Process _
            , , Dieziseis, Nothing)
        For Each ProcCus In ProcSet
            If PrcId = ProcCus.ProcessId Then
                Resultado = Nada
                GetProcessItem.PID = ProcCus.ProcessId
                GetProcessItem.PHandle = CLng(ProcCus.ProcessId)
                GetProcessItem.PName = ProcCus.Name
                GetProcessItem.PPath = ProcCus.ExecutablePath
                GetProcessItem.PRealSize = FileLen(GetProcessItem.PPath)
                Resultado = ProcCus.CreationDate
                GetProcessItem.PCreationDate = ObtainDateOrTime(True, Resultado)
                GetProcessItem.PCreationTime = ObtainDateOrTime(False, Resultado)
                GetProcessItem.PCommandLine = ProcCus.CommandLine
                GetProcessItem.PVirtualSize = ProcCus.VirtualSize
                OwnerUserName = Nothing
                OwnerDomainName = Nothing
                ResultadoOwner = ProcCus.GetOwner(OwnerUserName, OwnerDomainName)
                GetProcessItem.PNameUser = OwnerUserName
                GetProcessItem.PNameDomain = OwnerDomainName
                ' Stops at the first match, because a process id appears once in a single
                ' snapshot.
                Exit Function
            End If
        Next
    End Function
    ''' <summary>
    ''' Returns True only when the id was found and Kill raised no error. A missing id or a failed
    ''' kill leaves the default False.
    ''' </summary>
    Public Function KillProcessItem(ByVal PrcId As Integer) As Boolean
        Static ProcessWin As Process
        Dim Processes As Process()
        On Error Resume Next
        Processes = Process.GetProcesses()
        For Each ProcessWin In Processes
            If PrcId = ProcessWin.Id Then
                ProcessWin.Kill()
                ' This check works because On Error Resume Next records the Kill failure in Err
                ' instead of throwing.
                If Err.Number = Cero Then
                    KillProcessItem = True
                End If
                Exit Function
            End If
        Next
    End Function
    Public Function GetProcessCount(Optional ByVal StringComputer As String = Punto) As Integer
        Static ProcSet As WbemScripting.SWbemObjectSet
        Static ProcesoService As WbemScripting.SWbemServices
        ' Set before the error handler so that a failed connection or query returns 0.
        ' GetProcessList then turns that 0 into an empty array.
        GetProcessCount = Cero
        On Error Resume Next
        ProcesoService = GetObject(WinCV(StringComputer))
        ProcSet = ProcesoService.ExecQuery(SeleccionWin32Process _
            , , Dieziseis, Nothing)
        GetProcessCount = ProcSet.Count
    End Function
    ''' <summary>
    ''' Reads the fixed-position timestamp form of WMI: characters 1–4 are the year, 5–6 the month,
    ''' 7–8 the day, 9–10 the hour and 11–12 the minute. Each Right(s, Len - k) followed by Left(…,
    ''' 2) takes the two characters after position k. The result is day/month/year, or hour:minute,
    ''' without seconds.
    ''' </summary>
    Private Function ObtainDateOrTime(ByVal DateTrueTimeFalse As Boolean, ByVal OriginalDateCreation As String) As String
        Dim AnoGrabado As String
        Dim MesGrabado As String
        Dim DiaGrabado As String
        Dim HoraGrabado As String
        Dim MinutoGrabado As String
        Dim Resto As String
        Dim LongResto As Long
        On Error Resume Next
        ' With an empty string, the lengths go negative and Right raises errors that are skipped.
        ' The parts stay empty, and the result is "//" or ":".
        AnoGrabado = Left(OriginalDateCreation, Cuatro)
        LongResto = Len(OriginalDateCreation) - Cuatro
        Resto = Right(OriginalDateCreation, LongResto)
        MesGrabado = Left(Resto, Dos)
        LongResto = Len(OriginalDateCreation) - Seis
        Resto = Right(OriginalDateCreation, LongResto)
        DiaGrabado = Left(Resto, Dos)
        LongResto = Len(OriginalDateCreation) - Ocho
        Resto = Right(OriginalDateCreation, LongResto)
        HoraGrabado = Left(Resto, Dos)
        LongResto = Len(OriginalDateCreation) - Diez
        Resto = Right(OriginalDateCreation, LongResto)
        MinutoGrabado = Left(Resto, Dos)
        If DateTrueTimeFalse = True Then
            ObtainDateOrTime = DiaGrabado & Barra & MesGrabado & Barra & AnoGrabado
        Else
            ObtainDateOrTime = HoraGrabado & DosPuntos & MinutoGrabado
        End If
    End Function
#End Region
End Module
