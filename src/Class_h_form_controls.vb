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

    ''' <summary>
    ''' One step of fading a status text to white, for a timer's Tick: only the first tick waits the
    ''' pause the caller set, then a step comes every 15 ms; at white the text is cleared and the
    ''' timer stopped.
    ''' </summary>
    Public Shared Sub status_ausblenden_tick(ByVal xtimer As Timer, ByVal xstatus As Control)
        xtimer.Interval = 15
        Dim c As Color = xstatus.ForeColor
        If c.R + 5 >= 255 And c.G + 5 >= 255 And c.B + 5 >= 255 Then
            xtimer.Enabled = False
            xstatus.Text = ""
        Else
            ' Opaque: under Mono a colour with alpha 0 would hide the text at the first step.
            xstatus.ForeColor = Color.FromArgb(Math.Min(c.R + 5, 255), Math.Min(c.G + 5, 255), Math.Min(c.B + 5, 255))
        End If
        Application.DoEvents()
    End Sub

End Class
