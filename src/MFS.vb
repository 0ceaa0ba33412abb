' Gathers file, folder, drive, string and shell helpers built on Scripting.FileSystemObject,
' WScript.Shell, Shell32 and VB file-number I/O. Most routines run under On Error Resume Next, so
' a failure shows up as a default return value rather than a raised error. FileRunCommand and
' FileOpenInTime write a script into the temp folder found by SpecialDirectory, name it with
' FreeFilePath, write it with FileWriteData and start it with FileExecute. The data-sheet writers
' store a grid of strings as a title, a column count, an item count and then each item as a length
' followed by its characters, and each reader checks the title, the counts and every length
' against the bytes left before it allocates or reads. The encrypted-file pair stores a header,
' two secured strings of SecurityModule.LenSecureString characters for the password and the
' original extension, and then the coded body.
Option Strict Off
Option Explicit On
Option Infer Off

Module MFS

    ''' <summary>
    ''' Uses the ANSI entry point, so the path list built in FileRemove goes out as single-byte
    ''' text; the structure is passed by reference so the shell can fill fAborted.
    ''' </summary>
    Private Declare Function SHFileOperation Lib "shell32.dll" Alias "SHFileOperationA" (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer

    ''' <summary>
    ''' Field-for-field mirror of the shell's file-operation block; FileRemove sets only wFunc,
    ''' pFrom and fFlags and leaves the rest zero.
    ''' </summary>
    Structure SHFILEOPSTRUCT
        Dim hWnd As Integer
        Dim wFunc As Integer
        Dim pFrom As String
        Dim pTo As String
        Dim fFlags As Integer
        Dim fAborted As Boolean
        Dim hNameMaps As Integer
        Dim sProgress As String
    End Structure

    ''' <summary>
    ''' Shared instance used by FreeFilePath and FSOType; most other routines create their own
    ''' FileSystemObject for each call.
    ''' </summary>
    Public FSO As New Scripting.FileSystemObject
    ''' <summary>
    ''' Operation code for delete in SHFileOperation.
    ''' </summary>
    Public Const FO_DELETE = &H3

    ''' <summary>
    ''' Flag asking SHFileOperation to keep deleted items in the Recycle Bin rather than erase them.
    ''' </summary>
    Public Const FOF_ALLOWUNDO = &H40

    Enum MFSSpecialFolder
        SystemFolder
        TempFolder
        WindowsFolder
    End Enum

    Enum MFSFileSystemObjectType
        NothingType
        DriveType
        FolderType
        FileType
    End Enum

    ''' <summary>
    ''' Header text of the Integer-count data-sheet format; FileWriteDataSheets writes it and
    ''' FileReadDataSheets and FileReadIsDataSheets compare it, ignoring case.
    ''' </summary>
    Private Const Title As String = "MFSFileDataSheetsArray"
    ''' <summary>
    ''' Header of the Long-count format whose item lengths are Longs, shared by FileWriteDataSheets2
    ''' and FileReadDataSheets2.
    ''' </summary>
    Private Const Title2 As String = "MFSFileDataSheets2.0"
    ''' <summary>
    ''' Header of the Long-count format whose item lengths are Integers, shared by
    ''' FileWriteDataSheets3 and FileReadDataSheets3.
    ''' </summary>
    Private Const Title3 As String = "MFSFileDataSheets3.0"

    ''' <summary>
    ''' First characters of every file written by FileWriteEncriptedData; FileReadIsEncripted needs
    ''' them, compared without case, at offset 1.
    ''' </summary>
    Private Const TitleEncript As String = "MFSFileDataEncripted"

    Private Const Cero As Integer = 0
    Private Const Uno As Integer = 1
    ''' <summary>
    ''' The platform directory separator, a backslash on Windows, used to join and split paths
    ''' throughout.
    ''' </summary>
    Private ReadOnly ContraBarra As String = IO.Path.DirectorySeparatorChar

    ''' <summary>
    ''' SpecialDirectory handles some members by name and passes the numeric value of all the rest
    ''' to WScript.Shell.SpecialFolders, so reordering or renumbering members changes which folder
    ''' those return. UserStartupMenu is pinned at 14, so 13 is skipped and the members after it
    ''' count on from 15.
    ''' </summary>
    Enum MFSSpecialDirectory
        AllUserDesktop
        AllUserStartMenu
        AllUserStartMenuPrograms
        AllUserStartupMenu
        UserDesktop
        UserDataOfProgram
        UserPrinters
        UserMasks
        UserFonts
        UserLAN
        UserFavorites
        UserStartMenu
        UserRecent
        UserStartupMenu = 14

        Desktop
        UserMyDocs
        UserStartMenuPrograms
        WindowsDirectory
        System32Directory
        UserTemp
        RootDrivePath
        ProgramFiles

        UserMyPictures
        UserMyVideos
        UserMyMusic
        UserSendTo

    End Enum

    ''' <summary>
    ''' Shell special-folder ids; in this module only ssfDRIVES is used, by the Explore case of
    ''' EjecutarObjetoShell.
    ''' </summary>
    Enum ShellSpecialFolderConstants
        ssfDESKTOP = 0
        ssfPROGRAMS = 2
        ssfCONTROLS = 3
        ssfPRINTERS = 4
        ssfPERSONAL = 5
        ssfFAVORITES = 6
        ssfSTARTUP = 7
        ssfRECENT = 8
        ssfSENDTO = 9
        ssfBITBUCKET = 10
        ssfSTARTMENU = 11
        ssfDESKTOPDIRECTORY = 16
        ssfDRIVES = 17
        ssfNETWORK = 18
        ssfNETHOOD = 19
        ssfFONTS = 20
        ssfTEMPLATES = 21
        ssfCOMMONSTARTMENU = 22
        ssfCOMMONPROGRAMS = 23
        ssfCOMMONSTARTUP = 24
        ssfCOMMONDESKTOPDIR = 25
        ssfAPPDATA = 26
        ssfPRINTHOOD = 27
        ssfLOCALAPPDATA = 28
        ssfALTSTARTUP = 29
        ssfCOMMONALTSTARTUP = 30
        ssfCOMMONFAVORITES = 31
        ssfINTERNETCACHE = 32
        ssfCOOKIES = 33
        ssfHISTORY = 34
        ssfCOMMONAPPDATA = 35
        ssfWINDOWS = 36
        ssfSYSTEM = 37
        ssfPROGRAMFILES = 38
        ssfMYPICTURES = 39
        ssfPROFILE = 40
    End Enum

    ''' <summary>
    ''' Each member selects one Shell32.Shell method in EjecutarObjetoShell.
    ''' </summary>
    Enum MFSShellObject
        MFSSOCascadeWindows
        MFSSOControlPanelItem
        MFSSOEjectPC
        MFSSOExplore
        MFSSOFileRun
        MFSSOFindComputer
        MFSSOFindFiles
        MFSSOHelp
        MFSSOMinimizeAll
        MFSSOSetTime
        MFSSOShutdownWindows
        MFSSOSuspend
        MFSSOTileHorizontally
        MFSSOTileVertically
        MFSSOTrayProperties
        MFSSOUndoMinimizeALL
        MFSSOWindows
    End Enum

    ''' <summary>
    ''' ToLeft makes ToPositionWord search from the end of the text and return what lies after the
    ''' match; ToRight searches from the start and returns what lies before it.
    ''' </summary>
    Enum MFSStringsDirection
        ToLeft
        ToRight
    End Enum

    ''' <summary>
    ''' LinesCount is the number of lines actually stored; LineItem may hold more slots than that,
    ''' so callers should loop on LinesCount.
    ''' </summary>
    Structure MFSFileINIDataList
        Dim LineItem() As String
        Dim LinesCount As Integer
    End Structure

    ''' <summary>
    ''' Each field holds the same size in one unit, as text, filled by BytesToShortUnit.
    ''' </summary>
    Structure MFSDataSizeBytes
        Dim TotalBytes As String
        Dim TotalKiloBytes As String
        Dim TotalMegaBytes As String
        Dim TotalGigaBytes As String
    End Structure

    ''' <summary>
    ''' One column of a data sheet: its cells as strings.
    ''' </summary>
    Structure MFSFileDataSheetsItem
        Dim Item() As String
    End Structure

    ''' <summary>
    ''' A whole sheet as an array of columns; the file routines expect every column to have as many
    ''' items as column 0.
    ''' </summary>
    Structure MFSFileDataSheetsColumn
        Dim Column() As MFSFileDataSheetsItem
    End Structure

    ''' <summary>
    ''' Several sheets, each a MFSFileDataSheetsColumn, kept by DataSheetsTableAdd and
    ''' DataSheetsTableDelete.
    ''' </summary>
    Structure MFSFileDataSheetsTables
        Dim Table() As MFSFileDataSheetsColumn
    End Structure

    ''' <summary>
    ''' Copies TableToAdd into a new slot at the end of TablesOrigin and returns True when it did.
    ''' The copy loops stop one short of each UBound, so the top slot of every array is left
    ''' unfilled; with tables at 0 and 1 and UBound 2, the new table goes to index 2 and the array
    ''' grows to UBound 3.
    ''' </summary>
    Public Function DataSheetsTableAdd(ByRef TablesOrigin As MFSFileDataSheetsTables, ByRef TableToAdd As MFSFileDataSheetsColumn) As Boolean

        Dim TotalTables As Integer
        Dim I As Integer
        Dim S As Integer

        DataSheetsTableAdd = False

        On Error Resume Next

        ' A column array or first item array with UBound 0 has no slot below the top one, so there
        ' is nothing to copy and the result stays False.
        If UBound(TableToAdd.Column) <= 0 Then Exit Function
        If UBound(TableToAdd.Column(0).Item) <= 0 Then Exit Function

        TotalTables = UBound(TablesOrigin.Table)

        ' The table count grows first, so the ReDims on the next lines address the slot that was
        ' the old top index.
        ReDim Preserve TablesOrigin.Table(TotalTables + 1)

        ReDim Preserve TablesOrigin.Table(TotalTables).Column(UBound(TableToAdd.Column))

        ' Each target item array is sized to the source's UBound before copying, so both keep the
        ' same unfilled top slot.
        For I = LBound(TableToAdd.Column) To UBound(TableToAdd.Column) - 1
            ReDim Preserve TablesOrigin.Table(TotalTables).Column(I).Item(UBound(TableToAdd.Column(I).Item))

            For S = LBound(TableToAdd.Column(I).Item) To UBound(TableToAdd.Column(I).Item) - 1
                TablesOrigin.Table(TotalTables).Column(I).Item(S) = TableToAdd.Column(I).Item(S)
            Next S
        Next I

        DataSheetsTableAdd = True

    End Function

    ''' <summary>
    ''' Returns a new set of tables without the one at TableIndex, packing the rest down;
    ''' TablesOrigin itself is not changed. Example: used tables 0, 1 and 2 with UBound 3, deleting
    ''' 1 gives UBound 2 holding the old 0 and 2 at 0 and 1.
    ''' </summary>
    Public Function DataSheetsTableDelete(ByRef TablesOrigin As MFSFileDataSheetsTables, ByVal TableIndex As Integer) As MFSFileDataSheetsTables

        Dim I As Integer
        Dim T As Integer
        Dim S As Integer
        Dim Z As Integer
        Dim NewTotalTables As Integer

        On Error Resume Next

        NewTotalTables = UBound(TablesOrigin.Table) - 1

        ' The result is sized before the index check, so an out-of-range index returns an array of
        ' the smaller size with no tables copied.
        ReDim DataSheetsTableDelete.Table(NewTotalTables)

        ' Valid indexes run from 0 to one below UBound; the top slot is not a table that can be
        ' removed.
        If (TableIndex < Cero) Or (TableIndex >= UBound(TablesOrigin.Table)) Then Exit Function

        I = Cero

        For T = LBound(TablesOrigin.Table) To UBound(TablesOrigin.Table) - Uno
            If T = TableIndex Then

            Else
                ReDim Preserve DataSheetsTableDelete.Table(I).Column(UBound(TablesOrigin.Table(0).Column))

                For S = LBound(TablesOrigin.Table(T).Column) To UBound(TablesOrigin.Table(T).Column) - Uno
                    ReDim Preserve DataSheetsTableDelete.Table(I).Column(S).Item(UBound(TablesOrigin.Table(T).Column(S).Item))

                    For Z = LBound(TablesOrigin.Table(T).Column(S).Item) To UBound(TablesOrigin.Table(T).Column(S).Item) - Uno
                        DataSheetsTableDelete.Table(I).Column(S).Item(Z) = TablesOrigin.Table(T).Column(S).Item(Z)
                    Next Z
                Next S

                I = I + Uno

            End If
        Next T

    End Function

    ''' <summary>
    ''' Relaunches the running executable about five seconds after the call, through the delayed
    ''' script FileOpenInTime writes.
    ''' </summary>
    Public Sub ReOpenMyApplication()

        FileOpenInTime(Application.ExecutablePath, 5000)

    End Sub

    ''' <summary>
    ''' Starts FilePath after a delay by writing a small VBScript that sleeps and then runs the
    ''' file, so the caller gets True at once, without waiting for the delay or the launch. A
    ''' missing file returns False and nothing is written.
    ''' </summary>
    Public Function FileOpenInTime(FilePath As String, TimeToOpenInMiliseconds As Integer) As Boolean

        Dim FileVBS As String
        Dim VBSText As String

        FileOpenInTime = False

        If Not FileExist(FilePath) Then Exit Function

        VBSText = "On Error Resume Next" & vbNewLine
        VBSText = VBSText & "Dim Direccion" & vbNewLine
        ' Chr(34) is added on both sides at script run time, so Run receives the path in quotes
        ' and a path with spaces stays one argument.
        VBSText = VBSText & "Direccion = Chr(34) & " & """" & FilePath & """ & Chr(34)" & vbNewLine
        VBSText = VBSText & "WScript.Sleep(" & CStr(TimeToOpenInMiliseconds) & ")" & vbNewLine
        VBSText = VBSText & "Dim ObjShell" & vbNewLine
        VBSText = VBSText & "Set ObjShell = CreateObject(" & """" & "WScript.Shell" & """" & ")" & vbNewLine
        VBSText = VBSText & "ObjShell.Run(Direccion)"

        ' A fresh name such as TemporalFile.vbs or TemporalFile1.vbs in the user temp folder keeps
        ' an earlier script from being overwritten; the script is left in place after it runs.
        FileVBS = FreeFilePath(SpecialDirectory(MFSSpecialDirectory.UserTemp), "vbs", "TemporalFile")

        FileWriteData(FileVBS, VBSText)

        ' The script path is quoted for the same reason; FileExecute starts wscript.exe and does
        ' not wait for it.
        FileExecute("wscript.exe " & """" & FileVBS & """")

        FileOpenInTime = True

    End Function

    ''' <summary>
    ''' Fills all four fields from one byte count: each larger unit divides by one more 1024 and is
    ''' passed through FormatCurrency with two decimals. Example: 1572864 bytes gives 1536 kilobytes
    ''' and 1.5 megabytes.
    ''' </summary>
    Public Function BytesToShortUnit(NumBytes As String) As MFSDataSizeBytes

        Dim Num As Double

        On Error Resume Next

        BytesToShortUnit.TotalGigaBytes = 0
        BytesToShortUnit.TotalMegaBytes = 0
        BytesToShortUnit.TotalKiloBytes = 0
        BytesToShortUnit.TotalBytes = 0

        Num = (NumBytes / 1024 / 1024 / 1024)

        Num = FormatCurrency(Num, 2)

        BytesToShortUnit.TotalGigaBytes = Num

        Num = (NumBytes / 1024 / 1024)

        Num = FormatCurrency(Num, 2)

        BytesToShortUnit.TotalMegaBytes = Num

        Num = (NumBytes / 1024)

        Num = FormatCurrency(Num, 2)

        BytesToShortUnit.TotalKiloBytes = Num

        BytesToShortUnit.TotalBytes = NumBytes

    End Function

    ''' <summary>
    ''' Picks the largest unit the value reaches and formats only that one. Example: 1536 gives "1.5
    ''' KiloBytes", 512 gives "512 bytes", and 1073741824 gives "1 GigaBytes".
    ''' </summary>
    Public Function BytesToShortUnitString(NumBytes As String) As String

        Dim Num As Double

        On Error Resume Next

        ' With Option Strict Off the string is converted to a number for each comparison; text
        ' that is not numeric raises, which Resume Next passes over.
        If NumBytes >= 1024 Then

            If NumBytes >= (1024 * 1024) Then

                If NumBytes >= (1024 * 1024 * 1024) Then

                    Num = (NumBytes / 1024 / 1024 / 1024)

                    Num = FormatCurrency(Num, 2)

                    BytesToShortUnitString = CStr(Num) & " GigaBytes"
                    Exit Function
                Else

                    Num = (NumBytes / 1024 / 1024)

                    Num = FormatCurrency(Num, 2)

                    BytesToShortUnitString = CStr(Num) & " MegaBytes"
                    Exit Function
                End If

            Else
                Num = (NumBytes / 1024)

                Num = FormatCurrency(Num, 2)

                BytesToShortUnitString = CStr(Num) & " KiloBytes"
                Exit Function
            End If
        Else
            BytesToShortUnitString = NumBytes & " bytes"
        End If

    End Function

    ''' <summary>
    ''' True only when the drive exists and the FileSystemObject reports it as Fixed.
    ''' </summary>
    Public Function DriveIsFixedDrive(DrivePath As String) As Boolean

        Dim FSO As Scripting.FileSystemObject
        Dim DriveObject As Scripting.Drive

        DriveIsFixedDrive = False

        On Error Resume Next

        FSO = New Scripting.FileSystemObject

        DriveObject = FSO.GetDrive(DrivePath)

        ' GetDrive raises for a drive that does not exist or a malformed name, which ends the
        ' function with False.
        If Err.Number Then Exit Function

        If DriveObject.DriveType = Scripting.DriveTypeConst.Fixed Then DriveIsFixedDrive = True

    End Function

    ''' <summary>
    ''' Same pattern as DriveIsFixedDrive, testing for the RamDisk drive type.
    ''' </summary>
    Public Function DriveIsRAMDrive(DrivePath As String) As Boolean

        Dim FSO As Scripting.FileSystemObject
        Dim DriveObject As Scripting.Drive

        DriveIsRAMDrive = False

        On Error Resume Next

        FSO = New Scripting.FileSystemObject

        DriveObject = FSO.GetDrive(DrivePath)

        If Err.Number Then Exit Function

        If DriveObject.DriveType = Scripting.DriveTypeConst.RamDisk Then DriveIsRAMDrive = True

    End Function

    ''' <summary>
    ''' Same pattern as DriveIsFixedDrive, testing for the CDRom drive type.
    ''' </summary>
    Public Function DriveIsCDROMDrive(DrivePath As String) As Boolean

        Dim FSO As Scripting.FileSystemObject
        Dim DriveObject As Scripting.Drive

        DriveIsCDROMDrive = False

        On Error Resume Next

        FSO = New Scripting.FileSystemObject

        DriveObject = FSO.GetDrive(DrivePath)

        If Err.Number Then Exit Function

        If DriveObject.DriveType = Scripting.DriveTypeConst.CDRom Then DriveIsCDROMDrive = True

    End Function

    ''' <summary>
    ''' Maps each MFSShellObject member to one Shell32.Shell call; NombrePanelCPL is used only by
    ''' the control panel case and is passed to the shell as it stands.
    ''' </summary>
    Public Sub EjecutarObjetoShell(TipoObjeto As MFSShellObject, Optional NombrePanelCPL As String = Nothing)

        Dim Shell As New Shell32.Shell

        Select Case TipoObjeto

            Case MFSShellObject.MFSSOCascadeWindows

                Shell.CascadeWindows()

            Case MFSShellObject.MFSSOControlPanelItem

                Shell.ControlPanelItem(NombrePanelCPL)

            Case MFSShellObject.MFSSOEjectPC

                Shell.EjectPC()

            Case MFSShellObject.MFSSOExplore

                ' Opens an Explorer window on the shell folder that lists the drives.
                Shell.Explore(ShellSpecialFolderConstants.ssfDRIVES)

            Case MFSShellObject.MFSSOFileRun

                Shell.FileRun()

            Case MFSShellObject.MFSSOFindComputer

                Shell.FindComputer()

            Case MFSShellObject.MFSSOFindFiles

                Shell.FindFiles()

            Case MFSShellObject.MFSSOHelp

                Shell.Help()

            Case MFSShellObject.MFSSOMinimizeAll

                Shell.MinimizeAll()

            Case MFSShellObject.MFSSOSetTime

                Shell.SetTime()

            Case MFSShellObject.MFSSOShutdownWindows

                Shell.ShutdownWindows()

            Case MFSShellObject.MFSSOSuspend

                Shell.Suspend()

            Case MFSShellObject.MFSSOTileHorizontally

                Shell.TileHorizontally()

            Case MFSShellObject.MFSSOTileVertically

                Shell.TileVertically()

            Case MFSShellObject.MFSSOTrayProperties

                Shell.TrayProperties()

            Case MFSShellObject.MFSSOUndoMinimizeALL

                Shell.UndoMinimizeALL()

            Case MFSShellObject.MFSSOWindows

                Shell.Windows()

        End Select

    End Sub

    ''' <summary>
    ''' Converts text to two hex digits for each character through HexByChar; for example "AB"
    ''' becomes "4142". Empty input returns an empty result.
    ''' </summary>
    Public Function TextToHexText(TextStrings As String) As String

        Dim StrTmp As String
        Dim TmpLeft As String

        If TextStrings = vbNullString Then Exit Function

        StrTmp = vbNullString

        ' Each pass takes the first character and drops it from the ByVal copy, so the loop ends
        ' when the copy is empty.
        Do Until TextStrings = vbNullString

            TmpLeft = Left(TextStrings, 1)

            StrTmp = StrTmp & HexByChar(TmpLeft)

            TextStrings = Right(TextStrings, Len(TextStrings) - 1)

        Loop

        TextToHexText = StrTmp

    End Function

    ''' <summary>
    ''' Reverse of TextToHexText: takes the hex text two digits at a time and turns each pair back
    ''' into a character through CharByHex, so "4142" becomes "AB".
    ''' </summary>
    Public Function HexTextToText(HexStrings As String) As String

        Dim TmpLeft As String
        Dim StrTmp As String

        HexTextToText = vbNullString

        If HexStrings = vbNullString Then Exit Function

        On Error Resume Next

        StrTmp = vbNullString

        Do Until HexStrings = vbNullString

            TmpLeft = Left(HexStrings, 2)

            StrTmp = StrTmp & CharByHex(TmpLeft)

            HexStrings = Right(HexStrings, Len(HexStrings) - 2)

        Loop

        HexTextToText = StrTmp

    End Function

    ''' <summary>
    ''' Finds the character whose HexByChar code equals the two-digit input by trying codes 0 to 255
    ''' in turn. Hex produces upper-case digits, so only upper-case input can match, and input that
    ''' is not two characters long returns "00".
    ''' </summary>
    Public Function CharByHex(HexStrings As String) As String

        Dim I As Integer

        If HexStrings = vbNullString Then

            CharByHex = vbNullString

            Exit Function

        End If

        On Error Resume Next

        If Not Len(HexStrings) = 2 Then

            CharByHex = "00"

            Exit Function

        End If

        For I = 0 To 255

            If HexByChar(CStr(Chr(I))) = HexStrings Then

                CharByHex = CStr(Chr(I))

                Exit For

            End If
        Next

        HexStrings = "00"

    End Function

    ''' <summary>
    ''' Returns the hex code of the first character, padded to at least two digits; Chr(10) gives
    ''' "A" from Hex and then "0A".
    ''' </summary>
    Public Function HexByChar(CharString As String) As String

        If CharString = vbNullString Then

            HexByChar = vbNullString

            Exit Function

        End If

        On Error Resume Next

        If Len(CharString) > 1 Then CharString = Left(CharString, 1)

        HexByChar = Hex(Asc(CharString))

        If HexByChar = vbNullString Then HexByChar = 0

        ' The padding keeps every code two digits long, which HexTextToText relies on when it
        ' splits its input in pairs.
        If Not Len(HexByChar) >= 2 Then HexByChar = "0" & HexByChar

    End Function

    ''' <summary>
    ''' Removes only the ordinary space character; tabs and other white space stay.
    ''' </summary>
    Public Function StringDeleteSpaces(TextString As String) As String

        On Error Resume Next

        StringDeleteSpaces = Replace(TextString, " ", vbNullString)

    End Function

    ''' <summary>
    ''' Counts non-overlapping occurrences of WordString by how much shorter the text gets when
    ''' every occurrence is removed, divided by the word's length. With EqualWord True the match is
    ''' case-sensitive; False lower-cases both strings first.
    ''' </summary>
    Public Function WordsCount(TextString As String, Optional WordString As String = vbNullString, Optional ByVal EqualWord As Boolean = True) As Long

        WordsCount = Cero

        On Error Resume Next

        ' Checked before the empty tests, so identical strings count as one, including two empty
        ' strings.
        If TextString = WordString Then

            WordsCount = Uno

            Exit Function

        End If

        If TextString = vbNullString Then

            WordsCount = Cero

            Exit Function

        End If

        If WordString = vbNullString Then

            WordsCount = Cero

            Exit Function

        End If

        If EqualWord Then

            If Len(TextString) = Len(Replace(TextString, WordString, vbNullString)) Then

                WordsCount = Cero

                Exit Function

            End If

            ' Example: "abcabc" and "bc" give (6 - 2) \ 2 = 2.
            WordsCount = (Len(TextString) - Len(Replace(TextString, WordString, vbNullString))) \ Len(WordString)

        Else

            TextString = LCase(TextString)
            WordString = LCase(WordString)

            If Len(TextString) = Len(Replace(TextString, WordString, vbNullString)) Then

                WordsCount = Cero

                Exit Function

            End If

            WordsCount = (Len(TextString) - Len(Replace(TextString, WordString, vbNullString))) \ Len(WordString)

        End If

    End Function

    ''' <summary>
    ''' Uses WordsCount's default case-sensitive matching, so "Word" is not found in "word".
    ''' </summary>
    Public Function WordExist(TextString As String, WordString As String) As Boolean

        WordExist = False

        If Not WordsCount(TextString, WordString) <= 0 Then WordExist = True

    End Function

    Public Function WordReverse(WordString As String) As String

        Return StrReverse(WordString)

    End Function

    ''' <summary>
    ''' Removes every occurrence, case-sensitive, with nothing put in its place.
    ''' </summary>
    Public Function WordsDelete(ByVal TextString As String, WordToDelete As String) As String

        Return Replace(TextString, WordToDelete, vbNullString)

    End Function

    ''' <summary>
    ''' Returns the part of the text before the first match (ToRight) or after the last match
    ''' (ToLeft), with or without the word itself, matching without regard to case. Example:
    ''' "C:\a\b.txt" and "\" ToLeft give "\b.txt" with the word and "b.txt" without.
    ''' </summary>
    Public Function ToPositionWord(ByVal TextStrings As String, ByVal WordStrings As String, ByVal Direction As MFSStringsDirection, Optional IncludedWord As Boolean = True) As String

        Dim Position As Long

        On Error Resume Next

        Select Case Direction

            Case MFSStringsDirection.ToRight

                Position = InStr(1, TextStrings, WordStrings, CompareMethod.Text)

                If Not IncludedWord Then

                    Position = Position - 1

                    ToPositionWord = Left(TextStrings, Position)

                Else

                    ' Moves the cut point to the match's last character so the word is kept; when
                    ' there is no match Position stays 0 and the result is empty.
                    If Position > Cero Then Position = Position + Len(WordStrings) - 1
                    ToPositionWord = Left(TextStrings, Position)

                End If

            Case MFSStringsDirection.ToLeft

                ' Reversing both strings turns the last occurrence into the first, so one InStr
                ' finds it; the slice is reversed back on return.
                TextStrings = StrReverse(TextStrings)
                WordStrings = StrReverse(WordStrings)

                Position = InStr(1, TextStrings, WordStrings, CompareMethod.Text)

                If Not IncludedWord Then

                    Position = Position - 1

                    ToPositionWord = StrReverse(Left(TextStrings, Position))

                Else

                    If Position > Cero Then Position = Position + Len(WordStrings) - 1
                    ToPositionWord = StrReverse(Left(TextStrings, Position))

                End If

        End Select

    End Function

    ''' <summary>
    ''' Returns the first path that is not an existing folder: InFolder\Tempo, then Tempo1, Tempo2,
    ''' and so on. The folder is not created here, and a missing InFolder gives Nothing.
    ''' </summary>
    Public Function FreeFolderPath(InFolder As String, Optional FolderName As String = "Tempo") As String

        Dim Counter As Long
        Dim FSO As Object
        Dim ObjFolder As Object
        Dim Tempo As String

        On Error Resume Next

        FSO = CreateObject("Scripting.FileSystemObject")

        ObjFolder = FSO.GetFolder(InFolder)

        If Err.Number Then Exit Function

        ' Avoids a doubled separator when InFolder already ends with one.
        If Right(InFolder, 1) = ContraBarra Then

            Tempo = InFolder & FolderName

        Else

            Tempo = InFolder & ContraBarra & FolderName

        End If

        ' Only folders are tested, so an existing file with the candidate name does not move the
        ' search on.
        Do Until Not FSO.FolderExists(Tempo)

            Counter = Counter + 1

            If Right(InFolder, 1) = ContraBarra Then

                Tempo = InFolder & FolderName & CStr(Counter)

            Else

                Tempo = InFolder & ContraBarra & FolderName & CStr(Counter)

            End If

        Loop

        FreeFolderPath = Tempo

    End Function

    ''' <summary>
    ''' Returns the first file name in InFolder that does not exist yet: FileName.ext, then
    ''' FileName1.ext, FileName2.ext and so on. The file is not created, so two calls made before
    ''' anything is written return the same path.
    ''' </summary>
    Public Function FreeFilePath(InFolder As String, Optional FileExtension As String = "Tmp", Optional FileName As String = "TemporalFile") As String

        Dim Tempo As String
        Dim Counter As Long

        On Error Resume Next

        Counter = 0

        If Right(InFolder, 1) = ContraBarra Then

            Tempo = InFolder & FileName & "." & FileExtension

        Else

            Tempo = InFolder & ContraBarra & FileName & "." & FileExtension

        End If

        ' Uses the module-wide FSO; only files are tested, so a folder with the candidate name
        ' does not move the search on.
        Do Until Not FSO.FileExists(Tempo)

            Counter = Counter + 1

            If Right(InFolder, 1) = ContraBarra Then

                Tempo = InFolder & FileName & CStr(Counter) & "." & FileExtension

            Else

                Tempo = InFolder & ContraBarra & FileName & CStr(Counter) & "." & FileExtension

            End If

        Loop

        FreeFilePath = Tempo

    End Function

    ''' <summary>
    ''' Strips the last separator and everything after it, working on the text alone with no disk
    ''' access.
    ''' </summary>
    Public Function StringParentFolder(FileOrFolderPath As String) As String

        Dim LastPart As String

        If FileOrFolderPath = vbNullString Then

            StringParentFolder = FileOrFolderPath

            Exit Function

        End If

        ' Strings under four characters, such as "C:\", are returned as they are.
        If Len(FileOrFolderPath) < 4 Then

            StringParentFolder = FileOrFolderPath
            Exit Function

        End If

        ' Example: "C:\a\b.txt" gives LastPart "\b.txt", so the result is "C:\a". With no
        ' separator LastPart is empty and the whole path comes back, which FolderCreate uses to
        ' stop climbing.
        LastPart = ToPositionWord(FileOrFolderPath, ContraBarra, MFSStringsDirection.ToLeft, True)

        StringParentFolder = Left(FileOrFolderPath, Len(FileOrFolderPath) - Len(LastPart))

    End Function

    ''' <summary>
    ''' Looks up the parent on disk, so the path must exist as a file or folder; anything else
    ''' returns an empty result, and strings under four characters come back unchanged.
    ''' </summary>
    Public Function FSOParent(FSOPath As String) As String

        Dim FSObject As Scripting.File
        Dim FoldersObject As Scripting.Folder
        Dim FSOStuff As Scripting.FileSystemObject

        On Error Resume Next

        If Len(FSOPath) < 4 Then

            FSOParent = FSOPath

            Exit Function

        End If

        FSOStuff = New Scripting.FileSystemObject

        ' FSOType decides whether to ask for a File or a Folder object, since each has its own
        ' ParentFolder.
        If FSOType(FSOPath) = MFSFileSystemObjectType.FileType Then

            FSObject = FSOStuff.GetFile(FSOPath)

            FSOParent = FSObject.ParentFolder.Path

            If FSObject.ParentFolder.Path = vbNullString Then FSOParent = FSObject.Drive.Path

        Else

            If FSOType(FSOPath) = MFSFileSystemObjectType.FolderType Then

                FoldersObject = FSOStuff.GetFolder(FSOPath)

                FSOParent = FoldersObject.ParentFolder.Path

                If FoldersObject.ParentFolder.Path = vbNullString Then FSOParent = FoldersObject.Drive.Path

            End If

        End If

        FSOStuff = Nothing
        FoldersObject = Nothing
        FSObject = Nothing

    End Function

    ''' <summary>
    ''' Classifies a path by checking drive, then file, then folder, and returns NothingType when
    ''' none exists.
    ''' </summary>
    Public Function FSOType(FSOPath As String) As MFSFileSystemObjectType

        On Error Resume Next

        ' The drive test runs only for strings under four characters such as "C:" or "C:\", so a
        ' longer path is never taken for a drive.
        If (Len(FSOPath) < 4) And (FSO.DriveExists(FSOPath)) Then

            FSOType = MFSFileSystemObjectType.DriveType

            Exit Function

        End If

        If FSO.FileExists(FSOPath) Then

            FSOType = MFSFileSystemObjectType.FileType

            Exit Function

        End If

        If FSO.FolderExists(FSOPath) Then

            FSOType = MFSFileSystemObjectType.FolderType

            Exit Function

        End If

        FSOType = MFSFileSystemObjectType.NothingType

    End Function

    Public Function DriveExist(DrivePath As String) As Boolean

        Dim DriveSystem As Scripting.FileSystemObject

        On Error Resume Next

        DriveSystem = New Scripting.FileSystemObject

        DriveExist = DriveSystem.DriveExists(DrivePath)

    End Function

    ''' <summary>
    ''' Tries letters from Z down to A and returns the first one, with its colon, that has no drive;
    ''' if every letter is taken the loop ends on "A:" and that is returned.
    ''' </summary>
    Public Function FreeDriveLetter() As String

        Dim SDrive As String
        Dim V As Integer

        On Error Resume Next

        SDrive = Nothing

        For V = 90 To 65 Step -1

            SDrive = Chr(V) & ":"

            If Not DriveExist(SDrive) Then

                FreeDriveLetter = SDrive

                Exit Function
            End If
        Next V

        FreeDriveLetter = SDrive

    End Function

    ''' <summary>
    ''' Maps DriveLeter to FolderPath with the SUBST command, run from a batch file through
    ''' FileRunCommand, so the mapping is made after the call returns.
    ''' </summary>
    Public Function CreateVirtualDrive(ByVal hWnd As Integer, ByVal FolderPath As String, ByVal DriveLeter As String) As Boolean

        On Error Resume Next

        ' The letter must be exactly one ASCII letter, without colon.
        If Not DriveLeter Like "[A-Za-z]" Then Exit Function

        ' A quote, CR or LF in the path would end the quoted argument or the batch line, so such
        ' paths are refused.
        If InStr(FolderPath, """") > 0 Or InStr(FolderPath, vbCr) > 0 Or InStr(FolderPath, vbLf) > 0 Then Exit Function

        FileRunCommand(hWnd, "SUBST " & DriveLeter & ": " & """" & FolderPath & """")

    End Function

    ''' <summary>
    ''' Removes a SUBST mapping for one letter, again through a batch file that runs after the call
    ''' returns.
    ''' </summary>
    Public Function DeleteVirtualDrive(ByVal hWnd As Integer, ByVal DriveLeter As String) As Boolean

        On Error Resume Next

        If Not DriveLeter Like "[A-Za-z]" Then Exit Function

        FileRunCommand(hWnd, "SUBST /D " & DriveLeter & ":")

    End Function

    ''' <summary>
    ''' Ensures the path ends with one separator: "C:\a" becomes "C:\a\" and "C:\a\" is left alone.
    ''' </summary>
    Public Function RepairFolderPath(FolderPath As String) As String

        If Right(FolderPath, 1) = ContraBarra Then

            RepairFolderPath = FolderPath

            Exit Function

        End If

        RepairFolderPath = FolderPath & ContraBarra

    End Function

    ''' <summary>
    ''' Returns a special folder path from one of four sources: FileSystemObject special folders,
    ''' the ProgramFiles environment variable, per-user Shell Folders registry values read through
    ''' Regedit.ReadKey, or WScript.Shell.SpecialFolders for every other member. An error along the
    ''' way leaves the result empty.
    ''' </summary>
    Public Function SpecialDirectory(Optional TypeDirectory As MFSSpecialDirectory = MFSSpecialDirectory.UserDesktop) As String

        Dim FSO As Object
        Dim Shell As Object
        Dim StrTmp As String

        On Error Resume Next

        FSO = CreateObject("Scripting.FileSystemObject")

        Shell = CreateObject("WScript.Shell")

        Select Case TypeDirectory

            Case MFSSpecialDirectory.WindowsDirectory

                StrTmp = FSO.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder).Path

            Case MFSSpecialDirectory.System32Directory

                StrTmp = FSO.GetSpecialFolder(Scripting.SpecialFolderConst.SystemFolder).Path

            Case MFSSpecialDirectory.UserTemp

                StrTmp = FSO.GetSpecialFolder(Scripting.SpecialFolderConst.TemporaryFolder).Path

            Case MFSSpecialDirectory.RootDrivePath

                ' The first three characters of the Windows folder, so "C:\Windows" gives "C:\".
                StrTmp = Left(FSO.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder).Path, 3)

            Case MFSSpecialDirectory.ProgramFiles

                StrTmp = Environment.GetEnvironmentVariable("ProgramFiles")

            Case MFSSpecialDirectory.UserRecent

                ' These members come from the per-user Shell Folders values of Explorer; a read
                ' error leaves StrTmp empty.
                StrTmp = Regedit.ReadKey("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\Recent")

            Case MFSSpecialDirectory.UserFavorites

                StrTmp = Regedit.ReadKey("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\Favorites")

            Case MFSSpecialDirectory.UserMyPictures

                StrTmp = Regedit.ReadKey("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\My Pictures")

            Case MFSSpecialDirectory.UserMyVideos

                StrTmp = Regedit.ReadKey("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\My Video")

            Case MFSSpecialDirectory.UserMyMusic

                StrTmp = Regedit.ReadKey("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\My Music")

            Case MFSSpecialDirectory.UserSendTo

                StrTmp = Regedit.ReadKey("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders\SendTo")

            Case Else

                ' The numeric value of the enum member is passed to SpecialFolders, so which
                ' folder comes back depends on the member's position in MFSSpecialDirectory.
                StrTmp = Shell.SpecialFolders(CInt(TypeDirectory))

        End Select

        FSO = Nothing

        Shell = Nothing

        SpecialDirectory = StrTmp

    End Function

    ''' <summary>
    ''' Returns the path of the system, temp or Windows folder through the FileSystemObject, or an
    ''' empty result if it cannot be had.
    ''' </summary>
    Public Function SpecialFolder(SPFolder As MFSSpecialFolder) As String

        Dim ObjFSO As Scripting.FileSystemObject
        Dim ObjFolder As Scripting.Folder

        On Error Resume Next

        ObjFSO = New Scripting.FileSystemObject

        ' Probes for a working FileSystemObject before the choice; it also leaves the system
        ' folder in ObjFolder, so a value outside the three members returns the system folder
        ' path.
        ObjFolder = ObjFSO.GetSpecialFolder(Scripting.SpecialFolderConst.SystemFolder)

        If Err.Number Then

            SpecialFolder = vbNullString

            Exit Function

        End If

        Select Case SPFolder

            Case MFSSpecialFolder.SystemFolder

                ObjFolder = ObjFSO.GetSpecialFolder(Scripting.SpecialFolderConst.SystemFolder)

            Case MFSSpecialFolder.TempFolder

                ObjFolder = ObjFSO.GetSpecialFolder(Scripting.SpecialFolderConst.TemporaryFolder)

            Case MFSSpecialFolder.WindowsFolder

                ObjFolder = ObjFSO.GetSpecialFolder(Scripting.SpecialFolderConst.WindowsFolder)

        End Select

        If Err.Number Then

            SpecialFolder = Nothing

        Else

            SpecialFolder = ObjFolder.Path

        End If

    End Function

    Public Function FolderExist(FolderPath As String) As Boolean

        Dim ObjFSO As Scripting.FileSystemObject

        On Error Resume Next

        ObjFSO = New Scripting.FileSystemObject

        FolderExist = ObjFSO.FolderExists(FolderPath)

    End Function

    Public Function FolderMoveTo(FolderPathSource As String, FolderPathDestination As String) As Boolean

        Dim ObjFSO As Scripting.FileSystemObject

        FolderMoveTo = False

        On Error Resume Next

        ObjFSO = New Scripting.FileSystemObject

        ' Fails, leaving False, if the source is missing or the destination already exists.
        ObjFSO.MoveFolder(FolderPathSource, FolderPathDestination)

        If Err.Number Then Exit Function

        FolderMoveTo = True

    End Function

    Public Function FolderCopyTo(FolderPathSource As String, FolderPathDestination As String) As Boolean

        Dim ObjFSO As Scripting.FileSystemObject

        FolderCopyTo = False

        On Error Resume Next

        ObjFSO = New Scripting.FileSystemObject

        ' The True argument lets files already at the destination be overwritten.
        ObjFSO.CopyFolder(FolderPathSource, FolderPathDestination, True)

        If Err.Number Then Exit Function

        FolderCopyTo = True

    End Function

    ''' <summary>
    ''' Returns the last segment of an existing folder's path; a missing folder leaves the result
    ''' empty.
    ''' </summary>
    Public Function FolderName(FolderPath As String) As String

        Dim ObjFSO As Scripting.FileSystemObject

        Dim ObjFolder As Scripting.Folder

        On Error Resume Next

        ObjFSO = New Scripting.FileSystemObject

        ObjFolder = ObjFSO.GetFolder(FolderPath)

        FolderName = ObjFolder.Name

        ObjFolder = Nothing

        ObjFSO.GetFolder(Nothing)

    End Function

    Public Function SetFolderName(FolderPath As String, NewName As String) As String

        Dim ObjFSO As Scripting.FileSystemObject

        Dim ObjFolder As Scripting.Folder

        On Error Resume Next

        ObjFSO = New Scripting.FileSystemObject

        ObjFolder = ObjFSO.GetFolder(FolderPath)

        ' Renames the folder in place; only the name changes, not its parent.
        ObjFolder.Name = NewName

        ObjFolder = Nothing

        ObjFSO.GetFolder(Nothing)

    End Function

    Public Function FolderSizeBytes(FolderPath As String) As String

        Dim ObjFSO As Scripting.FileSystemObject

        Dim ObjFolder As Scripting.Folder

        On Error Resume Next

        ObjFSO = New Scripting.FileSystemObject

        ObjFolder = ObjFSO.GetFolder(FolderPath)

        ' Folder.Size counts every file below the folder, subfolders included, and is returned as
        ' text.
        FolderSizeBytes = ObjFolder.Size

        ObjFolder = Nothing

        ObjFSO.GetFolder(Nothing)

    End Function

    Public Function FolderFilesCount(FolderPath As String) As Long

        Dim ObjFSO As Scripting.FileSystemObject

        Dim ObjFolder As Scripting.Folder

        On Error Resume Next

        ObjFSO = New Scripting.FileSystemObject

        ObjFolder = ObjFSO.GetFolder(FolderPath)

        ' Counts only files directly inside the folder, not those in subfolders.
        FolderFilesCount = ObjFolder.Files.Count

        ObjFolder = Nothing

        ObjFSO.GetFolder(Nothing)

    End Function

    Public Function FolderSubFoldersCount(FolderPath As String) As Long

        Dim ObjFSO As Scripting.FileSystemObject

        Dim ObjFolder As Scripting.Folder

        On Error Resume Next

        ObjFSO = New Scripting.FileSystemObject

        ObjFolder = ObjFSO.GetFolder(FolderPath)

        ' Counts only direct subfolders, not deeper levels.
        FolderSubFoldersCount = ObjFolder.SubFolders.Count

        ObjFolder = Nothing

        ObjFSO.GetFolder(Nothing)

    End Function

    ''' <summary>
    ''' Creates FolderPath together with any missing parent folders. The result is True only if the
    ''' loop created at least one folder; a FolderPath that already exists skips the loop and
    ''' returns False.
    ''' </summary>
    Public Function FolderCreate(FolderPath As String) As Boolean

        Dim FSO As Scripting.FileSystemObject
        Dim CarpetaTemporal As String

        FolderCreate = False

        On Error Resume Next

        FSO = New Scripting.FileSystemObject

        CarpetaTemporal = FolderPath

        ' A folder whose parent is missing fails; the loop then goes up one level, and after each
        ' folder it makes it starts again from FolderPath, until FolderPath exists.
        Do While Not FSO.FolderExists(FolderPath)
            ' Below four characters the path is a drive root like "C:\", which cannot be created,
            ' so climbing stops.
            If Len(CarpetaTemporal) < 4 Then
                Exit Do
            End If
            If Not FSO.FolderExists(CarpetaTemporal) Then
                Err.Clear()
                FSO.CreateFolder(CarpetaTemporal)
                If Err.Number Then
                    ' StringParentFolder returns its input when it finds no separator to cut, so a
                    ' path that can no longer be shortened ends the loop.
                    If StringParentFolder(CarpetaTemporal) = CarpetaTemporal Then Exit Do
                    CarpetaTemporal = StringParentFolder(CarpetaTemporal)
                Else
                    FolderCreate = True
                    ' After each folder is made the search restarts from the full path, so the
                    ' next missing level below it is tried.
                    CarpetaTemporal = FolderPath
                End If
            Else
                ' Reached when an existing ancestor still could not take a new child; leaving here
                ' keeps the loop from retrying the same path forever.
                Exit Do
            End If
        Loop

        ' A last direct attempt on the full path; any error here is passed over and does not
        ' change the result.
        FSO.CreateFolder(FolderPath)

    End Function

    Public Function FolderDelete(FolderPath As String) As Boolean

        Dim ObjFSO As Scripting.FileSystemObject

        On Error Resume Next

        FolderDelete = False

        ObjFSO = New Scripting.FileSystemObject

        ' The True argument deletes read-only folders too; a missing folder raises and the result
        ' stays False.
        ObjFSO.DeleteFolder(FolderPath, True)

        If Err.Number Then Exit Function

        FolderDelete = True

    End Function

    ''' <summary>
    ''' Starts the program through WMI Win32_Process.Create with ShowWindow 1, a normal window. It
    ''' then blocks the calling thread until a Win32_ProcessStopTrace event reports the same process
    ''' id. Returns False when Create returns non-zero, or when WMI or its events cannot be had.
    ''' </summary>
    Public Function RunAndWaitToKill(FilePath As String) As Boolean

        Dim objWMIService As Object
        Dim objStartup As Object
        Dim objConfig As Object
        Dim objProcess As Object
        Dim colMonitoredProcesses As Object
        Dim objLatestProcess As Object
        Dim intProcessID As Integer
        Dim intReturn As Integer
        Dim objStartTrace As Object

        On Error Resume Next

        RunAndWaitToKill = False

        objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\cimv2")

        objStartup = objWMIService.Get("Win32_ProcessStartup")

        objConfig = objStartup.SpawnInstance_()

        objConfig.ShowWindow = 1

        objProcess = objWMIService.Get("Win32_Process")

        ' The stop events are asked for before the program starts, so that one which ends at once
        ' is seen too. Without WMI or the rights for the query, nothing is started.
        objStartTrace = objWMIService.ExecNotificationQuery("SELECT * FROM Win32_ProcessStopTrace")

        If Err.Number Then Exit Function

        ' Create returns 0 on success and fills intProcessID through its last argument, the id
        ' matched against the stop events below.
        intReturn = objProcess.Create(FilePath, Nothing, objConfig, intProcessID)

        If Not intReturn = Cero Then Exit Function

        Do

            ' NextEvent blocks until any process ends; events for other processes are read and
            ' skipped.
            objLatestProcess = objStartTrace.NextEvent

            If Err.Number Then Exit Function

            If objLatestProcess.ProcessId = intProcessID Then Exit Do

        Loop

        objWMIService = Nothing
        objStartup = Nothing
        objConfig = Nothing
        objProcess = Nothing
        objStartTrace = Nothing
        objLatestProcess = Nothing

        RunAndWaitToKill = True

    End Function

    ''' <summary>
    ''' Shell returns the new process id, so a non-zero value means the program started; a launch
    ''' error is passed over and gives False. The call does not wait for the program to end.
    ''' </summary>
    Public Function FileExecute(FilePath As String) As Boolean

        On Error Resume Next

        FileExecute = False

        If Not Shell(FilePath, AppWinStyle.NormalFocus) = Cero Then

            FileExecute = True

        Else

            FileExecute = False

        End If

    End Function

    ''' <summary>
    ''' Without the extension, the extension and its dot are cut from the end: "photo.jpg" gives
    ''' "photo", and a name with no extension is returned whole.
    ''' </summary>
    Public Function FileName(FilePath As String, Optional NameAndExtension As Boolean = True) As String

        Dim FSO As Scripting.FileSystemObject
        Dim File As String

        On Error Resume Next

        FileName = Nothing

        FSO = New Scripting.FileSystemObject

        ' GetFileName works on the text alone, so the file need not exist.
        File = FSO.GetFileName(FilePath)

        If NameAndExtension Then

            FileName = File

        Else

            FileName = File

            ' Only the last extension is cut: "photo.tar.gz" has extension "gz", so three
            ' characters go and "photo.tar" remains.
            If Not FileExtension(FilePath) = vbNullString Then FileName = Left(File, Len(File) - (Len(FileExtension(FilePath)) + 1))

        End If


    End Function

    ''' <summary>
    ''' Renames an existing file in its own folder; NameAndExtension must be a bare name, and a
    ''' missing file is passed over silently.
    ''' </summary>
    Public Sub SetFileName(FilePath As String, NameAndExtension As String)

        Dim FSO As Scripting.FileSystemObject
        Dim File As Scripting.File

        On Error Resume Next

        FSO = New Scripting.FileSystemObject

        File = FSO.GetFile(FilePath)

        File.Name = NameAndExtension

        File = Nothing

    End Sub

    Public Function FileRunCommand(ByVal hWnd As Integer, ByVal CommandToRun As String) As Boolean

        Dim ArchivoBAT As String
        Dim UnidadTEMP As String
        Dim DatosCMD As String

        On Error Resume Next

        FileRunCommand = False

        If CommandToRun = vbNullString Then Exit Function

        UnidadTEMP = SpecialDirectory(MFSSpecialDirectory.UserTemp)

        ArchivoBAT = FreeFilePath(UnidadTEMP, "bat", "TemporalFile")

        DatosCMD = "@echo off" & vbNewLine & CommandToRun

        FileWriteData(ArchivoBAT, DatosCMD)

        FileExecute(ArchivoBAT)

        FileRunCommand = True

    End Function

    ''' <summary>
    ''' Empty paths are refused before FileExecute; otherwise the result is FileExecute's.
    ''' </summary>
    Public Function FileShellRunFile(FilePath As String) As Boolean

        On Error Resume Next

        FileShellRunFile = False

        If FilePath = vbNullString Then Exit Function

        If FileExecute(FilePath) Then

            FileShellRunFile = True

        Else

            FileShellRunFile = False

        End If

    End Function

    ''' <summary>
    ''' Judges by extension alone, compared without case, and only for a file that exists; the
    ''' file's content is not read.
    ''' </summary>
    Public Function FileIsImage(FilePath As String) As Boolean

        FileIsImage = False

        If FileExist(FilePath) Then

            If LCase(FileExtension(FilePath)) = "bmp" Or LCase(FileExtension(FilePath)) = "jpg" Or LCase(FileExtension(FilePath)) = "jpeg" Or LCase(FileExtension(FilePath)) = "gif" Or LCase(FileExtension(FilePath)) = "png" Then FileIsImage = True

        End If

    End Function

    ''' <summary>
    ''' Same rule as FileIsImage, for audio extensions.
    ''' </summary>
    Public Function FileIsAudio(FilePath As String) As Boolean

        FileIsAudio = False

        If FileExist(FilePath) Then

            If LCase(FileExtension(FilePath)) = "wav" Or LCase(FileExtension(FilePath)) = "wma" Or LCase(FileExtension(FilePath)) = "mka" Or LCase(FileExtension(FilePath)) = "mp3" Then FileIsAudio = True

        End If

    End Function

    ''' <summary>
    ''' Same rule as FileIsImage, for video extensions.
    ''' </summary>
    Public Function FileIsVideo(FilePath As String) As Boolean

        FileIsVideo = False

        If FileExist(FilePath) Then

            If LCase(FileExtension(FilePath)) = "dat" Or LCase(FileExtension(FilePath)) = "avi" Or LCase(FileExtension(FilePath)) = "mpg" Or LCase(FileExtension(FilePath)) = "mpeg" Or LCase(FileExtension(FilePath)) = "divx" Or LCase(FileExtension(FilePath)) = "wmv" Or LCase(FileExtension(FilePath)) = "mp4" Or LCase(FileExtension(FilePath)) = "mkv" Then FileIsVideo = True

        End If

    End Function

    ''' <summary>
    ''' Same rule as FileIsImage, for text and source extensions.
    ''' </summary>
    Public Function FileIsText(FilePath As String) As Boolean

        FileIsText = False

        If FileExist(FilePath) Then

            If LCase(FileExtension(FilePath)) = "txt" Or LCase(FileExtension(FilePath)) = "ini" Or LCase(FileExtension(FilePath)) = "inf" Or LCase(FileExtension(FilePath)) = "html" Or LCase(FileExtension(FilePath)) = "vb" Or LCase(FileExtension(FilePath)) = "log" Or LCase(FileExtension(FilePath)) = "xml" Or LCase(FileExtension(FilePath)) = "vbs" Or LCase(FileExtension(FilePath)) = "js" Or LCase(FileExtension(FilePath)) = "php" Then FileIsText = True

        End If

    End Function

    Public Function FileIsRichText(FilePath As String) As Boolean

        FileIsRichText = False

        If FileExist(FilePath) Then

            If LCase(FileExtension(FilePath)) = "rtf" Then FileIsRichText = True

        End If

    End Function

    Public Function FileIsPDF(FilePath As String) As Boolean

        FileIsPDF = False

        If FileExist(FilePath) Then

            If LCase(FileExtension(FilePath)) = "pdf" Then FileIsPDF = True

        End If

    End Function

    Public Function FileIsZIP(FilePath As String) As Boolean

        FileIsZIP = False

        If FileExist(FilePath) Then

            If LCase(FileExtension(FilePath)) = "zip" Then FileIsZIP = True

        End If

    End Function

    Public Function FileMoveTo(FilePathSource As String, FilePathDestination As String) As Boolean

        Dim FSO As Scripting.FileSystemObject

        On Error Resume Next

        FileMoveTo = False

        FSO = New Scripting.FileSystemObject

        ' MoveFile fails if the destination file already exists, leaving False.
        FSO.MoveFile(FilePathSource, FilePathDestination)

        If Err.Number Then Exit Function

        FileMoveTo = True

    End Function

    Public Function FileCopyTo(FilePathSource As String, FilePathDestination As String) As Boolean

        Dim FSO As Scripting.FileSystemObject

        On Error Resume Next

        FileCopyTo = False

        FSO = New Scripting.FileSystemObject

        ' The True argument overwrites an existing destination file.
        FSO.CopyFile(FilePathSource, FilePathDestination, True)

        If Err.Number Then Exit Function

        FileCopyTo = True

    End Function

    Public Function FileExtension(FilePath As String) As String

        Dim FSO As Scripting.FileSystemObject

        On Error Resume Next

        FSO = New Scripting.FileSystemObject

        ' GetExtensionName returns the text after the last dot, without the dot, and an empty
        ' string when there is none.
        FileExtension = FSO.GetExtensionName(FilePath)

    End Function

    Public Function FileExist(FilePath As String) As Boolean

        Dim FSO As Scripting.FileSystemObject

        On Error Resume Next

        FSO = New Scripting.FileSystemObject

        FileExist = FSO.FileExists(FilePath)

    End Function

    Public Function FileSize(FilePath As String) As Long

        On Error Resume Next

        ' FileLen raises for a missing file, which leaves the result 0.
        Return FileLen(FilePath)

    End Function

    ''' <summary>
    ''' Sends every path in FilePath to the Recycle Bin in one shell operation and returns True when
    ''' SHFileOperation returns 0.
    ''' </summary>
    Public Function FileRemove(ByVal FilePath() As String) As Boolean

        Dim X As Integer
        Dim [Structure] As SHFILEOPSTRUCT
        Dim File As String
        Dim Archivos As String

        On Error Resume Next

        FileRemove = False

        Archivos = Nothing

        ' The shell expects each path ended by a null and the whole list ended by one more, so
        ' {"a", "b"} becomes "a", null, "b", null, null once pFrom adds the final one.
        For Each File In FilePath

            Archivos = Archivos & File & vbNullChar

        Next

        With [Structure]

            .wFunc = FO_DELETE

            .pFrom = Archivos & vbNullChar

            .fFlags = FOF_ALLOWUNDO

        End With

        X = SHFileOperation([Structure])

        If X = Cero Then

            FileRemove = True

        Else

            FileRemove = False

        End If

    End Function

    ''' <summary>
    ''' The True argument deletes read-only files; a missing file raises, so the result is False.
    ''' </summary>
    Public Function FileDelete(FilePath As String) As Boolean

        Dim FSO As Scripting.FileSystemObject

        On Error Resume Next

        FSO = New Scripting.FileSystemObject

        FSO.DeleteFile(FilePath, True)

        If Err.Number = Cero Then FileDelete = True

    End Function

    ''' <summary>
    ''' Replaces the file's content with FileData and returns True when no step raised.
    ''' </summary>
    Public Function FileWriteData(FilePath As String, FileData As String) As Boolean

        Dim File As Integer

        On Error Resume Next

        ' The old file is removed first, because a Binary-mode write does not shorten the file and
        ' a shorter new text would leave old bytes at the end.
        FileDelete(FilePath)

        FileWriteData = False

        File = FreeFile()

        FileOpen(File, FilePath, OpenMode.Binary, OpenAccess.Write, OpenShare.Shared)

        ' In Binary mode a variable-length string is written as its characters only, with no
        ' length prefix.
        FilePut(File, FileData)

        ' FileClose with no argument closes every file opened through FileOpen, not just this one.
        FileClose()

        If Err.Number = Cero Then FileWriteData = True

    End Function

    ''' <summary>
    ''' Collects each section header line such as "[autorun]" in file order. With no headers,
    ''' LineItem keeps two empty slots and LinesCount is 0.
    ''' </summary>
    Public Function FileINIReadListObjects(FilePath As String) As MFSFileINIDataList

        Dim File As Integer
        Dim Linea As String

        On Error Resume Next

        ReDim FileINIReadListObjects.LineItem(1)

        FileINIReadListObjects.LinesCount = Cero

        File = FreeFile()

        FileOpen(File, FilePath, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

        If Err.Number Then Exit Function

        Do Until EOF(File)

            Err.Clear()

            Linea = Nothing

            Linea = LineInput(File)

            ' A read error ends the scan with the headers found so far.
            If Err.Number Then Exit Do

            If Not Linea = vbNullString Then

                ' Only lines that start with "[" and end with "]" count; keys and comments are
                ' skipped.
                If Left(Linea, 1) = "[" And Right(Linea, 1) = "]" Then

                    ' LineItem is resized to the new index, so after n headers it holds exactly n
                    ' entries.
                    ReDim Preserve FileINIReadListObjects.LineItem(FileINIReadListObjects.LinesCount)

                    FileINIReadListObjects.LineItem(FileINIReadListObjects.LinesCount) = Linea

                    FileINIReadListObjects.LinesCount = FileINIReadListObjects.LinesCount + 1

                End If

            End If

        Loop

        FileClose(File)

    End Function

    ''' <summary>
    ''' Returns the lines of one section, matched without case, in two passes: the first counts
    ''' them, the second fills an array sized from that count. A section ends at a blank line, the
    ''' next header or the end of file; for "[autorun]" followed by two keys and a blank line,
    ''' LinesCount is 2.
    ''' </summary>
    Public Function FileINIReadListData(FilePath As String, Optional NamedColumn As String = "autorun") As MFSFileINIDataList

        Dim File As Integer
        Dim Linea As String
        Dim Counter As Integer

        On Error Resume Next

        ReDim FileINIReadListData.LineItem(1)

        FileINIReadListData.LinesCount = Cero

        File = FreeFile()

        FileOpen(File, FilePath, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

        If Err.Number Then Exit Function

        Do Until EOF(File)

            Linea = Nothing

            Linea = LineInput(File)

            If LCase(Left(Linea, 1)) = "[" And LCase(Right(Linea, 1)) = "]" Then

                If LCase(Linea) = "[" & LCase(NamedColumn) & "]" Then

                    Do Until EOF(File)

                        Linea = Nothing

                        Linea = LineInput(File)

                        If (Linea = vbNullString) Then Exit Do

                        If LCase(Left(Linea, 1)) = "[" And LCase(Right(Linea, 1)) = "]" Then Exit Do

                        FileINIReadListData.LinesCount = FileINIReadListData.LinesCount + 1

                    Loop

                    ' Only the first matching section is read; later sections with the same name
                    ' are ignored.
                    Exit Do

                End If

            End If

        Loop

        FileClose(File)

        ' A missing file or section, or an empty one, returns with LinesCount 0 and the two-slot
        ' array from the start.
        If FileINIReadListData.LinesCount = Cero Then Exit Function

        ' Sizing to LinesCount leaves one spare slot above the last line.
        ReDim FileINIReadListData.LineItem(FileINIReadListData.LinesCount)

        File = FreeFile()

        ' The file is reopened so the second pass starts from the top and stops at the same lines
        ' the count used.
        FileOpen(File, FilePath, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)

        Do Until EOF(File)

            Linea = Nothing

            Linea = LineInput(File)

            If Left(Linea, 1) = "[" And Right(Linea, 1) = "]" Then

                If LCase(Linea) = "[" & LCase(NamedColumn) & "]" Then

                    Counter = Cero

                    Do Until EOF(File)

                        Linea = Nothing

                        Linea = LineInput(File)

                        If (Linea = vbNullString) Then Exit Do

                        If Left(Linea, 1) = "[" And Right(Linea, 1) = "]" Then Exit Do

                        FileINIReadListData.LineItem(Counter) = Linea

                        Counter = Counter + 1

                    Loop

                    Exit Do

                End If

            End If

        Loop

        FileClose(File)

    End Function

    ''' <summary>
    ''' Returns the file's bytes as a string, or an empty result when the file cannot be opened.
    ''' </summary>
    Public Function FileReadData(FilePath As String) As String

        Dim File As Integer
        Dim Literal As String
        Dim Lote As Integer
        Dim TamLote As Long
        Dim Trozo As Long
        Dim RData As String

        On Error Resume Next

        FileReadData = Nothing

        Literal = Nothing

        File = FreeFile()

        FileOpen(File, FilePath, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)

        If Err.Number Then Exit Function

        RData = Nothing

        TamLote = LOF(File)

        ' At most 50000 bytes are read in one FileGet below; larger files take the chunked branch.
        If TamLote > 50000 Then

            For Trozo = 1 To TamLote Step 50000

                Lote = TamLote - Trozo + 1

                If Lote < 50000 Then

                    Literal = Space(Lote)

                    FileGet(File, Literal)

                    RData = RData & Literal

                    Exit For

                Else

                    Literal = Space(50000)

                    FileGet(File, Literal)

                    RData = RData & Literal

                End If

            Next Trozo

        Else

            ' FileGet fills a string up to its current length, so the buffer is first made as many
            ' spaces as the file has bytes.
            Literal = Literal & Space(TamLote)

            FileGet(File, Literal)

            RData = Literal

        End If

        FileReadData = RData

        FileClose()

    End Function

    ''' <summary>
    ''' Writes a sheet as Title3, the column count and item count as Longs, then every item column
    ''' by column as an Integer length followed by its characters. The item count comes from column
    ''' 0 alone, so every column must have the same number of items for FileReadDataSheets3 to read
    ''' it back.
    ''' </summary>
    Public Function FileWriteDataSheets3(FilePath As String, ByRef DataSheets As MFSFileDataSheetsColumn) As Boolean

        Dim File As Integer
        Dim I As Long
        Dim S As Long

        Dim ItemLong As Long
        Dim ItemLen As Integer
        Dim Item As String

        On Error Resume Next

        FileWriteDataSheets3 = False

        File = FreeFile()

        FileOpen(File, FilePath, OpenMode.Binary, OpenAccess.Write, OpenShare.LockWrite)

        If Err.Number Then

            MsgBox(Err.Description, vbCritical, Err.Number)

            FileClose(File)

            Exit Function

        End If

        ' Writing starts at byte 1 so the title sits where the readers look for it.
        Seek(File, Uno)

        FilePut(File, Title3)

        ItemLong = UBound(DataSheets.Column) + Uno

        FilePut(File, ItemLong)

        ItemLong = UBound(DataSheets.Column(Cero).Item) + Uno

        FilePut(File, ItemLong)

        For I = LBound(DataSheets.Column) To UBound(DataSheets.Column)

            For S = LBound(DataSheets.Column(I).Item) To UBound(DataSheets.Column(I).Item)

                Item = Nothing

                Item = DataSheets.Column(I).Item(S)

                ' Empty items are stored as a bare length of 0 with no characters, and the reader
                ' gives them back as Nothing.
                ItemLen = Len(Item)

                FilePut(File, ItemLen)

                If Not Item = vbNullString Then FilePut(File, Item)

            Next S

        Next I

        FileClose(File)

        FileWriteDataSheets3 = True

    End Function

    ''' <summary>
    ''' Same layout as FileWriteDataSheets3 but headed by Title, with the counts and lengths all
    ''' written as Integers, the form FileReadDataSheets reads.
    ''' </summary>
    Public Function FileWriteDataSheets(FilePath As String, ByRef DataSheets As MFSFileDataSheetsColumn) As Boolean

        Dim File As Integer
        Dim I As Integer
        Dim S As Integer

        Dim ItemLong As Integer
        Dim Item As String

        On Error Resume Next

        FileWriteDataSheets = False

        File = FreeFile()

        FileOpen(File, FilePath, OpenMode.Binary, OpenAccess.Write, OpenShare.LockWrite)

        If Err.Number Then

            MsgBox(Err.Description, vbCritical, Err.Number)

            FileClose(File)

            Exit Function

        End If

        Seek(File, Uno)

        FilePut(File, Title)

        ItemLong = UBound(DataSheets.Column) + Uno

        FilePut(File, ItemLong)

        ItemLong = UBound(DataSheets.Column(Cero).Item) + Uno

        FilePut(File, ItemLong)

        For I = LBound(DataSheets.Column) To UBound(DataSheets.Column)

            For S = LBound(DataSheets.Column(I).Item) To UBound(DataSheets.Column(I).Item)

                Item = Nothing

                Item = DataSheets.Column(I).Item(S)

                ItemLong = Len(Item)

                FilePut(File, ItemLong)

                If Not Item = vbNullString Then FilePut(File, Item)

            Next S

        Next I

        FileClose(File)

        FileWriteDataSheets = True

    End Function

    ''' <summary>
    ''' True only for a file with extension "cdp" whose first characters equal TitleEncript without
    ''' regard to case.
    ''' </summary>
    Public Function FileReadIsEncripted(FilePathToDencript As String) As Boolean

        Dim File As Integer
        Dim Linea As String

        On Error Resume Next

        FileReadIsEncripted = False

        If Not LCase(FileExtension(FilePathToDencript)) = "cdp" Then Exit Function

        File = FreeFile()

        FileOpen(File, FilePathToDencript, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)

        If Err.Number Then Exit Function

        ' Reads exactly the header's length from the start, so a shorter file fails the
        ' comparison.
        Linea = InputString(File, Len(TitleEncript))

        If Not LCase(Linea) = LCase(TitleEncript) Then

            FileClose(File)

            Exit Function

        End If

        FileClose(File)

        FileReadIsEncripted = True

    End Function

    ''' <summary>
    ''' Restores a file written by FileWriteEncriptedData: it checks the header, checks the password
    ''' against the stored secured string, reads the stored extension, decodes the body with
    ''' SecurityModule.DeCodifyString and writes it beside the source. Returns the new path, or an
    ''' empty result after a message box on any failure.
    ''' </summary>
    Public Function FileReadEncriptedData(FilePathToDecodify As String, Optional PassWord As String = vbNullString) As String

        Dim File As Integer
        Dim Linea As String
        Dim Carpeta As String
        Dim NombreArchivo As String
        Dim ArchivoSalida As String

        Dim DataFinal As String
        Dim DataPrevia As String

        Dim TAtras As Integer
        Dim Lote As String
        Dim DLote As Integer
        Dim DondeTermina As Long

        Dim NumeroIntentos As Integer

        Dim Tit As String

        Dim PasString As String
        Dim ExtString As String

        Dim LongData As Long

        On Error Resume Next

        FileReadEncriptedData = vbNullString

        If Not FileReadIsEncripted(FilePathToDecodify) Then MsgBox("Error de Archivo", MsgBoxStyle.Critical, "No es un archivo codificado") : Exit Function

        Err.Clear()

        File = FreeFile()

        FileOpen(File, FilePathToDecodify, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)

        If Err.Number Then
            MsgBox("No se puede leer al archivo de origen...", MsgBoxStyle.Critical, "Error de lectura")
            Exit Function
        End If

        Linea = InputString(File, Len(TitleEncript))

        If Not LCase(Linea) = LCase(TitleEncript) Then
            FileClose(File)
            MsgBox("El archivo no esta codificado...", MsgBoxStyle.Critical, "Error de lectura")
            Exit Function
        End If

        ' The secured password follows the header and is exactly LenSecureString characters long.
        PasString = InputString(File, SecurityModule.LenSecureString)

        Tit = "Introduzca aqui la Contraseña del Archivo:"

        If PassWord = vbNullString Then

            NumeroIntentos = Nothing

            ' Without a PassWord argument the user gets three tries; an empty answer or Cancel
            ' closes the file and returns at once.
            Do

                Linea = InputBox(Tit, "Contraseña", Nothing)

                If Linea = vbNullString Then FileClose(File) : MsgBox("Cancelado por el usuario", MsgBoxStyle.Critical, "Cancelado") : Exit Function

                If Linea = SecurityModule.ReadSecureString(PasString) Then

                    Exit Do

                Else

                    If NumeroIntentos = 2 Then
                        MsgBox("Ha superado el numero de intentos para la contraseña...", MsgBoxStyle.Critical, "Numero de intentos superado")
                        Exit Do
                    Else
                        Tit = "Contraseña incorrecta, Introduzca aqui la Contraseña del Archivo:"
                    End If

                End If

                NumeroIntentos = NumeroIntentos + 1

            Loop Until NumeroIntentos = 2 + 1

        Else

            Linea = PassWord

        End If

        ' Checked again after the loop, so three wrong answers, or a wrong PassWord argument, end
        ' here.
        If Not Linea = SecurityModule.ReadSecureString(PasString) Then

            FileClose(File)

            MsgBox("Contraseña incorrecta", MsgBoxStyle.Critical, "Contraseña incorrecta")

            Exit Function

        End If

        ' The next LenSecureString characters hold the secured original extension.
        Linea = InputString(File, SecurityModule.LenSecureString)

        ExtString = SecurityModule.ReadSecureString(Linea)

        ' The body length is the file size less the header and the two secured strings.
        LongData = LOF(File) - (Len(TitleEncript) + (SecurityModule.LenSecureString * 2))

        DataFinal = Nothing

        DataPrevia = Nothing

        DondeTermina = LongData

        For TAtras = 1 To DondeTermina Step 32000

            DLote = DondeTermina - TAtras + 1

            If DLote < 32000 Then

                DataFinal = Space(DLote)

                FileGet(File, DataFinal)

                DataPrevia = DataPrevia & DataFinal

                Exit For
            Else

                DataFinal = Space(32000)

                FileGet(File, DataFinal)

                DataPrevia = DataPrevia & DataFinal

            End If
        Next TAtras

        Linea = DataPrevia

        Carpeta = RepairFolderPath(FSOParent(FilePathToDecodify))

        NombreArchivo = FileName(FilePathToDecodify, False)

        ' Example: "report.cdp" with stored extension "txt" gives "report.txt" in the same folder,
        ' or "report1.txt" if that name is taken, so an existing file is never overwritten.
        ArchivoSalida = FreeFilePath(Carpeta, ExtString, NombreArchivo)

        DataFinal = SecurityModule.DeCodifyString(Linea)

        FileWriteData(ArchivoSalida, DataFinal)

        FileClose(File)

        FileReadEncriptedData = ArchivoSalida

    End Function

    ''' <summary>
    ''' Writes a shortcut file at FilePath that starts ExecutableFilePath in a normal window and
    ''' uses the first icon in the executable.
    ''' </summary>
    Public Function CreateShortcut(FilePath As String, ExecutableFilePath As String, FileDescription As String) As Boolean

        Dim WsShell As Object
        Dim ObjShortcut As Object
        Dim CarpetaTrabajo As String

        On Error Resume Next

        WsShell = CreateObject("WScript.Shell")

        ' The working directory is the folder the shortcut is saved in, not the target's folder.
        CarpetaTrabajo = StringParentFolder(FilePath)

        ObjShortcut = WsShell.CreateShortcut(FilePath)

        ObjShortcut.TargetPath = ExecutableFilePath
        ObjShortcut.WindowStyle = 1
        ObjShortcut.IconLocation = ExecutableFilePath & ", 0"
        ObjShortcut.Description = FileDescription
        ObjShortcut.WorkingDirectory = CarpetaTrabajo
        ObjShortcut.Save()

    End Function

    ''' <summary>
    ''' Writes a .cdp file beside the source holding TitleEncript, the secured password, the secured
    ''' original extension and the coded content, and returns its path. The source file is left in
    ''' place.
    ''' </summary>
    Public Function FileWriteEncriptedData(FilePathToEncript As String, PassWord As String) As String

        Dim CadenaCodificada As String
        Dim ArchivoOrigen As String
        Dim ArchivoSalida As String
        Dim Carpeta As String
        Dim NombreArchivo As String

        Dim PassString As String
        Dim ExtString As String

        Dim DataX As String
        Dim Respuesta As String

        Dim Contador As Integer

        On Error Resume Next

        FileWriteEncriptedData = Nothing

        PassString = Nothing

        Respuesta = Nothing

        If PassWord = vbNullString Then

            Contador = Nothing

            ' An empty answer ends the prompt at once, so Cancel returns without writing anything.
            Do

                Respuesta = InputBox("Introduzca una contraseña para el archivo:", "Contraseña", "")

                If Not Respuesta = vbNullString Then Exit Do

                If Respuesta = vbNullString Then MsgBox("Cancelado por el usuario...", MsgBoxStyle.Critical, "Cancelado") : Exit Do

                Contador = Contador + 1

            Loop Until Contador = 2 + 1

            If Respuesta = vbNullString Then Exit Function

            PassString = SecurityModule.WriteSecureString(Respuesta)

        Else

            PassString = SecurityModule.WriteSecureString(PassWord)
        End If

        ' Respuesta is reused here for the secured extension that FileReadEncriptedData uses to
        ' name the restored file.
        Respuesta = SecurityModule.WriteSecureString(FileExtension(FilePathToEncript))

        DataX = FileReadData(FilePathToEncript)

        Dim Llave As String

        Llave = SecurityModule.CodifyString(DataX)

        ' FileReadEncriptedData reads each secured string as exactly LenSecureString characters,
        ' so both must come out of WriteSecureString at that length for the body to be found.
        CadenaCodificada = TitleEncript & PassString & Respuesta & Llave

        Carpeta = RepairFolderPath(FSOParent(FilePathToEncript))

        NombreArchivo = FileName(FilePathToEncript, False)

        ' The name keeps the source's base name with extension "cdp"; FreeFilePath adds a number
        ' if that name is taken.
        ArchivoSalida = FreeFilePath(Carpeta, "cdp", NombreArchivo)

        FileWriteData(ArchivoSalida, CadenaCodificada)

        FileWriteEncriptedData = ArchivoSalida

    End Function

    ''' <summary>
    ''' True when the file begins with Title, compared without case; files shorter than the title
    ''' are refused before opening.
    ''' </summary>
    Public Function FileReadIsDataSheets(FilePath As String) As Boolean

        Dim File As Integer
        Dim Linea As String

        FileReadIsDataSheets = False

        On Error Resume Next

        If FileLen(FilePath) < Len(Title) Then Exit Function

        File = FreeFile()

        FileOpen(File, FilePath, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)

        If Err.Number Then Exit Function

        Linea = InputString(File, Len(Title))

        If Not LCase(Linea) = LCase(Title) Then

            FileClose(File)

            Exit Function

        End If

        FileClose()

        FileReadIsDataSheets = True

    End Function


    ''' <summary>
    ''' Same check as FileReadIsDataSheets, against Title3.
    ''' </summary>
    Public Function FileReadIsDataSheets3(FilePath As String) As Boolean

        Dim File As Integer
        Dim Linea As String

        FileReadIsDataSheets3 = False

        On Error Resume Next

        If FileLen(FilePath) < Len(Title3) Then Exit Function

        File = FreeFile()

        FileOpen(File, FilePath, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)

        If Err.Number Then Exit Function

        Linea = InputString(File, Len(Title3))

        If Not LCase(Linea) = LCase(Title3) Then

            FileClose(File)

            Exit Function

        End If

        FileClose()

        FileReadIsDataSheets3 = True

    End Function

    ''' <summary>
    ''' Bytes from the current read position to the end; Seek is 1-based, so a 30-byte file read up
    ''' to byte 20 gives 30 - 21 + 1 = 10.
    ''' </summary>
    Private Function DataSheetsRemainingBytes(File As Integer) As Long

        Return LOF(File) - Seek(File) + Uno

    End Function

    ''' <summary>
    ''' Reads the Title format written by FileWriteDataSheets. On any failed check it returns a
    ''' sheet with one column holding one empty item.
    ''' </summary>
    Public Function FileReadDataSheets(FilePath As String) As MFSFileDataSheetsColumn

        Dim File As Integer
        Dim Linea As String

        Dim TamaniColumns As Integer
        Dim TamaniItem As Integer

        Dim LongData As Integer

        Dim Ciclo, Corteitem As Integer

        On Error Resume Next

        ReDim FileReadDataSheets.Column(Cero)
        ReDim FileReadDataSheets.Column(Cero).Item(Cero)

        FileReadDataSheets.Column(Cero).Item.SetValue(Nothing, Cero)

        If FileLen(FilePath) < Len(Title) Then Exit Function

        ' The counts start at -1, so a read that fails under Resume Next leaves them below 1 and
        ' the checks below reject the file.
        TamaniColumns = CInt(Cero - Uno)
        TamaniItem = CInt(Cero - Uno)

        File = FreeFile()

        FileOpen(File, FilePath, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)

        Linea = InputString(File, Len(Title))

        If Not LCase(Linea) = LCase(Title) Then

            FileClose(File)

            Exit Function

        End If

        FileGet(File, TamaniColumns)

        FileGet(File, TamaniItem)

        If TamaniColumns < Uno Then

            FileClose(File)

            Exit Function

        End If

        If TamaniItem < Uno Then

            FileClose(File)

            Exit Function
        End If

        ' A header whose columns times items times four exceeds the bytes left is refused before
        ' any allocation; with 100 bytes left and 5 items, at most 5 columns pass.
        If CLng(TamaniColumns) > DataSheetsRemainingBytes(File) \ 4 \ CLng(TamaniItem) Then

            FileClose(File)

            Exit Function
        End If

        ' ReDim Preserve keeps column 0 from the default set earlier while growing the array to
        ' the column count.
        ReDim Preserve FileReadDataSheets.Column(TamaniColumns - Uno)

        For Ciclo = 0 To TamaniColumns - Uno

            ReDim Preserve FileReadDataSheets.Column(Ciclo).Item(TamaniItem - Uno)

            For Corteitem = 0 To TamaniItem - Uno

                Linea = Nothing

                FileGet(File, LongData)

                If LongData > 0 Then

                    ' An item length larger than what is left in the file ends the read and
                    ' returns the sheet as filled so far.
                    If CLng(LongData) > DataSheetsRemainingBytes(File) Then

                        FileClose(File)

                        Exit Function
                    End If

                    ' InputString reads exactly LongData characters and leaves the position after
                    ' them, where the next length starts.
                    Linea = InputString(File, LongData)

                    FileReadDataSheets.Column(Ciclo).Item(Corteitem) = Linea.Clone

                Else

                    ' A zero length means an empty item, stored as Nothing.
                    FileReadDataSheets.Column(Ciclo).Item(Corteitem) = Nothing

                End If

            Next Corteitem

        Next Ciclo

        FileClose(File)

    End Function




    ''' <summary>
    ''' Reads the Title3 format written by FileWriteDataSheets3: Long counts and Integer item
    ''' lengths. Checks and fallbacks match FileReadDataSheets.
    ''' </summary>
    Public Function FileReadDataSheets3(FilePath As String) As MFSFileDataSheetsColumn

        Dim File As Integer
        Dim Linea As String

        Dim TamaniColumns As Long
        Dim TamaniItem As Long

        Dim LongData As Integer

        Dim Ciclo, Corteitem As Long

        On Error Resume Next

        ReDim FileReadDataSheets3.Column(Cero)
        ReDim FileReadDataSheets3.Column(Cero).Item(Cero)

        FileReadDataSheets3.Column(Cero).Item.SetValue(Nothing, Cero)

        If FileLen(FilePath) < Len(Title3) Then Exit Function

        TamaniColumns = CInt(Cero - Uno)
        TamaniItem = CInt(Cero - Uno)

        File = FreeFile()

        FileOpen(File, FilePath, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)

        Linea = InputString(File, Len(Title3))

        If Not LCase(Linea) = LCase(Title3) Then

            FileClose(File)

            Exit Function

        End If

        FileGet(File, TamaniColumns)

        FileGet(File, TamaniItem)

        If TamaniColumns < Uno Then

            FileClose(File)

            Exit Function

        End If

        If TamaniItem < Uno Then

            FileClose(File)

            Exit Function
        End If

        If TamaniColumns > DataSheetsRemainingBytes(File) \ 4 \ TamaniItem Then

            FileClose(File)

            Exit Function
        End If

        ReDim Preserve FileReadDataSheets3.Column(TamaniColumns - Uno)

        For Ciclo = 0 To TamaniColumns - Uno

            ReDim Preserve FileReadDataSheets3.Column(Ciclo).Item(TamaniItem - Uno)

            For Corteitem = 0 To TamaniItem - Uno

                Linea = Nothing

                FileGet(File, LongData)

                If LongData > 0 Then

                    If CLng(LongData) > DataSheetsRemainingBytes(File) Then

                        FileClose(File)

                        Exit Function
                    End If

                    Linea = InputString(File, LongData)

                    FileReadDataSheets3.Column(Ciclo).Item(Corteitem) = Linea.Clone

                Else

                    FileReadDataSheets3.Column(Ciclo).Item(Corteitem) = Nothing

                End If

            Next Corteitem

        Next Ciclo

        FileClose(File)

    End Function

    ''' <summary>
    ''' Reads the Title2 format written by FileWriteDataSheets2, with Long counts and Long item
    ''' lengths; the header and each item are read with FileGet into buffers sized in advance. On a
    ''' failed check it returns one column holding one empty item.
    ''' </summary>
    Public Function FileReadDataSheets2(FilePath As String) As MFSFileDataSheetsColumn

        Dim File As Integer
        Dim Linea As String

        Dim TamaniColumns As Long
        Dim TamaniItem As Long

        Dim LongData As Long

        Dim Ciclo, Corteitem As Long

        Dim ByTmp As Long
        Dim Item As String

        On Error Resume Next

        ReDim FileReadDataSheets2.Column(Cero)
        ReDim FileReadDataSheets2.Column(Cero).Item(Cero)

        FileReadDataSheets2.Column(Cero).Item.SetValue(Nothing, Cero)

        If FileLen(FilePath) <= Len(Title2) Then Exit Function

        TamaniColumns = CInt(Cero - Uno)
        TamaniItem = CInt(Cero - Uno)

        File = FreeFile()

        FileOpen(File, FilePath, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)

        Dim Tit As String
        Dim Part As Long

        ' FileGet fills a string to its current length, so Tit is preset to Title2 to read exactly
        ' the header's characters.
        Tit = Title2

        FileGet(File, Tit)

        If Not LCase(Tit) = LCase(Title2) Then

            FileClose(File)

            Exit Function

        End If

        FileGet(File, TamaniColumns)

        FileGet(File, TamaniItem)

        If TamaniColumns < Uno Then

            FileClose(File)

            Exit Function

        End If

        If TamaniItem < Uno Then

            FileClose(File)

            Exit Function
        End If

        ' A header whose columns times items times eight exceeds the bytes left is refused before
        ' any allocation.
        If TamaniColumns > DataSheetsRemainingBytes(File) \ 8 \ TamaniItem Then

            FileClose(File)

            Exit Function
        End If

        ReDim Preserve FileReadDataSheets2.Column(TamaniColumns - Uno)

        For Ciclo = 0 To TamaniColumns - Uno

            ReDim Preserve FileReadDataSheets2.Column(Ciclo).Item(TamaniItem - Uno)

            For Corteitem = 0 To TamaniItem - Uno

                Tit = Nothing

                FileGet(File, LongData)

                If LongData > 0 Then

                    If LongData > DataSheetsRemainingBytes(File) Then

                        FileClose(File)

                        Exit Function
                    End If

                    ' Builds a buffer of LongData spaces in steps of 32000: for 70000 it adds
                    ' 32000, then 32000, then the last 6000.
                    For ByTmp = 1 To LongData Step 32000

                        If LongData < 32000 Then

                            Tit = Space(LongData)

                            Exit For

                        Else

                            If (LongData - ByTmp) < 32000 Then

                                Tit = Tit & Space(LongData - (ByTmp - 1))
                                Exit For
                            Else

                                Tit = Tit & Space(32000)

                            End If

                        End If

                    Next ByTmp

                    ' One FileGet fills the whole buffer and moves the position to the next
                    ' length.
                    FileGet(File, Tit)

                    FileReadDataSheets2.Column(Ciclo).Item(Corteitem) = Tit

                Else

                    FileReadDataSheets2.Column(Ciclo).Item(Corteitem) = Nothing

                End If

            Next Corteitem

        Next Ciclo

        FileClose(File)

    End Function

    ''' <summary>
    ''' Writes Title2, then the column and item counts as Longs, then every item as a Long length
    ''' followed by its characters; the item count is taken from column 0, so all columns must match
    ''' it. The old file is deleted first, so no bytes of it remain.
    ''' </summary>
    Public Function FileWriteDataSheets2(FilePath As String, ByRef DataSheets As MFSFileDataSheetsColumn) As Boolean

        Dim File As Integer
        Dim I As Long
        Dim S As Long
        Dim Z As Long

        Dim ColumnsLong As Long
        Dim ItemLong As Long
        Dim Item As String

        On Error Resume Next

        FileDelete(FilePath)

        FileWriteDataSheets2 = False

        Err.Clear()

        File = FreeFile()

        FileOpen(File, FilePath, OpenMode.Binary, OpenAccess.Write, OpenShare.Shared)

        If Err.Number Then

            MsgBox(Err.Description, vbCritical, Err.Number)

            FileClose(File)

            Exit Function

        End If

        Seek(File, Uno)

        FilePut(File, Title2)

        ColumnsLong = UBound(DataSheets.Column) + Uno

        FilePut(File, ColumnsLong)

        ItemLong = UBound(DataSheets.Column(Cero).Item) + Uno

        FilePut(File, ItemLong)

        ' With no columns or no items only the header and counts are written, and the result is
        ' False.
        If ColumnsLong < 1 Then

            FileClose()

            Exit Function

        End If

        If ItemLong < 1 Then
            FileClose()
            Exit Function
        End If

        For I = LBound(DataSheets.Column) To UBound(DataSheets.Column)

            For S = LBound(DataSheets.Column(I).Item) To UBound(DataSheets.Column(I).Item)

                Item = Nothing

                Item = DataSheets.Column(I).Item(S)

                ItemLong = Len(Item)

                ' The stored length counts characters, and FileReadDataSheets2 reads that many
                ' back for the item.
                FilePut(File, ItemLong)

                If Not Item = vbNullString Then

                    FilePut(File, Item)

                End If

            Next S

        Next I

        FileClose(File)

        FileWriteDataSheets2 = True

    End Function

    ''' <summary>
    ''' Same check as FileReadIsDataSheets, against Title2.
    ''' </summary>
    Public Function FileReadIsDataSheets2(FilePath As String) As Boolean

        Dim File As Integer
        Dim Linea As String

        FileReadIsDataSheets2 = False

        On Error Resume Next

        If FileLen(FilePath) < Len(Title2) Then Exit Function

        File = FreeFile()

        FileOpen(File, FilePath, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)

        If Err.Number Then Exit Function

        Linea = InputString(File, Len(Title2))

        If Not LCase(Linea) = LCase(Title2) Then

            FileClose(File)

            Exit Function

        End If

        FileClose()

        FileReadIsDataSheets2 = True

    End Function

    ''' <summary>
    ''' Counts the files directly in a folder, all of them when FilesExtension is empty, or else
    ''' only those whose extension matches without case and without a dot, such as "txt". A missing
    ''' folder gives 0.
    ''' </summary>
    Public Function FolderFilesCountByExtension(FolderPath As String, Optional FilesExtension As String = Nothing) As Long

        Dim ObjFSO As Scripting.FileSystemObject
        Dim ObjFolder As Scripting.Folder
        Dim Contador As Long

        On Error Resume Next

        Contador = Nothing

        ObjFSO = New Scripting.FileSystemObject

        ObjFolder = ObjFSO.GetFolder(FolderPath)

        If ObjFolder.Files.Count > Cero Then

            If FilesExtension = vbNullString Then

                Contador = ObjFolder.Files.Count

            Else
                For Each File As Scripting.File In ObjFolder.Files
                    If LCase(FileExtension(File.Path)) = LCase(FilesExtension) Then
                        Contador = Contador + 1
                    End If
                Next
            End If

        End If

        FolderFilesCountByExtension = Contador

    End Function

End Module
