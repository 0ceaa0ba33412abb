''' <summary>
''' Edits images for a form, either pixel by pixel with GetPixel and SetPixel or through GDI+ calls
''' such as RotateFlip and DrawImage, and pulls icons out of executable files through shell32 and
''' user32. The public functions that take an Image copy it into the Imagen1 control, change it
''' there and return a clone, so the caller's image is left as it was and Imagen1 keeps the last
''' result. The methods that take a PictureBox read its Image and replace it with a new Bitmap.
''' Every pixel pass shares the fields Largo, Alto, i, j, Matriz and ElColor, so one pass on an
''' instance has to finish before another starts. Icons go from native handles to a copied bitmap,
''' and the handles are then destroyed.
''' </summary>
Public Class Grafics
    'Como recuperar un Icono de un Archivo EXE/DLL/ActiveX (15/12/2005)

    'El siguiente codigo desarrollado en Visual Basic permite extraer un
    'icono de un archivo EXE/DLL/ActiveX de Windows, para esto utilizaremos 
    'una llamada a la API de Windows: ExtractIcon, de la siguiente manera:

    'Declaramos la API en los "Generales" de un formulario:
    Private Declare Function ExtractIconEx Lib "shell32.dll" Alias "ExtractIconExA" (ByVal lpszFile As String, ByVal nIconIndex As Int32, ByRef phiconLarge As IntPtr, ByRef phiconSmall As IntPtr, ByVal nIcons As Int32) As Int32
    ''' <summary>
    ''' Frees an icon handle made by ExtractIconEx; ReturnIcon calls it for both the large and the
    ''' small handle.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
    Private Archivo As String
    ''' <summary>
    ''' Height in pixels of the bitmap the current pass is reading.
    ''' </summary>
    Private Alto As Integer
    ''' <summary>
    ''' Width in pixels of the bitmap the current pass is reading.
    ''' </summary>
    Private Largo As Integer
    ''' <summary>
    ''' Row counter of the pixel loops (the y argument of GetPixel), kept as a field and not a
    ''' local.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' Column counter of the pixel loops (the x argument of GetPixel).
    ''' </summary>
    Private j As Integer
    ''' <summary>
    ''' Pixels read in the current pass. Each pass sizes it for its image and then sets it back to
    ''' an 11 by 11 array.
    ''' </summary>
    Private Matriz(,) As System.Drawing.Color
    ''' <summary>
    ''' Colour of the pixel being processed in the current loop step.
    ''' </summary>
    Private ElColor As System.Drawing.Color
    Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    ''' <summary>
    ''' Crops the picture to NuevoAncho by NuevoAlto, keeping the centre. Example: a 100x80 image
    ''' cropped to 60x40 starts at column (100-60)\2 = 20 and row (80-40)\2 = 20, so source columns
    ''' 20..79 and rows 20..59 become columns 0..59 and rows 0..39 of the new bitmap.
    ''' </summary>
    Public Sub RecortarExteriores(ByVal Imagen As PictureBox, _
    ByVal NuevoAncho As Integer, _
    ByVal NuevoAlto As Integer)
        ' If the new width or height is not smaller than the image's, neither branch changes
        ' anything and the picture stays as it was.
        If (NuevoAncho >= Imagen.Image.Width) Then

        ElseIf (NuevoAlto >= Imagen.Image.Height) Then
            Exit Sub
        Else
            Dim miimagenVieja As New System.Drawing.Bitmap(Imagen.Image)
            Dim miimagenNueva As New System.Drawing.Bitmap(NuevoAncho, NuevoAlto)
            Largo = miimagenVieja.Width
            Alto = miimagenVieja.Height
            ReDim Matriz(NuevoAncho, NuevoAlto)
            Dim X As Integer = 0
            Dim Y As Integer = 0
            ' j walks source columns and X the matching destination column. Integer division (\)
            ' keeps the start on a whole pixel when the size difference is odd.
            For j = (Largo - NuevoAncho) \ 2 To ((Largo - NuevoAncho) \ 2 + NuevoAncho - 1)
                For i = (Alto - NuevoAlto) \ 2 To ((Alto - NuevoAlto) \ 2 + NuevoAlto - 1)
                    Matriz(X, Y) = miimagenVieja.GetPixel(j, i)
                    ElColor = Matriz(X, Y)
                    miimagenNueva.SetPixel(X, Y, ElColor)
                    Y = Y + 1
                Next i
                ' Y goes back to the top row before the next column is copied.
                Y = 0
                X = X + 1
            Next j
            Imagen.Image = Nothing
            Imagen.Image = miimagenNueva
            ReDim Matriz(10, 10)
        End If
    End Sub

    ''' <summary>
    ''' Lightens every pixel by adding 31 to red, green and blue, capped at 255, and writes the
    ''' result into a second copy so that reads always see the original pixels.
    ''' </summary>
    Public Sub FuncionAclarar(ByVal Imagen As PictureBox)
        Dim AzulResult As Byte
        Dim RojoResult As Byte
        Dim VerdeResult As Byte
        Dim miimagen As New System.Drawing.Bitmap(Imagen.Image)
        Dim miimagen2 As New System.Drawing.Bitmap(Imagen.Image)
        Largo = miimagen.Width
        Alto = miimagen.Height
        ' Matriz is indexed (row, column) here, the opposite order from RecortarExteriores.
        ReDim Matriz(Alto, Largo)
        For j = 0 To Largo - 1
            For i = 0 To Alto - 1
                Matriz(i, j) = miimagen.GetPixel(j, i)
                ElColor = Matriz(i, j)
                ElColor = miimagen.GetPixel(j, i)
                ' 224 + 31 = 255, so adding only up to this bound keeps the Byte from overflowing.
                ' Example: R = 200 gives 231, and R = 230 gives 255.
                If (ElColor.R <= 224) Then
                    RojoResult = ElColor.R + 31
                Else
                    RojoResult = 255
                End If
                If (ElColor.G <= 224) Then
                    VerdeResult = ElColor.G + 31
                Else
                    VerdeResult = 255
                End If
                If (ElColor.B <= 224) Then
                    AzulResult = ElColor.B + 31
                Else
                    AzulResult = 255
                End If
                ' FromArgb with three values gives a fully opaque colour, so any transparency in
                ' the source is lost.
                ElColor = Color.FromArgb(RojoResult, VerdeResult, AzulResult)
                miimagen2.SetPixel(j, i, ElColor)
            Next i
        Next j
        Imagen.Image = miimagen2
        ReDim Matriz(10, 10)
    End Sub
    ''' <summary>
    ''' Darkens every pixel by taking 31 from each channel, with 0 as the floor.
    ''' </summary>
    Public Sub FuncionOscurecer(ByVal Imagen As PictureBox)
        Dim AzulResult As Byte
        Dim RojoResult As Byte
        Dim VerdeResult As Byte
        Dim miimagen As New System.Drawing.Bitmap(Imagen.Image)
        Dim miimagen2 As New System.Drawing.Bitmap(Imagen.Image)
        Largo = miimagen.Width
        Alto = miimagen.Height
        ReDim Matriz(Alto, Largo)
        For j = 0 To Largo - 1
            For i = 0 To Alto - 1
                Matriz(i, j) = miimagen.GetPixel(j, i)
                ElColor = Matriz(i, j)
                ElColor = miimagen.GetPixel(j, i)
                ' The check keeps the Byte from going below 0. Example: R = 100 gives 69, and R =
                ' 20 gives 0.
                If (ElColor.R >= 31) Then
                    RojoResult = ElColor.R - 31
                Else
                    RojoResult = 0
                End If
                If (ElColor.G >= 31) Then
                    VerdeResult = ElColor.G - 31
                Else
                    VerdeResult = 0
                End If
                If (ElColor.B >= 31) Then
                    AzulResult = ElColor.B - 31
                Else
                    AzulResult = 0
                End If
                ElColor = Color.FromArgb(RojoResult, VerdeResult, AzulResult)
                miimagen2.SetPixel(j, i, ElColor)
            Next i
        Next j
        Imagen.Image = miimagen2
        ReDim Matriz(10, 10)
    End Sub
    ''' <summary>
    ''' Inverts only the red channel (255 - R) and leaves green and blue as they were.
    ''' </summary>
    Private Sub NegativoRojo(ByVal Imagen As PictureBox)
        Dim miimagen As New System.Drawing.Bitmap(Imagen.Image)
        Dim miimagen2 As New System.Drawing.Bitmap(Imagen.Image)
        Largo = miimagen.Width
        Alto = miimagen.Height
        ReDim Matriz(Alto, Largo)
        For j = 0 To Largo - 1
            For i = 0 To Alto - 1
                Matriz(i, j) = miimagen.GetPixel(j, i)
                ElColor = Matriz(i, j)
                ElColor = Color.FromArgb(255 - ElColor.R, ElColor.G, ElColor.B)
                miimagen2.SetPixel(j, i, ElColor)
            Next i
        Next j
        Imagen.Image = miimagen2
        ReDim Matriz(10, 10)
    End Sub
    ''' <summary>
    ''' Inverts only the green channel.
    ''' </summary>
    Private Sub NegativoVerde(ByVal Imagen As PictureBox)
        Dim miimagen As New System.Drawing.Bitmap(Imagen.Image)
        Dim miimagen2 As New System.Drawing.Bitmap(Imagen.Image)
        Largo = miimagen.Width
        Alto = miimagen.Height
        ReDim Matriz(Alto, Largo)
        For j = 0 To Largo - 1
            For i = 0 To Alto - 1
                Matriz(i, j) = miimagen.GetPixel(j, i)
                ElColor = Matriz(i, j)
                ElColor = Color.FromArgb(ElColor.R, 255 - ElColor.G, ElColor.B)
                miimagen2.SetPixel(j, i, ElColor)
            Next i
        Next j
        Imagen.Image = miimagen2
        ReDim Matriz(10, 10)
    End Sub
    ''' <summary>
    ''' Inverts only the blue channel.
    ''' </summary>
    Private Sub NegativoAzul(ByVal Imagen As PictureBox)
        Dim miimagen As New System.Drawing.Bitmap(Imagen.Image)
        Dim miimagen2 As New System.Drawing.Bitmap(Imagen.Image)
        Largo = miimagen.Width
        Alto = miimagen.Height
        ReDim Matriz(Alto, Largo)
        For j = 0 To Largo - 1
            For i = 0 To Alto - 1
                Matriz(i, j) = miimagen.GetPixel(j, i)
                ElColor = Matriz(i, j)
                ElColor = Color.FromArgb(ElColor.R, ElColor.G, 255 - ElColor.B)
                miimagen2.SetPixel(j, i, ElColor)
            Next i
        Next j
        Imagen.Image = miimagen2
        ReDim Matriz(10, 10)
    End Sub
    ''' <summary>
    ''' Inverts all three channels. Example: (10, 200, 255) becomes (245, 55, 0).
    ''' </summary>
    Private Sub Negativo(ByVal Imagen As PictureBox)
        Dim miimagen As New System.Drawing.Bitmap(Imagen.Image)
        Dim miimagen2 As New System.Drawing.Bitmap(Imagen.Image)
        Largo = miimagen.Width
        Alto = miimagen.Height
        ReDim Matriz(Alto, Largo)
        For j = 0 To Largo - 1
            For i = 0 To Alto - 1
                Matriz(i, j) = miimagen.GetPixel(j, i)
                ElColor = Matriz(i, j)
                ElColor = Color.FromArgb(255 - ElColor.R, 255 - ElColor.G, 255 - ElColor.B)
                miimagen2.SetPixel(j, i, ElColor)
            Next i
        Next j
        Imagen.Image = miimagen2
        ReDim Matriz(10, 10)
    End Sub
    ''' <summary>
    ''' Turns the picture grey by giving all three channels a weighted sum of red, green and blue.
    ''' </summary>
    Private Sub BlancoYNegro(ByVal Imagen As PictureBox)
        Dim GrisResult As Integer
        Dim miimagen As New System.Drawing.Bitmap(Imagen.Image)
        Dim miimagen2 As New System.Drawing.Bitmap(Imagen.Image)
        Largo = miimagen.Width
        Alto = miimagen.Height
        ReDim Matriz(Alto, Largo)
        For j = 0 To Largo - 1
            For i = 0 To Alto - 1
                Matriz(i, j) = miimagen.GetPixel(j, i)
                ElColor = Matriz(i, j)
                ElColor = miimagen.GetPixel(j, i)
                ' The weights add up to 249, not 256, and / divides as a float before the value is
                ' rounded into the Integer. Example: white (255, 255, 255) gives 63495 / 256 ≈
                ' 248.03, so white becomes grey 248.
                GrisResult = (ElColor.R * 70 + ElColor.G * 150 + ElColor.B * 29) / 256
                ElColor = Color.FromArgb(GrisResult, GrisResult, GrisResult)
                miimagen2.SetPixel(j, i, ElColor)
            Next i
        Next j
        Imagen.Image = miimagen2
        ReDim Matriz(10, 10)
    End Sub 'Fin de la funcion Blanco y Negro()
    ''' <summary>
    ''' Runs Negativo on a copy held in Imagen1 and returns a clone, so the returned image and the
    ''' one left in Imagen1 are separate objects.
    ''' </summary>
    Public Function ConvertirNegativo(ByVal Imagen As Image) As Image
        Me.Imagen1.Image = Imagen.Clone

        ' la imagen queda almacenada en el contro imagen1
        Call Negativo(Imagen1) 'Proceso

        Return Imagen1.Image.Clone
    End Function

    ''' <summary>
    ''' Same copy, process and clone steps as ConvertirNegativo, using NegativoRojo.
    ''' </summary>
    Public Function ConvertirNegativoRojo(ByVal Imagen As Image) As Image
        Me.Imagen1.Image = Imagen.Clone

        ' la imagen queda almacenada en el contro imagen1
        Call NegativoRojo(Imagen1) 'Proceso

        Return Imagen1.Image.Clone
    End Function
    Public Function ConvertirNegativoVerde(ByVal Imagen As Image) As Image
        Me.Imagen1.Image = Imagen.Clone

        ' la imagen queda almacenada en el contro imagen1
        Call NegativoVerde(Imagen1) 'Proceso

        Return Imagen1.Image.Clone
    End Function
    Public Function ConvertirNegativoAzul(ByVal Imagen As Image) As Image
        Me.Imagen1.Image = Imagen.Clone

        ' la imagen queda almacenada en el contro imagen1
        Call NegativoAzul(Imagen1) 'Proceso

        Return Imagen1.Image.Clone
    End Function
    ''' <summary>
    ''' Same steps, using BlancoYNegro.
    ''' </summary>
    Public Function ConvertirBlancoYNegro(ByVal Imagen As Image) As Image
        Me.Imagen1.Image = Imagen.Clone

        ' la imagen queda almacenada en el contro imagen1
        Call BlancoYNegro(Imagen1) 'Proceso

        Return Imagen1.Image.Clone
    End Function

    ' Métodos avanzados
    Public Function DuplicarMitadSuperior(ByVal Imagen As PictureBox) As Image

        Dim miimagenVieja As New System.Drawing.Bitmap(Imagen.Image)
        Dim miimagenNueva As New System.Drawing.Bitmap(Imagen.Image)

        Largo = miimagenVieja.Width
        Alto = miimagenVieja.Height

        For j = 0 To (Largo - 1)
            For i = (Alto / 2 - 1) To 0 Step -1
                ElColor = miimagenVieja.GetPixel(j, i)
                miimagenNueva.SetPixel(j, Alto - 1 - i, ElColor)
            Next i
        Next j

        For j = 0 To (Largo - 1)
            For i = 0 To (Alto / 2 - 1)
                ElColor = miimagenVieja.GetPixel(j, i)
                miimagenNueva.SetPixel(j, Alto - 1 - i, ElColor)
            Next i
        Next j

        ' The passed PictureBox gets the new bitmap, and the caller gets a separate clone.
        Imagen.Image = miimagenNueva

        Return Imagen.Image.Clone
    End Function
    ''' <summary>
    ''' Keeps the bottom half and mirrors it over the top: the first loop writes the top rows back
    ''' onto themselves, and the second sets row i from row Alto-1-i. Example: with Alto = 4, row 0
    ''' comes from row 3 and row 1 from row 2.
    ''' </summary>
    Public Function DuplicarMitadInferior(ByVal Imagen As PictureBox) As Image

        Dim miimagenVieja As New System.Drawing.Bitmap(Imagen.Image)
        Dim miimagenNueva As New System.Drawing.Bitmap(Imagen.Image)

        Largo = miimagenVieja.Width
        Alto = miimagenVieja.Height

        For j = 0 To (Largo - 1)
            For i = (Alto / 2 - 1) To 0 Step -1
                ElColor = miimagenVieja.GetPixel(j, i)
                miimagenNueva.SetPixel(j, i, ElColor)
            Next i
        Next j

        For j = 0 To (Largo - 1)
            For i = 0 To (Alto / 2 - 1)
                ElColor = miimagenVieja.GetPixel(j, Alto - 1 - i)
                miimagenNueva.SetPixel(j, i, ElColor)
            Next i
        Next j

        Imagen.Image = miimagenNueva

        Return Imagen.Image.Clone
    End Function

    ''' <summary>
    ''' Mirrors the left half onto the right: column j goes to column Largo-1-j. Example: with Largo
    ''' = 6, columns 0, 1 and 2 go to columns 5, 4 and 3.
    ''' </summary>
    Public Function DuplicarMitadIzquierda(ByVal Imagen As PictureBox) As Image

        Dim miimagenVieja As New System.Drawing.Bitmap(Imagen.Image)
        Dim miimagenNueva As New System.Drawing.Bitmap(Imagen.Image)

        Largo = miimagenVieja.Width
        Alto = miimagenVieja.Height

        For j = (Largo / 2 - 1) To 0 Step -1
            For i = 0 To (Alto - 1)
                ElColor = miimagenVieja.GetPixel(j, i)
                miimagenNueva.SetPixel(Largo - 1 - j, i, ElColor)
            Next i
        Next j

        For j = 0 To (Largo / 2 - 1)
            For i = 0 To (Alto - 1)
                ElColor = miimagenVieja.GetPixel(j, i)
                miimagenNueva.SetPixel(Largo - 1 - j, i, ElColor)
            Next i
        Next j

        Imagen.Image = miimagenNueva

        Return Imagen.Image.Clone
    End Function
    ''' <summary>
    ''' Mirrors the right half onto the left: the second loop sets column j from column Largo-1-j.
    ''' The first loop writes the left columns back onto themselves.
    ''' </summary>
    Public Function DuplicarMitadDerecha(ByVal Imagen As PictureBox) As Image

        Dim miimagenVieja As New System.Drawing.Bitmap(Imagen.Image)
        Dim miimagenNueva As New System.Drawing.Bitmap(Imagen.Image)

        Largo = miimagenVieja.Width
        Alto = miimagenVieja.Height

        For j = (Largo / 2 - 1) To 0 Step -1
            For i = 0 To (Alto - 1)
                ElColor = miimagenVieja.GetPixel(j, i)
                miimagenNueva.SetPixel(j, i, ElColor)
            Next i
        Next j

        For j = 0 To (Largo / 2 - 1)
            For i = 0 To (Alto - 1)
                ElColor = miimagenVieja.GetPixel(Largo - 1 - j, i)
                miimagenNueva.SetPixel(j, i, ElColor)
            Next i
        Next j

        Imagen.Image = miimagenNueva

        Return Imagen.Image.Clone
    End Function

    ''' <summary>
    ''' If ReturnIcon gives Nothing, the error from .Clone is skipped and the function returns
    ''' Nothing.
    ''' </summary>
    Public Function ExtraerIcono(ByVal Direccion As String, ByVal Indice As Integer) As Image
        On Error Resume Next
        Return ReturnIcon(Direccion, Indice).Clone
    End Function

    ''' <summary>
    ''' Asks for one icon at the given index. Only the large icon becomes the returned bitmap; the
    ''' small one is fetched only so it can be destroyed.
    ''' </summary>
    Private Function ReturnIcon(ByVal Filename As String, ByVal Index As Integer) As Image
        On Error Resume Next
        Dim icoHandleL As IntPtr
        Dim icoHandleS As IntPtr
        Dim icoRes As Image = Nothing

        ExtractIconEx(Filename, Index, icoHandleL, icoHandleS, 1)
        ' A zero handle means nothing was extracted, and icoRes stays Nothing.
        If Not icoHandleL.Equals(IntPtr.Zero) Then
            Dim theIcon As Icon = System.Drawing.Icon.FromHandle(icoHandleL)
            ' The bitmap is cloned so it stays usable after theIcon is disposed.
            icoRes = theIcon.ToBitmap.Clone
            theIcon.Dispose()
        End If
        ' The bitmap is a copy, so both handles that ExtractIconEx made are released.
        DestroyIcon(icoHandleL)
        DestroyIcon(icoHandleS)

        Return icoRes
    End Function
    ' Cambiar el tamaño de una imagen
    Public Function CambiarTamano(ByVal Imagen As Image, ByVal X As Integer, ByVal Y As Integer) As Image
        ' A zero or negative X or Y makes New Bitmap fail, and the function then returns Nothing.
        On Error Resume Next
        Dim nuevaImagen As New Bitmap(X, Y)
        ' Any non-zero error number counts as True here, so the method stops before drawing.
        If Err.Number Then Return Nothing
        Dim miGrafico As Graphics = Graphics.FromImage(nuevaImagen)

        ' Imagen1 is moved to (1, 1) and sized to the new dimensions before the image is placed in
        ' it.
        Me.Imagen1.Left = 1
        Me.Imagen1.Top = 1
        Me.Imagen1.Width = X
        Me.Imagen1.Height = Y

        ' Scales the whole source image into a box one pixel wider and taller than the bitmap, and
        ' the part past the edge is clipped. Example: for X = 100 and Y = 50 the image is drawn at
        ' 101x51 into a 100x50 bitmap.
        miGrafico.DrawImage(Imagen, 0, 0, nuevaImagen.Width + 1, nuevaImagen.Height + 1)

        miGrafico.Dispose()

        Me.Imagen1.Image = nuevaImagen.Clone

        Return Me.Imagen1.Image.Clone
    End Function
    ' Voltear o rotar una imagen
    Public Function RotarVertical(ByVal Imagen As Image) As Image
        On Error Resume Next
        Me.Imagen1.Left = 1
        Me.Imagen1.Top = 1
        Me.Imagen1.Width = Imagen.Width
        Me.Imagen1.Height = Imagen.Height

        Me.Imagen1.Image = Imagen.Clone

        Me.Imagen1.Image.RotateFlip(RotateFlipType.RotateNoneFlipY)

        Return Me.Imagen1.Image.Clone
    End Function
    ''' <summary>
    ''' Mirrors the image left to right (FlipX).
    ''' </summary>
    Public Function RotarHorizontal(ByVal Imagen As Image) As Image
        On Error Resume Next
        Me.Imagen1.Left = 1
        Me.Imagen1.Top = 1
        Me.Imagen1.Width = Imagen.Width
        Me.Imagen1.Height = Imagen.Height

        Me.Imagen1.Image = Imagen.Clone

        Me.Imagen1.Image.RotateFlip(RotateFlipType.RotateNoneFlipX)

        Return Me.Imagen1.Image.Clone
    End Function
    ' Girar una imagen
    Public Function Rotar90(ByVal Imagen As Image) As Image
        On Error Resume Next
        Me.Imagen1.Left = 1
        Me.Imagen1.Top = 1
        Me.Imagen1.Width = Imagen.Height
        Me.Imagen1.Height = Imagen.Width

        Me.Imagen1.Image = Imagen.Clone

        Me.Imagen1.Image.RotateFlip(RotateFlipType.Rotate270FlipNone)

        Return Me.Imagen1.Image.Clone
    End Function
    ''' <summary>
    ''' Turns the image a half turn.
    ''' </summary>
    Public Function Rotar180(ByVal Imagen As Image) As Image
        On Error Resume Next
        Me.Imagen1.Left = 1
        Me.Imagen1.Top = 1
        ' A half turn keeps the width and height.
        Me.Imagen1.Width = Imagen.Width
        Me.Imagen1.Height = Imagen.Height

        Me.Imagen1.Image = Imagen.Clone

        Me.Imagen1.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)

        Return Me.Imagen1.Image.Clone
    End Function
    ''' <summary>
    ''' Rotate90FlipNone turns the image a quarter turn clockwise, with width and height swapped as
    ''' in Rotar90.
    ''' </summary>
    Public Function Rotar270(ByVal Imagen As Image) As Image
        On Error Resume Next
        Me.Imagen1.Left = 1
        Me.Imagen1.Top = 1
        Me.Imagen1.Width = Imagen.Height
        Me.Imagen1.Height = Imagen.Width

        Me.Imagen1.Image = Imagen.Clone

        Me.Imagen1.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)

        Return Me.Imagen1.Image.Clone
    End Function
    ''' <summary>
    ''' Handles the form's Load event and does nothing when the form loads.
    ''' </summary>
    Private Sub Grafics_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
