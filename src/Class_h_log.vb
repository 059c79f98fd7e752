Public Class Class_h_log

    ''' <summary>
    ''' Writes an Error entry, or an Information entry when xerror is False, to the application
    ''' event log under the source "SQL Maintenance".
    ''' </summary>
    Public Shared Function write_eventlog(ByVal xtext As String, ByVal xerror As Boolean) As Boolean
        write_eventlog = False
        Try
            EventLog.WriteEntry("SQL Maintenance", xtext, If(xerror, EventLogEntryType.Error, EventLogEntryType.Information))
            write_eventlog = True
        Catch ex As Exception
            error_description = Err.Description
        End Try
    End Function

End Class
