<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPrincipal
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPrincipal))
        Me.Paso1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SubImagen = New System.Windows.Forms.PictureBox()
        Me.NumeroPaginas = New System.Windows.Forms.Label()
        Me.Imagen = New System.Windows.Forms.PictureBox()
        Me.CrearNuevaPagina = New System.Windows.Forms.Button()
        Me.EliminarTodasPaginas = New System.Windows.Forms.Button()
        Me.AgregarNuevaPagina = New System.Windows.Forms.Button()
        Me.EliminarPaginas = New System.Windows.Forms.Button()
        Me.Listado = New System.Windows.Forms.ListView()
        Me.Nombre = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Direccion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Posicion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Paso2 = New System.Windows.Forms.GroupBox()
        Me.LabelDireccionProyecto = New System.Windows.Forms.Label()
        Me.AbrirDirectorio = New System.Windows.Forms.Button()
        Me.AbrirProyecto = New System.Windows.Forms.Button()
        Me.ImprimirProyecto = New System.Windows.Forms.Button()
        Me.BarraProceso = New System.Windows.Forms.ProgressBar()
        Me.EventosProyecto = New System.Windows.Forms.Label()
        Me.DialogoAbrir = New System.Windows.Forms.OpenFileDialog()
        Me.DialogoGuardar = New System.Windows.Forms.SaveFileDialog()
        Me.PaginaPrevia = New System.Drawing.Printing.PrintDocument()
        Me.DialogoImprimir = New System.Windows.Forms.PrintDialog()
        Me.PD = New System.Drawing.Printing.PrintDocument()
        Me.DialogoPrevioImprimir = New System.Windows.Forms.PrintPreviewDialog()
        Me.BtnNuevoProyecto = New System.Windows.Forms.Button()
        Me.Paso1.SuspendLayout()
        CType(Me.SubImagen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Imagen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Paso2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Paso1
        '
        Me.Paso1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Paso1.Controls.Add(Me.Label1)
        Me.Paso1.Controls.Add(Me.SubImagen)
        Me.Paso1.Controls.Add(Me.NumeroPaginas)
        Me.Paso1.Controls.Add(Me.Imagen)
        Me.Paso1.Controls.Add(Me.CrearNuevaPagina)
        Me.Paso1.Controls.Add(Me.EliminarTodasPaginas)
        Me.Paso1.Controls.Add(Me.AgregarNuevaPagina)
        Me.Paso1.Controls.Add(Me.EliminarPaginas)
        Me.Paso1.Controls.Add(Me.Listado)
        Me.Paso1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Paso1.ForeColor = System.Drawing.Color.Blue
        Me.Paso1.Location = New System.Drawing.Point(5, 5)
        Me.Paso1.Name = "Paso1"
        Me.Paso1.Size = New System.Drawing.Size(759, 345)
        Me.Paso1.TabIndex = 6
        Me.Paso1.TabStop = False
        Me.Paso1.Text = "Primer Paso, Agregue Paginas o Imagenes a Imprimir"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(11, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(736, 85)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'SubImagen
        '
        Me.SubImagen.Location = New System.Drawing.Point(474, 317)
        Me.SubImagen.Name = "SubImagen"
        Me.SubImagen.Size = New System.Drawing.Size(29, 19)
        Me.SubImagen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SubImagen.TabIndex = 14
        Me.SubImagen.TabStop = False
        Me.SubImagen.Visible = False
        '
        'NumeroPaginas
        '
        Me.NumeroPaginas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumeroPaginas.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumeroPaginas.Location = New System.Drawing.Point(605, 289)
        Me.NumeroPaginas.Name = "NumeroPaginas"
        Me.NumeroPaginas.Size = New System.Drawing.Size(148, 47)
        Me.NumeroPaginas.TabIndex = 13
        Me.NumeroPaginas.Text = "0 Paginas"
        Me.NumeroPaginas.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Imagen
        '
        Me.Imagen.Location = New System.Drawing.Point(480, 292)
        Me.Imagen.Name = "Imagen"
        Me.Imagen.Size = New System.Drawing.Size(29, 19)
        Me.Imagen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Imagen.TabIndex = 12
        Me.Imagen.TabStop = False
        Me.Imagen.Visible = False
        '
        'CrearNuevaPagina
        '
        Me.CrearNuevaPagina.BackColor = System.Drawing.Color.ForestGreen
        Me.CrearNuevaPagina.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CrearNuevaPagina.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CrearNuevaPagina.ForeColor = System.Drawing.Color.White
        Me.CrearNuevaPagina.Image = My.Resources.Resources.Archivo_de_Recursos
        Me.CrearNuevaPagina.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CrearNuevaPagina.Location = New System.Drawing.Point(11, 287)
        Me.CrearNuevaPagina.Name = "CrearNuevaPagina"
        Me.CrearNuevaPagina.Size = New System.Drawing.Size(169, 49)
        Me.CrearNuevaPagina.TabIndex = 8
        Me.CrearNuevaPagina.Text = "Crear Nueva Pagina"
        Me.CrearNuevaPagina.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CrearNuevaPagina.UseVisualStyleBackColor = False
        '
        'EliminarTodasPaginas
        '
        Me.EliminarTodasPaginas.BackColor = System.Drawing.Color.Red
        Me.EliminarTodasPaginas.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EliminarTodasPaginas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EliminarTodasPaginas.ForeColor = System.Drawing.Color.White
        Me.EliminarTodasPaginas.Location = New System.Drawing.Point(509, 287)
        Me.EliminarTodasPaginas.Name = "EliminarTodasPaginas"
        Me.EliminarTodasPaginas.Size = New System.Drawing.Size(90, 49)
        Me.EliminarTodasPaginas.TabIndex = 11
        Me.EliminarTodasPaginas.Text = "Eliminar todas las Paginas"
        Me.EliminarTodasPaginas.UseVisualStyleBackColor = False
        '
        'AgregarNuevaPagina
        '
        Me.AgregarNuevaPagina.BackColor = System.Drawing.Color.ForestGreen
        Me.AgregarNuevaPagina.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AgregarNuevaPagina.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AgregarNuevaPagina.ForeColor = System.Drawing.Color.White
        Me.AgregarNuevaPagina.Image = My.Resources.Resources.Archivo_121
        Me.AgregarNuevaPagina.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AgregarNuevaPagina.Location = New System.Drawing.Point(186, 287)
        Me.AgregarNuevaPagina.Name = "AgregarNuevaPagina"
        Me.AgregarNuevaPagina.Size = New System.Drawing.Size(189, 49)
        Me.AgregarNuevaPagina.TabIndex = 10
        Me.AgregarNuevaPagina.Text = "Agregar Imagen de Pagina"
        Me.AgregarNuevaPagina.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.AgregarNuevaPagina.UseVisualStyleBackColor = False
        '
        'EliminarPaginas
        '
        Me.EliminarPaginas.BackColor = System.Drawing.Color.Maroon
        Me.EliminarPaginas.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EliminarPaginas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EliminarPaginas.ForeColor = System.Drawing.Color.White
        Me.EliminarPaginas.Location = New System.Drawing.Point(381, 287)
        Me.EliminarPaginas.Name = "EliminarPaginas"
        Me.EliminarPaginas.Size = New System.Drawing.Size(93, 49)
        Me.EliminarPaginas.TabIndex = 9
        Me.EliminarPaginas.Text = "Eliminar Pagina Seleccionada"
        Me.EliminarPaginas.UseVisualStyleBackColor = False
        '
        'Listado
        '
        Me.Listado.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Nombre, Me.Direccion, Me.Posicion})
        Me.Listado.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Listado.FullRowSelect = True
        Me.Listado.LabelWrap = False
        Me.Listado.Location = New System.Drawing.Point(11, 106)
        Me.Listado.Name = "Listado"
        Me.Listado.ShowItemToolTips = True
        Me.Listado.Size = New System.Drawing.Size(737, 178)
        Me.Listado.TabIndex = 6
        Me.Listado.UseCompatibleStateImageBehavior = False
        Me.Listado.View = System.Windows.Forms.View.Details
        '
        'Nombre
        '
        Me.Nombre.Text = "Numero de Pagina"
        Me.Nombre.Width = 160
        '
        'Direccion
        '
        Me.Direccion.Text = "Dirección"
        Me.Direccion.Width = 400
        '
        'Posicion
        '
        Me.Posicion.Text = "Posición"
        Me.Posicion.Width = 120
        '
        'Paso2
        '
        Me.Paso2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Paso2.Controls.Add(Me.BtnNuevoProyecto)
        Me.Paso2.Controls.Add(Me.LabelDireccionProyecto)
        Me.Paso2.Controls.Add(Me.AbrirDirectorio)
        Me.Paso2.Controls.Add(Me.AbrirProyecto)
        Me.Paso2.Controls.Add(Me.ImprimirProyecto)
        Me.Paso2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Paso2.ForeColor = System.Drawing.Color.Blue
        Me.Paso2.Location = New System.Drawing.Point(7, 355)
        Me.Paso2.Name = "Paso2"
        Me.Paso2.Size = New System.Drawing.Size(756, 110)
        Me.Paso2.TabIndex = 8
        Me.Paso2.TabStop = False
        Me.Paso2.Text = "Segundo Paso; Elegir que hacer con las Paginas del Proyecto"
        '
        'LabelDireccionProyecto
        '
        Me.LabelDireccionProyecto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDireccionProyecto.Location = New System.Drawing.Point(11, 77)
        Me.LabelDireccionProyecto.Name = "LabelDireccionProyecto"
        Me.LabelDireccionProyecto.Size = New System.Drawing.Size(739, 23)
        Me.LabelDireccionProyecto.TabIndex = 14
        '
        'AbrirDirectorio
        '
        Me.AbrirDirectorio.BackColor = System.Drawing.Color.Yellow
        Me.AbrirDirectorio.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AbrirDirectorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AbrirDirectorio.Image = My.Resources.Resources.CLSDFOLD
        Me.AbrirDirectorio.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AbrirDirectorio.Location = New System.Drawing.Point(442, 19)
        Me.AbrirDirectorio.Name = "AbrirDirectorio"
        Me.AbrirDirectorio.Size = New System.Drawing.Size(127, 53)
        Me.AbrirDirectorio.TabIndex = 12
        Me.AbrirDirectorio.Text = "Abrir Directorio de Todos los Proyectos"
        Me.AbrirDirectorio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.AbrirDirectorio.UseVisualStyleBackColor = False
        '
        'AbrirProyecto
        '
        Me.AbrirProyecto.BackColor = System.Drawing.Color.Green
        Me.AbrirProyecto.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AbrirProyecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AbrirProyecto.ForeColor = System.Drawing.Color.White
        Me.AbrirProyecto.Image = My.Resources.Resources.Archivo_de_Recursos
        Me.AbrirProyecto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AbrirProyecto.Location = New System.Drawing.Point(11, 19)
        Me.AbrirProyecto.Name = "AbrirProyecto"
        Me.AbrirProyecto.Size = New System.Drawing.Size(206, 55)
        Me.AbrirProyecto.TabIndex = 11
        Me.AbrirProyecto.Text = "Abrir Directorio de Proyecto"
        Me.AbrirProyecto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.AbrirProyecto.UseVisualStyleBackColor = False
        '
        'ImprimirProyecto
        '
        Me.ImprimirProyecto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ImprimirProyecto.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ImprimirProyecto.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImprimirProyecto.ForeColor = System.Drawing.Color.Blue
        Me.ImprimirProyecto.Image = My.Resources.Resources.Impresora3D
        Me.ImprimirProyecto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ImprimirProyecto.Location = New System.Drawing.Point(621, 17)
        Me.ImprimirProyecto.Name = "ImprimirProyecto"
        Me.ImprimirProyecto.Size = New System.Drawing.Size(129, 55)
        Me.ImprimirProyecto.TabIndex = 10
        Me.ImprimirProyecto.Text = "Imprimir" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Proyecto"
        Me.ImprimirProyecto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ImprimirProyecto.UseVisualStyleBackColor = False
        '
        'BarraProceso
        '
        Me.BarraProceso.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BarraProceso.Location = New System.Drawing.Point(7, 506)
        Me.BarraProceso.Name = "BarraProceso"
        Me.BarraProceso.Size = New System.Drawing.Size(759, 17)
        Me.BarraProceso.TabIndex = 9
        '
        'EventosProyecto
        '
        Me.EventosProyecto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.EventosProyecto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EventosProyecto.Location = New System.Drawing.Point(8, 468)
        Me.EventosProyecto.Name = "EventosProyecto"
        Me.EventosProyecto.Size = New System.Drawing.Size(758, 35)
        Me.EventosProyecto.TabIndex = 10
        Me.EventosProyecto.Text = "Bienvenid@ a Photo Ordered..." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "     Para empezar a hacer a" & _
    "lbumes selecciona Crear Nueva Pagina o Agregar Imagen de Página y agrega las imag" & _
    "enes que se van a imprimir." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "     "
        '
        'DialogoAbrir
        '
        Me.DialogoAbrir.FileName = "OpenFileDialog1"
        '
        'DialogoImprimir
        '
        Me.DialogoImprimir.AllowCurrentPage = True
        Me.DialogoImprimir.AllowPrintToFile = False
        Me.DialogoImprimir.AllowSelection = True
        Me.DialogoImprimir.Document = Me.PD
        Me.DialogoImprimir.ShowHelp = True
        Me.DialogoImprimir.ShowNetwork = False
        Me.DialogoImprimir.UseEXDialog = True
        '
        'DialogoPrevioImprimir
        '
        Me.DialogoPrevioImprimir.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.DialogoPrevioImprimir.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.DialogoPrevioImprimir.ClientSize = New System.Drawing.Size(400, 300)
        Me.DialogoPrevioImprimir.Document = Me.PD
        Me.DialogoPrevioImprimir.Enabled = True
        Me.DialogoPrevioImprimir.Icon = CType(resources.GetObject("DialogoPrevioImprimir.Icon"), System.Drawing.Icon)
        Me.DialogoPrevioImprimir.Name = "DialogoPrevioImprimir"
        Me.DialogoPrevioImprimir.Visible = False
        '
        'BtnNuevoProyecto
        '
        Me.BtnNuevoProyecto.BackColor = System.Drawing.Color.Red
        Me.BtnNuevoProyecto.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnNuevoProyecto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnNuevoProyecto.ForeColor = System.Drawing.Color.White
        Me.BtnNuevoProyecto.Image = My.Resources.Resources.Archivo_de_Recursos
        Me.BtnNuevoProyecto.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnNuevoProyecto.Location = New System.Drawing.Point(248, 19)
        Me.BtnNuevoProyecto.Name = "BtnNuevoProyecto"
        Me.BtnNuevoProyecto.Size = New System.Drawing.Size(152, 53)
        Me.BtnNuevoProyecto.TabIndex = 15
        Me.BtnNuevoProyecto.Text = "Abrir Nuevo Proyecto"
        Me.BtnNuevoProyecto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnNuevoProyecto.UseVisualStyleBackColor = False
        '
        'FormPrincipal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(772, 525)
        Me.Controls.Add(Me.EventosProyecto)
        Me.Controls.Add(Me.BarraProceso)
        Me.Controls.Add(Me.Paso2)
        Me.Controls.Add(Me.Paso1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormPrincipal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Photo Ordered"
        Me.Paso1.ResumeLayout(False)
        CType(Me.SubImagen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Imagen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Paso2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Paso1 As System.Windows.Forms.GroupBox
    Friend WithEvents EliminarTodasPaginas As System.Windows.Forms.Button
    Friend WithEvents AgregarNuevaPagina As System.Windows.Forms.Button
    Friend WithEvents EliminarPaginas As System.Windows.Forms.Button
    Friend WithEvents CrearNuevaPagina As System.Windows.Forms.Button
    Friend WithEvents Listado As System.Windows.Forms.ListView
    Friend WithEvents Nombre As System.Windows.Forms.ColumnHeader
    Friend WithEvents Direccion As System.Windows.Forms.ColumnHeader
    Friend WithEvents Posicion As System.Windows.Forms.ColumnHeader
    Friend WithEvents Paso2 As System.Windows.Forms.GroupBox
    Friend WithEvents ImprimirProyecto As System.Windows.Forms.Button
    Friend WithEvents BarraProceso As System.Windows.Forms.ProgressBar
    Friend WithEvents EventosProyecto As System.Windows.Forms.Label
    Friend WithEvents DialogoAbrir As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DialogoGuardar As System.Windows.Forms.SaveFileDialog
    Friend WithEvents AbrirProyecto As System.Windows.Forms.Button
    Friend WithEvents Imagen As System.Windows.Forms.PictureBox
    Friend WithEvents NumeroPaginas As System.Windows.Forms.Label
    Friend WithEvents PaginaPrevia As System.Drawing.Printing.PrintDocument
    Friend WithEvents DialogoImprimir As System.Windows.Forms.PrintDialog
    Friend WithEvents SubImagen As System.Windows.Forms.PictureBox
    Friend WithEvents PD As System.Drawing.Printing.PrintDocument

    Friend WithEvents DialogoPrevioImprimir As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents AbrirDirectorio As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelDireccionProyecto As System.Windows.Forms.Label
    Friend WithEvents BtnNuevoProyecto As System.Windows.Forms.Button

End Class
