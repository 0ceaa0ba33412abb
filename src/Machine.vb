Imports Shell32
Imports System.Security.Principal

''' <summary>
''' Each routine swallows its own errors with On Error Resume Next, so a failed action gives the
''' caller no sign.
''' </summary>
Module Machine
    Public ObjetoShell As Shell32.Shell
    Public Sub OpenShutdown() '' Test Ok
        On Error Resume Next
        ''Ventana con Cerrar Seesión, Suspender Equipo y Apagado
        Dim ObjShell As Object
        ' Late bound through the Shell.Application COM object; ShutdownWindows shows the Windows
        ' shutdown dialog rather than acting directly.
        ObjShell = CreateObject("shell.application")
        ObjShell.ShutdownWindows()
        ObjShell = Nothing
    End Sub

    Public Sub FindFiles() ''Test Ok
        On Error Resume Next
        Dim ObjShell As Object
        ObjShell = CreateObject("shell.application")
        ObjShell.FindFiles()
        ObjShell = Nothing
    End Sub

    Public Sub FileRun() ''Test Ok
        On Error Resume Next
        Dim ObjShell As Object
        ObjShell = CreateObject("shell.application")
        ObjShell.FileRun()
        ObjShell = Nothing
    End Sub

    Public Sub MinimizeAllWindows() ''Test Ok
        On Error Resume Next
        Dim ObjShell As Object
        ObjShell = CreateObject("shell.application")
        ObjShell.MinimizeAll()
        ObjShell = Nothing
    End Sub

    ''Deshace el MinimizeAllWindows() ''Test Ok
    Public Sub UndoMinimizeAllWindows()
        On Error Resume Next
        Dim ObjShell As Object
        ObjShell = CreateObject("shell.application")
        ObjShell.UndoMinimizeALL()
        ObjShell = Nothing
    End Sub

    ''Abre los elementos del Panel de Control ''Test Ok
    Public Sub ShowPanelControl(ByVal HandleInteger32 As Integer)
        On Error Resume Next
        Call MFS.FileRunCommand(HandleInteger32, "control.exe")
    End Sub

    ''Muestra la ventana para desinstalar programas ''Test Ok
    Public Sub ShowPanelUninstall(ByVal HandleInteger32 As Integer)
        On Error Resume Next
        ' appwiz.cpl opens the Programs and Features page of Control Panel.
        Call MFS.FileRunCommand(HandleInteger32, "control.exe appwiz.cpl")
    End Sub

    ''Devuelve si es la primera instancia de la aplicación cuyo .exe entra por parámetro,
    ''no se mostrarán procesos ocultos ''Test Ok
    Public Function IsFirstInstance(ByVal ApplicationName As String) As Boolean
        ' ProcessName has no .exe extension, so ApplicationName must be given without it; the
        ' match ignores case.
        On Error Resume Next
        Dim i As Integer = 0 ''Variable que usaremos para contar
        Dim pro As Process
        For Each pro In Process.GetProcesses() ''Recorremos todos
            If LCase(pro.ProcessName) = LCase(ApplicationName) Then
                i += 1 ''Cuando encuentra una coincidencias, aumenta el contador
            End If
        Next
        ' When called with this program's own name, its own process is one of the matches, so a
        ' count above 1 means another copy is running.
        If i > 1 Then Return False ''Si hay más de 1, significa que está duplicada
        ''la aplicación
        Return True
    End Function

    ''Devuelve True si estamos en una sesión de administrador o False por otro
    ''caso
    Public Function EsAdministrador() As Boolean
        On Error Resume Next
        ''Cargamos el AppDomine
        Threading.Thread.GetDomain().SetPrincipalPolicy(PrincipalPolicy.WindowsPrincipal)
        ''Lo pasamos a Windows Principal para poder leer los roles de los grupos
        Dim roleprincipal As WindowsPrincipal = TryCast(Threading.Thread.CurrentPrincipal, WindowsPrincipal)
        ''Y ya devolvemos si está en un rol de administrador
        Return roleprincipal.IsInRole(WindowsBuiltInRole.Administrator)
    End Function

    Public Function OSName() As String
        On Error Resume Next
        Dim objWmiService, objItems, objItem

        objWmiService = GetObject("winmgmts:")
        objItems = objWmiService.InstancesOf("Win32_OperatingSystem")

        Dim Valor As String
        ' Keeps the Caption of the last instance; with no instance, or on error, the result is
        ' Nothing.
        For Each objItem In objItems
            Valor = objItem.Caption
        Next
        objItem = Nothing
        objItems = Nothing
        Return Valor
    End Function

    ''Bloquea el ordenador ''Funciona !!
    Public Sub BloquedMachine(ByRef HandleInt As Integer)
        On Error Resume Next
        Call MFS.FileRunCommand(HandleInt, "rundll32.exe user32.dll,LockWorkStation")
    End Sub

    Public Sub CloseSesionMachine(ByRef HandleInt As Integer)
        On Error Resume Next ''Funciona !!
        ' /l signs out the current user at once.
        Call MFS.FileRunCommand(HandleInt, "shutdown.exe /l ")
    End Sub

    Public Sub SuspendMachine(ByRef HandleInt As Integer)
        On Error Resume Next ''Funciona !!
        ' Asked of Windows itself: through rundll32, SetSuspendState gets a non-zero first
        ' argument and hibernates wherever hibernation is on.
        Application.SetSuspendState(PowerState.Suspend, False, False)
    End Sub

    ''Reinicia el equipo
    Public Sub RebootMachine()
        On Error Resume Next
        Dim objWMIService As Object
        Dim objItems As Object
        Dim objItem As Object
        ' WMI allows Reboot and Shutdown only with the (Shutdown) privilege in the moniker.
        ' Primary=true limits the query to the running operating system.
        objWMIService = GetObject("winmgmts:{(Shutdown)}//./root/cimv2")
        objItems = objWMIService.ExecQuery("select * from Win32_OperatingSystem where Primary=true")
        For Each objItem In objItems
            objItem.Reboot(objItem.Reboot)
        Next
    End Sub

    ''Cierra el equipo
    Public Sub ShutdownMachine()
        On Error Resume Next
        Dim objWMIService As Object
        Dim objItems As Object
        Dim objItem As Object
        ' Uses the same privilege and query as RebootMachine.
        objWMIService = GetObject("winmgmts:{(Shutdown)}//./root/cimv2")
        objItems = objWMIService.ExecQuery("select * from Win32_OperatingSystem where Primary=true")
        For Each objItem In objItems
            objItem.Shutdown(objItem.Shutdown)
        Next
    End Sub
End Module
