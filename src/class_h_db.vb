''' <summary>
''' Database helpers on the OleDb connection v_db. Failures go into Class_h.error_description;
''' callers clear it before a call and check it after.
''' </summary>
Public Class class_h_db

    ''' <summary>
    ''' Typ 1 is the Jet settings database v_db_name, typ 2 a SQL Server (server\instance,port,
    ''' catalog, integrated security when no user is given).
    ''' </summary>
    Public Shared Function ConnectionString(ByVal xtyp As Integer, Optional ByVal xserver As String = "", Optional ByVal xinstance As String = "",
                                            Optional ByVal xdatabase As String = "", Optional ByVal xuser As String = "", Optional ByVal xpwd As String = "",
                                            Optional ByVal xport As String = "") As String
        If xtyp = 1 Then
            ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & v_db_name
            Exit Function
        End If
        ConnectionString = "Provider=SQLOLEDB;Data Source=" & xserver
        If xinstance <> "" Then ConnectionString = ConnectionString & "\" & xinstance
        If xport <> "" Then ConnectionString = ConnectionString & "," & xport
        ConnectionString = ConnectionString & ";Initial Catalog=" & xdatabase
        If xuser = "" Then
            ConnectionString = ConnectionString & ";Integrated Security=SSPI"
        Else
            ConnectionString = ConnectionString & ";User ID=" & xuser & ";Password=" & xpwd
        End If
    End Function

    Public Shared Function db_connect(ByVal xtyp As Integer, ByVal xuser As String, ByVal xpwd As String) As Boolean
        db_connect = False
        Try
            v_db.Close()
            v_db.ConnectionString = ConnectionString(xtyp, "", "", "", xuser, xpwd)
            v_db.Open()
            db_connect = True
        Catch ex As Exception
            error_description = Err.Description
        End Try
    End Function

    ''' <summary>
    ''' When not silent, the error is handed on to the caller after error_description is set.
    ''' </summary>
    Public Shared Function db_to_dt(ByVal xsql As String, ByVal xsilent As Boolean, ByVal xcaption As String) As DataTable
        db_to_dt = Nothing
        Try
            Dim dt As New DataTable
            Dim da As New OleDbDataAdapter(xsql, v_db)
            da.Fill(dt)
            db_to_dt = dt
        Catch ex As Exception
            error_description = Err.Description
            If Not xsilent Then Throw
        End Try
    End Function

    ''' <summary>
    ''' The value of a cell, or xdefault when it is DBNull or the table, row or column is missing.
    ''' </summary>
    Public Shared Function nz(ByVal xdt As DataTable, ByVal xrow As Integer, ByVal xcolumn As String, ByVal xdefault As Object) As Object
        nz = xdefault
        Try
            If Not IsDBNull(xdt.Rows(xrow).Item(xcolumn)) Then nz = xdt.Rows(xrow).Item(xcolumn)
        Catch ex As Exception
        End Try
    End Function

    Public Shared Function db_execute(ByVal xsql As String, ByVal xsilent As Boolean) As Boolean
        db_execute = False
        Try
            Dim cmd As New OleDbCommand(xsql, v_db)
            cmd.ExecuteNonQuery()
            db_execute = True
        Catch ex As Exception
            error_description = Err.Description
            If Not xsilent Then MsgBox(Err.Description, MsgBoxStyle.Critical, vcaption)
        End Try
    End Function

    ''' <summary>
    ''' The highest ID of the table plus 1; 1 for an empty table, 0 on failure.
    ''' </summary>
    Public Shared Function get_next_id(ByVal xtable As String) As Long
        get_next_id = 0
        Try
            Dim cmd As New OleDbCommand("select max(ID) from " & xtable, v_db)
            Dim vmax As Object = cmd.ExecuteScalar()
            If IsDBNull(vmax) OrElse IsNothing(vmax) Then vmax = 0
            get_next_id = CLng(vmax) + 1
        Catch ex As Exception
            error_description = Err.Description
        End Try
    End Function

    ''' <summary>
    ''' Writes the changed rows back to the table. Each row is found by the original value of the
    ''' key column, and the key itself is never written.
    ''' </summary>
    Public Shared Function dt_to_db(ByVal xdt As DataTable, ByVal xtable As String, ByVal xkey As String) As Boolean
        dt_to_db = False
        Try
            For Each r As DataRow In xdt.Rows
                If r.RowState = DataRowState.Modified Then
                    Dim cmd As New OleDbCommand("", v_db)
                    Dim vset As String = ""
                    For Each c As DataColumn In xdt.Columns
                        If LCase(c.ColumnName) <> LCase(xkey) Then
                            vset = vset & If(vset = "", "", ", ") & "[" & c.ColumnName & "] = ?"
                            cmd.Parameters.AddWithValue("@" & c.ColumnName, r.Item(c))
                        End If
                    Next
                    cmd.Parameters.AddWithValue("@" & xkey, r.Item(xkey, DataRowVersion.Original))
                    cmd.CommandText = "UPDATE [" & xtable & "] SET " & vset & " WHERE [" & xkey & "] = ?"
                    cmd.ExecuteNonQuery()
                End If
            Next
            xdt.AcceptChanges()
            dt_to_db = True
        Catch ex As Exception
            error_description = Err.Description
        End Try
    End Function

End Class
