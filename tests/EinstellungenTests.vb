''' <summary>
''' The settings window, the entry dialog and the database picker, through the program's own
''' classes on a settings database made from the schema.
''' </summary>
Public Class EinstellungenTests
    Implements IDisposable

    ''' <summary>
    ''' Builds the test environment that each test runs in. Dispose releases it only after the
    ''' program's forms and database are closed.
    ''' </summary>
    Private ReadOnly u As New Umgebung
    ' Answers the program's message boxes so none blocks a test: the delete question with Yes,
    ' any other (an error) with its first button.
    Private WithEvents antwort As New Timer With {.Interval = 200, .Enabled = True}

    ''' <summary>
    ''' Without this handler, a modal message box would stop a test at ShowDialog.
    ''' </summary>
    Private Sub antwort_Tick(sender As Object, e As EventArgs) Handles antwort.Tick
        ' The matching forms are copied with ToList first, because PerformClick closes a form and
        ' changes Application.OpenForms while the loop runs.
        For Each frage As Form In Application.OpenForms.OfType(Of Form).Where(Function(x) x.GetType.Name = "MessageBoxForm").ToList
            Dim knoepfe As List(Of Button) = frage.Controls.OfType(Of Button).ToList
            Dim ja As Button = knoepfe.FirstOrDefault(Function(b) b.Text = "Yes")
            If frage.Text = "Eintrag löschen" AndAlso ja IsNot Nothing Then ja.PerformClick() Else knoepfe(0).PerformClick()
        Next
    End Sub

    ''' <summary>
    ''' Each test starts from a fresh settings database. It holds one Maintenance row, ID 4, with
    ''' SQL login sa and only statistic_update chosen. The window is opened here, so tests can read
    ''' f_einstellungen at once.
    ''' </summary>
    Public Sub New()
        v_db_name = u.Einstellungen("s.mdb",
            "insert into Maintenance (ID, Server, Database, WindowsAuthentication, SQL_User, SQL_pwd, active, statistic_update, index_reorganize, shrink_db) values (4, 'alt', 'Kunden', 0, 'sa', 'pw', 1, 1, 0, 0);")
        ' The settings window reads through class_h_db, so the connection must open before
        ' einstellungen_öffnen runs.
        Assert.True(class_h_db.db_connect(1, "", ""))
        Dim c As New Class_einstellungen
        c.einstellungen_öffnen()
    End Sub

    ''' <summary>
    ''' The timer is stopped first so it cannot click during teardown. The program's database is
    ''' closed before u is disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        antwort.Stop()
        f_einstellungen.Close()
        f_einstellungen_Maintenance.Close()
        f_einstellungen_Maintenance_db.Close()
        v_db.Close()
        u.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the first cell of the first row, so the query must give at least one row.
    ''' </summary>
    Private Function Wert(ByVal sql As String) As Object
        Wert = class_h_db.db_to_dt(sql, True, "").Rows(0).Item(0)
    End Function

    ' The stored settings in the window, send_mail enables the mail fields, Speichern stores.
    <Fact>
    Public Sub Einstellungen_oeffnen_aendern_speichern()
        Assert.True(f_einstellungen.Visible)
        Assert.Equal("1200", f_einstellungen.Connection_Timeout.Text)
        ' The single grid row is the ID 4 entry inserted by the constructor.
        Assert.Equal(1, f_einstellungen.Maintenance_datagridview.Rows.Count)
        Assert.False(f_einstellungen.SMTP_Server.Enabled)

        f_einstellungen.send_mail.Checked = True
        Assert.True(f_einstellungen.SMTP_Server.Enabled)
        f_einstellungen.SMTP_Server.Text = "mail.example.org"
        f_einstellungen.SMTP_Server_Port.Text = "587"
        f_einstellungen.save_btn.PerformClick()

        Assert.Equal("Einstellungen wurden gespeichert.", f_einstellungen.status.Text)
        Assert.Equal("mail.example.org", Wert("select SMTP_Server from einstellungen"))
        ' SQLite gives integer columns back as Long, hence 587L rather than 587.
        Assert.Equal(587L, Wert("select SMTP_Server_Port from einstellungen"))
        Assert.Equal(True, Wert("select send_mail from einstellungen"))
        Assert.Equal("0.10", Wert("select version from einstellungen"))
    End Sub

    ' A test mail with the settings in the window; where no server listens the status shows
    ' the error.
    <Fact>
    Public Sub Testmail_mit_den_Einstellungen_im_Fenster()
        u.SmtpStarten()
        f_einstellungen.send_mail.Checked = True
        f_einstellungen.SMTP_Server.Text = "127.0.0.1"
        f_einstellungen.SMTP_Server_Port.Text = u.SmtpPort
        f_einstellungen.SMTP_from.Text = "wartung@example.org"
        f_einstellungen.SMTP_to.Text = "a@example.org; b@example.org"
        f_einstellungen.Mail_test_btn.PerformClick()

        ' The test mail uses the window's fields without saving them: dt_einstellungen still holds
        ' DBNull for SMTP_Server afterwards.
        Assert.Equal("Testmail wurde gesendet.", f_einstellungen.status.Text)
        ' The recipients typed as "a; b" reach the captured mail as one comma-separated X-RcptTo
        ' header.
        Assert.Contains("X-RcptTo: a@example.org, b@example.org", Assert.Single(u.Mails()))
        Assert.Equal(DBNull.Value, dt_einstellungen.Rows(0).Item("SMTP_Server"))

        ' With a port where nothing listens, the second send must fail. The status turns red, and
        ' no second mail is captured.
        f_einstellungen.SMTP_Server_Port.Text = u.FreierPort()
        f_einstellungen.Mail_test_btn.PerformClick()

        Assert.Equal(Drawing.Color.Red.ToArgb, f_einstellungen.status.ForeColor.ToArgb)
        Assert.NotEqual("", f_einstellungen.status.Text)
        Assert.Single(u.Mails())
    End Sub

    ' A new entry is checked, saved with its new ID and selected in the list.
    <Fact>
    Public Sub Neuer_Eintrag_wird_geprueft_gespeichert_und_ausgewaehlt()
        f_einstellungen.backup_new_btn.PerformClick()
        Dim d As Einstellungen_Maintenance = f_einstellungen_Maintenance
        Assert.Equal("Neuer Eintrag", d.Text)
        d.Server.Text = "srv"
        d.statistic_update.Checked = False
        d.index_reorganize.Checked = False
        d.shrink_db.Checked = False
        ' No action is chosen, so the save is refused and the table still holds only the ID 4 row.
        d.save_btn.PerformClick()
        Assert.StartsWith("Es wurde keine Aktion", d.status.Text)
        Assert.Equal(1L, Wert("select count(*) from Maintenance"))

        d.shrink_db.Checked = True
        d.Database_rb.Checked = True
        d.Database.Text = "Verkauf"
        d.save_btn.PerformClick()

        ' The new row gets ID 5, one past the existing ID 4. No SQL login was chosen, so
        ' WindowsAuthentication is stored as True.
        Dim dt As DataTable = class_h_db.db_to_dt("select * from Maintenance where ID = 5", True, "")
        Assert.Equal("srv", dt.Rows(0).Item("Server"))
        Assert.Equal("Verkauf", dt.Rows(0).Item("Database"))
        Assert.Equal(True, dt.Rows(0).Item("WindowsAuthentication"))
        Assert.Equal(True, dt.Rows(0).Item("shrink_db"))
        Assert.Equal(5L, f_einstellungen.Maintenance_datagridview.SelectedRows(0).Cells("ID").Value)

        ' A column without a field in the dialog makes the save fail: no row with only an ID stays.
        Umgebung.Sqlite(v_db_name, "alter table Maintenance add column Bemerkung TEXT;")
        f_einstellungen.backup_new_btn.PerformClick()
        f_einstellungen_Maintenance.save_btn.PerformClick()
        ' Saving twice checks that a failed save leaves no row behind. A count of 2 means both
        ' saves failed and only rows 4 and 5 remain.
        f_einstellungen_Maintenance.save_btn.PerformClick()
        Assert.Equal("Das Feld 'Bemerkung' wurde nicht gefunden.", f_einstellungen_Maintenance.status.Text)
        Assert.Equal(2L, Wert("select count(*) from Maintenance"))
    End Sub

    ' A double click on a row opens it with its radio buttons set, and the change is saved.
    <Fact>
    Public Sub Eintrag_bearbeiten_per_Doppelklick()
        Dim grid As DataGridView = f_einstellungen.Maintenance_datagridview
        ' OnCellDoubleClick is protected, so it is called through reflection. Column 1 of row 0 is
        ' a cell of the ID 4 entry.
        grid.GetType().GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(1, 0)})
        Dim d As Einstellungen_Maintenance = f_einstellungen_Maintenance
        Assert.Equal("Eintrag bearbeiten", d.Text)
        ' The stored row has WindowsAuthentication 0 and the database Kunden, so the dialog
        ' selects the user login and the single-database option.
        Assert.True(d.Anmeldung_user_rb.Checked)
        Assert.True(d.Database_rb.Checked)
        Assert.Equal("Kunden", d.Database.Text)

        d.Database_all_rb.Checked = True
        d.Instance.Text = "INST"
        d.save_btn.PerformClick()

        Dim dt As DataTable = class_h_db.db_to_dt("select * from Maintenance", True, "")
        ' Still one row, so editing updates the entry instead of adding one. SQL_User stays "sa",
        ' and choosing all databases stores "all".
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("INST", dt.Rows(0).Item("Instance"))
        Assert.Equal("all", dt.Rows(0).Item("Database"))
        Assert.Equal("sa", dt.Rows(0).Item("SQL_User"))
    End Sub

    ' Delete after the confirmation is answered Yes.
    <Fact>
    Public Sub Eintrag_loeschen_nach_Bestaetigung()
        Dim c As New Class_einstellungen
        ' Opens entry 4 directly, without the grid. The timer answers the "Eintrag löschen"
        ' question with Yes.
        c.backup_bearbeiten(4, 0)
        f_einstellungen_Maintenance.delete_btn.PerformClick()

        Assert.Equal(0L, Wert("select count(*) from Maintenance"))
        Assert.Equal(0, f_einstellungen.Maintenance_datagridview.Rows.Count)
    End Sub

    ' The server's databases in the picker; Übernehmen fills Database.
    <Fact>
    Public Sub Datenbanken_ermitteln_und_uebernehmen()
        u.Datenbank("localhost", "Verkauf")
        u.Datenbank("localhost", "Lager")
        ' Points the SQL Server stub at the folder of the databases just made. The variable is set
        ' for the whole process and is not reset afterwards.
        Environment.SetEnvironmentVariable("SQL_SERVER_STANDIN_DIR", Path.Combine(u.Ordner, "sql"))
        f_einstellungen.backup_new_btn.PerformClick()
        Dim d As Einstellungen_Maintenance = f_einstellungen_Maintenance
        d.Server.Text = "localhost"
        d.Database_Determine.PerformClick()

        Dim auswahl As Einstellungen_Maintenance_db = f_einstellungen_Maintenance_db
        Assert.True(auswahl.Visible)
        Assert.Equal(2, auswahl.Database_cbo.Items.Count)
        ' The stub lists .mdf files sorted by name, so Lager comes first. If the picker keeps that
        ' order, index 1 is Verkauf.
        auswahl.Database_cbo.SelectedIndex = 1
        auswahl.Button1.PerformClick()

        Assert.Equal("Verkauf", d.Database.Text)
        Assert.True(d.Database_rb.Checked)
        Assert.True(d.Database.Enabled)
    End Sub

End Class
