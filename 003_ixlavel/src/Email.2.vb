Partial Public Class Email

    ''' <summary>
    ''' The message that SendEmailThread and email2_plain3x send. Set it before the thread starts.
    ''' </summary>
    Public current_email As email_content

    ''' <summary>
    ''' Sends current_email (HTML body) with the SMTP settings of the program, for a Thread.
    ''' </summary>
    Public Sub SendEmailThread()
        If current_email Is Nothing Then Exit Sub
        sendEmail(bmoadmin3x.varSMTPHost, bmoadmin3x.varSMTPUsername, bmoadmin3x.varSMTPPassword, bmoadmin3x.varSMTPPort, bmoadmin3x.varSMTPSSL, current_email)
    End Sub

    ''' <summary>
    ''' Sends current_email whose body is plain text: the text is escaped and its line breaks kept.
    ''' </summary>
    Public Sub email2_plain3x()
        If current_email Is Nothing Then Exit Sub
        Dim plain As New email_content
        With plain
            .receiver_semicolon = current_email.receiver_semicolon
            .customeruuid_semicolon = current_email.customeruuid_semicolon
            .cc = current_email.cc
            .bcc = current_email.bcc
            .attachment1 = current_email.attachment1
            .attachment2 = current_email.attachment2
            .attachment3 = current_email.attachment3
            .attachment4 = current_email.attachment4
            .subject = current_email.subject
            .innerHTML = System.Web.HttpUtility.HtmlEncode(If(current_email.innerHTML, "")).Replace(vbCrLf, "<br/>").Replace(vbLf, "<br/>")
        End With
        sendEmail(bmoadmin3x.varSMTPHost, bmoadmin3x.varSMTPUsername, bmoadmin3x.varSMTPPassword, bmoadmin3x.varSMTPPort, bmoadmin3x.varSMTPSSL, plain)
    End Sub
End Class
