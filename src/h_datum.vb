Public Class h_datum

    ''' <summary>
    ''' A short German duration: 45 gives "45 Sek.", 75 gives "1 Min. 15 Sek.", 3720 gives
    ''' "1 Std. 2 Min.".
    ''' </summary>
    Public Shared Function sekunden_text(ByVal xsekunden As Long) As String
        If xsekunden >= 3600 Then
            sekunden_text = xsekunden \ 3600 & " Std. " & (xsekunden Mod 3600) \ 60 & " Min."
        ElseIf xsekunden >= 60 Then
            sekunden_text = xsekunden \ 60 & " Min. " & xsekunden Mod 60 & " Sek."
        Else
            sekunden_text = xsekunden & " Sek."
        End If
    End Function

End Class
