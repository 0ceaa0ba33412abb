<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Grafics
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Imagen1 = New System.Windows.Forms.PictureBox()
        Me.Imagen2 = New System.Windows.Forms.PictureBox()
        CType(Me.Imagen1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Imagen2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Imagen1
        '
        Me.Imagen1.Location = New System.Drawing.Point(27, 63)
        Me.Imagen1.Name = "Imagen1"
        Me.Imagen1.Size = New System.Drawing.Size(203, 217)
        Me.Imagen1.TabIndex = 0
        Me.Imagen1.TabStop = False
        '
        'Imagen2
        '
        Me.Imagen2.Location = New System.Drawing.Point(258, 63)
        Me.Imagen2.Name = "Imagen2"
        Me.Imagen2.Size = New System.Drawing.Size(203, 217)
        Me.Imagen2.TabIndex = 1
        Me.Imagen2.TabStop = False
        '
        'Grafics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(490, 407)
        Me.Controls.Add(Me.Imagen2)
        Me.Controls.Add(Me.Imagen1)
        Me.Name = "Grafics"
        Me.Text = "Grafics"
        CType(Me.Imagen1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Imagen2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Imagen1 As System.Windows.Forms.PictureBox
    Friend WithEvents Imagen2 As System.Windows.Forms.PictureBox
End Class
