''' <summary>
''' Builds HTML fragments as strings by wrapping caller text in fixed tags, and converts between
''' Color values and seven-character "#RRGGBB" codes. The functions share no state and can be called
''' in any order. Attribute text passed as Opciones is inserted verbatim inside the opening tag. The
''' color functions pass each channel through HexByChar and CharByHex, using Chr and Asc to move
''' between a channel number and a character.
''' </summary>
Module EstructuraHTML

    Enum Alineacion
        ToLeft
        ToRight
        ToCenter
    End Enum

    Function LiniaHorizontal(Optional Opciones As String = Nothing) As String
        ' In VB, comparing a string to Nothing also matches the empty string, so "" and omitted
        ' options both yield a bare tag.
        If Opciones = Nothing Then
            LiniaHorizontal = "<hr>"
        Else
            LiniaHorizontal = "<hr " & Opciones & " >"
        End If
    End Function

    Function SaltoLinia() As String
        SaltoLinia = "<br>"
    End Function

    Function Encabezado(ByVal Texto As String) As String
        ' vbNewLine puts the content on its own line between the opening and closing tags.
        Encabezado = "<head>" & vbNewLine &
                     Texto & vbNewLine &
                     "</head>"
    End Function

    Function Cuerpo(ByVal Texto As String, Optional Opciones As String = Nothing) As String
        If Opciones = Nothing Then
            Cuerpo = "<body>" & vbNewLine &
                     Texto & vbNewLine &
                     "</body>"
        Else
            Cuerpo = "<body " & Opciones & " >" & vbNewLine &
                     Texto & vbNewLine &
                     "</body>"
        End If
    End Function

    ''' <summary>
    ''' Titulo, Parrafo and Texto emit identical div markup and differ only by name.
    ''' </summary>
    Function Titulo(ByVal Texto As String, Optional Opciones As String = Nothing) As String
        If Opciones = Nothing Then
            Titulo = "<div>" & Texto & "</div>"
        Else
            Titulo = "<div " & Opciones & " >" & Texto & "</div>"
        End If
    End Function

    Function Parrafo(ByVal Texto As String, Optional Opciones As String = Nothing) As String
        If Opciones = Nothing Then
            Parrafo = "<div>" & Texto & "</div>"
        Else
            Parrafo = "<div " & Opciones & " >" & Texto & "</div>"
        End If
    End Function

    Function Texto(ByVal TextoContenido As String, Optional Opciones As String = Nothing) As String
        If Opciones = Nothing Then
            Texto = "<div>" & TextoContenido & "</div>"
        Else
            Texto = "<div " & Opciones & " >" & TextoContenido & "</div>"
        End If
    End Function

    Function Link(ByVal Texto As String, ByVal Direccion As String, ByVal Opciones1 As String, Opciones2 As String) As String
        ' Opciones2 and Direccion are joined with no separator, so Opciones2 = "href=" and
        ' Direccion = "x.html" give <a href=x.html >.
        Link = "<div " & Opciones1 & " >" & "<a " & Opciones2 & Direccion & " >" & Texto & "</a></div>"
    End Function

    Function Audio(ByVal Opciones As String) As String
        Audio = "<audio " & Opciones & " ></audio>"
    End Function
    Function Video(ByVal Opciones As String) As String
        Video = "<video " & Opciones & " ></video>"
    End Function
    Function Imagen(ByVal Opciones As String) As String
        Imagen = "<img " & Opciones & " />"
    End Function
    Function IFrame(ByVal Opciones As String) As String
        IFrame = "<iframe " & Opciones & " ></iframe>"
    End Function

    Function ColorHexGetByColor(ByVal EsteColor As Color) As String
        ' If any conversion raises an error, the whole assignment is skipped and the function
        ' returns Nothing.
        On Error Resume Next
        ColorHexGetByColor = "#" & HexByChar(Chr(EsteColor.R)) & HexByChar(Chr(EsteColor.G)) & HexByChar(Chr(EsteColor.B))
    End Function
    Function ColorGetByHexadecimal(ByVal CodigoColor As String) As Color
        ' Any other length or a missing "#" skips parsing and returns the default, empty Color.
        If Left(CodigoColor, 1) = "#" And Len(CodigoColor) = 7 Then
            Err.Clear()
            ' For "#1A2B3C", dropping 1, 3 and 5 leading characters and taking two characters each
            ' time yields the pairs "1A", "2B" and "3C".
            Dim Resto As String = Right(CodigoColor, Len(CodigoColor) - 1)
            Dim Par As String = Left(Resto, 2)
            Dim R As Integer = Asc(CharByHex(Par))
            Resto = Right(CodigoColor, Len(CodigoColor) - 3)
            Par = Left(Resto, 2)
            Dim G As Integer = Asc(CharByHex(Par))
            Resto = Right(CodigoColor, Len(CodigoColor) - 5)
            Par = Left(Resto, 2)
            Dim B As Integer = Asc(CharByHex(Par))
            ' A color is built only when Err.Number is still zero; otherwise the default Color is
            ' returned.
            If Err.Number = 0 Then
                ' Alpha is fixed at 255 because the code carries no alpha pair.
                ColorGetByHexadecimal = Color.FromArgb(255, R, G, B)
            End If
        End If
    End Function

End Module
