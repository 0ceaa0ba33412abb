' Plain stand-in for the Windows desktop shell (Shell32.Shell, "Shell.Application"), a host that is
' not rebuilt here: the program compiles and its calls run, and each of them does nothing.
Namespace Global.Shell32

    <Runtime.InteropServices.ProgId("Shell.Application")>
    Public Class Shell
        Public Sub CascadeWindows()
        End Sub
        Public Sub ControlPanelItem(bstrDir As String)
        End Sub
        Public Sub EjectPC()
        End Sub
        Public Sub Explore(vDir As Object)
        End Sub
        Public Sub FileRun()
        End Sub
        Public Sub FindComputer()
        End Sub
        Public Sub FindFiles()
        End Sub
        Public Sub Help()
        End Sub
        Public Sub MinimizeAll()
        End Sub
        Public Sub SetTime()
        End Sub
        Public Sub ShutdownWindows()
        End Sub
        Public Sub Suspend()
        End Sub
        Public Sub TileHorizontally()
        End Sub
        Public Sub TileVertically()
        End Sub
        Public Sub TrayProperties()
        End Sub
        Public Sub UndoMinimizeALL()
        End Sub
        Public Function Windows() As Object
            Return Nothing
        End Function
    End Class

End Namespace
