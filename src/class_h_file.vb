''' <summary>
''' Wraps System.IO to tell whether a file exists and to give a path's file name without its last
''' extension, so a.tar.gz gives a.tar.
''' </summary>
Public Class class_h_file

    Public Shared Function exists(ByVal xdatei As String) As Boolean
        exists = IO.File.Exists(xdatei)
    End Function

    ''' <summary>
    ''' C:\Tools\app.exe gives app.
    ''' </summary>
    Public Shared Function filename_without_extension_get(ByVal xdatei As String) As String
        filename_without_extension_get = IO.Path.GetFileNameWithoutExtension(xdatei)
    End Function

End Class
