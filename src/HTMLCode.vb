' Builds HTML markup as plain strings. Each public function returns one fragment, such as a
' heading, paragraph, link, image, line break, centering tag or table, and callers concatenate the
' fragments, wrap them with HTMLBodyCode and HTMLHeadCode, and pass the results to HTMLPage for a
' full document. No state is shared, and every function reads only its arguments. Values are
' spliced in verbatim, so text that must not be read as markup has to be encoded by the caller
' first. HTMLTableCode renders MFSFileDataSheetsColumn data by turning each element of its Column
' array into a table row. CalcularDNI sits beside these and maps a 7- or 8-character number string
' to an entry of a fixed 23-entry table.
Imports Photo_Ordered.MFS
Module HTMLCode
    ''' <summary>
    ''' Heading levels for HTMLLabelH. Each member produces the tag of the same name.
    ''' </summary>
    Public Enum HTMLLabelsHTypes
        H1
        H2
        H3
        H4
        H5
        H6
    End Enum
    ''' <summary>
    ''' Background modes for HTMLBodyCode. NoneRepeat writes no-repeat, RepeatVertical writes
    ''' repeat-y, RepeatHorizontal writes repeat-x and Repeat writes repeat.
    ''' </summary>
    Public Enum HTMLBodyRepeatBackground
        NoneRepeat
        RepeatVertical
        RepeatHorizontal
        Repeat
    End Enum
    ''' <summary>
    ''' Caption sides for HTMLTableCode, written as the align attribute of the caption element (top,
    ''' left, bottom or right).
    ''' </summary>
    Public Enum HTMLTableCaptionPosition
        ToLeft
        ToRight
        ToTop
        ToBottom
    End Enum
    ''' <summary>
    ''' Horizontal cell alignment for HTMLTableCode. Every member is written as the lowercase align
    ''' value left, right or center.
    ''' </summary>
    Public Enum HTMLTableAlignPositionHorizontal
        ToLeft
        ToRight
        ToCenter
    End Enum
    ''' <summary>
    ''' Vertical cell alignment for HTMLTableCode. ToCenter becomes valign="middle" in head and foot
    ''' cells but valign="center" in body cells.
    ''' </summary>
    Public Enum HTMLTableAlignPositionVertical
        ToTop
        ToBottom
        ToCenter
    End Enum
    ''' <summary>
    ''' Returns either an error sentence or a two-character string made of a hyphen and a letter,
    ''' picked by the number modulo 23. Callers can tell the two apart because a result always
    ''' starts with "-" and the error text starts with "ERROR". The error is returned as a value,
    ''' not thrown.
    ''' </summary>
    Public Function CalcularDNI(ByVal Num As String) As String
        ' Len counts characters, not digits, so a sign or decimal point uses up length. Len of
        ' Nothing is 0, so a Nothing argument gets the error text. Both comparisons are always
        ' evaluated, because Or does not short-circuit.
        If Len(Num) < 7 Or Len(Num) > 8 Then
            Return "ERROR : el DNI deve de tener 7 o 8 numeros"
        End If
        ' CDbl parses with the current culture, and there is no error handler here. Text of the
        ' right length that is not numeric therefore raises an exception to the caller instead of
        ' returning the error string.
        Dim Num2 As Double = CDbl(Num)
        ' Fix drops any fractional part and Math.Abs drops a sign, so the remainder is always
        ' between 0 and 22. Example: "12345678" gives 12345678 - 23 * 536768 = 14, which selects
        ' "-Z". Because of the Abs, "-1234567" gives the same index as "1234567".
        Dim Total As Integer = CInt(Math.Abs(Fix(Num2)) Mod 23)
        ' The table has one slot for every possible remainder from 0 to 22, so the index cannot
        ' fall outside it. Each entry keeps its leading hyphen in the returned value.
        Dim ArrayLetras(0 To 22) As String
        ArrayLetras(0) = "-T"
        ArrayLetras(1) = "-R"
        ArrayLetras(2) = "-W"
        ArrayLetras(3) = "-A"
        ArrayLetras(4) = "-G"
        ArrayLetras(5) = "-M"
        ArrayLetras(6) = "-Y"
        ArrayLetras(7) = "-F"
        ArrayLetras(8) = "-P"
        ArrayLetras(9) = "-D"
        ArrayLetras(10) = "-X"
        ArrayLetras(11) = "-B"
        ArrayLetras(12) = "-N"
        ArrayLetras(13) = "-J"
        ArrayLetras(14) = "-Z"
        ArrayLetras(15) = "-S"
        ArrayLetras(16) = "-Q"
        ArrayLetras(17) = "-V"
        ArrayLetras(18) = "-H"
        ArrayLetras(19) = "-L"
        ArrayLetras(20) = "-C"
        ArrayLetras(21) = "-K"
        ArrayLetras(22) = "-E"
        Return ArrayLetras(Total)

    End Function
    ''' <summary>
    ''' Opening centering tag. It must be paired with HTMLCenterCodeEnd around the content to be
    ''' centered.
    ''' </summary>
    Public Function HTMLCenterCodeStart() As String
        Return "<CENTER>"
    End Function
    ''' <summary>
    ''' Closing tag matching HTMLCenterCodeStart.
    ''' </summary>
    Public Function HTMLCenterCodeEnd() As String
        Return "</CENTER>"
    End Function
    ''' <summary>
    ''' The title element is placed directly after &lt;HTML&gt;, ahead of HeadCode, and is not
    ''' inside any head element. HeadCode and BodyCode are inserted as given, so they should already
    ''' be wrapped by HTMLHeadCode and HTMLBodyCode. A Nothing title concatenates as empty and
    ''' yields an empty title element.
    ''' </summary>
    Public Function HTMLPage(ByVal HeadCode As String, ByVal BodyCode As String, Optional ByVal TituloDocumento As String = Nothing) As String
        Return "<HTML>" & vbNewLine & HTMLTitleCode(TituloDocumento) & vbNewLine & HeadCode & vbNewLine & BodyCode & vbNewLine & "</HTML>"
    End Function
    ''' <summary>
    ''' Wraps already-built head text in head tags, with line breaks on both sides of the content.
    ''' </summary>
    Public Function HTMLHeadCode(ByVal HeadCode As String) As String
        Return "<head>" & vbNewLine & HeadCode & vbNewLine & "</head>"
    End Function
    ''' <summary>
    ''' Wraps body content in a body tag. A background image, when given, is written both as the
    ''' background attribute and as an inline background-repeat style chosen by RepeatMode.
    ''' </summary>
    Public Function HTMLBodyCode(ByVal BodyCode As String, Optional ByVal BackGroundImage As String = Nothing, Optional ByVal RepeatMode As HTMLBodyRepeatBackground = HTMLBodyRepeatBackground.NoneRepeat) As String

        ' Any runtime error in this function is ignored. The result is then whatever was last
        ' assigned to the function name, which is Nothing if no branch had run yet.
        On Error Resume Next
        ' Comparing a String to Nothing with = treats "" as equal to Nothing, so both an omitted
        ' image and an empty string produce a plain body tag.
        If BackGroundImage = Nothing Then
            HTMLBodyCode = "<body>" & vbNewLine & BodyCode & vbNewLine & "</body>"
        Else
            ' The four branches differ only in the background-repeat value. Note that
            ' RepeatHorizontal maps to repeat-x and RepeatVertical maps to repeat-y.
            Select Case RepeatMode

                Case HTMLBodyRepeatBackground.NoneRepeat
                    ' Example: BackGroundImage "fondo.jpg" with NoneRepeat gives <body
                    ' background="fondo.jpg" style="background-repeat:no-repeat">, followed by the
                    ' content and </body>.
                    HTMLBodyCode = "<body background=" & Chr(34) & BackGroundImage & Chr(34) & " style=" & Chr(34) & "background-repeat:no-repeat" & Chr(34) & ">" & vbNewLine & BodyCode & vbNewLine & "</body>"
                Case HTMLBodyRepeatBackground.RepeatHorizontal
                    HTMLBodyCode = "<body background=" & Chr(34) & BackGroundImage & Chr(34) & " style=" & Chr(34) & "background-repeat:repeat-x" & Chr(34) & ">" & vbNewLine & BodyCode & vbNewLine & "</body>"
                Case HTMLBodyRepeatBackground.RepeatVertical
                    HTMLBodyCode = "<body background=" & Chr(34) & BackGroundImage & Chr(34) & " style=" & Chr(34) & "background-repeat:repeat-y" & Chr(34) & ">" & vbNewLine & BodyCode & vbNewLine & "</body>"
                Case HTMLBodyRepeatBackground.Repeat
                    HTMLBodyCode = "<body background=" & Chr(34) & BackGroundImage & Chr(34) & " style=" & Chr(34) & "background-repeat:repeat" & Chr(34) & ">" & vbNewLine & BodyCode & vbNewLine & "</body>"

                ' A RepeatMode value outside the four members lands here. Nothing is assigned, so
                ' the function returns Nothing even though an image was supplied.
                Case Else
            End Select
        End If


    End Function
    ''' <summary>
    ''' Builds an anchor element in one of four forms, depending on whether a style is given and
    ''' whether the link opens in a new window. The address, link text and style are inserted
    ''' unchanged.
    ''' </summary>
    Public Function HTMLLinkCode(ByVal DireccionLink As String, ByVal TextCodeLink As String, Optional ByVal StyleTextCode As String = "", Optional ByVal LinkInNewPage As Boolean = False) As String
        ' The "" default compares equal to Nothing, so omitting StyleTextCode and passing an empty
        ' string both take this branch without a style attribute.
        If StyleTextCode = Nothing Then
            If LinkInNewPage Then
                ' Example: ("a.htm", "Go", , True) gives <a href="a.htm" target="_blank">Go</a>.
                Return "<a href=" & Chr(34) & DireccionLink & Chr(34) & " target=" & Chr(34) & "_blank" & Chr(34) & ">" & TextCodeLink & "</a>"
            Else
                ' Without a new window the output keeps a space before the closing bracket, as in
                ' <a href="a.htm" >Go</a>.
                Return "<a href=" & Chr(34) & DireccionLink & Chr(34) & Space(1) & ">" & TextCodeLink & "</a>"
            End If
        Else
            If LinkInNewPage Then
                ' The style attribute comes before target. The doubled space this leaves before
                ' target has no effect on how HTML is read.
                Return "<a href=" & Chr(34) & DireccionLink & Chr(34) & Space(1) & "style=" & Chr(34) & StyleTextCode & Chr(34) & Space(1) & " target=" & Chr(34) & "_blank" & Chr(34) & ">" & TextCodeLink & "</a>"
            Else
                Return "<a href=" & Chr(34) & DireccionLink & Chr(34) & Space(1) & "style=" & Chr(34) & StyleTextCode & Chr(34) & Space(1) & ">" & TextCodeLink & "</a>"
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds an img tag. A width or height of 0 means the attribute is left out, and a positive
    ''' value is written with a px suffix inside the attribute.
    ''' </summary>
    Public Function HTMLImageCode(ByVal DireccionImagen As String, Optional ByVal WidthImagenInPixels As Integer = 0, Optional ByVal HeightImagenInPixels As Integer = 0) As String
        Dim ImagenCode As String = Nothing
        ' Only the pair (0, 0) takes this branch. Any other combination goes through the positive
        ' checks below.
        If WidthImagenInPixels = 0 And HeightImagenInPixels = 0 Then
            ImagenCode = "<img src=" & Chr(34) & DireccionImagen & Chr(34) & Space(1) & ">"
        Else
            If WidthImagenInPixels > 0 Then
                If HeightImagenInPixels > 0 Then
                    ' Example: ("a.jpg", 120, 80) gives <img src="a.jpg" width="120px"
                    ' height="80px" >.
                    ImagenCode = "<img src=" & Chr(34) & DireccionImagen & Chr(34) & Space(1) & "width=" & Chr(34) & WidthImagenInPixels & "px" & Chr(34) & Space(1) & "height=" & Chr(34) & HeightImagenInPixels & "px" & Chr(34) & Space(1) & ">"
                Else
                    ' A positive width with a height of 0 or less writes only the width. For
                    ' example, (120, -5) gives width="120px" with no height attribute.
                    ImagenCode = "<img src=" & Chr(34) & DireccionImagen & Chr(34) & Space(1) & "width=" & Chr(34) & WidthImagenInPixels & "px" & Chr(34) & Space(1) & ">"
                End If
            Else
                ' When the width is 0 or less, only a positive height is written. A negative width
                ' with a height of 0 matches no branch, and the function then returns Nothing.
                If HeightImagenInPixels > 0 Then
                    ImagenCode = "<img src=" & Chr(34) & DireccionImagen & Chr(34) & Space(1) & "height=" & Chr(34) & HeightImagenInPixels & "px" & Chr(34) & Space(1) & ">"
                End If
            End If
        End If
        Return ImagenCode
    End Function
    ''' <summary>
    ''' Wraps the text in title tags. Nothing concatenates as an empty string, so the result is
    ''' never Nothing.
    ''' </summary>
    Public Function HTMLTitleCode(ByVal TituloDocumento As String) As String
        Return "<title>" & TituloDocumento & "</title>"
    End Function
    ''' <summary>
    ''' Builds a heading of the level chosen by TipoEtiquetaH, with an optional inline style. The
    ''' opening tag name is uppercase and the closing one lowercase, which still match because HTML
    ''' tag names ignore case.
    ''' </summary>
    Public Function HTMLLabelH(ByVal TextoEtiquetaH As String, Optional ByVal TextoStyleCode As String = Nothing, Optional ByVal TipoEtiquetaH As HTMLLabelsHTypes = HTMLLabelsHTypes.H1) As String
        Dim ReturnString As String = Nothing
        ' The six cases are identical apart from the digit. A value outside H1 to H6 matches none
        ' of them and leaves ReturnString as Nothing.
        Select Case TipoEtiquetaH
            Case HTMLLabelsHTypes.H1
                ' An empty style string compares equal to Nothing, so "" produces a heading with
                ' no style attribute.
                If TextoStyleCode = Nothing Then
                    ReturnString = "<H1>" & TextoEtiquetaH & "</h1>"
                Else
                    ' Example: ("Fotos", "color:red", H1) gives <H1 style="color:red" >Fotos</h1>.
                    ReturnString = "<H1 style=" & Chr(34) & TextoStyleCode & Chr(34) & " >" & TextoEtiquetaH & "</h1>"
                End If
            Case HTMLLabelsHTypes.H2
                If TextoStyleCode = Nothing Then
                    ReturnString = "<H2>" & TextoEtiquetaH & "</h2>"
                Else
                    ReturnString = "<H2 style=" & Chr(34) & TextoStyleCode & Chr(34) & " >" & TextoEtiquetaH & "</h2>"
                End If
            Case HTMLLabelsHTypes.H3
                If TextoStyleCode = Nothing Then
                    ReturnString = "<H3>" & TextoEtiquetaH & "</h3>"
                Else
                    ReturnString = "<H3 style=" & Chr(34) & TextoStyleCode & Chr(34) & " >" & TextoEtiquetaH & "</h3>"
                End If
            Case HTMLLabelsHTypes.H4
                If TextoStyleCode = Nothing Then
                    ReturnString = "<H4>" & TextoEtiquetaH & "</h4>"
                Else
                    ReturnString = "<H4 style=" & Chr(34) & TextoStyleCode & Chr(34) & " >" & TextoEtiquetaH & "</h4>"
                End If
            Case HTMLLabelsHTypes.H5
                If TextoStyleCode = Nothing Then
                    ReturnString = "<H5>" & TextoEtiquetaH & "</h5>"
                Else
                    ReturnString = "<H5 style=" & Chr(34) & TextoStyleCode & Chr(34) & " >" & TextoEtiquetaH & "</h5>"
                End If
            Case HTMLLabelsHTypes.H6
                If TextoStyleCode = Nothing Then
                    ReturnString = "<H6>" & TextoEtiquetaH & "</h6>"
                Else
                    ReturnString = "<H6 style=" & Chr(34) & TextoStyleCode & Chr(34) & " >" & TextoEtiquetaH & "</h6>"
                End If
        End Select
        Return ReturnString
    End Function
    ''' <summary>
    ''' Builds a paragraph element with an optional inline style, following the same rules as
    ''' HTMLLabelH. The parameter named TextoEtiquetaH carries the paragraph text.
    ''' </summary>
    Public Function HTMLLabelP(ByVal TextoEtiquetaH As String, Optional ByVal TextoStyleCode As String = Nothing) As String
        Dim ReturnString As String = Nothing
        ' Nothing and "" both count as no style here.
        If TextoStyleCode = Nothing Then
            ReturnString = "<P>" & TextoEtiquetaH & "</P>"
        Else
            ' Example: ("Hola", "margin:0") gives <P style="margin:0" >Hola</P>.
            ReturnString = "<P style=" & Chr(34) & TextoStyleCode & Chr(34) & " >" & TextoEtiquetaH & "</P>"
        End If
        Return ReturnString
    End Function
    ''' <summary>
    ''' Returns a single line-break tag. It has no closing counterpart.
    ''' </summary>
    Public Function HTMLSaltodeLinea() As String
        Return "<br>"
    End Function
    ''' <summary>
    ''' Returns one table as text: an opening table tag with a border and an optional pixel size, an
    ''' optional caption, then TFOOT, THEAD and TBODY sections in that order, and finally the
    ''' closing tag. Each section is built from the Column array of its argument. Every element of a
    ''' Column array becomes one &lt;tr&gt;, and every entry of that element's Item becomes one
    ''' cell: &lt;th&gt; in the foot and head, &lt;td&gt; in the body. Each section has its own
    ''' horizontal and vertical alignment, applied to every cell it writes.
    ''' </summary>
    Public Function HTMLTableCode(ByRef ObjetosBodyTabla As MFSFileDataSheetsColumn, ByRef ObjetosHeadTabla As MFSFileDataSheetsColumn, ByRef ObjetosFootTabla As MFSFileDataSheetsColumn, Optional ByVal AlineacionBodyH As HTMLTableAlignPositionHorizontal = HTMLTableAlignPositionHorizontal.ToCenter, Optional ByVal AlineacionBodyV As HTMLTableAlignPositionVertical = HTMLTableAlignPositionVertical.ToCenter, Optional ByVal AlineacionHeadH As HTMLTableAlignPositionHorizontal = HTMLTableAlignPositionHorizontal.ToCenter, Optional ByVal AlineacionHeadV As HTMLTableAlignPositionVertical = HTMLTableAlignPositionVertical.ToCenter, Optional ByVal AlineacionFootH As HTMLTableAlignPositionHorizontal = HTMLTableAlignPositionHorizontal.ToCenter, Optional ByVal AlineacionFootV As HTMLTableAlignPositionVertical = HTMLTableAlignPositionVertical.ToCenter, Optional ByVal TituloTabla As String = "", Optional ByVal PosicionTituloTabla As HTMLTableCaptionPosition = HTMLTableCaptionPosition.ToTop, Optional ByVal WidthTabla As Integer = 0, Optional ByVal HeightTabla As Integer = 0, Optional ByVal BorderTabla As Integer = 1) As String
        ' A section whose Column array is Nothing is left out. Other runtime errors do not leave
        ' this function. Execution continues with the next statement, and the text accumulated so
        ' far in the function's own name is what gets returned.
        On Error Resume Next
        ' One loop counter is shared by all three sections. Every For loop resets it, so no
        ' section depends on the value another left behind.
        Dim i As Integer
        ' Size rules follow HTMLImageCode: both 0 leaves width and height out, a positive value is
        ' written with a px suffix, and a value of 0 or less is omitted. When neither value is
        ' positive but they are not both zero, for example width -1 and height 0, no branch runs
        ' and no opening table tag is written. The closing tag is still appended at the end.
        If WidthTabla = 0 And HeightTabla = 0 Then
            ' BorderTabla is written exactly as given, so 0 produces border="0" instead of leaving
            ' the attribute out.
            HTMLTableCode = "<table border=" & Chr(34) & BorderTabla & Chr(34) & " >" & vbNewLine
        Else
            If WidthTabla > 0 Then
                If HeightTabla > 0 Then
                    HTMLTableCode = "<table border=" & Chr(34) & BorderTabla & Chr(34) & Space(1) & "width=" & Chr(34) & WidthTabla & "px" & Chr(34) & Space(1) & "height=" & Chr(34) & HeightTabla & "px" & Chr(34) & " > " & vbNewLine
                Else
                    HTMLTableCode = "<table border=" & Chr(34) & BorderTabla & Chr(34) & Space(1) & "width=" & Chr(34) & WidthTabla & "px" & Chr(34) & " > " & vbNewLine
                End If
            Else
                If HeightTabla > 0 Then
                    HTMLTableCode = "<table border=" & Chr(34) & BorderTabla & Chr(34) & Space(1) & "height=" & Chr(34) & HeightTabla & "px" & Chr(34) & " > " & vbNewLine
                End If
            End If
        End If
        ' An empty TituloTabla compares equal to Nothing, so the "" default adds no caption. Any
        ' other text adds one caption element whose align value comes from PosicionTituloTabla.
        If TituloTabla = Nothing Then
        Else
            Select Case PosicionTituloTabla
                Case HTMLTableCaptionPosition.ToTop
                    HTMLTableCode &= "<caption align=" & Chr(34) & "top" & Chr(34) & ">" & TituloTabla & "</caption>" & vbNewLine
                Case HTMLTableCaptionPosition.ToLeft
                    HTMLTableCode &= "<caption align=" & Chr(34) & "left" & Chr(34) & ">" & TituloTabla & "</caption>" & vbNewLine
                Case HTMLTableCaptionPosition.ToBottom
                    HTMLTableCode &= "<caption align=" & Chr(34) & "bottom" & Chr(34) & ">" & TituloTabla & "</caption>" & vbNewLine
                Case HTMLTableCaptionPosition.ToRight
                    HTMLTableCode &= "<caption align=" & Chr(34) & "right" & Chr(34) & ">" & TituloTabla & "</caption>" & vbNewLine
            End Select
        End If
        ' The foot section is written before THEAD and TBODY, so moving these blocks changes the
        ' section order in the output. A Column array with upper bound 0 (one element) is skipped
        ' as if empty. The row loops stop at UBound - 1, so the element at the top index is never
        ' rendered. For example, with UBound 3, rows 0, 1 and 2 are written and element 3 is not.
        If Not ObjetosFootTabla.Column Is Nothing AndAlso UBound(ObjetosFootTabla.Column) > 0 Then

            HTMLTableCode &= vbNewLine & "<TFOOT>" & vbNewLine
            ' Vertical alignment picks the outer case and horizontal alignment the inner one. The
            ' nine branches differ only in their align and valign strings. An alignment value
            ' outside the listed members matches no case and leaves an empty TFOOT element.
            Select Case AlineacionFootV
                Case HTMLTableAlignPositionVertical.ToCenter
                    Select Case AlineacionFootH
                        Case HTMLTableAlignPositionHorizontal.ToCenter
                            For i = 0 To UBound(ObjetosFootTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                ' Each entry of Item is read as a String and placed between the
                                ' cell tags unchanged.
                                For Each strValue As String In ObjetosFootTabla.Column(i).Item
                                    ' Foot cells write vertical centering as valign="middle".
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "center" & Chr(34) & Space(1) & "valign=" & Chr(34) & "middle" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToLeft
                            For i = 0 To UBound(ObjetosFootTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosFootTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "left" & Chr(34) & Space(1) & "valign=" & Chr(34) & "middle" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToRight
                            For i = 0 To UBound(ObjetosFootTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosFootTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "right" & Chr(34) & Space(1) & "valign=" & Chr(34) & "middle" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                    End Select
                ' Top alignment: the same three horizontal variants, each with valign="top".
                Case HTMLTableAlignPositionVertical.ToTop
                    Select Case AlineacionFootH
                        Case HTMLTableAlignPositionHorizontal.ToCenter
                            For i = 0 To UBound(ObjetosFootTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosFootTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "center" & Chr(34) & Space(1) & "valign=" & Chr(34) & "top" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToLeft
                            For i = 0 To UBound(ObjetosFootTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosFootTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "left" & Chr(34) & Space(1) & "valign=" & Chr(34) & "top" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToRight
                            For i = 0 To UBound(ObjetosFootTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosFootTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "right" & Chr(34) & Space(1) & "valign=" & Chr(34) & "top" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                    End Select
                ' Bottom alignment: the same three horizontal variants, each with valign="bottom".
                Case HTMLTableAlignPositionVertical.ToBottom
                    Select Case AlineacionFootH
                        Case HTMLTableAlignPositionHorizontal.ToCenter
                            For i = 0 To UBound(ObjetosFootTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosFootTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "center" & Chr(34) & Space(1) & "valign=" & Chr(34) & "bottom" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToLeft
                            For i = 0 To UBound(ObjetosFootTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosFootTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "left" & Chr(34) & Space(1) & "valign=" & Chr(34) & "bottom" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToRight
                            For i = 0 To UBound(ObjetosFootTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosFootTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "right" & Chr(34) & Space(1) & "valign=" & Chr(34) & "bottom" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                    End Select
            End Select
            ' The closing foot tag is appended even when no alignment branch wrote a row.
            HTMLTableCode &= vbNewLine & "</TFOOT>"


        End If

        ' The head section follows the same rules as the foot: it is skipped when Column is
        ' Nothing or has upper bound 0, and the top element of the array is left out. It is
        ' written after TFOOT.
        If Not ObjetosHeadTabla.Column Is Nothing AndAlso UBound(ObjetosHeadTabla.Column) > 0 Then
            HTMLTableCode &= vbNewLine & "<THEAD>" & vbNewLine
            Select Case AlineacionHeadV
                ' Head cells are <th> elements, and centered ones use valign="middle", exactly
                ' like the foot.
                Case HTMLTableAlignPositionVertical.ToCenter
                    Select Case AlineacionHeadH
                        Case HTMLTableAlignPositionHorizontal.ToCenter
                            For i = 0 To UBound(ObjetosHeadTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosHeadTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "center" & Chr(34) & Space(1) & "valign=" & Chr(34) & "middle" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToLeft
                            For i = 0 To UBound(ObjetosHeadTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosHeadTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "left" & Chr(34) & Space(1) & "valign=" & Chr(34) & "middle" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToRight
                            For i = 0 To UBound(ObjetosHeadTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosHeadTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "right" & Chr(34) & Space(1) & "valign=" & Chr(34) & "middle" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                    End Select
                Case HTMLTableAlignPositionVertical.ToTop
                    Select Case AlineacionHeadH
                        Case HTMLTableAlignPositionHorizontal.ToCenter
                            For i = 0 To UBound(ObjetosHeadTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosHeadTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "center" & Chr(34) & Space(1) & "valign=" & Chr(34) & "top" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToLeft
                            For i = 0 To UBound(ObjetosHeadTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosHeadTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "left" & Chr(34) & Space(1) & "valign=" & Chr(34) & "top" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToRight
                            For i = 0 To UBound(ObjetosHeadTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosHeadTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "right" & Chr(34) & Space(1) & "valign=" & Chr(34) & "top" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                    End Select
                Case HTMLTableAlignPositionVertical.ToBottom
                    Select Case AlineacionHeadH
                        Case HTMLTableAlignPositionHorizontal.ToCenter
                            For i = 0 To UBound(ObjetosHeadTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosHeadTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "center" & Chr(34) & Space(1) & "valign=" & Chr(34) & "bottom" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToLeft
                            For i = 0 To UBound(ObjetosHeadTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosHeadTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "left" & Chr(34) & Space(1) & "valign=" & Chr(34) & "bottom" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToRight
                            For i = 0 To UBound(ObjetosHeadTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosHeadTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<th align=" & Chr(34) & "right" & Chr(34) & Space(1) & "valign=" & Chr(34) & "bottom" & Chr(34) & Space(1) & ">" & strValue & "</th>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                    End Select
            End Select
            ' Closes the head section whether or not any rows were written inside it.
            HTMLTableCode &= vbNewLine & "</THEAD>"


        End If
        ' The body section is written last and follows the same skip and row-count rules as head
        ' and foot. Unlike those sections, its cells are <td> elements.
        If Not ObjetosBodyTabla.Column Is Nothing AndAlso UBound(ObjetosBodyTabla.Column) > 0 Then
            HTMLTableCode &= vbNewLine & "<TBODY>" & vbNewLine

            ' The body branches mirror the head and foot branches, but each body cell is wrapped
            ' in td tags.
            Select Case AlineacionBodyV
                Case HTMLTableAlignPositionVertical.ToCenter
                    Select Case AlineacionBodyH
                        Case HTMLTableAlignPositionHorizontal.ToCenter
                            For i = 0 To UBound(ObjetosBodyTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosBodyTabla.Column(i).Item
                                    ' Body cells write vertical centering as valign="center",
                                    ' while the head and foot branches write "middle" for the same
                                    ' ToCenter member. Changing one does not change the other.
                                    HTMLTableCode &= vbNewLine & "<td align=" & Chr(34) & "center" & Chr(34) & Space(1) & "valign=" & Chr(34) & "center" & Chr(34) & Space(1) & ">" & strValue & "</td>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToLeft
                            For i = 0 To UBound(ObjetosBodyTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosBodyTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<td align=" & Chr(34) & "left" & Chr(34) & Space(1) & "valign=" & Chr(34) & "center" & Chr(34) & Space(1) & ">" & strValue & "</td>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToRight
                            For i = 0 To UBound(ObjetosBodyTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosBodyTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<td align=" & Chr(34) & "right" & Chr(34) & Space(1) & "valign=" & Chr(34) & "center" & Chr(34) & Space(1) & ">" & strValue & "</td>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                    End Select
                ' Top-aligned body cells write valign="top", the same as the head and foot.
                Case HTMLTableAlignPositionVertical.ToTop
                    Select Case AlineacionBodyH
                        Case HTMLTableAlignPositionHorizontal.ToCenter
                            For i = 0 To UBound(ObjetosBodyTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosBodyTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<td align=" & Chr(34) & "center" & Chr(34) & Space(1) & "valign=" & Chr(34) & "top" & Chr(34) & Space(1) & ">" & strValue & "</td>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToLeft
                            For i = 0 To UBound(ObjetosBodyTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosBodyTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<td align=" & Chr(34) & "left" & Chr(34) & Space(1) & "valign=" & Chr(34) & "top" & Chr(34) & Space(1) & ">" & strValue & "</td>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToRight
                            For i = 0 To UBound(ObjetosBodyTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosBodyTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<td align=" & Chr(34) & "right" & Chr(34) & Space(1) & "valign=" & Chr(34) & "top" & Chr(34) & Space(1) & ">" & strValue & "</td>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                    End Select
                ' Bottom-aligned body cells write valign="bottom".
                Case HTMLTableAlignPositionVertical.ToBottom
                    Select Case AlineacionBodyH
                        Case HTMLTableAlignPositionHorizontal.ToCenter
                            For i = 0 To UBound(ObjetosBodyTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosBodyTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<td align=" & Chr(34) & "center" & Chr(34) & Space(1) & "valign=" & Chr(34) & "bottom" & Chr(34) & Space(1) & ">" & strValue & "</td>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToLeft
                            For i = 0 To UBound(ObjetosBodyTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosBodyTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<td align=" & Chr(34) & "left" & Chr(34) & Space(1) & "valign=" & Chr(34) & "bottom" & Chr(34) & Space(1) & ">" & strValue & "</td>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                        Case HTMLTableAlignPositionHorizontal.ToRight
                            For i = 0 To UBound(ObjetosBodyTabla.Column) - 1
                                HTMLTableCode &= vbNewLine & "<tr>"
                                For Each strValue As String In ObjetosBodyTabla.Column(i).Item
                                    HTMLTableCode &= vbNewLine & "<td align=" & Chr(34) & "right" & Chr(34) & Space(1) & "valign=" & Chr(34) & "bottom" & Chr(34) & Space(1) & ">" & strValue & "</td>"
                                Next
                                HTMLTableCode &= vbNewLine & "</tr>"
                            Next
                    End Select
            End Select
            ' Closes the body section even when the alignment values matched no branch and no rows
            ' were added.
            HTMLTableCode &= vbNewLine & "</TBODY>"


        End If
        ' The closing table tag is always appended. When all three sections are skipped, the
        ' result is just the opening tag, the optional caption and this closing tag.
        HTMLTableCode &= vbNewLine & "</table>" & vbNewLine
    End Function
End Module
