''' <summary>
''' What the page composer does, each tried in the composer that Crear Nueva Pagina opens.
''' </summary>
Public Class ComposerTests
    Inherits Usuario

    ''' <summary>
    ''' The Using releases the bitmap and the file it was loaded from once the colour is read. Color
    ''' is a value, so it outlives the bitmap.
    ''' </summary>
    Private Shared Function Pixel(Ruta As String, X As Integer, Y As Integer) As Color
        Using Imagen As New Bitmap(Ruta)
            Return Imagen.GetPixel(X, Y)
        End Using
    End Function

    ''' <summary>
    ''' Each added photo becomes a row whose text is the file name without its extension and whose
    ''' second column is a .bmp copy in Temporal. This holds for the .png and the .jpg alike.
    ''' </summary>
    <Fact>
    Sub AgregarFotosLasCopiaAlTemporalYEliminarLasQuita()
        Dim Roja As String = Foto("roja.png", 60, 40, Color.Red, Color.Red)
        Dim Azul As String = Foto("azul.jpg", 60, 40, Color.Blue, Color.Blue)
        Componer(Principal(), Sub(Composer)
                                  AgregarFotos(Composer, Roja, Azul)
                                  ' Rows keep the order in which the photos were passed, so the
                                  ' red photo is row 0.
                                  Assert.Equal({"roja", "azul"}, Composer.Listado.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                  Assert.Equal({IO.Path.Combine(Temporal, "roja.bmp"), IO.Path.Combine(Temporal, "azul.bmp")}, Composer.Listado.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
                                  ' (30, 20) is the centre of the 60 by 40 photo, so this checks
                                  ' that the .bmp copy holds the photo's colour.
                                  Assert.Equal(Color.Red.ToArgb(), Pixel(IO.Path.Combine(Temporal, "roja.bmp"), 30, 20).ToArgb())
                                  ' 364 is half the 728 pixel width of an upright page, and 280 is
                                  ' about a quarter of its 1122 pixel height. The assertion takes
                                  ' red there as the first photo being drawn on the preview.
                                  Assert.Equal(Color.Red.ToArgb(), CType(Composer.SubImagen.Image, Bitmap).GetPixel(364, 280).ToArgb())
                                  Composer.Listado.Items(0).Selected = True
                                  Composer.EliminarFotos.PerformClick()
                                  Assert.Equal({"azul"}, Composer.Listado.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                  ' After the red row is removed, the same pixel must change, so
                                  ' removing a photo redraws the preview without
                                  ' ActualizarVistaPrevia.
                                  Assert.NotEqual(Color.Red.ToArgb(), CType(Composer.SubImagen.Image, Bitmap).GetPixel(364, 280).ToArgb())
                                  ' The answer is set before the click because a modal window
                                  ' opened by the click would hold the test until it closes.
                                  Responder(AddressOf Aceptar)
                                  Composer.EliminarTodo.PerformClick()
                                  Assert.Equal(0, Composer.Listado.Items.Count)
                                  Composer.Cancelar.PerformClick()
                              End Sub)
    End Sub

    ''' <summary>
    ''' The colours found on a page, one pixel in every four each way.
    ''' </summary>
    Private Shared Function Colores(Pagina As Image) As HashSet(Of Integer)
        ' With step 4, a 1122 by 728 page is sampled at 281 by 182 = 51142 points. A colour
        ' covering less than a 4 by 4 block can be missed.
        Dim Hallados As New HashSet(Of Integer)
        ' CType fails if the preview image is not a Bitmap.
        Dim Mapa As Bitmap = CType(Pagina, Bitmap)
        For X As Integer = 0 To Mapa.Width - 1 Step 4
            For Y As Integer = 0 To Mapa.Height - 1 Step 4
                Hallados.Add(Mapa.GetPixel(X, Y).ToArgb())
            Next
        Next
        Return Hallados
    End Function

    ''' <summary>
    ''' Seven single-colour photos are added; the loop then drops one photo per pass, from seven
    ''' down to one, and checks both orientations each time.
    ''' </summary>
    <Fact>
    Sub CadaDisposicionDibujaHastaSeisFotosEnLaPaginaDeSuOrientacion()
        Dim Tonos() As Color = {Color.Navy, Color.Green, Color.Orange, Color.Purple, Color.Teal, Color.Olive, Color.Maroon}
        Dim Archivos() As String = Tonos.Select(Function(Tono, i) Foto("f" & i & ".png", 200, 150, Tono, Tono)).ToArray()
        Componer(Principal(), Sub(Composer)
                                  AgregarFotos(Composer, Archivos)
                                  For Cuantas As Integer = 7 To 1 Step -1
                                      For Each Horizontal As Boolean In {True, False}
                                          ' Only Checked is set before Image is read, so changing
                                          ' the orientation must redraw the page at once.
                                          Composer.OptHorizontal.Checked = Horizontal
                                          Dim Pagina As Image = Composer.SubImagen.Image
                                          ' The page is 1122 by 728 when horizontal and 728 by
                                          ' 1122 when upright.
                                          Assert.Equal(If(Horizontal, New Size(1122, 728), New Size(728, 1122)), Pagina.Size)
                                          Dim Hallados As HashSet(Of Integer) = Colores(Pagina)
                                          For i As Integer = 0 To 6
                                              ' Photo i must appear exactly when i < Min(Cuantas,
                                              ' 6). With seven photos, i = 6 gives 6 < 6, false,
                                              ' so the seventh colour (Maroon) must be absent.
                                              ' With three, i = 2 must appear and i = 3 must not.
                                              Assert.True(Hallados.Contains(Tonos(i).ToArgb()) = (i < Math.Min(Cuantas, 6)), Cuantas & " fotos, horizontal " & Horizontal & ": foto " & (i + 1))
                                          Next
                                      Next
                                      ' Rows are numbered from 0, so Cuantas - 1 is the last row.
                                      ' Removing it leaves Cuantas - 1 photos for the next pass.
                                      Composer.Listado.Items(Cuantas - 1).Selected = True
                                      Composer.EliminarFotos.PerformClick()
                                  Next
                                  Composer.Cancelar.PerformClick()
                              End Sub)
    End Sub

    <Fact>
    Sub ElTituloDeCadaFotoEsElTextoDeSuFila()
        Componer(Principal(), Sub(Composer)
                                  ' The gray photo starts a page with no red, so any red after
                                  ' OptTitulo is set comes from the title.
                                  AgregarFotos(Composer, Foto("gris.png", 300, 200, Color.Gray, Color.Gray))
                                  Assert.DoesNotContain(Color.Red.ToArgb(), Colores(Composer.SubImagen.Image))
                                  Composer.OptTitulo.Checked = True
                                  Assert.Contains(Color.Red.ToArgb(), Colores(Composer.SubImagen.Image))
                                  ' The clone keeps a snapshot, because the composer may redraw or
                                  ' replace its Image when the preview is refreshed.
                                  Dim Antes As Bitmap = CType(Composer.SubImagen.Image.Clone(), Bitmap)
                                  Composer.Listado.Items(0).Text = "Otro titulo mas largo"
                                  Composer.ActualizarVistaPrevia.PerformClick()
                                  Dim Despues As Bitmap = CType(Composer.SubImagen.Image, Bitmap)
                                  ' The 100 samples run along row 25, from x = 10 to 307 in steps
                                  ' of 3. At least one must differ once the longer title is drawn.
                                  Assert.False(Enumerable.Range(0, 100).All(Function(X) Antes.GetPixel(10 + X * 3, 25).ToArgb() = Despues.GetPixel(10 + X * 3, 25).ToArgb()))
                                  Composer.Cancelar.PerformClick()
                              End Sub)
    End Sub

    <Fact>
    Sub TituloPieColorYFuenteVuelvenEnElSiguienteComposer()
        ' One FormPrincipal opens all three composers, so each later composer starts from what the
        ' earlier one left.
        Dim Ventana As FormPrincipal = Principal()
        Componer(Ventana, Sub(Composer)
                              ' The key already exists while the first composer is open.
                              Assert.True(Regedit.ExistKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorRed"))
                              Composer.TituloPagina.Text = "Mi album"
                              Composer.PiePagina.Text = "Fin"
                              Responder(Sub(Dialogo)
                                            ' The colour is set on the dialog while it is shown,
                                            ' before OK is pressed, so the composer reads it from
                                            ' DialogoColor.
                                            Composer.DialogoColor.Color = Color.FromArgb(12, 34, 56)
                                            Pulsar(Dialogo, "OK")
                                        End Sub)
                              Composer.CambiarColor.PerformClick()
                              Responder(Sub(Dialogo)
                                            Composer.DialogoFuente.Font = New Font("DejaVu Serif", 14, FontStyle.Bold)
                                            Aceptar(Dialogo)
                                        End Sub)
                              Composer.SeleccionaFuente.PerformClick()
                              Composer.Cancelar.PerformClick()
                          End Sub)
        Componer(Ventana, Sub(Composer)
                              Assert.Equal("Mi album", Composer.TituloPagina.Text)
                              Assert.Equal("Fin", Composer.PiePagina.Text)
                              Assert.Equal(Color.FromArgb(12, 34, 56).ToArgb(), Composer.ColorSeleccionado.BackColor.ToArgb())
                              ' A size of 14 gives "14" through CStr, and FontStyle.Bold gives
                              ' "Bold" through ToString.
                              Assert.Equal({"DejaVu Serif", "14", "Bold"}, {Composer.TamanoFuente.Font.Name, CStr(Composer.TamanoFuente.Font.Size), Composer.TamanoFuente.Font.Style.ToString()})
                              ' The third composer shows empty text, so clearing is what the next
                              ' composer starts from.
                              Composer.LimpiarTitulo.PerformClick()
                              Composer.LimpiarPie.PerformClick()
                              Composer.Cancelar.PerformClick()
                          End Sub)
        Componer(Ventana, Sub(Composer)
                              Assert.Equal("", Composer.TituloPagina.Text)
                              Assert.Equal("", Composer.PiePagina.Text)
                              Composer.Cancelar.PerformClick()
                          End Sub)
    End Sub

    <Fact>
    Sub RotarOrdenPasaLaUltimaFotoAlPrincipio()
        Componer(Principal(), Sub(Composer)
                                  ' The three photos are identical apart from their names, so only
                                  ' the row order is checked.
                                  AgregarFotos(Composer, Foto("a.png", 20, 20, Color.Red, Color.Red), Foto("b.png", 20, 20, Color.Red, Color.Red), Foto("c.png", 20, 20, Color.Red, Color.Red))
                                  Composer.Menos.PerformClick()
                                  ' Menos turns the order a, b, c into c, a, b: the last row moves
                                  ' to the front.
                                  Assert.Equal({"c", "a", "b"}, Composer.Listado.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                  ' The temporary path moves with its row.
                                  Assert.Equal(IO.Path.Combine(Temporal, "c.bmp"), Composer.Listado.Items(0).SubItems(1).Text)
                                  Composer.Cancelar.PerformClick()
                              End Sub)
    End Sub

    ''' <summary>
    ''' Clicks the context menu's item with one photo selected, and checks that the photo's new
    ''' temporary file is the old one changed as Esperado says.
    ''' </summary>
    Private Shared Sub Editar(Composer As FormNuevaPagina, Fila As Integer, Menu As ToolStripMenuItem, Esperado As Func(Of Bitmap, Bitmap))
        ' The expected result is worked out from the old file before the click, and the Using
        ' closes that file so the composer can use it afterwards.
        Dim Anterior As String = Composer.Listado.Items(Fila).SubItems(1).Text
        Dim Resultado As Bitmap
        Using Original As New Bitmap(Anterior)
            Resultado = Esperado(Original)
        End Using
        Composer.Listado.Items(Fila).Selected = True
        Menu.PerformClick()
        ' Deselecting the row leaves a single selection for the next Editar call, which may name
        ' another row.
        Composer.Listado.Items(Fila).Selected = False
        Dim Nuevo As String = Composer.Listado.Items(Fila).SubItems(1).Text
        ' The edit must write a new temporary file, not overwrite the old one.
        Assert.NotEqual(Anterior, Nuevo)
        Using Editada As New Bitmap(Nuevo)
            ' Sizes are compared first, so a rotation that fails to swap width and height fails
            ' here before any pixel is read.
            Assert.Equal(Resultado.Size, Editada.Size)
            For X As Integer = 0 To Editada.Width - 1
                For Y As Integer = 0 To Editada.Height - 1
                    ' Every pixel must match exactly, alpha included.
                    Assert.True(Resultado.GetPixel(X, Y) = Editada.GetPixel(X, Y), Menu.Text & " (" & X & "," & Y & "): " & Resultado.GetPixel(X, Y).ToString() & " <> " & Editada.GetPixel(X, Y).ToString())
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The photo turned or mirrored: each pixel of the result comes from the pixel Origen names.
    ''' </summary>
    Private Shared Function Movida(Girar As Boolean, Origen As Func(Of Size, Point, Point)) As Func(Of Bitmap, Bitmap)
        Return Function(Original)
                   ' When Girar is set, width and height are swapped: a 40 by 20 photo gives a 20
                   ' by 40 result.
                   Dim Copia As New Bitmap(If(Girar, Original.Height, Original.Width), If(Girar, Original.Width, Original.Height))
                   For X As Integer = 0 To Copia.Width - 1
                       For Y As Integer = 0 To Copia.Height - 1
                           ' Origen maps each result point back to the point of the original it
                           ' copies, given the original's size.
                           Dim Desde As Point = Origen(Original.Size, New Point(X, Y))
                           Copia.SetPixel(X, Y, Original.GetPixel(Desde.X, Desde.Y))
                       Next
                   Next
                   Return Copia
               End Function
    End Function

    Private Shared Function Pintada(Cambio As Func(Of Color, Color)) As Func(Of Bitmap, Bitmap)
        Return Function(Original)
                   ' The copy has the same size as the original, and each pixel is then replaced
                   ' by Cambio of the original pixel at the same point.
                   Dim Copia As New Bitmap(Original)
                   For X As Integer = 0 To Copia.Width - 1
                       For Y As Integer = 0 To Copia.Height - 1
                           Copia.SetPixel(X, Y, Cambio(Original.GetPixel(X, Y)))
                       Next
                   Next
                   Return Copia
               End Function
    End Function

    <Fact>
    Sub CadaEdicionCambiaSoloLaFotoSeleccionada()
        Componer(Principal(), Sub(Composer)
                                  AgregarFotos(Composer, Foto("ancha.png", 40, 20, Color.FromArgb(200, 100, 50), Color.FromArgb(20, 40, 60)), Foto("alta.png", 20, 40, Color.FromArgb(230, 10, 120), Color.FromArgb(90, 180, 30)))
                                  ' On the 40 by 20 photo, result (X, Y) takes original (39 - Y,
                                  ' X), so result (0, 0) copies the top right corner: a turn to
                                  ' the left.
                                  Editar(Composer, 0, Composer.RotarALaIzquierdaToolStripMenuItem, Movida(True, Function(S, P) New Point(S.Width - 1 - P.Y, P.X)))
                                  ' The photo is now 20 by 40, so result (X, Y) takes (Y, 39 - X),
                                  ' which gives back a 40 by 20 image.
                                  Editar(Composer, 0, Composer.RotarALaDerechaToolStripMenuItem, Movida(True, Function(S, P) New Point(P.Y, S.Height - 1 - P.X)))
                                  Editar(Composer, 0, Composer.RotarHorizontalmenteToolStripMenuItem, Movida(False, Function(S, P) New Point(S.Width - 1 - P.X, P.Y)))
                                  ' Row 1 is the 20 by 40 photo, mirrored top to bottom.
                                  Editar(Composer, 1, Composer.RotarVerticalmenteToolStripMenuItem, Movida(False, Function(S, P) New Point(P.X, S.Height - 1 - P.Y)))
                                  Editar(Composer, 0, Composer.CambiarANegativoToolStripMenuItem, Pintada(Function(c) Color.FromArgb(255 - c.R, 255 - c.G, 255 - c.B)))
                                  ' The weights sum to 249 and are divided by 256, with CInt
                                  ' rounding. A pixel (230, 10, 120) gives (16100 + 1500 + 3480) /
                                  ' 256 = 82.3, so 82 in all three channels.
                                  Editar(Composer, 1, Composer.CambiarABlancoYNegroToolStripMenuItem, Pintada(Function(c) Color.FromArgb(CInt((c.R * 70 + c.G * 150 + c.B * 29) / 256), CInt((c.R * 70 + c.G * 150 + c.B * 29) / 256), CInt((c.R * 70 + c.G * 150 + c.B * 29) / 256))))
                                  ' Each of these menus inverts a single channel and leaves the
                                  ' other two as they were.
                                  Editar(Composer, 0, Composer.MenuCambiarNegativoRojo, Pintada(Function(c) Color.FromArgb(255 - c.R, c.G, c.B)))
                                  Editar(Composer, 0, Composer.MenuCambiarNegativoVerde, Pintada(Function(c) Color.FromArgb(c.R, 255 - c.G, c.B)))
                                  Editar(Composer, 0, Composer.MenuCambiarNegativoAzul, Pintada(Function(c) Color.FromArgb(c.R, c.G, 255 - c.B)))
                                  Composer.Cancelar.PerformClick()
                              End Sub)
    End Sub

    <Fact>
    Sub AclararYOscurecerTrasOtraEdicionCambianSoloSuFoto()
        Componer(Principal(), Sub(Composer)
                                  AgregarFotos(Composer, Foto("a.png", 30, 30, Color.FromArgb(200, 100, 50), Color.FromArgb(20, 40, 60)), Foto("b.png", 30, 30, Color.FromArgb(230, 10, 120), Color.FromArgb(90, 180, 30)))
                                  Editar(Composer, 0, Composer.CambiarANegativoToolStripMenuItem, Pintada(Function(c) Color.FromArgb(255 - c.R, 255 - c.G, 255 - c.B)))
                                  ' Lightening adds 31 to each channel, capped at 255: (230, 10,
                                  ' 120) becomes (255, 41, 151).
                                  Editar(Composer, 1, Composer.AclararImagenToolStripMenuItem, Pintada(Function(c) Color.FromArgb(Math.Min(c.R + 31, 255), Math.Min(c.G + 31, 255), Math.Min(c.B + 31, 255))))
                                  Editar(Composer, 0, Composer.MenuCambiarNegativoRojo, Pintada(Function(c) Color.FromArgb(255 - c.R, c.G, c.B)))
                                  ' Darkening subtracts 31, floored at 0: (255, 41, 151) becomes
                                  ' (224, 10, 120), not the (230, 10, 120) it started from.
                                  Editar(Composer, 1, Composer.OscurecerImagenToolStripMenuItem, Pintada(Function(c) Color.FromArgb(Math.Max(c.R - 31, 0), Math.Max(c.G - 31, 0), Math.Max(c.B - 31, 0))))
                                  Composer.Cancelar.PerformClick()
                              End Sub)
    End Sub

    <Fact>
    Sub SinFotoSeleccionadaElMenuNoHaceNada()
        Componer(Principal(), Sub(Composer)
                                  AgregarFotos(Composer, Foto("a.png", 20, 20, Color.Red, Color.Red))
                                  ' The Paint path is read before any click, so a file appearing
                                  ' there would show that Paint was started.
                                  Dim Paint As String = Grabar("MSPAINT.exe")
                                  ' Every item of the photo menu is clicked while no row is
                                  ' selected.
                                  For Each Menu As ToolStripMenuItem In Composer.OpcionesArchivos.Items.OfType(Of ToolStripMenuItem)
                                      Menu.PerformClick()
                                  Next
                                  Assert.Equal(IO.Path.Combine(Temporal, "a.bmp"), Composer.Listado.Items(0).SubItems(1).Text)
                                  ' Only the first copy is in Temporal, so no click wrote a new
                                  ' temporary file.
                                  Assert.Equal({"a.bmp"}, IO.Directory.GetFiles(Temporal).Select(Function(f) IO.Path.GetFileName(f)))
                                  ' An absence cannot be waited for, so a fixed second gives any
                                  ' Paint that was started time to show before the check.
                                  Threading.Thread.Sleep(1000)
                                  Assert.False(IO.File.Exists(Paint))
                                  Composer.Cancelar.PerformClick()
                              End Sub)
    End Sub

    <Fact>
    Sub EditarConPaintAbreLaFotoEnPaint()
        Componer(Principal(), Sub(Composer)
                                  AgregarFotos(Composer, Foto("a.png", 20, 20, Color.Red, Color.Red))
                                  Dim Paint As String = Grabar("MSPAINT.exe")
                                  Composer.Listado.Items(0).Selected = True
                                  Composer.EditarImagenConPaintToolStripMenuItem.PerformClick()
                                  ' Starting Paint does not wait for it, so the test waits until
                                  ' the file appears.
                                  Assert.True(Esperar(Function() IO.File.Exists(Paint)))
                                  ' The file holds the photo's temporary path, not its original
                                  ' one.
                                  Assert.Equal(IO.Path.Combine(Temporal, "a.bmp"), IO.File.ReadAllText(Paint).Trim())
                                  Composer.Cancelar.PerformClick()
                              End Sub)
    End Sub

    <Fact>
    Sub LaVistaPreviaMuestraLaPaginaYActualizarLaRehace()
        Componer(Principal(), Sub(Composer)
                                  AgregarFotos(Composer, Foto("a.png", 300, 200, Color.Red, Color.Red))
                                  ' Overwriting the temporary file directly makes sure that only
                                  ' ActualizarVistaPrevia, by reading the file again, can bring
                                  ' blue onto the page.
                                  Using Cambiada As New Bitmap(300, 200), g As Graphics = Graphics.FromImage(Cambiada)
                                      g.Clear(Color.Blue)
                                      Cambiada.Save(Composer.Listado.Items(0).SubItems(1).Text, Imaging.ImageFormat.Bmp)
                                  End Using
                                  Composer.ActualizarVistaPrevia.PerformClick()
                                  ' (364, 561) is the centre of the 728 by 1122 upright page.
                                  Assert.Equal(Color.Blue.ToArgb(), CType(Composer.SubImagen.Image, Bitmap).GetPixel(364, 561).ToArgb())
                                  Dim Mostrada As Color
                                  ' The handler is set before the double click opens the preview
                                  ' window. It reads the pixel there and closes the window, so
                                  ' DobleClick returns with Mostrada set.
                                  Responder(Sub(Previa)
                                                Mostrada = CType(CType(Previa, FormVistaPrevia).Imagen.Image, Bitmap).GetPixel(364, 561)
                                                Previa.Close()
                                            End Sub)
                                  DobleClick(Composer.Imagen)
                                  Assert.Equal(Color.Blue.ToArgb(), Mostrada.ToArgb())
                                  Composer.Cancelar.PerformClick()
                              End Sub)
    End Sub

End Class
