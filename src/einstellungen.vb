''' <summary>
''' Settings window: the SMTP settings of the table einstellungen (one control per column, joined
''' by name through dt_load/dt_save) and the list of maintenance entries.
''' </summary>
Public Class einstellungen

    Private Sub save_btn_Click(sender As Object, e As EventArgs) Handles save_btn.Click
        Dim class_einstellungen As New Class_einstellungen
        Try
            Dim xerror As String = ""
            ' version is not on the form; it stays as loaded.
            If Not Class_h_Form.dt_save(Me, dt_einstellungen, -1, "version", False, "Einstellungen", xerror) Then
                class_einstellungen.status_show(Me, xerror, True)
                Exit Sub
            End If

            error_description = ""
            If Not class_h_db.dt_to_db(dt_einstellungen, "einstellungen", "ID") Then
                class_einstellungen.status_show(Me, error_description, True)
                Exit Sub
            End If

            class_einstellungen.status_show(Me, "Einstellungen wurden gespeichert.", False)
            class_einstellungen.status_save_ausblenden(1) 'Status nach einer Pause wieder ausblenden, aufruf mit Methode durch Timer
        Catch ex As Exception
            class_einstellungen.status_show(Me, Err.Description, True)
        End Try
    End Sub

    Private Sub Mail_test_btn_Click(sender As Object, e As EventArgs) Handles Mail_test_btn.Click
        Dim class_einstellungen As New Class_einstellungen
        ' send_mail reads its settings from dt_einstellungen. For the test the global table is
        ' replaced by a copy holding the values now in the window, and put back afterwards, so
        ' nothing is stored.
        Dim dt_gespeichert As DataTable = dt_einstellungen
        Try
            dt_einstellungen = dt_gespeichert.Copy

            Dim xerror As String = ""
            If Not Class_h_Form.dt_save(Me, dt_einstellungen, -1, "version", False, "Testmail", xerror) Then
                class_einstellungen.status_show(Me, xerror, True)
                Exit Sub
            End If

            class_einstellungen.status_show(Me, "Testmail wird gesendet ...", False)
            Me.Cursor = Cursors.WaitCursor

            error_description = ""
            ' Qualified, because send_mail alone is the check box of this form.
            If Class_h_internet.send_mail("", "", "", "", "SQL Maintenance: Testmail", True, "<html><body>Testmail</body></html>", False) Then
                class_einstellungen.status_show(Me, "Testmail wurde gesendet.", False)
            Else
                class_einstellungen.status_show(Me, error_description, True)
            End If
        Catch ex As Exception
            class_einstellungen.status_show(Me, Err.Description, True)
        Finally
            Me.Cursor = Cursors.Default
            dt_einstellungen = dt_gespeichert
        End Try
    End Sub

    Private Sub backup_new_btn_Click(sender As Object, e As EventArgs) Handles backup_new_btn.Click
        Dim class_einstellungen As New Class_einstellungen
        Try
            class_einstellungen.backup_bearbeiten(0, 0)
        Catch ex As Exception
            class_einstellungen.status_show(Me, Err.Description, True)
        End Try
    End Sub

    Private Sub Maintenance_datagridview_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles Maintenance_datagridview.CellDoubleClick
        Dim class_einstellungen As New Class_einstellungen
        Try
            ' A double click on the column header has row index -1.
            If e.RowIndex < 0 Then Exit Sub
            class_einstellungen.backup_bearbeiten(CLng(Maintenance_datagridview.Item("ID", e.RowIndex).Value), e.RowIndex)
        Catch ex As Exception
            class_einstellungen.status_show(Me, Err.Description, True)
        End Try
    End Sub

    Private Sub send_mail_CheckedChanged(sender As Object, e As EventArgs) Handles send_mail.CheckedChanged
        Dim class_einstellungen As New Class_einstellungen
        Try
            ' The mail fields can only be edited while send_mail is checked.
            class_einstellungen.einstellungen_mail_view()
        Catch ex As Exception
            class_einstellungen.status_show(Me, Err.Description, True)
        End Try
    End Sub

    Private Sub Timer_status_ausblenden_Tick(sender As Object, e As EventArgs) Handles Timer_status_ausblenden.Tick
        Try
            Class_h_form_controls.status_ausblenden_tick(Timer_status_ausblenden, status)
        Catch ex As Exception
        End Try
    End Sub

End Class
