''' <summary>
''' Returns the name of the machine the program runs on.
''' </summary>
Public Class Class_h_environment

    Public Shared Function computer() As String
        computer = System.Environment.MachineName
    End Function

End Class
