''' <summary>
''' Composes one printable page from up to six photos and returns it through TraetePagina, which
''' shows the form modally and hands back SubImagen's bitmap unless Cancelar ended the dialog. Each
''' Listado row holds a display name and, in SubItems(1), the path of a bitmap copy in a Photo
''' Ordered temp folder; the edit menu handlers write a new copy and repoint the row.
''' CambiaVistaPrevia alone draws the page, from Listado's order, the orientation and caption
''' options and the title and footer settings, then shows a clone in Imagen. GuardarColoryFuente
''' saves styles and texts to the registry after each change, and Load reads them back.
''' </summary>
Public Class FormNuevaPagina

    'Esta sirve para evitar que la app ejecute el evento de  cambiar valor cuando se remueve y agrega en  Cargar
    Private Cargando As Boolean = False


    '-------------------------------------------------'
    '              VARIABLES GLOBALES                 '
    '-------------------------------------------------'
    Private SeCancelo As Boolean = False


    '-------------------------------------------------'
    '                   FUNCIONES                     '
    '-------------------------------------------------'
    Private Sub GuardarColoryFuente()

        ' A failed write moves on to the next value, so one bad key still lets the rest be saved;
        ' nothing reports the failure, and Load later expects every one of these values once
        ' ColorRed exists.
        On Error Resume Next

        ' Each color is stored as four DWORD values, one per channel, so Load can rebuild it with
        ' Color.FromArgb(A, R, G, B); opaque red, for example, is stored as ColorAlpha 255,
        ' ColorRed 255, ColorGreen 0 and ColorBlue 0.
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorRed", ColorSeleccionado.BackColor.R, Regedit.RegistryKeyTypes.RegDWord)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorGreen", ColorSeleccionado.BackColor.G, Regedit.RegistryKeyTypes.RegDWord)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorBlue", ColorSeleccionado.BackColor.B, Regedit.RegistryKeyTypes.RegDWord)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorAlpha", ColorSeleccionado.BackColor.A, Regedit.RegistryKeyTypes.RegDWord)
        ' The caption font lives on the TamanoFuente label; its name, size and style are written
        ' as strings and turned back into a Font in Load with CStr, CSng and CType to FontStyle.
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\NombreFuente", TamanoFuente.Font.Name, Regedit.RegistryKeyTypes.RegSZ)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TamanoFuente", TamanoFuente.Font.Size, Regedit.RegistryKeyTypes.RegSZ)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\EstiloFuente", TamanoFuente.Font.Style, Regedit.RegistryKeyTypes.RegSZ)

        ' Title block: the color comes from the ColorTitulo swatch's BackColor, which is also the
        ' brush color CambiaVistaPrevia uses for the title, and the font comes from the
        ' FuenteTitulo label.
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloColorRed", ColorTitulo.BackColor.R, Regedit.RegistryKeyTypes.RegDWord)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloColorGreen", ColorTitulo.BackColor.G, Regedit.RegistryKeyTypes.RegDWord)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloColorBlue", ColorTitulo.BackColor.B, Regedit.RegistryKeyTypes.RegDWord)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloColorAlpha", ColorTitulo.BackColor.A, Regedit.RegistryKeyTypes.RegDWord)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloNombreFuente", FuenteTitulo.Font.Name, Regedit.RegistryKeyTypes.RegSZ)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloTamanoFuente", FuenteTitulo.Font.Size, Regedit.RegistryKeyTypes.RegSZ)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloEstiloFuente", FuenteTitulo.Font.Style, Regedit.RegistryKeyTypes.RegSZ)
        ' The title text is saved with the styles, so every TextChanged on TituloPagina rewrites
        ' the full set of values, not only this one.
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloTexto", TituloPagina.Text, Regedit.RegistryKeyTypes.RegSZ)

        ' The footer block mirrors the title block, taking its color from ColorPie and its font
        ' from FuentePie; the three blocks write 23 values in all.
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieColorRed", ColorPie.BackColor.R, Regedit.RegistryKeyTypes.RegDWord)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieColorGreen", ColorPie.BackColor.G, Regedit.RegistryKeyTypes.RegDWord)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieColorBlue", ColorPie.BackColor.B, Regedit.RegistryKeyTypes.RegDWord)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieColorAlpha", ColorPie.BackColor.A, Regedit.RegistryKeyTypes.RegDWord)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieNombreFuente", FuentePie.Font.Name, Regedit.RegistryKeyTypes.RegSZ)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieTamanoFuente", FuentePie.Font.Size, Regedit.RegistryKeyTypes.RegSZ)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieEstiloFuente", FuentePie.Font.Style, Regedit.RegistryKeyTypes.RegSZ)
        Regedit.WriteKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieTexto", PiePagina.Text, Regedit.RegistryKeyTypes.RegSZ)

    End Sub


    '-------------------------------------------------'
    '              FUNCIONES PUBLICAS                 '
    '-------------------------------------------------'
    Public Function TraetePagina(ByRef ImagenPagina As Image) As Boolean

        ' False is the result for the cancel path; it is replaced only after ShowDialog has
        ' returned without a cancel.
        TraetePagina = False

        ' If ShowDialog itself fails, execution carries on past it with SeCancelo still False, and
        ' whatever bitmap SubImagen holds is returned.
        On Error Resume Next

        ' ShowDialog blocks until the form hides itself by setting DialogResult or is closed; on
        ' the first show, Load runs inside this call, so the page is already drawn when the user
        ' first sees it.
        Me.ShowDialog()

        ' SeCancelo is set only by Cancelar_Click and never cleared in this class, so after one
        ' cancel, later calls on the same form instance also return False. Closing with the
        ' window's close box leaves it False, so that path returns the page just as
        ' GuardarPaginaProyecto does.
        If SeCancelo = True Then
            Exit Function
        End If

        ' The caller receives SubImagen's bitmap, the page as drawn, not the clone that Imagen
        ' shows; a later redraw on this form assigns a new bitmap to SubImagen rather than drawing
        ' on the one handed out.
        ImagenPagina = SubImagen.Image

        TraetePagina = True

    End Function

    Private Sub CambiaVistaPrevia()

        ' A failing statement anywhere in the drawing is skipped and the rest runs with whatever
        ' values the variables already hold, so a page can come out with gaps instead of the
        ' preview stopping.
        On Error Resume Next

        ' Along the page's long edge the preview keeps 10 pixels of margin on each side, along the
        ' short edge 65; if VistaPrevia is 600 by 500, landscape gives Imagen 580 by 370 and
        ' portrait 470 by 480.
        If OptHorizontal.Checked = True Then
            Imagen.Width = VistaPrevia.Width - 20
            Imagen.Height = VistaPrevia.Height - 130

            ' The page is a fixed canvas of 1122 by 728 pixels in landscape and 728 by 1122 in
            ' portrait, whatever the preview size, and every layout number below is in these page
            ' pixels.
            Imagen.Image = New Bitmap(1122, 728, Imaging.PixelFormat.Format32bppRgb)
            SubImagen.Image = New Bitmap(1122, 728, Imaging.PixelFormat.Format32bppRgb)

        Else
            Imagen.Width = VistaPrevia.Width - 130
            Imagen.Height = VistaPrevia.Height - 20

            Imagen.Image = New Bitmap(728, 1122, Imaging.PixelFormat.Format32bppRgb)
            SubImagen.Image = New Bitmap(728, 1122, Imaging.PixelFormat.Format32bppRgb)

        End If

        ' Centers Imagen in VistaPrevia's client area, with the Double results rounded to Integer
        ' on assignment; for a 600 by 500 client area and a 580 by 370 Imagen, Left is 300 - 290 =
        ' 10 and Top is 250 - (185 - 10) = 75, which puts the image 10 pixels below center.
        Imagen.Left = (VistaPrevia.ClientSize.Width / 2) - (Imagen.Width / 2)
        Imagen.Top = (VistaPrevia.ClientSize.Height / 2) - ((Imagen.Height / 2) - 10)

        ' g draws on SubImagen's bitmap, the page that TraetePagina returns, while Imagen only
        ' receives a copy at the end. b, the caption brush, takes the ColorSeleccionado swatch
        ' color and is later replaced by the title and footer brushes.
        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(SubImagen.Image)
        Dim p As New System.Drawing.Pen(Color.Black, 1)
        Dim b As New System.Drawing.SolidBrush(ColorSeleccionado.BackColor)
        ' AnchoCelda and AltoCelda hold the current cell or draw size and PosicionX and PosicionY
        ' the current draw point; each case overwrites them photo by photo, and the title and
        ' footer code reuses the two positions afterwards.
        Dim AnchoCelda As Integer = 0
        Dim AltoCelda As Integer = 0
        Dim PosicionX As Integer = 0
        Dim PosicionY As Integer = 0
        ' The canvas is painted white first, so every area not covered by a photo, caption, title
        ' or footer prints as white.
        If OptHorizontal.Checked = True Then
            g.FillRectangle(Brushes.White, 0, 0, 1122, 728)
        Else
            g.FillRectangle(Brushes.White, 0, 0, 728, 1122)
        End If

        ' With an empty list, only the white page, the title and the footer are drawn.
        If Listado.Items.Count > 0 Then
            ' SubItems(1) is the path of the temporary copy made in AgregarFotos.
            ' Each photo is read into memory, so that its temporary file is not held open by the
            ' page and Paint can save over it.
            Dim Cargar = Function(Ruta As String) New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(Ruta)))
            ' Foto starts with the first row's photo; each case reloads it into the same variable
            ' before drawing, from the row for that cell.
            Dim Foto As Bitmap = Cargar(Listado.Items(0).SubItems(1).Text)

            ' Grafico supplies CambiarTamano, which shrinks a photo to a box; each case then reads
            ' the returned bitmap's own Width and Height instead of assuming it fills the box.
            Dim Grafico As New Grafics()

            ' The case is chosen by row count minus one, from 0 for one photo to 4 for five; Case
            ' Else takes six or more and draws only rows 0 to 5, so a seventh row and beyond stays
            ' off the page. Landscape cells are built from the 1102 by 708 usable area, for
            ' example (1102 - 20) / 2 = 541 wide and (728 - 40) / 2 = 344 high.
            Select Case Listado.Items.Count - 1
                Case 0
                    If OptHorizontal.Checked = True Then '-------------------en HORIZONTE, 1 fotos------------'
                        Foto = Cargar(Listado.Items(0).SubItems(1).Text)

                        ' One photo in landscape: the usable area is the page less 10 on each
                        ' side, 1102 by 708. A larger photo is shrunk to fit and placed at (10,
                        ' 10); a smaller one keeps its size and is centered, so a 400 by 300 photo
                        ' lands at X = 551 - 200 = 351 and Y = 354 - 150 = 204.
                        If Foto.Height > 708 Or Foto.Width > 1102 Then
                            Foto = Grafico.CambiarTamano(Foto, 1102, 708)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = 10
                            PosicionX = 10
                        Else
                            AltoCelda = 708
                            AnchoCelda = 1102
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        ' The position is reset to the cell's top-left after drawing, so the
                        ' optional caption sits in that corner wherever the photo itself ended up.
                        PosicionY = 10
                        PosicionX = 10
                        ' The caption is the row's Text, drawn with TamanoFuente's font and the
                        ' ColorSeleccionado brush; with OptTitulo unchecked, only the photo
                        ' appears.
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(0).Text, TamanoFuente.Font, b, PosicionX, PosicionY)
                    Else
                        Foto = Cargar(Listado.Items(0).SubItems(1).Text)

                        ' Portrait with one photo: the same rule with the box turned to 708 wide
                        ' by 1102 high; a 400 by 300 photo is centered at X = 354 - 200 = 154 and
                        ' Y = 551 - 150 = 401.
                        If Foto.Width > 708 Or Foto.Height > 1102 Then
                            Foto = Grafico.CambiarTamano(Foto, 708, 1102)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = 10
                            PosicionX = 10
                        Else
                            AnchoCelda = 708
                            AltoCelda = 1102
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = 10
                        PosicionX = 10
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(0).Text, TamanoFuente.Font, b, PosicionX, PosicionY)
                    End If

                Case 1
                    If OptHorizontal.Checked = True Then '-------------------en HORIZONTE, 2 FOTOS------------'
                        Foto = Cargar(Listado.Items(0).SubItems(1).Text)

                        ' Two photos side by side in landscape, each in a 541 by 708 cell. A first
                        ' photo that is too big on either side is shrunk to the cell and placed at
                        ' (10, 10); otherwise it is centered in the left cell, measured from the
                        ' page's left edge.
                        If Foto.Height > 708 Or Foto.Width > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, (1102 - 20) / 2, 708)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = 10
                            PosicionX = 10
                        Else
                            AltoCelda = 708
                            AnchoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = 10
                        PosicionX = 10
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(0).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(1).SubItems(1).Text)

                        If Foto.Height > 708 Or Foto.Width > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, (1102 - 20) / 2, 708)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            ' A shrunk second photo starts at 541 + 30 = 571, the right column's
                            ' left edge.
                            PosicionX = (1102 - 20) / 2 + 30
                            PosicionY = 10
                        Else
                            AltoCelda = 708
                            AnchoCelda = (1102 - 20) / 2
                            ' A smaller second photo is centered in the right cell, then moved
                            ' over by 30 + 541 = 571; a 301 by 200 photo lands at X = 270.5 -
                            ' 150.5 + 571 = 691 and Y = 354 - 100 = 254.
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2) + (30 + AnchoCelda)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        ' The second caption goes at the right cell's corner, (571, 10).
                        PosicionX = (1102 - 20) / 2 + 30
                        PosicionY = 10
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(1).Text, TamanoFuente.Font, b, PosicionX, PosicionY)
                    Else
                        Foto = Cargar(Listado.Items(0).SubItems(1).Text)

                        ' In portrait the two photos stack, each cell 708 wide by 541 high, and
                        ' the lower cell begins at Y = 571.
                        If Foto.Width > 708 Or Foto.Height > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, 708, (1102 - 20) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = 10
                            PosicionX = 10
                        Else
                            AnchoCelda = 708
                            AltoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = 10
                        PosicionX = 10
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(0).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(1).SubItems(1).Text)

                        If Foto.Width > 708 Or Foto.Height > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, 708, (1102 - 20) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = (1102 - 20) / 2 + 30
                            PosicionX = 10
                        Else
                            AnchoCelda = 708
                            AltoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2)
                            ' For a smaller lower photo, the offset 30 + 541 is added to its
                            ' centered Y within the cell, just as the landscape case adds it to X.
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2) + (30 + AltoCelda)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionX = 10
                        PosicionY = (1102 - 20) / 2 + 30
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(1).Text, TamanoFuente.Font, b, PosicionX, PosicionY)
                    End If


                Case 2
                    If OptHorizontal.Checked = True Then '-------------------en HORIZONTE, 3 FOTOS------------'
                        Foto = Cargar(Listado.Items(0).SubItems(1).Text)

                        ' Three photos in landscape: two 541 by 344 cells on top and one
                        ' full-width 1102 by 344 cell below, starting at Y = 344 + 30 = 374.
                        If Foto.Height > (728 - 40) / 2 Or Foto.Width > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, (1102 - 20) / 2, (728 - 40) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = 10
                            PosicionX = 10
                        Else
                            AltoCelda = (728 - 40) / 2
                            AnchoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionX = 10
                        PosicionY = 10
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(0).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(1).SubItems(1).Text)

                        If Foto.Height > (728 - 40) / 2 Or Foto.Width > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, (1102 - 20) / 2, (728 - 40) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = 10
                            PosicionX = (1102 - 20) / 2 + 30
                        Else
                            AltoCelda = (728 - 40) / 2
                            AnchoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2) + (30 + AnchoCelda)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = 10
                        ' This caption is drawn at X = 541 + 30 + 10 = 581, 10 pixels right of the
                        ' 571 where a shrunk photo in this cell starts.
                        PosicionX = (1102 - 20) / 2 + 30 + 10
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(1).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(2).SubItems(1).Text)

                        ' The bottom photo may use the whole usable width of 1102, so only its
                        ' height is held to 344; a smaller 500 by 200 photo is centered at X = 551
                        ' - 250 = 301 and Y = 172 - 100 + 374 = 446.
                        If Foto.Height > (728 - 40) / 2 Or Foto.Width > 1102 Then
                            Foto = Grafico.CambiarTamano(Foto, 1102, (728 - 40) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = (728 - 40) / 2 + 30
                            PosicionX = 10
                        Else
                            AltoCelda = (728 - 40) / 2
                            AnchoCelda = 1102
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2) + (30 + AltoCelda)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = (728 - 40) / 2 + 30
                        PosicionX = 10
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(2).Text, TamanoFuente.Font, b, PosicionX, PosicionY)
                    Else
                        Foto = Cargar(Listado.Items(0).SubItems(1).Text)

                        ' Three photos in portrait: two 344 by 541 cells side by side on top, the
                        ' second starting at X = 374, and one 708 by 541 cell below at Y = 571.
                        If Foto.Width > (728 - 40) / 2 Or Foto.Height > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 20) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = 10
                            PosicionX = 10
                        Else
                            AnchoCelda = (728 - 40) / 2
                            AltoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = 10
                        PosicionX = 10
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(0).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(1).SubItems(1).Text)

                        If Foto.Width > (728 - 40) / 2 Or Foto.Height > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 20) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = 10
                            PosicionX = (728 - 40) / 2 + 30
                        Else
                            AnchoCelda = (728 - 40) / 2
                            AltoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2) + (30 + AnchoCelda)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = 10
                        PosicionX = (728 - 40) / 2 + 30
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(1).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(2).SubItems(1).Text)

                        ' The lower portrait photo is held to 708 wide and 541 high and starts at
                        ' Y = 571 when shrunk.
                        If Foto.Width > 708 Or Foto.Height > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, 708, (1102 - 20) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = (1102 - 20) / 2 + 30
                            PosicionX = 10
                        Else
                            AnchoCelda = 708
                            AltoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2) + (30 + AltoCelda)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = (1102 - 20) / 2 + 30
                        PosicionX = 10
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(2).Text, TamanoFuente.Font, b, PosicionX, PosicionY)
                    End If


                Case 3
                    If OptHorizontal.Checked = True Then '-------------------en HORIZONTE, 4 FOTOS------------'
                        Foto = Cargar(Listado.Items(0).SubItems(1).Text)

                        ' Four photos in landscape form a 2 by 2 grid of 541 by 344 cells with
                        ' corners at X 10 or 571 and Y 10 or 374.
                        If Foto.Height > (728 - 40) / 2 Or Foto.Width > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, (1102 - 20) / 2, (728 - 40) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = 10
                            PosicionX = 10
                        Else
                            AltoCelda = (728 - 40) / 2
                            AnchoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionX = 10
                        PosicionY = 10
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(0).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(1).SubItems(1).Text)

                        If Foto.Height > (728 - 40) / 2 Or Foto.Width > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, (1102 - 20) / 2, (728 - 40) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = 10
                            PosicionX = (1102 - 20) / 2 + 30
                        Else
                            AltoCelda = (728 - 40) / 2
                            AnchoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2) + (30 + AnchoCelda)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = 10
                        ' As with three photos, the second caption is shifted to X = 581 while the
                        ' photo cell starts at 571.
                        PosicionX = (1102 - 20) / 2 + 30 + 10
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(1).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(2).SubItems(1).Text)

                        If Foto.Height > (728 - 40) / 2 Or Foto.Width > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, (1102 - 20) / 2, (728 - 40) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = (728 - 40) / 2 + 30
                            PosicionX = 10
                        Else
                            AltoCelda = (728 - 40) / 2
                            AnchoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2) + (30 + AltoCelda)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = (728 - 40) / 2 + 30
                        PosicionX = 10
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(2).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(3).SubItems(1).Text)

                        If Foto.Height > (728 - 40) / 2 Or Foto.Width > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, (1102 - 20) / 2, (728 - 40) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = (728 - 40) / 2 + 30
                            PosicionX = (1102 - 20) / 2 + 30
                        Else
                            AltoCelda = (728 - 40) / 2
                            AnchoCelda = (1102 - 20) / 2
                            ' A smaller bottom-right photo gets both offsets; a 301 by 200 photo
                            ' lands at X = 270.5 - 150.5 + 571 = 691 and Y = 172 - 100 + 374 =
                            ' 446.
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2) + (30 + AnchoCelda)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2) + (30 + AltoCelda)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = (728 - 40) / 2 + 30
                        PosicionX = (1102 - 20) / 2 + 30
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(3).Text, TamanoFuente.Font, b, PosicionX, PosicionY)
                    Else
                        Foto = Cargar(Listado.Items(0).SubItems(1).Text)

                        ' Four photos in portrait: a 2 by 2 grid of 344 by 541 cells with corners
                        ' at X 10 or 374 and Y 10 or 571.
                        If Foto.Width > (728 - 40) / 2 Or Foto.Height > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 20) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = 10
                            PosicionX = 10
                        Else
                            AnchoCelda = (728 - 40) / 2
                            AltoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = 10
                        PosicionX = 10
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(0).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(1).SubItems(1).Text)

                        If Foto.Width > (728 - 40) / 2 Or Foto.Height > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 20) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = 10
                            PosicionX = (728 - 40) / 2 + 30
                        Else
                            AnchoCelda = (728 - 40) / 2
                            AltoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2) + (30 + AnchoCelda)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = 10
                        PosicionX = (728 - 40) / 2 + 30
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(1).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(2).SubItems(1).Text)

                        If Foto.Width > (728 - 40) / 2 Or Foto.Height > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 20) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = (1102 - 20) / 2 + 30
                            PosicionX = 10
                        Else
                            AnchoCelda = (728 - 40) / 2
                            AltoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2) + (30 + AltoCelda)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = (1102 - 20) / 2 + 30
                        PosicionX = 10
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(2).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(3).SubItems(1).Text)

                        If Foto.Width > (728 - 40) / 2 Or Foto.Height > (1102 - 20) / 2 Then
                            Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 20) / 2)
                            AnchoCelda = Foto.Width
                            AltoCelda = Foto.Height
                            PosicionY = (1102 - 20) / 2 + 30
                            PosicionX = (728 - 40) / 2 + 30
                        Else
                            AnchoCelda = (728 - 40) / 2
                            AltoCelda = (1102 - 20) / 2
                            PosicionX = (AnchoCelda / 2) - (Foto.Width / 2) + (30 + AnchoCelda)
                            PosicionY = (AltoCelda / 2) - (Foto.Height / 2) + (30 + AltoCelda)
                        End If
                        g.DrawImage(Foto, PosicionX, PosicionY, Foto.Width, Foto.Height)
                        PosicionY = (1102 - 20) / 2 + 30
                        PosicionX = (728 - 40) / 2 + 30
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(3).Text, TamanoFuente.Font, b, PosicionX, PosicionY)
                    End If

                Case 4
                    If OptHorizontal.Checked = True Then '-------------------en HORIZONTE, 5 FOTOS------------'
                        Foto = Cargar(Listado.Items(0).SubItems(1).Text)

                        ' From five photos on, every photo goes through CambiarTamano without a
                        ' size check, and positions come from the returned bitmap's size rather
                        ' than fixed cell numbers. In landscape each box is (1102 - 40) / 3 = 354
                        ' wide and 344 high.
                        Foto = Grafico.CambiarTamano(Foto, (1102 - 40) / 3, (728 - 40) / 2)
                        AnchoCelda = Foto.Width
                        AltoCelda = Foto.Height
                        ' AnchoCelda and AltoCelda taken from the first photo are also the draw
                        ' size for the second, so the second is drawn at the first one's
                        ' dimensions.
                        g.DrawImage(Foto, 10, 10, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(0).Text, TamanoFuente.Font, b, 10, 10)

                        Foto = Cargar(Listado.Items(1).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (1102 - 40) / 3, (728 - 40) / 2)
                        ' Columns step by 30 plus this photo's returned width; a bitmap that came
                        ' back exactly 354 wide would put the second column at 384 and the third
                        ' at 50 + 708 = 758.
                        PosicionX = 30 + Foto.Width
                        PosicionY = 10
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(1).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(2).SubItems(1).Text)

                        ' The third photo's box is as tall as both rows, 688, so it can fill the
                        ' right column, and it is then drawn 50 pixels narrower than its returned
                        ' width.
                        Foto = Grafico.CambiarTamano(Foto, (1102 - 40) / 3, 728 - 40)
                        AnchoCelda = Foto.Width - 50
                        AltoCelda = Foto.Height
                        PosicionX = 50 + Foto.Width * 2
                        PosicionY = 10
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(2).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(3).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (1102 - 40) / 3, (728 - 40) / 2)
                        ' The fourth photo is drawn 20 pixels smaller than its returned size in
                        ' the lower row, at Y = 30 plus its height; a 344-high bitmap gives Y =
                        ' 374.
                        AnchoCelda = Foto.Width - 20
                        AltoCelda = Foto.Height - 20
                        PosicionX = 10
                        PosicionY = 30 + Foto.Height
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(3).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(4).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (1102 - 40) / 3, (728 - 40) / 2)
                        PosicionX = 30 + Foto.Width
                        PosicionY = 30 + Foto.Height
                        ' The fifth photo is placed by its own returned size but drawn at the
                        ' reduced size set for the fourth.
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(4).Text, TamanoFuente.Font, b, PosicionX, PosicionY)
                    Else
                        Foto = Cargar(Listado.Items(0).SubItems(1).Text)

                        ' Portrait with five photos swaps the boxes to 344 wide by 354 high. The
                        ' first is drawn 20 smaller than its returned size at (10, 10), and that
                        ' reduced size is reused for the second, which sits below it at Y = 30
                        ' plus its height.
                        Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 40) / 3)
                        AnchoCelda = Foto.Width - 20
                        AltoCelda = Foto.Height - 20
                        g.DrawImage(Foto, 10, 10, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(0).Text, TamanoFuente.Font, b, 10, 10)

                        Foto = Cargar(Listado.Items(1).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 40) / 3)
                        PosicionX = 10
                        PosicionY = 30 + Foto.Height
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(1).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(2).SubItems(1).Text)

                        ' The third photo spans both columns with a 688-wide box, sits below the
                        ' first two at Y = 50 plus twice its height, and is drawn 50 pixels
                        ' shorter than returned.
                        Foto = Grafico.CambiarTamano(Foto, 728 - 40, (1102 - 40) / 3)
                        AnchoCelda = Foto.Width
                        AltoCelda = Foto.Height - 50
                        PosicionX = 10
                        PosicionY = 50 + Foto.Height * 2
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(2).Text, TamanoFuente.Font, b, PosicionX, PosicionY)


                        Foto = Cargar(Listado.Items(3).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 40) / 3)
                        AnchoCelda = Foto.Width - 20
                        AltoCelda = Foto.Height - 20
                        ' The fourth and fifth photos form the right column, at X = 30 plus the
                        ' returned width, in the top and second rows.
                        PosicionX = 30 + Foto.Width
                        PosicionY = 10
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(3).Text, TamanoFuente.Font, b, PosicionX, PosicionY)


                        Foto = Cargar(Listado.Items(4).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 40) / 3)
                        PosicionX = 30 + Foto.Width
                        PosicionY = 30 + Foto.Height
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(4).Text, TamanoFuente.Font, b, PosicionX, PosicionY)
                    End If
                Case Else
                    If OptHorizontal.Checked = True Then '-------------------en HORIZONTE, 6 FOTOS------------'
                        Foto = Cargar(Listado.Items(0).SubItems(1).Text)

                        ' Six or more photos in landscape: a 3 by 2 grid of 354 by 344 boxes. The
                        ' first photo's size also sizes the second, the third and fourth refresh
                        ' AnchoCelda and AltoCelda, and the fifth and sixth reuse the fourth's.
                        Foto = Grafico.CambiarTamano(Foto, (1102 - 40) / 3, (728 - 40) / 2)
                        AnchoCelda = Foto.Width
                        AltoCelda = Foto.Height
                        g.DrawImage(Foto, 10, 10, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(0).Text, TamanoFuente.Font, b, 10, 10)

                        Foto = Cargar(Listado.Items(1).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (1102 - 40) / 3, (728 - 40) / 2)
                        PosicionX = 30 + Foto.Width
                        PosicionY = 10
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(1).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(2).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (1102 - 40) / 3, (728 - 40) / 2)
                        AnchoCelda = Foto.Width
                        AltoCelda = Foto.Height
                        ' The third column starts at 50 plus twice the returned width, the second
                        ' column's 30 + width plus another width and 20; at 354 that is 758.
                        PosicionX = 50 + Foto.Width * 2
                        PosicionY = 10
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(2).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(3).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (1102 - 40) / 3, (728 - 40) / 2)
                        AnchoCelda = Foto.Width
                        AltoCelda = Foto.Height
                        PosicionX = 10
                        PosicionY = 30 + Foto.Height
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(3).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(4).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (1102 - 40) / 3, (728 - 40) / 2)
                        PosicionX = 30 + Foto.Width
                        PosicionY = 30 + Foto.Height
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(4).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(5).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (1102 - 40) / 3, (728 - 40) / 2)
                        PosicionX = 50 + Foto.Width * 2
                        PosicionY = 30 + Foto.Height
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(5).Text, TamanoFuente.Font, b, PosicionX, PosicionY)
                    Else
                        Foto = Cargar(Listado.Items(0).SubItems(1).Text)

                        ' Portrait six: a 2 by 3 grid of 344 by 354 boxes, where the first photo's
                        ' returned size is the draw size for all six, because this branch never
                        ' updates AnchoCelda or AltoCelda after it.
                        Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 40) / 3)
                        AnchoCelda = Foto.Width
                        AltoCelda = Foto.Height
                        g.DrawImage(Foto, 10, 10, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(0).Text, TamanoFuente.Font, b, 10, 10)


                        Foto = Cargar(Listado.Items(1).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 40) / 3)
                        PosicionX = 10
                        PosicionY = 30 + Foto.Height
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(1).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(2).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 40) / 3)
                        PosicionX = 10
                        ' Rows step down by 30 plus one height and then 50 plus two heights; at
                        ' 354 high the rows start at 10, 384 and 758.
                        PosicionY = 50 + Foto.Height * 2
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(2).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(3).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 40) / 3)
                        PosicionX = 30 + Foto.Width
                        PosicionY = 10
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(3).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(4).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 40) / 3)
                        PosicionX = 30 + Foto.Width
                        PosicionY = 30 + Foto.Height
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(4).Text, TamanoFuente.Font, b, PosicionX, PosicionY)

                        Foto = Cargar(Listado.Items(5).SubItems(1).Text)

                        Foto = Grafico.CambiarTamano(Foto, (728 - 40) / 2, (1102 - 40) / 3)
                        PosicionX = 30 + Foto.Width
                        PosicionY = 50 + Foto.Height * 2
                        g.DrawImage(Foto, PosicionX, PosicionY, AnchoCelda, AltoCelda)
                        If OptTitulo.Checked = True Then g.DrawString(Listado.Items(5).Text, TamanoFuente.Font, b, PosicionX, PosicionY)
                    End If
            End Select
            Foto.Dispose()
            Grafico.Dispose()
        End If

        ' Comparing with Nothing treats Nothing as an empty string, so the title is drawn only
        ' when the box has text. FuenteTitulo is an AutoSize label used to measure it: setting its
        ' Text resizes it, and its Width centers the title.
        If TituloPagina.Text <> Nothing Then
            FuenteTitulo.AutoSize = True
            FuenteTitulo.Text = TituloPagina.Text
            PosicionY = 5
            If OptHorizontal.Checked = True Then
                ' A measured width of 200 puts the title at X = 561 - 100 = 461 in landscape and
                ' 364 - 100 = 264 in portrait, 5 pixels from the top.
                PosicionX = (1122 / 2) - (FuenteTitulo.Width / 2)

            Else
                PosicionX = (728 / 2) - (FuenteTitulo.Width / 2)

            End If

            ' The caption brush is disposed and replaced with one in ColorTitulo's BackColor; the
            ' same variable later holds the footer brush and is disposed once more at the end.
            b.Dispose()
            b = New System.Drawing.SolidBrush(ColorTitulo.BackColor)
            g.DrawString(TituloPagina.Text, FuenteTitulo.Font, b, PosicionX, PosicionY)

        End If

        ' The footer is measured with the FuentePie label like the title and placed 5 pixels above
        ' the bottom edge; a label 20 high gives Y = 728 - 25 = 703 in landscape and 1122 - 25 =
        ' 1097 in portrait.
        If PiePagina.Text <> Nothing Then

            FuentePie.AutoSize = True
            FuentePie.Text = PiePagina.Text
            If OptHorizontal.Checked = True Then
                PosicionX = (1122 / 2) - (FuentePie.Width / 2)
                PosicionY = 728 - (FuentePie.Height + 5)
            Else
                PosicionX = (728 / 2) - (FuentePie.Width / 2)
                PosicionY = 1122 - (FuentePie.Height + 5)
            End If
            b.Dispose()
            b = New System.Drawing.SolidBrush(ColorPie.BackColor)
            g.DrawString(PiePagina.Text, FuentePie.Font, b, PosicionX, PosicionY)

        End If


        ' Graphics.Save records the drawing state and returns a token; it does not write the
        ' bitmap anywhere.
        g.Save()
        ' Imagen receives a clone rather than SubImagen's bitmap, so the two controls never share
        ' one image object.
        Imagen.Image = SubImagen.Image.Clone
        g.Dispose()
        p.Dispose()
        b.Dispose()
    End Sub


    Private Sub FormNuevaPagina_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub FormNuevaPagina_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Only ColorRed is tested. If it is absent, this is treated as a first run and the
        ' designer's colors, fonts and texts are written out as the stored values; otherwise all
        ' 23 values are read, on the understanding that they were written together.
        If Regedit.ExistKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorRed") = False Then
            GuardarColoryFuente()
        Else
            ' Setting TituloPagina.Text and PiePagina.Text below fires their TextChanged handlers.
            ' Without this flag, the title assignment would call GuardarColoryFuente while
            ' PiePagina still holds its designer value, and that would overwrite the stored
            ' PieTexto before it is read below.
            Cargando = True
            Dim R As Integer = CInt(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorRed"))
            Dim G As Integer = CInt(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorGreen"))
            Dim B As Integer = CInt(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorBlue"))
            Dim A As Integer = CInt(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\ColorAlpha"))
            Dim NF As String = CStr(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\NombreFuente"))
            Dim TF As Single = CSng(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TamanoFuente"))
            Dim SF As FontStyle = CType(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\EstiloFuente"), FontStyle)
            Dim ColorFuente As New Color
            Dim Colort As New Color
            Dim Colorp As New Color
            ColorFuente = Color.FromArgb(A, R, G, B)
            ' The swatch's BackColor is the stored color itself, and TamanoFuente's ForeColor
            ' mirrors it so the sample label shows the caption color; CambiaVistaPrevia reads the
            ' swatch, not the label.
            ColorSeleccionado.BackColor = ColorFuente
            TamanoFuente.ForeColor = ColorFuente
            ' The font is rebuilt from its three stored pieces, name, size and style, with New
            ' Font.
            TamanoFuente.Font = New Font(NF, TF, SF)
            R = CInt(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloColorRed"))
            G = CInt(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloColorGreen"))
            B = CInt(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloColorBlue"))
            A = CInt(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloColorAlpha"))
            NF = CStr(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloNombreFuente"))
            TF = CSng(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloTamanoFuente"))
            SF = CType(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloEstiloFuente"), FontStyle)

            Colort = Color.FromArgb(A, R, G, B)
            ColorTitulo.BackColor = Colort
            FuenteTitulo.ForeColor = Colort
            FuenteTitulo.Font = New Font(NF, TF, SF)
            TituloPagina.Text = CStr(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\TituloTexto"))
            R = CInt(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieColorRed"))
            G = CInt(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieColorGreen"))
            B = CInt(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieColorBlue"))
            A = CInt(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieColorAlpha"))
            NF = CStr(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieNombreFuente"))
            TF = CSng(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieTamanoFuente"))
            SF = CType(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieEstiloFuente"), FontStyle)
            Colorp = Color.FromArgb(A, R, G, B)
            ColorPie.BackColor = Colorp
            FuentePie.ForeColor = Colorp
            FuentePie.Font = New Font(NF, TF, SF)
            PiePagina.Text = CStr(Regedit.ReadKey("HKEY_CURRENT_USER\Software\PhotoOrdered\PieTexto"))
            ' Cargando is cleared before the single redraw below, which stands in for the previews
            ' the text handlers skipped during the reads.
            Cargando = False
        End If
        ' This runs on both paths, so the form always opens with a preview of the current list,
        ' orientation and styles.
        CambiaVistaPrevia()
    End Sub

    Private Sub OptHorizontal_CheckedChanged(sender As Object, e As EventArgs) Handles OptHorizontal.CheckedChanged
        ' CheckedChanged fires on unchecking as well as checking, so moving to the other
        ' orientation option also redraws.
        CambiaVistaPrevia()
    End Sub

    ''' <summary>
    ''' Setting DialogResult hides the form and ends the ShowDialog call in TraetePagina with
    ''' SeCancelo still False, so the page is
    ''' returned. The form and its controls stay alive, which keeps SubImagen.Image readable.
    ''' </summary>
    Private Sub GuardarPaginaProyecto_Click(sender As Object, e As EventArgs) Handles GuardarPaginaProyecto.Click
        On Error Resume Next
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub AgregarFotos_Click(sender As Object, e As EventArgs) Handles AgregarFotos.Click
        On Error Resume Next

        ' Five filters, one extension each, so only the chosen filter's files are listed;
        ' MFS.FileIsImage below still screens every selected file.
        DialogoAbrir.Filter = "Archivo de Imagen ( *.bmp )|*.bmp|" & _
            "Archivo de Imagen Comprimida ( *.png )|*.png|" & _
            "Archivo de Imagen Comprimida ( *.jpg )|*.jpg|" & _
            "Archivo de Imagen Comprimida ( *.jpeg )|*.jpeg|" & _
            "Archivos de Imagen Comprimida ( *.gif )|*.gif"
        DialogoAbrir.Multiselect = True

        If DialogoAbrir.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' Each chosen image is copied into a Photo Ordered folder under the user's temp
            ' directory, created on demand, and gets its own row; files that fail the image check
            ' are skipped without a message.
            If DialogoAbrir.FileNames.Count > 0 Then
                For Each item In DialogoAbrir.FileNames
                    If MFS.FileIsImage(item) Then
                        Dim carpetaTemporal As String = MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserTemp)) & "Photo Ordered"
                        If MFS.FolderExist(carpetaTemporal) = False Then MFS.FolderCreate(carpetaTemporal)
                        Dim direccionimagentemp As String
                        ImagenEditable.Load(Nothing)
                        ' The copy's path comes from MFS.FreeFilePath with the temp folder, the
                        ' bmp extension and the file's name, and is worked out before the source
                        ' is loaded.
                        direccionimagentemp = MFS.FreeFilePath(carpetaTemporal, "bmp", MFS.FileName(item, False))
                        ImagenEditable.Load(item)
                        ' The page and every editing handler use only this copy, so nothing in
                        ' this form writes to the user's original file.
                        ImagenEditable.Image.Save(direccionimagentemp)
                        Dim listviewitem As New ListViewItem
                        ' The row text is the name shown in the list and drawn as the caption,
                        ' while SubItems(1) is the copy's path that every other handler reads.
                        listviewitem.Text = MFS.FileName(item, False)
                        listviewitem.SubItems.Add(direccionimagentemp)
                        ' New rows go at the end, and list order is the order in which photos fill
                        ' the page's cells.
                        Listado.Items.Add(listviewitem)
                    End If
                Next
            End If
            ' A single redraw follows the whole batch rather than one per file.
            CambiaVistaPrevia()
        End If
    End Sub

    Private Sub EliminarFotos_Click(sender As Object, e As EventArgs) Handles EliminarFotos.Click
        On Error Resume Next
        ' Only the rows are removed, and their temporary bitmaps stay in the Photo Ordered folder;
        ' the remaining rows move up, so later photos take over the freed cells.
        If Listado.SelectedItems.Count > 0 Then
            For Each item As ListViewItem In Listado.SelectedItems
                item.Remove()
            Next
            CambiaVistaPrevia()
        End If
    End Sub

    Private Sub EliminarTodo_Click(sender As Object, e As EventArgs) Handles EliminarTodo.Click
        On Error Resume Next
        ' Nothing is cleared unless the user answers Yes.
        If MsgBox("¿Esta seguro de querer eliminar-lo todo?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "¿Eliminar Todo?") = MsgBoxResult.Yes Then
            Listado.Items.Clear()
            CambiaVistaPrevia()
        End If
    End Sub

    Private Sub Imagen_Click(sender As Object, e As EventArgs) Handles Imagen.Click

    End Sub

    Private Sub Imagen_DoubleClick(sender As Object, e As EventArgs) Handles Imagen.DoubleClick
        On Error Resume Next
        ' The preview form gets Imagen's clone, the same pixels as the page TraetePagina would
        ' return, and is closed as soon as MostrarVistaPrevia returns.
        Dim form As New FormVistaPrevia
        form.MostrarVistaPrevia(Imagen.Image)
        form.Close()
    End Sub

    Private Sub VistaPrevia_Enter(sender As Object, e As EventArgs) Handles VistaPrevia.Enter

    End Sub

    Private Sub OptTitulo_CheckedChanged(sender As Object, e As EventArgs) Handles OptTitulo.CheckedChanged
        ' This toggles the photo captions, which each case draws only while OptTitulo is checked.
        CambiaVistaPrevia()
    End Sub

    Private Sub Listado_BeforeLabelEdit(sender As Object, e As LabelEditEventArgs) Handles Listado.BeforeLabelEdit
        ' BeforeLabelEdit fires as an edit begins, so this redraw still uses the old name, and a
        ' renamed caption appears at the next redraw.
        CambiaVistaPrevia()
    End Sub

    Private Sub Listado_Enter(sender As Object, e As EventArgs) Handles Listado.Enter
        CambiaVistaPrevia()
    End Sub

    Private Sub Listado_ItemActivate(sender As Object, e As EventArgs) Handles Listado.ItemActivate

    End Sub

    Private Sub Listado_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles Listado.ItemSelectionChanged
        ' ItemSelectionChanged fires for each item whose state changes, so moving the selection
        ' from one row to another redraws twice.
        CambiaVistaPrevia()
    End Sub

    Private Sub Listado_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Listado.KeyPress
        ' Enter arrives as character 13, the value of Keys.Enter, so only that key triggers a
        ' redraw here.
        If Asc(e.KeyChar) = Keys.Enter Then
            CambiaVistaPrevia()
        End If

    End Sub

    Private Sub Listado_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Listado.SelectedIndexChanged
        On Error Resume Next

    End Sub

    Private Sub SeleccionaFuente_Click(sender As Object, e As EventArgs) Handles SeleccionaFuente.Click
        On Error Resume Next
        DialogoFuente.Font = TamanoFuente.Font  ' Cargamos la fuente que tiene el control en la propiedad font del 
        ' cuadro de diálogo. Si no ponemos esto siempre que abramos el cuadro de diálogo se nos pondrá la fuente por defecto ( Microsoft Sans Serif, 8.25 )

        ' Mostramos el cuadro de diálogo y después comprobamos que la propiedad DialogResult tiene como valor OK
        ' De esta forma nos aseguramos de que el usuario ha seleccionado fuente y no ha pulsado "Cancelar" o cerrado
        ' el cuadro de diálogo
        If DialogoFuente.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' Primero la fuente del texto del control Label
            TamanoFuente.Font = DialogoFuente.Font

            ' The new caption font is saved with every other setting, and the page is redrawn so
            ' the captions take it at once.
            GuardarColoryFuente()
            CambiaVistaPrevia()

        End If
    End Sub


    ''' <summary>
    ''' Setting SeCancelo makes TraetePagina return False and leave the caller's image untouched.
    ''' Setting DialogResult then hides the form and ends the modal loop; Hide alone leaves the
    ''' main window disabled under Mono.
    ''' </summary>
    Private Sub Cancelar_Click(sender As Object, e As EventArgs) Handles Cancelar.Click
        SeCancelo = True
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub CambiarColor_Click(sender As Object, e As EventArgs) Handles CambiarColor.Click
        On Error Resume Next

        ' Primero cargamos el color del control Label en la propiedad Color del cuadro de diálogo. Si no lo hacemos 
        ' el color de primer plano será el negro ( que es el por defecto )
        DialogoColor.Color = ColorSeleccionado.BackColor

        ' Mostramos el cuadro de diálogo y comprobamos que el usuario ha pulsado el botón "Aceptar" y no "Cancelar"
        ' comparando la propiedad DialogResult con el valor OK. También podemos hacerlo comprobando que el valor de retorno
        ' de ShowDialog es OK
        If DialogoColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Ya sólo falta asignar el nuevo color al control
            ColorSeleccionado.BackColor = DialogoColor.Color
            ' The label's ForeColor follows the swatch so the font sample shows the caption color,
            ' as Load sets it.
            TamanoFuente.ForeColor = DialogoColor.Color

            GuardarColoryFuente()
            CambiaVistaPrevia()
        End If
    End Sub

    Private Sub Menos_Click(sender As Object, e As EventArgs) Handles Menos.Click
        ' Moves the last row to the front, so A, B, C becomes C, A, B; with fewer than two rows
        ' there is nothing to rotate.
        If Listado.Items.Count < 2 Then Exit Sub

        On Error Resume Next

        Dim Contador As Integer
        Dim UltimaFoto As ListViewItem

        ' SubListado serves as scratch space and keeps the rotated copies afterwards; its own
        ' handlers redraw when the user works in it.
        SubListado.Items.Clear()

        Contador = Listado.Items.Count
        UltimaFoto = New ListViewItem
        ' The moved row is rebuilt from its Text and SubItems(1), the two values every handler
        ' reads.
        UltimaFoto.Text = Listado.Items(Contador - 1).Text
        UltimaFoto.SubItems.Add(Listado.Items(Contador - 1).SubItems(1).Text)
        SubListado.Items.Add(UltimaFoto)

        Contador = 0
        For Each Elemento As ListViewItem In Listado.Items
            If Contador < Listado.Items.Count - 1 Then
                ' Clone is needed because a ListViewItem can belong to only one ListView at a
                ' time, so adding an original row to SubListado would fail.
                SubListado.Items.Add(Elemento.Clone)
            End If
            Contador += 1
        Next

        ' Listado is emptied and refilled from clones of SubListado's rows, now in rotated order,
        ' before one redraw.
        Listado.Items.Clear()

        For Each Elemento As ListViewItem In SubListado.Items
            Listado.Items.Add(Elemento.Clone)
        Next

        CambiaVistaPrevia()
    End Sub

    Private Sub SubListado_BeforeLabelEdit(sender As Object, e As LabelEditEventArgs) Handles SubListado.BeforeLabelEdit
        CambiaVistaPrevia()
    End Sub

    Private Sub SubListado_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles SubListado.ItemSelectionChanged
        CambiaVistaPrevia()
    End Sub

    Private Sub SubListado_KeyPress(sender As Object, e As KeyPressEventArgs) Handles SubListado.KeyPress
        ' Unlike Listado, where only Enter counts, any key pressed in SubListado triggers a
        ' redraw.
        CambiaVistaPrevia()
    End Sub

    Private Sub SubListado_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SubListado.SelectedIndexChanged

    End Sub

    Private Sub EditarImagenConPaintToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditarImagenConPaintToolStripMenuItem.Click
        ' Works on the first selected row only; with none selected, it returns before On Error
        ' Resume Next takes effect.
        If Listado.SelectedItems.Count = 0 Then Exit Sub
        On Error Resume Next
        Dim RutaFoto As String
        RutaFoto = Listado.SelectedItems(0).SubItems(1).Text
        ' Paint opens the temporary copy itself, with the path quoted because temp paths can
        ' contain spaces. The preview is not redrawn here; ActualizarVistaPrevia or any later
        ' redraw picks up what Paint saved.
        MFS.FileRunCommand(Me.Handle.ToInt32, "MSPAINT.exe """ & RutaFoto & """")

    End Sub

    Private Sub RotarALaIzquierdaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RotarALaIzquierdaToolStripMenuItem.Click
        If Listado.SelectedItems.Count = 0 Then Exit Sub
        On Error Resume Next
        ImagenEditable.Load()
        SubImagenEditable.Load()
        Dim RutaFoto As String
        Dim Grafico As New Grafics
        RutaFoto = Listado.SelectedItems(0).SubItems(1).Text
        ' The result goes to a new free path in the temp folder, named after the current copy,
        ' rather than over RutaFoto, and the earlier copy stays on disk.
        Dim direccionimagentemp As String = MFS.FreeFilePath(MFS.RepairFolderPath( _
                                                        MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserTemp)) & _
                                                        "Photo Ordered", "bmp", MFS.FileName(RutaFoto, False))
        ImagenEditable.Load(RutaFoto)
        ' The canvas gets the same Rotar90 call as the result, so the two have matching sizes and
        ' the draw at (0, 0) lines them up.
        SubImagenEditable.Image = Grafico.Rotar90(ImagenEditable.Image)
        ImagenEditable.Image = Grafico.Rotar90(ImagenEditable.Image)
        Dim g As Graphics = Graphics.FromImage(ImagenEditable.Image)
        g.DrawImage(SubImagenEditable.Image, 0, 0)
        g.Save()
        ' Err is cleared just before saving so the check below reports only a failed save, not an
        ' earlier skipped error; the message shows the description with the error number as its
        ' title.
        Err.Clear()
        ImagenEditable.Image.Save(direccionimagentemp, Imaging.ImageFormat.Bmp)
        If Err.Number Then MsgBox(Err.Description, MsgBoxStyle.Critical, Err.Number)
        Grafico.Close()
        ' The row now points at the new file, and the redraw shows the rotated photo in its cell.
        Listado.SelectedItems(0).SubItems(1).Text = direccionimagentemp
        CambiaVistaPrevia()
    End Sub

    Private Sub RotarALaDerechaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RotarALaDerechaToolStripMenuItem.Click
        If Listado.SelectedItems.Count = 0 Then Exit Sub
        On Error Resume Next
        ImagenEditable.Load()
        SubImagenEditable.Load()
        Dim RutaFoto As String
        Dim Grafico As New Grafics
        RutaFoto = Listado.SelectedItems(0).SubItems(1).Text
        Dim direccionimagentemp As String = MFS.FreeFilePath(MFS.RepairFolderPath( _
                                                        MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserTemp)) & _
                                                        "Photo Ordered", "bmp", MFS.FileName(RutaFoto, False))
        ImagenEditable.Load(RutaFoto)
        ' The same steps as the left rotation, with Rotar270 applied to both the result and the
        ' canvas.
        SubImagenEditable.Image = Grafico.Rotar270(ImagenEditable.Image)
        ImagenEditable.Image = Grafico.Rotar270(ImagenEditable.Image)
        Dim g As Graphics = Graphics.FromImage(ImagenEditable.Image)
        g.DrawImage(SubImagenEditable.Image, 0, 0)
        g.Save()
        Err.Clear()
        ImagenEditable.Image.Save(direccionimagentemp, Imaging.ImageFormat.Bmp)
        If Err.Number Then MsgBox(Err.Description, MsgBoxStyle.Critical, Err.Number)
        Grafico.Close()
        Listado.SelectedItems(0).SubItems(1).Text = direccionimagentemp
        CambiaVistaPrevia()
    End Sub

    Private Sub RotarHorizontalmenteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RotarHorizontalmenteToolStripMenuItem.Click
        If Listado.SelectedItems.Count = 0 Then Exit Sub
        On Error Resume Next
        ImagenEditable.Load()
        SubImagenEditable.Load()
        Dim RutaFoto As String
        Dim Grafico As New Grafics
        RutaFoto = Listado.SelectedItems(0).SubItems(1).Text
        Dim direccionimagentemp As String = MFS.FreeFilePath(MFS.RepairFolderPath( _
                                                        MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserTemp)) & _
                                                        "Photo Ordered", "bmp", MFS.FileName(RutaFoto, False))
        ImagenEditable.Load(RutaFoto)
        SubImagenEditable.Image = Grafico.RotarHorizontal(ImagenEditable.Image)
        ' Graphics.FromImage throws for indexed-pixel images. Under On Error Resume Next the
        ' drawing is then skipped, and the image saved below is the one loaded above.
        Dim g As Graphics = Graphics.FromImage(ImagenEditable.Image)
        g.DrawImage(SubImagenEditable.Image, 0, 0)
        g.Save()
        Err.Clear()
        ImagenEditable.Image.Save(direccionimagentemp, Imaging.ImageFormat.Bmp)
        If Err.Number Then MsgBox(Err.Description, MsgBoxStyle.Critical, Err.Number)
        Grafico.Close()
        Listado.SelectedItems(0).SubItems(1).Text = direccionimagentemp
        CambiaVistaPrevia()
    End Sub

    Private Sub RotarVerticalmenteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RotarVerticalmenteToolStripMenuItem.Click
        If Listado.SelectedItems.Count = 0 Then Exit Sub
        On Error Resume Next
        ImagenEditable.Load()
        SubImagenEditable.Load()
        Dim RutaFoto As String
        Dim Grafico As New Grafics
        RutaFoto = Listado.SelectedItems(0).SubItems(1).Text
        Dim direccionimagentemp As String = MFS.FreeFilePath(MFS.RepairFolderPath( _
                                                        MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserTemp)) & _
                                                        "Photo Ordered", "bmp", MFS.FileName(RutaFoto, False))
        ImagenEditable.Load(RutaFoto)
        ' As with the horizontal flip, the loaded photo is the canvas the result is drawn onto
        ' before the save to the new path.
        SubImagenEditable.Image = Grafico.RotarVertical(ImagenEditable.Image)
        Dim g As Graphics = Graphics.FromImage(ImagenEditable.Image)
        g.DrawImage(SubImagenEditable.Image, 0, 0)
        g.Save()
        Err.Clear()
        ImagenEditable.Image.Save(direccionimagentemp, Imaging.ImageFormat.Bmp)
        If Err.Number Then MsgBox(Err.Description, MsgBoxStyle.Critical, Err.Number)
        Grafico.Close()
        Listado.SelectedItems(0).SubItems(1).Text = direccionimagentemp
        CambiaVistaPrevia()
    End Sub

    Private Sub CambiarANegativoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CambiarANegativoToolStripMenuItem.Click
        If Listado.SelectedItems.Count = 0 Then Exit Sub
        On Error Resume Next
        ImagenEditable.Load()
        SubImagenEditable.Load()
        Dim RutaFoto As String
        Dim Grafico As New Grafics
        RutaFoto = Listado.SelectedItems(0).SubItems(1).Text
        Dim direccionimagentemp As String = MFS.FreeFilePath(MFS.RepairFolderPath( _
                                                        MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserTemp)) & _
                                                        "Photo Ordered", "bmp", MFS.FileName(RutaFoto, False))
        ImagenEditable.Load(RutaFoto)
        ' The negative is drawn over the loaded photo at (0, 0), and that canvas is then saved as
        ' a bmp to the new path.
        SubImagenEditable.Image = Grafico.ConvertirNegativo(ImagenEditable.Image)
        Dim g As Graphics = Graphics.FromImage(ImagenEditable.Image)
        g.DrawImage(SubImagenEditable.Image, 0, 0)
        g.Save()
        Err.Clear()
        ImagenEditable.Image.Save(direccionimagentemp, Imaging.ImageFormat.Bmp)
        If Err.Number Then MsgBox(Err.Description, MsgBoxStyle.Critical, Err.Number)
        Grafico.Close()
        Listado.SelectedItems(0).SubItems(1).Text = direccionimagentemp
        CambiaVistaPrevia()
    End Sub

    Private Sub CambiarABlancoYNegroToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CambiarABlancoYNegroToolStripMenuItem.Click
        If Listado.SelectedItems.Count = 0 Then Exit Sub
        On Error Resume Next
        ImagenEditable.Load()
        SubImagenEditable.Load()
        Dim RutaFoto As String
        Dim Grafico As New Grafics
        RutaFoto = Listado.SelectedItems(0).SubItems(1).Text
        Dim direccionimagentemp As String = MFS.FreeFilePath(MFS.RepairFolderPath( _
                                                        MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserTemp)) & _
                                                        "Photo Ordered", "bmp", MFS.FileName(RutaFoto, False))
        ImagenEditable.Load(RutaFoto)
        ' The black and white result follows the same path: it is drawn over the loaded photo,
        ' saved to a fresh bmp, and the row is repointed.
        SubImagenEditable.Image = Grafico.ConvertirBlancoYNegro(ImagenEditable.Image)
        Dim g As Graphics = Graphics.FromImage(ImagenEditable.Image)
        g.DrawImage(SubImagenEditable.Image, 0, 0)
        g.Save()
        Err.Clear()
        ImagenEditable.Image.Save(direccionimagentemp, Imaging.ImageFormat.Bmp)
        If Err.Number Then MsgBox(Err.Description, MsgBoxStyle.Critical, Err.Number)
        Grafico.Close()
        Listado.SelectedItems(0).SubItems(1).Text = direccionimagentemp
        CambiaVistaPrevia()
    End Sub


    Private Sub ActualizarVistaPrevia_Click(sender As Object, e As EventArgs) Handles ActualizarVistaPrevia.Click
        ' A manual redraw, for changes no handler reacts to, such as edits saved from Paint.
        CambiaVistaPrevia()
    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click

    End Sub

    ''' <summary>
    ''' e.Cancel is not set, so the menu opens even with no row selected; each menu handler checks
    ''' SelectedItems itself.
    ''' </summary>
    Private Sub OpcionesArchivos_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OpcionesArchivos.Opening

    End Sub

    Private Sub CambiarColorTitulo_Click(sender As Object, e As EventArgs) Handles CambiarColorTitulo.Click
        On Error Resume Next

        ' Primero cargamos el color del control Label en la propiedad Color del cuadro de diálogo. Si no lo hacemos 
        ' el color de primer plano será el negro ( que es el por defecto )
        DialogoColor.Color = ColorTitulo.BackColor

        ' Mostramos el cuadro de diálogo y comprobamos que el usuario ha pulsado el botón "Aceptar" y no "Cancelar"
        ' comparando la propiedad DialogResult con el valor OK. También podemos hacerlo comprobando que el valor de retorno
        ' de ShowDialog es OK
        If DialogoColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Ya sólo falta asignar el nuevo color al control
            ColorTitulo.BackColor = DialogoColor.Color

            ' Only the swatch changes here; the page takes the title color from
            ' ColorTitulo.BackColor, while FuenteTitulo.ForeColor is set only in Load.
            GuardarColoryFuente()
            CambiaVistaPrevia()
        End If

    End Sub

    Private Sub CambiarColorPie_Click(sender As Object, e As EventArgs) Handles CambiarColorPie.Click
        On Error Resume Next

        ' Primero cargamos el color del control Label en la propiedad Color del cuadro de diálogo. Si no lo hacemos 
        ' el color de primer plano será el negro ( que es el por defecto )
        DialogoColor.Color = ColorPie.BackColor

        ' Mostramos el cuadro de diálogo y comprobamos que el usuario ha pulsado el botón "Aceptar" y no "Cancelar"
        ' comparando la propiedad DialogResult con el valor OK. También podemos hacerlo comprobando que el valor de retorno
        ' de ShowDialog es OK
        If DialogoColor.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Ya sólo falta asignar el nuevo color al control
            ColorPie.BackColor = DialogoColor.Color


            ' Saved and redrawn like the title color; the footer brush is built from
            ' ColorPie.BackColor.
            GuardarColoryFuente()
            CambiaVistaPrevia()
        End If
    End Sub

    Private Sub CambiarFuenteTitulo_Click(sender As Object, e As EventArgs) Handles CambiarFuenteTitulo.Click
        On Error Resume Next
        DialogoFuente.Font = FuenteTitulo.Font  ' Cargamos la fuente que tiene el control en la propiedad font del 
        ' cuadro de diálogo. Si no ponemos esto siempre que abramos el cuadro de diálogo se nos pondrá la fuente por defecto ( Microsoft Sans Serif, 8.25 )

        ' Mostramos el cuadro de diálogo y después comprobamos que la propiedad DialogResult tiene como valor OK
        ' De esta forma nos aseguramos de que el usuario ha seleccionado fuente y no ha pulsado "Cancelar" o cerrado
        ' el cuadro de diálogo
        If DialogoFuente.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' FuenteTitulo's font both draws the title and, through the AutoSize label, sets the
            ' width used to center it, so a wider font also moves the title's left edge.
            FuenteTitulo.Font = DialogoFuente.Font

            GuardarColoryFuente()
            CambiaVistaPrevia()
        End If
    End Sub

    Private Sub CambiarFuentePie_Click(sender As Object, e As EventArgs) Handles CambiarFuentePie.Click
        On Error Resume Next
        DialogoFuente.Font = FuentePie.Font  ' Cargamos la fuente que tiene el control en la propiedad font del 
        ' cuadro de diálogo. Si no ponemos esto siempre que abramos el cuadro de diálogo se nos pondrá la fuente por defecto ( Microsoft Sans Serif, 8.25 )

        ' Mostramos el cuadro de diálogo y después comprobamos que la propiedad DialogResult tiene como valor OK
        ' De esta forma nos aseguramos de que el usuario ha seleccionado fuente y no ha pulsado "Cancelar" o cerrado
        ' el cuadro de diálogo
        If DialogoFuente.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' The footer font also sets the label's height, which decides how high the footer
            ' sits; a label 30 high puts it at Y = 728 - 35 = 693 in landscape.
            FuentePie.Font = DialogoFuente.Font

            GuardarColoryFuente()
            CambiaVistaPrevia()
        End If
    End Sub

    Private Sub TituloPagina_TextChanged(sender As Object, e As EventArgs) Handles TituloPagina.TextChanged
        If Cargando = True Then

        Else
            ' Outside Load, each keystroke saves all settings and redraws the page, so the stored
            ' title always matches the box.
            GuardarColoryFuente()
            CambiaVistaPrevia()
        End If
    End Sub

    Private Sub PiePagina_TextChanged(sender As Object, e As EventArgs) Handles PiePagina.TextChanged
        If Cargando = True Then

        Else
            ' As with the title, each footer keystroke rewrites the stored settings and redraws;
            ' during Load, Cargando skips both.
            GuardarColoryFuente()
            CambiaVistaPrevia()
        End If
    End Sub

    Private Sub VistaPrevia_LocationChanged(sender As Object, e As EventArgs) Handles VistaPrevia.LocationChanged

    End Sub

    Private Sub LimpiarTitulo_Click(sender As Object, e As EventArgs) Handles LimpiarTitulo.Click
        On Error Resume Next
        ' Setting Text to Nothing leaves an empty string, and TextChanged fires if there was text,
        ' so the cleared title is saved and the page is redrawn without it.
        TituloPagina.Text = Nothing

    End Sub


    Private Sub LimpiarPie_Click(sender As Object, e As EventArgs) Handles LimpiarPie.Click
        On Error Resume Next
        ' Clearing the footer goes through PiePagina_TextChanged in the same way, saving the empty
        ' text and redrawing.
        PiePagina.Text = Nothing

    End Sub

    Private Sub MenuCambiarNegativoRojo_Click(sender As Object, e As EventArgs) Handles MenuCambiarNegativoRojo.Click
        If Listado.SelectedItems.Count = 0 Then Exit Sub
        On Error Resume Next
        ImagenEditable.Load()
        SubImagenEditable.Load()
        Dim RutaFoto As String
        Dim Grafico As New Grafics
        RutaFoto = Listado.SelectedItems(0).SubItems(1).Text
        Dim direccionimagentemp As String = MFS.FreeFilePath(MFS.RepairFolderPath( _
                                                        MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserTemp)) & _
                                                        "Photo Ordered", "bmp", MFS.FileName(RutaFoto, False))
        ImagenEditable.Load(RutaFoto)
        ' The same flow as the full negative, using ConvertirNegativoRojo; the green and blue
        ' items below differ only in the Grafics method they call.
        SubImagenEditable.Image = Grafico.ConvertirNegativoRojo(ImagenEditable.Image)
        Dim g As Graphics = Graphics.FromImage(ImagenEditable.Image)
        g.DrawImage(SubImagenEditable.Image, 0, 0)
        g.Save()
        Err.Clear()
        ImagenEditable.Image.Save(direccionimagentemp, Imaging.ImageFormat.Bmp)
        If Err.Number Then MsgBox(Err.Description, MsgBoxStyle.Critical, Err.Number)
        Grafico.Close()
        Listado.SelectedItems(0).SubItems(1).Text = direccionimagentemp
        CambiaVistaPrevia()
    End Sub

    Private Sub MenuCambiarNegativoVerde_Click(sender As Object, e As EventArgs) Handles MenuCambiarNegativoVerde.Click
        If Listado.SelectedItems.Count = 0 Then Exit Sub
        On Error Resume Next
        ImagenEditable.Load()
        SubImagenEditable.Load()
        Dim RutaFoto As String
        Dim Grafico As New Grafics
        RutaFoto = Listado.SelectedItems(0).SubItems(1).Text
        Dim direccionimagentemp As String = MFS.FreeFilePath(MFS.RepairFolderPath( _
                                                        MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserTemp)) & _
                                                        "Photo Ordered", "bmp", MFS.FileName(RutaFoto, False))
        ImagenEditable.Load(RutaFoto)
        SubImagenEditable.Image = Grafico.ConvertirNegativoVerde(ImagenEditable.Image)
        Dim g As Graphics = Graphics.FromImage(ImagenEditable.Image)
        g.DrawImage(SubImagenEditable.Image, 0, 0)
        g.Save()
        Err.Clear()
        ImagenEditable.Image.Save(direccionimagentemp, Imaging.ImageFormat.Bmp)
        If Err.Number Then MsgBox(Err.Description, MsgBoxStyle.Critical, Err.Number)
        Grafico.Close()
        Listado.SelectedItems(0).SubItems(1).Text = direccionimagentemp
        CambiaVistaPrevia()
    End Sub

    Private Sub MenuCambiarNegativoAzul_Click(sender As Object, e As EventArgs) Handles MenuCambiarNegativoAzul.Click
        If Listado.SelectedItems.Count = 0 Then Exit Sub
        On Error Resume Next
        ImagenEditable.Load()
        SubImagenEditable.Load()
        Dim RutaFoto As String
        Dim Grafico As New Grafics
        RutaFoto = Listado.SelectedItems(0).SubItems(1).Text
        Dim direccionimagentemp As String = MFS.FreeFilePath(MFS.RepairFolderPath( _
                                                        MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserTemp)) & _
                                                        "Photo Ordered", "bmp", MFS.FileName(RutaFoto, False))
        ImagenEditable.Load(RutaFoto)
        SubImagenEditable.Image = Grafico.ConvertirNegativoAzul(ImagenEditable.Image)
        Dim g As Graphics = Graphics.FromImage(ImagenEditable.Image)
        g.DrawImage(SubImagenEditable.Image, 0, 0)
        g.Save()
        Err.Clear()
        ImagenEditable.Image.Save(direccionimagentemp, Imaging.ImageFormat.Bmp)
        If Err.Number Then MsgBox(Err.Description, MsgBoxStyle.Critical, Err.Number)
        Grafico.Close()
        Listado.SelectedItems(0).SubItems(1).Text = direccionimagentemp
        CambiaVistaPrevia()
    End Sub

    Private Sub AclararImagenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AclararImagenToolStripMenuItem.Click
        If Listado.SelectedItems.Count = 0 Then Exit Sub
        On Error Resume Next
        ImagenEditable.Load()
        SubImagenEditable.Load()
        Dim RutaFoto As String
        Dim Grafico As New Grafics
        RutaFoto = Listado.SelectedItems(0).SubItems(1).Text
        Dim direccionimagentemp As String = MFS.FreeFilePath(MFS.RepairFolderPath( _
                                                        MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserTemp)) & _
                                                        "Photo Ordered", "bmp", MFS.FileName(RutaFoto, False))
        ImagenEditable.Load(RutaFoto)
        ' FuncionAclarar receives the PictureBox itself rather than an image, and the code then
        ' takes ImagenEditable.Image as the result to draw and save.
        Grafico.FuncionAclarar(ImagenEditable)
        SubImagenEditable.Image = ImagenEditable.Image
        Dim g As Graphics = Graphics.FromImage(ImagenEditable.Image)
        g.DrawImage(SubImagenEditable.Image, 0, 0)
        g.Save()
        Err.Clear()
        ImagenEditable.Image.Save(direccionimagentemp, Imaging.ImageFormat.Bmp)
        If Err.Number Then MsgBox(Err.Description, MsgBoxStyle.Critical, Err.Number)
        Grafico.Close()
        Listado.SelectedItems(0).SubItems(1).Text = direccionimagentemp
        CambiaVistaPrevia()
    End Sub

    Private Sub OscurecerImagenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OscurecerImagenToolStripMenuItem.Click
        If Listado.SelectedItems.Count = 0 Then Exit Sub
        On Error Resume Next
        ImagenEditable.Load()
        SubImagenEditable.Load()
        Dim RutaFoto As String
        Dim Grafico As New Grafics
        RutaFoto = Listado.SelectedItems(0).SubItems(1).Text
        Dim direccionimagentemp As String = MFS.FreeFilePath(MFS.RepairFolderPath( _
                                                        MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserTemp)) & _
                                                        "Photo Ordered", "bmp", MFS.FileName(RutaFoto, False))
        ImagenEditable.Load(RutaFoto)
        ' The same as the lighten item, with FuncionOscurecer working on the ImagenEditable
        ' control before the save to a new bmp path.
        Grafico.FuncionOscurecer(ImagenEditable)
        SubImagenEditable.Image = ImagenEditable.Image
        Dim g As Graphics = Graphics.FromImage(ImagenEditable.Image)
        g.DrawImage(SubImagenEditable.Image, 0, 0)
        g.Save()
        Err.Clear()
        ImagenEditable.Image.Save(direccionimagentemp, Imaging.ImageFormat.Bmp)
        If Err.Number Then MsgBox(Err.Description, MsgBoxStyle.Critical, Err.Number)
        Grafico.Close()
        Listado.SelectedItems(0).SubItems(1).Text = direccionimagentemp
        CambiaVistaPrevia()
    End Sub
End Class
