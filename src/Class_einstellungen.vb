''' <summary>
''' Runs two settings windows: a general settings form filled from the einstellungen table with a
''' grid of Maintenance entries, and an editor for a single Maintenance entry. einstellungen_öffnen
''' loads the settings, fills the form through Class_h_Form.dt_load and then binds the grid through
''' Maintenance_datagridview_view. backup_bearbeiten opens the editor for an existing id or for a
''' new entry. The form instances and data tables live in shared variables, and each open closes any
''' earlier instance before building a new one. Database failures are detected by clearing
''' Class_h.error_description before a query and checking it afterwards.
''' </summary>
Public Class Class_einstellungen
    ''' <summary>
    ''' xid 0 opens an empty editor for a new entry. Any other value loads the Maintenance row with
    ''' that id and fills the editor from it.
    ''' </summary>
    Public Sub backup_bearbeiten(ByVal xid As Long, ByVal xzeile As Integer)

        Dim toolTip1 As New System.Windows.Forms.ToolTip
        ' An earlier editor may not exist or may already be disposed. Any exception is ignored, so
        ' a fresh editor is always built.
        Try
            f_einstellungen_Maintenance.Close()
        Catch ex As Exception
        End Try

        f_einstellungen_Maintenance = New Einstellungen_Maintenance
        With f_einstellungen_Maintenance
            ' The editor is placed 80 pixels below and 10 pixels right of the settings form, so
            ' f_einstellungen must already be assigned.
            .Top = f_einstellungen.Top + 80
            .Left = f_einstellungen.Left + 10

            toolTip1.SetToolTip(f_einstellungen_Maintenance.save_btn, "Speichern")
            toolTip1.SetToolTip(f_einstellungen_Maintenance.delete_btn, "Eintrag löschen")
            toolTip1.SetToolTip(f_einstellungen_Maintenance.Database_all_rb, "Alle Datenbanken (außer System-Datenbanken)")
            toolTip1.SetToolTip(f_einstellungen_Maintenance.Database_rb, "Einzelne Datenbank")
            toolTip1.SetToolTip(f_einstellungen_Maintenance.Database, "Einzelne Datenbank")
            toolTip1.SetToolTip(f_einstellungen_Maintenance.statistic_update, "Statisiken updaten (UPDATE STATISTICS ... WITH FULLSCAN)")
            toolTip1.SetToolTip(f_einstellungen_Maintenance.index_reorganize, "Indizes reorganisieren (ALTER INDEX  ... REORGANIZE WITH ( LOB_COMPACTION = ON ) )")
            toolTip1.SetToolTip(f_einstellungen_Maintenance.shrink_db, "Datenbank verkleinern (DBCC SHRINKDATABASE(N'...') ")
            toolTip1.SetToolTip(f_einstellungen_Maintenance.Database_Determine, "Datenbank wählen")

            If xid <> 0 Then
                ' db_to_dt reports failure only through this shared text, so it is cleared first.
                ' Otherwise a message left over from an earlier call would be read as a new error.
                Class_h.error_description = ""
                dt_Maintenance_einstellungen = class_h_db.db_to_dt("select * from Maintenance where id =" & xid, False, "")
                If Class_h.error_description <> "" Then
                    MsgBox("Beim Laden des Eintrags ist ein Fehler aufgetreten (" & Class_h.error_description & ").", MsgBoxStyle.Critical, vcaption)
                    Exit Sub
                End If
                Dim xerror_description As String = ""
                ' If dt_load fails, the editor has already been created but is left unshown.
                If Not Class_h_Form.dt_load(f_einstellungen_Maintenance, dt_Maintenance_einstellungen, -1, "Typ;WindowsAuthentication;Port", False, "Eintrag bearbeiten", xerror_description) Then
                    Exit Sub
                End If

                ' nz returns the given default when the field is null, so a missing
                ' WindowsAuthentication value selects user login.
                If class_h_db.nz(dt_Maintenance_einstellungen, 0, "WindowsAuthentication", False) = True Then
                    f_einstellungen_Maintenance.Anmeldung_windows_rb.Checked = True
                Else
                    f_einstellungen_Maintenance.Anmeldung_user_rb.Checked = True
                End If
                ' Both the value "all" and a null field select all databases and empty the name
                ' box. A value such as "Sales" selects the single-database option and keeps the
                ' text that was loaded.
                If class_h_db.nz(dt_Maintenance_einstellungen, 0, "Database", "all") = "all" Then
                    f_einstellungen_Maintenance.Database_all_rb.Checked = True
                    f_einstellungen_Maintenance.Database.Text = ""
                Else
                    f_einstellungen_Maintenance.Database_rb.Checked = True
                End If
                With f_einstellungen_Maintenance
                    .Text = "Eintrag bearbeiten"
                    .delete_btn.Visible = True
                End With
            Else
                ' A new entry has no row to delete, so the delete button is hidden. Server
                ' defaults to the local computer name and the entry starts out active.
                With f_einstellungen_Maintenance
                    .Text = "Neuer Eintrag"
                    .Server.Text = Class_h_environment.computer()
                    .status.Left = 174
                    .status.Width = 535
                    .delete_btn.Visible = False
                    .active.Checked = True
                End With
            End If
            ' This runs after the radio buttons are set, so the enabled state of the dependent
            ' fields matches the loaded or default choice.
            einstellungen_Maintenance_view()
            f_einstellungen_Maintenance.Show()
        End With
    End Sub
    ''' <summary>
    ''' Enables the SQL user and password fields only for user login, and the database name box only
    ''' when a single database is selected. Exceptions are swallowed, for example when the editor
    ''' has not been created.
    ''' </summary>
    Sub einstellungen_Maintenance_view()
        Try

            If f_einstellungen_Maintenance.Anmeldung_windows_rb.Checked Then
                f_einstellungen_Maintenance.SQL_User.Enabled = False
                f_einstellungen_Maintenance.SQL_pwd.Enabled = False
            Else
                f_einstellungen_Maintenance.SQL_User.Enabled = True
                f_einstellungen_Maintenance.SQL_pwd.Enabled = True
            End If
            If f_einstellungen_Maintenance.Database_all_rb.Checked Then
                f_einstellungen_Maintenance.Database.Enabled = False
            Else
                f_einstellungen_Maintenance.Database.Enabled = True

            End If
        Catch ex As Exception

        End Try
    End Sub
    Sub einstellungen_öffnen()
        Dim xsql_Maintenance As New Class_sql_Maintenance

        ' Without a database name nothing is loaded and no form opens.
        If v_db_name = "" Then Exit Sub

        ' The status display is given empty text before the query. If the query fails, the error
        ' text is shown there and the form is not opened.
        xsql_Maintenance.status_fehler_show("", True)
        Class_h.error_description = ""
        dt_einstellungen = class_h_db.db_to_dt("select * from einstellungen", True, "")
        If Class_h.error_description <> "" Then
            xsql_Maintenance.status_fehler_show(Class_h.error_description, True)
            Exit Sub
        End If
        f.Timer_Abbruch.Enabled = False
        Dim toolTip1 As New System.Windows.Forms.ToolTip
        Try
            f_einstellungen.Close()
        Catch ex As Exception
        End Try
        f_einstellungen = New einstellungen
        With f_einstellungen
            toolTip1.SetToolTip(.SMTP_Server, "SMTP Server")
            toolTip1.SetToolTip(.SMTP_Server_Port, "Port (25)")
            toolTip1.SetToolTip(.SMTP_SSL, "SSL Verschlüsselung")
            toolTip1.SetToolTip(.save_btn, "Speichern")
            toolTip1.SetToolTip(.Mail_test_btn, "Testmail senden")
            toolTip1.SetToolTip(.mail_user, "Benutzername (SMTP Server)")
            toolTip1.SetToolTip(.mail_pwd, "Kennwort (SMTP Server)")
            toolTip1.SetToolTip(.SMTP_from, "eMail Adresse (Sender)")
            toolTip1.SetToolTip(.SMTP_to, "eMail Empfänger (mehrere Empfänger mit ; trennen")
            toolTip1.SetToolTip(.SMTP_cc, "eMail Empfänger CC (mehrere Empfänger mit ; trennen")
            toolTip1.SetToolTip(.Connection_Timeout, "Connection Timeout (Abbruch eines SQL-Befehls (ShrinkDB) nach x Sekunden")
            toolTip1.SetToolTip(.backup_new_btn, "Eintrag hinzufügen")
            Dim xerror_description As String = ""
            ' If dt_load fails, the form stays hidden.
            If Not Class_h_Form.dt_load(f_einstellungen, dt_einstellungen, -1, "version", False, "Einstellungen", xerror_description) Then
                Exit Sub
            End If
            ' Called after the load, so the mail fields' enabled state follows the loaded
            ' send_mail value.
            einstellungen_mail_view()

            ' Passing 0 binds the grid without preselecting a row. A failed query leaves the form
            ' unshown.
            If Not Maintenance_datagridview_view(0) Then Exit Sub
            .Show()
        End With
    End Sub
    ''' <summary>
    ''' Reloads all Maintenance rows sorted by server, instance and database, binds them to the grid
    ''' and, if xid is nonzero, selects that row. It returns False only when the query reports an
    ''' error. Exceptions during grid setup are swallowed and the result is still True.
    ''' </summary>
    Function Maintenance_datagridview_view(ByVal xid As Long) As Boolean
        Maintenance_datagridview_view = False
        Try
            Dim xsql_Maintenance As New Class_sql_Maintenance

            Class_h.error_description = ""
            dt_Maintenance_einstellungen = class_h_db.db_to_dt("select * from Maintenance order by server, instance, database", True, "")
            If Class_h.error_description <> "" Then
                xsql_Maintenance.status_fehler_show("Beim Laden der Einstellungen (Maintenance) ist ein Fehler aufgetreten (" & Class_h.error_description & ").", True)
                Exit Function
            End If
            ' With automatic column creation off, only the grid's predefined columns are shown,
            ' and they are filled from the matching table fields.
            f_einstellungen.Maintenance_datagridview.AutoGenerateColumns = False
            f_einstellungen.Maintenance_datagridview.DataSource = dt_Maintenance_einstellungen

            With f_einstellungen.Maintenance_datagridview
                .MultiSelect = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .ReadOnly = True
                .AllowDrop = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .RowHeadersVisible = False
                .ColumnHeadersVisible = True
                .AllowUserToResizeRows = False
                .BorderStyle = BorderStyle.None
                .GridColor = Color.LightSteelBlue
                .BackgroundColor = Color.White
                .ForeColor = Color.Black
                .DefaultCellStyle.SelectionForeColor = Color.Black
                .DefaultCellStyle.SelectionBackColor = Color.LightSteelBlue
                .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 10, FontStyle.Regular, GraphicsUnit.Pixel)

                Try
                    ' Hides HeaderDescription if the grid has such a column. A missing column
                    ' throws and is ignored.
                    With .Columns("HeaderDescription")
                        .Width = 0
                        .Visible = False
                    End With
                Catch ex As Exception
                End Try
                ' Linear search over the rows. For example, xid 42 selects the first row whose ID
                ' cell converts to 42 and stops there. Cells that fail to convert are skipped by
                ' the inner Catch.
                If xid <> 0 Then
                    For i = 0 To .Rows.Count - 1
                        Try
                            If CInt(.Item("ID", i).Value) = xid Then
                                .Rows(i).Selected = True
                                Exit For
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End If

            End With
        Catch ex As Exception
        End Try
        Maintenance_datagridview_view = True
    End Function
    ''' <summary>
    ''' Looks the controls up by name and enables every SMTP and login field only while send_mail is
    ''' checked. A failed lookup ends the update and leaves the remaining fields unchanged.
    ''' </summary>
    Sub einstellungen_mail_view()
        Try
            Dim x As CheckBox = Class_h_form_controls.control_get_by_name(f_einstellungen, "send_mail")

            Class_h_form_controls.control_get_by_name(f_einstellungen, "SMTP_Server").Enabled = x.Checked
            Class_h_form_controls.control_get_by_name(f_einstellungen, "SMTP_to").Enabled = x.Checked
            Class_h_form_controls.control_get_by_name(f_einstellungen, "SMTP_cc").Enabled = x.Checked
            Class_h_form_controls.control_get_by_name(f_einstellungen, "SMTP_from").Enabled = x.Checked
            Class_h_form_controls.control_get_by_name(f_einstellungen, "mail_user").Enabled = x.Checked
            Class_h_form_controls.control_get_by_name(f_einstellungen, "mail_pwd").Enabled = x.Checked
        Catch ex As Exception
        End Try
    End Sub

    Sub status_save_ausblenden(ByVal xsekunden As Integer)
        ' The interval is in milliseconds, so 3 seconds becomes 3000.
        f_einstellungen.Timer_status_ausblenden.Interval = xsekunden * 1000
        f_einstellungen.Timer_status_ausblenden.Enabled = True
    End Sub
    ''' <summary>
    ''' Finds the control named status on any form and colors it red for errors or navy otherwise.
    ''' DoEvents lets the new text repaint at once even while the caller keeps the UI thread busy.
    ''' </summary>
    Sub status_show(ByVal f1 As Form, ByVal xtext As String, ByVal xerror As Boolean)
        Dim x As Control
        Try
            x = Class_h_form_controls.control_get_by_name(f1, "status")
            If xerror Then
                x.ForeColor = Color.Red
            Else
                x.ForeColor = Color.Navy
            End If
            x.Text = xtext
            Application.DoEvents()
        Catch ex As Exception
        End Try
    End Sub
    Sub Maintenance_status_ausblenden(ByVal xsekunden As Integer)
        f_einstellungen_Maintenance.Timer_status_ausblenden.Interval = xsekunden * 1000
        f_einstellungen_Maintenance.Timer_status_ausblenden.Enabled = True
    End Sub
    ''' <summary>
    ''' Unlike status_show, this accesses the editor's label directly without a Try, so it throws if
    ''' the editor has not been created.
    ''' </summary>
    Sub Maintenance_status_show(ByVal xtext As String, ByVal xerror As Boolean)
        ' status in Maintenance form anzeigen 
        If xerror Then
            f_einstellungen_Maintenance.status.ForeColor = Color.Red
        Else
            f_einstellungen_Maintenance.status.ForeColor = Color.Navy
        End If
        f_einstellungen_Maintenance.status.Text = xtext
        Application.DoEvents()

    End Sub
End Class
