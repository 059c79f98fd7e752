Module Update

    ''' <summary>
    ''' Stores the program's version vversion in the settings when the database holds another one.
    ''' </summary>
    Public Sub update_tables(ByVal xversion As String)
        If xversion = vversion Then Exit Sub
        dt_einstellungen.Rows(0).Item("version") = vversion
        dt_to_db(dt_einstellungen, "einstellungen", "ID")
    End Sub

End Module
