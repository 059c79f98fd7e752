''' <summary>
''' Copies between a table row and the controls of a form that carry the names of its columns.
''' </summary>
Public Class Class_h_Form

    ''' <summary>
    ''' Fills the controls from row xrow (-1 is the first row). Columns in the ";" list xskip are
    ''' left out; any other column without a control gives False and the error text.
    ''' </summary>
    Public Shared Function dt_load(ByVal xform As Form, ByVal xdt As DataTable, ByVal xrow As Integer, ByVal xskip As String,
                                   ByVal xsilent As Boolean, ByVal xcaption As String, ByRef xerror_description As String) As Boolean
        dt_load = False
        Try
            Dim r As DataRow = xdt.Rows(Math.Max(xrow, 0))
            For Each c As DataColumn In xdt.Columns
                If Not skipped(xskip, c.ColumnName) Then
                    Dim x As Control = control_get(xform, c.ColumnName)
                    If TypeOf x Is CheckBox Then
                        CType(x, CheckBox).Checked = Not IsDBNull(r.Item(c)) AndAlso CBool(r.Item(c))
                    Else
                        x.Text = r.Item(c).ToString
                    End If
                End If
            Next
            dt_load = True
        Catch ex As Exception
            dt_error(Err.Description, xsilent, xcaption, xerror_description)
        End Try
    End Function

    ''' <summary>
    ''' Copies the controls into row xrow (-1 is the first row). Empty text becomes DBNull in a
    ''' column that does not hold text.
    ''' </summary>
    Public Shared Function dt_save(ByVal xform As Form, ByVal xdt As DataTable, ByVal xrow As Integer, ByVal xskip As String,
                                   ByVal xsilent As Boolean, ByVal xcaption As String, ByRef xerror_description As String) As Boolean
        dt_save = False
        Try
            Dim r As DataRow = xdt.Rows(Math.Max(xrow, 0))
            For Each c As DataColumn In xdt.Columns
                If Not skipped(xskip, c.ColumnName) Then
                    Dim x As Control = control_get(xform, c.ColumnName)
                    If TypeOf x Is CheckBox Then
                        r.Item(c) = CType(x, CheckBox).Checked
                    ElseIf x.Text = "" AndAlso c.DataType IsNot GetType(String) Then
                        r.Item(c) = DBNull.Value
                    Else
                        r.Item(c) = x.Text
                    End If
                End If
            Next
            dt_save = True
        Catch ex As Exception
            dt_error(Err.Description, xsilent, xcaption, xerror_description)
        End Try
    End Function

    Private Shared Function skipped(ByVal xskip As String, ByVal xcolumn As String) As Boolean
        skipped = Array.IndexOf(Split(LCase(xskip), ";"), LCase(xcolumn)) >= 0
    End Function

    Private Shared Function control_get(ByVal xform As Form, ByVal xname As String) As Control
        control_get = Class_h_form_controls.control_get_by_name(xform, xname)
        If IsNothing(control_get) Then Throw New Exception("Das Feld '" & xname & "' wurde nicht gefunden.")
    End Function

    Private Shared Sub dt_error(ByVal xtext As String, ByVal xsilent As Boolean, ByVal xcaption As String, ByRef xerror_description As String)
        xerror_description = xtext
        error_description = xtext
        If Not xsilent Then MsgBox(xtext, MsgBoxStyle.Critical, xcaption)
    End Sub

End Class
