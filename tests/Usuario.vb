Imports System.Runtime.CompilerServices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Acts as the user on the forms and dialogs that a handler opens, and sets each test off from a
''' clean project folder, temporary folder and registry. tests/run points HOME and TMPDIR at a
''' folder of its own, so none of this touches the user's files.
''' </summary>
Public MustInherit Class Usuario
    Implements IDisposable

    ''' <summary>
    ''' The first failure inside an answer. The program's handlers skip errors, so it is raised when
    ''' the test ends.
    ''' </summary>
    Private Shared Fallo As Exception
    Private Shared ReadOnly Relojes As New List(Of Timer)

    Protected ReadOnly Documentos As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    Protected ReadOnly Fotos As String = IO.Path.Combine(IO.Path.GetTempPath(), "fotos")
    Protected ReadOnly Temporal As String = IO.Path.Combine(IO.Path.GetTempPath(), "Photo Ordered")

    Protected Sub New()
        Fallo = Nothing
        Dim Casa As String = Environment.GetEnvironmentVariable("PHOTOORDERED_TEST_HOME")
        If Casa = "" OrElse Not Documentos.StartsWith(Casa) Then Throw New InvalidOperationException("Run the tests with tests/run, which gives them a home of their own.")
        For Each Carpeta As String In {IO.Path.Combine(Documentos, "PhotoOrdered"), Temporal, Fotos}
            If IO.Directory.Exists(Carpeta) Then IO.Directory.Delete(Carpeta, True)
        Next
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\PhotoOrdered", False)
        IO.Directory.CreateDirectory(Fotos)
    End Sub

    ''' <summary>
    ''' Writes a photo of two colours side by side (or one above the other when it is taller than
    ''' wide) into the test's photo folder.
    ''' </summary>
    Protected Function Foto(Nombre As String, Ancho As Integer, Alto As Integer, Primero As Color, Segundo As Color) As String
        Dim Ruta As String = IO.Path.Combine(Fotos, Nombre)
        Using Imagen As New Bitmap(Ancho, Alto), g As Graphics = Graphics.FromImage(Imagen)
            g.Clear(Segundo)
            g.FillRectangle(New SolidBrush(Primero), 0, 0, If(Ancho > Alto, Ancho \ 2, Ancho), If(Ancho > Alto, Alto, Alto \ 2))
            Imagen.Save(Ruta, If(Ruta.EndsWith(".jpg"), Imaging.ImageFormat.Jpeg, Imaging.ImageFormat.Png))
        End Using
        Return Ruta
    End Function

    ''' <summary>
    ''' Each answer goes, in order, to the next form that opens after this call, once it has shown
    ''' for a moment, as a user sees it before acting.
    ''' </summary>
    Protected Shared Sub Responder(ParamArray Respuestas() As Action(Of Form))
        Dim Pendientes As New Queue(Of Action(Of Form))(Respuestas)
        Dim Vistas As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim Apareciendo As Form = Nothing
        Dim Reloj As New Timer With {.Interval = 100}
        Relojes.Add(Reloj)
        AddHandler Reloj.Tick,
            Sub()
                Dim Nueva As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible And f.ContainsFocus And Not Vistas.Contains(f))
                If Nueva Is Nothing Or Nueva IsNot Apareciendo Then
                    Apareciendo = Nueva
                    Exit Sub
                End If
                Vistas.Add(Nueva)
                If Pendientes.Count = 1 Then Reloj.Stop()
                Try
                    Pendientes.Dequeue()(Nueva)
                Catch Problema As Exception
                    If Fallo Is Nothing Then Fallo = New Exception("Answering " & Nueva.GetType().Name & " '" & Nueva.Text & "'", Problema)
                    Nueva.Close()
                End Try
            End Sub
        Reloj.Start()
    End Sub

    ''' <summary>
    ''' Clicks the button, accepts the message it shows and returns the message's title.
    ''' </summary>
    Protected Shared Function Aviso(Boton As Button) As String
        Dim Titulo As String = Nothing
        Responder(Sub(Mensaje)
                      Titulo = Mensaje.Text
                      Aceptar(Mensaje)
                  End Sub)
        Boton.PerformClick()
        Return Titulo
    End Function

    ''' <summary>
    ''' The dialog's default button: Yes, OK, Open or Print.
    ''' </summary>
    Protected Shared Sub Aceptar(Dialogo As Form)
        CType(Dialogo.AcceptButton, Button).PerformClick()
    End Sub

    Protected Shared Sub Pulsar(Dialogo As Form, Texto As String)
        Controles(Dialogo).OfType(Of Button).First(Function(b) b.Text = Texto).PerformClick()
    End Sub

    ''' <summary>
    ''' Types the files into the file dialog's name box, as a user picks several, and opens them.
    ''' </summary>
    Protected Shared Function Elegir(ParamArray Archivos() As String) As Action(Of Form)
        Return Sub(Dialogo)
                   Controles(Dialogo).OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) And c.DropDownStyle = ComboBoxStyle.DropDown).Text = String.Join(" ", Archivos.Select(Function(a) """" & a & """"))
                   Aceptar(Dialogo)
               End Sub
    End Function

    Protected Shared Function Controles(Padre As Control) As IEnumerable(Of Control)
        Return Padre.Controls.Cast(Of Control).SelectMany(Function(Hijo) {Hijo}.Concat(Controles(Hijo)))
    End Function

    ''' <summary>
    ''' The main window as the program opens it.
    ''' </summary>
    Protected Shared Function Principal() As FormPrincipal
        Dim Ventana As New FormPrincipal
        Ventana.Show()
        Return Ventana
    End Function

    ''' <summary>
    ''' Opens the composer from the main window's Crear Nueva Pagina and runs Accion in it; the
    ''' action ends by pressing Guardar Pagina de Proyecto or Cancelar.
    ''' </summary>
    Protected Shared Sub Componer(Ventana As FormPrincipal, Accion As Action(Of FormNuevaPagina))
        Responder(Sub(Composer) Accion(CType(Composer, FormNuevaPagina)))
        Ventana.CrearNuevaPagina.PerformClick()
    End Sub

    ''' <summary>
    ''' Agregar Fotos a la Pagina, choosing these files.
    ''' </summary>
    Protected Shared Sub AgregarFotos(Composer As FormNuevaPagina, ParamArray Archivos() As String)
        Responder(Elegir(Archivos))
        Composer.AgregarFotos.PerformClick()
    End Sub

    ''' <summary>
    ''' A double click on a control, as the mouse gives it.
    ''' </summary>
    Protected Shared Sub DobleClick(Control As Control)
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Control, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Puts a program of this name first on PATH that writes the arguments it was started with to
    ''' a file, and returns that file, so a test sees what reached the program.
    ''' </summary>
    Protected Function Grabar(Programa As String) As String
        Dim Carpeta As String = IO.Path.Combine(Fotos, "bin")
        Dim Registro As String = IO.Path.Combine(Fotos, Programa & ".log")
        IO.Directory.CreateDirectory(Carpeta)
        IO.File.WriteAllText(IO.Path.Combine(Carpeta, Programa), "#!/bin/sh" & vbLf & "echo ""$@"" >> """ & Registro & """" & vbLf)
        Process.Start("chmod", "+x """ & IO.Path.Combine(Carpeta, Programa) & """").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Carpeta & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Return Registro
    End Function

    ''' <summary>
    ''' Lets the program's own timers and the started programs run for a while.
    ''' </summary>
    Protected Shared Function Esperar(Condicion As Func(Of Boolean), Optional Segundos As Integer = 20) As Boolean
        Dim Limite As Date = Now.AddSeconds(Segundos)
        Do Until Condicion() Or Now > Limite
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return Condicion()
    End Function

    ''' <summary>
    ''' Ends the test's unanswered waits and closes its windows, so that none is taken for the next
    ''' test's.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Relojes.ForEach(Sub(Reloj) Reloj.Dispose())
        Relojes.Clear()
        For Each Ventana As Form In Application.OpenForms.Cast(Of Form).ToList()
            Ventana.Close()
        Next
        Application.DoEvents()
        If Fallo IsNot Nothing Then Throw Fallo
    End Sub

End Class
