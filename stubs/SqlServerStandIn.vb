' Stands in for a SQL Server reached through OleDb's SQLOLEDB provider.
' The folder named by SQL_SERVER_STANDIN_DIR holds one folder per server (an instance is a
' folder inside it; a port other than 1433 ends the folder name, "srv,1444" is srv_1444), and
' each database is an SQLite file <database>.mdf there. Only the statements the program sends
' are carried out, with SQLite doing the work; others throw.
Namespace Global.System.Data.OleDb

    Friend NotInheritable Class SqlServerStandIn

        Private Const RX As System.Text.RegularExpressions.RegexOptions =
            System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Singleline
        ' A bracketed name, "]" doubled inside.
        Private Const BRACKETED As String = "\[(?:[^\]]|\]\])*\]"
        ' A table as the program writes it: [name], owner.[name] or [owner].[name].
        Private Const TABLE_SPEC As String = "(?:(?:" & BRACKETED & "|[^\s.\[\]]+)\s*\.\s*)?\[(?<n>(?:[^\]]|\]\])*)\]"

        ' Called by OleDbConnection.Open: checks server, instance and database, opens the database.
        Friend Shared Sub Open(ByVal conn As OleDbConnection, ByVal dataSource As String, ByVal database As String)
            Dim root As String = Environment.GetEnvironmentVariable("SQL_SERVER_STANDIN_DIR")
            Dim folder As String = ""
            ' 1433 is the default port: "srv,1433" is the server srv. SQLite takes no "," in a path.
            dataSource = System.Text.RegularExpressions.Regex.Replace(dataSource, ",\s*1433$", "").Replace(",", "_")
            If Not String.IsNullOrEmpty(root) AndAlso dataSource <> "" Then
                folder = System.IO.Path.Combine(root, dataSource.Replace("\", "/"))
            End If
            If folder = "" OrElse Not System.IO.Directory.Exists(folder) Then
                Throw New Exception("[DBNETLIB][ConnectionOpen (Connect()).]SQL Server does not exist or access denied.")
            End If
            conn.ServerFolder = folder
            conn.DatabaseName = ""
            If database <> "" Then
                Dim file As String = DatabaseFile(folder, database)
                If file Is Nothing Then
                    Throw New Exception("Cannot open database """ & database & """ requested by the login. The login failed.")
                End If
                conn.Sqlite = OleDbConnection.OpenSqlite(file)
                conn.DatabaseName = System.IO.Path.GetFileNameWithoutExtension(file)
            End If
        End Sub

        ' Carries out one statement; the result table, or Nothing when the statement gives none.
        Friend Shared Function Execute(ByVal cmd As OleDbCommand) As DataTable
            Dim conn As OleDbConnection = cmd.Connection
            Dim text As String = cmd.CommandText
            Dim m As System.Text.RegularExpressions.Match

            If cmd.CommandType = CommandType.StoredProcedure Then
                Select Case LCase(Trim(text))
                    Case "sp_databases"
                        Dim dt As DataTable = NewTable("DATABASE_NAME", GetType(String), "DATABASE_SIZE", GetType(Integer), "REMARKS", GetType(String))
                        For Each f As String In DatabaseFiles(conn.ServerFolder)
                            dt.Rows.Add(System.IO.Path.GetFileNameWithoutExtension(f), CInt(New System.IO.FileInfo(f).Length \ 1024), DBNull.Value)
                        Next
                        Return dt

                    Case "sp_helpdb"
                        Dim dt As DataTable = NewTable("name", GetType(String), "db_size", GetType(String))
                        For Each f As String In DatabaseFiles(conn.ServerFolder)
                            Dim mb As Double = New System.IO.FileInfo(f).Length / 1048576.0
                            dt.Rows.Add(System.IO.Path.GetFileNameWithoutExtension(f),
                                        mb.ToString("0.00", System.Globalization.CultureInfo.InvariantCulture).PadLeft(10) & " MB")
                        Next
                        Return dt

                    Case "sp_tables"
                        Dim dt As DataTable = NewTable("TABLE_QUALIFIER", GetType(String), "TABLE_OWNER", GetType(String), "TABLE_NAME", GetType(String),
                                                       "TABLE_TYPE", GetType(String), "REMARKS", GetType(String))
                        For Each row As Object() In Query(conn, "select name, upper(type) from sqlite_master where type in ('table', 'view') " &
                                                                "and substr(name, 1, 7) <> 'sqlite_' order by type, name")
                            ' Unlike SQL Server's sp_tables, which reports each object's own
                            ' schema as TABLE_OWNER, this stub always gives "dbo", and
                            ' TABLE_QUALIFIER is the connected database for every row.
                            dt.Rows.Add(conn.DatabaseName, "dbo", row(0), row(1), DBNull.Value)
                        Next
                        Return dt

                    Case "sp_helpindex"
                        Dim table As String = ResolveTable(conn, CStr(cmd.Parameters(0).Value))
                        Dim dt As DataTable = NewTable("index_name", GetType(String), "index_description", GetType(String), "index_keys", GetType(String))
                        For Each ix As Object() In Query(conn, "select name, ""unique"", origin from pragma_index_list(?) order by name", table)
                            Dim keys As New List(Of String)
                            For Each k As Object() In Query(conn, "select coalesce(name, '(expression)'), ""desc"" from pragma_index_xinfo(?) where key = 1 order by seqno", ix(0))
                                keys.Add(CStr(k(0)) & If(CLng(k(1)) = 1, "(-)", ""))
                            Next
                            ' SQL Server's sp_helpindex reports clustered indexes, usually the
                            ' primary key, as "clustered". This stub calls every index
                            ' "nonclustered" and places each one on PRIMARY.
                            dt.Rows.Add(ix(0), "nonclustered" & If(CLng(ix(1)) = 1, ", unique", "") & If(CStr(ix(2)) = "pk", ", primary key", "") & " located on PRIMARY",
                                        String.Join(", ", keys))
                        Next
                        Return dt

                    Case "sp_spaceused"
                        Dim table As String = ResolveTable(conn, CStr(cmd.Parameters(0).Value))
                        Dim rows As Long = CLng(Query(conn, "select count(*) from main." & Quote(table))(0)(0))
                        Dim data As Long = CLng(Query(conn, "select coalesce(sum(pgsize), 0) from dbstat where name = ?", table)(0)(0)) \ 1024
                        Dim index As Long = CLng(Query(conn, "select coalesce(sum(pgsize), 0) from dbstat where name in " &
                                                             "(select name from sqlite_master where type = 'index' and tbl_name = ?)", table)(0)(0)) \ 1024
                        Dim dt As DataTable = NewTable("name", GetType(String), "rows", GetType(String), "reserved", GetType(String),
                                                       "data", GetType(String), "index_size", GetType(String), "unused", GetType(String))
                        ' SQL Server's sp_spaceused reports real unused space and counts it in
                        ' reserved. Here unused is always "0 KB", so reserved is just data plus
                        ' index: 40 KB of table pages and 8 KB of index pages give "48 KB"
                        ' reserved.
                        dt.Rows.Add(table, rows.ToString().PadRight(20), (data + index) & " KB", data & " KB", index & " KB", "0 KB")
                        Return dt
                End Select
            Else
                m = System.Text.RegularExpressions.Regex.Match(text, "^\s*ALTER\s+INDEX\s+\[(?<i>(?:[^\]]|\]\])*)\]\s+ON\s+" & TABLE_SPEC &
                                                                     "\s+REORGANIZE\s+WITH\s*\(\s*LOB_COMPACTION\s*=\s*ON\s*\)\s*$", RX)
                If m.Success Then
                    Dim table As String = ResolveTable(conn, m.Groups("n").Value.Replace("]]", "]"))
                    Dim index As String = m.Groups("i").Value.Replace("]]", "]")
                    Dim found As List(Of Object()) = Query(conn, "select name from sqlite_master where type = 'index' and tbl_name = ? and name = ? collate nocase", table, index)
                    If found.Count = 0 Then
                        Throw New Exception("Cannot find index '" & index & "'.")
                    End If
                    ' SQL Server's REORGANIZE defragments the index in place. The SQLite REINDEX
                    ' used here rebuilds the whole index instead.
                    Query(conn, "REINDEX main." & Quote(CStr(found(0)(0))))
                    Return Nothing
                End If

                m = System.Text.RegularExpressions.Regex.Match(text, "^\s*UPDATE\s+STATISTICS\s+" & TABLE_SPEC & "\s+WITH\s+FULLSCAN\s*$", RX)
                If m.Success Then
                    Query(conn, "ANALYZE main." & Quote(ResolveTable(conn, m.Groups("n").Value.Replace("]]", "]"))))
                    Return Nothing
                End If

                m = System.Text.RegularExpressions.Regex.Match(text, "^\s*DBCC\s+SHRINKDATABASE\s*\(\s*N?'(?<d>(?:[^']|'')*)'\s*\)\s*$", RX)
                ' SQL Server shrinks any database named here. This stub only handles the database
                ' of the open connection, and any other name falls through to the
                ' NotSupportedException.
                If m.Success AndAlso conn.Sqlite IsNot Nothing AndAlso
                   String.Equals(m.Groups("d").Value.Replace("''", "'"), conn.DatabaseName, StringComparison.OrdinalIgnoreCase) Then
                    Query(conn, "VACUUM")
                    Return Nothing
                End If

                If System.Text.RegularExpressions.Regex.IsMatch(text, "^\s*DBCC\s+SQLPERF\s*\(\s*LOGSPACE\s*\)\s*$", RX) Then
                    Dim dt As DataTable = NewTable("Database Name", GetType(String), "Log Size (MB)", GetType(Double),
                                                   "Log Space Used (%)", GetType(Double), "Status", GetType(Integer))
                    For Each f As String In DatabaseFiles(conn.ServerFolder)
                        Dim wal As New System.IO.FileInfo(f & "-wal")
                        Dim size As Double = If(wal.Exists, wal.Length / 1048576.0, 0.0)
                        ' The whole WAL file counts as used log space.
                        dt.Rows.Add(System.IO.Path.GetFileNameWithoutExtension(f), size, If(size > 0, 100.0, 0.0), 0)
                    Next
                    Return dt
                End If

                If System.Text.RegularExpressions.Regex.IsMatch(text, "^\s*SELECT\s+recovery_model_desc\s+FROM\s+sys\.databases\s+WHERE\s+name\s*=\s*\?\s*$", RX) Then
                    Dim dt As DataTable = NewTable("recovery_model_desc", GetType(String))
                    Dim file As String = DatabaseFile(conn.ServerFolder, CStr(cmd.Parameters(0).Value))
                    If file IsNot Nothing Then
                        Using c As Mono.Data.Sqlite.SqliteConnection = OleDbConnection.OpenSqlite(file)
                            Using pc As New Mono.Data.Sqlite.SqliteCommand("PRAGMA journal_mode", c)
                                ' SQL Server can also report BULK_LOGGED, but this stub only ever
                                ' gives FULL (a WAL journal) or SIMPLE (any other journal mode).
                                dt.Rows.Add(If(LCase(CStr(pc.ExecuteScalar())) = "wal", "FULL", "SIMPLE"))
                            End Using
                        End Using
                    End If
                    Return dt
                End If

                If System.Text.RegularExpressions.Regex.IsMatch(text, "^\s*SELECT\s+SERVERPROPERTY\s*\(\s*'Edition'\s*\)\s*$", RX) Then
                    Dim dt As DataTable = NewTable("", GetType(String))
                    ' SQL Server returns its real edition name here, whereas this stub always
                    ' returns this fixed text.
                    dt.Rows.Add("SQL Server stand-in (SQLite)")
                    Return dt
                End If
            End If

            Throw New NotSupportedException("statement not supported by the SQL Server stand-in: " & text)
        End Function

        ' The .mdf files of a server folder, sorted by name.
        Private Shared Function DatabaseFiles(ByVal folder As String) As List(Of String)
            Dim files As New List(Of String)
            For Each f As String In System.IO.Directory.GetFiles(folder)
                If f.EndsWith(".mdf", StringComparison.OrdinalIgnoreCase) Then files.Add(f)
            Next
            files.Sort(StringComparer.OrdinalIgnoreCase)
            Return files
        End Function

        ' The .mdf file of a database (name compared without case), Nothing when there is none.
        Private Shared Function DatabaseFile(ByVal folder As String, ByVal database As String) As String
            For Each f As String In DatabaseFiles(folder)
                If String.Equals(System.IO.Path.GetFileNameWithoutExtension(f), database, StringComparison.OrdinalIgnoreCase) Then Return f
            Next
            Return Nothing
        End Function

        ' The table named by a statement as it is stored in SQLite; throws like SQL Server when
        ' there is no such table. spec is a name, or a table spec as in TABLE_SPEC.
        Private Shared Function ResolveTable(ByVal conn As OleDbConnection, ByVal spec As String) As String
            Dim name As String = spec
            Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(spec, "^\s*" & TABLE_SPEC & "\s*$", RX)
            If m.Success Then name = m.Groups("n").Value.Replace("]]", "]")
            Dim found As List(Of Object()) = Query(conn, "select name from sqlite_master where type = 'table' and name = ? collate nocase", name)
            If found.Count = 0 Then
                Throw New Exception("The object '" & spec & "' does not exist in database '" & conn.DatabaseName & "' or is invalid for this operation.")
            End If
            Return CStr(found(0)(0))
        End Function

        ' Runs an SQLite statement on the connection's database and returns all its rows.
        Private Shared Function Query(ByVal conn As OleDbConnection, ByVal sql As String, ByVal ParamArray values As Object()) As List(Of Object())
            If conn.Sqlite Is Nothing Then
                Throw New NotSupportedException("statement not supported by the SQL Server stand-in without a database: " & sql)
            End If
            Dim rows As New List(Of Object())
            Using cmd As New Mono.Data.Sqlite.SqliteCommand(sql, conn.Sqlite)
                For Each v As Object In values
                    Dim p As New Mono.Data.Sqlite.SqliteParameter()
                    p.Value = v
                    cmd.Parameters.Add(p)
                Next
                Using r As Mono.Data.Sqlite.SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        Dim row(r.FieldCount - 1) As Object
                        r.GetValues(row)
                        rows.Add(row)
                    End While
                End Using
            End Using
            Return rows
        End Function

        ' An SQLite identifier in double quotes.
        Private Shared Function Quote(ByVal name As String) As String
            Return """" & name.Replace("""", """""") & """"
        End Function

        ' A table with the given columns: name, type, name, type...
        Private Shared Function NewTable(ByVal ParamArray columns As Object()) As DataTable
            Dim dt As New DataTable()
            For i As Integer = 0 To columns.Length - 1 Step 2
                dt.Columns.Add(CStr(columns(i)), CType(columns(i + 1), Type))
            Next
            Return dt
        End Function
    End Class

End Namespace
