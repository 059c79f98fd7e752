' The program's globals and windows are shared, so the tests run one after the other.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A temporary folder for one test: a settings database from the shipped schema, a SQL Server
''' stand-in folder (sql/), an SMTP server (Debian's aiosmtpd, mails in mail/), the Mono event log
''' (log/) and a copy of the program's build folder (app/).
''' </summary>
Public Class Umgebung
    Implements IDisposable

    Public ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "sqlm_" & Guid.NewGuid.ToString("N"))
    Public SmtpPort As Integer
    Private smtp As Process

    Public Sub New()
        Directory.CreateDirectory(Ordner)
    End Sub

    ''' <summary>
    ''' Runs the statements with sqlite3 on the file; what it prints.
    ''' </summary>
    Public Shared Function Sqlite(ByVal datei As String, ByVal sql As String) As String
        Directory.CreateDirectory(Path.GetDirectoryName(datei))
        Dim si As New ProcessStartInfo("sqlite3", """" & datei & """") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Dim p As Process = Process.Start(si)
        p.StandardInput.Write(sql)
        p.StandardInput.Close()
        Sqlite = p.StandardOutput.ReadToEnd().Trim()
        Dim fehler As String = p.StandardError.ReadToEnd()
        p.WaitForExit()
        If p.ExitCode <> 0 Then Throw New Exception(fehler)
    End Function

    ''' <summary>
    ''' A settings database from the schema, with the statements added; the path.
    ''' </summary>
    Public Function Einstellungen(ByVal datei As String, ByVal sql As String) As String
        Einstellungen = Path.Combine(Ordner, datei)
        Sqlite(Einstellungen, File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "sqlMaintenance.sql")) & sql)
    End Function

    ''' <summary>
    ''' A stand-in database (server may hold server/instance) with an indexed table Artikel.
    ''' </summary>
    Public Function Datenbank(ByVal server As String, ByVal name As String) As String
        Datenbank = Path.Combine(Ordner, "sql", server, name & ".mdf")
        Sqlite(Datenbank, "create table Artikel (id integer primary key, name text); create index ix_name on Artikel(name); insert into Artikel (name) values ('a'), ('b');")
    End Function

    Public Function FreierPort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        FreierPort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    Public Sub SmtpStarten()
        SmtpPort = FreierPort()
        smtp = Process.Start("/usr/bin/python3", "-m aiosmtpd -n -l 127.0.0.1:" & SmtpPort & " -c aiosmtpd.handlers.Mailbox " & Path.Combine(Ordner, "mail"))
        For i As Integer = 1 To 100
            Try
                Using c As New Net.Sockets.TcpClient("127.0.0.1", SmtpPort)
                End Using
                Exit Sub
            Catch ex As Exception
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' The mails received: headers, then the body decoded.
    ''' </summary>
    Public Function Mails() As List(Of String)
        Mails = New List(Of String)
        Dim neu As String = Path.Combine(Ordner, "mail", "new")
        If Not Directory.Exists(neu) Then Exit Function
        For Each datei As String In Directory.GetFiles(neu).OrderBy(Function(x) x)
            Dim teile() As String = File.ReadAllText(datei).Split({vbLf & vbLf}, 2, StringSplitOptions.None)
            If teile(0).Contains("Content-Transfer-Encoding: base64") Then
                teile(1) = Text.Encoding.UTF8.GetString(Convert.FromBase64String(teile(1)))
            End If
            Mails.Add(teile(0) & vbLf & vbLf & teile(1))
        Next
    End Function

    ''' <summary>
    ''' The entries of the Mono event log of the program runs.
    ''' </summary>
    Public Function Ereignisse() As List(Of String)
        Ereignisse = New List(Of String)
        Dim log As String = Path.Combine(Ordner, "log")
        If Not Directory.Exists(log) Then Exit Function
        For Each datei As String In Directory.GetFiles(log, "*.log", SearchOption.AllDirectories)
            Ereignisse.Add(File.ReadAllText(datei))
        Next
    End Function

    ''' <summary>
    ''' Starts the program from a copy of its build folder, as a scheduled task would, with the
    ''' settings database given (or none) and waits until it ends by itself; the seconds it ran.
    ''' </summary>
    Public Function ProgrammLaufen(ByVal einstellungen As String) As Double
        Dim basis As String = AppContext.BaseDirectory.TrimEnd("/"c)
        Dim konfiguration As String = Path.GetFileName(Path.GetDirectoryName(basis))
        Dim build As String = Path.GetFullPath(Path.Combine(basis, "..", "..", "..", "..", "src", "bin", konfiguration, "net48"))
        Dim app As String = Path.Combine(Ordner, "app")
        Directory.CreateDirectory(app)
        For Each datei As String In Directory.GetFiles(build)
            If Not datei.EndsWith(".mdb") Then File.Copy(datei, Path.Combine(app, Path.GetFileName(datei)))
        Next
        If einstellungen <> "" Then File.Copy(einstellungen, Path.Combine(app, "sqlMaintenance.mdb"))
        Dim si As New ProcessStartInfo("mono", "sqlMaintenance.exe") With {.UseShellExecute = False, .WorkingDirectory = app}
        si.EnvironmentVariables("MONO_EVENTLOG_TYPE") = "local:" & Path.Combine(Ordner, "log")
        si.EnvironmentVariables("SQL_SERVER_STANDIN_DIR") = Path.Combine(Ordner, "sql")
        Dim uhr As Stopwatch = Stopwatch.StartNew()
        Using p As Process = Process.Start(si)
            If Not p.WaitForExit(120000) Then
                p.Kill()
                Throw New TimeoutException("Das Programm hat sich nicht selbst beendet.")
            End If
        End Using
        ProgrammLaufen = uhr.Elapsed.TotalSeconds
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If smtp IsNot Nothing AndAlso Not smtp.HasExited Then smtp.Kill()
        Try
            Directory.Delete(Ordner, True)
        Catch ex As Exception
        End Try
    End Sub

End Class
