Public Class Class_h_form_controls

    ''' <summary>
    ''' The control of that name at any depth of xform, or Nothing when there is none.
    ''' </summary>
    Public Shared Function control_get_by_name(ByVal xform As Control, ByVal xname As String) As Control
        control_get_by_name = Nothing
        Try
            Dim x() As Control = xform.Controls.Find(xname, True)
            If x.Length > 0 Then control_get_by_name = x(0)
        Catch ex As Exception
            error_description = Err.Description
        End Try
    End Function

    ''' <summary>
    ''' The text of the control, or xdefault when it is empty or there is no control.
    ''' </summary>
    Public Shared Function textbox_nz(ByVal xcontrol As Control, ByVal xdefault As Object) As Object
        textbox_nz = xdefault
        If IsNothing(xcontrol) Then Exit Function
        If xcontrol.Text <> "" Then textbox_nz = xcontrol.Text
    End Function

End Class
