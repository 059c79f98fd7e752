' Runs a desktop tool that performs maintenance on SQL Server databases and reports the results.
' Startup goes main → start_02 → start_03 → start_10. It opens the local .mdb settings database,
' loads and upgrades the einstellungen table, builds dt_Maintenance, defines dt_database_tables
' and then runs Form1 until it closes; every failure path also ends in start_10, so the form
' always appears. A maintenance pass is start_Maintenance: it first expands each ALL row of
' dt_Maintenance into one row per user database on that server, then calls Maintenance_01 for
' every concrete row and finally logs each row. Maintenance_01 writes timings, counts, sizes and
' error state back into its dt_Maintenance row and appends per-table sizes to dt_database_tables,
' which create_mail later turns into an HTML report.
Imports System.Data.odbc
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Data.SqlClient


Module allgemein

    Public v_db As New System.Data.OleDb.OleDbConnection
    Public v_db_user As String = ""
    Public v_db_pwd As String = ""
    ''' <summary>
    ''' Set to True by start_03 when the einstellungen table cannot be read or dt_Maintenance_create
    ''' reports failure; nothing in this module resets it.
    ''' </summary>
    Public v_db_zugriff_fehler As Boolean = False
    ''' <summary>
    ''' Set to 1 in start_02 and passed to db_connect as the database type.
    ''' </summary>
    Public v_db_typ As Integer
    Public v_db_server As String
    ''' <summary>
    ''' Full path of the .mdb settings file; every startup failure clears it to an empty string, so
    ''' an empty value marks that no settings database is in use.
    ''' </summary>
    Public v_db_name As String
    ''' <summary>
    ''' Per-table size list for every database processed in a pass, filled by Maintenance_01 and
    ''' read by create_mail. Its columns are added in start_10, which can therefore run only once,
    ''' because adding a column name that already exists throws.
    ''' </summary>
    Public dt_database_tables As New DataTable

    ''' <summary>
    ''' One row per server/database job. It holds configuration columns (server, instance, database,
    ''' port, authentication, credentials, maintenance flags) and result columns (name, version,
    ''' sizes, durations, counts, error, message) that Maintenance_01 fills in.
    ''' </summary>
    Public dt_Maintenance As DataTable
    Public dt_Maintenance_einstellungen As DataTable
    Public dt_einstellungen As DataTable
    Public vMaintenance_start_time_akt As Integer = 0
    Public vMaintenance_abbruch_tick As Integer = 0
    Public dt_log As DataTable

    ''' <summary>
    ''' Main window and settings forms, created when the module is first used; start_10 hands f to
    ''' Application.Run, and the other procedures write progress into its Status and Status_fehler
    ''' labels.
    ''' </summary>
    Public f As New Form1
    Public f_einstellungen As New einstellungen
    Public f_einstellungen_Maintenance As New Einstellungen_Maintenance
    Public f_einstellungen_Maintenance_db As New Einstellungen_Maintenance_db
    ''' <summary>
    ''' Assigned in start_02; shown on the form's version label and in the mail footer.
    ''' </summary>
    Public vversion As String
    Public vcounter As Integer = 0
    Public vcounter_beenden As Integer = 0
    Public voffset_schatten As Integer
    ''' <summary>
    ''' Timeout in seconds for each maintenance command run by Maintenance_01; start_03 replaces the
    ''' 1200 default with the Connection_Timeout setting.
    ''' </summary>
    Private vCommandTimeout As Integer = 1200

    Public vcaption As String
    Public vlog_eventlog As Boolean
    Public vlog_file As Boolean
    Public vlog_table As Boolean
    Public vlog_file_name As String

    ''' <summary>
    ''' Entry point; STAThread puts the UI thread in a single-threaded COM apartment, as Windows
    ''' Forms requires.
    ''' </summary>
    <STAThread()>
    Public Sub main()

        start_01()

    End Sub

    Public Sub start_01()
        start_02()
    End Sub

    ''' <summary>
    ''' Locates and opens the settings database, then continues with start_03. On any failure it
    ''' shows a message on the form, clears v_db_name, calls c_sql_m.start and still opens the
    ''' window through start_10.
    ''' </summary>
    Public Sub start_02()

        vversion = "0.10"


        ' From here on a runtime error in any statement is skipped and execution continues with
        ' the next one, so a failing form property does not stop startup; Err.Number is cleared
        ' afterwards to discard such errors.
        On Error Resume Next
        f.Text = "SQL Maintenance"
        f.Label_version.Text = vversion
        Err.Number = 0
        v_db_name = ""
        v_db_typ = 1
        Application.EnableVisualStyles()

        Dim c_sql_m = New Class_sql_Maintenance
        c_sql_m.status_show("Einstellungen laden ...", False)

        ' The settings file path is the result of programm_verzeichnis followed by programm_datei
        ' and the .mdb extension.
        Dim sp As String = programm_verzeichnis()
        v_db_name = sp & programm_datei() & ".mdb"


        ' Missing file: the message goes to the form and to the event log as an error (second
        ' argument True), and the window still opens; Exit Sub keeps start_03 from running without
        ' settings.
        If Not exists(v_db_name) Then
            f.Cursor = Cursors.Default
            f.Status_fehler.Text = "Die Datei '" & sp & programm_datei() & ".mdb' wurde nicht gefunden."
            v_db_name = ""

            write_eventlog("Die Datei '" & sp & programm_datei() & ".mdb' wurde nicht gefunden.", True)
            c_sql_m.start()

            Application.DoEvents()
            start_10()
            Exit Sub
        End If

        ' Connects with empty user and password; on failure the text from error_description is
        ' shown in the form's error label.
        If Not db_connect(v_db_typ, "", "") Then
            f.Cursor = Cursors.Default
            f.Status_fehler.Text = "Auf die Datenbank '" & v_db_name & "' kann nicht zugegriffen werden (" & error_description() & ")."
            Application.DoEvents()
            v_db_name = ""
            c_sql_m.start()
            start_10()
            Exit Sub
        End If

        Err.Number = 0


        start_03()
        Exit Sub


    End Sub

    ''' <summary>
    ''' Loads the settings table, lets Update.update_tables upgrade the tables from the stored
    ''' version, reloads the settings, applies the command timeout and builds dt_Maintenance before
    ''' the form is shown.
    ''' </summary>
    Public Sub start_03()

        Dim c_sql_m = New Class_sql_Maintenance

        Try
            ' An exception from db_to_dt means the table is unreadable, so startup falls back to
            ' showing the form without settings and with v_db_zugriff_fehler set.
            dt_einstellungen = db_to_dt("select * from einstellungen", False, "")
        Catch ex As Exception
            v_db_zugriff_fehler = True
            f.Status_fehler.Text = "Auf die Tabelle 'einstellungen' kann nicht zugegriffen werden (" & Err.Description & ")."
            Application.DoEvents()
            v_db_name = ""
            c_sql_m.start()
            start_10()
            Exit Sub
        End Try
        ' Only row 0 is read, so einstellungen must hold at least one row; its version value is
        ' handed to update_tables.
        Update.update_tables(dt_einstellungen.Rows(0).Item("version"))
        ' Reloaded after the update so dt_einstellungen reflects anything update_tables may have
        ' changed.
        Try
            dt_einstellungen = db_to_dt("select * from einstellungen", False, "")
        Catch ex As Exception
            v_db_zugriff_fehler = True
            f.Status_fehler.Text = "Auf die Tabelle 'einstellungen' kann nicht zugegriffen werden (" & Err.Description & ")."
            Application.DoEvents()
            v_db_name = ""
            c_sql_m.start()
            start_10()
            Exit Sub
        End Try

        ' Row 0's Connection_Timeout is read with 1200 given to nz as the fallback; the result
        ' becomes the CommandTimeout of every maintenance command.
        vCommandTimeout = nz(dt_einstellungen, 0, "Connection_Timeout", 1200)

        ' dt_Maintenance_create returns False on failure; the form is then shown with the
        ' access-error flag set and no maintenance table.
        If Not c_sql_m.dt_Maintenance_create Then
            v_db_zugriff_fehler = True
            Application.DoEvents()
            c_sql_m.start()
            start_10()
            Exit Sub
        End If

        start_04()

    End Sub

    Public Sub start_04()
        start_10()
    End Sub

    ''' <summary>
    ''' Sets the tooltips, defines the columns of dt_database_tables and then blocks in
    ''' Application.Run until the main form closes; every startup path ends here.
    ''' </summary>
    Public Sub start_10()

        Dim s As New ToolTip
        s.SetToolTip(f.Label_version, "Version")
        s.SetToolTip(f.einstellungen_btn, "Einstellungen")
        s.SetToolTip(f.Button1, "Abbrechen")
        Dim col As DataColumn

        dt_database_tables.TableName = "Databases_size"
        col = New DataColumn
        col.ColumnName = "ID"
        col.DataType = Type.GetType("System.Int32")
        ' AutoIncrement uses the default seed 0 and step 1, so each row added by Maintenance_01
        ' gets the next ID without setting it.
        col.AutoIncrement = True
        dt_database_tables.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Server"
        col.DataType = Type.GetType("System.String")
        dt_database_tables.Columns.Add(col)
        col = New DataColumn
        col.ColumnName = "Datenbank"
        col.DataType = Type.GetType("System.String")
        dt_database_tables.Columns.Add(col)
        col = New DataColumn
        col.ColumnName = "Tabelle"
        col.DataType = Type.GetType("System.String")
        dt_database_tables.Columns.Add(col)
        col = New DataColumn
        ' Size, Data_size and Index_size are treated as kB by create_mail, which switches to MB
        ' above 2000. Maintenance_01 sets Size as the sum of the other two.
        col.ColumnName = "Size"
        col.DataType = Type.GetType("System.Double")
        dt_database_tables.Columns.Add(col)
        col = New DataColumn
        col.ColumnName = "Data_size"
        col.DataType = Type.GetType("System.Double")
        dt_database_tables.Columns.Add(col)
        col = New DataColumn
        col.ColumnName = "Index_size"
        col.DataType = Type.GetType("System.Double")
        dt_database_tables.Columns.Add(col)

        ' Starts the message loop on f; the call returns only when the form closes, so any further
        ' work on this path comes from the form's own events.
        Application.Run(f)

    End Sub

    ''' <summary>
    ''' One maintenance pass over dt_Maintenance: expand ALL rows, process each concrete row, then
    ''' write one event log entry per row.
    ''' </summary>
    Public Sub start_Maintenance()


        Maintenance_all_fill()

        ' The bound is taken once, after Maintenance_all_fill has already replaced successfully
        ' expanded ALL rows with database rows. Rows for which nz yields all (in any case) are not
        ' processed; they are ALL rows whose expansion failed, and they stay in the table with
        ' their error and message for the log and the mail.
        For i = 0 To dt_Maintenance.Rows.Count - 1
            If LCase(nz(dt_Maintenance, i, "Database", "ALL")) <> "all" Then
                Maintenance_01(i)
            End If
        Next


        ' Runs after all rows, so the log covers both the successes and the failures of this pass.
        create_eventlog()


    End Sub

    ''' <summary>
    ''' Replaces each ALL row by one row per user database that sp_databases reports on that server,
    ''' copying the row's server, instance, authentication, credentials, maintenance flags and port.
    ''' On success the ALL row is deleted; on failure it stays with error and message set. An
    ''' unexpected exception ends the whole expansion silently, keeping the rows handled so far.
    ''' </summary>
    Public Sub Maintenance_all_fill()

        Dim vserver As String = ""
        Dim vinstance As String = ""
        Dim vdatabase As String = ""
        Dim vport As String = ""
        Dim vWindowsAuthentication As Boolean = True
        Dim vSQLuser As String = ""
        Dim vSQLpwd As String = ""

        Try

            f.Status.Text = "Datenbanken ermitteln ..."
            Application.DoEvents()


            ' The bound is evaluated once. Example: 3 rows with row 0 = ALL gives bound 2. The
            ' server has two user databases, appended as rows 3 and 4. Deleting row 0 shifts all
            ' rows down by one, and i -= 1 makes the next pass look at index 0 again. Indexes 0 to
            ' 2 are visited; index 2 now holds the first appended row, which is not ALL and is
            ' left alone.
            For i = 0 To dt_Maintenance.Rows.Count - 1

                ' Reset for each row so values from the previous ALL row never leak into this
                ' row's connection string.
                vserver = ""
                vinstance = ""
                vdatabase = ""
                vport = ""
                vWindowsAuthentication = True
                vSQLuser = ""
                vSQLpwd = ""

                If LCase(nz(dt_Maintenance, i, "Database", "ALL")) = "all" Then

                    ' A missing server is recorded as an error, but the row is still processed
                    ' with an empty server name.
                    If IsDBNull(dt_Maintenance.Rows(i).Item("server")) Then
                        dt_Maintenance.Rows(i).Item("name") = "unbekannt"
                        dt_Maintenance.Rows(i).Item("error") = True
                        dt_Maintenance.Rows(i).Item("message") = "Kein Server definiert (Eintrag " & i + 1 & ")"
                        dt_Maintenance.AcceptChanges()
                    Else
                        vserver = dt_Maintenance.Rows(i).Item("server")
                    End If
                    If Not IsDBNull(dt_Maintenance.Rows(i).Item("Port")) Then
                        vport = dt_Maintenance.Rows(i).Item("Port")
                    End If
                    If Not IsDBNull(dt_Maintenance.Rows(i).Item("Instance")) Then
                        vinstance = dt_Maintenance.Rows(i).Item("Instance")
                    End If
                    ' A null WindowsAuthentication counts as True, so SQL credentials are read
                    ' only when it is explicitly False.
                    If IsDBNull(dt_Maintenance.Rows(i).Item("WindowsAuthentication")) Then
                        vWindowsAuthentication = True
                    Else
                        vWindowsAuthentication = dt_Maintenance.Rows(i).Item("WindowsAuthentication")
                    End If
                    If vWindowsAuthentication = False Then
                        If IsDBNull(dt_Maintenance.Rows(i).Item("SQL_User")) Then
                            dt_Maintenance.Rows(i).Item("error") = True
                            dt_Maintenance.Rows(i).Item("message") = "Keine SQL-User definiert (Eintrag " & i + 1 & ")"
                            dt_Maintenance.AcceptChanges()
                        Else
                            vSQLuser = dt_Maintenance.Rows(i).Item("SQL_User")
                        End If
                        If Not IsDBNull(dt_Maintenance.Rows(i).Item("SQL_pwd")) Then
                            vSQLpwd = dt_Maintenance.Rows(i).Item("SQL_pwd")
                        End If
                    End If


                    ' vdatabase is still empty here because the row stands for all databases of
                    ' the server.
                    Dim vconnectionstring As String = ConnectionString(2, vserver, vinstance, vdatabase, vSQLuser, vSQLpwd, vport)

                    Dim v_db_sqlserver As New OleDbConnection
                    v_db_sqlserver.ConnectionString = vconnectionstring

                    ' If Open fails, the error is recorded but execution goes on; ExecuteReader
                    ' below then throws on the closed connection, and the outer Catch records the
                    ' connection message again.
                    Try
                        v_db_sqlserver.Open()
                    Catch ex2 As Exception
                        dt_Maintenance.Rows(i).Item("error") = True
                        dt_Maintenance.Rows(i).Item("message") = "Verbindung zu SQL-Server fehlgeschlagen: " & Err.Description & ")"
                        dt_Maintenance.AcceptChanges()
                        v_db_sqlserver.Close()
                    End Try


                    Try

                        Dim cmnd_server = New OleDbCommand
                        Dim reader_server As OleDbDataReader
                        cmnd_server.Connection = v_db_sqlserver
                        cmnd_server.CommandType = CommandType.StoredProcedure
                        ' sp_databases returns one row per database, with the database name in
                        ' column 0.
                        cmnd_server.CommandText = "sp_databases"
                        reader_server = cmnd_server.ExecuteReader

                        Try

                            While reader_server.Read

                                ' The name is lowered before matching, so the four system
                                ' databases fall into empty Case branches in any spelling; only
                                ' user databases produce new rows.
                                Select Case LCase(reader_server(0).ToString)
                                    Case "tempdb"
                                    Case "master"
                                    Case "model"
                                    Case "msdb"
                                    Case Else

                                        ' Each new row copies the ALL row's settings column by
                                        ' column, leaving nulls where the ALL row has nulls, and
                                        ' takes the database name from the reader; its result
                                        ' columns start out null.
                                        Dim r As DataRow = dt_Maintenance.NewRow


                                        Dim vspalte = "server"
                                        If Not IsDBNull(dt_Maintenance.Rows(i).Item(vspalte)) Then
                                            r.Item(vspalte) = dt_Maintenance.Rows(i).Item(vspalte)
                                        End If

                                        vspalte = "instance"
                                        If Not IsDBNull(dt_Maintenance.Rows(i).Item(vspalte)) Then
                                            r.Item(vspalte) = dt_Maintenance.Rows(i).Item(vspalte)
                                        End If

                                        vspalte = "database"
                                        r.Item(vspalte) = reader_server(0).ToString

                                        vspalte = "WindowsAuthentication"
                                        ' Copied without a null check, because a null value is
                                        ' simply carried over as null.
                                        r.Item(vspalte) = dt_Maintenance.Rows(i).Item(vspalte)


                                        vspalte = "SQL_user"
                                        If Not IsDBNull(dt_Maintenance.Rows(i).Item(vspalte)) Then
                                            r.Item(vspalte) = dt_Maintenance.Rows(i).Item(vspalte)
                                        End If

                                        vspalte = "SQL_pwd"
                                        If Not IsDBNull(dt_Maintenance.Rows(i).Item(vspalte)) Then
                                            r.Item(vspalte) = dt_Maintenance.Rows(i).Item(vspalte)
                                        End If

                                        vspalte = "statistic_update"
                                        If Not IsDBNull(dt_Maintenance.Rows(i).Item(vspalte)) Then
                                            r.Item(vspalte) = dt_Maintenance.Rows(i).Item(vspalte)
                                        End If

                                        vspalte = "index_reorganize"
                                        If Not IsDBNull(dt_Maintenance.Rows(i).Item(vspalte)) Then
                                            r.Item(vspalte) = dt_Maintenance.Rows(i).Item(vspalte)
                                        End If

                                        vspalte = "shrink_db"
                                        If Not IsDBNull(dt_Maintenance.Rows(i).Item(vspalte)) Then
                                            r.Item(vspalte) = dt_Maintenance.Rows(i).Item(vspalte)
                                        End If

                                        vspalte = "Port"
                                        If Not IsDBNull(dt_Maintenance.Rows(i).Item(vspalte)) Then
                                            r.Item(vspalte) = dt_Maintenance.Rows(i).Item(vspalte)
                                        End If


                                        ' Appended at the end of dt_Maintenance; row i itself
                                        ' stays unchanged until the reader is exhausted.
                                        dt_Maintenance.Rows.Add(r)


                                End Select

                            End While

                        Catch ex2 As Exception
                            dt_Maintenance.Rows(i).Item("error") = True
                            dt_Maintenance.Rows(i).Item("message") = "Ermitteln der Datenbanken fehlgeschlagen : " & Err.Description & ")"
                            dt_Maintenance.AcceptChanges()
                            v_db_sqlserver.Close()
                            ' The ALL row is kept with its error, as after a failed connection.
                            Continue For
                        End Try

                        ' Expansion succeeded: Delete plus AcceptChanges removes the ALL row, so
                        ' the rows after it move up by one, and i -= 1 makes the next iteration
                        ' read the row that moved into position i.
                        dt_Maintenance.Rows(i).Delete()
                        dt_Maintenance.AcceptChanges()
                        i -= 1

                    Catch ex2 As Exception
                        dt_Maintenance.Rows(i).Item("error") = True
                        dt_Maintenance.Rows(i).Item("message") = "Verbindung zu SQL-Server fehlgeschlagen: " & Err.Description & ")"
                        dt_Maintenance.AcceptChanges()
                        v_db_sqlserver.Close()
                    End Try

                    ' The final close has its own Try, so a close error cannot reach the outer
                    ' handler and stop the remaining rows.
                    Try
                        v_db_sqlserver.Close()
                    Catch ex As Exception

                    End Try

                End If

            Next


        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Runs the maintenance for the single dt_Maintenance row xrow. It validates the row's settings
    ''' and opens an OleDb connection, then reorganises indexes, updates statistics and shrinks the
    ''' database as the flags request. Finally it gathers sizes and the recovery model. A failure in
    ''' validation, connecting or any of the three maintenance steps sets error and message and
    ''' leaves the Sub, skipping the later steps and the duration. Failures while gathering sizes
    ''' are ignored, and only a run that reaches the end sets error to False.
    ''' </summary>
    Public Sub Maintenance_01(xrow As Integer)
        Dim r As DataRow = dt_Maintenance.Rows(xrow)

        f.Status.Text = "Maintenance ..."
        Application.DoEvents()

        Dim vserver As String = ""
        ' Default SQL Server port; the status text mentions the port only when it differs from
        ' 1433.
        Dim vport As String = "1433"
        Dim vinstance As String = ""
        Dim vdatabase As String = ""
        Dim vWindowsAuthentication As Boolean = True
        Dim vSQLuser As String = ""
        Dim vSQLpwd As String = ""
        Dim verror_msg As String = ""

        ' Used here only to show status and error text on the form.
        Dim c_sql_m As New Class_sql_Maintenance
        If IsDBNull(dt_Maintenance.Rows(xrow).Item("server")) Then
            dt_Maintenance.Rows(xrow).Item("name") = "unbekannt"
            dt_Maintenance.Rows(xrow).Item("error") = True
            ' The entry number is one-based, so xrow 0 is reported as Eintrag 1.
            verror_msg = "Kein Server definiert (Eintrag " & xrow + 1 & ")"
            dt_Maintenance.Rows(xrow).Item("message") = verror_msg
            c_sql_m.status_fehler_show(verror_msg, True)
            dt_Maintenance.AcceptChanges()
            Exit Sub
        Else
            vserver = dt_Maintenance.Rows(xrow).Item("server")
        End If
        If Not IsDBNull(dt_Maintenance.Rows(xrow).Item("Port")) Then
            vport = dt_Maintenance.Rows(xrow).Item("Port")
        End If
        If Not IsDBNull(dt_Maintenance.Rows(xrow).Item("Instance")) Then
            vinstance = dt_Maintenance.Rows(xrow).Item("Instance")
        End If

        ' A concrete row must name its database; only ALL rows, handled earlier by
        ' Maintenance_all_fill, go without one.
        If IsDBNull(dt_Maintenance.Rows(xrow).Item("Database")) Then
            dt_Maintenance.Rows(xrow).Item("error") = True
            verror_msg = "Keine Datenbank definiert (Eintrag " & xrow + 1 & ")"
            dt_Maintenance.Rows(xrow).Item("message") = verror_msg
            c_sql_m.status_fehler_show(verror_msg, True)
            dt_Maintenance.AcceptChanges()
            Exit Sub
        Else
            vdatabase = dt_Maintenance.Rows(xrow).Item("Database")
        End If
        If IsDBNull(dt_Maintenance.Rows(xrow).Item("WindowsAuthentication")) Then
            vWindowsAuthentication = True
        Else
            vWindowsAuthentication = dt_Maintenance.Rows(xrow).Item("WindowsAuthentication")
        End If
        If vWindowsAuthentication = False Then
            If IsDBNull(dt_Maintenance.Rows(xrow).Item("SQL_User")) Then
                dt_Maintenance.Rows(xrow).Item("error") = True
                verror_msg = "Keine SQL-User definiert (Eintrag " & xrow + 1 & ")"
                dt_Maintenance.Rows(xrow).Item("message") = verror_msg
                c_sql_m.status_fehler_show(verror_msg, True)
                dt_Maintenance.AcceptChanges()
                Exit Sub
            Else
                vSQLuser = dt_Maintenance.Rows(xrow).Item("SQL_User")
            End If
            If Not IsDBNull(dt_Maintenance.Rows(xrow).Item("SQL_pwd")) Then
                vSQLpwd = dt_Maintenance.Rows(xrow).Item("SQL_pwd")
            End If
        End If

        ' The start time is stored as text in day.month.year hour:minute form; name becomes server
        ' or server\instance, which create_eventlog uses in its entry title.
        dt_Maintenance.Rows(xrow).Item("Gestartet") = Format(Date.Now, "dd.MM.yyyy HH:mm")
        If vinstance = "" Then
            dt_Maintenance.Rows(xrow).Item("name") = vserver
        Else
            dt_Maintenance.Rows(xrow).Item("name") = vserver & "\" & vinstance
        End If

        dt_Maintenance.AcceptChanges()


        f.Status.Text = "Maintenance " & vserver & " / " & vdatabase
        ' Example: port 1444 produces "Maintenance srv / db (Port 1444) ..."; port 1433 produces
        ' "Maintenance srv / db ...".
        If vport <> "1433" Then
            f.Status.Text = f.Status.Text & " (Port " & vport & ") ..."
        Else
            f.Status.Text = f.Status.Text & " ..."
        End If

        Application.DoEvents()

        ' Overall timer for the dauer column; it also covers connection setup and size gathering.
        Dim start_time As Date = Date.Now

        ' The database is passed to ConnectionString, and the table names below carry no database
        ' prefix, so the commands act on whatever database this connection uses.
        Dim vconnectionstring As String = ConnectionString(2, vserver, vinstance, vdatabase, vSQLuser, vSQLpwd, vport)

        Dim v_db_sqlserver As New OleDbConnection
        v_db_sqlserver.ConnectionString = vconnectionstring

        Try
            v_db_sqlserver.Open()
            ' ServerVersion can only be read on an open connection, so it is stored right after
            ' Open succeeds.
            dt_Maintenance.Rows(xrow).Item("version") = v_db_sqlserver.ServerVersion
            dt_Maintenance.AcceptChanges()
        Catch ex2 As Exception
            dt_Maintenance.Rows(xrow).Item("error") = True
            verror_msg = "Verbindung zu SQL-Server fehlgeschlagen: " & Err.Description & ")"
            dt_Maintenance.Rows(xrow).Item("message") = verror_msg
            c_sql_m.status_fehler_show(verror_msg, True)
            dt_Maintenance.AcceptChanges()
            v_db_sqlserver.Close()
            Exit Sub
        End Try


        Try
            ' The product name is optional; a failure leaves the column as it was and does not
            ' mark the row as failed.
            dt_Maintenance.Rows(xrow).Item("Productname") = server_productname(vserver, vinstance, vport, vSQLuser, vSQLpwd)
        Catch ex2 As Exception
        End Try


        Dim cmndsql = New OleDbCommand
        Dim reader_server As OleDbDataReader
        Dim dt_table As New DataTable


        ' The table list is fetched only when a per-table step is enabled; otherwise dt_table
        ' stays empty and both loops below do nothing.
        If dt_Maintenance.Rows(xrow).Item("statistic_update") = True Or _
           dt_Maintenance.Rows(xrow).Item("index_reorganize") = True Then
            dt_table = list_tables(vserver, vinstance, vport, vdatabase, vSQLuser, vSQLpwd)
        End If


        If dt_Maintenance.Rows(xrow).Item("index_reorganize") = True Then
            Dim time_start_index_reorganize As Date = Date.Now
            Dim counter As Integer = 0


            Dim dt_index As New DataTable
            Try

                ' Only base tables (TABLE_TYPE TABLE) outside the sys owner are processed, which
                ' leaves out views and system objects.
                For i As Integer = 0 To dt_table.Rows.Count - 1

                    If dt_table.Rows(i).Item("TABLE_TYPE") = "TABLE" AndAlso dt_table.Rows(i).Item("TABLE_OWNER") <> "sys" Then

                        Dim vtab_name As String
                        Dim vtable_name As String
                        ' dbo tables are addressed by their bracketed name alone, others as
                        ' owner.[name], with each ] in the name doubled. Example: table a]b
                        ' becomes [a]]b] under dbo and sales.[a]]b] under owner sales, while the
                        ' display name vtab_name is sales.a]b.
                        If dt_table.Rows(i).Item("TABLE_OWNER") = "dbo" Then
                            vtab_name = dt_table.Rows(i).Item("TABLE_NAME")
                            vtable_name = "[" & Replace(dt_table.Rows(i).Item("TABLE_NAME").ToString, "]", "]]") & "]"
                        Else
                            vtab_name = dt_table.Rows(i).Item("TABLE_OWNER") & "." & dt_table.Rows(i).Item("TABLE_NAME")
                            vtable_name = dt_table.Rows(i).Item("TABLE_OWNER") & ".[" & Replace(dt_table.Rows(i).Item("TABLE_NAME").ToString, "]", "]]") & "]"
                        End If
                        c_sql_m.status_fehler_show("Index reorganisieren Tabelle '" & vtab_name & "'", False)

                        ' list_index returns the table's indexes with an index_name column, or
                        ' Nothing, in which case this table is skipped.
                        dt_index = list_index(vserver, vinstance, vport, vdatabase, vtable_name, vSQLuser, vSQLpwd)

                        If Not IsNothing(dt_index) Then
                            For ii As Integer = 0 To dt_index.Rows.Count - 1
                                Try
                                    ' Counts attempted indexes, but a failure exits before the
                                    ' count is stored, so index_reorganize_anz is written only
                                    ' after every index succeeded.
                                    counter += 1
                                    cmndsql = New OleDbCommand
                                    cmndsql.Connection = v_db_sqlserver
                                    cmndsql.CommandType = CommandType.Text
                                    cmndsql.CommandTimeout = vCommandTimeout
                                    ' LOB_COMPACTION = ON also compacts pages holding large-object
                                    ' data; the index name is bracketed with ] doubled, like the
                                    ' table name.
                                    cmndsql.CommandText = "ALTER INDEX [" & Replace(dt_index.Rows(ii).Item("index_name").ToString, "]", "]]") & "] ON " & vtable_name & " REORGANIZE WITH ( LOB_COMPACTION = ON )"
                                    cmndsql.ExecuteScalar()

                                Catch ex2 As Exception
                                    dt_Maintenance.Rows(xrow).Item("error") = True
                                    verror_msg = "Index '" & dt_index.Rows(ii).Item("index_name") & "' reorganisieren in Tabelle '" & vtab_name & "' fehlgeschlagen: " & Err.Description & ")"
                                    c_sql_m.status_fehler_show(verror_msg, True)
                                    dt_Maintenance.Rows(xrow).Item("message") = verror_msg
                                    dt_Maintenance.AcceptChanges()
                                    v_db_sqlserver.Close()
                                    ' The first failing index ends the whole row: statistics,
                                    ' shrink and size gathering are skipped, and dauer stays
                                    ' empty.
                                    Exit Sub
                                End Try

                            Next
                        End If
                    End If
                Next

            Catch ex2 As Exception
                dt_Maintenance.Rows(xrow).Item("error") = True
                verror_msg = "Index reorganisieren (Datenbank '" & vdatabase & "') fehlgeschlagen: " & Err.Description & ")"
                c_sql_m.status_fehler_show(verror_msg, True)
                dt_Maintenance.Rows(xrow).Item("message") = verror_msg
                dt_Maintenance.AcceptChanges()
                v_db_sqlserver.Close()
                Exit Sub
            End Try
            ' Stored as whole seconds; CInt rounds halves to even, so 2.5 s is stored as 2 and 3.5
            ' s as 4.
            Dim dauer_index_reorganize As TimeSpan = Date.Now.Subtract(time_start_index_reorganize)
            dt_Maintenance.Rows(xrow).Item("index_reorganize_dauer") = CInt(dauer_index_reorganize.TotalSeconds)
            dt_Maintenance.Rows(xrow).Item("index_reorganize_anz") = counter
        End If

        ' Reuses dt_table from above, so the same base tables are covered as in the index step.
        If dt_Maintenance.Rows(xrow).Item("statistic_update") = True Then
            Dim time_start_statistic_update As Date = Date.Now
            Dim counter As Integer = 0

            For i As Integer = 0 To dt_table.Rows.Count - 1

                If dt_table.Rows(i).Item("TABLE_TYPE") = "TABLE" AndAlso dt_table.Rows(i).Item("TABLE_OWNER") <> "sys" Then

                    Dim vtab_name As String
                    Dim vtable_name As String
                    If dt_table.Rows(i).Item("TABLE_OWNER") = "dbo" Then
                        vtab_name = dt_table.Rows(i).Item("TABLE_NAME")
                        vtable_name = "[" & Replace(dt_table.Rows(i).Item("TABLE_NAME").ToString, "]", "]]") & "]"
                    Else
                        vtab_name = dt_table.Rows(i).Item("TABLE_OWNER") & "." & dt_table.Rows(i).Item("TABLE_NAME")
                        vtable_name = dt_table.Rows(i).Item("TABLE_OWNER") & ".[" & Replace(dt_table.Rows(i).Item("TABLE_NAME").ToString, "]", "]]") & "]"
                    End If

                    c_sql_m.status_fehler_show("Update Statistik Tabelle '" & vtab_name & "'", False)
                    Try
                        counter += 1
                        cmndsql = New OleDbCommand
                        cmndsql.Connection = v_db_sqlserver
                        cmndsql.CommandType = CommandType.Text
                        cmndsql.CommandTimeout = vCommandTimeout
                        ' FULLSCAN reads every row instead of a sample, so run time grows with
                        ' table size; the timeout applies to each table separately.
                        cmndsql.CommandText = "UPDATE STATISTICS " & vtable_name & " WITH FULLSCAN"
                        cmndsql.ExecuteScalar()

                    Catch ex2 As Exception
                        dt_Maintenance.Rows(xrow).Item("error") = True
                        verror_msg = "Update Statistik Tabelle '" & vtab_name & "' fehlgeschlagen: " & Err.Description & ")"
                        c_sql_m.status_fehler_show(verror_msg, True)
                        dt_Maintenance.Rows(xrow).Item("message") = verror_msg
                        dt_Maintenance.AcceptChanges()
                        v_db_sqlserver.Close()
                        Exit Sub
                    End Try
                End If
            Next

            Dim dauer_statistic_update As TimeSpan = Date.Now.Subtract(time_start_statistic_update)
            dt_Maintenance.Rows(xrow).Item("statistic_update_dauer") = CInt(dauer_statistic_update.TotalSeconds)
            ' statistic_update_anz counts tables, not individual statistics objects.
            dt_Maintenance.Rows(xrow).Item("statistic_update_anz") = counter

        End If

        If dt_Maintenance.Rows(xrow).Item("shrink_db") = True Then
            c_sql_m.status_fehler_show("Datenbank verkleinern", False)
            Dim time_start_shrinkdb As Date = Date.Now
            Try
                cmndsql = New OleDbCommand
                cmndsql.Connection = v_db_sqlserver
                ' The database name is a string literal here, so single quotes are doubled,
                ' turning db'x into N'db''x'; CommandType stays at its default, Text.
                cmndsql.CommandText = "DBCC SHRINKDATABASE(N'" & Replace(vdatabase, "'", "''") & "' )"
                cmndsql.CommandTimeout = vCommandTimeout
                cmndsql.ExecuteScalar()


            Catch ex2 As Exception
                dt_Maintenance.Rows(xrow).Item("error") = True
                verror_msg = "Datenbank '" & vdatabase & "' verkleinern fehlgeschlagen: " & Err.Description & ")"
                c_sql_m.status_fehler_show(verror_msg, True)
                dt_Maintenance.Rows(xrow).Item("message") = verror_msg
                dt_Maintenance.AcceptChanges()
                v_db_sqlserver.Close()
                Exit Sub
            End Try
            Dim dauer_shrink_db As TimeSpan = Date.Now.Subtract(time_start_shrinkdb)
            dt_Maintenance.Rows(xrow).Item("shrink_db_dauer") = CInt(dauer_shrink_db.TotalSeconds)
        End If

        ' sp_helpdb returns one row per database, with the name in column 0 and the size text in
        ' column 1, which is stored as is. The match is an exact, case-sensitive string
        ' comparison, and any error only leaves size empty.
        Try
            c_sql_m.status_fehler_show("Größe ermitteln (Datenbank)", False)
            cmndsql = New OleDbCommand
            cmndsql.Connection = v_db_sqlserver
            cmndsql.CommandType = CommandType.StoredProcedure
            cmndsql.CommandText = "sp_helpdb"
            reader_server = cmndsql.ExecuteReader

            While reader_server.Read
                If reader_server(0).ToString = vdatabase Then
                    dt_Maintenance.Rows(xrow).Item("size") = reader_server(1)
                    dt_Maintenance.AcceptChanges()
                End If
            End While

        Catch ex2 As Exception
        End Try

        Try
            ' log_size, RecoveryModel and list_tables_with_size receive the connection parameters
            ' instead of v_db_sqlserver; each failure is swallowed so the row can still finish
            ' successfully.
            dt_Maintenance.Rows(xrow).Item("Log_size") = log_size(vserver, vinstance, vport, vdatabase, vSQLuser, vSQLpwd)
        Catch ex2 As Exception
        End Try

        Try
            dt_Maintenance.Rows(xrow).Item("RecoveryModel") = RecoveryModel(vserver, vinstance, vport, vdatabase, vSQLuser, vSQLpwd)
        Catch ex2 As Exception
        End Try

        Dim dt_table_size As New DataTable
        c_sql_m.status_fehler_show("Größe ermitteln (Tabellen)", False)
        Try
            dt_table_size = list_tables_with_size(vserver, vinstance, vport, vdatabase, vSQLuser, vSQLpwd)


            For i As Integer = 0 To dt_table_size.Rows.Count - 1
                If dt_table_size.Rows(i).Item("TABLE_TYPE") = "TABLE" AndAlso dt_table_size.Rows(i).Item("TABLE_OWNER") <> "sys" Then
                    Dim rdatabase_tables As DataRow = dt_database_tables.NewRow
                    ' Server and Datenbank come from list_tables_with_size's result, and
                    ' create_mail later filters on the dt_Maintenance row's server and database
                    ' text, so the two must match for the tables to appear in the mail.
                    rdatabase_tables.Item("server") = dt_table_size.Rows(i).Item("server")
                    rdatabase_tables.Item("Datenbank") = dt_table_size.Rows(i).Item("Datenbank")
                    rdatabase_tables.Item("Tabelle") = dt_table_size.Rows(i).Item("TABLE_NAME")
                    rdatabase_tables.Item("Data_size") = dt_table_size.Rows(i).Item("Data")
                    rdatabase_tables.Item("Index_size") = dt_table_size.Rows(i).Item("index_size")
                    Try
                        ' If the addition fails, Size stays null but the row is still added with
                        ' its separate data and index sizes.
                        rdatabase_tables.Item("Size") = dt_table_size.Rows(i).Item("index_size") + dt_table_size.Rows(i).Item("Data")
                    Catch ex2 As Exception
                    End Try
                    dt_database_tables.Rows.Add(rdatabase_tables)
                End If
            Next
        Catch ex2 As Exception
        End Try


        ' Reached only when no step exited early; setting error to False here also replaces a True
        ' left by an earlier run of the same row.
        Dim dauer As TimeSpan = Date.Now.Subtract(start_time)
        dt_Maintenance.Rows(xrow).Item("dauer") = CInt(dauer.TotalSeconds)
        dt_Maintenance.Rows(xrow).Item("error") = False
        dt_Maintenance.AcceptChanges()

        v_db_sqlserver.Close()

        ' Empty text clears the status line once the row is done.
        c_sql_m.status_fehler_show("", False)

    End Sub


    ''' <summary>
    ''' Writes one event log entry per dt_Maintenance row, passed as an error when the row's error
    ''' column is True. The empty Catch skips a row that fails to build its entry, so the remaining
    ''' rows are still written.
    ''' </summary>
    Public Sub create_eventlog()

        For i = 0 To dt_Maintenance.Rows.Count - 1
            Try
                Dim drow As DataRow = dt_Maintenance.Rows(i)
                If drow.Item("error") = True Then
                    write_eventlog("Maintenance '" & drow.Item("name") & "-" & drow.Item("database") & "':" & ControlChars.CrLf & ControlChars.CrLf & drow.Item("message"), True)
                Else
                    write_eventlog("Maintenance '" & drow.Item("name") & "-" & drow.Item("database") & "':" & ControlChars.CrLf & ControlChars.CrLf & drow.Item("message"), False)
                End If
            Catch ex As Exception

            End Try

        Next

    End Sub
    ''' <summary>
    ''' Builds an HTML report from dt_Maintenance and dt_database_tables and sends it through
    ''' send_mail. Returns send_mail's result, or False when building the report throws.
    ''' </summary>
    Public Function create_mail() As Boolean

        create_mail = False

        Dim c_sql_m As New Class_sql_Maintenance

        Try

            Dim v_html As String
            Dim v_style_font_OK As String
            Dim v_style_font_OK_f As String
            Dim v_productname As String = ""
            Dim v_version As String
            Dim v_server As String = ""
            Dim v_error_mail As Boolean

            ' Heading and span classes: navy for normal text, red for errors, CornflowerBlue for
            ' the table-size list.
            v_html = "<html><head><title>SQL Maintenance</title>"
            v_html = v_html & "<style type='text/css'>"
            v_html = v_html & "h1 { font-family:Verdana; font-size:10pt; font-weight:bold; color:navy; } "
            v_html = v_html & "h2 { font-family:Verdana; font-size:10pt; font-weight:bold; color:red; } "
            v_html = v_html & "h3 { font-family:Verdana; font-size:7pt; font-weight:bold; color:navy; } "
            v_html = v_html & "h4 { font-family:Verdana; font-size:7pt; font-weight:bold; color:red; } "
            v_html = v_html & "h5 { font-family:Verdana; font-size:7pt; font-weight:normal; color:navy; } "
            v_html = v_html & "span.OK { font-family:Verdana; font-size:7pt; font-weight:normal; color:navy; } "
            v_html = v_html & "span.error { font-family:Verdana; font-size:7pt; font-weight:normal; color:red; } "
            v_html = v_html & "span.OK_f { font-family:Verdana; font-size:7pt; font-weight:bold; color:navy; } "
            v_html = v_html & "span.error_f { font-family:Verdana; font-size:7pt; font-weight:bold; color:red; } "
            v_html = v_html & "span.tab_u { font-family:Verdana; font-size:7pt; font-weight:bold; color:CornflowerBlue; } "
            v_html = v_html & "span.tab { font-family:Verdana; font-size:7pt; font-weight:normal; color:CornflowerBlue; } "
            v_html = v_html & "</style></head><body style=""font-family:Verdana; font-size:8pt; font-weight:normal; color:black; &"">"

            ' A server heading is written whenever the server text differs from the previous row,
            ' so rows are grouped only when adjacent: servers A, B, A in that order produce three
            ' headings.
            Dim last_server As String = ""
            For i = 0 To dt_Maintenance.Rows.Count - 1
                Dim dr As DataRow = dt_Maintenance.Rows(i)

                If dr.Item("server").ToString <> last_server Then
                    last_server = dr.Item("server").ToString
                    v_server = last_server
                    ' localhost is replaced by the result of computer(), so the heading shows a
                    ' host name.
                    Select Case LCase(v_server)
                        Case "localhost"
                            v_server = computer()
                    End Select
                    v_html = v_html & "<h1>" & v_server
                    If Not IsDBNull(dr.Item("version")) Then
                        v_version = dr.Item("version")
                        v_productname = ""
                        If Not IsDBNull(dr.Item("productname")) Then
                            v_productname = dr.Item("productname")
                        End If
                        v_html = v_html & server_version_text(v_version, v_productname)
                    End If
                    If Not IsDBNull(dr.Item("port")) Then
                        ' The port is compared as a number and 1433 is left out; port 1444 appends
                        ' " Port: 1444" to the heading.
                        If dr.Item("Port") <> 1433 Then
                            v_html = v_html & " Port: " & dr.Item("Port")
                        End If
                    End If

                    v_html = v_html & "</h1>"
                End If

                ' Any error row sets v_error_mail, which selects the FEHLER subject and is passed
                ' on to send_mail.
                If dr.Item("error") = True Then
                    v_style_font_OK = "<span class =""error"">"
                    v_style_font_OK_f = "<span class =""error_f"">"
                    v_error_mail = True
                Else
                    v_style_font_OK = "<span class =""OK"">"
                    v_style_font_OK_f = "<span class =""OK_f"">"
                End If
                v_html = v_html & v_style_font_OK_f
                v_html = v_html & dr.Item("database")
                v_html = v_html & " ("
                If Not IsDBNull(dr.Item("size")) Then
                    v_html = v_html & dr.Item("size")
                End If
                If Not IsDBNull(dr.Item("log_size")) Then
                    ' A log_size of -1 is left out; any other value is printed with two decimals
                    ' followed by MB.
                    If dr.Item("log_size") <> -1 Then
                        v_html = v_html & " / Log: " & Format(dr.Item("log_size"), "0.00") & " MB"
                    End If
                End If
                If Not IsDBNull(dr.Item("RecoveryModel")) Then
                    v_html = v_html & " / RecoveryModel: " & dr.Item("RecoveryModel")
                End If
                v_html = v_html & ")"

                v_html = v_html & "</span><br>"
                v_html = v_html & "</span><br>"

                ' Error rows show only their message; durations and counts of the individual steps
                ' appear only for successful rows.
                If dr.Item("error") = True Then
                    v_html = v_html & v_style_font_OK
                    v_html = v_html & "Fehler: "
                    v_html = v_html & dr.Item("Message")
                    v_html = v_html & "</span><br>"
                Else

                    If Not IsDBNull(dr.Item("dauer")) Then
                        v_html = v_html & v_style_font_OK
                        Try
                            v_html = v_html & "Dauer: " & sekunden_text(dr.Item("dauer"))
                        Catch ex2 As Exception
                        End Try
                        v_html = v_html & "</span><br>"
                    End If

                    If dr.Item("index_reorganize") = True Then
                        v_html = v_html & v_style_font_OK
                        v_html = v_html & "Indizes reorganisieren (" & dr.Item("index_reorganize_anz") & " Indizes, "
                        If Not IsDBNull(dr.Item("index_reorganize_dauer")) Then
                            Try
                                v_html = v_html & "Dauer: " & sekunden_text(dr.Item("index_reorganize_dauer"))
                            Catch ex2 As Exception
                            End Try
                        End If
                        v_html = v_html & ")"
                        v_html = v_html & "</span><br>"
                    End If

                    If dr.Item("statistic_update") = True Then
                        v_html = v_html & v_style_font_OK
                        v_html = v_html & "Statistiken updaten (" & dr.Item("statistic_update_anz") & " Tabellen, "
                        If Not IsDBNull(dr.Item("statistic_update_dauer")) Then
                            Try
                                v_html = v_html & "Dauer: " & sekunden_text(dr.Item("statistic_update_dauer"))
                            Catch ex2 As Exception
                            End Try
                        End If
                        v_html = v_html & ")"
                        v_html = v_html & "</span><br>"
                    End If

                    If dr.Item("shrink_db") = True Then
                        v_html = v_html & v_style_font_OK
                        v_html = v_html & "Datenbank verkleinern ("
                        If Not IsDBNull(dr.Item("shrink_db_dauer")) Then
                            Try
                                v_html = v_html & "Dauer: " & sekunden_text(dr.Item("shrink_db_dauer"))
                            Catch ex2 As Exception
                            End Try
                        End If
                        v_html = v_html & ")"
                        v_html = v_html & "</span><br>"
                    End If

                End If


                ' The filter doubles single quotes so a name like db'x stays valid inside the
                ' quoted filter values; a failure in this block only drops the table list for this
                ' row.
                Try
                    Dim v_dv_tables As New DataView
                    v_dv_tables.Table = dt_database_tables
                    v_dv_tables.RowFilter = "Server = '" & Replace(dr.Item("server").ToString, "'", "''") & "' AND Datenbank = '" & Replace(dr.Item("database").ToString, "'", "''") & "'"
                    v_dv_tables.Sort = "size DESC"

                    If v_dv_tables.Count > 0 Then
                        v_html = v_html & "<br>"
                        ' At most the ten largest tables are listed: 25 matching tables give
                        ' counter 10, and 4 give 4.
                        Dim counter As Integer = 10
                        If v_dv_tables.Count < 10 Then
                            counter = v_dv_tables.Count
                        End If
                        v_html = v_html & "<span class =""tab_u"">"
                        v_html = v_html & "Tabellen"
                        v_html = v_html & "</span><br>"

                        For ii As Integer = 0 To counter - 1
                            v_html = v_html & "<span class =""tab"">"
                            v_html = v_html & v_dv_tables.Item(ii).Item("Tabelle").ToString & " "
                            ' Values are treated as kB. Above 2000 they are shown in MB, so Size
                            ' 3072 becomes 3072 / 1024 = 3.0MB with the current culture's
                            ' separators; a Size of 1500 is shown as 1500kB.
                            If v_dv_tables.Item(ii).Item("Size") > 2000 Then
                                v_html = v_html & " " & Format(v_dv_tables.Item(ii).Item("size") / 1024, "#,##0.0") & "MB"
                                v_html = v_html & " (Data " & Format(v_dv_tables.Item(ii).Item("Data_size") / 1024, "#,##0.0") & "MB / Index " & Format(v_dv_tables.Item(ii).Item("Index_size") / 1024, "#,##0.0") & "MB)"
                            Else
                                v_html = v_html & " " & v_dv_tables.Item(ii).Item("size") & "kB"
                                v_html = v_html & " (Data " & v_dv_tables.Item(ii).Item("Data_size") & "kB / Index " & v_dv_tables.Item(ii).Item("Index_size") & "kB)"
                            End If

                            v_html = v_html & "</span><br>"

                        Next

                    End If

                Catch ex As Exception

                End Try


                v_html = v_html & "<br>"


            Next

            v_html = v_html & "<br>"
            v_html = v_html & "<br>"
            Dim objNetwork
            ' WScript.Network is created late-bound through COM to read the computer name for the
            ' footer, alongside the version and h_current_dir.
            objNetwork = CreateObject("WScript.Network")
            v_html = v_html & "<h5>Version " & vversion & ", gestartet von " & objNetwork.Computername & " - " & h_current_dir() & " </h5><br>"

            v_html = v_html & "</body></html>"

            Dim strbetreff As String
            ' The subject reports FEHLER if at least one row had an error, OK otherwise.
            If v_error_mail Then
                strbetreff = "SQL Maintenance: FEHLER"
            Else
                strbetreff = "SQL Maintenance: OK"
            End If

            ' The four empty strings and True are passed unchanged to send_mail, with the report's
            ' error flag as the last argument.
            create_mail = send_mail("", "", "", "", strbetreff, True, v_html, v_error_mail)

        Catch ex As Exception
            ' Any failure while building or sending is shown on the form and logged as an error,
            ' and create_mail keeps its initial False.
            c_sql_m.status_fehler_show(Err.Description, True)
            write_eventlog("Fehler beim Erstellen des Mails: " & Err.Description, True)
        End Try
    End Function
End Module
