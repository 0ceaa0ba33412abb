' Plain stand-in for Windows' Paint (MSPAINT.exe), which is not to be had here: it reports the
' image it was asked to open.
Module Paint

    Sub Main(Args() As String)
        Console.WriteLine("MSPAINT: " & String.Join(" ", Args))
    End Sub

End Module
