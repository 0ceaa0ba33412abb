<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormNuevaPagina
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormNuevaPagina))
        Me.OptHorizontal = New System.Windows.Forms.CheckBox()
        Me.VistaPrevia = New System.Windows.Forms.GroupBox()
        Me.Imagen = New System.Windows.Forms.PictureBox()
        Me.SubImagen = New System.Windows.Forms.PictureBox()
        Me.Listado = New System.Windows.Forms.ListView()
        Me.Titulo = New System.Windows.Forms.ColumnHeader()
        Me.Direccion = New System.Windows.Forms.ColumnHeader()
        Me.OpcionesArchivos = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EditarImagenConPaintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RotarALaIzquierdaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RotarALaDerechaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RotarHorizontalmenteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RotarVerticalmenteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CambiarANegativoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CambiarABlancoYNegroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AgregarFotos = New System.Windows.Forms.Button()
        Me.EliminarFotos = New System.Windows.Forms.Button()
        Me.EliminarTodo = New System.Windows.Forms.Button()
        Me.OptTitulo = New System.Windows.Forms.CheckBox()
        Me.DialogoAbrir = New System.Windows.Forms.OpenFileDialog()
        Me.DialogoGuardar = New System.Windows.Forms.SaveFileDialog()
        Me.DialogoFuente = New System.Windows.Forms.FontDialog()
        Me.SeleccionaFuente = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CambiarColor = New System.Windows.Forms.Button()
        Me.DialogoColor = New System.Windows.Forms.ColorDialog()
        Me.Menos = New System.Windows.Forms.Button()
        Me.SubListado = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColorSeleccionado = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ActualizarVistaPrevia = New System.Windows.Forms.Button()
        Me.Cancelar = New System.Windows.Forms.Button()
        Me.GuardarPaginaProyecto = New System.Windows.Forms.Button()
        Me.ImagenEditable = New System.Windows.Forms.PictureBox()
        Me.SubImagenEditable = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TituloPagina = New System.Windows.Forms.TextBox()
        Me.PiePagina = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ColorTitulo = New System.Windows.Forms.PictureBox()
        Me.ColorPie = New System.Windows.Forms.PictureBox()
        Me.CambiarFuenteTitulo = New System.Windows.Forms.Button()
        Me.CambiarColorTitulo = New System.Windows.Forms.Button()
        Me.CambiarColorPie = New System.Windows.Forms.Button()
        Me.CambiarFuentePie = New System.Windows.Forms.Button()
        Me.FuenteTitulo = New System.Windows.Forms.Label()
        Me.FuentePie = New System.Windows.Forms.Label()
        Me.TamanoFuente = New System.Windows.Forms.Label()
        Me.LimpiarTitulo = New System.Windows.Forms.Button()
        Me.LimpiarPie = New System.Windows.Forms.Button()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuCambiarNegativoRojo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuCambiarNegativoAzul = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuCambiarNegativoVerde = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.AclararImagenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OscurecerImagenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VistaPrevia.SuspendLayout()
        CType(Me.Imagen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SubImagen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OpcionesArchivos.SuspendLayout()
        CType(Me.ColorSeleccionado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImagenEditable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SubImagenEditable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ColorTitulo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ColorPie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OptHorizontal
        '
        Me.OptHorizontal.AutoSize = True
        Me.OptHorizontal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OptHorizontal.Location = New System.Drawing.Point(339, 12)
        Me.OptHorizontal.Name = "OptHorizontal"
        Me.OptHorizontal.Size = New System.Drawing.Size(73, 17)
        Me.OptHorizontal.TabIndex = 1
        Me.OptHorizontal.Text = "Horizontal"
        Me.OptHorizontal.UseVisualStyleBackColor = True
        '
        'VistaPrevia
        '
        Me.VistaPrevia.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.VistaPrevia.Controls.Add(Me.Imagen)
        Me.VistaPrevia.Controls.Add(Me.SubImagen)
        Me.VistaPrevia.Location = New System.Drawing.Point(1, 1)
        Me.VistaPrevia.Name = "VistaPrevia"
        Me.VistaPrevia.Size = New System.Drawing.Size(332, 332)
        Me.VistaPrevia.TabIndex = 2
        Me.VistaPrevia.TabStop = False
        Me.VistaPrevia.Text = "Vista Previa de la Nueva Pagina"
        '
        'Imagen
        '
        Me.Imagen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Imagen.Location = New System.Drawing.Point(54, 22)
        Me.Imagen.Name = "Imagen"
        Me.Imagen.Size = New System.Drawing.Size(168, 212)
        Me.Imagen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Imagen.TabIndex = 0
        Me.Imagen.TabStop = False
        '
        'SubImagen
        '
        Me.SubImagen.Location = New System.Drawing.Point(135, 68)
        Me.SubImagen.Name = "SubImagen"
        Me.SubImagen.Size = New System.Drawing.Size(159, 226)
        Me.SubImagen.TabIndex = 1
        Me.SubImagen.TabStop = False
        Me.SubImagen.Visible = False
        '
        'Listado
        '
        Me.Listado.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Titulo, Me.Direccion})
        Me.Listado.ContextMenuStrip = Me.OpcionesArchivos
        Me.Listado.FullRowSelect = True
        Me.Listado.LabelEdit = True
        Me.Listado.Location = New System.Drawing.Point(339, 93)
        Me.Listado.Name = "Listado"
        Me.Listado.Size = New System.Drawing.Size(403, 179)
        Me.Listado.TabIndex = 3
        Me.Listado.UseCompatibleStateImageBehavior = False
        Me.Listado.View = System.Windows.Forms.View.Details
        '
        'Titulo
        '
        Me.Titulo.Text = "Titulo"
        Me.Titulo.Width = 180
        '
        'Direccion
        '
        Me.Direccion.Text = "Dirección"
        Me.Direccion.Width = 200
        '
        'OpcionesArchivos
        '
        Me.OpcionesArchivos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditarImagenConPaintToolStripMenuItem, Me.ToolStripMenuItem1, Me.RotarALaIzquierdaToolStripMenuItem, Me.RotarALaDerechaToolStripMenuItem, Me.ToolStripMenuItem2, Me.RotarHorizontalmenteToolStripMenuItem, Me.RotarVerticalmenteToolStripMenuItem, Me.ToolStripMenuItem3, Me.MenuCambiarNegativoRojo, Me.MenuCambiarNegativoVerde, Me.MenuCambiarNegativoAzul, Me.ToolStripMenuItem4, Me.CambiarANegativoToolStripMenuItem, Me.ToolStripMenuItem6, Me.CambiarABlancoYNegroToolStripMenuItem, Me.ToolStripMenuItem5, Me.AclararImagenToolStripMenuItem, Me.OscurecerImagenToolStripMenuItem})
        Me.OpcionesArchivos.Name = "OpcionesArchivos"
        Me.OpcionesArchivos.Size = New System.Drawing.Size(213, 326)
        '
        'EditarImagenConPaintToolStripMenuItem
        '
        Me.EditarImagenConPaintToolStripMenuItem.Name = "EditarImagenConPaintToolStripMenuItem"
        Me.EditarImagenConPaintToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.EditarImagenConPaintToolStripMenuItem.Text = "Editar Imagen con Paint"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(209, 6)
        '
        'RotarALaIzquierdaToolStripMenuItem
        '
        Me.RotarALaIzquierdaToolStripMenuItem.Name = "RotarALaIzquierdaToolStripMenuItem"
        Me.RotarALaIzquierdaToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.RotarALaIzquierdaToolStripMenuItem.Text = "Rotar a la Izquierda"
        '
        'RotarALaDerechaToolStripMenuItem
        '
        Me.RotarALaDerechaToolStripMenuItem.Name = "RotarALaDerechaToolStripMenuItem"
        Me.RotarALaDerechaToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.RotarALaDerechaToolStripMenuItem.Text = "Rotar a la Derecha"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(209, 6)
        '
        'RotarHorizontalmenteToolStripMenuItem
        '
        Me.RotarHorizontalmenteToolStripMenuItem.Name = "RotarHorizontalmenteToolStripMenuItem"
        Me.RotarHorizontalmenteToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.RotarHorizontalmenteToolStripMenuItem.Text = "Rotar Horizontalmente"
        '
        'RotarVerticalmenteToolStripMenuItem
        '
        Me.RotarVerticalmenteToolStripMenuItem.Name = "RotarVerticalmenteToolStripMenuItem"
        Me.RotarVerticalmenteToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.RotarVerticalmenteToolStripMenuItem.Text = "Rotar Verticalmente"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(209, 6)
        '
        'CambiarANegativoToolStripMenuItem
        '
        Me.CambiarANegativoToolStripMenuItem.Name = "CambiarANegativoToolStripMenuItem"
        Me.CambiarANegativoToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CambiarANegativoToolStripMenuItem.Text = "Cambiar a Negativo"
        '
        'CambiarABlancoYNegroToolStripMenuItem
        '
        Me.CambiarABlancoYNegroToolStripMenuItem.Name = "CambiarABlancoYNegroToolStripMenuItem"
        Me.CambiarABlancoYNegroToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CambiarABlancoYNegroToolStripMenuItem.Text = "Cambiar a Blanco y Negro"
        '
        'AgregarFotos
        '
        Me.AgregarFotos.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AgregarFotos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AgregarFotos.Image = My.Resources.Resources.CLSDFOLD
        Me.AgregarFotos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AgregarFotos.Location = New System.Drawing.Point(339, 278)
        Me.AgregarFotos.Name = "AgregarFotos"
        Me.AgregarFotos.Size = New System.Drawing.Size(167, 28)
        Me.AgregarFotos.TabIndex = 4
        Me.AgregarFotos.Text = "Agregar Fotos a la Pagina"
        Me.AgregarFotos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.AgregarFotos.UseVisualStyleBackColor = False
        '
        'EliminarFotos
        '
        Me.EliminarFotos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.EliminarFotos.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EliminarFotos.Location = New System.Drawing.Point(512, 277)
        Me.EliminarFotos.Name = "EliminarFotos"
        Me.EliminarFotos.Size = New System.Drawing.Size(166, 31)
        Me.EliminarFotos.TabIndex = 5
        Me.EliminarFotos.Text = "Eliminar Fotos Seleccionadas"
        Me.EliminarFotos.UseVisualStyleBackColor = False
        '
        'EliminarTodo
        '
        Me.EliminarTodo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.EliminarTodo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EliminarTodo.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.EliminarTodo.Location = New System.Drawing.Point(684, 277)
        Me.EliminarTodo.Name = "EliminarTodo"
        Me.EliminarTodo.Size = New System.Drawing.Size(88, 31)
        Me.EliminarTodo.TabIndex = 6
        Me.EliminarTodo.Text = "Eliminar Todo"
        Me.EliminarTodo.UseVisualStyleBackColor = False
        '
        'OptTitulo
        '
        Me.OptTitulo.AutoSize = True
        Me.OptTitulo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OptTitulo.Location = New System.Drawing.Point(339, 35)
        Me.OptTitulo.Name = "OptTitulo"
        Me.OptTitulo.Size = New System.Drawing.Size(150, 17)
        Me.OptTitulo.TabIndex = 8
        Me.OptTitulo.Text = "Agregar Titulo a la Imagen"
        Me.OptTitulo.UseVisualStyleBackColor = True
        '
        'SeleccionaFuente
        '
        Me.SeleccionaFuente.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SeleccionaFuente.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SeleccionaFuente.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SeleccionaFuente.Location = New System.Drawing.Point(579, 1)
        Me.SeleccionaFuente.Name = "SeleccionaFuente"
        Me.SeleccionaFuente.Size = New System.Drawing.Size(82, 89)
        Me.SeleccionaFuente.TabIndex = 10
        Me.SeleccionaFuente.Text = "Cambiar >" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Fuente >" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "del Titulo >"
        Me.SeleccionaFuente.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DarkGreen
        Me.Label2.Location = New System.Drawing.Point(117, 505)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(558, 54)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'CambiarColor
        '
        Me.CambiarColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CambiarColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CambiarColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CambiarColor.Location = New System.Drawing.Point(491, 33)
        Me.CambiarColor.Name = "CambiarColor"
        Me.CambiarColor.Size = New System.Drawing.Size(82, 57)
        Me.CambiarColor.TabIndex = 17
        Me.CambiarColor.Text = "Cambiar" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Color" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "del Titulo"
        Me.CambiarColor.UseVisualStyleBackColor = False
        '
        'Menos
        '
        Me.Menos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Menos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Menos.Location = New System.Drawing.Point(745, 95)
        Me.Menos.Name = "Menos"
        Me.Menos.Size = New System.Drawing.Size(27, 180)
        Me.Menos.TabIndex = 18
        Me.Menos.Text = "R" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "o" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "t" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "a" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "r" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "O" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "r" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "d" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "n"
        Me.Menos.UseVisualStyleBackColor = False
        '
        'SubListado
        '
        Me.SubListado.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.SubListado.ContextMenuStrip = Me.OpcionesArchivos
        Me.SubListado.FullRowSelect = True
        Me.SubListado.LabelWrap = False
        Me.SubListado.Location = New System.Drawing.Point(339, 96)
        Me.SubListado.MultiSelect = False
        Me.SubListado.Name = "SubListado"
        Me.SubListado.Size = New System.Drawing.Size(403, 179)
        Me.SubListado.TabIndex = 20
        Me.SubListado.UseCompatibleStateImageBehavior = False
        Me.SubListado.View = System.Windows.Forms.View.Details
        Me.SubListado.Visible = False
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Titulo"
        Me.ColumnHeader1.Width = 180
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Dirección"
        Me.ColumnHeader2.Width = 200
        '
        'ColorSeleccionado
        '
        Me.ColorSeleccionado.BackColor = System.Drawing.Color.Red
        Me.ColorSeleccionado.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorSeleccionado.Location = New System.Drawing.Point(492, 3)
        Me.ColorSeleccionado.Name = "ColorSeleccionado"
        Me.ColorSeleccionado.Size = New System.Drawing.Size(81, 26)
        Me.ColorSeleccionado.TabIndex = 16
        Me.ColorSeleccionado.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.Informacion_Nuevo
        Me.PictureBox1.Location = New System.Drawing.Point(77, 505)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(37, 36)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'ActualizarVistaPrevia
        '
        Me.ActualizarVistaPrevia.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ActualizarVistaPrevia.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ActualizarVistaPrevia.Image = My.Resources.Resources.CHECKMRK
        Me.ActualizarVistaPrevia.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ActualizarVistaPrevia.Location = New System.Drawing.Point(339, 58)
        Me.ActualizarVistaPrevia.Name = "ActualizarVistaPrevia"
        Me.ActualizarVistaPrevia.Size = New System.Drawing.Size(136, 30)
        Me.ActualizarVistaPrevia.TabIndex = 12
        Me.ActualizarVistaPrevia.Text = "Actualizar Vista Previa"
        Me.ActualizarVistaPrevia.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ActualizarVistaPrevia.UseVisualStyleBackColor = False
        '
        'Cancelar
        '
        Me.Cancelar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Cancelar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Cancelar.Image = My.Resources.Resources.Salir_Redondo
        Me.Cancelar.Location = New System.Drawing.Point(1, 487)
        Me.Cancelar.Name = "Cancelar"
        Me.Cancelar.Size = New System.Drawing.Size(67, 72)
        Me.Cancelar.TabIndex = 11
        Me.Cancelar.Text = "Cancelar"
        Me.Cancelar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Cancelar.UseVisualStyleBackColor = False
        '
        'GuardarPaginaProyecto
        '
        Me.GuardarPaginaProyecto.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.GuardarPaginaProyecto.Cursor = System.Windows.Forms.Cursors.Hand
        Me.GuardarPaginaProyecto.Image = My.Resources.Resources.Archivo_de_Recursos
        Me.GuardarPaginaProyecto.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.GuardarPaginaProyecto.Location = New System.Drawing.Point(687, 477)
        Me.GuardarPaginaProyecto.Name = "GuardarPaginaProyecto"
        Me.GuardarPaginaProyecto.Size = New System.Drawing.Size(89, 75)
        Me.GuardarPaginaProyecto.TabIndex = 7
        Me.GuardarPaginaProyecto.Text = "Guardar Pagina de Proyecto"
        Me.GuardarPaginaProyecto.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.GuardarPaginaProyecto.UseVisualStyleBackColor = False
        '
        'ImagenEditable
        '
        Me.ImagenEditable.Location = New System.Drawing.Point(311, 402)
        Me.ImagenEditable.Name = "ImagenEditable"
        Me.ImagenEditable.Size = New System.Drawing.Size(51, 49)
        Me.ImagenEditable.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ImagenEditable.TabIndex = 22
        Me.ImagenEditable.TabStop = False
        Me.ImagenEditable.Visible = False
        '
        'SubImagenEditable
        '
        Me.SubImagenEditable.Location = New System.Drawing.Point(401, 402)
        Me.SubImagenEditable.Name = "SubImagenEditable"
        Me.SubImagenEditable.Size = New System.Drawing.Size(57, 49)
        Me.SubImagenEditable.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.SubImagenEditable.TabIndex = 23
        Me.SubImagenEditable.TabStop = False
        Me.SubImagenEditable.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 342)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Titulo de la Página"
        '
        'TituloPagina
        '
        Me.TituloPagina.Location = New System.Drawing.Point(113, 339)
        Me.TituloPagina.Multiline = True
        Me.TituloPagina.Name = "TituloPagina"
        Me.TituloPagina.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TituloPagina.Size = New System.Drawing.Size(516, 76)
        Me.TituloPagina.TabIndex = 25
        '
        'PiePagina
        '
        Me.PiePagina.Location = New System.Drawing.Point(113, 424)
        Me.PiePagina.Multiline = True
        Me.PiePagina.Name = "PiePagina"
        Me.PiePagina.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.PiePagina.Size = New System.Drawing.Size(515, 76)
        Me.PiePagina.TabIndex = 27
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 424)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 13)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "Pie de Página"
        '
        'ColorTitulo
        '
        Me.ColorTitulo.BackColor = System.Drawing.Color.Lime
        Me.ColorTitulo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorTitulo.Location = New System.Drawing.Point(638, 342)
        Me.ColorTitulo.Name = "ColorTitulo"
        Me.ColorTitulo.Size = New System.Drawing.Size(37, 20)
        Me.ColorTitulo.TabIndex = 28
        Me.ColorTitulo.TabStop = False
        '
        'ColorPie
        '
        Me.ColorPie.BackColor = System.Drawing.Color.Blue
        Me.ColorPie.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ColorPie.Location = New System.Drawing.Point(640, 425)
        Me.ColorPie.Name = "ColorPie"
        Me.ColorPie.Size = New System.Drawing.Size(37, 20)
        Me.ColorPie.TabIndex = 29
        Me.ColorPie.TabStop = False
        '
        'CambiarFuenteTitulo
        '
        Me.CambiarFuenteTitulo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CambiarFuenteTitulo.Location = New System.Drawing.Point(684, 338)
        Me.CambiarFuenteTitulo.Name = "CambiarFuenteTitulo"
        Me.CambiarFuenteTitulo.Size = New System.Drawing.Size(91, 21)
        Me.CambiarFuenteTitulo.TabIndex = 30
        Me.CambiarFuenteTitulo.Text = "Cambiar Fuente"
        Me.CambiarFuenteTitulo.UseVisualStyleBackColor = False
        '
        'CambiarColorTitulo
        '
        Me.CambiarColorTitulo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CambiarColorTitulo.Location = New System.Drawing.Point(684, 361)
        Me.CambiarColorTitulo.Name = "CambiarColorTitulo"
        Me.CambiarColorTitulo.Size = New System.Drawing.Size(92, 21)
        Me.CambiarColorTitulo.TabIndex = 32
        Me.CambiarColorTitulo.Text = "Cambiar Color"
        Me.CambiarColorTitulo.UseVisualStyleBackColor = False
        '
        'CambiarColorPie
        '
        Me.CambiarColorPie.BackColor = System.Drawing.Color.Yellow
        Me.CambiarColorPie.Location = New System.Drawing.Point(683, 449)
        Me.CambiarColorPie.Name = "CambiarColorPie"
        Me.CambiarColorPie.Size = New System.Drawing.Size(91, 21)
        Me.CambiarColorPie.TabIndex = 33
        Me.CambiarColorPie.Text = "Cambiar Color"
        Me.CambiarColorPie.UseVisualStyleBackColor = False
        '
        'CambiarFuentePie
        '
        Me.CambiarFuentePie.BackColor = System.Drawing.Color.Yellow
        Me.CambiarFuentePie.Location = New System.Drawing.Point(683, 424)
        Me.CambiarFuentePie.Name = "CambiarFuentePie"
        Me.CambiarFuentePie.Size = New System.Drawing.Size(91, 21)
        Me.CambiarFuentePie.TabIndex = 34
        Me.CambiarFuentePie.Text = "Cambiar Fuente"
        Me.CambiarFuentePie.UseVisualStyleBackColor = False
        '
        'FuenteTitulo
        '
        Me.FuenteTitulo.AutoSize = True
        Me.FuenteTitulo.Location = New System.Drawing.Point(693, 379)
        Me.FuenteTitulo.Name = "FuenteTitulo"
        Me.FuenteTitulo.Size = New System.Drawing.Size(26, 13)
        Me.FuenteTitulo.TabIndex = 35
        Me.FuenteTitulo.Text = "Abc"
        Me.FuenteTitulo.Visible = False
        '
        'FuentePie
        '
        Me.FuentePie.AutoSize = True
        Me.FuentePie.Location = New System.Drawing.Point(750, 379)
        Me.FuentePie.Name = "FuentePie"
        Me.FuentePie.Size = New System.Drawing.Size(26, 13)
        Me.FuentePie.TabIndex = 36
        Me.FuentePie.Text = "Abc"
        Me.FuentePie.Visible = False
        '
        'TamanoFuente
        '
        Me.TamanoFuente.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TamanoFuente.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TamanoFuente.ForeColor = System.Drawing.Color.Red
        Me.TamanoFuente.Location = New System.Drawing.Point(667, 1)
        Me.TamanoFuente.Name = "TamanoFuente"
        Me.TamanoFuente.Size = New System.Drawing.Size(105, 87)
        Me.TamanoFuente.TabIndex = 9
        Me.TamanoFuente.Text = "Abc"
        Me.TamanoFuente.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LimpiarTitulo
        '
        Me.LimpiarTitulo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LimpiarTitulo.Location = New System.Drawing.Point(1, 369)
        Me.LimpiarTitulo.Name = "LimpiarTitulo"
        Me.LimpiarTitulo.Size = New System.Drawing.Size(104, 22)
        Me.LimpiarTitulo.TabIndex = 37
        Me.LimpiarTitulo.Text = "Limpiar titulo -->" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.LimpiarTitulo.UseVisualStyleBackColor = False
        '
        'LimpiarPie
        '
        Me.LimpiarPie.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LimpiarPie.Location = New System.Drawing.Point(1, 449)
        Me.LimpiarPie.Name = "LimpiarPie"
        Me.LimpiarPie.Size = New System.Drawing.Size(104, 22)
        Me.LimpiarPie.TabIndex = 38
        Me.LimpiarPie.Text = "Limpiar Pie -->" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.LimpiarPie.UseVisualStyleBackColor = False
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(209, 6)
        '
        'MenuCambiarNegativoRojo
        '
        Me.MenuCambiarNegativoRojo.Name = "MenuCambiarNegativoRojo"
        Me.MenuCambiarNegativoRojo.Size = New System.Drawing.Size(212, 22)
        Me.MenuCambiarNegativoRojo.Text = "Cambiar Negativo Rojo"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(209, 6)
        '
        'MenuCambiarNegativoAzul
        '
        Me.MenuCambiarNegativoAzul.Name = "MenuCambiarNegativoAzul"
        Me.MenuCambiarNegativoAzul.Size = New System.Drawing.Size(212, 22)
        Me.MenuCambiarNegativoAzul.Text = "Cambiar Negativo Azul"
        '
        'MenuCambiarNegativoVerde
        '
        Me.MenuCambiarNegativoVerde.Name = "MenuCambiarNegativoVerde"
        Me.MenuCambiarNegativoVerde.Size = New System.Drawing.Size(212, 22)
        Me.MenuCambiarNegativoVerde.Text = "Cambiar Negativo Verde"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(209, 6)
        '
        'AclararImagenToolStripMenuItem
        '
        Me.AclararImagenToolStripMenuItem.Name = "AclararImagenToolStripMenuItem"
        Me.AclararImagenToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.AclararImagenToolStripMenuItem.Text = "Aclarar Imagen"
        '
        'OscurecerImagenToolStripMenuItem
        '
        Me.OscurecerImagenToolStripMenuItem.Name = "OscurecerImagenToolStripMenuItem"
        Me.OscurecerImagenToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.OscurecerImagenToolStripMenuItem.Text = "Oscurecer Imagen"
        '
        'FormNuevaPagina
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.ControlBox = False
        Me.Controls.Add(Me.LimpiarPie)
        Me.Controls.Add(Me.LimpiarTitulo)
        Me.Controls.Add(Me.FuentePie)
        Me.Controls.Add(Me.FuenteTitulo)
        Me.Controls.Add(Me.CambiarFuentePie)
        Me.Controls.Add(Me.CambiarColorPie)
        Me.Controls.Add(Me.CambiarColorTitulo)
        Me.Controls.Add(Me.CambiarFuenteTitulo)
        Me.Controls.Add(Me.ColorPie)
        Me.Controls.Add(Me.ColorTitulo)
        Me.Controls.Add(Me.PiePagina)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TituloPagina)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SubImagenEditable)
        Me.Controls.Add(Me.ImagenEditable)
        Me.Controls.Add(Me.Menos)
        Me.Controls.Add(Me.CambiarColor)
        Me.Controls.Add(Me.ColorSeleccionado)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ActualizarVistaPrevia)
        Me.Controls.Add(Me.Listado)
        Me.Controls.Add(Me.Cancelar)
        Me.Controls.Add(Me.SeleccionaFuente)
        Me.Controls.Add(Me.OptTitulo)
        Me.Controls.Add(Me.GuardarPaginaProyecto)
        Me.Controls.Add(Me.EliminarTodo)
        Me.Controls.Add(Me.EliminarFotos)
        Me.Controls.Add(Me.AgregarFotos)
        Me.Controls.Add(Me.VistaPrevia)
        Me.Controls.Add(Me.OptHorizontal)
        Me.Controls.Add(Me.TamanoFuente)
        Me.Controls.Add(Me.SubListado)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FormNuevaPagina"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edite las fotos de esta pagina"
        Me.VistaPrevia.ResumeLayout(False)
        CType(Me.Imagen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SubImagen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OpcionesArchivos.ResumeLayout(False)
        CType(Me.ColorSeleccionado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImagenEditable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SubImagenEditable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ColorTitulo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ColorPie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OptHorizontal As System.Windows.Forms.CheckBox
    Friend WithEvents VistaPrevia As System.Windows.Forms.GroupBox
    Friend WithEvents Imagen As System.Windows.Forms.PictureBox
    Friend WithEvents Listado As System.Windows.Forms.ListView
    Friend WithEvents Titulo As System.Windows.Forms.ColumnHeader
    Friend WithEvents Direccion As System.Windows.Forms.ColumnHeader
    Friend WithEvents AgregarFotos As System.Windows.Forms.Button
    Friend WithEvents EliminarFotos As System.Windows.Forms.Button
    Friend WithEvents EliminarTodo As System.Windows.Forms.Button
    Friend WithEvents GuardarPaginaProyecto As System.Windows.Forms.Button
    Friend WithEvents OptTitulo As System.Windows.Forms.CheckBox
    Friend WithEvents DialogoAbrir As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DialogoGuardar As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SubImagen As System.Windows.Forms.PictureBox
    Friend WithEvents DialogoFuente As System.Windows.Forms.FontDialog
    Friend WithEvents SeleccionaFuente As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents ActualizarVistaPrevia As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ColorSeleccionado As System.Windows.Forms.PictureBox
    Friend WithEvents CambiarColor As System.Windows.Forms.Button
    Friend WithEvents DialogoColor As System.Windows.Forms.ColorDialog
    Friend WithEvents Menos As System.Windows.Forms.Button
    Friend WithEvents SubListado As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents OpcionesArchivos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditarImagenConPaintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RotarALaIzquierdaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotarALaDerechaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RotarHorizontalmenteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotarVerticalmenteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CambiarANegativoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CambiarABlancoYNegroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImagenEditable As System.Windows.Forms.PictureBox
    Friend WithEvents SubImagenEditable As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TituloPagina As System.Windows.Forms.TextBox
    Friend WithEvents PiePagina As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ColorTitulo As System.Windows.Forms.PictureBox
    Friend WithEvents ColorPie As System.Windows.Forms.PictureBox
    Friend WithEvents CambiarFuenteTitulo As System.Windows.Forms.Button
    Friend WithEvents CambiarColorTitulo As System.Windows.Forms.Button
    Friend WithEvents CambiarColorPie As System.Windows.Forms.Button
    Friend WithEvents CambiarFuentePie As System.Windows.Forms.Button
    Friend WithEvents FuenteTitulo As System.Windows.Forms.Label
    Friend WithEvents FuentePie As System.Windows.Forms.Label
    Friend WithEvents TamanoFuente As System.Windows.Forms.Label
    Friend WithEvents LimpiarTitulo As System.Windows.Forms.Button
    Friend WithEvents LimpiarPie As System.Windows.Forms.Button
    Friend WithEvents MenuCambiarNegativoRojo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCambiarNegativoVerde As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCambiarNegativoAzul As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AclararImagenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OscurecerImagenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
