''' <summary>
''' Queries on a SQL Server. Each call opens its own connection and closes it again; failures go
''' into Class_h.error_description and give Nothing (log_size -1).
''' </summary>
Public Class class_h_db_sql_server

    ''' <summary>
    ''' Databases of the server (sp_databases), one row per database in the column Database_name.
    ''' A port other than "" goes into the connection string, as in the maintenance run.
    ''' </summary>
    Public Shared Function list_db(ByVal xserver As String, ByVal xinstance As String, ByVal xport As String,
                                   ByVal xuser As String, ByVal xpwd As String) As DataTable
        list_db = Nothing
        Dim dt As DataTable = sql_to_dt(xserver, xinstance, xport, "", xuser, xpwd, "sp_databases", CommandType.StoredProcedure)
        If IsNothing(dt) Then Exit Function
        list_db = New DataTable
        list_db.Columns.Add("Database_name", GetType(String))
        For Each r As DataRow In dt.Rows
            list_db.Rows.Add(r.Item(0))
        Next
    End Function

    ''' <summary>
    ''' The rows of sp_tables: TABLE_OWNER, TABLE_NAME and TABLE_TYPE among them.
    ''' </summary>
    Public Shared Function list_tables(ByVal xserver As String, ByVal xinstance As String, ByVal xport As String, ByVal xdatabase As String,
                                       ByVal xuser As String, ByVal xpwd As String) As DataTable
        list_tables = sql_to_dt(xserver, xinstance, xport, xdatabase, xuser, xpwd, "sp_tables", CommandType.StoredProcedure)
    End Function

    ''' <summary>
    ''' The indexes of a table given as [name] or owner.[name] (sp_helpindex), in the column
    ''' index_name.
    ''' </summary>
    Public Shared Function list_index(ByVal xserver As String, ByVal xinstance As String, ByVal xport As String, ByVal xdatabase As String, ByVal xtable As String,
                                      ByVal xuser As String, ByVal xpwd As String) As DataTable
        list_index = sql_to_dt(xserver, xinstance, xport, xdatabase, xuser, xpwd, "sp_helpindex", CommandType.StoredProcedure, xtable)
    End Function

    ''' <summary>
    ''' list_tables with the columns server (as passed), Datenbank, Data and index_size; the sizes
    ''' are kB from sp_spaceused, for tables only.
    ''' </summary>
    Public Shared Function list_tables_with_size(ByVal xserver As String, ByVal xinstance As String, ByVal xport As String, ByVal xdatabase As String,
                                                 ByVal xuser As String, ByVal xpwd As String) As DataTable
        list_tables_with_size = list_tables(xserver, xinstance, xport, xdatabase, xuser, xpwd)
        If IsNothing(list_tables_with_size) Then Exit Function
        With list_tables_with_size
            .Columns.Add("server", GetType(String))
            .Columns.Add("Datenbank", GetType(String))
            .Columns.Add("Data", GetType(Double))
            .Columns.Add("index_size", GetType(Double))
            For Each r As DataRow In .Rows
                r.Item("server") = xserver
                r.Item("Datenbank") = xdatabase
                If r.Item("TABLE_TYPE") = "TABLE" Then
                    Dim vtable As String = "[" & Replace(r.Item("TABLE_OWNER"), "]", "]]") & "].[" & Replace(r.Item("TABLE_NAME"), "]", "]]") & "]"
                    Dim dt As DataTable = sql_to_dt(xserver, xinstance, xport, xdatabase, xuser, xpwd, "sp_spaceused", CommandType.StoredProcedure, vtable)
                    If Not IsNothing(dt) AndAlso dt.Rows.Count > 0 Then
                        ' sp_spaceused gives texts such as "16 KB".
                        r.Item("Data") = Val(dt.Rows(0).Item("data"))
                        r.Item("index_size") = Val(dt.Rows(0).Item("index_size"))
                    End If
                End If
            Next
        End With
    End Function

    ''' <summary>
    ''' The log size of the database in MB (DBCC SQLPERF(LOGSPACE)), -1 when it is not found.
    ''' </summary>
    Public Shared Function log_size(ByVal xserver As String, ByVal xinstance As String, ByVal xport As String, ByVal xdatabase As String,
                                    ByVal xuser As String, ByVal xpwd As String) As Double
        log_size = -1
        Dim dt As DataTable = sql_to_dt(xserver, xinstance, xport, xdatabase, xuser, xpwd, "DBCC SQLPERF(LOGSPACE)", CommandType.Text)
        If IsNothing(dt) Then Exit Function
        For Each r As DataRow In dt.Rows
            If LCase(r.Item(0)) = LCase(xdatabase) Then log_size = CDbl(r.Item(1))
        Next
    End Function

    Public Shared Function RecoveryModel(ByVal xserver As String, ByVal xinstance As String, ByVal xport As String, ByVal xdatabase As String,
                                         ByVal xuser As String, ByVal xpwd As String) As String
        RecoveryModel = Nothing
        Dim dt As DataTable = sql_to_dt(xserver, xinstance, xport, xdatabase, xuser, xpwd,
                                        "SELECT recovery_model_desc FROM sys.databases WHERE name = ?", CommandType.Text, xdatabase)
        If Not IsNothing(dt) AndAlso dt.Rows.Count > 0 Then RecoveryModel = dt.Rows(0).Item(0)
    End Function

    Public Shared Function server_productname(ByVal xserver As String, ByVal xinstance As String, ByVal xport As String, ByVal xuser As String, ByVal xpwd As String) As String
        server_productname = Nothing
        Dim dt As DataTable = sql_to_dt(xserver, xinstance, xport, "", xuser, xpwd, "SELECT SERVERPROPERTY('Edition')", CommandType.Text)
        If Not IsNothing(dt) AndAlso dt.Rows.Count > 0 Then server_productname = dt.Rows(0).Item(0).ToString
    End Function

    ''' <summary>
    ''' The text after the server name in the report heading: the SQL Server release of the major
    ''' version of ServerVersion where it is one (15.00.2000 gives SQL Server 2019), else the version
    ''' itself, then the product name.
    ''' </summary>
    Public Shared Function server_version_text(ByVal xversion As String, ByVal xproductname As String) As String
        Dim vreleases() As String = {"2000", "2005", "2008", "2012", "2014", "2016", "2017", "2019", "2022", "2025"}
        Dim vmajor As Integer = Val(Split(xversion, ".")(0)) - 8
        Dim vrelease As String = "Version " & xversion
        If vmajor >= 0 And vmajor < vreleases.Length Then vrelease = "SQL Server " & vreleases(vmajor)
        server_version_text = " - " & vrelease & " " & xproductname
    End Function

    ''' <summary>
    ''' Runs one command on its own connection; the values go in as parameters, in order.
    ''' </summary>
    Private Shared Function sql_to_dt(ByVal xserver As String, ByVal xinstance As String, ByVal xport As String, ByVal xdatabase As String, ByVal xuser As String, ByVal xpwd As String,
                                      ByVal xsql As String, ByVal xtyp As CommandType, ByVal ParamArray xwerte() As Object) As DataTable
        sql_to_dt = Nothing
        Dim db As New OleDbConnection(ConnectionString(2, xserver, xinstance, xdatabase, xuser, xpwd, xport))
        Try
            db.Open()
            Dim cmd As New OleDbCommand(xsql, db)
            cmd.CommandType = xtyp
            For i As Integer = 0 To xwerte.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, xwerte(i))
            Next
            Dim dt As New DataTable
            Dim da As New OleDbDataAdapter(cmd)
            da.Fill(dt)
            sql_to_dt = dt
        Catch ex As Exception
            error_description = Err.Description
        Finally
            db.Close()
        End Try
    End Function

End Class
