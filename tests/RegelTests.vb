''' <summary>
''' Rules and error paths the jobs rest on that the job tests do not reach.
''' </summary>
Public Class RegelTests

    ' An unreadable settings database and one without an active entry stop the start.
    <Fact>
    Public Sub Unlesbare_Datenbank_und_keine_aktiven_Eintraege()
        Using u As New Umgebung
            v_db_name = Path.Combine(u.Ordner, "kaputt.mdb")
            File.WriteAllText(v_db_name, "keine Datenbank")
            Class_h.error_description = ""
            Assert.False(class_h_db.db_connect(1, "", ""))
            Assert.NotEqual("", Class_h.error_description)

            v_db_name = u.Einstellungen("s.mdb", "insert into Maintenance (ID, Server, Database, active) values (1, 'srv', 'all', 0);")
            Assert.True(class_h_db.db_connect(1, "", ""))
            Dim c As New Class_sql_Maintenance
            Assert.False(c.dt_Maintenance_create())
            Assert.Equal("In den Einstellungen sind keine (aktiven) Einträge definiert.", f.Status_fehler.Text)
            v_db.Close()
        End Using
    End Sub

    ' dt_load and dt_save join columns to controls by name: a column without a control is an
    ' error, and empty text is DBNull in a column that does not hold text.
    <Fact>
    Public Sub Spalten_und_Felder_werden_ueber_den_Namen_verbunden()
        Dim dt As New DataTable
        dt.Columns.Add("Server", GetType(String))
        dt.Columns.Add("Port", GetType(Long))
        dt.Columns.Add("aktiv", GetType(Boolean))
        dt.Rows.Add("srv", 1433, True)
        Using fenster As New Form
            Dim server As New TextBox With {.Name = "Server"}
            Dim port As New TextBox With {.Name = "Port"}
            fenster.Controls.Add(server)
            fenster.Controls.Add(New Panel With {.Name = "rahmen"})
            fenster.Controls("rahmen").Controls.Add(port)
            Dim fehler As String = ""

            Assert.False(Class_h_Form.dt_load(fenster, dt, -1, "", True, "", fehler))
            Assert.Equal("Das Feld 'aktiv' wurde nicht gefunden.", fehler)

            Assert.True(Class_h_Form.dt_load(fenster, dt, -1, "aktiv", True, "", fehler))
            Assert.Equal("1433", port.Text)
            server.Text = ""
            port.Text = ""
            Assert.True(Class_h_Form.dt_save(fenster, dt, -1, "aktiv", True, "", fehler))
            Assert.Equal("", dt.Rows(0).Item("Server"))
            Assert.Equal(DBNull.Value, dt.Rows(0).Item("Port"))
        End Using
    End Sub

    ' The report's heading names the SQL Server release of the server's major version, and
    ' durations are short German texts.
    <Fact>
    Public Sub Texte_des_Berichts()
        Assert.Equal(" - SQL Server 2019 Standard Edition", class_h_db_sql_server.server_version_text("15.00.2000", "Standard Edition"))
        Assert.Equal(" - SQL Server 2008 Express Edition", class_h_db_sql_server.server_version_text("10.50.1600", "Express Edition"))
        Assert.Equal(" - Version 3.40.1 Stand-in", class_h_db_sql_server.server_version_text("3.40.1", "Stand-in"))
        Assert.Equal("45 Sek.", h_datum.sekunden_text(45))
        Assert.Equal("1 Min. 15 Sek.", h_datum.sekunden_text(75))
        Assert.Equal("1 Std. 2 Min.", h_datum.sekunden_text(3720))
    End Sub

    ' ini_schreiben sets the entry it is given, keeps the others and reports success.
    <Fact>
    Public Sub Ini_schreiben_setzt_den_genannten_Eintrag()
        Using u As New Umgebung
            Dim ini As String = Path.Combine(u.Ordner, "a.ini")
            File.WriteAllText(ini, "drucker=pdf" & vbLf & "server=alt" & vbLf)

            Assert.True(Class_h.ini_schreiben(ini, "Server", "neu"))
            Assert.True(Class_h.ini_schreiben(ini, "port", "1433"))

            Assert.Equal("pdf", Class_h.ini_einlesen(ini, "drucker"))
            Assert.Equal("neu", Class_h.ini_einlesen(ini, "server"))
            Assert.Equal("1433", Class_h.ini_einlesen(ini, "port"))
        End Using
    End Sub

End Class
