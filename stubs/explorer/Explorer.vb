' Plain stand-in for Windows' explorer.exe, which is not to be had here: it shows the folder it is
' given by printing its path and what is in it.
Module Explorer

    Sub Main(Args() As String)
        Dim Carpeta As String = String.Join(" ", Args)
        Console.WriteLine(Carpeta)
        For Each Entrada As String In IO.Directory.GetFileSystemEntries(Carpeta).OrderBy(Function(Ruta) Ruta)
            Console.WriteLine("    " & IO.Path.GetFileName(Entrada))
        Next
    End Sub

End Module
