''' <summary>
''' What the main window does: making, adding, removing, previewing pages and opening folders.
''' </summary>
Public Class PrincipalTests
    Inherits Usuario

    Private Function Proyecto() As String
        ' This is the folder that the first project takes under Documents, and every page file is
        ' copied into it.
        Return IO.Path.Combine(Documentos, "PhotoOrdered", "Proyecto")
    End Function

    <Fact>
    Sub CrearNuevaPaginaGuardaLaPaginaEnElProyectoYCancelarNoAgregaNada()
        Dim Ventana As FormPrincipal = Principal()
        Dim Roja As String = Foto("roja.png", 300, 200, Color.Red, Color.Red)
        ' Cancelling the composer adds no row.
        Componer(Ventana, Sub(Composer) Composer.Cancelar.PerformClick())
        Assert.Equal(0, Ventana.Listado.Items.Count)
        Componer(Ventana, Sub(Composer)
                              AgregarFotos(Composer, Roja)
                              Composer.GuardarPaginaProyecto.PerformClick()
                          End Sub)
        Dim Pagina As String = IO.Path.Combine(Proyecto(), "Pagina.bmp")
        ' Each row holds the page name, the file path and the orientation text exactly as shown,
        ' here in lowercase "vertical".
        Assert.Equal({"Pagina 1", Pagina, "vertical"}, Ventana.Listado.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
        Assert.Equal("Photo Ordered (Proyecto)", Ventana.Text)
        Assert.Equal(Proyecto(), Ventana.LabelDireccionProyecto.Text)
        Using Guardada As New Bitmap(Pagina)
            ' The saved page is 728x1122. The all-red photo covers its centre pixel, at half of
            ' each size: 364, 561.
            Assert.Equal(New Size(728, 1122), Guardada.Size)
            Assert.Equal(Color.Red.ToArgb(), Guardada.GetPixel(364, 561).ToArgb())
        End Using
    End Sub

    <Fact>
    Sub AgregarImagenDePaginaCopiaLasImagenesAlProyecto()
        Dim Ventana As FormPrincipal = Principal()
        ' Both files come from a single pick, and each becomes its own page in the order given.
        Responder(Elegir(Foto("ancha.png", 400, 200, Color.Red, Color.Blue), Foto("alta.jpg", 200, 400, Color.Green, Color.Yellow)))
        Ventana.AgregarNuevaPagina.PerformClick()
        ' The 400x200 photo is marked Horizontal and the 200x400 one Vertical. Both are copied
        ' under their own names.
        Assert.Equal({"Pagina 1", IO.Path.Combine(Proyecto(), "ancha.png"), "Horizontal"}, Ventana.Listado.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
        Assert.Equal({"Pagina 2", IO.Path.Combine(Proyecto(), "alta.jpg"), "Vertical"}, Ventana.Listado.Items(1).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))
        Assert.True(IO.File.Exists(IO.Path.Combine(Proyecto(), "ancha.png")))
        Assert.True(IO.File.Exists(IO.Path.Combine(Proyecto(), "alta.jpg")))
        Assert.Equal("2 Páginas", Ventana.NumeroPaginas.Text)
    End Sub

    Private Function ConTresPaginas() As FormPrincipal
        Dim Ventana As FormPrincipal = Principal()
        ' Three identical 40x20 photos give three pages that differ only by file.
        Responder(Elegir(Foto("a.png", 40, 20, Color.Red, Color.Red), Foto("b.png", 40, 20, Color.Red, Color.Red), Foto("c.png", 40, 20, Color.Red, Color.Red)))
        Ventana.AgregarNuevaPagina.PerformClick()
        Return Ventana
    End Function

    <Fact>
    Sub EliminarPaginaSeleccionadaRenumeraLasDemas()
        Dim Ventana As FormPrincipal = ConTresPaginas()
        Ventana.Listado.Items(1).Selected = True
        ' Removing the middle page renames the rows that remain, so c.png becomes Pagina 2.
        Ventana.EliminarPaginas.PerformClick()
        Assert.Equal({"Pagina 1", "Pagina 2"}, Ventana.Listado.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Assert.Equal(IO.Path.Combine(Proyecto(), "c.png"), Ventana.Listado.Items(1).SubItems(1).Text)
        Assert.Equal("2 Páginas", Ventana.NumeroPaginas.Text)
    End Sub

    <Fact>
    Sub EliminarTodasLasPaginasPreguntaAntes()
        Dim Ventana As FormPrincipal = ConTresPaginas()
        ' Each Responder call answers only the next dialog. The first confirmation is refused, so
        ' all three pages stay.
        Responder(Sub(Pregunta) Pulsar(Pregunta, "No"))
        Ventana.EliminarTodasPaginas.PerformClick()
        Assert.Equal(3, Ventana.Listado.Items.Count)
        Responder(AddressOf Aceptar)
        Ventana.EliminarTodasPaginas.PerformClick()
        Assert.Equal(0, Ventana.Listado.Items.Count)
        Assert.Equal("0 Páginas", Ventana.NumeroPaginas.Text)
    End Sub

    <Fact>
    Sub DobleClickEnUnaPaginaMuestraSuVistaPrevia()
        Dim Ventana As FormPrincipal = Principal()
        Responder(Elegir(Foto("ancha.png", 400, 200, Color.Red, Color.Blue)))
        Ventana.AgregarNuevaPagina.PerformClick()
        Dim Tamano As Size, Ancho As Integer, Caja As Integer
        ' The handler reads the preview's image size, its client width and its picture box width,
        ' then closes it so that DobleClick can return.
        Responder(Sub(Previa)
                      Tamano = CType(Previa, FormVistaPrevia).Imagen.Image.Size
                      Ancho = Previa.ClientSize.Width
                      Caja = CType(Previa, FormVistaPrevia).Imagen.Width
                      Previa.Close()
                  End Sub)
        Ventana.Listado.Items(0).Selected = True
        DobleClick(Ventana.Listado)
        Assert.Equal(New Size(400, 200), Tamano)
        ' The picture box takes 96% of the window's client width. For example, a client width of
        ' 500 gives 480.
        Assert.Equal(CInt(Ancho / 100 * 96), Caja)
    End Sub

    <Fact>
    Sub AbrirDirectorioDeProyectoLoMuestraEnElExplorador()
        Dim Ventana As FormPrincipal = Principal()
        ' Before any page exists there is no project to open, only a message.
        Assert.Equal("No hay Proyecto", Aviso(Ventana.AbrirProyecto))
        ' From here on, a recorder stands in for explorer.exe on PATH, and each launch appends its
        ' arguments as one line.
        Dim Explorador As String = Grabar("explorer.exe")
        Responder(Elegir(Foto("a.png", 40, 20, Color.Red, Color.Red)))
        Ventana.AgregarNuevaPagina.PerformClick()
        Ventana.AbrirProyecto.PerformClick()
        ' The explorer is started without waiting, so the test polls for the log to appear.
        Assert.True(Esperar(Function() IO.File.Exists(Explorador)))
        Ventana.AbrirDirectorio.PerformClick()
        Assert.True(Esperar(Function() IO.File.ReadAllLines(Explorador).Length = 2))
        ' AbrirProyecto passes the project folder and AbrirDirectorio passes its parent
        ' PhotoOrdered, in that order.
        Assert.Equal({Proyecto(), IO.Path.Combine(Documentos, "PhotoOrdered")}, IO.File.ReadAllLines(Explorador))
    End Sub

    <Fact>
    Sub AbrirNuevoProyectoProgramaOtroArranqueYCierraEste()
        Dim Ventana As FormPrincipal = Principal()
        Dim Script As String = Grabar("wscript.exe")
        Responder(AddressOf Aceptar)
        Ventana.BtnNuevoProyecto.PerformClick()
        ' Once the confirmation is accepted, the main window is already disposed.
        Assert.True(Ventana.IsDisposed)
        Assert.True(Esperar(Function() IO.File.Exists(Script)))
        ' The only argument that reached wscript is the path of the script.
        Dim Vbs As String = IO.File.ReadAllText(Script).Trim()
        Assert.Contains("WScript.Sleep(5000)", IO.File.ReadAllText(Vbs))
        ' The script waits five seconds and then runs this executable's path inside quotes.
        Assert.Contains("Direccion = Chr(34) & """ & Application.ExecutablePath & """ & Chr(34)", IO.File.ReadAllText(Vbs))
        Assert.Contains("ObjShell.Run(Direccion)", IO.File.ReadAllText(Vbs))
    End Sub

End Class
