''' <summary>
''' The rules beneath the windows: free names for project folders, pages and temporary files, which
''' files count as images, and how a stored setting is found.
''' </summary>
Public Class ReglasTests
    Inherits Usuario

    <Fact>
    Sub LosNombresLibresSeNumeranDesdeElPrimero()
        ' Names are appended to the repaired path directly, so it ends in a separator. Repairing
        ' it a second time changes nothing.
        Dim Carpeta As String = MFS.RepairFolderPath(Fotos)
        Assert.Equal(Carpeta, MFS.RepairFolderPath(Carpeta))
        ' A parent folder that does not exist gives Nothing rather than a name.
        Assert.Null(MFS.FreeFolderPath(Carpeta & "falta", "Proyecto"))
        Assert.Equal(Carpeta & "Proyecto", MFS.FreeFolderPath(Carpeta, "Proyecto"))
        IO.Directory.CreateDirectory(Carpeta & "Proyecto")
        IO.Directory.CreateDirectory(Carpeta & "Proyecto1")
        ' With Proyecto and Proyecto1 taken, numbering continues at 2. The unrepaired Fotos gives
        ' the same result.
        Assert.Equal(Carpeta & "Proyecto2", MFS.FreeFolderPath(Fotos, "Proyecto"))
        Assert.Equal(Carpeta & "Pagina.bmp", MFS.FreeFilePath(Fotos, "bmp", "Pagina"))
        IO.File.WriteAllText(Carpeta & "Pagina.bmp", "")
        ' Files follow the same rule: the bare name first, then 1 once it is taken.
        Assert.Equal(Carpeta & "Pagina1.bmp", MFS.FreeFilePath(Carpeta, "bmp", "Pagina"))
    End Sub

    <Fact>
    Sub UnaCarpetaSeCreaConLasQueLeFaltanPorEncima()
        Dim Carpeta As String = IO.Path.Combine(Fotos, "PhotoOrdered", "Proyecto", "Paginas")
        Assert.True(MFS.FolderCreate(Carpeta))
        Assert.True(IO.Directory.Exists(Carpeta))
        ' Creating a folder that already exists returns False.
        Assert.False(MFS.FolderCreate(Carpeta))
    End Sub

    <Fact>
    Sub SoloLasImagenesQueExistenCuentanComoImagen()
        ' The extension's case does not matter, and gif counts as an image.
        Assert.True(MFS.FileIsImage(Foto("foto.JPG", 4, 4, Color.Red, Color.Red)))
        Assert.True(MFS.FileIsImage(Foto("foto.gif", 4, 4, Color.Red, Color.Red)))
        Assert.False(MFS.FileIsImage(IO.Path.Combine(Fotos, "falta.png")))
        IO.File.WriteAllText(IO.Path.Combine(Fotos, "nota.txt"), "")
        ' A missing file is rejected, and so is an existing file that is not an image.
        Assert.False(MFS.FileIsImage(IO.Path.Combine(Fotos, "nota.txt")))
        ' False leaves the extension out of the name.
        Assert.Equal("foto", MFS.FileName(IO.Path.Combine(Fotos, "foto.JPG"), False))
    End Sub

    <Fact>
    Sub UnAjusteExisteSoloUnaVezGuardado()
        ' The path is the key followed by the value name. The constructor clears the whole tree,
        ' so the value starts out absent.
        Assert.False(Regedit.ExistKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorRed"))
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorRed", 7, Regedit.RegistryKeyTypes.RegDWord)
        Assert.True(Regedit.ExistKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorRed"))
        ' Writing one value does not make its sibling exist.
        Assert.False(Regedit.ExistKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorGreen"))
        Assert.Equal(7, Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorRed"))
        Assert.True(Regedit.DeleteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorRed"))
        Assert.False(Regedit.ExistKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorRed"))
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\Recientes", {"uno", "dos"}, Regedit.RegistryKeyTypes.RegMultiSZ)
        ' A RegMultiSZ value reads back through the registry as a string array.
        Assert.Equal({"uno", "dos"}, Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\PhotoOrdered", "Recientes", Nothing))
    End Sub

End Class
