''' <summary>
''' Main window. The start timer is running when the form is created, so the countdown begins at
''' once; Button1 cancels it and starts it again through Class_sql_Maintenance.start.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Seconds the countdown waits before the maintenance run starts.
    ''' </summary>
    Private Const vcountdown_sekunden As Integer = 10

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim c As New Class_sql_Maintenance
        Try
            ' A toggle: while the countdown runs this cancels it, otherwise it starts it again.
            c.start()
        Catch ex As Exception
            c.status_fehler_show(Err.Description, True)
        End Try
    End Sub

    Private Sub einstellungen_btn_Click(sender As Object, e As EventArgs) Handles einstellungen_btn.Click
        Try
            Dim c As New Class_einstellungen
            c.einstellungen_öffnen()
        Catch ex As Exception
            Dim c As New Class_sql_Maintenance
            c.status_fehler_show(Err.Description, True)
        End Try
    End Sub

    Private Sub Timer_Maintenance_start_Tick(sender As Object, e As EventArgs) Handles Timer_Maintenance_start.Tick
        Dim c As New Class_sql_Maintenance
        Try
            vMaintenance_start_time_akt += 1

            If vMaintenance_start_time_akt < vcountdown_sekunden Then
                Dim vrest As Integer = vcountdown_sekunden - vMaintenance_start_time_akt
                If vrest = 1 Then
                    c.status_show("Maintenance startet in 1 Sekunde ...", False)
                Else
                    c.status_show("Maintenance startet in " & vrest & " Sekunden ...", False)
                End If
                Exit Sub
            End If

            ' The timer stops and Button1 is locked before the run, because the run calls
            ' DoEvents and a click would otherwise start the countdown again.
            Timer_Maintenance_start.Enabled = False
            Button1.Enabled = False

            start_Maintenance()

            error_description = ""
            If CBool(nz(dt_einstellungen, 0, "send_mail", False)) AndAlso Not create_mail() Then
                c.status_fehler_show(error_description, True)
            End If

            c.status_show("Maintenance beendet", False)

            ' The program closes itself after 5 seconds.
            Timer_Abbruch.Interval = 5000
            Timer_Abbruch.Enabled = True
        Catch ex As Exception
            c.status_fehler_show(Err.Description, True)
        End Try
    End Sub

    Private Sub Timer_Abbruch_Tick(sender As Object, e As EventArgs) Handles Timer_Abbruch.Tick
        Try
            Timer_Abbruch.Enabled = False
            ' Closing the main form ends Application.Run and with it the program.
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Timer_status_ausblenden_Tick(sender As Object, e As EventArgs) Handles Timer_status_ausblenden.Tick
        Try
            Class_h_form_controls.status_ausblenden_tick(Timer_status_ausblenden, Status)
        Catch ex As Exception
        End Try
    End Sub

End Class
