' Builds and sends HTML email over SMTP, and turns pipe-delimited report text into an HTML table.
' The three-argument sendEmail reads one SMTP settings row from the database and passes it to the
' eight-argument overload. That overload builds the message, embeds inline images, sends, and
' writes rows to email_hist_customer and email_hist, all linked by one GUID. The seven-argument
' overload sends the same way but writes no history, and it records failures through the alert
' object built in the constructor. In both sending paths, a body containing "%" is sent one
' recipient at a time, merged per contact through the Contacts object.
Imports MySql.Data.MySqlClient
Imports ixlavel.AESCrypt
Imports System.Text.RegularExpressions


Public Class Email
    Private db_ As dbComm
    Private welsalix3x_ As WelsalixOnline
    Dim contact_dll As Contacts
    Dim alert_dll As clsAlert3x
    Private bmoadmin3x As clsAdmin3x

    ''' <summary>
    ''' Each sendEmail overload that takes a port has a parameter with this same name, so inside
    ''' those methods the parameter shadows this field.
    ''' </summary>
    Public SMTPPort As String = "587"

    ''' <summary>
    ''' Both helper objects are built here from the same location strings, so welsalix3x and
    ''' bmoadmin3x_ must be non-null: companyid, branchid and varAlertPushNotification are read from
    ''' them immediately.
    ''' </summary>
    Public Sub New(db As dbComm, ByRef welsalix3x As WelsalixOnline, varAPIKey As String, varCurrency_str As String, sqlceloc_str As String, sqlServerloc_str As String, bmoadmin3x_ As clsAdmin3x)
        db_ = db
        welsalix3x_ = welsalix3x
        contact_dll = New Contacts(welsalix3x_, welsalix3x_.companyid, varAPIKey, welsalix3x_.branchid, varCurrency_str, sqlceloc_str, sqlServerloc_str)
        alert_dll = New clsAlert3x(db_, welsalix3x_, bmoadmin3x_, sqlceloc_str, sqlServerloc_str, bmoadmin3x_.varAlertPushNotification)
        bmoadmin3x = bmoadmin3x_
    End Sub

    ''' <summary>
    ''' Each remaining input line becomes one table row, with one cell per "|" field; for example
    ''' "Item|Qty" becomes "&lt;tr&gt;&lt;td&gt;Item&lt;/td&gt;&lt;td&gt;Qty&lt;/td&gt;&lt;/tr&gt;".
    ''' Reading stops once Peek returns -1 at the end of the text.
    ''' </summary>
    Function generateHTML(data As String) As String
        Dim strHTML As String = ""
        Dim strRow As String = ""

        Using reader As New System.IO.StringReader(data)
            Do While reader.Peek > 0
                Dim line As String
                line = reader.ReadLine
                ' Empty lines and the layout markers below are dropped entirely and produce no
                ' row.
                If line = "" Then Continue Do
                If line = "~~line~~" Then Continue Do
                If line = "~~Double line~~" Then Continue Do
                If line = "~~dashline~~" Then Continue Do
                If line = "~~header start~~" Then Continue Do
                If line = "~~header end~~" Then Continue Do


                ' A line that is only the page marker becomes empty but still reaches Split, which
                ' yields one empty field, so it adds a row with a single empty cell.
                If line = "~~page count~~" Then
                    line = line.Replace("~~page count~~", "")
                ElseIf line.Contains("~~page count~~") Then
                    ' Only the exact text "Page ~~page count~~" is removed, so "Report|Page ~~page
                    ' count~~" becomes "Report|" and gives two cells, the second empty.
                    line = line.Replace("Page ~~page count~~", "")
                End If


                ' Lines that carry column-size or margin directives are matched by substring and
                ' skipped, so they never appear as rows.
                If Not line.IndexOf("~~column size~~") >= 0 AndAlso Not line.IndexOf("left margin~~") >= 0 AndAlso Not line.IndexOf("right margin~~") >= 0 AndAlso Not line.IndexOf("column size percent~~") >= 0 Then
                    Dim array() As String = Split(line, "|")
                    Dim arraySize As Integer
                    Dim counter As Integer
                    arraySize = array.GetLength(0)
                    If arraySize = 0 Then arraySize = 1
                    counter = 1
                    For Each value As String In array
                        If strRow = "" Then
                            strRow = "<td>" & value & "</td>"
                        Else : strRow = strRow & "<td>" & value & "</td>"
                        End If


                    Next
                    If strHTML = "" Then
                        strHTML = "<tr>" & strRow & "</tr>"
                    Else : strHTML = strHTML & "<tr>" & strRow & "</tr>"
                    End If

                    ' Resetting here keeps each input line's cells in its own row.
                    strRow = ""
                End If
            Loop
        End Using

        ' With no usable lines the result is "<table border=1></table>".
        generateHTML = "<table border=1>" & strHTML & "</table>"
    End Function

    ''' <summary>
    ''' Returns 1 when the send completes and 0 when settings are missing or anything throws; a
    ''' failure is also logged as an alert.
    ''' </summary>
    Function sendEmail(SMTPHost As String, SMTPUsername As String, SMTPPassword As String, SMTPPort As String, SMTPSSL As Boolean, email As email_content, Optional ByVal ttlsent As Integer = 0) As Integer
        If SMTPHost = "" Or SMTPUsername = "" Or SMTPPassword = "" Then MsgBox("Please setup your email settings first") : Return 0

        Try

            Dim aryAttachment() As String

            Dim SMTP As New System.Net.Mail.SmtpClient
            Dim Message As New System.Net.Mail.MailMessage
            SMTP.Credentials = New System.Net.NetworkCredential(SMTPUsername, SMTPPassword)
            ' The string port is converted to the integer Port property, so a non-numeric or empty
            ' value throws and ends in the Catch.
            SMTP.Port = SMTPPort
            SMTP.Host = SMTPHost
            SMTP.Timeout = 30000
            SMTP.EnableSsl = SMTPSSL

            Message = New System.Net.Mail.MailMessage
            ' The login name doubles as the sender address, so it must parse as an email address.
            Message.From = New System.Net.Mail.MailAddress(SMTPUsername)


            Dim aryReceiver() As String
            Dim receiver As String = email.receiver_semicolon.Replace(",", ";")

            aryReceiver = Split(receiver, ";")

            ' In Visual Basic an empty string compares equal to Nothing, so both a missing and an
            ' empty cc skip this block.
            If Not email.cc = Nothing Then
                Dim cc As String = email.cc
                cc = cc.Replace(",", ";")
                Dim aryCC() As String
                aryCC = Split(cc, ";")
                For Each c In aryCC
                    If Not c = "" Then Message.CC.Add(c.Trim)
                Next
            End If

            If Not email.bcc = Nothing Then
                Dim bcc As String = email.bcc
                bcc = bcc.Replace(",", ";")
                Dim aryBCC() As String
                aryBCC = Split(bcc, ";")
                For Each c In aryBCC
                    If Not c = "" Then Message.Bcc.Add(c.Trim)
                Next
            End If

            ' Up to four file paths are attached, and a path that is empty or Nothing is skipped.
            aryAttachment = {email.attachment1, email.attachment2, email.attachment3, email.attachment4}
            For Each a In aryAttachment
                If Not a = "" Then
                    Dim attachment As New System.Net.Mail.Attachment(a)
                    Message.Attachments.Add(attachment)
                End If
            Next

            Message.Subject = email.subject
            Message.IsBodyHtml = True


            Dim body As String
            Dim attmatch As System.Text.RegularExpressions.Match
            Dim attfilepath As String
            Dim fileAttachment_ As System.Net.Mail.Attachment
            Dim conID As String
            Dim hasMoreMatches As Boolean
            Dim attachment_1 As System.Net.Mail.Attachment

            ttlsent = 0
            body = email.innerHTML
            ' Matches tags of exactly the form <img src="path">, attaches each file and rewrites
            ' its path in the body to "cid:" plus the attachment's ContentId so clients show it
            ' inline. Matching runs on the copy in body, so the rewrites do not shift later
            ' matches, and because email_content is a class the caller's innerHTML is changed too.
            attmatch = Regex.Match(body, "<img src=""(.*?)"">", RegexOptions.IgnoreCase)
            If attmatch.Success Then
                attfilepath = attmatch.Groups(1).Value
                fileAttachment_ = New System.Net.Mail.Attachment(attfilepath)
                Message.Attachments.Add(fileAttachment_)
                ' The attachment just added is last in the collection, so its ContentId is the one
                ' to put in the body.
                conID = Message.Attachments(Message.Attachments.Count - 1).ContentId
                email.innerHTML = email.innerHTML.Replace(attfilepath, "cid:" & conID)


                hasMoreMatches = True
                Do
                    attmatch = attmatch.NextMatch()
                    If attmatch.Success Then
                        attfilepath = attmatch.Groups(1).Value
                        attachment_1 = New System.Net.Mail.Attachment(attfilepath)
                        Message.Attachments.Add(attachment_1)
                        conID = Message.Attachments(Message.Attachments.Count - 1).ContentId
                        email.innerHTML = email.innerHTML.Replace(attfilepath, "cid:" & conID)
                    Else
                        hasMoreMatches = False
                    End If
                Loop While hasMoreMatches
            End If

            ' Uppercase IMG tags are rewritten to lowercase after the image matching is done.
            email.innerHTML = email.innerHTML.Replace("<IMG src=", "<img src=")


            ' A "%" in the body means merge fields, so each recipient gets a separate send with To
            ' cleared and the body merged for the contact found by that address. CC and BCC stay
            ' on the message and are included in every one of these sends.
            If email.innerHTML.Contains("%") Then
                Dim contID As String
                For Each r In aryReceiver
                    If r.Trim = "" Then Continue For
                    Message.To.Clear()
                    Message.To.Add(r.Trim)
                    contID = contact_dll.getCustuuid_viaEmail(r.Trim)
                    Message.Body = contact_dll.messageMerge(email.innerHTML, contID)
                    SMTP.Send(Message)
                    ttlsent += 1
                Next
            Else
                ' Without merge fields, every recipient goes on one message that is sent once.
                For Each r In aryReceiver
                    If Not r = "" Then
                        Message.To.Add(r.Trim)
                        ttlsent += 1
                    End If
                Next

                Message.Body = email.innerHTML
                SMTP.Send(Message)
            End If
        Catch ex As Exception
            ' The exception text is stored as an email-error alert against the current admin
            ' before returning 0.
            alert_dll.insertAlert("", "", "", "Email send failed " & ex.Message, clsAlert3x.alertType.email_error, welsalix3x_.currentAdminUUID, "", 1, True)
            Return 0
        End Try

        Return 1

    End Function
    ''' <summary>
    ''' Returns the number of recipients handled, or 0 if anything throws, even after some messages
    ''' have gone out. sqlcommand is late-bound, so it must expose Connection, CommandText and
    ''' ExecuteNonQuery.
    ''' </summary>
    Function sendEmail(SMTPHost As String, SMTPUsername As String, SMTPPassword As String, SMTPPort As String, SMTPSSL As Boolean, email As email_content, ByVal sqlcommand As Object, one_by_one As Boolean) As Integer
        Dim strInsert As String
        Dim ttlsent As Integer = 0

        Dim custuuid As String
        ' One GUID per call is used as email_hist_uuid in every per-recipient row and as the key
        ' of the email_hist row, which links them.
        custuuid = Guid.NewGuid.ToString
        Try

            Dim aryAttachment() As String

            Dim SMTP As New System.Net.Mail.SmtpClient
            Dim Message As New System.Net.Mail.MailMessage
            Dim tstr As String = ""

            SMTP.UseDefaultCredentials = False
            SMTP.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.Network
            SMTP.Port = SMTPPort
            SMTP.Host = SMTPHost
            SMTP.EnableSsl = SMTPSSL

            SMTP.Credentials = New System.Net.NetworkCredential(SMTPUsername, SMTPPassword)
            SMTP.Timeout = 30000

            Message = New System.Net.Mail.MailMessage
            Message.From = New System.Net.Mail.MailAddress(SMTPUsername)


            Dim aryReceiver() As String
            Dim receiver As String = email.receiver_semicolon
            receiver = receiver.Replace(",", ";")
            aryReceiver = Split(receiver, ";")

            If Not email.cc = Nothing Then
                Dim cc As String = email.cc
                cc = cc.Replace(",", ";")
                Dim aryCC() As String
                aryCC = Split(cc, ";")
                For Each c In aryCC
                    If Not c = "" Then Message.CC.Add(c.Trim)
                Next
            End If

            If Not email.bcc = Nothing Then
                Dim bcc As String = email.bcc
                bcc = bcc.Replace(",", ";")
                Dim aryBCC() As String
                aryBCC = Split(bcc, ";")
                For Each c In aryBCC
                    If Not c = "" Then Message.Bcc.Add(c.Trim)
                Next
            End If

            aryAttachment = {email.attachment1, email.attachment2, email.attachment3, email.attachment4}
            For Each a In aryAttachment
                If Not a = "" Then
                    Dim attachment As New System.Net.Mail.Attachment(a)
                    Message.Attachments.Add(attachment)
                End If
            Next

            Message.Subject = email.subject
            Message.IsBodyHtml = True


            Dim body As String
            Dim attmatch As System.Text.RegularExpressions.Match
            Dim attfilepath As String
            Dim fileAttachment_ As System.Net.Mail.Attachment
            Dim conID As String
            Dim hasMoreMatches As Boolean
            Dim attachment_1 As System.Net.Mail.Attachment

            body = email.innerHTML
            attmatch = Regex.Match(body, "<img src=""(.*?)"">", RegexOptions.IgnoreCase)
            If attmatch.Success Then
                attfilepath = attmatch.Groups(1).Value
                fileAttachment_ = New System.Net.Mail.Attachment(attfilepath)
                Message.Attachments.Add(fileAttachment_)
                conID = Message.Attachments(Message.Attachments.Count - 1).ContentId
                email.innerHTML = email.innerHTML.Replace(attfilepath, "cid:" & conID)


                hasMoreMatches = True
                Do
                    attmatch = attmatch.NextMatch()
                    If attmatch.Success Then
                        attfilepath = attmatch.Groups(1).Value
                        attachment_1 = New System.Net.Mail.Attachment(attfilepath)
                        Message.Attachments.Add(attachment_1)
                        conID = Message.Attachments(Message.Attachments.Count - 1).ContentId
                        email.innerHTML = email.innerHTML.Replace(attfilepath, "cid:" & conID)
                    Else
                        hasMoreMatches = False
                    End If
                Loop While hasMoreMatches
            End If

            email.innerHTML = email.innerHTML.Replace("<IMG src=", "<img src=")

            ' one_by_one forces separate sends even when the body has no merge fields.
            If email.innerHTML.Contains("%") Or one_by_one = True Then

                If sqlcommand.Connection.State = ConnectionState.Closed Then
                    sqlcommand.Connection.Open()
                End If
                Dim contID As String

                For Each r In aryReceiver
                    If r.Trim = "" Then Continue For
                    Message.To.Clear()
                    Message.To.Add(r.Trim)
                    contID = contact_dll.getCustuuid_viaEmail(r.Trim)
                    Message.Body = contact_dll.messageMerge(email.innerHTML, contID)
                    SMTP.Send(Message)
                    ttlsent += 1

                    ' The timestamp is built as text in yyyy-MM-dd HH:mm:ss form and placed in the
                    ' statement.
                    Dim senddate As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                    Dim uuidg As String = Guid.NewGuid().ToString
                    ' Each history row is inserted after its Send succeeds, so if a later send
                    ' fails, only the earlier recipients have rows.
                    strInsert = "Insert into email_hist_customer (e_c_uuid, email_hist_uuid, customeruuid, email_address, [status], sent_date) values ('" & uuidg & "','" & custuuid & "','" & Replace(contID, "'", "''") & "','" & Replace(r, "'", "''") & "','Sent','" & senddate & "')"
                    strInsert = tsql_mysql.t_my_insert(strInsert)
                    sqlcommand.CommandText = strInsert
                    sqlcommand.ExecuteNonQuery()
                Next
                ' The connection is closed here and reopened below for the email_hist insert.
                sqlcommand.Connection.Close()

            Else
                If sqlcommand.Connection.State = ConnectionState.Closed Then
                    sqlcommand.Connection.Open()
                End If

                ' In this branch each history row is written before the single Send. If that Send
                ' throws, the rows remain while ttlsent is reset to 0.
                For Each r In aryReceiver
                    If Not r = "" Then
                        Message.To.Add(r.Trim)

                        Dim contID As String = contact_dll.getCustuuid_viaEmail(r.Trim)

                        Dim uuidg As String = Guid.NewGuid().ToString
                        Dim senddate As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")

                        strInsert = "Insert into email_hist_customer (e_c_uuid, email_hist_uuid, customeruuid, email_address, [status], sent_date) values ('" & uuidg & "','" & custuuid & "','" & Replace(contID, "'", "''") & "','" & Replace(r, "'", "''") & "','Sent','" & senddate & "')"
                        strInsert = tsql_mysql.t_my_insert(strInsert)
                        sqlcommand.CommandText = strInsert
                        sqlcommand.ExecuteNonQuery()

                        ttlsent += 1
                    End If
                Next

                ' The body already holds the cid references from the image step.
                Message.Body = email.innerHTML
                SMTP.Send(Message)


            End If

            Dim line As String
            ' The body is stored with ' turned into the HTML entity &#39; rather than doubled, so
            ' the saved HTML still renders the same.
            line = email.innerHTML.Replace("'", "&#39;")
            Dim savedate As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
            ' Writes one summary row with empty toemail and customeruuid. Attachments, cc, bcc,
            ' subject and admin have single quotes doubled for the SQL text.
            strInsert = "Insert into email_hist (email_hist_uuid, toemail, customeruuid, content, attachment1, attachment2, attachment3, attachment4, date_sent, adminuuid, ccemail, bccemail, [subject]) values ('" & custuuid & "','','','" & line & "','" & Replace(email.attachment1, "'", "''") & "','" & Replace(email.attachment2, "'", "''") & "','" & Replace(email.attachment3, "'", "''") & "','" & Replace(email.attachment4, "'", "''") & "','" & savedate & "','" & Replace(welsalix3x_.currentAdminUUID, "'", "''") & "','" & Replace(email.cc, "'", "''") & "','" & Replace(email.bcc, "'", "''") & "','" & Replace(email.subject, "'", "''") & "')"
            strInsert = tsql_mysql.t_my_insert(strInsert)

            If sqlcommand.Connection.State = ConnectionState.Closed Then
                sqlcommand.Connection.Open()
            End If
            sqlcommand.CommandText = strInsert
            sqlcommand.ExecuteNonQuery()
            sqlcommand.Connection.Close()

        Catch ex As Exception
            ' Any failure in building, sending or logging zeroes the count.
            ttlsent = 0
        End Try

        Return ttlsent
    End Function

    ''' <summary>
    ''' Sends using the SMTP row loaded here, so callers only supply the content, the command object
    ''' and the one_by_one flag.
    ''' </summary>
    Function sendEmail(email As email_content, ByVal sqlcommand As Object, ByVal one_by_one As Boolean) As Integer
        Dim smtpHost As String = ""
        Dim smtpUser As String = ""
        Dim smtpPass As String = ""
        Dim smtpPort As String = ""
        Dim emaildatadtr As Object
        Dim ssl As Boolean


        Dim ttlsent As Integer = 0

        If sqlcommand.Connection.State <> ConnectionState.Open Then
            sqlcommand.Connection.Open()
        End If
        ' Sorting on def descending and taking one row picks the row with the highest def value.
        sqlcommand.CommandText = "Select top(1) smtpuuid, smtphost, smtpport, [ssl], username, [password], def from SMTP order by def desc"
        sqlcommand.CommandText = tsql_mysql.t_my_select(sqlcommand.CommandText)
        emaildatadtr = sqlcommand.ExecuteReader

        ' At most one row is read. If the table is empty, host, port, user and password stay empty
        ' and ssl stays False, so the empty port makes the next call fail and return 0.
        Do While emaildatadtr.Read
            ' SSL is enabled only when the column's text is exactly "1".
            If emaildatadtr.Item("ssl").ToString = "1" Then ssl = True
            smtpHost = emaildatadtr.Item("smtphost").ToString.Trim
            smtpPort = emaildatadtr.Item("smtpport").ToString.Trim
            smtpUser = emaildatadtr.Item("username").ToString.Trim
            smtpPass = emaildatadtr.Item("password").ToString.Trim
        Loop
        emaildatadtr.Close()
        ' The connection is closed before delegating, and the eight-argument overload reopens it
        ' when needed.
        sqlcommand.Connection.Close()

        ttlsent = sendEmail(smtpHost, smtpUser, smtpPass, smtpPort, ssl, email, sqlcommand, one_by_one)

        Return ttlsent

    End Function


    ''' <summary>
    ''' Carries one message's addresses, attachment paths, subject and HTML body. sendEmail rewrites
    ''' innerHTML in place while embedding images.
    ''' </summary>
    Public Class email_content
        ''' <summary>
        ''' Addresses may be separated by semicolons or commas, and both sending paths split on
        ''' either.
        ''' </summary>
        Public receiver_semicolon As String
        Public customeruuid_semicolon As String
        Public cc As String
        Public bcc As String
        Public attachment1 As String
        Public attachment2 As String
        Public attachment3 As String
        Public attachment4 As String
        Public subject As String
        Public innerHTML As String
    End Class
End Class
