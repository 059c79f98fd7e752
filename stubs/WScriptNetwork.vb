' Stands in for the COM object WScript.Network (Windows Script Host), which does not exist
' off Windows. CreateObject("WScript.Network") finds this class by its ProgId.
<System.Runtime.InteropServices.ProgId("WScript.Network")>
Public Class WScriptNetwork

    Public ReadOnly Property Computername As String
        Get
            Return System.Environment.MachineName
        End Get
    End Property

End Class
