Public Class Class_h_internet

    ''' <summary>
    ''' Sends a mail by SMTP. Empty addresses, the server, port, SSL, user and password come from
    ''' dt_einstellungen; several recipients are separated by ";". False with error_description
    ''' set when sending fails.
    ''' </summary>
    Public Shared Function send_mail(ByVal xfrom As String, ByVal xto As String, ByVal xcc As String, ByVal xbcc As String,
                                     ByVal xsubject As String, ByVal xhtml As Boolean, ByVal xbody As String, ByVal xpriority_high As Boolean) As Boolean
        send_mail = False
        Try
            If xfrom = "" Then xfrom = nz(dt_einstellungen, 0, "SMTP_from", "")
            If xto = "" Then xto = nz(dt_einstellungen, 0, "SMTP_to", "")
            If xcc = "" Then xcc = nz(dt_einstellungen, 0, "SMTP_cc", "")
            Dim m As New Net.Mail.MailMessage
            m.From = New Net.Mail.MailAddress(xfrom)
            add_addresses(m.To, xto)
            add_addresses(m.CC, xcc)
            add_addresses(m.Bcc, xbcc)
            m.Subject = xsubject
            m.Body = xbody
            m.IsBodyHtml = xhtml
            ' UTF-8 is sent encoded, so the report's long lines and umlauts pass any SMTP server.
            m.BodyEncoding = Text.Encoding.UTF8
            If xpriority_high Then m.Priority = Net.Mail.MailPriority.High
            Dim smtp As New Net.Mail.SmtpClient(nz(dt_einstellungen, 0, "SMTP_Server", ""), nz(dt_einstellungen, 0, "SMTP_Server_Port", 25))
            smtp.EnableSsl = nz(dt_einstellungen, 0, "SMTP_SSL", False)
            If nz(dt_einstellungen, 0, "mail_user", "") <> "" Then
                smtp.Credentials = New Net.NetworkCredential(CStr(nz(dt_einstellungen, 0, "mail_user", "")), CStr(nz(dt_einstellungen, 0, "mail_pwd", "")))
            End If
            smtp.Send(m)
            send_mail = True
        Catch ex As Exception
            error_description = Err.Description
        End Try
    End Function

    Private Shared Sub add_addresses(ByVal xlist As Net.Mail.MailAddressCollection, ByVal xaddresses As String)
        For Each a As String In Split(xaddresses, ";")
            If Trim(a) <> "" Then xlist.Add(Trim(a))
        Next
    End Sub

End Class
