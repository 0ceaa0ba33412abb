''' <summary>
''' The program's modules of general routines: weeks of the year, packed files, sets of tables,
''' text cut at a word, boxes on the screen and waiting for a started program.
''' </summary>
Public Class ModulosTests
    Inherits Usuario

    <Fact>
    Sub LaPrimeraSemanaEmpiezaElUnoDeEnero()
        ' The culture is kept so that Finally can restore it for later tests.
        Dim Cultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The module rebuilds dates from day/month/year text.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        ' Try/Finally restores the culture even when an assertion fails.
        Try
            ' 1 January 2024 is a Monday, and 1 January 2023 a Sunday.
            Assert.Equal(1, DateFunctions.NumeroSemana(#1/1/2024#))
            ' 8 January 2024 is the next Monday, so it starts week 2.
            Assert.Equal(2, DateFunctions.NumeroSemana(#1/8/2024#))
            ' When weeks are counted from Monday 1 January, 2024 has 366 days, and 30 and 31
            ' December fall into a 53rd week.
            Assert.Equal(53, DateFunctions.NumeroSemanasAno(#6/1/2024#))
            ' With False as the second argument, 1 January 2023, a Sunday, still counts as week 1.
            Assert.Equal(1, DateFunctions.NumeroSemana(#1/1/2023#, False))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Cultura
        End Try
    End Sub

    <Fact>
    Sub UnArchivoEmpaquetadoVuelveEntero()
        Dim Nota As String = IO.Path.Combine(Fotos, "nota.txt")
        IO.File.WriteAllText(Nota, "Photo Ordered")
        ' The package takes the source's name and folder, with the extension replaced by .cdp.
        Dim Paquete As String = MFS.FileWriteEncriptedData(Nota, "clave")
        Assert.Equal(IO.Path.Combine(Fotos, "nota.cdp"), Paquete)
        ' Reading back with the same key returns the path of a file whose text equals the
        ' original.
        Assert.Equal("Photo Ordered", IO.File.ReadAllText(MFS.FileReadEncriptedData(Paquete, "clave")))
    End Sub

    ''' <summary>
    ''' The method builds a table with two columns. Column 0 holds Texto followed by an empty item,
    ''' and column 1 stays unset. Table 0 is read back through its first item.
    ''' </summary>
    Private Shared Function Tabla(Texto As String) As MFS.MFSFileDataSheetsColumn
        Dim Nueva As MFS.MFSFileDataSheetsColumn
        ' ReDim with bound 1 gives two columns, at index 0 and index 1.
        ReDim Nueva.Column(1)
        Nueva.Column(0).Item = {Texto, Nothing}
        Return Nueva
    End Function

    <Fact>
    Sub BorrarUnaTablaDejaElHuecoParaLaSiguiente()
        Dim Tablas As MFS.MFSFileDataSheetsTables
        ' The set starts with one slot, index 0, for the adds to fill.
        ReDim Tablas.Table(0)
        Assert.True(MFS.DataSheetsTableAdd(Tablas, Tabla("A")))
        Assert.True(MFS.DataSheetsTableAdd(Tablas, Tabla("B")))
        ' DataSheetsTableDelete returns the changed set, so the result is assigned back.
        ' DataSheetsTableAdd changes its argument itself.
        Tablas = MFS.DataSheetsTableDelete(Tablas, 0)
        Assert.True(MFS.DataSheetsTableAdd(Tablas, Tabla("C")))
        ' After deleting A, B moves down to index 0 and C is added after it.
        Assert.Equal({"B", "C"}, {Tablas.Table(0).Column(0).Item(0), Tablas.Table(1).Column(0).Item(0)})
    End Sub

    <Fact>
    Sub UnTextoSeCortaEnUnaPalabraDeVariasLetras()
        ' For ProcesosSystem, ToLeft keeps the text up to and including the first "->". Passing
        ' False drops the word itself, which leaves "a".
        Assert.Equal("a->", ProcesosSystem.ToPositionWord("a->b->c", "->", MFS.MFSStringsDirection.ToLeft))
        Assert.Equal("a", ProcesosSystem.ToPositionWord("a->b->c", "->", MFS.MFSStringsDirection.ToLeft, False))
        ' ToRight keeps the text from the last "->" on, so the result is "->c", or "c" without the
        ' word.
        Assert.Equal("->c", ProcesosSystem.ToPositionWord("a->b->c", "->", MFS.MFSStringsDirection.ToRight))
        Assert.Equal("c", ProcesosSystem.ToPositionWord("a->b->c", "->", MFS.MFSStringsDirection.ToRight, False))
        ' When the word is absent the result is empty.
        Assert.Equal("", ProcesosSystem.ToPositionWord("abc", "->", MFS.MFSStringsDirection.ToLeft))
        ' MFS.ToPositionWord maps the directions the other way round: its ToRight gives what
        ' ProcesosSystem gives for ToLeft, and its ToLeft gives what ProcesosSystem gives for
        ' ToRight.
        Assert.Equal("a->", MFS.ToPositionWord("a->b->c", "->", MFS.MFSStringsDirection.ToRight))
        Assert.Equal("c", MFS.ToPositionWord("a->b->c", "->", MFS.MFSStringsDirection.ToLeft, False))
    End Sub

    <Fact>
    Sub UnCuadroQueSaleDeLaPantallaNoCabeYVuelveADentro()
        Dim Pantalla As Pantallas.PantallasMedidasObjeto = Pantallas.MedidasPantalla()
        Dim Medidas As New Pantallas.PantallasMedidasObjeto With {.Width = 200, .Height = 100}
        ' A 200x100 box placed 50 px before the bottom right corner sticks out on both axes.
        Dim Libre As Pantallas.PantallasPosicionObjeto = Pantallas.PosicionLibre(New Pantallas.PantallasPosicionObjeto With {.Left = Pantalla.Width - 50, .Top = Pantalla.Height - 50}, Medidas)
        ' The box is pulled back so that its whole size plus 2 px lies inside: Width-202,
        ' Height-102.
        Assert.Equal({Pantalla.Width - 202, Pantalla.Height - 102}, {Libre.Left, Libre.Top})
        ' A box off the left edge also ends up at Width-202, not at 0.
        Assert.Equal(Pantalla.Width - 202, Pantallas.PosicionLibre(New Pantallas.PantallasPosicionObjeto With {.Left = -50, .Top = 100}, Medidas).Left)
        Assert.True(Pantallas.EncajaElObjeto(New Pantallas.PantallasMedidasObjeto With {.Left = 10, .Top = 10, .Width = 100, .Height = 100}, Pantalla))
        ' A box as tall as the screen, starting 10 px down, does not fit.
        Assert.False(Pantallas.EncajaElObjeto(New Pantallas.PantallasMedidasObjeto With {.Left = 10, .Top = 10, .Width = 100, .Height = Pantalla.Height}, Pantalla))
        Assert.False(Pantallas.EncajaElObjeto(New Pantallas.PantallasMedidasObjeto With {.Left = Pantalla.Width - 50, .Top = 10, .Width = 100, .Height = 100}, Pantalla))
        ' NoEncajaEnPantalla reports true for the same box that sticks out on the right, which
        ' EncajaElObjeto rejects just above.
        Assert.True(Pantallas.NoEncajaEnPantalla(New Pantallas.PantallasMedidasObjeto With {.Left = Pantalla.Width - 50, .Top = 10, .Width = 100, .Height = 100}))
    End Sub

    <Fact>
    Sub SinLosAvisosDeWindowsNoDaPorTerminadoElPrograma()
        ' The call runs on a task, so a wait that never ends cannot block the test. It is allowed
        ' 10 seconds.
        Dim Espera = Threading.Tasks.Task.Run(Function() MFS.RunAndWaitToKill("true"))
        Assert.True(Espera.Wait(10000))
        ' "true" exits at once, yet the result is False.
        Assert.False(Espera.Result)
    End Sub

End Class
