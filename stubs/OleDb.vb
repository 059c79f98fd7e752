' Stands in for System.Data.OleDb, which Mono does not implement.
' Only the members the program uses are here. A Jet settings database
' (Provider=Microsoft.Jet.OLEDB.4.0) is an SQLite file opened through Mono.Data.Sqlite;
' a SQL Server connection (Provider=SQLOLEDB) goes to the stand-in in SqlServerStandIn.vb.
Namespace Global.System.Data.OleDb

    Public Class OleDbConnection

        Private vstate As ConnectionState = ConnectionState.Closed

        ' The open SQLite database: the Jet file, or the SQL Server database (Nothing on a
        ' server-level SQL Server connection).
        Friend Sqlite As Mono.Data.Sqlite.SqliteConnection
        Friend IsSqlServer As Boolean
        ' SQL Server only: the server (or instance) folder and the database name ("" = none).
        Friend ServerFolder As String = ""
        Friend DatabaseName As String = ""

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString As String = ""

        Public ReadOnly Property State As ConnectionState
            Get
                Return vstate
            End Get
        End Property

        ''' <summary>
        ''' This stub returns the SQLite library version whether the connection is open or closed.
        ''' The real OleDbConnection returns the data source's own version and throws while the
        ''' connection is closed.
        ''' </summary>
        Public ReadOnly Property ServerVersion As String
            Get
                Return Mono.Data.Sqlite.SqliteConnection.SQLiteVersion
            End Get
        End Property

        Public Sub Open()
            If vstate = ConnectionState.Open Then
                Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            End If
            Dim b As New System.Data.Common.DbConnectionStringBuilder()
            b.ConnectionString = ConnectionString
            Dim provider As String = Value(b, "Provider")

            If provider.StartsWith("Microsoft.Jet.OLEDB", StringComparison.OrdinalIgnoreCase) Then
                Dim file As String = Value(b, "Data Source")
                If Not System.IO.File.Exists(file) Then
                    Throw New System.IO.FileNotFoundException("Could not find file '" & System.IO.Path.GetFullPath(If(file = "", ".", file)) & "'.", file)
                End If
                IsSqlServer = False
                Sqlite = OpenSqlite(file)
            ElseIf provider.Equals("SQLOLEDB", StringComparison.OrdinalIgnoreCase) Then
                IsSqlServer = True
                SqlServerStandIn.Open(Me, Value(b, "Data Source"), Value(b, "Initial Catalog"))
            Else
                Throw New InvalidOperationException("The '" & provider & "' provider is not registered on the local machine.")
            End If
            vstate = ConnectionState.Open
        End Sub

        Public Sub Close()
            If Sqlite IsNot Nothing Then
                Sqlite.Dispose()
                Sqlite = Nothing
            End If
            vstate = ConnectionState.Closed
        End Sub

        ' A key of the connection string, "" when it is absent.
        Private Shared Function Value(ByVal b As System.Data.Common.DbConnectionStringBuilder, ByVal key As String) As String
            Dim v As Object = Nothing
            If b.TryGetValue(key, v) AndAlso v IsNot Nothing Then Return v.ToString()
            Return ""
        End Function

        ' Opens an existing SQLite file; a file that is no database throws here. "Journal Mode=Default"
        ' keeps the file's journal mode (Mono.Data.Sqlite would set DELETE otherwise).
        Friend Shared Function OpenSqlite(ByVal file As String) As Mono.Data.Sqlite.SqliteConnection
            Dim sb As New System.Data.Common.DbConnectionStringBuilder()
            sb("Data Source") = file
            sb("FailIfMissing") = "True"
            sb("Journal Mode") = "Default"
            Dim c As New Mono.Data.Sqlite.SqliteConnection(sb.ToString())
            Try
                c.Open()
                Using cmd As New Mono.Data.Sqlite.SqliteCommand("select count(*) from sqlite_master", c)
                    cmd.ExecuteScalar()
                End Using
            Catch
                c.Dispose()
                Throw
            End Try
            Return c
        End Function
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String = ""
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly items As New List(Of OleDbParameter)

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Dim p As New OleDbParameter()
            p.ParameterName = name
            p.Value = value
            items.Add(p)
            Return p
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return items(index)
            End Get
        End Property
    End Class

    Public Class OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Property Connection As OleDbConnection
        Public Property CommandText As String = ""
        Public Property CommandType As System.Data.CommandType = System.Data.CommandType.Text
        ' Kept only; SQLite has no statement timeout.
        Public Property CommandTimeout As Integer = 30

        Private ReadOnly vparameters As New OleDbParameterCollection
        Public ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return vparameters
            End Get
        End Property

        Public Function ExecuteReader() As OleDbDataReader
            CheckOpen("ExecuteReader")
            If Connection.IsSqlServer Then
                Dim dt As DataTable = SqlServerStandIn.Execute(Me)
                If dt Is Nothing Then dt = New DataTable()
                Return New OleDbDataReader(dt.CreateDataReader())
            End If
            Return New OleDbDataReader(JetCommand().ExecuteReader())
        End Function

        ' First column of the first row, Nothing when there is no row.
        Public Function ExecuteScalar() As Object
            CheckOpen("ExecuteScalar")
            If Connection.IsSqlServer Then
                Dim dt As DataTable = SqlServerStandIn.Execute(Me)
                If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse dt.Columns.Count = 0 Then Return Nothing
                Return dt.Rows(0)(0)
            End If
            Using cmd As Mono.Data.Sqlite.SqliteCommand = JetCommand()
                Return cmd.ExecuteScalar()
            End Using
        End Function

        Public Function ExecuteNonQuery() As Integer
            CheckOpen("ExecuteNonQuery")
            If Connection.IsSqlServer Then
                SqlServerStandIn.Execute(Me)
                ' This stub always returns -1 on a SQL Server connection. The real ExecuteNonQuery
                ' returns the number of rows affected by an UPDATE, INSERT or DELETE.
                Return -1
            End If
            Using cmd As Mono.Data.Sqlite.SqliteCommand = JetCommand()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Private Sub CheckOpen(ByVal method As String)
            If Connection Is Nothing Then
                Throw New InvalidOperationException(method & ": Connection property has not been initialized.")
            End If
            If Connection.State <> ConnectionState.Open Then
                Throw New InvalidOperationException(method & " requires an open and available Connection. The connection's current state is closed.")
            End If
        End Sub

        ' The Jet statement as SQLite command. SQLite reads Jet's SQL as it is, except
        ' "delete * from"; the ? placeholders are bound in order.
        Private Function JetCommand() As Mono.Data.Sqlite.SqliteCommand
            Dim sql As String = System.Text.RegularExpressions.Regex.Replace(CommandText, "^\s*delete\s+\*\s+from\b", "delete from",
                                                                               System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim cmd As New Mono.Data.Sqlite.SqliteCommand(sql, Connection.Sqlite)
            For i As Integer = 0 To vparameters.Count - 1
                Dim p As New Mono.Data.Sqlite.SqliteParameter()
                p.Value = vparameters(i).Value
                cmd.Parameters.Add(p)
            Next
            Return cmd
        End Function
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly r As System.Data.Common.DbDataReader

        Friend Sub New(ByVal reader As System.Data.Common.DbDataReader)
            r = reader
        End Sub

        Public Function Read() As Boolean
            Return r.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal i As Integer) As Object
            Get
                Return r.GetValue(i)
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return r.FieldCount
            End Get
        End Property

        Public Function GetName(ByVal i As Integer) As String
            Return r.GetName(i)
        End Function

        Public Function GetValue(ByVal i As Integer) As Object
            Return r.GetValue(i)
        End Function

        Public Function GetFieldType(ByVal i As Integer) As Type
            Return r.GetFieldType(i)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            r.Dispose()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly SelectCommand As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        ' Adds the result's columns (name and type only) and rows to the table.
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Dim count As Integer = 0
            ' ExecuteReader requires an open connection, so this Fill throws on a closed one. The
            ' real DbDataAdapter.Fill opens a closed connection itself and closes it again
            ' afterwards.
            Using r As OleDbDataReader = SelectCommand.ExecuteReader()
                Dim cols(r.FieldCount - 1) As DataColumn
                For i As Integer = 0 To r.FieldCount - 1
                    Dim name As String = r.GetName(i)
                    If dataTable.Columns.Contains(name) Then
                        cols(i) = dataTable.Columns(name)
                    Else
                        cols(i) = dataTable.Columns.Add(name, r.GetFieldType(i))
                    End If
                Next
                While r.Read()
                    Dim row As DataRow = dataTable.NewRow()
                    For i As Integer = 0 To cols.Length - 1
                        row(cols(i)) = r.GetValue(i)
                    Next
                    dataTable.Rows.Add(row)
                    count += 1
                End While
            End Using
            ' This accepts the pending changes of every row in the table, not only the rows just
            ' filled as the real Fill does. Rows that were already edited therefore stop counting
            ' as Modified.
            dataTable.AcceptChanges()
            Return count
        End Function
    End Class

End Namespace
