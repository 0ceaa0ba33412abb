''' <summary>
''' Builds an invoice as one HTML page string: the header fields go in first, then one line per
''' article, then the total and the date, each value inserted as given with no encoding.
''' </summary>
Module DatosWeb
    Public Function CrearFactura(ByVal Titulo As String, _
                            ByVal DireccionLogo As String, _
                            ByVal NombreEmpresa As String, _
                            ByVal DireccionEmpresa As String, _
                            ByVal NumeroVenta As String, _
                            ByVal NombreCliente As String, _
                            ByVal FechaFactura As String, _
                            ByVal PrecioTotal As String, _
                            ByRef Articulos As String()) As String


        Dim cadena As String = Nothing


        cadena = "<HTML>" & vbNewLine & "<HEAD>" & vbNewLine & "<TITLE>" & vbNewLine & _
                                    Titulo & _
                                    "</TITLE></HEAD>" & vbNewLine & "<BODY>" & vbNewLine & _
                                    "<IMG SRC=""" & DireccionLogo & """><BR>" & vbNewLine & _
                                    NombreEmpresa & "<BR>" & DireccionEmpresa & "<BR><BR>" & _
                                    "Numero de Venta: " & NumeroVenta & "<BR><BR>" & vbNewLine & "Cliente: " & NombreCliente & "<BR><BR>" & vbNewLine & _
                                    "Listado de Articulos:<BR>"

        ' Each article string becomes its own line ending in a break, in array order; an empty
        ' array leaves the heading with nothing under it.
        For Each articulo As String In Articulos

            cadena = cadena & articulo & "<BR>"
        Next

        ' The amount and then the date close the page, so they always come after the last article
        ' line.
        cadena = cadena & "<BR><BR>" & _
                                    "Importe: " & PrecioTotal & "<BR>" & "<BR>" & _
                                    FechaFactura & "<BR>" & vbNewLine & "</BODY>" & vbNewLine & _
                                    "</HTML>"

        Return cadena
    End Function
End Module
