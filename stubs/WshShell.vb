' Stand-in for Windows Script Host's shell object (CreateObject("WScript.Shell")), which is not to be
' had here. Only the members that the program calls: the registry ones hand on to
' Microsoft.Win32.Registry (Mono keeps it in files), and SpecialFolders finds this user's folders.
Namespace Global.IWshRuntimeLibrary

    <Runtime.InteropServices.ProgId("WScript.Shell")>
    Public Class WshShell

        ''' <summary>
        ''' Splits "HKEY_CURRENT_USER\Software\PhotoOrdered\ColorRed" into the hive, the key path
        ''' Software\PhotoOrdered and the value name ColorRed. A path ending in "\" names the key's
        ''' default value, "".
        ''' </summary>
        Private Shared Function Colmena(Name As String, ByRef Ruta As String, ByRef Valor As String) As Microsoft.Win32.RegistryKey
            Dim Partes() As String = Name.Split("\"c)
            Valor = Partes(Partes.Length - 1)
            Ruta = String.Join("\", Partes, 1, Partes.Length - 2)
            Select Case UCase(Partes(0))
                Case "HKEY_CURRENT_USER", "HKCU"
                    Return Microsoft.Win32.Registry.CurrentUser
                Case "HKEY_LOCAL_MACHINE", "HKLM"
                    Return Microsoft.Win32.Registry.LocalMachine
                Case "HKEY_CLASSES_ROOT", "HKCR"
                    Return Microsoft.Win32.Registry.ClassesRoot
                Case "HKEY_USERS"
                    Return Microsoft.Win32.Registry.Users
                Case "HKEY_CURRENT_CONFIG"
                    Return Microsoft.Win32.Registry.CurrentConfig
            End Select
            Throw New ArgumentException("Invalid root in registry key " & Name)
        End Function

        ''' <summary>
        ''' A missing key or value is an error, as in Windows Script Host.
        ''' </summary>
        Public Function RegRead(Name As String) As Object
            Dim Ruta As String = Nothing, Valor As String = Nothing
            Using Clave As Microsoft.Win32.RegistryKey = Colmena(Name, Ruta, Valor).OpenSubKey(Ruta)
                If Clave Is Nothing OrElse Not Clave.GetValueNames().Contains(Valor) Then Throw New IO.IOException("Unable to open registry key " & Name & " for reading")
                Return Clave.GetValue(Valor)
            End Using
        End Function

        ''' <summary>
        ''' Type is REG_SZ, REG_EXPAND_SZ, REG_DWORD or REG_BINARY; any other is an error, as in
        ''' Windows Script Host. A REG_SZ value is stored as the text CStr gives, so a number or an
        ''' enum such as FontStyle is stored as its number.
        ''' </summary>
        Public Sub RegWrite(Name As String, Value As Object, Optional Type As String = "REG_SZ")
            Dim Ruta As String = Nothing, Valor As String = Nothing
            Using Clave As Microsoft.Win32.RegistryKey = Colmena(Name, Ruta, Valor).CreateSubKey(Ruta)
                Select Case UCase(Type)
                    Case "REG_SZ"
                        Clave.SetValue(Valor, CStr(Value), Microsoft.Win32.RegistryValueKind.String)
                    Case "REG_EXPAND_SZ"
                        Clave.SetValue(Valor, CStr(Value), Microsoft.Win32.RegistryValueKind.ExpandString)
                    Case "REG_DWORD"
                        Clave.SetValue(Valor, CInt(Value), Microsoft.Win32.RegistryValueKind.DWord)
                    Case "REG_BINARY"
                        Clave.SetValue(Valor, BitConverter.GetBytes(CInt(Value)), Microsoft.Win32.RegistryValueKind.Binary)
                    Case Else
                        Throw New ArgumentException("Invalid registry type " & Type)
                End Select
            End Using
        End Sub

        ''' <summary>
        ''' A path ending in "\" deletes the key with all it holds; otherwise the named value.
        ''' </summary>
        Public Sub RegDelete(Name As String)
            Dim Ruta As String = Nothing, Valor As String = Nothing
            Dim Raiz As Microsoft.Win32.RegistryKey = Colmena(Name, Ruta, Valor)
            If Valor = "" Then
                Raiz.DeleteSubKeyTree(Ruta)
            Else
                Using Clave As Microsoft.Win32.RegistryKey = Raiz.OpenSubKey(Ruta, True)
                    Clave.DeleteValue(Valor, True)
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Index as MFS.MFSSpecialDirectory numbers it: 16 is the user's documents folder. Other
        ''' indices find no folder here and give "".
        ''' </summary>
        Public ReadOnly Property SpecialFolders(Index As Object) As String
            Get
                If CInt(Index) = 16 Then Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                Return ""
            End Get
        End Property

    End Class

End Namespace
