' Builds a photo "project" from pages that are either captured through FormNuevaPagina or copied
' from image files into a project folder under My Documents\PhotoOrdered. Each page becomes a row
' in Listado, with its file path in subitem 1 and its orientation in subitem 2. TemporalFolder is
' shared state: the first page added creates it, and every later add reuses it. Printing loads
' each listed file into Imagenes, then PrinterDoc.Print drives PD_PrintPage, which walks the array
' with IndicePagina. Most handlers use On Error Resume Next, so a failing step is passed over
' silently unless Err is checked right after it.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Public Class FormPrincipal


    ''' <summary>
    ''' Project folder for this session. It stays Nothing until the first page is created or added,
    ''' and AbrirProyecto tests it to decide whether to open an existing folder or make a new one.
    ''' </summary>
    Public TemporalFolder As String = Nothing
    Private MasPaginas As Boolean = False
    ''' <summary>
    ''' Vertical offset passed to DrawImage for each page. It is reset to 20 at the start of every
    ''' print job.
    ''' </summary>
    Dim PosicionTop As Integer = 10
    ''' <summary>
    ''' Holds one image per ListView row, in list order. PD_PrintPage replaces each entry with its
    ''' resized copy as it prints it.
    ''' </summary>
    Dim Imagenes() As Image
    ''' <summary>
    ''' Used first as the fill index while the images are loaded. It is then reset to 0 and advanced
    ''' by PD_PrintPage, one step per printed page.
    ''' </summary>
    Dim IndicePagina As Integer

    ''' <summary>
    ''' Captures a page into Imagen through FormNuevaPagina, saves it in the project folder and adds
    ''' a row for it.
    ''' </summary>
    Private Sub CrearNuevaPagina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrearNuevaPagina.Click


        On Error Resume Next
        Dim FormNP As New FormNuevaPagina
        Dim NombreArchivo As String

        '-------------------------------------------------------Creamos el Directorio Temporal Aleatorio-------------------------------------------------
        If Not MFS.FolderExist(MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserMyDocs)) & "PhotoOrdered") Then
            MFS.FolderCreate(MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserMyDocs)) & "PhotoOrdered")
        End If

        ' The project folder is created only once per session. The window title and the path label
        ' are updated at that moment.
        If TemporalFolder = Nothing Then
            TemporalFolder = MFS.FreeFolderPath(MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserMyDocs)) & "PhotoOrdered" & IO.Path.DirectorySeparatorChar, "Proyecto")
            MFS.FolderCreate(TemporalFolder)
            Dim CarpetaProyecto As Scripting.Folder = MFS.FSO.GetFolder(TemporalFolder)
            LabelDireccionProyecto.Text = CarpetaProyecto.Path
            Me.Text = "Photo Ordered " & "(" & CarpetaProyecto.Name & ")"
            CarpetaProyecto = Nothing
        End If

        ' The file name is reserved before the dialog opens, but nothing is written to it unless
        ' the page is accepted.
        NombreArchivo = MFS.FreeFilePath(TemporalFolder, "bmp", "Pagina")
        '---------------------------------------------------------------------------------------------------------------------------------------------------------

        If FormNP.TraetePagina(Imagen.Image) Then
            Dim NuevoItem As New ListViewItem
            Imagen.Image.Save(NombreArchivo)
            ' Page titles are 1-based and taken from the current row count, so with two rows the
            ' new one is "Pagina 3".
            NuevoItem.Text() = "Pagina " & (Listado.Items.Count() + 1)
            NuevoItem.SubItems.Add(NombreArchivo)
            ' An image whose width equals its height is recorded as vertical.
            If Imagen.Image.Width > Imagen.Image.Height Then
                NuevoItem.SubItems.Add("horizontal")
            Else
                NuevoItem.SubItems.Add("vertical")
            End If
            Listado.Items.Add(NuevoItem)

        End If

        NumeroPaginas.Text = Listado.Items.Count & " Páginas"
        FormNP.Close()
    End Sub

    ''' <summary>
    ''' Sets Form1.SeCancelo on every close, including the close that follows BtnNuevoProyecto.
    ''' </summary>
    Private Sub FormPrincipal_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Form1.SeCancelo = True
    End Sub

    ''' <summary>
    ''' Removes the selected rows and renumbers the rest; the copied files stay in the project
    ''' folder.
    ''' </summary>
    Private Sub EliminarPaginas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminarPaginas.Click

        On Error Resume Next

        If Listado.SelectedItems.Count > 0 Then
            For Each Elemento As ListViewItem In Listado.SelectedItems
                Elemento.Remove()
            Next
            ' Renumbers by position: after deleting "Pagina 2" of three, the remaining rows become
            ' Pagina 1 and Pagina 2.
            For Each Elemento As ListViewItem In Listado.Items
                Listado.Items(Elemento.Index).Text = "Pagina " & Elemento.Index + 1
            Next
            NumeroPaginas.Text() = Listado.Items.Count() & " Páginas"
        End If
    End Sub

    ''' <summary>
    ''' Clears only the list. The files on disk and TemporalFolder are left as they are.
    ''' </summary>
    Private Sub EliminarTodasPaginas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EliminarTodasPaginas.Click

        On Error Resume Next

        If MsgBox("¿Esta seguro de querer eliminar-lo todo?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "¿Eliminar Todo?") = MsgBoxResult.Yes Then
            Listado.Items.Clear()

            NumeroPaginas.Text() = Listado.Items.Count() & " Páginas"
        End If


    End Sub

    Private Sub FormPrincipal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The version shown here stays until the first page creates the project folder, which
        ' replaces it with the folder name.
        Me.Text() = "Photo Ordered " & Application.ProductVersion.ToString
    End Sub

    ''' <summary>
    ''' Copies each chosen image file into the project folder and adds one row per copied file.
    ''' </summary>
    Private Sub AgregarNuevaPagina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AgregarNuevaPagina.Click

        On Error Resume Next
        Dim Archivo As String

        '----------------------------------------------------------------------------------Arreglamos el directorio del proyecto
        If Not MFS.FolderExist(MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserMyDocs)) & "PhotoOrdered") Then
            MFS.FolderCreate(MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserMyDocs)) & "PhotoOrdered")
        End If
        If TemporalFolder = Nothing Then
            TemporalFolder = MFS.FreeFolderPath(MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserMyDocs)) & "PhotoOrdered" & IO.Path.DirectorySeparatorChar, "Proyecto")
            MFS.FolderCreate(TemporalFolder)
            Dim CarpetaProyecto As Scripting.Folder = MFS.FSO.GetFolder(TemporalFolder)
            LabelDireccionProyecto.Text = CarpetaProyecto.Path
            Me.Text = "Photo Ordered " & "(" & CarpetaProyecto.Name & ")"
            CarpetaProyecto = Nothing
        End If
        '------------------------------------------------------------------
        DialogoAbrir.Filter = "Archivo de Imagen ( *.bmp )|*.bmp|Archivo de Imagen Comprimida ( *.png )|*.png|Archivo de Imagen Comprimida ( *.jpg )|*.jpg|Archivo de Imagen Comprimida ( *.jpeg )|*.jpeg|Archivos de Imagen Comprimida ( *.gif )|*.gif"
        DialogoAbrir.Multiselect = True
        If DialogoAbrir.ShowDialog() = Windows.Forms.DialogResult.OK Then

            If DialogoAbrir.FileNames.Count() > 0 Then
                For Each Archivo In DialogoAbrir.FileNames


                    ' Files that MFS.FileIsImage rejects are skipped without a message.
                    If MFS.FileIsImage(Archivo) Then
                        Dim NuevoItem As New ListViewItem

                        NuevoItem.Text = "Pagina " & Listado.Items.Count() + 1
                        NuevoItem.ToolTipText = "Haga doble click para Mostrar una Vista Previa de la Imagen"
                        ' The copy keeps the source's extension and base name, which are passed to
                        ' MFS.FreeFilePath together with the project folder.
                        Dim NombreArchivo As String = MFS.FreeFilePath(TemporalFolder, MFS.FileExtension(Archivo), MFS.FileName(Archivo, False))
                        ' Err is cleared so the check after FileCopy reflects only this copy. A
                        ' failed copy shows its error and skips the file without adding a row.
                        Err.Clear()
                        FileCopy(Archivo, NombreArchivo)
                        If Err.Number Then MsgBox(Err.Description, MsgBoxStyle.Critical, Err.Number) : Continue For
                        NuevoItem.SubItems.Add(NombreArchivo)
                        ' Imagen loads the copy only to compare its width and height, and the last
                        ' file loaded stays on display.
                        Imagen.Load(NombreArchivo)

                        If Imagen.Image.Width > Imagen.Image.Height Then
                            NuevoItem.SubItems.Add("Horizontal")
                        Else
                            NuevoItem.SubItems.Add("Vertical")
                        End If
                        Listado.Items.Add(NuevoItem)

                    End If
                Next
            End If
        End If

        NumeroPaginas.Text = Listado.Items.Count & " Páginas"
    End Sub

    ''' <summary>
    ''' Previews the first selected row by loading the path stored in subitem 1.
    ''' </summary>
    Private Sub Listado_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Listado.DoubleClick

        On Error Resume Next

        If Listado.SelectedItems.Count > 0 Then
            Dim FormVistaPreviaImagen As New FormVistaPrevia
            Imagen.Load(Listado.SelectedItems(0).SubItems(1).Text)
            FormVistaPreviaImagen.MostrarVistaPrevia(Imagen.Image)
            FormVistaPreviaImagen.Close()
        End If

    End Sub

    Private Sub Listado_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Listado.SelectedIndexChanged

    End Sub


    ''' <summary>
    ''' Loads every page into memory first, then prints them in list order as one document.
    ''' </summary>
    Private Sub ImprimirProyecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImprimirProyecto.Click

        On Error Resume Next

        If Listado.Items.Count < 1 Then
            MsgBox("No Hay Páginas que Imprimir", MsgBoxStyle.Critical, "No hay Páginas")
            Exit Sub
        End If

        If DialogoImprimir.ShowDialog = DialogResult.OK Then

            ' PD gets its own copy of the settings because PD_PrintPage reads the orientation from
            ' PD.DefaultPageSettings. PrinterDoc, which is actually printed, routes its PrintPage
            ' to that same handler.
            PD.PrinterSettings = DirectCast(DialogoImprimir.PrinterSettings.Clone(), Printing.PrinterSettings)
            Dim PrinterDoc As New Printing.PrintDocument
            PrinterDoc.PrinterSettings = DirectCast(DialogoImprimir.PrinterSettings.Clone(), Printing.PrinterSettings)
            AddHandler PrinterDoc.PrintPage, AddressOf PD_PrintPage

            PosicionTop = 20

            ' Makes one slot per row, so five rows give indices 0 to 4 and a UBound of 4.
            ReDim Imagenes(0 To Listado.Items.Count() - 1)

            IndicePagina = 0

            For Each Elemento In Listado.Items

                Err.Clear()
                Imagenes(IndicePagina) = Image.FromFile(Elemento.SubItems(1).Text)
                ' A page that cannot be read stops the job before anything is printed.
                If Err.Number Then MsgBox(Err.Description, MsgBoxStyle.Critical, Err.Number) : Exit Sub
                IndicePagina = IndicePagina + 1

            Next

            ' Names the print job after the project folder.
            PrinterDoc.DocumentName = MFS.FSO.GetFolder(TemporalFolder).Name & " de Photo Ordered"
            EventosProyecto.Text() = "Imprimiendo Documento..."

            IndicePagina = 0

            ' Print raises PrintPage once per page until HasMorePages is False. Each call draws
            ' Imagenes(IndicePagina).
            PrinterDoc.Print()
            EventosProyecto.Text() = "Documento Imprimido"
            BarraProceso.Value() = 0


        End If
    End Sub

    ''' <summary>
    ''' Draws one page per call. On portrait paper, wider-than-tall images are rotated with Rotar270
    ''' and scaled to 784×1132. On landscape paper, taller-than-wide images are rotated and scaled
    ''' to 1132×784. In both cases the image is drawn at x 20.
    ''' </summary>
    Private Sub PD_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PD.PrintPage

        On Error Resume Next

        Dim Grafico As New Grafics
        ' The progress bar runs from 0 to UBound, so five pages give a maximum of 4, and its value
        ' is the index of the page being drawn.
        BarraProceso.Maximum = UBound(Imagenes)
        BarraProceso.Minimum = 0
        BarraProceso.Value = IndicePagina

        If Not PD.DefaultPageSettings.Landscape Then
            SubImagen.Image = Imagenes(IndicePagina)
            If Imagenes(IndicePagina).Width > Imagenes(IndicePagina).Height Then
                SubImagen.Image = Grafico.Rotar270(Imagenes(IndicePagina))
            End If
            ' The resized image overwrites its slot, so after printing each entry holds the copy
            ' that was drawn.
            Imagenes(IndicePagina) = Grafico.CambiarTamano(SubImagen.Image, 784, 1132)
            e.Graphics.DrawImage(Imagenes(IndicePagina), 20, PosicionTop, 784, 1132)
        Else
            SubImagen.Image = Imagenes(IndicePagina)
            If Imagenes(IndicePagina).Width < Imagenes(IndicePagina).Height Then
                SubImagen.Image = Grafico.Rotar270(Imagenes(IndicePagina))
            End If
            Imagenes(IndicePagina) = Grafico.CambiarTamano(SubImagen.Image, 1132, 784)
            e.Graphics.DrawImage(Imagenes(IndicePagina), 20, PosicionTop, 1132, 784)
        End If
        ' With three images, the calls at index 0 and 1 ask for another page and advance the
        ' index, and the call at index 2 ends the job.
        If IndicePagina < UBound(Imagenes) Then
            e.HasMorePages = True
            IndicePagina = IndicePagina + 1
            EventosProyecto.Text() = "Creando Pagina " & IndicePagina
        Else
            e.HasMorePages = False
        End If
        Grafico.Close()

    End Sub

    ''' <summary>
    ''' Opens the project folder in Explorer. If there is no folder but rows exist, it creates one
    ''' first; with no rows, it only shows a message.
    ''' </summary>
    Private Sub AbrirProyecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirProyecto.Click

        On Error Resume Next

        If TemporalFolder <> Nothing Then

            ' The path is wrapped in Chr(34) quotes so a path with spaces reaches explorer.exe as
            ' one argument.
            MFS.FileRunCommand(Me.Handle.ToInt32(), "explorer.exe " & Chr(34) & TemporalFolder & Chr(34))

        Else
            If Listado.Items.Count() = 0 Then
                MsgBox("Aun no has Cargado ninguna pagina ni ninguna imagen", MsgBoxStyle.Critical, "No hay Proyecto")
            Else
                If TemporalFolder = Nothing Then
                    TemporalFolder = MFS.FreeFolderPath(MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserMyDocs)) & "PhotoOrdered" & IO.Path.DirectorySeparatorChar, "Proyecto")
                    MFS.FolderCreate(TemporalFolder)

                    MFS.FileRunCommand(Me.Handle.ToInt32(), "explorer.exe " & Chr(34) & TemporalFolder & Chr(34))

                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Opens the PhotoOrdered root that holds every project folder.
    ''' </summary>
    Private Sub AbrirDirectorio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AbrirDirectorio.Click

        On Error Resume Next

        MFS.FileRunCommand(Me.Handle.ToInt32(), "explorer.exe " & Chr(34) & MFS.RepairFolderPath(MFS.SpecialDirectory(MFS.MFSSpecialDirectory.UserMyDocs)) & "PhotoOrdered" & Chr(34))
    End Sub

    Private Sub Paso1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Paso1.Enter

    End Sub

    ''' <summary>
    ''' After confirmation, calls MFS.ReOpenMyApplication and then closes this form, which also sets
    ''' Form1.SeCancelo through FormClosing.
    ''' </summary>
    Private Sub BtnNuevoProyecto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNuevoProyecto.Click

        On Error Resume Next

        '¿Esta seguro de querer Abrir un Nuevo Proyecto?

        If MsgBox("¿Esta seguro de querer Abrir un Nuevo Proyecto?" & vbCrLf & "Se creara un nuevo directorio para el proyecto...", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Critical, "¿Abrir Nuevo Proyecto?") = MsgBoxResult.Yes Then
            MFS.ReOpenMyApplication()
            Me.Close()
        End If
    End Sub
End Class
