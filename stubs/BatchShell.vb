' Stand-in for the one Visual Basic runtime member the program needs and that fails under Mono:
' Interaction.Shell cannot start a .bat or .cmd file here (error 53). Same signature, so no call
' changes: a batch file runs as Windows runs it, one command line after another, "@echo off" being
' batch syntax and no command; anything else goes on to Interaction.Shell unchanged.
Module BatchShell

    Public Function Shell(PathName As String, Optional Style As AppWinStyle = AppWinStyle.MinimizedFocus, Optional Wait As Boolean = False, Optional Timeout As Integer = -1) As Integer
        Dim Extension As String = LCase(IO.Path.GetExtension(PathName))
        If Extension <> ".bat" And Extension <> ".cmd" Then Return Interaction.Shell(PathName, Style, Wait, Timeout)
        Dim Proceso As Integer = 0
        For Each Linea As String In IO.File.ReadAllLines(PathName)
            If Linea.Trim() <> "" And LCase(Linea.Trim()) <> "@echo off" Then Proceso = Interaction.Shell(Linea, Style, Wait, Timeout)
        Next
        Return Proceso
    End Function

End Module
