''' <summary>
''' Shows an image in a modal dialog, sizing its picture box to a share of the client area based on
''' the image's orientation and re-centring it on every resize.
''' </summary>
Public Class FormVistaPrevia

    Public Sub MostrarVistaPrevia(ByRef ImagenPrevia As Image)
        On Error Resume Next
        Imagen.Image = ImagenPrevia
        ' Sizes the box before the dialog first appears.
        FormVistaPrevia_Resize(Nothing, Nothing)
        ShowDialog()
    End Sub

    Private Sub FormVistaPrevia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub FormVistaPrevia_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        On Error Resume Next
        If Imagen.Image.Width > Imagen.Image.Height Then
            ' A wider-than-tall image gets 96% of the width and 70% of the height, so a
            ' 500-pixel-wide client gives 480.
            Imagen.Width = ClientSize.Width / 100 * 96
            Imagen.Height = ClientSize.Height / 100 * 70
        Else
            Imagen.Width = ClientSize.Width / 100 * 70
            Imagen.Height = ClientSize.Height / 100 * 96
        End If

        ' Splits the leftover space evenly on both sides.
        Imagen.Left = ClientSize.Width / 2 - Imagen.Width / 2
        Imagen.Top = ClientSize.Height / 2 - Imagen.Height / 2
    End Sub

End Class
