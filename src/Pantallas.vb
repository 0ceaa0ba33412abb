Imports System.Runtime.InteropServices

''' <summary>
''' Helpers for the primary screen only; other monitors are never read. Coordinates are in pixels.
''' Every routine uses On Error Resume Next, so a failed step is skipped and the result keeps
''' whatever was set before it.
''' </summary>
Module Pantallas
    ''Tipos Necesarios
    <DllImport("user32.dll", EntryPoint:="GetCursorPos")> Private Function GetCursorPos(ByRef lpPoint As POINT_API) As Boolean
    End Function
    <DllImport("user32.dll", EntryPoint:="SetCursorPos")> Private Function SetCursorPos(X As Integer, Y As Integer) As Boolean
    End Function
    Public Structure PantallasMedidasObjeto
        Dim Left As Integer
        Dim Top As Integer
        Dim Width As Integer
        Dim Height As Integer
    End Structure
    Public Structure PantallasPosicionObjeto
        Dim Left As Integer
        Dim Top As Integer
    End Structure
    ''' <summary>
    ''' Ninguna means the working area matches the full screen bounds, as with an auto-hidden
    ''' taskbar.
    ''' </summary>
    Public Enum PantallasPosicionMenuInicio
        Superior
        Inferior
        Izquierda
        Derecha
        Ninguna
    End Enum
    ''' <summary>
    ''' Two 32-bit integers, X then Y, the same layout as the Win32 POINT that GetCursorPos fills,
    ''' so the field order must not change.
    ''' </summary>
    Public Structure POINT_API
        Dim X As Integer
        Dim Y As Integer
    End Structure

    ''Devuelve si la barra de tareas está en la parte derecha o izquierda
    Public Function PosicionMenuInicio(ByRef Posicion As PantallasPosicionMenuInicio) As Boolean
        On Error Resume Next
        ' Every path that completes ends with True, because the last block turns an unset result
        ' into Ninguna.
        PosicionMenuInicio = False
        ''Si el rectangulo de la pantalla es distinto a su area trabajo
        If Not System.Windows.Forms.Screen.PrimaryScreen.Bounds.Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Left Or Not System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width Then
            ''Entonces la barra de tareas está en la parte izquierda de la pantalla
            If Not System.Windows.Forms.Screen.PrimaryScreen.Bounds.Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Left Then
                ' A differing left edge means the taskbar took space from the left; otherwise only
                ' the width shrank, so it sits on the right. For example, bounds 0 to 1920 with a
                ' working area at left 0 and width 1880 give Derecha.
                Posicion = PantallasPosicionMenuInicio.Izquierda
                PosicionMenuInicio = True
            Else
                Posicion = PantallasPosicionMenuInicio.Derecha
                PosicionMenuInicio = True
            End If
        End If

        ' This is checked after the horizontal test, so if both axes differ the vertical answer
        ' overwrites the horizontal one.
        If Not System.Windows.Forms.Screen.PrimaryScreen.Bounds.Top = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Top Or Not System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height Then 'Aqui es donde nos da el error
            ''Entonces la barra de tareas está en la parte superior de la pantalla
            If Not System.Windows.Forms.Screen.PrimaryScreen.Bounds.Top = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Top Then
                Posicion = PantallasPosicionMenuInicio.Superior
                PosicionMenuInicio = True
            Else
                Posicion = PantallasPosicionMenuInicio.Inferior
                PosicionMenuInicio = True
            End If
        End If

        ''Significa que la barra de tareas está oculta o es posicion Ninguna
        If PosicionMenuInicio = False Then
            Posicion = PantallasPosicionMenuInicio.Ninguna
            PosicionMenuInicio = True
        End If
    End Function

    ''Dichas las posicion del cuadro, devuelve si hubiera sido fuera de los rangos, nuevas posiciones libres
    Public Function PosicionLibre(ByRef PosicionDelCuadro As PantallasPosicionObjeto, ByRef DimensionesDelCuadro As PantallasMedidasObjeto) As PantallasPosicionObjeto
        ' Both parameters are ByRef, and PosicionDelCuadro is changed in the clamping branches, so
        ' the caller's variable moves too.
        On Error Resume Next
        Dim MedidasDelMonitor As PantallasMedidasObjeto = Nothing
        MedidasDelMonitor = MedidasPantalla() ''Leemos las medidas
        ''Si el cuadro es más grande que el monitor No se puede ubicar
        If DimensionesDelCuadro.Width > MedidasDelMonitor.Width Then Exit Function ''Aqui nos da el Error
        If DimensionesDelCuadro.Height > MedidasDelMonitor.Height Then Exit Function
        ''Si la izquierda del cuadro bien tiene un punto menos 2, bien
        ''la medida del lado, se encuentra dentro de los rangos del monitor
        If PosicionDelCuadro.Left > MedidasDelMonitor.Left And PosicionDelCuadro.Left + DimensionesDelCuadro.Width < MedidasDelMonitor.Width Then
            ''Si la parte superior del cuadro menos 2 o bien la medida de abajo, se encuentra dentro de los rangos del monitor
            If PosicionDelCuadro.Top > MedidasDelMonitor.Top And PosicionDelCuadro.Top + DimensionesDelCuadro.Height < MedidasDelMonitor.Height Then
                ''Se restauran las mismas posiciones
                PosicionLibre.Left = PosicionDelCuadro.Left
                PosicionLibre.Top = PosicionDelCuadro.Top
                Exit Function
            Else
                ''Es mayor la parte vertical del cuadro, que el borde vertical del monitor, por lo que el DragDrop saldría del monitor
                ''así que se le copia el maximo que puede llegar hacia abajo
                PosicionDelCuadro.Top = MedidasDelMonitor.Height - (DimensionesDelCuadro.Height + 2)
                PosicionLibre.Left = PosicionDelCuadro.Left
                PosicionLibre.Top = PosicionDelCuadro.Top
                Exit Function
            End If
        Else
            ''Es mayor el horizontal del cuadro que el horizontal del monitor, por eso el Funcion DragDrop está
            ''obligado a devolver una posición más a la izquierda para que no se salga del margen derecho
            PosicionDelCuadro.Left = MedidasDelMonitor.Width - (DimensionesDelCuadro.Width + 2)
            ' The bottom is kept on the monitor too, as in the branch above.
            If Not (PosicionDelCuadro.Top > MedidasDelMonitor.Top And PosicionDelCuadro.Top + DimensionesDelCuadro.Height < MedidasDelMonitor.Height) Then PosicionDelCuadro.Top = MedidasDelMonitor.Height - (DimensionesDelCuadro.Height + 2)
            PosicionLibre.Left = PosicionDelCuadro.Left
            PosicionLibre.Top = PosicionDelCuadro.Top
            Exit Function
        End If
    End Function

    ''Devuelve la posición del curso
    Public Function GetPosicionCursor() As PantallasPosicionObjeto
        On Error Resume Next
        Dim iPos As POINT_API
        ' If the call fails, iPos keeps 0,0 and that is returned.
        GetCursorPos(iPos)
        GetPosicionCursor.Left = iPos.X
        GetPosicionCursor.Top = iPos.Y
    End Function

    Public Sub SetPosicionCursor(ByRef Posicion As PantallasPosicionObjeto)
        On Error Resume Next
        Dim iPos As POINT_API
        iPos.X = Posicion.Left
        iPos.Y = Posicion.Top
        SetCursorPos(iPos.X, iPos.Y)
    End Sub

    ''Devuelve si el objeto cabe dentro de este otro objeto
    Public Function EncajaElObjeto(ByRef EsteObjeto As PantallasMedidasObjeto, ByRef DentroDeEsteObjeto As PantallasMedidasObjeto) As Boolean
        ' The comparisons are strict on each axis, and both axes must pass: the left and top edges,
        ' then the right and bottom edges.
        On Error Resume Next
        EncajaElObjeto = False
        If Not (EsteObjeto.Left > DentroDeEsteObjeto.Left And EsteObjeto.Left + EsteObjeto.Width < DentroDeEsteObjeto.Left + DentroDeEsteObjeto.Width) Then Exit Function
        If EsteObjeto.Top > DentroDeEsteObjeto.Top And EsteObjeto.Top + EsteObjeto.Height < DentroDeEsteObjeto.Top + DentroDeEsteObjeto.Height Then
            EncajaElObjeto = True
        Else ''DragDrop está fuera del area de pantalla
            ''Salvar el objeto
        End If
    End Function

    ''Devuelve si el rectangulo ha sido dañado fuera del monitor
    Public Function NoEncajaEnPantalla(ByRef MedidasDelObjeto As PantallasMedidasObjeto) As Boolean
        On Error Resume Next
        ' The tests run in order and the first failing one returns True; equal values count as
        ' fitting.
        NoEncajaEnPantalla = False
        Dim AreaMonitor As PantallasMedidasObjeto = Nothing
        AreaMonitor = MedidasPantalla() ''En carga, leemos la geometria del monitor
        ''Si la posición vertical (Top) del objeto es superior al monitor, 0,0 padre
        If AreaMonitor.Left > MedidasDelObjeto.Left Then NoEncajaEnPantalla = True : Exit Function
        ''Aqui se comprueba que en lugar de haber "perdido la ubicación" Quiza el programa está en el area negativa del puerto padre
        If AreaMonitor.Top > MedidasDelObjeto.Top Then NoEncajaEnPantalla = True : Exit Function
        If AreaMonitor.Left + AreaMonitor.Width < MedidasDelObjeto.Left + MedidasDelObjeto.Width Then NoEncajaEnPantalla = True : Exit Function
        If AreaMonitor.Top + AreaMonitor.Height < MedidasDelObjeto.Top + MedidasDelObjeto.Height Then
            NoEncajaEnPantalla = True
        Else ''DragDrop está fuera del area de pantalla
            ''Salvar el objeto
        End If
    End Function

    ''Devuelve las medidas del area de trabajo
    Public Function MedidasAreaTrabajo() As PantallasMedidasObjeto
        On Error Resume Next
        ' WorkingArea excludes the taskbar and docked toolbars.
        MedidasAreaTrabajo.Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Left
        MedidasAreaTrabajo.Top = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Top
        MedidasAreaTrabajo.Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        MedidasAreaTrabajo.Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
    End Function

    ''Devuelve las medidas sólo de la posición central del area de trabajo
    Public Function PosicionCentroAreaTrabajo() As PantallasPosicionObjeto
        On Error Resume Next
        ' Integer division, taken from the working area size only and not offset by its Left or
        ' Top. For example, 1920 by 1040 gives 960, 520.
        PosicionCentroAreaTrabajo.Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width \ 2
        PosicionCentroAreaTrabajo.Top = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height \ 2
    End Function

    ''Devuelve las medidas de la pantalla
    Public Function MedidasPantalla() As PantallasMedidasObjeto
        On Error Resume Next
        MedidasPantalla.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Left
        MedidasPantalla.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Top
        MedidasPantalla.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        MedidasPantalla.Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
    End Function

    ''Devuelve las medidas sólo de la posición central de la pantalla
    Public Function PosicionCentroPantalla() As PantallasPosicionObjeto
        On Error Resume Next
        PosicionCentroPantalla.Left = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width \ 2
        PosicionCentroPantalla.Top = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height \ 2
    End Function

    ''Centra un Formulario en el area de trabajo
    Public Sub FormularioCentrarEnAreaTrabajoSoloLeft(ByRef Formulario As System.Windows.Forms.Form)
        On Error Resume Next
        With Formulario
            ' The / gives a Double that is rounded when stored in the Integer property. For
            ' example, area left 0, width 1920 and form width 801 give 559.5, stored as 560.
            ' Adding WorkingArea.Left keeps the form clear of a taskbar on the left.
            .Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Left + ((System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width / 2) - (Formulario.Width / 2))
        End With
    End Sub

    ''Centra un Formulario en el area de trabajo
    Public Sub FormularioCentrarEnAreaTrabajoSoloTop(ByRef Formulario As System.Windows.Forms.Form)
        On Error Resume Next
        With Formulario
            ' Adding WorkingArea.Top keeps the form below a taskbar at the top; rounding works as
            ' in the Left version.
            .Top = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Top + ((System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height / 2) - (Formulario.Height / 2))
        End With
    End Sub

    ''Centra un Formulario en el area de trabajo
    Public Sub FormularioCentrarEnAreaTrabajo(ByRef Formulario As System.Windows.Forms.Form)
        On Error Resume Next
        ' Each axis is set by its own call, so a failure in one still lets the other run.
        FormularioCentrarEnAreaTrabajoSoloLeft(Formulario)
        FormularioCentrarEnAreaTrabajoSoloTop(Formulario)
    End Sub

    ''Centra un Formulario en el area completa de la pantalla
    Public Sub FormularioCentrarEnPantallaSoloLeft(ByRef Formulario As System.Windows.Forms.Form)
        On Error Resume Next
        With Formulario
            ' No Left offset is added; the primary screen's bounds start at 0,0.
            .Left = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2) - (Formulario.Width / 2)
        End With
    End Sub

    ''Centra un Formulario en el area completa de la pantalla
    Public Sub FormularioCentrarEnPantallaSoloTop(ByRef Formulario As System.Windows.Forms.Form)
        On Error Resume Next
        With Formulario
            .Top = (System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Formulario.Height / 2)
        End With
    End Sub

    ''Centra un Formulario en el area completa de la pantalla
    Public Sub FormularioCentrarEnPantalla(ByRef Formulario As System.Windows.Forms.Form)
        On Error Resume Next
        FormularioCentrarEnPantallaSoloLeft(Formulario)
        FormularioCentrarEnPantallaSoloTop(Formulario)
    End Sub

    ''Pone las dimensiones de la pantalla completa
    Public Sub FormularioTamanoPantalla(ByRef Formulario As System.Windows.Forms.Form)
        On Error Resume Next
        With Formulario
            ' Only the size changes; the position stays where it was.
            .Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
            .Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        End With
    End Sub

    ''Pone las dimensiones del area de trabajo
    Public Sub FormularioTamanoAreaTrabajo(ByRef Formulario As System.Windows.Forms.Form)
        On Error Resume Next
        With Formulario
            ' Moves the form to the working area's origin and then fills that area, leaving the
            ' taskbar uncovered.
            .Left = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Left
            .Top = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Top
            .Width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
            .Height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
        End With
    End Sub
End Module
