Public Class ArranqueTests
    Inherits Usuario

    <Fact>
    Sub ElProgramaAbreLaVentanaPrincipalYTerminaAlCerrarla()
        Dim Inicial As Form = Nothing, Abierta As Form = Nothing
        Responder(Sub(Ventana) Inicial = Ventana,
                  Sub(Ventana)
                      Abierta = Ventana
                      Ventana.Close()
                  End Sub)
        Dim Programa As New Global.Photo_Ordered.My.MyApplication
        Programa.Run({})
        Assert.IsType(Of Form1)(Inicial)
        Assert.IsType(Of FormPrincipal)(Abierta)
        Assert.Equal("Photo Ordered " & GetType(Form1).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyInformationalVersionAttribute), False)(0).InformationalVersion, Abierta.Text)
        Assert.True(Inicial.IsDisposed)
    End Sub

End Class
