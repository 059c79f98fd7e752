''' <summary>
''' Returns the process's current working directory, which need not be the program's folder.
''' </summary>
Public Class class_h_directory

    Public Shared Function h_current_dir() As String
        h_current_dir = IO.Directory.GetCurrentDirectory()
    End Function

End Class
