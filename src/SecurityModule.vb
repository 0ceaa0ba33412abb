''' <summary>
''' Encodes a short text into a fixed-length string wrapped in braces, and decodes it back.
''' WriteSecureString cuts the text to 127 characters, pads it with Chr(26) markers, turns the first
''' 128 characters into two-digit hex, and CodifyString shifts each hex character by a repeating
''' even offset. ReadSecureString checks the braces and length, undoes the shift with
''' DeCodifyString, turns hex pairs back into characters with HexToString, and cuts at the first
''' marker with ToPositionWord. The helpers share the module fields S, C, Man and Code as scratch
''' state, so each call overwrites what the previous call left there.
''' </summary>
Module SecurityModule

    Private Const Cero As Integer = 0
    Private Const Uno As Integer = 1
    Private Const Dos As Integer = 2

    Private Const CientoVeintiSiete As Integer = 127
    Private Const CientoVeintiOcho As Integer = 128

    ''' <summary>
    ''' Shared scratch state. CodifyString and DeCodifyString reset Code and step Man themselves,
    ''' and they overwrite S, which WriteSecureString and ReadSecureString also use.
    ''' </summary>
    Private C, S As String
    Private Man As Long
    Private Code As Integer

    ''' <summary>
    ''' ToLeft selects the text before the first occurrence of a word. ToRight selects the text
    ''' after the last occurrence.
    ''' </summary>
    Private Enum StringsDirection
        ToLeft = Cero
        ToRight = Uno
    End Enum

    Public Function UserName() As String

        On Error Resume Next

        UserName = Environment.UserName

    End Function

    ''' <summary>
    ''' Encodes a sample text to get the fixed output length. Every non-empty input gives 128 hex
    ''' pairs plus two braces, so the length is 258, which ReadSecureString compares against.
    ''' </summary>
    Public Function LenSecureString() As Long

        On Error Resume Next

        Dim Prueba As String = WriteSecureString("Prueba")

        LenSecureString = Len(Prueba)

    End Function

    Public Function WriteSecureString(StringMax127 As String) As String

        ' An empty string also equals Nothing in Visual Basic, so empty input returns Nothing.
        If StringMax127 = Nothing Then WriteSecureString = Nothing : Exit Function

        On Error Resume Next

        Dim A, C, CodeString, CodeSpaces, Result, ResultSpaces As String
        Dim Man As Integer
        CodeString = Nothing
        S = Nothing
        CodeSpaces = Nothing
        Result = Nothing
        ResultSpaces = Nothing

        If Len(StringMax127) > CientoVeintiSiete Then
            S = Left(StringMax127, CientoVeintiSiete)
        Else
            S = StringMax127
        End If

        ' Pads S to 129 characters. A 6-character text gets 123 markers (6 to 128), and a
        ' 127-character text gets 2, so a marker always falls within the first 128 characters.
        For Man = Len(S) To CientoVeintiOcho

            S = S & EndSecureString()

        Next

        ' Right(S, 129 - Man) starts at character Man + 1, so this loop hex-encodes characters 1
        ' to 128 in order. For example, "A" becomes "41" and Chr(26) becomes "1A".
        For Man = Cero To CientoVeintiSiete

            If Man = Cero Then
                A = S
            Else
                A = Right(S, 129 - Man)
            End If

            C = Left(A, 1)

            Result = CodeString & StringToHex(C)
            CodeString = Result

            ResultSpaces = CodeSpaces & C
            CodeSpaces = ResultSpaces

        Next

        S = CodifyString(CodeString)

        WriteSecureString = "{" & S & "}"

    End Function

    Public Function ReadSecureString(SecureString As String) As String

        Dim ReadValue, Result As String

        ReadSecureString = Nothing

        If SecureString = Nothing Then Exit Function
        If Left(SecureString, 1) <> "{" Then Exit Function
        If Right(SecureString, 1) <> "}" Then Exit Function
        ' Rejects any input whose length differs from an encoded string's length, before any
        ' decoding is attempted.
        If Len(SecureString) <> LenSecureString() Then Exit Function

        On Error Resume Next

        ReadValue = Nothing
        Dim CodeSpaces As String = Nothing
        Dim ResultSpaces As String
        Dim C As String
        Dim Man As Integer

        S = Right(SecureString, Len(SecureString) - 1)
        S = Left(S, Len(S) - 1)

        ReadValue = DeCodifyString(S)
        S = ReadValue

        ' Consumes the 256 decoded hex digits two at a time, dropping the leading pair from
        ' ReadValue each turn. On the last pair the else branch is skipped, and the loop ends
        ' anyway.
        For Man = Uno To CientoVeintiOcho

            C = Left(ReadValue, Dos)

            ResultSpaces = CodeSpaces & HexToString(C)
            CodeSpaces = ResultSpaces

            If Len(ReadValue) - Dos = Cero Then

                ReadValue = Right(S, Dos)

            Else

                ReadValue = Right(S, Len(ReadValue) - Dos)

            End If

        Next

        ' Keeps only the text before the first Chr(26). For "Prueba", the marker is at position 7
        ' and Left takes 6 characters. An input that itself contains Chr(26) is cut there.
        Result = ToPositionWord(CodeSpaces, EndSecureString(), StringsDirection.ToLeft, False)

        ReadSecureString = Result

    End Function

    Private Function ToPositionWord(TextStrings As String, WordStrings As String, Direction As StringsDirection, Optional IncludedWord As Boolean = True) As String

        On Error Resume Next

        Dim Result As String = Nothing
        Dim Position As Long

        If Direction = StringsDirection.ToLeft Then

            Position = InStr(Uno, TextStrings, WordStrings, CompareMethod.Text)

            If Not (IncludedWord) Then

                ' With a one-character word, subtracting its length drops the word itself. If the
                ' word is absent, Position becomes -1, Left raises an error, and Result stays
                ' Nothing.
                Position = Position - Len(WordStrings)

                Result = Left(TextStrings, CInt(Position))

            Else

                Result = Left(TextStrings, CInt(Position))

            End If

        Else

            If Direction = StringsDirection.ToRight Then

                'Guardamos el string en el nuevo orden.

                TextStrings = StrReverse(TextStrings)

                WordStrings = StrReverse(WordStrings)

                'Comparamos el string.

                Position = InStr(Uno, TextStrings, WordStrings, CompareMethod.Text)

                If Not (IncludedWord) Then

                    Position = Position - Len(WordStrings)

                    Result = StrReverse(Left(TextStrings, CInt(Position)))

                Else

                    Result = StrReverse(Left(TextStrings, CInt(Position)))

                End If

            End If

        End If

        ToPositionWord = Result

    End Function

    Private Function EndSecureString() As String
        EndSecureString = Chr(26)
    End Function

    ''' <summary>
    ''' Adds offsets 2, 4, …, 126 to successive characters, then restarts at 2, so the cycle is 63
    ''' characters long. For example, "4" (52) plus 2 becomes "6".
    ''' </summary>
    Public Function CodifyString(StringToCodify As String) As String

        Dim Result As String = Nothing
        S = StringToCodify

        Code = 2

        For Man = 1 To Len(StringToCodify)
            C = Left(S, Uno)
            Result = Result & SumaStrings(C, Chr(Code))

            Code = Code + 2

            ' Resets the offset when it reaches 128 and lets the application process pending
            ' messages once per cycle.
            If Code = CientoVeintiOcho Then Code = 2 : My.Application.DoEvents()

            S = Right(StringToCodify, CInt(Len(StringToCodify) - Man))
        Next

        CodifyString = Result

    End Function

    ''' <summary>
    ''' Mirrors CodifyString with the same offset sequence, subtracting instead of adding, so the
    ''' two must stay in step.
    ''' </summary>
    Public Function DeCodifyString(StringToCodify As String) As String

        Dim CodeSpaces As String = Nothing
        S = StringToCodify

        Code = Dos

        For Man = Uno To Len(StringToCodify)
            C = Left(S, Uno)
            CodeSpaces = CodeSpaces & RestaStrings(C, Chr(Code))

            Code = Code + Dos

            If Code = CientoVeintiOcho Then Code = Dos : My.Application.DoEvents()

            S = Right(StringToCodify, CInt(Len(StringToCodify) - Man))
        Next

        DeCodifyString = CodeSpaces

    End Function

    Private Function SumaStrings(Char1 As String, Char2 As String) As String

        If Char1 = Nothing Or Char2 = Nothing Then SumaStrings = Nothing : Exit Function
        On Error Resume Next

        Dim C1, C2, Resultado As Integer

        If Len(Char1) = Uno Then
            C1 = Asc(Char1)
        Else
            C1 = Asc(Left(Char1, Uno))
        End If

        If Len(Char2) = Uno Then
            C2 = Asc(Char2)
        Else
            C2 = Asc(Left(Char2, Uno))
        End If

        Resultado = C1 + C2

        ' Wraps the sum into 0 to 255 so that RestaStrings can invert it.
        If Resultado > 255 Then Resultado = Resultado - 256

        SumaStrings = Chr(Resultado)

    End Function

    Private Function RestaStrings(Char1 As String, Char2 As String) As String

        If Char1 = Nothing Or Char2 = Nothing Then RestaStrings = Nothing : Exit Function
        On Error Resume Next

        Dim C1, C2, Resultado As Integer

        If Len(Char1) = Uno Then
            C1 = Asc(Char1)
        Else
            C1 = Asc(Left(Char1, Uno))
        End If

        If Len(Char2) = Uno Then
            C2 = Asc(Char2)
        Else
            C2 = Asc(Left(Char2, Uno))
        End If

        Resultado = C1 - C2

        ' Wraps negative differences back into 0 to 255, undoing the wrap in SumaStrings.
        If Resultado < Cero Then Resultado = Resultado + 256

        RestaStrings = Chr(Resultado)

    End Function

    Public Function StringToHex(ByRef CharToHex As String) As String

        If CharToHex = Nothing Then Application.DoEvents() : StringToHex = CharToHex : Exit Function

        On Error Resume Next

        Dim CodeChar As String

        If Len(CharToHex) > 1 Then CodeChar = Left(CharToHex, 1) Else CodeChar = CharToHex

        StringToHex = Hex(Asc(CodeChar))

        ' Pads to two digits, so Chr(10) gives "0A" and every character takes exactly two hex
        ' characters.
        If Len(StringToHex) = Uno Then StringToHex = "0" & StringToHex

    End Function

    Public Function HexToString(ByRef HexCode As String) As String

        If HexCode = Nothing Then HexToString = HexCode : Exit Function

        On Error Resume Next

        Dim CodeChar As String

        If Len(HexCode) = Uno Then CodeChar = "0" & HexCode Else CodeChar = Left(HexCode, Dos)

        ' Finds the character by trying each code from 0 to 255 until its hex form matches. If
        ' none matches, the result stays Nothing.
        For A As Integer = Cero To 255
            Dim B As String = StringToHex(Chr(A))
            If CodeChar = B Then HexToString = Chr(A) : Exit For
        Next

    End Function

End Module
