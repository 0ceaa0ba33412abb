''' <summary>
''' Imprimir Proyecto, printed to the PDF printer of the README, whose files land in the folder
''' that tests/run names in PHOTOORDERED_PDF.
''' </summary>
Public Class ImpresionTests
    Inherits Usuario

    ''' <summary>
    ''' The colour of page Numero of the PDF at a point given in fractions of its width and height.
    ''' </summary>
    Private Function ColorEn(Pdf As String, Numero As Integer, X As Double, Y As Double) As Color
        Dim Prefijo As String = IO.Path.Combine(Fotos, "pagina" & Numero)
        ' The -singlefile switch makes pdftoppm write exactly Prefijo & ".ppm", with no page
        ' suffix, and -r 20 keeps the render small. WaitForExit makes sure the file is complete
        ' before it is read.
        Process.Start("pdftoppm", "-r 20 -f " & Numero & " -l " & Numero & " -singlefile """ & Pdf & """ """ & Prefijo & """").WaitForExit()
        Dim Datos() As Byte = IO.File.ReadAllBytes(Prefijo & ".ppm")
        ' A binary PPM header holds a magic word, the width, the height and the maximum value,
        ' split by spaces or newlines, so index 1 is the width and index 2 is the height. At 20
        ' dpi these all fit in the first 20 bytes.
        Dim Cabecera() As String = Text.Encoding.ASCII.GetString(Datos, 0, 20).Split({" "c, ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
        Dim Ancho As Integer = CInt(Cabecera(1)), Alto As Integer = CInt(Cabecera(2))
        ' The pixel bytes are the last Ancho*Alto*3 of the file, so counting back from the end
        ' skips the header without knowing its length. For a 10x20 image at X 0.1, Y 0.55 this is
        ' row 11, column 1, which is (11*10+1)*3 = 333 bytes into the pixels.
        Dim Inicio As Integer = Datos.Length - Ancho * Alto * 3 + (CInt(Y * Alto) * Ancho + CInt(X * Ancho)) * 3
        Return Color.FromArgb(Datos(Inicio), Datos(Inicio + 1), Datos(Inicio + 2))
    End Function

    ''' <summary>
    ''' The printed colours, each rounded to the nearest of full, half or no intensity.
    ''' </summary>
    Private Function Colores(Pdf As String, Numero As Integer) As IEnumerable(Of Integer)
        ' The four samples are the top left, the right just above the middle, the left just below
        ' it and the bottom right. Each channel / 127.5 rounds to 0, 1 or 2, and times 255 \ 2
        ' gives 0, 127 or 255. For example R 250 gives 1.96, which rounds to 2 and becomes 255.
        Return {ColorEn(Pdf, Numero, 0.1, 0.1), ColorEn(Pdf, Numero, 0.9, 0.45), ColorEn(Pdf, Numero, 0.1, 0.55), ColorEn(Pdf, Numero, 0.9, 0.9)}.Select(Function(c) Color.FromArgb(CInt(c.R / 127.5) * 255 \ 2, CInt(c.G / 127.5) * 255 \ 2, CInt(c.B / 127.5) * 255 \ 2).ToArgb())
    End Function

    <Fact>
    Sub ImprimirProyectoDaUnaPaginaPorFilaGiradaAlPapel()
        Dim Ventana As FormPrincipal = Principal()
        ' Printing before any page exists only shows a message.
        Assert.Equal("No hay Páginas", Aviso(Ventana.ImprimirProyecto))

        Responder(Elegir(Foto("ancha.png", 400, 200, Color.Red, Color.Blue), Foto("alta.png", 200, 400, Color.Lime, Color.Yellow)))
        Ventana.AgregarNuevaPagina.PerformClick()
        Dim Carpeta As String = Environment.GetEnvironmentVariable("PHOTOORDERED_PDF")
        ' Only PDFs written since this moment count, with one second of slack in the check below
        ' for coarse file times.
        Dim Antes As Date = Now
        Responder(AddressOf Aceptar)
        Ventana.ImprimirProyecto.PerformClick()
        Assert.Equal("Documento Imprimido", Ventana.EventosProyecto.Text)
        Dim Pdf As String = Nothing
        ' pdfinfo only reports Pages once the file is fully written, so polling for it waits out
        ' the printer for up to 60 seconds.
        Assert.True(Esperar(Function()
                                Pdf = If(IO.Directory.Exists(Carpeta), IO.Directory.GetFiles(Carpeta, "*.pdf").FirstOrDefault(Function(f) IO.File.GetLastWriteTime(f) >= Antes.AddSeconds(-1)), Nothing)
                                Return Pdf IsNot Nothing AndAlso Process.Start(New ProcessStartInfo("pdfinfo", """" & Pdf & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd().Contains("Pages:")
                            End Function, 60), "No PDF in " & Carpeta)
        Dim Informe As String = Process.Start(New ProcessStartInfo("pdfinfo", """" & Pdf & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}).StandardOutput.ReadToEnd()
        ' The \b stops counts such as 20 from matching.
        Assert.Matches("Pages:\s+2\b", Informe)
        ' The wide photo has red on its left and blue on its right. On paper, red is at both top
        ' samples and blue at both bottom ones, so the page was turned a quarter turn that puts
        ' the photo's left half at the top.
        Assert.Equal({Color.Red.ToArgb(), Color.Red.ToArgb(), Color.Blue.ToArgb(), Color.Blue.ToArgb()}, Colores(Pdf, 1))
        ' The tall photo is printed unturned, with lime above yellow.
        Assert.Equal({Color.Lime.ToArgb(), Color.Lime.ToArgb(), Color.Yellow.ToArgb(), Color.Yellow.ToArgb()}, Colores(Pdf, 2))
    End Sub

End Class
