''' <summary>
''' The main window's jobs, the program started from its build folder as a scheduled task starts it.
''' </summary>
Public Class ProgrammTests

    ' Countdown, the run over every active entry (one on another port, one without a
    ' server), one event log entry per row, the report mail, then the program closes itself.
    <Fact>
    Public Sub Lauf_wartet_jede_Datenbank_und_meldet_per_Mail()
        ' Disposing the environment at the end kills the SMTP process and deletes the temporary
        ' folder, even when an assertion fails.
        Using u As New Umgebung
            u.SmtpStarten()
            Dim verkauf As String = u.Datenbank("localhost", "Verkauf")
            Dim lager As String = u.Datenbank("localhost", "Lager")
            ' "srv2/INST" puts the database under sql/srv2/INST, which matches entry 2's Server
            ' and Instance.
            Dim einzeln As String = u.Datenbank("srv2/INST", "Buchhaltung")
            ' master exists so that the 'all' entry on localhost can see it, yet the mail must not
            ' list it.
            u.Datenbank("localhost", "master")
            ' The folder localhost_1444 pairs with entry 5, which gives localhost with Port 1444.
            Dim archiv As String = u.Datenbank("localhost_1444", "Archiv")
            ' Entry 1 covers every localhost database, entry 2 one database with an SQL login,
            ' entry 3 a server with no folder, entry 4 is inactive, entry 5 has a port and entry 6
            ' has no server.
            Dim mdb As String = u.Einstellungen("s.mdb",
                "update einstellungen set version = '0.09', send_mail = 1, SMTP_Server = '127.0.0.1', SMTP_Server_Port = " & u.SmtpPort & ", SMTP_from = 'wartung@example.org', SMTP_to = 'admin@example.org';" &
                "insert into Maintenance (ID, Server, Database, WindowsAuthentication, active, statistic_update, index_reorganize, shrink_db) values (1, 'localhost', 'all', 1, 1, 1, 1, 1);" &
                "insert into Maintenance (ID, Server, Instance, Database, WindowsAuthentication, SQL_User, SQL_pwd, active, statistic_update, index_reorganize, shrink_db) values (2, 'srv2', 'INST', 'Buchhaltung', 0, 'sa', 'geheim', 1, 1, 0, 0);" &
                "insert into Maintenance (ID, Server, Database, WindowsAuthentication, active, statistic_update, index_reorganize, shrink_db) values (3, 'nirgendwo', 'x', 1, 1, 1, 1, 1);" &
                "insert into Maintenance (ID, Server, Database, WindowsAuthentication, active, statistic_update, index_reorganize, shrink_db) values (4, 'localhost', 'Lager', 1, 0, 1, 1, 1);" &
                "insert into Maintenance (ID, Server, Database, Port, WindowsAuthentication, active, statistic_update, index_reorganize, shrink_db) values (5, 'localhost', 'Archiv', 1444, 1, 1, 1, 1, 1);" &
                "insert into Maintenance (ID, Database, WindowsAuthentication, active, statistic_update, index_reorganize, shrink_db) values (6, 'y', 1, 1, 1, 1, 1);")

            Dim sekunden As Double = u.ProgrammLaufen(mdb)

            ' The lower bound holds only if the countdown ran before the jobs, and the upper bound
            ' keeps a hanging run from passing.
            Assert.InRange(sekunden, 14, 60)
            ' The version is checked in the copy under app/, because ProgrammLaufen copies the
            ' settings file there and the program changes only that copy.
            Assert.Equal("0.10", Umgebung.Sqlite(Path.Combine(u.Ordner, "app", "sqlMaintenance.mdb"), "select version from einstellungen;"))
            ' Lager is maintained although entry 4 is inactive, because entry 1 takes all
            ' localhost databases; SQLite's statistics row "2 1" means two rows and one row per
            ' name.
            For Each db As String In {verkauf, lager, einzeln, archiv}
                Assert.Equal("Artikel|ix_name|2 1", Umgebung.Sqlite(db, "select tbl, idx, stat from sqlite_stat1;"))
            Next
            Dim mails As List(Of String) = u.Mails()
            ' One mail reports the whole run, not one mail per entry.
            Assert.Single(mails)
            ' FEHLER in the subject follows from entries 3 and 6, which cannot run.
            Assert.Contains("Subject: SQL Maintenance: FEHLER", mails(0))
            For Each text As String In {"Verkauf (", "Lager (", "Buchhaltung (", "SQL Server does not exist", "Kein Server definiert", "Tabellen", "Artikel", "RecoveryModel: SIMPLE"}
                Assert.Contains(text, mails(0))
            Next
            Assert.DoesNotContain("master (", mails(0))
            Dim ereignisse As List(Of String) = u.Ereignisse()
            Assert.Equal(6, ereignisse.Count)
            ' EntryType 1 is an error entry, and only the unreachable server nirgendwo with
            ' database x must produce one.
            Assert.Single(ereignisse, Function(e) e.Contains("EntryType: 1") AndAlso e.Contains("nirgendwo-x"))
        End Using
    End Sub

    ' Without a settings database the program logs it and closes itself after 5 s; so it does,
    ' without a message box, when the settings database holds no table einstellungen.
    <Fact>
    Public Sub Ohne_Einstellungsdatenbank_schliesst_das_Programm_nach_5_Sekunden()
        Using u As New Umgebung
            ' An empty string copies no settings, and ProgrammLaufen also skips the build folder's
            ' .mdb files, so app/ holds no settings database.
            Dim sekunden As Double = u.ProgrammLaufen("")

            Assert.InRange(sekunden, 4.5, 20)
            Assert.Single(u.Ereignisse(), Function(e) e.Contains("sqlMaintenance.mdb' wurde nicht gefunden."))
        End Using
        Using u As New Umgebung
            ' The file stays a readable database but loses the einstellungen table.
            Dim mdb As String = u.Einstellungen("s.mdb", "drop table einstellungen;")

            Assert.InRange(u.ProgrammLaufen(mdb), 4.5, 20)
        End Using
    End Sub

    ' Button1 cancels the countdown and starts it again.
    <Fact>
    Public Sub Button1_bricht_den_Countdown_ab_und_startet_ihn_neu()
        ' The test drives the shared form f in this process instead of starting the program, so it
        ' sets the globals the form uses directly.
        v_db_name = "x.mdb"
        v_db_zugriff_fehler = False
        f.Show()
        Try
            Assert.True(f.Timer_Maintenance_start.Enabled)
            Assert.Equal("Abbrechen", f.Button1.Text)

            f.Button1.PerformClick()
            Assert.False(f.Timer_Maintenance_start.Enabled)
            Assert.True(f.einstellungen_btn.Enabled)
            Assert.Equal("Maintenance wurde abgebrochen", f.Status.Text)

            f.Button1.PerformClick()
            Assert.True(f.Timer_Maintenance_start.Enabled)
            Assert.False(f.einstellungen_btn.Enabled)
            Assert.Equal("Abbrechen", f.Button1.Text)
        Finally
            ' Stopping the timer keeps the shared form from starting maintenance after this test
            ' ends.
            f.Timer_Maintenance_start.Enabled = False
            f.Hide()
        End Try
    End Sub

End Class
