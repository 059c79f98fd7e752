''' <summary>
''' Picker for one database of the server; Einstellungen_Maintenance.Database_Determine fills the
''' list and places the window.
''' </summary>
Public Class Einstellungen_Maintenance_db

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim class_einstellungen As New Class_einstellungen
        Try
            f_einstellungen_Maintenance.Database.Text = Database_cbo.Text
            ' Setting the radio button from code does not refresh the entry dialog (its handler
            ' only reacts to a focused button), so the view is refreshed here.
            f_einstellungen_Maintenance.Database_rb.Checked = True
            class_einstellungen.einstellungen_Maintenance_view()
            Me.Close()
        Catch ex As Exception
            class_einstellungen.status_show(f_einstellungen_Maintenance, Err.Description, True)
        End Try
    End Sub

End Class
