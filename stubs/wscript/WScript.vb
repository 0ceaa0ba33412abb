' Plain stand-in for Windows Script Host (wscript.exe), which is not to be had here. It runs the
' scripts that MFS.FileOpenInTime writes and nothing more: assignments of text made of literals and
' Chr(n), WScript.Sleep(ms), and ObjShell.Run(variable), which starts the file, a .exe with mono.
Imports System.Text.RegularExpressions

Module WScript

    Sub Main(Args() As String)
        Dim Dormir As New Regex("^WScript\.Sleep\s*\(?\s*(\d+)\s*\)?$", RegexOptions.IgnoreCase)
        Dim Ejecutar As New Regex("^\w+\.Run\s*\(?\s*(\w+)\s*\)?$", RegexOptions.IgnoreCase)
        Dim Asignacion As New Regex("^(\w+)\s*=\s*(.+)$")
        Dim Pieza As New Regex("Chr\((\d+)\)|""((?:[^""]|"""")*)""")
        Dim Variables As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each Linea As String In IO.File.ReadAllLines(String.Join(" ", Args).Trim(""""c))
            Linea = Linea.Trim()
            If Dormir.IsMatch(Linea) Then
                Threading.Thread.Sleep(CInt(Dormir.Match(Linea).Groups(1).Value))
            ElseIf Ejecutar.IsMatch(Linea) Then
                Dim Ruta As String = Variables(Ejecutar.Match(Linea).Groups(1).Value).Trim(""""c)
                If LCase(IO.Path.GetExtension(Ruta)) = ".exe" Then
                    Process.Start("mono", """" & Ruta & """")
                Else
                    Process.Start(Ruta)
                End If
            ElseIf Asignacion.IsMatch(Linea) Then
                Dim Valor As String = ""
                For Each Trozo As Match In Pieza.Matches(Asignacion.Match(Linea).Groups(2).Value)
                    If Trozo.Groups(1).Success Then
                        Valor &= ChrW(CInt(Trozo.Groups(1).Value))
                    Else
                        Valor &= Trozo.Groups(2).Value.Replace("""""", """")
                    End If
                Next
                Variables(Asignacion.Match(Linea).Groups(1).Value) = Valor
            End If
        Next
    End Sub

End Module
