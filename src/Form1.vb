''' <summary>
''' The startup form. It shows no window of its own: it opens FormPrincipal, the main window, and
''' closes once FormPrincipal_FormClosing sets SeCancelo, which ends the program.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form

    Public SeCancelo As Boolean = False

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        FormPrincipal.ShowDialog()
        If SeCancelo Then Me.Close()
    End Sub

End Class
