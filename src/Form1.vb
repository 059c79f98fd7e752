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
        Try
            ' A toggle: while the countdown runs this cancels it, otherwise it starts it again.
            Dim c As New Class_sql_Maintenance
            c.start()
        Catch ex As Exception
            Dim c As New Class_sql_Maintenance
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
            ' Only the first tick waits the pause set by the caller; after that, each fade step
            ' comes every 15 ms.
            Timer_status_ausblenden.Interval = 15

            Dim r As Integer = Status.ForeColor.R
            Dim g As Integer = Status.ForeColor.G
            Dim b As Integer = Status.ForeColor.B

            ' Each tick raises every channel by 5 toward white; from red (255,0,0) that takes 50
            ' visible steps, about 750 ms.
            b = b + 5
            r = r + 5
            g = g + 5

            ' On the final tick the text is cleared and the timer stopped, instead of drawing it
            ' in white.
            If b >= 255 And g >= 255 And r >= 255 Then
                Timer_status_ausblenden.Enabled = False
                Status.Text = ""
                Application.DoEvents()

                Exit Sub
            End If

            If b > 255 Then b = 255
            If r > 255 Then r = 255
            If g > 255 Then g = 255

            ' Opaque: under Mono a colour with alpha 0 would hide the text at the first step.
            Status.ForeColor = Color.FromArgb(r, g, b)
            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

End Class
