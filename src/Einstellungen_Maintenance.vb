''' <summary>
''' Edits one entry of the Maintenance table: the server, the instance, one database or all
''' databases, Windows or SQL Server sign-in, and which of three maintenance actions run. Each
''' handler creates its own Class_einstellungen object for status texts, and the database helpers
''' report failure through the shared error_description, which each call site clears before the call
''' and checks after it. Saving validates the form, inserts an ID-only row for a new entry, copies
''' the form into a DataTable of that row and writes it back, and deletes the inserted row again if
''' a later step fails. Deleting removes the row by its ID, and Database_Determine lists databases
''' in a separate picker form. A timer raises the status label's colour step by step and then clears
''' it.
''' </summary>
Public Class Einstellungen_Maintenance
    ''' <summary>
    ''' Only reacts when the radio button has focus, that is when the user clicked it; a Checked
    ''' change made in code while the form is filled raises the same event but is ignored. Any
    ''' exception from the view routine is swallowed.
    ''' </summary>
    Private Sub Anmeldung_windows_rb_CheckedChanged(sender As Object, e As EventArgs) Handles Anmeldung_windows_rb.CheckedChanged
        Try
            Dim class_einstellungen As New Class_einstellungen
            If Anmeldung_windows_rb.Focused Then
                class_einstellungen.einstellungen_Maintenance_view()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same focus filter as the Windows sign-in button, so each of the four radio handlers re-runs
    ''' einstellungen_Maintenance_view only for changes made by the user.
    ''' </summary>
    Private Sub Anmeldung_user_rb_CheckedChanged(sender As Object, e As EventArgs) Handles Anmeldung_user_rb.CheckedChanged
        Try
            Dim class_einstellungen As New Class_einstellungen
            If Anmeldung_user_rb.Focused Then
                class_einstellungen.einstellungen_Maintenance_view()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Database_rb_CheckedChanged(sender As Object, e As EventArgs) Handles Database_rb.CheckedChanged
        Try
            Dim class_einstellungen As New Class_einstellungen
            If Database_rb.Focused Then
                class_einstellungen.einstellungen_Maintenance_view()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Database_all_rb_CheckedChanged(sender As Object, e As EventArgs) Handles Database_all_rb.CheckedChanged
        Try
            Dim class_einstellungen As New Class_einstellungen
            If Database_all_rb.Focused Then
                class_einstellungen.einstellungen_Maintenance_view()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Validates first, then saves in two database steps: an ID-only insert for a new entry,
    ''' followed by writing the full row through dt_to_db. entry_inserted marks the span between
    ''' these steps so the Finally block can remove a half-made row; every early Exit Sub inside the
    ''' Try still passes through Finally.
    ''' </summary>
    Private Sub save_btn_Click(sender As Object, e As EventArgs) Handles save_btn.Click
        Dim err_txt As String
        Dim controlname As String
        Dim c1 As Control
        Dim class_einstellungen As New Class_einstellungen
        Dim entry_id As Long
        Dim entry_inserted As Boolean = False

        ' Clears any earlier message before validating.
        class_einstellungen.Maintenance_status_show("", False)

        Try

            'prüfen ob was abgespeichert wird
            If True Then
                '-- der Server
                controlname = "Server"
                c1 = Class_h_form_controls.control_get_by_name(Me, controlname)
                If IsNothing(c1) Then
                    err_txt = "Das Feld '" + controlname + "' wurde nicht gefunden."
                    class_einstellungen.Maintenance_status_show(err_txt, True)
                    Exit Sub
                End If

                ' With "" as the default of textbox_nz, an empty or null text counts as missing;
                ' the field gets focus so the user can type the value.
                If CStr(Class_h_form_controls.textbox_nz(c1, "")) = "" Then
                    err_txt = "Es wurde kein Server eingegeben."
                    class_einstellungen.Maintenance_status_show(err_txt, True)
                    c1.Focus()
                    Exit Sub
                End If

                '-- die Database
                If Database_rb.Checked Then
                    ' A database name is only required for the single-database option; with "all"
                    ' the column is overwritten at save time.
                    c1 = Class_h_form_controls.control_get_by_name(Me, "Database")
                    If CStr(Class_h_form_controls.textbox_nz(c1, "")) = "" Then
                        err_txt = "Es wurde keine Datenbank eingegeben."
                        class_einstellungen.Maintenance_status_show(err_txt, True)
                        c1.Focus()
                        Exit Sub
                    End If
                End If

                '-- auf Benutzername und Kennwort prüfen
                If Anmeldung_user_rb.Checked Then
                    ' Credentials are checked only for SQL Server sign-in; with Windows sign-in
                    ' they are cleared before storing.
                    c1 = Class_h_form_controls.control_get_by_name(Me, "SQL_User")
                    If CStr(Class_h_form_controls.textbox_nz(c1, "")) = "" Then
                        err_txt = "Es wurde kein Benutzername (SQL-Server) eingegeben."
                        class_einstellungen.Maintenance_status_show(err_txt, True)
                        c1.Focus()
                        Exit Sub
                    End If
                    c1 = Class_h_form_controls.control_get_by_name(Me, "SQL_pwd")
                    If CStr(Class_h_form_controls.textbox_nz(c1, "")) = "" Then
                        err_txt = "Es wurde kein Kennwort (SQL Server) eingegeben."
                        class_einstellungen.Maintenance_status_show(err_txt, True)
                        c1.Focus()
                        Exit Sub
                    End If
                End If

                ' At least one of the three maintenance actions must be checked, otherwise nothing
                ' is saved.
                If statistic_update.Checked = False And index_reorganize.Checked = False And shrink_db.Checked = False Then
                    err_txt = "Es wurde keine Aktion (Statistiken updaten, Indizes reorganisieren oder Datenbank verkleinern)."
                    class_einstellungen.Maintenance_status_show(err_txt, True)
                    Exit Sub
                End If
            End If

            '== jetzt speichern
            'die id
            entry_id = 0
            ' An empty ID box means a new entry: "" keeps entry_id at 0, while "7" updates row 7.
            If Len(ID.Text) > 0 Then entry_id = CInt(ID.Text)

            'die id beim Einfügen: alle anderen Felder werden über ein weiteres Update eingetragen
            If entry_id = 0 Then
                ' The new ID comes from get_next_id, and the insert writes only that ID; every
                ' other column is filled by the later write.
                entry_id = class_h_db.get_next_id("Maintenance")

                Dim sql As String = "INSERT INTO Maintenance (ID) VALUES (" & entry_id & ")"
                ' Any text left in error_description after the helper call is treated as failure,
                ' which is why it is cleared first.
                error_description = ""
                class_h_db.db_execute(sql, False)
                If error_description <> "" Then
                    class_einstellungen.Maintenance_status_show(error_description, True)
                    ' The insert failed here, so entry_inserted is still False and Finally has
                    ' nothing to remove.
                    Exit Sub
                End If
                entry_inserted = True
            End If

            error_description = ""
            ' Loads the row just inserted or the existing one; the form values are copied into
            ' this table, and the same table is written back later.
            dt_Maintenance_einstellungen = class_h_db.db_to_dt("select * from Maintenance where id =" & entry_id, False, "")
            If error_description <> "" Then
                err_txt = "Beim Laden des Eintrags ist ein Fehler aufgetreten (" + error_description + ")."
                class_einstellungen.Maintenance_status_show(err_txt, True)
                Exit Sub
            End If

            'ein datarow erzeugen und die daten aus dem Formular dort abspeichern

            Dim spaltenliste As String
            ' These three columns are named to dt_save; WindowsAuthentication among them is set
            ' explicitly afterwards from the radio button.
            spaltenliste = "Typ;WindowsAuthentication;Port"

            Dim err_desc As String = ""
            If Not Class_h_Form.dt_save(Me, dt_Maintenance_einstellungen, -1, spaltenliste, False, "Speichern", err_desc) Then
                class_einstellungen.Maintenance_status_show(err_desc, True)
                Exit Sub
            End If

            ' Overrides row 0 after dt_save: the flag follows the Windows radio button, Database
            ' becomes "all" for that option, and under Windows sign-in the stored user and
            ' password are set to DBNull so no earlier credentials remain.
            dt_Maintenance_einstellungen.Rows(0)("WindowsAuthentication") = Anmeldung_windows_rb.Checked
            If Database_all_rb.Checked Then dt_Maintenance_einstellungen.Rows(0)("Database") = "all"
            If Anmeldung_windows_rb.Checked Then
                dt_Maintenance_einstellungen.Rows(0)("SQL_User") = DBNull.Value
                dt_Maintenance_einstellungen.Rows(0)("SQL_pwd") = DBNull.Value
            End If

            'Übertragen in die Datenbank und die Liste
            If Not class_h_db.dt_to_db(dt_Maintenance_einstellungen, "Maintenance", "ID") Then
                class_einstellungen.Maintenance_status_show(error_description, True)
                Exit Sub
            End If
            ' Once dt_to_db has succeeded the row holds all values, so the flag is cleared and
            ' Finally keeps the row.
            entry_inserted = False

            class_einstellungen.Maintenance_status_show("Eintrag wurde gespeichert.", False)
            class_einstellungen.status_save_ausblenden(1) 'Status nach einer Pause wieder ausblenden, aufruf mit Methode durch Timer
            class_einstellungen.Maintenance_datagridview_view(entry_id)

            ' Closes only after the list has been refreshed with the saved ID.
            Me.Close()

        Catch ex As Exception
            err_txt = Err.Description
            class_einstellungen.Maintenance_status_show(err_txt, True)
        Finally
            ' A new entry whose values could not be stored is removed again, so no row with only
            ' its ID stays behind and a retry inserts it anew.
            If entry_inserted Then
                ' Runs for any failure after the insert, including the Exit Sub after a dt_save or
                ' dt_to_db error and any exception; the delete is parameterized on the shared
                ' connection v_db, and its own errors are ignored so the message already shown
                ' stays.
                Try
                    Dim cmd As New OleDb.OleDbCommand("delete from Maintenance where ID = ?", v_db)
                    cmd.Parameters.AddWithValue("@ID", entry_id)
                    cmd.ExecuteNonQuery()
                Catch ex As Exception
                End Try
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Whatever interval the timer was started with only sets the delay before the first tick;
    ''' after that it ticks every 15 ms. Each tick adds 5 to red, green and blue: starting from
    ''' black (0,0,0), the 51st tick reaches 255 on all three, stops the timer and clears the text.
    ''' </summary>
    Private Sub Timer_status_ausblenden_Tick(sender As Object, e As EventArgs) Handles Timer_status_ausblenden.Tick
        Try
            Timer_status_ausblenden.Interval = 15

            Dim r As Integer = status.ForeColor.R
            Dim g As Integer = status.ForeColor.G
            Dim b As Integer = status.ForeColor.B

            b = b + 5
            r = r + 5
            g = g + 5

            ' The stop test uses the raised values before clamping, so a channel already at 255
            ' keeps passing while the lower ones catch up; the fade ends when the lowest channel
            ' reaches 255.
            If b >= 255 And g >= 255 And r >= 255 Then
                Timer_status_ausblenden.Enabled = False
                status.Text = ""
                Application.DoEvents()

                Exit Sub
            End If

            ' Clamping keeps Color.FromArgb within 0 to 255, where it would otherwise throw: a red
            ' channel of 253 becomes 258 and is cut to 255.
            If b > 255 Then b = 255
            If r > 255 Then r = 255
            If g > 255 Then g = 255

            status.ForeColor = Color.FromArgb(0, r, g, b)
            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub delete_btn_Click(sender As Object, e As EventArgs) Handles delete_btn.Click
        Dim class_einstellungen As New Class_einstellungen

        ' vbDefaultButton2 makes No the default, so pressing Enter keeps the entry.
        If MsgBox("Soll der Eintrag gelöscht werden?", vbYesNo Or vbQuestion Or vbDefaultButton2, "Eintrag löschen") = vbNo Then
            Exit Sub
        End If

        Try
            Dim entry_id As Long = 0
            ' An empty ID box gives 0, so the delete statement then targets ID 0.
            If Len(ID.Text) > 0 Then entry_id = CInt(ID.Text)

            error_description = ""
            class_h_db.db_execute("delete * from Maintenance where id = " & entry_id, False)
            If error_description <> "" Then
                ' Errors in this method are shown through status_show with the form, while the
                ' success message uses Maintenance_status_show.
                class_einstellungen.status_show(Me, error_description, True)
                Exit Sub
            End If

            class_einstellungen.Maintenance_status_show("Eintrag wurde gelöscht.", False)
            class_einstellungen.status_save_ausblenden(1) 'Status nach einer Pause wieder ausblenden, aufruf mit Methode durch Timer
            class_einstellungen.Maintenance_datagridview_view(0)

            Me.Close()
        Catch ex As Exception
            class_einstellungen.status_show(Me, Err.Description, True)
        End Try

    End Sub

    ''' <summary>
    ''' Draws two dark gray separator lines across the form at y=35 and y=380, each 900 pixels wide;
    ''' the pen is disposed after every paint.
    ''' </summary>
    Private Sub Einstellungen_Maintenance_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        Dim myPen As New Pen(Drawing.Color.DarkGray, 1)
        Dim formGraphics As Drawing.Graphics = e.Graphics
        formGraphics.DrawLine(myPen, 0, 380, 900, 380)
        formGraphics.DrawLine(myPen, 0, 35, 900, 35)
        myPen.Dispose()
    End Sub

    ''' <summary>
    ''' Reads the server, an optional instance and, for SQL Server sign-in, user and password, then
    ''' asks list_db for a table of databases and shows it in a separate picker form. port stays ""
    ''' because no port field is read here.
    ''' </summary>
    Private Sub Database_Determine_Click(sender As Object, e As EventArgs) Handles Database_Determine.Click
        Dim err_txt As String
        Dim c1 As Control
        Dim tmp_wert As String
        Dim class_einstellungen As New Class_einstellungen

        Try
            class_einstellungen.Maintenance_status_show("Datenbanken ermitteln ...", False)

            Dim server_name As String = ""
            Dim instance_name As String = ""
            Dim port As String = ""
            Dim User As String = ""
            Dim pwd As String = ""

            Dim controlname As String = "Server"
            c1 = Class_h_form_controls.control_get_by_name(Me, controlname)
            If IsNothing(c1) Then
                err_txt = "Das Feld '" + controlname + "' wurde nicht gefunden."
                class_einstellungen.status_show(Me, err_txt, True)
                Exit Sub
            End If

            tmp_wert = CStr(Class_h_form_controls.textbox_nz(c1, ""))
            If tmp_wert = "" Then
                err_txt = "Es wurde kein Server eingegeben."
                class_einstellungen.Maintenance_status_show(err_txt, True)
                c1.Focus()
                Exit Sub
            End If
            server_name = tmp_wert

            '-- die Instance
            c1 = Class_h_form_controls.control_get_by_name(Me, "Instance")
            If IsNothing(c1) Then
                err_txt = "Das Feld '" + controlname + "' wurde nicht gefunden."
                class_einstellungen.status_show(Me, err_txt, True)
                Exit Sub
            End If

            tmp_wert = CStr(Class_h_form_controls.textbox_nz(c1, ""))
            ' An empty Instance box leaves instance_name as "".
            If tmp_wert <> "" Then
                instance_name = tmp_wert
            End If

            '-- Benutzername und Kennwort
            If Anmeldung_user_rb.Checked Then
                c1 = Class_h_form_controls.control_get_by_name(Me, "SQL_User")
                tmp_wert = CStr(Class_h_form_controls.textbox_nz(c1, ""))
                If tmp_wert = "" Then
                    err_txt = "Es wurde kein Benutzername (SQL-Server) eingegeben."
                    class_einstellungen.Maintenance_status_show(err_txt, True)
                    c1.Focus()
                    Exit Sub
                End If

                User = tmp_wert

                c1 = Class_h_form_controls.control_get_by_name(Me, "SQL_pwd")
                tmp_wert = CStr(Class_h_form_controls.textbox_nz(c1, ""))
                If tmp_wert = "" Then
                    err_txt = "Es wurde kein Kennwort (SQL Server) eingegeben."
                    class_einstellungen.Maintenance_status_show(err_txt, True)
                    c1.Focus()
                    Exit Sub
                End If

                pwd = tmp_wert
            End If

            ' DoEvents lets the wait cursor paint before the list_db call runs on the UI thread.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Try
                Dim dt As New DataTable

                error_description = ""
                dt = class_h_db_sql_server.list_db(server_name, instance_name, port, User, pwd)
                ' Same convention as in save: a non-empty error_description after list_db means
                ' failure.
                If error_description <> "" Then
                    Me.Cursor = Cursors.Default
                    class_einstellungen.Maintenance_status_show(error_description, True)
                    Exit Sub
                End If

                Try
                    Dim toolTip1 As New ToolTip()

                    Try
                        ' Closes a picker still open from an earlier click; if none exists the
                        ' exception is swallowed, so f_einstellungen_Maintenance_db holds only one
                        ' picker form.
                        f_einstellungen_Maintenance_db.Close()
                    Catch ex As Exception

                    End Try

                    f_einstellungen_Maintenance_db = New Einstellungen_Maintenance_db
                    With f_einstellungen_Maintenance_db
                        toolTip1.SetToolTip(.Database_cbo, "Datenbank wählen")
                        toolTip1.SetToolTip(.Button1, "Übernehmen")
                    End With

                    ' The combobox shows and returns the Database_name column of the table from
                    ' list_db, so that column must exist in it.
                    With f_einstellungen_Maintenance_db.Database_cbo
                        .DataSource = dt
                        .ValueMember = "Database_name"
                        .DisplayMember = "Database_name"
                    End With

                    ' Places the picker 200 pixels right of and below this form's top-left corner.
                    f_einstellungen_Maintenance_db.Top = Me.Top + 200
                    f_einstellungen_Maintenance_db.Left = Me.Left + 200

                    Me.Cursor = Cursors.Default
                    class_einstellungen.Maintenance_status_show("", False)
                    ' Show is non-modal, so this method returns while the picker stays open.
                    f_einstellungen_Maintenance_db.Show()

                Catch ex As Exception
                End Try

            Catch ex As Exception
                Me.Cursor = Cursors.Default
                err_txt = Err.Description
                class_einstellungen.Maintenance_status_show(err_txt, True)
                Exit Sub
            End Try
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            err_txt = Err.Description
            class_einstellungen.Maintenance_status_show(err_txt, True)
            Exit Sub
        End Try

    End Sub

End Class
