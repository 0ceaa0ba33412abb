' Plain stand-in for WMI's scripting library (WbemScripting), a host that is not rebuilt here: the
' program compiles and its calls run. There is no WMI on this machine, so a query finds nothing.
Namespace Global.WbemScripting

    Public Class SWbemServices
        Public Function ExecQuery(strQuery As String, Optional strQueryLanguage As String = "WQL", Optional iFlags As Integer = 16, Optional objWbemNamedValueSet As Object = Nothing) As SWbemObjectSet
            Return New SWbemObjectSet
        End Function
    End Class

    Public Class SWbemObjectSet
        Inherits List(Of SWbemObject)
    End Class

    ''' <summary>
    ''' A dispatch interface, as in the type library, so the WMI class's own properties (ProcessId,
    ''' Name and the others) are reached late bound.
    ''' </summary>
    <Runtime.InteropServices.InterfaceType(Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)>
    Public Interface SWbemObject
    End Interface

End Namespace
