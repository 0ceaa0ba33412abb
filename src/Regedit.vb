Module Regedit
#Region "Registry Delete , Create Folder"
    Private Position As Long, i As Integer
    ''' <summary>
    ''' Return String Sub Folders Key
    ''' </summary>
    Structure RegistrySubFolderKeysList
        Dim SubFolderKey() As Object
        Dim Count As Integer
    End Structure
    ''' <summary>
    ''' Return String Sub Keys
    ''' </summary>
    Public Structure RegistryKeysList
        Dim SubKey() As String
        Dim Count As Integer
    End Structure

    Public Enum RegistryParameter
        RegClassesRoot = &H80000000
        RegCurrentUser = &H80000001
        RegLocalMachine = &H80000002
        RegUsers = &H80000003
        RegCurrentConfig = &H80000005
        RegDynData = &H80000006
    End Enum
    Public Enum RegistryKeyTypes
        RegSZ
        RegExpandSZ
        RegBinary
        RegDWord
        RegMultiSZ
    End Enum
    Public Enum RegistryStartup
        StartupLocalMachine
        StartupCurrentUser
    End Enum
    Structure RegistryKey
        Dim NameKey As String
        Dim PathKey As String
        Dim TypeKey As RegistryKeyTypes
    End Structure

    Public Enum RegeditStringsDirection
        ToLeft
        ToRight
    End Enum
    Public Function ReadSubKeys(ByVal RegParameter As Regedit.RegistryParameter, ByVal RegKey As String) As RegistryKeysList
        On Error Resume Next
        Dim KeyNames() As Object, KeyValuesTypes() As Object
        ReDim KeyNames(0), KeyValuesTypes(0)
        KeyNames(0) = Nothing : KeyValuesTypes(0) = Nothing

        Dim ObjRegFile
        ' WMI StdRegProv takes the hive as the numeric RegistryParameter value, so these enum
        ' values must stay equal to the Windows HKEY handle constants.
        ObjRegFile = GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\default:StdRegProv")
        ObjRegFile.EnumValues(RegParameter, RegKey, KeyNames, KeyValuesTypes)
        Dim RegKeysReturn As RegistryKeysList
        ReDim RegKeysReturn.SubKey(0)
        ' Errors are swallowed above, so a failed enumeration is seen only here: one Nothing entry
        ' is returned and Count stays 0.
        If Err.Number <> 0 Then
            RegKeysReturn.SubKey(0) = Nothing : Return RegKeysReturn
        End If
        RegKeysReturn.Count = UBound(KeyNames) + 1
        ReDim RegKeysReturn.SubKey(UBound(KeyNames))
        ' This loop counter is the module-level i, not a local.
        For i = LBound(KeyNames) To UBound(KeyNames)
            RegKeysReturn.SubKey(i) = KeyNames(i)
        Next
        ObjRegFile = Nothing
        Return RegKeysReturn
    End Function
    Public Function ReadSubFolders(ByVal RegParameter As Regedit.RegistryParameter, ByVal RegKey As String) As RegistrySubFolderKeysList
        On Error Resume Next
        Dim SubKeys() As Object, i As Integer
        ReDim SubKeys(0)

        Dim ObjRegFile, a As Object
        ObjRegFile = GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\default:StdRegProv")
        ObjRegFile.EnumKey(RegParameter, RegKey, SubKeys)
        Dim RegKeysReturn As RegistrySubFolderKeysList
        ' Counts entries only up to the first Nothing.
        For Each a In SubKeys
            If a = Nothing Then
                Exit For
            Else
                i = i + 1
            End If
        Next
        ReDim RegKeysReturn.SubFolderKey(0)
        ' For an Integer, Nothing is 0, so with no subkeys the caller gets one Nothing entry and
        ' Count 0.
        If i = Nothing Then
            Return RegKeysReturn
        End If
        RegKeysReturn.Count = i
        ReDim RegKeysReturn.SubFolderKey(i - 1)
        ' Resets the counter to 0 so it can index the copy loop.
        i = Nothing
        For Each a In SubKeys
            RegKeysReturn.SubFolderKey(i) = a
            i = i + 1
        Next
        ObjRegFile = Nothing
        Return RegKeysReturn
    End Function
    Public Function ExistKey(ByVal KeyPath As String) As Boolean
        On Error Resume Next
        Dim ObjShell = CreateObject("WScript.Shell")
        ObjShell.RegRead(KeyPath)
        ' True only when RegRead raised no error. WSH reads a key's default value when the path
        ' ends in "\" and reads a named value otherwise.
        If Err.Number = Nothing Then ExistKey = True
        ObjShell = Nothing
    End Function
    Public Function ParameterNameKey(ByVal RegParameterA As Regedit.RegistryParameter) As String
        ' HKEY_LOCAL_MACHINE is also the result for any value not listed below.
        ParameterNameKey = "HKEY_LOCAL_MACHINE"
        If RegParameterA = Regedit.RegistryParameter.RegClassesRoot Then
            ParameterNameKey = "HKEY_CLASSES_ROOT"
        ElseIf RegParameterA = Regedit.RegistryParameter.RegCurrentConfig Then
            ParameterNameKey = "HKEY_CURRENT_CONFIG"
        ElseIf RegParameterA = Regedit.RegistryParameter.RegCurrentUser Then
            ParameterNameKey = "HKEY_CURRENT_USER"
        ElseIf RegParameterA = Regedit.RegistryParameter.RegDynData Then
            ParameterNameKey = "HKEY_DYN_DATA"
        ElseIf RegParameterA = Regedit.RegistryParameter.RegLocalMachine Then
            ParameterNameKey = "HKEY_LOCAL_MACHINE"
        ElseIf RegParameterA = Regedit.RegistryParameter.RegUsers Then
            ParameterNameKey = "HKEY_USERS"
        End If
    End Function
    Public Function WriteKey(ByVal KeyRegPath As String, ByVal ValueRegKey As Object, ByVal KeyType As Regedit.RegistryKeyTypes)
        On Error Resume Next
        Dim ObjShell = CreateObject("WScript.Shell")
        With ObjShell
            ' A KeyType outside these cases writes nothing. Write errors are swallowed, and the
            ' function returns True only when none was raised.
            Select Case KeyType
                Case Regedit.RegistryKeyTypes.RegDWord
                    .RegWrite(KeyRegPath, ValueRegKey, "REG_DWORD")
                Case Regedit.RegistryKeyTypes.RegBinary
                    .RegWrite(KeyRegPath, ValueRegKey, "REG_BINARY")
                Case Regedit.RegistryKeyTypes.RegSZ
                    .RegWrite(KeyRegPath, ValueRegKey, "REG_SZ")
                Case Regedit.RegistryKeyTypes.RegMultiSZ
                    ' The shell's RegWrite takes no REG_MULTI_SZ, so a string array goes through
                    ' the registry itself.
                    Microsoft.Win32.Registry.SetValue(StringParentFolder(KeyRegPath), ToPositionWord(KeyRegPath, "\", RegeditStringsDirection.ToRight, False), ValueRegKey, Microsoft.Win32.RegistryValueKind.MultiString)
                Case Regedit.RegistryKeyTypes.RegExpandSZ
                    .RegWrite(KeyRegPath, ValueRegKey, "REG_EXPAND_SZ")
            End Select
        End With
        If Err.Number = Nothing Then WriteKey = True
        ObjShell = Nothing
    End Function
    Public Function ReadKey(ByVal KeyRegPath As String)
        On Error Resume Next
        Dim ObjShell
        ObjShell = CreateObject("WScript.Shell")
        ReadKey = ObjShell.RegRead(KeyRegPath)
        ObjShell = Nothing
    End Function
    Public Function DeleteKey(ByVal KeyRegPath As String) As Boolean
        On Error Resume Next
        Dim ObjShell
        ObjShell = CreateObject("WScript.Shell")
        ObjShell.RegDelete(KeyRegPath)
        ' True only when RegDelete raised no error.
        If Err.Number = Nothing Then DeleteKey = True
        ObjShell = Nothing
    End Function
    ''' <summary>
    ''' Defaults to the machine-wide Run key. The value name is ApplicationName, and its data is
    ''' ApplicationPath. Returns what WriteKey returns: False when the write failed.
    ''' </summary>
    Public Function AddStartup(ByVal ApplicationPath As String, ByVal ApplicationName As String, Optional ByVal SetIn As Regedit.RegistryStartup = RegistryStartup.StartupLocalMachine)
        On Error Resume Next
        Select Case SetIn
            Case Regedit.RegistryStartup.StartupLocalMachine
                AddStartup = Regedit.WriteKey("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run\" & ApplicationName, ApplicationPath, Regedit.RegistryKeyTypes.RegSZ)
            Case Regedit.RegistryStartup.StartupCurrentUser
                AddStartup = Regedit.WriteKey("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run\" & ApplicationName, ApplicationPath, Regedit.RegistryKeyTypes.RegSZ)
        End Select
    End Function
    Public Function DeleteStartup(ByVal ApplicationName As String, Optional ByVal SetIn As Regedit.RegistryStartup = RegistryStartup.StartupLocalMachine)
        On Error Resume Next
        Select Case SetIn
            Case Regedit.RegistryStartup.StartupLocalMachine
                Regedit.DeleteKey("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run\" & ApplicationName)
            Case Regedit.RegistryStartup.StartupCurrentUser
                Regedit.DeleteKey("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run\" & ApplicationName)
        End Select
    End Function
    Public Sub OpenRegEdit()
        On Error Resume Next
        Call Shell("Regedit", AppWinStyle.NormalFocus)
    End Sub
    Public Function ToPositionWord(ByVal TextStrings As String, ByVal WordStrings As String, ByVal Direction As Regedit.RegeditStringsDirection, Optional ByVal IncludedWord As Boolean = True) As String
        On Error Resume Next
        If Direction = RegeditStringsDirection.ToLeft Then
            ' The match is case-insensitive. For "abc\def" and "\" the position is 4, so the
            ' result is "abc\", or "abc" when the word is excluded.
            Position = InStr(1, TextStrings, WordStrings, CompareMethod.Text)
            If IncludedWord = False Then
                Position = Position - 1
                ToPositionWord = Left(TextStrings, Position)
            Else
                If Position > 0 Then Position = Position + Len(WordStrings) - 1
                ToPositionWord = Left(TextStrings, Position)
            End If
        ElseIf Direction = RegeditStringsDirection.ToRight Then
            ' Reversing both strings makes InStr find the last match. For "C:\a\b.txt" and "\",
            ' the reversed text "txt.b\a\:C" matches at 6, giving "\b.txt", or "b.txt" when the
            ' word is excluded.
            TextStrings = StrReverse(TextStrings)
            WordStrings = StrReverse(WordStrings)
            Position = InStr(1, TextStrings, WordStrings, CompareMethod.Text)
            If IncludedWord = False Then
                Position = Position - 1
                ToPositionWord = StrReverse(Left(TextStrings, Position))
            Else
                If Position > 0 Then Position = Position + Len(WordStrings) - 1
                ToPositionWord = StrReverse(Left(TextStrings, Position))
            End If
        End If
    End Function
    ''' <summary>
    ''' Return String Value Path Parent
    ''' </summary>
    Public Function StringParentFolder(ByVal FileOrFolderPath As String) As String
        If FileOrFolderPath = Nothing Then
            Return Nothing
        ElseIf Len(FileOrFolderPath) < 4 Then
            Return FileOrFolderPath
        Else
            Dim LastPart As String = ToPositionWord(FileOrFolderPath, "\", RegeditStringsDirection.ToRight)
            ' Cuts off the last "\" and everything after it. For "C:\a\b.txt" (length 10) the tail
            ' "\b.txt" has length 6, leaving "C:\a" with no trailing backslash.
            Return Left(FileOrFolderPath, Len(FileOrFolderPath) - Len(LastPart))
        End If
    End Function
    Public Function DeleteFolder(ByVal RegPath As String) As Boolean
        On Error Resume Next
        Dim ObjShell = CreateObject("WScript.Shell")
        ' WSH deletes a whole key when the path ends in "\". Without it, the path names a value.
        ObjShell.RegDelete(RegPath)
        If Err.Number = Nothing Then DeleteFolder = True
        ObjShell = Nothing
    End Function

#End Region
End Module
