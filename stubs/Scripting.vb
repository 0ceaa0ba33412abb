' Stand-in for the Microsoft Scripting Runtime (scrrun.dll, COM), which is not to be had here.
' FileSystemObject, Folder, File and Drive do the real work on this machine's file system through
' System.IO, with only the members that the program calls. A failure raises an exception, as the
' COM library raises an error, so the callers' On Error checks see it.
Namespace Global.Scripting

    Public Enum DriveTypeConst
        UnknownType = 0
        Removable = 1
        Fixed = 2
        Remote = 3
        CDRom = 4
        RamDisk = 5
    End Enum

    Public Enum SpecialFolderConst
        WindowsFolder = 0
        SystemFolder = 1
        TemporaryFolder = 2
    End Enum

    <Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject

        Public Function FileExists(FileSpec As String) As Boolean
            Return IO.File.Exists(FileSpec)
        End Function

        Public Function FolderExists(FolderSpec As String) As Boolean
            Return IO.Directory.Exists(FolderSpec)
        End Function

        Public Function DriveExists(DriveSpec As String) As Boolean
            Return IO.DriveInfo.GetDrives().Any(Function(Unidad) Unidad.Name = DriveSpec)
        End Function

        Public Function GetFolder(FolderPath As String) As Folder
            Return New Folder(FolderPath)
        End Function

        Public Function GetFile(FilePath As String) As File
            Return New File(FilePath)
        End Function

        Public Function GetDrive(DriveSpec As String) As Drive
            If Not DriveExists(DriveSpec) Then Throw New IO.DriveNotFoundException(DriveSpec)
            Return New Drive(DriveSpec)
        End Function

        ''' <summary>
        ''' 0 is the Windows folder, 1 the system folder and 2 the temporary folder.
        ''' </summary>
        Public Function GetSpecialFolder(SpecialFolder As SpecialFolderConst) As Folder
            Select Case SpecialFolder
                Case SpecialFolderConst.WindowsFolder
                    Return New Folder(Environment.GetFolderPath(Environment.SpecialFolder.Windows))
                Case SpecialFolderConst.SystemFolder
                    Return New Folder(Environment.SystemDirectory)
                Case Else
                    Return New Folder(IO.Path.GetTempPath())
            End Select
        End Function

        ''' <summary>
        ''' Fails when the folder exists or its parent does not, as the COM library does.
        ''' </summary>
        Public Function CreateFolder(FolderPath As String) As Folder
            If IO.Directory.Exists(FolderPath) Or IO.File.Exists(FolderPath) Then Throw New IO.IOException("File already exists: " & FolderPath)
            If Not IO.Directory.Exists(IO.Path.GetDirectoryName(IO.Path.GetFullPath(FolderPath))) Then Throw New IO.DirectoryNotFoundException(FolderPath)
            IO.Directory.CreateDirectory(FolderPath)
            Return New Folder(FolderPath)
        End Function

        Public Sub DeleteFolder(FolderSpec As String, Optional Force As Boolean = False)
            IO.Directory.Delete(FolderSpec, True)
        End Sub

        Public Sub MoveFolder(Source As String, Destination As String)
            IO.Directory.Move(Source, Destination)
        End Sub

        Public Sub CopyFolder(Source As String, Destination As String, Optional OverWriteFiles As Boolean = True)
            Dim Origen As String = New Folder(Source).Path
            IO.Directory.CreateDirectory(Destination)
            For Each Carpeta As String In IO.Directory.GetDirectories(Origen, "*", IO.SearchOption.AllDirectories)
                IO.Directory.CreateDirectory(IO.Path.Combine(Destination, Carpeta.Substring(Origen.Length + 1)))
            Next
            For Each Archivo As String In IO.Directory.GetFiles(Origen, "*", IO.SearchOption.AllDirectories)
                IO.File.Copy(Archivo, IO.Path.Combine(Destination, Archivo.Substring(Origen.Length + 1)), OverWriteFiles)
            Next
        End Sub

        ''' <summary>
        ''' A missing file is an error, and Force also deletes a read-only file.
        ''' </summary>
        Public Sub DeleteFile(FileSpec As String, Optional Force As Boolean = False)
            If Not IO.File.Exists(FileSpec) Then Throw New IO.FileNotFoundException("File not found", FileSpec)
            If Force Then IO.File.SetAttributes(FileSpec, IO.FileAttributes.Normal)
            IO.File.Delete(FileSpec)
        End Sub

        Public Sub MoveFile(Source As String, Destination As String)
            IO.File.Move(Source, Destination)
        End Sub

        Public Sub CopyFile(Source As String, Destination As String, Optional OverWriteFiles As Boolean = True)
            IO.File.Copy(Source, Destination, OverWriteFiles)
        End Sub

        ''' <summary>
        ''' The last part of the path, trailing separators left out: "/a/b.txt" gives "b.txt".
        ''' </summary>
        Public Function GetFileName(Path As String) As String
            Return IO.Path.GetFileName(Path.TrimEnd(IO.Path.DirectorySeparatorChar))
        End Function

        ''' <summary>
        ''' The extension without its dot: "photo.jpg" gives "jpg", and "photo" gives "".
        ''' </summary>
        Public Function GetExtensionName(Path As String) As String
            Return IO.Path.GetExtension(GetFileName(Path)).TrimStart("."c)
        End Function

    End Class

    Public Class Drive

        Private ReadOnly Unidad As IO.DriveInfo

        Friend Sub New(DriveSpec As String)
            Unidad = New IO.DriveInfo(DriveSpec)
        End Sub

        Public ReadOnly Property Path As String
            Get
                Return Unidad.Name
            End Get
        End Property

        Public ReadOnly Property DriveType As DriveTypeConst
            Get
                Select Case Unidad.DriveType
                    Case IO.DriveType.Fixed
                        Return DriveTypeConst.Fixed
                    Case IO.DriveType.Removable
                        Return DriveTypeConst.Removable
                    Case IO.DriveType.Network
                        Return DriveTypeConst.Remote
                    Case IO.DriveType.CDRom
                        Return DriveTypeConst.CDRom
                    Case IO.DriveType.Ram
                        Return DriveTypeConst.RamDisk
                    Case Else
                        Return DriveTypeConst.UnknownType
                End Select
            End Get
        End Property

    End Class

    ''' <summary>
    ''' What Folder and File share: the full path without a trailing separator, the name (setting
    ''' it renames the item in place), the parent folder (Nothing at the root) and the drive.
    ''' </summary>
    Public MustInherit Class FileSystemItem

        Protected Ruta As String

        Protected Sub New(ItemPath As String)
            Ruta = IO.Path.GetFullPath(ItemPath)
            If Ruta.Length > 1 Then Ruta = Ruta.TrimEnd(IO.Path.DirectorySeparatorChar)
        End Sub

        Public ReadOnly Property Path As String
            Get
                Return Ruta
            End Get
        End Property

        Public Property Name As String
            Get
                Return IO.Path.GetFileName(Ruta)
            End Get
            Set(Value As String)
                Dim Nueva As String = IO.Path.Combine(IO.Path.GetDirectoryName(Ruta), Value)
                Mover(Nueva)
                Ruta = Nueva
            End Set
        End Property

        Protected MustOverride Sub Mover(Destino As String)

        Public ReadOnly Property ParentFolder As Folder
            Get
                Dim Padre As String = IO.Path.GetDirectoryName(Ruta)
                If Padre = Nothing Then Return Nothing
                Return New Folder(Padre)
            End Get
        End Property

        Public ReadOnly Property Drive As Drive
            Get
                Return New Drive(IO.Path.GetPathRoot(Ruta))
            End Get
        End Property

    End Class

    Public Class Folder
        Inherits FileSystemItem

        Friend Sub New(FolderPath As String)
            MyBase.New(FolderPath)
            If Not IO.Directory.Exists(Ruta) Then Throw New IO.DirectoryNotFoundException("Path not found: " & FolderPath)
        End Sub

        Protected Overrides Sub Mover(Destino As String)
            IO.Directory.Move(Ruta, Destino)
        End Sub

        ''' <summary>
        ''' The bytes of every file in the folder and its subfolders.
        ''' </summary>
        Public ReadOnly Property Size As Long
            Get
                Return IO.Directory.GetFiles(Ruta, "*", IO.SearchOption.AllDirectories).Sum(Function(Archivo) New IO.FileInfo(Archivo).Length)
            End Get
        End Property

        Public ReadOnly Property Files As List(Of File)
            Get
                Return IO.Directory.GetFiles(Ruta).Select(Function(Archivo) New File(Archivo)).ToList()
            End Get
        End Property

        Public ReadOnly Property SubFolders As List(Of Folder)
            Get
                Return IO.Directory.GetDirectories(Ruta).Select(Function(Carpeta) New Folder(Carpeta)).ToList()
            End Get
        End Property

    End Class

    Public Class File
        Inherits FileSystemItem

        Friend Sub New(FilePath As String)
            MyBase.New(FilePath)
            If Not IO.File.Exists(Ruta) Then Throw New IO.FileNotFoundException("File not found", FilePath)
        End Sub

        Protected Overrides Sub Mover(Destino As String)
            IO.File.Move(Ruta, Destino)
        End Sub

    End Class

End Namespace
