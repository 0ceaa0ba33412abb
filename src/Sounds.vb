' Plays Windows sound files through the winmm PlaySound function and maps a fixed set of sound
' names to .wav paths in the Windows Media folder. SoundsFilePath turns an MSoundsMediaSounds
' value into a path, and PlayThisSound hands a path to PlaySound with the file-name and
' asynchronous flags. Each routine with a body swallows errors with On Error Resume Next, so
' failures show up as False or Nothing results rather than exceptions.
Imports System.Runtime.InteropServices

Module Sounds

    ''' <summary>
    ''' Flag values for PlaySound's dwFlags argument; PlayThisSound combines SND_FILENAME and
    ''' SND_ASYNC.
    ''' </summary>
    Private Const SND_APPLICATION As Integer = &H80
    Private Const SND_ALIAS As Integer = &H10000
    Private Const SND_ALIAS_ID As Integer = &H110000
    Private Const SND_ASYNC As Integer = &H1
    Private Const SND_SYNC As Integer = &H0
    Private Const SND_FILENAME As Integer = &H20000
    Private Const SND_LOOP As Integer = &H8
    Private Const SND_MEMORY As Integer = &H4
    Private Const SND_NODEFAULT As Integer = &H2
    Private Const SND_NOSTOP As Integer = &H10
    Private Const SND_NOWAIT As Integer = &H2000
    Private Const SND_PURGE As Integer = &H40
    Private Const SND_RESOURCE As Integer = &H40004

    ''' <summary>
    ''' Binds to the ANSI entry point. VBByRefStr marshals the string by reference, and the Boolean
    ''' result is True when the sound starts.
    ''' </summary>
    <DllImport("winmm.dll", EntryPoint:="PlaySoundA", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Function PlaySound(<MarshalAs(UnmanagedType.VBByRefStr)> _
    ByRef lpszName As String, ByVal hModule As IntPtr, ByVal dwFlags As Integer) _
    As Boolean
    End Function

    ''' <summary>
    ''' Doubles every backslash while walking the input one character at a time, so C:\a becomes
    ''' C:\\a. An empty path skips the loop and returns Nothing.
    ''' </summary>
    Private Function RepairFilePath(ByVal FilePath As String) As String
        On Error Resume Next
        Dim Counter As Integer
        Dim strResult As String = Nothing
        Dim strDone As String = FilePath
        Dim AmpCh As String
        For Counter = 1 To Len(FilePath)
            AmpCh = Left$(strDone, 1)

            If AmpCh = "\" Then
                strResult = strResult & "\\"
            Else
                strResult = strResult & AmpCh
            End If

            ' strDone drops its first character on each pass, so Left$ always reads the next
            ' unprocessed character.
            strDone = Right$(strDone, Len(FilePath) - Counter)
        Next Counter
        Return strResult
    End Function

    ''' <summary>
    ''' Starts playback and returns at once (SND_ASYNC). Returns False when PlaySound reports
    ''' failure or a call error is swallowed, since the function result defaults to False.
    ''' </summary>
    Function PlayThisSound(ByVal FilePath As String) As Boolean
        On Error Resume Next
        ' SND_FILENAME makes PlaySound treat FilePath as a file path, and SND_ASYNC lets the
        ' caller continue without waiting for playback to finish.
        Dim flags As Integer = SND_FILENAME Or SND_ASYNC
        Return PlaySound(FilePath, New IntPtr(1), flags)
    End Function
    ''' <summary>
    ''' Sounds that SoundsFilePath can resolve to a file in the Media folder.
    ''' </summary>
    Enum MSoundsMediaSounds
        Chimes
        Chord
        Ding
        Ballon
        StopSound
        NotifySound
        ClickSound
        StartSound
        Exclamation
        ErrorSound
    End Enum
    ''' <summary>
    ''' Builds the path of the .wav file for TheSound by taking the Windows directory from MFS,
    ''' passing it through RepairFolderPath and appending "Media\" plus a file name. A value with no
    ''' matching case returns Nothing.
    ''' </summary>
    Function SoundsFilePath(ByVal TheSound As MSoundsMediaSounds) As String
        On Error Resume Next
        Dim TheFilePath As String
        ' Lowercasing first and keeping only 20 characters makes the test a case-insensitive
        ' prefix check, so any OS name beginning with "microsoft windows xp" takes the XP file
        ' names.
        If Left(LCase(Machine.OSName), 20) = "microsoft windows xp" Then
            Select Case TheSound
                Case MSoundsMediaSounds.Chimes
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\Chimes.wav"
                Case MSoundsMediaSounds.Chord
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\chord.wav"
                Case MSoundsMediaSounds.Ding
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\ding.wav"
                Case MSoundsMediaSounds.Ballon
                    ' Only Ballon, StopSound, ClickSound, ErrorSound and Exclamation differ
                    ' between the two branches: the XP names end in "Windows XP" and the others
                    ' end in "Windows". The remaining files use the same names in both branches.
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\Globo de texto de Windows XP.wav"
                Case MSoundsMediaSounds.StopSound
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\Parada crítica de Windows XP.wav"
                Case MSoundsMediaSounds.NotifySound
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\notify.wav"
                Case MSoundsMediaSounds.ClickSound
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\Inicio de navegación de Windows XP.wav"
                Case MSoundsMediaSounds.StartSound
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\tada.wav"
                Case MSoundsMediaSounds.ErrorSound
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\Error de Windows XP.wav"
                Case MSoundsMediaSounds.Exclamation
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\Exclamación de Windows XP.wav"
            End Select
        Else

            Select Case TheSound
                Case MSoundsMediaSounds.Chimes
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\Chimes.wav"
                Case MSoundsMediaSounds.Chord
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\chord.wav"
                Case MSoundsMediaSounds.Ding
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\ding.wav"
                Case MSoundsMediaSounds.Ballon
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\Globo de texto de Windows.wav"
                Case MSoundsMediaSounds.StopSound
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\Parada crítica de Windows.wav"
                Case MSoundsMediaSounds.NotifySound
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\notify.wav"
                Case MSoundsMediaSounds.ClickSound
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\Inicio de navegación de Windows.wav"
                Case MSoundsMediaSounds.StartSound
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\tada.wav"
                Case MSoundsMediaSounds.ErrorSound
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\Error de Windows.wav"
                Case MSoundsMediaSounds.Exclamation
                    TheFilePath = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.WindowsDirectory)) & "Media\Exclamación de Windows.wav"
            End Select

        End If
        Return TheFilePath
    End Function

    ''' <summary>
    ''' Reads a registry value through a late-bound WScript.Shell object and releases the object
    ''' afterwards. A failed read is swallowed and returns Nothing.
    ''' </summary>
    Private Function RegistryRead(ByVal KeyRegPath As String)
        On Error Resume Next
        WSH = CreateObject("WScript.Shell")
        RegistryRead = WSH.RegRead(KeyRegPath)
        WSH = Nothing
    End Function

    ''' <summary>
    ''' Late-bound holder for the shell object; each RegistryRead call sets it and then clears it.
    ''' </summary>
    Private WSH
End Module
