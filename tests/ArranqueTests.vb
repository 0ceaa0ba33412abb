Public Class ArranqueTests
    Inherits Usuario

    ''' <summary>
    ''' Runs on a thread of its own, as the program's message loop would end the loop of the
    ''' thread it runs on.
    ''' </summary>
    <Fact>
    Sub ElProgramaAbreLaVentanaPrincipalYTerminaAlCerrarla()
        Dim Inicial As Form = Nothing, Abierta As Form = Nothing
        Dim Programa As New Threading.Thread(
            Sub()
                Responder(Sub(Ventana)
                              Abierta = Ventana
                              Inicial = Application.OpenForms.OfType(Of Form1).Single()
                              Ventana.Close()
                          End Sub)
                Call New Global.Photo_Ordered.My.MyApplication().Run({})
            End Sub)
        Programa.Start()
        Programa.Join()
        Assert.IsType(Of FormPrincipal)(Abierta)
        Assert.Equal("Photo Ordered " & GetType(Form1).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyInformationalVersionAttribute), False)(0).InformationalVersion, Abierta.Text)
        Assert.True(Inicial.IsDisposed)
    End Sub

End Class
