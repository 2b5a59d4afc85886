' Sends text messages through an SMS gateway's web API, records them in local SQL tables, and
' pulls customer replies back into the database. Most lookup methods build a GET URL, read the
' body, flatten it with Strip, and return the text, or an empty string on any failure. Sending
' starts with insertCampaign, which creates an sms_campaign row. Its GUID keys the per-recipient
' sms_campaign_dtl rows that SendSMS, SendSMSBulk and sendSMS_XW write, and sendProcessedSMS later
' reads those rows back, dispatches them through the web gateway or a TCP client, and marks them
' sent. The constructor fixes the credentials, airtime key, receipt header and database access
' that the methods share.
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices

Imports System.IO
Imports System.Web
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports ixlavel

Public Class Isms
    ''' <summary>
    ''' Gateway login stored at construction and used by SendSMS, SendSMSBulk, sendProcessedSMS,
    ''' getReplyHistory and the balance checks in sendReceiptBySMS; the other lookup methods take
    ''' credentials as arguments instead.
    ''' </summary>
    Dim isms_username As String = ""
    Dim isms_password As String = ""
    ''' <summary>
    ''' Key that identifies the account to the airtime reload and airtime balance endpoints, in
    ''' place of a username and password.
    ''' </summary>
    Dim varARKey As String = ""
    ''' <summary>
    ''' Optional first line of every receipt SMS; set by the constructor or setSMSHeader.
    ''' </summary>
    Dim varSMSheader As String = ""
    Dim companyid As String
    Dim currentAdminID As String
    Dim currentAdminUUID As String
    Dim apikey As String
    Dim branchid As String
    Dim varCurrency As String
    ''' <summary>
    ''' Resolves a customer uuid to a phone number for sendReceiptBySMS when no manual number is
    ''' given.
    ''' </summary>
    Dim contacts_cls As Contacts


    ''' <summary>
    ''' Supplies the SqlCommand objects; each database method opens the command's connection itself
    ''' and closes it when done.
    ''' </summary>
    Dim db As dbComm
    ''' <summary>
    ''' Provides currentUsername and currentpassword for the XW Gateway messages, which do not use
    ''' the web gateway login.
    ''' </summary>
    Dim bmo3x As WelsalixOnline

    ''' <summary>
    ''' Returns the received_date of the newest sms_reply row, because rows are sorted descending
    ''' and only the top one is read. With an empty table, or a value TryParse cannot read, the
    ''' result is DateTime.MinValue, so the caller then asks for replies from year one onward.
    ''' </summary>
    Private Function getISMSResponseFirstDate() As DateTime
        Dim varLastDate As DateTime
        Dim cmd As SqlClient.SqlCommand
        Dim rd As SqlClient.SqlDataReader


        cmd = db.getCmd
        cmd.Connection.Open()

        cmd.CommandText = "select top(1) * from sms_reply order by received_date DESC"
        ' The SQL text goes through tsql_mysql.t_my_select before it runs, and the SingleRow hint
        ' matches the top(1) query.
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        rd = cmd.ExecuteReader(CommandBehavior.SingleRow)
        While rd.Read
            ' The reader value is converted to a string for TryParse; a failed parse sets
            ' varLastDate to DateTime.MinValue instead of throwing.
            DateTime.TryParse(rd("received_date"), varLastDate)
        End While

        cmd.Connection.Close()

        Return varLastDate
    End Function

    ''' <summary>
    ''' Downloads keyword replies from the gateway, stores each one not already in sms_reply, links
    ''' it to a customer by phone number when possible, and returns how many new rows it inserted.
    ''' </summary>
    Public Function getISMS_AT_Response(ByVal iSMSusername As String, ByVal iSMSpassword As String) As Integer

        Dim varLastDate As DateTime
        varLastDate = getISMSResponseFirstDate()

        Dim varFrDt As String
        ' The window runs from the day of the newest stored reply to today, so replies from that
        ' first day are fetched again; the mo_id check below keeps them from being stored twice.
        varFrDt = varLastDate.ToString("yyyy-MM-dd")
        Dim varToDt As String

        ' "Today" comes from the local clock, formatted the same way as the start date.
        varToDt = Now.ToString("yyyy-MM-dd")

        '' initialize Tls2 because this command refused to connect to host
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        Dim url As New System.Uri("https://www.isms.com.my/api_list_of_keyword_reply.php?un=" & iSMSusername & "&pwd=" & iSMSpassword & "&from=" & varFrDt & "&to=" & varToDt)
        Dim req As System.Net.WebRequest
        Dim res As System.Net.WebResponse
        req = System.Net.WebRequest.Create(url)

        Dim cmd As SqlClient.SqlCommand
        Dim rd As SqlClient.SqlDataReader

        Dim anotherReceivedCnt As Integer

        cmd = db.getCmd
        cmd.Connection.Open()

        ' The count starts at zero and only grows for rows actually inserted, so a run that fails
        ' early still returns an accurate partial count.
        anotherReceivedCnt = 0
        Try
            res = req.GetResponse()

            Dim sr As New System.IO.StreamReader(res.GetResponseStream())
            Dim resp As String

            resp = Trim(Strip(sr.ReadToEnd.Trim))

            Dim ret_list() As String
            Dim ret_str() As String

            ' Records are separated by "||" and fields inside a record by "|v|", in the order
            ' mo_id, sender mobile, message, received date. Example: a|v|b|v|c|v|d||e|v|f|v|g|v|h
            ' yields two records whose mo_ids are a and e.
            ret_list = Split(resp, "||")
            Dim ret As String
            Dim valMoId As String
            Dim valMobile As String
            Dim valMsg As String
            Dim valReceivedDate As String
            Dim varMsgUUID As String
            Dim msgid_exist As String
            Dim varCustomerUUID As String
            Dim varCustomerMobileNo As String

            ' A record with fewer than four fields makes the field indexing throw; the Catch then
            ' ends the whole run, and the count of rows inserted so far is returned.
            For Each ret In ret_list

                ret_str = Split(ret, "|v|")
                ' A new GUID is made for every record but only used as replyuuid when the record
                ' turns out to be new.
                varMsgUUID = System.Guid.NewGuid().ToString

                valMoId = ret_str(0)
                valMobile = ret_str(1)
                valMsg = ret_str(2)
                valReceivedDate = ret_str(3)

                ' The same SqlCommand runs every lookup and insert on one open connection, so its
                ' parameters must be cleared before each new statement or stale names would
                ' collide.
                cmd.Parameters.Clear()
                cmd.CommandText = "Select mo_id from sms_reply where mo_id=@mo_id"
                cmd.Parameters.AddWithValue("@mo_id", valMoId)
                ' ExecuteScalar gives Nothing when no row has this mo_id; both Nothing and an
                ' empty string count as "not stored yet", which makes the gateway's mo_id the
                ' deduplication key.
                msgid_exist = cmd.ExecuteScalar()

                If msgid_exist = "" Or msgid_exist = Nothing Then

                    ' The plus sign is removed before the contains-match. Example: +60123 becomes
                    ' 60123, which matches an office_no of 0060123.
                    varCustomerMobileNo = valMobile.Replace("+", "")

                    cmd.Parameters.Clear()
                    ' The LIKE with % on both sides accepts any office_no containing the digits;
                    ' if several customers match, ExecuteScalar returns the first one.
                    cmd.CommandText = "Select customeruuid from customer where office_no like '%' + @mobile + '%'"
                    cmd.Parameters.AddWithValue("@mobile", varCustomerMobileNo)
                    varCustomerUUID = cmd.ExecuteScalar

                    ' Replies from numbers that match no customer are still stored, with an empty
                    ' customeruuid.
                    If varCustomerUUID = Nothing Then
                        varCustomerUUID = ""
                    End If

                    cmd.Parameters.Clear()
                    cmd.CommandText = "INSERT INTO sms_reply (replyuuid, sender_mobile,message,received_date,mo_id, customeruuid) values (@replyuuid, @sender_mobile, @message, @received_date, @mo_id, @customeruuid)"
                    cmd.Parameters.AddWithValue("@replyuuid", varMsgUUID)
                    cmd.Parameters.AddWithValue("@sender_mobile", valMobile)
                    cmd.Parameters.AddWithValue("@message", valMsg)
                    cmd.Parameters.AddWithValue("@received_date", valReceivedDate)
                    cmd.Parameters.AddWithValue("@mo_id", valMoId)
                    cmd.Parameters.AddWithValue("@customeruuid", varCustomerUUID)

                    cmd.ExecuteNonQuery()

                    anotherReceivedCnt = anotherReceivedCnt + 1
                End If

            Next

            cmd.Connection.Close()
            res.Close()

            req = Nothing

        Catch ex As Exception
            ' Any network, parse or database error ends processing without a message; the caller
            ' only sees the number of rows already inserted, which can be zero.
            req = Nothing
        End Try

        ' The return value counts only newly inserted replies, not every record in the gateway's
        ' answer.
        Return anotherReceivedCnt

    End Function

    ''' <summary>
    ''' Checks a message against a fixed set of forbidden characters, shows a message box naming the
    ''' first one found, and returns False; True means none of them occur.
    ''' </summary>
    Public Function chkInvalidChar(ByVal msg As String) As Boolean

        Dim i As Integer
        Dim hvAlpha As String

        ' Len gives 9, so Mid walks through [ { } ` ~ ^ \ ] | one character at a time. InStr
        ' returns a 1-based position or 0, and VB treats any nonzero position as True. Example:
        ' "a~b" stops at ~ and returns False.
        For i = 1 To Len("[{}`~^\]|") Step 1
            hvAlpha = Mid("[{}`~^\]|", i, 1)
            If InStr(1, msg, hvAlpha) Then
                MsgBox("The specified message contains an unwanted character." & vbCrLf & _
                       "The character " & hvAlpha & " is not acceptable for use in the message." & vbCrLf & _
                       "Only !@#$%&*()-_+=;:""'<>,.?/ characters are supported")
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Replaces the header that sendReceiptBySMS puts on the first line of each receipt; an empty
    ''' string removes that line.
    ''' </summary>
    Public Sub setSMSHeader(ByVal SMSHeader As String)
        varSMSheader = SMSHeader
    End Sub
    ''' <summary>
    ''' Stores the gateway login, airtime key, company settings and header, and creates the database
    ''' and contacts helpers from the two location strings. Every other method depends on these
    ''' values being set here.
    ''' </summary>
    Public Sub New(ByVal bmo3x_ As WelsalixOnline, ByVal currentAdminID_str As String, ByVal companyid_str As String, _
                   ByVal varAPIKey As String, ByVal branchid_str As String, ByVal varCurrency_str As String, _
                   ByVal sqlceloc_str As String, ByVal sqlServerloc_str As String, _
                   ByVal iSMSusername As String, ByVal iSMSpassword As String, _
                   ByVal varARKey_str As String, ByVal SMSHeader As String)

        isms_username = iSMSusername
        isms_password = iSMSpassword
        varARKey = varARKey_str
        companyid = companyid_str
        apikey = varAPIKey
        branchid = branchid_str
        varCurrency = varCurrency_str
        currentAdminID = currentAdminID_str
        varSMSheader = SMSHeader

        ' Both location strings go to dbComm, which every database method here uses for its
        ' commands.
        db = New dbComm(sqlceloc_str, sqlServerloc_str)
        bmo3x = bmo3x_

        ' The contacts helper gets the same company, key, branch, currency and database locations,
        ' so phone lookups read the same data this class writes.
        contacts_cls = New ixlavel.Contacts(bmo3x, companyid_str, varAPIKey, branchid, varCurrency, sqlceloc_str, sqlServerloc_str)

    End Sub

    ''' <summary>
    ''' Requests an airtime top-up of amt for dstno on telco, identified by varARKey. The stripped
    ''' reply body is returned, or an empty string if the request or read fails, so a failed call
    ''' looks the same as an empty reply.
    ''' </summary>
    Public Function getAirtimeReload(ByVal dstno As String, telco As String, amt As String) As String

        ''External Reload Process using the service provider own integration.
        '' initialize Tls2 because this command refused to connect to host
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        Dim url As New System.Uri("https://www.isms.com.my/api_gsm_reload.php?url=" & varARKey & "&dstno=" & dstno & "&telco=" & telco & "&amt=" & amt)
        Dim req As System.Net.WebRequest
        Dim res As System.Net.WebResponse

        req = System.Net.WebRequest.Create(url)

        Try
            ' GetResponse throws on connection failures and on HTTP error status codes, so both
            ' cases end in the Catch and return an empty string.
            res = req.GetResponse()

            Dim sr As New System.IO.StreamReader(res.GetResponseStream())
            Dim resp As String

            ' The body is trimmed before and after Strip, because Strip turns line breaks and
            ' ampersands into spaces that can end up at either end.
            resp = Trim(Strip(sr.ReadToEnd.Trim))

            res.Close()

            req = Nothing

            Return resp
        Catch ex As Exception
            req = Nothing
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Returns the gateway's airtime amount listing as flattened text, or an empty string on any
    ''' failure.
    ''' </summary>
    Public Function getAirtimeAmount(ByVal iSMSusername As String, ByVal iSMSpassword As String) As String

        '' initialize Tls2 because this command refused to connect to host
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        Dim url As New System.Uri("https://www.isms.com.my/api_airtime_amount.php?un=" & iSMSusername & "&pwd=" & iSMSpassword)
        Dim req As System.Net.WebRequest
        Dim res As System.Net.WebResponse

        req = System.Net.WebRequest.Create(url)

        Try
            res = req.GetResponse()

            Dim sr As New System.IO.StreamReader(res.GetResponseStream())
            Dim resp As String

            resp = Trim(Strip(sr.ReadToEnd.Trim))

            res.Close()

            req = Nothing

            Return resp
        Catch ex As Exception
            req = Nothing
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Returns the gateway's airtime telco listing as flattened text, or an empty string on any
    ''' failure.
    ''' </summary>
    Public Function getAirtimeTelco(ByVal iSMSusername As String, ByVal iSMSpassword As String) As String

        '' initialize Tls2 because this command refused to connect to host
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        Dim url As New System.Uri("https://www.isms.com.my/api_airtime_telco.php?un=" & iSMSusername & "&pwd=" & iSMSpassword)
        Dim req As System.Net.WebRequest
        Dim res As System.Net.WebResponse

        req = System.Net.WebRequest.Create(url)

        Try
            res = req.GetResponse()

            Dim sr As New System.IO.StreamReader(res.GetResponseStream())
            Dim resp As String

            resp = Trim(Strip(sr.ReadToEnd.Trim))

            res.Close()

            req = Nothing

            Return resp
        Catch ex As Exception
            req = Nothing
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Calls the reply-activation endpoint and discards the body. Errors are swallowed, so the
    ''' caller never learns whether activation worked; getReplyHistory calls it before every history
    ''' request.
    ''' </summary>
    Public Sub activateReply(ByVal iSMSusername As String, ByVal iSMSpassword As String)

        '' initialize Tls2 because this command refused to connect to host
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        Dim strUrl As String

        strUrl = "https://www.isms.com.my/api_activate_bmo_reply.php?un=" & iSMSusername & "&pwd=" & iSMSpassword

        Dim url As New System.Uri(strUrl)
        Dim req As System.Net.WebRequest
        Dim res As System.Net.WebResponse

        req = System.Net.WebRequest.Create(url)

        Try
            res = req.GetResponse()

            Dim sr As New System.IO.StreamReader(res.GetResponseStream())
            Dim resp As String

            ' The body is read and flattened but not used, which still drains the response before
            ' it is closed.
            resp = Trim(Strip(sr.ReadToEnd.Trim))

            res.Close()

            req = Nothing

        Catch ex As Exception
            req = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Returns the account's contact groups as flattened text, or an empty string on failure.
    ''' </summary>
    Public Function getContactGroup(ByVal iSMSusername As String, ByVal iSMSpassword As String) As String

        '' initialize Tls2 because this command refused to connect to host
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        Dim strUrl As String
        Dim resp As String

        strUrl = "https://www.isms.com.my/api_list_of_contact_group.php?un=" & iSMSusername & "&pwd=" & iSMSpassword

        Dim url As New System.Uri(strUrl)
        Dim req As System.Net.WebRequest
        Dim res As System.Net.WebResponse

        req = System.Net.WebRequest.Create(url)

        ' resp starts empty so the Catch can return it unchanged when the request fails.
        resp = ""
        Try
            res = req.GetResponse()

            Dim sr As New System.IO.StreamReader(res.GetResponseStream())

            resp = Trim(Strip(sr.ReadToEnd.Trim))

            res.Close()

            req = Nothing

            Return resp
        Catch ex As Exception
            req = Nothing

            Return resp
        End Try

    End Function

    ''' <summary>
    ''' Same endpoint as getContactList, narrowed to one group by the groupid parameter; returns an
    ''' empty string on failure.
    ''' </summary>
    Public Function getContactListViaGroupID(ByVal iSMSusername As String, ByVal iSMSpassword As String, ByVal groupID As String) As String

        '' initialize Tls2 because this command refused to connect to host
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        Dim strUrl As String
        Dim resp As String

        strUrl = "https://www.isms.com.my/api_list_of_contact.php?un=" & iSMSusername & "&pwd=" & iSMSpassword & "&groupid=" & groupID

        Dim url As New System.Uri(strUrl)
        Dim req As System.Net.WebRequest
        Dim res As System.Net.WebResponse

        req = System.Net.WebRequest.Create(url)

        resp = ""
        Try
            res = req.GetResponse()

            Dim sr As New System.IO.StreamReader(res.GetResponseStream())

            resp = Trim(Strip(sr.ReadToEnd.Trim))

            res.Close()

            req = Nothing

            Return resp
        Catch ex As Exception
            req = Nothing

            Return resp
        End Try

    End Function

    ''' <summary>
    ''' Lists contacts without a group filter; returns an empty string on failure.
    ''' </summary>
    Public Function getContactList(ByVal iSMSusername As String, ByVal iSMSpassword As String) As String

        '' initialize Tls2 because this command refused to connect to host
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        Dim strUrl As String
        Dim resp As String

        strUrl = "https://www.isms.com.my/api_list_of_contact.php?un=" & iSMSusername & "&pwd=" & iSMSpassword

        Dim url As New System.Uri(strUrl)
        Dim req As System.Net.WebRequest
        Dim res As System.Net.WebResponse

        req = System.Net.WebRequest.Create(url)

        resp = ""
        Try
            res = req.GetResponse()

            Dim sr As New System.IO.StreamReader(res.GetResponseStream())

            resp = Trim(Strip(sr.ReadToEnd.Trim))

            res.Close()

            req = Nothing

            Return resp
        Catch ex As Exception
            req = Nothing

            Return resp
        End Try

    End Function

    ''' <summary>
    ''' Activates replies, then returns the gateway's reply history between two dates as flattened
    ''' text, using the stored login rather than arguments. It returns an empty string on failure.
    ''' </summary>
    Public Function getReplyHistory(ByVal fromDt As Date, toDt As Date) As String
        ' Activation runs first with the same stored login; its outcome is not checked before the
        ' history request.
        activateReply(isms_username, isms_password)

        Dim varToDt As String
        Dim varFrDt As String
        Dim mnt As Integer
        Dim dy As Integer
        Dim yr As Integer

        ' Month and day are zero-padded so the gateway receives yyyy-MM-dd. Example: month 3 and
        ' day 7 become "03" and "07".
        varToDt = toDt.Year.ToString & "-" & toDt.Month.ToString("00") & "-" & toDt.Day.ToString("00")
        varFrDt = fromDt.Year.ToString & "-" & fromDt.Month.ToString("00") & "-" & fromDt.Day.ToString("00")

        '' initialize Tls2 because this command refused to connect to host
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        Dim strUrl As String

        strUrl = "https://www.isms.com.my/api_list_of_bmo_reply.php?un=" & isms_username & "&pwd=" & isms_password & "&from=" & varFrDt & "&to=" & varToDt

        Dim url As New System.Uri(strUrl)
        Dim req As System.Net.WebRequest
        Dim res As System.Net.WebResponse

        req = System.Net.WebRequest.Create(url)

        Try
            res = req.GetResponse()

            Dim sr As New System.IO.StreamReader(res.GetResponseStream())
            Dim resp As String

            resp = Trim(Strip(sr.ReadToEnd.Trim))

            res.Close()

            req = Nothing

            Return resp
        Catch ex As Exception
            req = Nothing

            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Asks for the airtime balance of the account identified by varARKey and returns it as text,
    ''' or an empty string on failure.
    ''' </summary>
    Public Function getAirtimeBalance(ByVal iSMSusername As String, ByVal iSMSpassword As String) As String
        '' initialize Tls2 because this command refused to connect to host
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        Dim url As New System.Uri("https://www.isms.com.my/api_gsm_reload_balance.php?url=" & varARKey)
        Dim req As System.Net.WebRequest
        Dim res As System.Net.WebResponse

        req = System.Net.WebRequest.Create(url)

        Try
            res = req.GetResponse()

            Dim sr As New System.IO.StreamReader(res.GetResponseStream())
            Dim resp As String

            resp = Trim(Strip(sr.ReadToEnd.Trim))

            res.Close()

            req = Nothing

            Return resp
        Catch ex As Exception
            req = Nothing
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Returns the SMS credit balance as text. sendReceiptBySMS converts it to a number and
    ''' compares the values before and after sending.
    ''' </summary>
    Public Function getBalance(ByVal iSMSusername As String, ByVal iSMSpassword As String) As String

        '' initialize Tls2 because this command refused to connect to host
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        Dim url As New System.Uri("https://www.isms.com.my/isms_balance.php?un=" & iSMSusername & "&pwd=" & iSMSpassword)
        Dim req As System.Net.WebRequest
        Dim res As System.Net.WebResponse

        req = System.Net.WebRequest.Create(url)

        Try

            res = req.GetResponse()

            Dim sr As New System.IO.StreamReader(res.GetResponseStream())
            Dim resp As String

            resp = Trim(Strip(sr.ReadToEnd.Trim))

            res.Close()

            req = Nothing

            Return resp
        Catch ex As Exception
            req = Nothing
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Returns the account's expiry information as flattened text, or an empty string on failure.
    ''' </summary>
    Public Function getExpiry(ByVal iSMSusername As String, ByVal iSMSpassword As String) As String

        '' initialize Tls2 because this command refused to connect to host
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        Dim url As New System.Uri("https://www.isms.com.my/api_get_expired_date.php?un=" & iSMSusername & "&pwd=" & iSMSpassword)
        Dim req As System.Net.WebRequest
        Dim res As System.Net.WebResponse

        req = System.Net.WebRequest.Create(url)

        Try

            res = req.GetResponse()

            Dim sr As New System.IO.StreamReader(res.GetResponseStream())
            Dim resp As String

            resp = Trim(Strip(sr.ReadToEnd.Trim))

            res.Close()

            req = Nothing

            Return resp
        Catch ex As Exception
            req = Nothing
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Flattens a response body to one line by removing tags and turning line breaks and ampersands
    ''' into spaces. Every web method here runs its body through this before returning or parsing
    ''' it.
    ''' </summary>
    Function Strip(ByVal text As String) As String

        text = Regex.Replace(text, "", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        text = Regex.Replace(text, "", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        ' The lazy pattern removes each <...> span, including spans that cross lines because
        ' (.|\n) also matches a line feed. Example: "<b>OK</b> 1" becomes "OK 1".
        text = Regex.Replace(text, "<(.|\n)*?>", String.Empty)

        ' VB string literals have no escapes, so this line replaces the literal backslash text
        ' \r\n\t, \n, \r and \t; the real control characters are handled on the next line.
        text = text.Replace("\r\n\t", " ").Replace("\n", " ").Replace("\r", " ").Replace("\t", " ")
        ' Real CR, LF and CRLF become spaces, and so does each &. Example: "A&B" followed by
        ' vbCrLf and "C" becomes "A B C".
        text = text.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace("&", " ")

        Return text

    End Function

    ''' <summary>
    ''' Detects non-ASCII text by comparing byte counts. ASCII encoding never produces more than one
    ''' byte per character, while UTF-8 needs two or more bytes for any non-ASCII character, so the
    ''' counts differ only when such a character is present. Example: "café" gives 4 against 5, so
    ''' the result is True.
    ''' </summary>
    Public Shared Function IsUnicode(ByVal input As String) As Boolean
        Dim asciiBytesCount As Integer = Encoding.ASCII.GetByteCount(input)
        Dim unicodBytesCount As Integer = Encoding.UTF8.GetByteCount(input)
        Return asciiBytesCount <> unicodBytesCount
    End Function

    ''' <summary>
    ''' One sms_campaign row as read by getSMSSent_arr_list, which fills every field except type.
    ''' </summary>
    Public Structure sms_campaign
        Dim sms_campaign_uuid As String
        Dim sms_campaign_title As String
        Dim phone_numbers As String
        Dim messages As String
        Dim date_created As Date
        Dim type As String
    End Structure

    ''' <summary>
    ''' Lists campaigns, newest first, optionally filtered by a title fragment and a whole-day date
    ''' range, as an ArrayList of sms_campaign values.
    ''' </summary>
    Public Function getSMSSent_arr_list(ByVal campaign As String, ByVal fromDt As Date, ByVal toDt As Date) As ArrayList
        Dim rd As SqlClient.SqlDataReader
        Dim cmd As SqlClient.SqlCommand
        Dim campaign_cls As sms_campaign
        Dim strWhere As String
        Dim arr_list As ArrayList


        cmd = db.getCmd
        cmd.Connection.Open()

        strWhere = ""
        ' The title filter is a contains-match, and the text is passed as a parameter instead of
        ' being spliced into the SQL.
        If campaign <> "" Then
            strWhere = " sms_campaign_title like '%' + @campaign + '%' "
            cmd.Parameters.AddWithValue("@campaign", campaign)
        End If

        ' The date filter applies only when both years are after 2000, so a default Date in either
        ' argument skips it. The bounds cover whole days, from 00:00:00 on fromDt to 23:59:59 on
        ' toDt. Month and day are not padded, so month 3 and day 5 become "-3-5".
        If fromDt.Year > 2000 And toDt.Year > 2000 Then
            If strWhere <> "" Then
                ' When a title filter is already present, the date range is joined with "and";
                ' otherwise it stands alone.
                strWhere = strWhere & " and (date_created >= '" & fromDt.Year.ToString & "-" & fromDt.Month.ToString & "-" & fromDt.Day.ToString & " 00:00:00' and date_created <= '" & toDt.Year.ToString & "-" & toDt.Month.ToString & "-" & toDt.Day.ToString & " 23:59:59')"
            Else
                strWhere = " (date_created >= '" & fromDt.Year.ToString & "-" & fromDt.Month.ToString & "-" & fromDt.Day.ToString & " 00:00:00' and date_created <= '" & toDt.Year.ToString & "-" & toDt.Month.ToString & "-" & toDt.Day.ToString & " 23:59:59')"
            End If
        End If

        cmd.CommandText = "Select sms_campaign_uuid, sms_campaign_title, phone_numbers, messages, date_created From sms_campaign where " & strWhere & " order by date_created desc"

        arr_list = New ArrayList
        rd = cmd.ExecuteReader
        While rd.Read()
            ' Each row starts from a fresh structure, and Add stores a boxed copy, so later rows
            ' do not overwrite earlier entries.
            campaign_cls = New sms_campaign

            campaign_cls.sms_campaign_uuid = rd("sms_campaign_uuid")
            campaign_cls.sms_campaign_title = rd("sms_campaign_title")
            campaign_cls.phone_numbers = rd("phone_numbers")
            campaign_cls.messages = rd("messages")
            campaign_cls.date_created = rd("date_created")

            arr_list.Add(campaign_cls)
        End While
        rd.Close()

        cmd.Connection.Close()

        Return arr_list

    End Function

    ''' <summary>
    ''' One recipient row of a campaign, mirroring the main columns of sms_campaign_dtl.
    ''' </summary>
    Public Structure sms_campaign_dtl
        Dim sms_campaign_uuid As String
        Dim sms_campaign_dtl_uuid As String
        Dim phone_no As String
        Dim msg As String
        Dim sms_id As Integer
        Dim sms_url As String
        Dim create_date As Date
        Dim type As String
    End Structure


    ''' <summary>
    ''' Turns a comma list of phone numbers into an array of international numbers that start with
    ''' 00. It returns Nothing when a trial account gives too many numbers.
    ''' </summary>
    Public Function phone_no_to_arr(ByVal str As String) As System.Array
        Dim dstnos_arr() As String
        Dim one_dstno_str As String
        Dim smsDefaultCode As String

        str = str.Replace(" ", "")
        str = str.Replace("-", "")
        str = str.Replace("(", "")
        str = str.Replace(")", "")
        ' Spaces, dashes and parentheses are removed first, then + becomes 00. Example: "+60
        ' 12-345" becomes "006012345".
        str = str.Replace("+", "00")

        dstnos_arr = Split(str, ",")

        ' When SN3x.getPaid is False, a list of five or more numbers is refused with a message.
        If SN3x.getPaid = False Then
            ''initwith 5, to accomodate the trail version
            If dstnos_arr.Count >= 5 Then
                Dim topMsgBox As New frmTopMsgBox()
                topMsgBox.showOKMsg("Trial account is limited to 5 SMS one time, please reduce the destination number.")

                ' Nothing is returned instead of an array, so callers must test for it before
                ' indexing.
                Return Nothing
            End If
        End If


        smsDefaultCode = Trim(WELSALIXAdmin3x.varSMSDefaultCountryCode)

        ' A blank default country code falls back to "60".
        If smsDefaultCode = "" Then smsDefaultCode = "60"

        ''if start with single 0 then replace it with the default country code
        For i = 0 To dstnos_arr.GetLength(0) - 1
            ' Only numbers with exactly one leading zero are rewritten: the zero is dropped and 00
            ' plus the country code is put in front. Example with 60: "0123456789" becomes
            ' "0060123456789". Numbers already starting with 00, or with no leading zero, pass
            ' through unchanged.
            If dstnos_arr(i).StartsWith("00") = False And dstnos_arr(i).StartsWith("0") Then
                dstnos_arr(i) = dstnos_arr(i).Substring(1)

                dstnos_arr(i) = "00" & smsDefaultCode & dstnos_arr(i)
            End If
        Next

        Return dstnos_arr
    End Function

    ''' <summary>
    ''' Extracts result values from a gateway reply by taking, from each "=&gt;"-separated piece,
    ''' the text after its first "=".
    ''' </summary>
    Public Function processReturn(ByVal ret As String) As ArrayList
        Dim collection_Arr() As String
        Dim ret_arr() As String
        Dim cell_str As String
        Dim resp_arr As ArrayList

        resp_arr = New ArrayList

        ' Example: "a=b=>c=d" splits into "a=b" and "c=d" and yields "b" and "d"; the elements
        ' keep their order in the reply.
        collection_Arr = Split(ret, "=>")
        For Each cell_str In collection_Arr
            ret_arr = Split(cell_str, "=")
            ' Pieces without "=" are skipped, and anything after a second "=" in a piece is
            ' dropped, because only index 1 is kept.
            If ret_arr.GetLength(0) > 1 Then
                resp_arr.Add(ret_arr(1))
            End If

        Next

        Return resp_arr
    End Function

    ''' <summary>
    ''' Sends one message to several numbers in a single gateway request, creating a campaign first
    ''' if none is given. It then stores one detail row per returned result, paired by position with
    ''' the phone and customer lists.
    ''' </summary>
    Public Function SendSMSBulk(ByVal campaignuuid As String, ByVal phoneno_csv As String, ByVal customeruuid_csv As String, ByVal msg As String, ByVal campaign_title As String, ByVal type As String, schedule_enabled As Boolean, schedule_date As DateTime, sms_break_second As Double, ByVal agreeTerm As Boolean) As Boolean
        ' Nothing is sent or recorded without agreement to the terms; this is the only path that
        ' returns False.
        If agreeTerm = False Then
            Return False
        End If

        Dim val_phoneno_arr() As String
        Dim val_customeruuid_arr() As String
        Dim queryStr As String
        Dim strUrl As String
        Dim customeruuid_forDB As String

        ' Phones and customer uuids are parallel comma lists; element i of one belongs to element
        ' i of the other.
        val_phoneno_arr = Split(phoneno_csv, ",")
        val_customeruuid_arr = Split(customeruuid_csv, ",")

        ' Without a campaign uuid, a new sms_campaign row is created for the web gateway, and its
        ' uuid keys every detail row inserted below.
        If campaignuuid = "" Then
            campaignuuid = insertCampaign(campaign_title, phoneno_csv, msg, type, "isms.com.my", "", "", schedule_enabled, schedule_date, sms_break_second, "")
        End If

        '' initialize Tls2 because this command refused to connect to host
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        ' All numbers go out as one URL-encoded comma list, and every value is encoded with
        ' HttpUtility.UrlEncode. agreedterm is always YES here, because the False case has already
        ' returned.
        strUrl = "https://www.isms.com.my/isms_send_bulk.php?un=" & HttpUtility.UrlEncode(isms_username) & "&pwd=" & HttpUtility.UrlEncode(isms_password) & "&dstno=" & HttpUtility.UrlEncode(phoneno_csv) & "&msg=" & HttpUtility.UrlEncode(msg) & "&type=" & HttpUtility.UrlEncode(type) & "&sendid=" & "&agreedterm=" & IIf(agreeTerm, "YES", "NO")

        Dim url As New System.Uri(strUrl)
        Dim req As System.Net.WebRequest
        Dim res As System.Net.WebResponse

        req = System.Net.WebRequest.Create(url)

        Try
            res = req.GetResponse()

            Dim sr As New System.IO.StreamReader(res.GetResponseStream())
            Dim resp As String

            resp = Trim(Strip(sr.ReadToEnd.Trim))

            ''resp is like this => |1:20800-1307-0000179500=>2:20800-1307-0000179501"

            Dim ret_arr As ArrayList
            Dim cmd As SqlClient.SqlCommand

            ' processReturn gives one element per recipient result, in reply order.
            ret_arr = processReturn(resp)

            cmd = db.getCmd()
            cmd.Connection.Open()

            Dim single_phoneno As String
            Dim single_customeruuid As String
            Dim retElement As String
            Dim retDetail() As String
            Dim ret_sms_id As Integer
            Dim ret_sms_reply As String
            Dim sms_dtl_uuid As String

            ' The loop runs over results, not phones. customeruuid_csv needs at least as many
            ' entries as there are results; otherwise indexing throws and the Catch shows the
            ' error.
            For i = 0 To ret_arr.Count - 1
                single_phoneno = val_phoneno_arr(i)
                single_customeruuid = val_customeruuid_arr(i)
                retElement = ret_arr(i)

                ' Each result splits at ":" into the reply text and the id. Val reads only the
                ' leading number, so "42-7" gives 42, and a result with no ":" throws.
                retDetail = Split(retElement, ":")
                ret_sms_reply = Trim(retDetail(0))
                ret_sms_id = Val(retDetail(1))
                sms_dtl_uuid = System.Guid.NewGuid().ToString

                cmd.Parameters.Clear()
                cmd.CommandText = "Insert INTO sms_campaign_dtl (sms_campaign_dtl_uuid, sms_campaign_uuid, phone_no, msg, sms_url, type, sms_id, customeruuid, sms_ret_msg) values (@sms_campaign_dtl_uuid, @sms_campaign_uuid, @phone_no, @msg, '', @type, @sms_id, @customeruuid, @sms_ret_msg)"
                cmd.Parameters.AddWithValue("@sms_campaign_dtl_uuid", sms_dtl_uuid)
                cmd.Parameters.AddWithValue("@sms_campaign_uuid", If(campaignuuid, ""))
                cmd.Parameters.AddWithValue("@phone_no", single_phoneno)
                cmd.Parameters.AddWithValue("@msg", If(msg, ""))
                cmd.Parameters.AddWithValue("@type", If(type, ""))
                cmd.Parameters.AddWithValue("@sms_id", ret_sms_id)
                cmd.Parameters.AddWithValue("@customeruuid", single_customeruuid)
                cmd.Parameters.AddWithValue("@sms_ret_msg", ret_sms_reply)
                cmd.ExecuteNonQuery()
            Next

            cmd.Connection.Close()

            res.Close()

            req = Nothing
        Catch ex As Exception
            ' Any failure is only shown in a message box; detail rows inserted before it stay in
            ' place, and the campaign row remains.
            MsgBox(ex.Message)
        End Try

        ' True only confirms that agreeTerm was set; it says nothing about delivery.
        Return True

    End Function
    ''' <summary>
    ''' Sends the same message to each number in a separate request and records one detail row per
    ''' number that gets a reply. It creates a campaign first when campaignuuid is empty.
    ''' </summary>
    Public Function SendSMS(ByVal campaignuuid As String, ByVal phoneno As String, ByVal customeruuid As String, ByVal msg As String, ByVal campaign_title As String, ByVal type As String, schedule_enabled As Boolean, schedule_date As DateTime, sms_break_second As Double, ByVal agreeTerm As Boolean) As Boolean
        If agreeTerm = False Then
            Return False
        End If

        ' Commas become semicolons so either separator splits the list. Example: "a,b;c" gives
        ' three numbers.
        phoneno = phoneno.Replace(",", ";")
        Dim val_phoneno_arr() As String
        Dim queryStr As String
        Dim strUrl As String
        Dim val_campaignuuid As String

        val_phoneno_arr = Split(phoneno, ";")

        val_campaignuuid = campaignuuid
        ' A local copy keeps the argument unchanged; the new campaign stores the
        ' semicolon-separated list.
        If val_campaignuuid = "" Then
            val_campaignuuid = insertCampaign(campaign_title, phoneno, msg, type, "isms.com.my", "", "", schedule_enabled, schedule_date, sms_break_second, "")
        End If

        '' initialize Tls2 because this command refused to connect to host
        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

        ' Every number shares msg, type and the single customeruuid argument.
        For Each single_phoneno As String In val_phoneno_arr
            strUrl = "https://www.isms.com.my/isms_send.php?un=" & HttpUtility.UrlEncode(isms_username) & "&pwd=" & HttpUtility.UrlEncode(isms_password) & "&dstno=" & HttpUtility.UrlEncode(single_phoneno) & "&msg=" & HttpUtility.UrlEncode(msg) & "&type=" & HttpUtility.UrlEncode(type) & "&sendid=" & "&agreedterm=" & IIf(agreeTerm, "YES", "NO")

            Dim url As New System.Uri(strUrl)
            Dim req As System.Net.WebRequest
            Dim res As System.Net.WebResponse

            req = System.Net.WebRequest.Create(url)

            Try
                res = req.GetResponse()

                Dim sr As New System.IO.StreamReader(res.GetResponseStream())
                Dim resp As String
                Dim ret_arr() As String
                Dim ret As String
                Dim ret_sms_id As Integer
                Dim ret_sms_reply As String

                resp = Trim(Strip(sr.ReadToEnd.Trim))

                ''resp is like this => |1:20800-1307-0000179500"

                ret = resp
                ' A single result splits at ":" into reply text and a numeric id, as in
                ' SendSMSBulk. A reply without ":" throws, and that number gets no detail row.
                ret_arr = Split(ret, ":")
                ret_sms_reply = Trim(ret_arr(0))
                ret_sms_id = Val(ret_arr(1))

                ' Each number gets its own detail row holding the full request URL, the reply,
                ' scheduling turned off and the current time; insertCampaignDtl writes sent_status
                ' as 0.
                insertCampaignDtl(val_campaignuuid, single_phoneno, msg, strUrl, type, ret_sms_id, ret_sms_reply, customeruuid, False, Now)

                res.Close()

                req = Nothing
            Catch ex As Exception
                ' A failure for one number is swallowed, and the loop goes on with the next.
                req = Nothing
            End Try
        Next ''For Each phoneno As String In val_phoneno_arr

        ' True only confirms that agreeTerm was set, not that any message went out.
        Return True

    End Function

    ''' <summary>
    ''' Creates an sms_campaign row and returns its new GUID, which callers then use as the key for
    ''' the campaign's detail rows. Null text arguments are stored as empty strings.
    ''' </summary>
    Public Function insertCampaign(ByVal campaign_title As String, ByVal phone_nos As String, ByVal msg As String, ByVal type As String, ByVal transport As String, ByVal g_survey As String, ByVal events_uuid As String, schedule_enabled As Boolean, schedule_date As DateTime, sms_break_seconds As Double, ByVal reg_events_uuid As String) As String
        Dim cmd As SqlClient.SqlCommand
        Dim values As System.Guid
        Dim varUUID As String
        Dim varSchdDt As DateTime

        values = System.Guid.NewGuid()
        varUUID = values.ToString()

        cmd = db.getCmd()
        cmd.Connection.Open()

        ' Comparing a DateTime with Nothing tests for DateTime.MinValue. That value, and any year
        ' before 1900, falls back to the current time; for example, sendReceiptBySMS reaches this
        ' through SendSMS with Nothing and gets Now.
        If schedule_date = Nothing Or schedule_date.Year < 1900 Then
            varSchdDt = Now
        Else
            varSchdDt = schedule_date
        End If
        cmd.CommandText = "Insert INTO sms_campaign (sms_campaign_uuid, sms_campaign_title, phone_numbers, messages, type, gateway, g_survey, events_uuid, sms_break_seconds, schedule_date, schedule_enable, reg_events_uuid) values (@sms_campaign_uuid, @sms_campaign_title, @phone_numbers, @messages, @type, @gateway, @g_survey, @events_uuid, @sms_break_seconds, @schedule_date, @schedule_enable, @reg_events_uuid)"
        cmd.Parameters.AddWithValue("@sms_campaign_uuid", varUUID)
        cmd.Parameters.AddWithValue("@sms_campaign_title", If(campaign_title, ""))
        cmd.Parameters.AddWithValue("@phone_numbers", If(phone_nos, ""))
        cmd.Parameters.AddWithValue("@messages", If(msg, ""))
        cmd.Parameters.AddWithValue("@type", If(type, ""))
        cmd.Parameters.AddWithValue("@gateway", If(transport, ""))
        cmd.Parameters.AddWithValue("@g_survey", If(g_survey, ""))
        cmd.Parameters.AddWithValue("@events_uuid", If(events_uuid, ""))
        cmd.Parameters.AddWithValue("@sms_break_seconds", sms_break_seconds)
        ' The schedule goes in as text in yyyy-MM-dd HH:mm:ss on a 24-hour clock, and the flag as
        ' "1" or "0".
        cmd.Parameters.AddWithValue("@schedule_date", varSchdDt.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@schedule_enable", IIf(schedule_enabled, "1", "0"))
        cmd.Parameters.AddWithValue("@reg_events_uuid", If(reg_events_uuid, ""))
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        ' The returned uuid is the only way for the caller to reach the new row.
        Return varUUID

    End Function

    ''' <summary>
    ''' Dispatches a stored campaign's detail rows through the chosen gateway, sending them one by
    ''' one or in pairs, and marks sent rows and the campaign. It returns 2 when the campaign uuid
    ''' is not found and 1 otherwise.
    ''' </summary>
    Public Function sendProcessedSMS(ByVal campaignuuid As String, ByVal gateway As String, ByVal all_or_notsent As Integer) As Integer
        ''get campaign info
        Dim campaignstatus As Integer
        Dim rd As SqlClient.SqlDataReader
        Dim rd_bulk As SqlClient.SqlDataReader
        Dim val_last_dtl As sms_campaign_dtl
        Dim val_max_dispatch As Integer = 25
        Dim strSQL As String
        Dim cmd_big As SqlClient.SqlCommand
        Dim phoneIndex As Integer = 0
        Dim cmd As SqlClient.SqlCommand
        Dim dt_camp_bulk As DataTable
        Dim alphaStr As String

        cmd = getCmd()
        cmd.Connection.Open()

        ' campaign_status is coalesced to 0, so a campaign whose status is still null counts as
        ' not yet processed.
        strSQL = "Select sms_campaign_uuid, sms_campaign_title, phone_numbers, messages, date_created, type, offline, gateway, g_survey, schedule_date, schedule_enable, events_uuid, sms_break_seconds, coalesce(campaign_status,0) as campaign_status from sms_campaign where sms_campaign_uuid =@campaignuuid"
        cmd.CommandText = strSQL
        cmd.Parameters.AddWithValue("@campaignuuid", If(campaignuuid, ""))

        ' rd_bulk stays open through the dispatch loop, because the loop reads messages, gateway
        ' and sms_break_seconds from it.
        rd_bulk = cmd.ExecuteReader()

        ' An unknown campaign uuid returns 2 before anything is sent or updated.
        If (rd_bulk.Read()) = False Then
            Return 2
        End If

        campaignstatus = rd_bulk("campaign_status")
        Dim val_bulk_type As String = rd_bulk("type")


        ' Only status 0 sends anything; any other status goes straight to setting the campaign
        ' status to 1.
        If campaignstatus = 0 Then
            ''can sending
            If 1 = 1 Then
                ''get detail records of this campaign
                Dim cmd_detl As SqlClient.SqlCommand
                Dim rd_detl As SqlClient.SqlDataReader

                ' Detail rows are read through a second command and connection, because the first
                ' connection still has rd_bulk's reader open.
                cmd_detl = getCmd()
                cmd_detl.Connection.Open()
                Dim strSQL_detail As String

                ' Mode 1 reads every detail row. Mode 2 reads only rows whose sent_status is null
                ' or not 1, so it resends what earlier runs left unsent.
                If all_or_notsent = 1 Then
                    strSQL_detail = "Select sms_campaign_uuid, sms_campaign_dtl_uuid, phone_no, msg, sms_id, sms_url, type, offline, customeruuid, sms_ret_msg, schedule_date, sent_status, schedule_enabled, sent_date from sms_campaign_dtl where sms_campaign_uuid =@campaignuuid"
                ElseIf all_or_notsent = 2 Then
                    strSQL_detail = "Select sms_campaign_uuid, sms_campaign_dtl_uuid, phone_no, msg, sms_id, sms_url, type, offline, customeruuid, sms_ret_msg, schedule_date, sent_status, schedule_enabled, sent_date from sms_campaign_dtl where sms_campaign_uuid =@campaignuuid and (sent_status is null or sent_status<>1)"
                End If
                cmd_detl.CommandText = strSQL_detail
                cmd_detl.Parameters.AddWithValue("@campaignuuid", If(campaignuuid, ""))
                rd_detl = cmd_detl.ExecuteReader()

                dt_camp_bulk = New DataTable()
                ' Loading into a DataTable buffers all rows, so the detail connection can close
                ' before sending and the loop can move its index freely.
                dt_camp_bulk.Load(rd_detl)

                cmd_detl.Connection.Close()


                Dim bulk_send_cnt As Integer
                ' Maximum number of rows combined into one request when messages are grouped.
                bulk_send_cnt = 2


                ' An empty gateway argument falls back to the gateway stored on the campaign.
                If gateway = "" Then
                    gateway = rd_bulk("gateway")
                End If

                Dim i, j, k, l As Integer
                For i = 0 To dt_camp_bulk.Rows.Count - 1
                    Dim curr_row As DataRow
                    Dim val_bulk_phoneno As String
                    Dim val_bulk_msg As String
                    Dim val_camp_dtl_uuid As String
                    Dim first_val_phoneno As String

                    curr_row = dt_camp_bulk.Rows(i)

                    val_bulk_phoneno = ""
                    val_bulk_msg = ""
                    val_camp_dtl_uuid = ""

                    ' A % anywhere in the campaign's messages column sends each row alone with its
                    ' own msg. Otherwise consecutive rows are grouped and share one message.
                    If rd_bulk("messages").ToString.Contains("%") Then
                        val_bulk_msg = curr_row("msg")
                        val_bulk_phoneno = curr_row("phone_no")
                        val_camp_dtl_uuid = curr_row("sms_campaign_dtl_uuid")
                    Else
                        j = 1
                        ' k starts at the current row and i moves with it, so the outer Next
                        ' resumes after the last row taken. j starts at 1 and the loop exits once
                        ' it passes bulk_send_cnt, so groups hold two rows. Example with five
                        ' rows: rows 0–1, then 2–3, then 4 alone.
                        For k = i To dt_camp_bulk.Rows.Count - 1
                            i = k
                            Dim ndRow As DataRow
                            ndRow = dt_camp_bulk.Rows(k)

                            first_val_phoneno = ndRow("phone_no")
                            ' The group's text is the first row's msg (curr_row); the other rows'
                            ' msg values are not used.
                            val_bulk_msg = curr_row("msg")
                            alphaStr = ndRow("sms_campaign_dtl_uuid")

                            ' Phones and detail uuids are built as parallel comma lists so that,
                            ' after sending, each position can be split back to the same row.
                            If val_bulk_phoneno = "" Then
                                val_bulk_phoneno = first_val_phoneno
                            Else
                                val_bulk_phoneno = val_bulk_phoneno & "," & first_val_phoneno
                            End If

                            If val_camp_dtl_uuid = "" Then
                                val_camp_dtl_uuid = alphaStr
                            Else
                                val_camp_dtl_uuid = val_camp_dtl_uuid & "," & alphaStr
                            End If

                            j = j + 1
                            If j > bulk_send_cnt Then Exit For
                        Next
                    End If

                    Dim strUrl As String
                    Dim ret_msg_reply As String
                    Dim ret_msg_sms_url As String

                    If gateway = "isms.com.my" Then
                        '' initialize Tls2 because this command refused to connect to host
                        Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

                        ' Same bulk endpoint as SendSMSBulk, with the campaign's type and
                        ' agreement fixed at YES.
                        strUrl = "https://www.isms.com.my/isms_send_bulk.php?un=" & HttpUtility.UrlEncode(isms_username) & "&pwd=" & HttpUtility.UrlEncode(isms_password) & "&dstno=" & HttpUtility.UrlEncode(val_bulk_phoneno) & "&msg=" & HttpUtility.UrlEncode(val_bulk_msg) & "&type=" & HttpUtility.UrlEncode(val_bulk_type) & "&sendid=&agreedterm=YES"

                        Dim url As New System.Uri(strUrl)
                        Dim req As System.Net.WebRequest
                        Dim res As System.Net.WebResponse

                        req = System.Net.WebRequest.Create(url)

                        Try
                            res = req.GetResponse()

                            Dim sr As New System.IO.StreamReader(res.GetResponseStream())
                            Dim resp As String
                            Dim ret_arr As ArrayList
                            Dim cmd_upd As SqlClient.SqlCommand
                            Dim value_bulk_phoneno_arr() As String
                            Dim value_camp_dtl_uuid_arr() As String

                            resp = Trim(Strip(sr.ReadToEnd.Trim))

                            ' Results are recorded only when the reply contains the text "2000 =
                            ' SUCCESS". Any other reply is shown to the user, and the group's rows
                            ' keep their sent_status, so mode 2 will pick them up again.
                            If resp.Contains("2000 = SUCCESS") Then
                                ret_arr = processReturn(resp)

                                cmd_upd = db.getCmd()
                                cmd_upd.Connection.Open()

                                Dim single_phoneno As String
                                Dim single_camp_dtl_uuid As String
                                Dim retElement As String
                                Dim retDetail() As String
                                Dim ret_sms_id As Integer
                                Dim ret_sms_reply As String
                                Dim sms_dtl_uuid As String

                                value_bulk_phoneno_arr = Split(val_bulk_phoneno, ",")
                                value_camp_dtl_uuid_arr = Split(val_camp_dtl_uuid, ",")

                                For l = 0 To ret_arr.Count - 1
                                    ' The l-th result is matched to the l-th detail uuid of the
                                    ' group; the variable named single_phoneno holds that uuid,
                                    ' not a phone number.
                                    single_phoneno = value_camp_dtl_uuid_arr(l)
                                    single_camp_dtl_uuid = ret_arr(l)

                                    retDetail = Split(single_camp_dtl_uuid, ":")
                                    ret_sms_reply = Trim(retDetail(0))
                                    ret_sms_id = Val(retDetail(1))
                                    sms_dtl_uuid = System.Guid.NewGuid().ToString


                                    cmd_upd.Parameters.Clear()
                                    ' Marks the row sent and records the gateway id, the reply
                                    ' text and the server time; tsql_mysql.t_my_insert rewrites
                                    ' the SQL text before it runs.
                                    cmd_upd.CommandText = "Update sms_campaign_dtl set sent_status=1, sms_id=@sms_id, sms_ret_msg=@sms_ret_msg, sent_date=getdate() where sms_campaign_dtl_uuid=@sms_campaign_dtl_uuid"
                                    cmd_upd.CommandText = tsql_mysql.t_my_insert(cmd_upd.CommandText)
                                    cmd_upd.Parameters.AddWithValue("@sms_id", ret_sms_id)
                                    cmd_upd.Parameters.AddWithValue("@sms_ret_msg", ret_sms_reply)
                                    cmd_upd.Parameters.AddWithValue("@sms_campaign_dtl_uuid", single_phoneno)

                                    cmd_upd.ExecuteNonQuery()
                                Next

                                cmd_upd.Connection.Close()
                                res.Close()
                                req = Nothing
                            Else
                                ' A reply without the success text is shown as-is; no rows change
                                ' for this group.
                                MsgBox(resp)
                            End If

                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try
                    ElseIf gateway = "XW Gateway" Then

                        Dim usernameval As String
                        Dim passwordval As String
                        Dim dstnoval As String
                        Dim msgval As String
                        Dim sms_break_secondsval As Integer

                        ' The XW Gateway path logs in with bmo3x's current user, not with the web
                        ' gateway login.
                        usernameval = HttpUtility.UrlEncode(bmo3x.currentUsername)
                        passwordval = HttpUtility.UrlEncode(bmo3x.currentpassword)
                        dstnoval = HttpUtility.UrlEncode(val_bulk_phoneno)
                        msgval = HttpUtility.UrlEncode(val_bulk_msg)
                        ' The pause between messages comes from the campaign row; text that is not
                        ' numeric becomes 0 through Val.
                        sms_break_secondsval = Val(rd_bulk("sms_break_seconds").ToString())

                        Dim xw_url As String
                        Dim val_sms_info As String

                        ' The request is one text line: a command name, the (^|^) separator,
                        ' key=value pairs joined by ~~, and an <EOF> terminator. Login, numbers
                        ' and message are URL-encoded; type and campaignuuid are not.
                        xw_url = "xw_sms_send_bulk(^|^)" & "un=" & usernameval & "~~pwd=" & passwordval & "~~dstno=" & dstnoval & "~~msg=" & msgval & "~~type=" & val_bulk_type & "~~sendid=" & "~~agreedterm=YES" & "~~sms_break_seconds=" & sms_break_secondsval & "~~campaignuuid=" & campaignuuid & "<EOF>"

                        val_sms_info = ""

                        ' Nothing is sent when the gateway IP is blank, and the group's rows stay
                        ' unsent for a later mode 2 run.
                        If WELSALIXAdmin3x.varXpressWaiterGatewayIP <> "" Then
                            Dim tcp_client As clsTCPClient
                            Dim ret_sms_reply As String


                            tcp_client = New clsTCPClient(WELSALIXAdmin3x.varXpressWaiterGatewayIP, WELSALIXAdmin3x.varXpressWaiterGatewayPort)
                            ' The reply is kept but not parsed; every row in the group is marked
                            ' sent once sendMsg returns.
                            val_sms_info = tcp_client.sendMsg(xw_url)


                            Dim val_sms_id As String
                            Dim val_bulk_phoneno_arr() As String
                            Dim val_camp_dtl_uuid_arr() As String
                            Dim ctr As Integer

                            ret_msg_reply = ""
                            ret_msg_sms_url = ""


                            Dim val_xw_phone As String
                            Dim val_xw_camp_dtl_iud As String
                            Dim cmd_xw As SqlClient.SqlCommand


                            val_bulk_phoneno_arr = Split(val_bulk_phoneno, ",")
                            val_camp_dtl_uuid_arr = Split(val_camp_dtl_uuid, ",")

                            cmd_xw = getCmd()
                            cmd_xw.Connection.Open()
                            ' Walks the group's phones and, at the same index, the detail uuids,
                            ' updating one row per phone.
                            For ctr = 0 To val_bulk_phoneno_arr.GetLength(0) - 1
                                val_xw_phone = val_bulk_phoneno_arr(ctr)
                                val_xw_camp_dtl_iud = val_camp_dtl_uuid_arr(ctr)


                                val_sms_id = ""
                                ret_msg_reply = ""
                                ret_msg_sms_url = ""
                                Dim val_sms_dtl_uuid As String

                                val_sms_dtl_uuid = System.Guid.NewGuid().ToString

                                cmd_xw.Parameters.Clear()
                                cmd_xw.CommandText = "Update sms_campaign_dtl set sent_status=1, sent_date=getdate() where sms_campaign_dtl_uuid=@sms_campaign_dtl_uuid"
                                cmd_xw.CommandText = tsql_mysql.t_my_insert(cmd_xw.CommandText)
                                cmd_xw.Parameters.AddWithValue("@sms_campaign_dtl_uuid", val_xw_camp_dtl_iud)
                                cmd_xw.ExecuteNonQuery()
                            Next


                            cmd_xw.Connection.Close()
                        End If

                    End If ''ElseIf gateway = "XW Gateway" Then
                Next

            End If ''If 1 = 1 Then Begin sending

            ' The reader is closed before the status update below, because one connection cannot
            ' run another command while its reader is open.
            rd_bulk.Close()
        End If

        ' Covers the path where status was not 0; a second Close on an already closed reader has
        ' no effect.
        rd_bulk.Close()

        cmd.Parameters.Clear()
        ' Every run that finds the campaign ends by setting status 1, whether or not any row was
        ' sent, so later calls skip dispatch for it.
        cmd.CommandText = "update sms_campaign set campaign_status =1 where sms_campaign_uuid =@campaignuuid"
        cmd.Parameters.AddWithValue("@campaignuuid", If(campaignuuid, ""))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        Return 1


    End Function

    ''' <summary>
    ''' Inserts one detail row with sent_status 0 and returns its new GUID. Null text arguments are
    ''' stored as empty strings, and schedule values are stored as text and "1"/"0" like in
    ''' insertCampaign.
    ''' </summary>
    Public Function insertCampaignDtl(ByVal sms_campaign_uuid As String, ByVal phone_no As String, ByVal msg As String, ByVal sms_url As String, ByVal type As String, ByVal sms_id As Integer, ByVal sms_ret_msg As String, ByVal customeruuid As String, schedule_enabled As Boolean, schedule_date As DateTime) As String
        Dim cmd As SqlClient.SqlCommand
        Dim values As System.Guid
        Dim varUUID As String
        Dim varSchdDt As DateTime

        cmd = db.getCmd()
        cmd.Connection.Open()

        values = System.Guid.NewGuid()
        varUUID = values.ToString()
        ' Only DateTime.MinValue falls back to Now here; unlike insertCampaign, early years are
        ' kept as given.
        If schedule_date = Nothing Then
            varSchdDt = Now
        Else
            varSchdDt = schedule_date
        End If
        ' sent_status is written as a literal 0, so new rows count as unsent in mode 2 of
        ' sendProcessedSMS.
        cmd.CommandText = "Insert INTO sms_campaign_dtl (sms_campaign_dtl_uuid, sms_campaign_uuid, phone_no ,msg, sms_url, type, sms_id, customeruuid, schedule_date, sent_status, schedule_enabled) values (@sms_campaign_dtl_uuid, @sms_campaign_uuid, @phone_no, @msg, @sms_url, @type, @sms_id, @customeruuid, @schedule_date, 0, @schedule_enabled)"
        cmd.Parameters.AddWithValue("@sms_campaign_dtl_uuid", varUUID)
        cmd.Parameters.AddWithValue("@sms_campaign_uuid", If(sms_campaign_uuid, ""))
        cmd.Parameters.AddWithValue("@phone_no", If(phone_no, ""))
        cmd.Parameters.AddWithValue("@msg", If(msg, ""))
        cmd.Parameters.AddWithValue("@sms_url", If(sms_url, ""))
        cmd.Parameters.AddWithValue("@type", If(type, ""))
        cmd.Parameters.AddWithValue("@sms_id", sms_id)
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd.Parameters.AddWithValue("@schedule_date", varSchdDt.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.Parameters.AddWithValue("@schedule_enabled", IIf(schedule_enabled, "1", "0"))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        Return varUUID

    End Function

    ''' <summary>
    ''' Sets sent_status on one detail row. sendProcessedSMS treats 1 as sent and resends any other
    ''' value, including null, in mode 2.
    ''' </summary>
    Public Sub updateCampaignDtl_sentStatus(ByVal sms_campaign_dtl_uuid As String, ByVal sent_status As Integer)
        Dim cmd As SqlClient.SqlCommand

        cmd = db.getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Update sms_campaign_dtl set sent_status =@sent_status where sms_campaign_dtl_uuid = @sms_campaign_dtl_uuid"
        cmd.Parameters.AddWithValue("@sent_status", sent_status)
        cmd.Parameters.AddWithValue("@sms_campaign_dtl_uuid", If(sms_campaign_dtl_uuid, ""))
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Builds a short receipt for a sale and texts it to the customer's number, or to manualPhone
    ''' when given. It reports success or failure by comparing the account balance before and after
    ''' sending.
    ''' </summary>
    Public Sub sendReceiptBySMS(ByVal posuuid As String, ByVal customeruuid As String, ByVal agreeTerm As Boolean, Optional ByVal manualPhone As String = "")
        Dim smsbox As String
        Dim conline As System.Data.SqlClient.SqlConnection
        Dim compname As String
        Dim transno As String
        Dim transdate As String
        Dim paymentmethod As String
        Dim cmd As System.Data.SqlClient.SqlCommand
        Dim rd As System.Data.SqlClient.SqlDataReader
        Dim total_amt As Decimal
        Dim var_old_credit As Double
        Dim var_dstphoneno As String
        Dim var_posuuid As String
        Dim getCredit As String
        Dim buyerId As String

        total_amt = 0

        smsbox = ""

        ' The header, when set, takes the first line.
        If varSMSheader <> "" Then
            smsbox = varSMSheader & vbCrLf
        End If

        cmd = db.getCmd()

        cmd.Connection.Open()


        ' The left joins still return the sale when the customer or payment is missing. A sale
        ' with several payments returns several rows, and only the first row read supplies the
        ' payment type and amount.
        cmd.CommandText = "Select p.posuuid, p.transno, p.transdate, p.companyid, p.branchuuid, p.personid, p.customeruuid,t.payment_type, c.comname,r.amount" & _
                                " From pos p" & _
                                " Left Join customer c On p.customeruuid = c.customeruuid" & _
                                " Left Join pos_payment r on p.posuuid=r.posuuid" & _
                                " Left Join pos_payment_type t on r.payment_type=t.payment_type_id" & _
                                " Where p.posuuid =@posuuid"
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))

        rd = cmd.ExecuteReader()

        compname = ""
        transdate = ""
        paymentmethod = ""
        transno = ""

        rd.Read()

        ' buyerId is read from personid but not placed in the message.
        buyerId = rd("personid").ToString

        transno = rd("transno").ToString
        transdate = rd("transdate").ToString
        paymentmethod = rd("payment_type").ToString

        smsbox = smsbox & "Receipt no: " & transno & vbCrLf
        smsbox = smsbox & "Date: " & transdate & vbCrLf

        ' The amount goes through its string form into Decimal. Example: 12.5 appears as 12.50 in
        ' the total line.
        total_amt = rd("amount").ToString

        rd.Close()
        ' Example text: header line, "Receipt no: R1", "Date: ..." and "Total:RM 12.50" when
        ' varCurrency is RM.
        smsbox = smsbox & "Total:" & varCurrency & " " & total_amt.ToString("0.00")

        ' Ampersands are removed from the whole message before sending.
        smsbox = smsbox.Replace("&", "")

        var_old_credit = 0
        ' The balance before sending is kept so that a change afterwards can stand as proof that a
        ' message went out; the text from getBalance is converted to Double.
        var_old_credit = getBalance(isms_username, isms_password)

        var_dstphoneno = ""
        ' A manual number overrides the customer's stored number; with neither, nothing is sent
        ' and no message is shown.
        If manualPhone <> "" Then
            var_dstphoneno = manualPhone
        Else
            var_dstphoneno = contacts_cls.getPhoneNumber(customeruuid)
        End If

        If var_dstphoneno <> "" Then
            Dim send_ret As Boolean
            ' SendSMS gets no campaign uuid, so a new campaign titled with the receipt number is
            ' created, with type "1" and no schedule.
            send_ret = SendSMS("", var_dstphoneno, customeruuid, smsbox, transno, "1", False, Nothing, Nothing, agreeTerm)
            If send_ret = True Then
                ' Delivery is judged only by the balance: an unchanged value reports failure, any
                ' change reports success. Example: 100 before and 99 after shows "Message Sent".
                If getBalance(isms_username, isms_password) = var_old_credit Then
                    MsgBox("Message Failed to send")
                Else
                    MsgBox("Message Sent")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the default encoding gives exactly one byte per character of msg, and
    ''' False when the byte and character counts differ. With a UTF-8 default, any non-ASCII
    ''' character adds bytes and gives False.
    ''' </summary>
    Public Function isASCII(ByVal msg As String) As Boolean
        Dim en As Encoding = System.Text.Encoding.[Default]
        Dim byteCount As Integer = en.GetByteCount(msg)

        If byteCount <> msg.Length Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sends one message to a list of numbers through the XW Gateway TCP client, creating a
    ''' campaign for that gateway if none is given, then records one detail row per number.
    ''' </summary>
    Public Function sendSMS_XW(ByVal campaign_uuid As String, ByVal limited_phone_csv As String, ByVal limited_cust_uuid_csv As String, ByVal msg As String, ByVal campaign_title As String, ByVal characterType As String, ByVal schedule_enabled As Boolean, ByVal schedule_date As Date, ByVal sms_break_second As Double)
        Dim valusername As String
        Dim valpassword As String
        Dim valphoneno As String
        Dim valmsg As String
        Dim valSMSInfo As String

        valusername = HttpUtility.UrlEncode(bmo3x.currentUsername)
        valpassword = HttpUtility.UrlEncode(bmo3x.currentpassword)
        valphoneno = HttpUtility.UrlEncode(limited_phone_csv)
        valmsg = HttpUtility.UrlEncode(msg)

        ' The new campaign's gateway is "XW Gateway", the value sendProcessedSMS looks for to
        ' choose this transport.
        If campaign_uuid = "" Then
            campaign_uuid = insertCampaign(campaign_title, limited_phone_csv, msg, characterType, "XW Gateway", "", "", schedule_enabled, schedule_date, sms_break_second, "")
        End If

        ' Same line format as in sendProcessedSMS, but without the sms_break_seconds pair.
        valSMSInfo = "xw_sms_send_bulk(^|^)" & "un=" & valusername & "~~pwd=" & valpassword & "~~dstno=" & valphoneno & "~~msg=" & valmsg & "~~type=" & characterType & "~~sendid=" & "~~agreedterm=YES" & "~~campaignuuid=" & campaign_uuid & "<EOF>"

        ' With a blank gateway IP, nothing is sent and no detail rows are written, although the
        ' campaign row may already exist.
        If WELSALIXAdmin3x.varXpressWaiterGatewayIP <> "" Then
            Dim tcp_client As clsTCPClient
            Dim msg_reply As String
            Dim val_sms_id As String
            Dim ret_msg_reply As String
            Dim ret_msg_sms_url As String
            Dim val_bulk_phoneno_arr() As String
            Dim val_camp_dtl_uuid_arr() As String
            Dim ctr As Integer
            Dim val_xw_phone As String
            Dim val_xw_camp_dtl_iud As String
            Dim cmd As SqlClient.SqlCommand

            tcp_client = New clsTCPClient(WELSALIXAdmin3x.varXpressWaiterGatewayIP, WELSALIXAdmin3x.varXpressWaiterGatewayPort)
            msg_reply = tcp_client.sendMsg(valSMSInfo)

            ' The customer uuid list is split in parallel with the phones and needs at least as
            ' many entries as there are phones.
            val_bulk_phoneno_arr = Split(limited_phone_csv, ",")
            val_camp_dtl_uuid_arr = Split(limited_cust_uuid_csv, ",")

            cmd = getCmd()
            cmd.Connection.Open()
            For ctr = 0 To val_bulk_phoneno_arr.GetLength(0) - 1
                val_xw_phone = val_bulk_phoneno_arr(ctr)
                val_xw_camp_dtl_iud = val_camp_dtl_uuid_arr(ctr)

                val_sms_id = ""
                ret_msg_reply = ""
                ret_msg_sms_url = ""
                Dim val_sms_dtl_uuid As String

                val_sms_dtl_uuid = System.Guid.NewGuid().ToString

                cmd.Parameters.Clear()
                ' Detail rows are written after sending, with an empty sms_id and reply text,
                ' because msg_reply is not parsed; sent_status is not set here.
                cmd.CommandText = "Insert INTO sms_campaign_dtl (sms_campaign_dtl_uuid, sms_campaign_uuid, phone_no, msg, sms_url, type, sms_id, customeruuid, sms_ret_msg) values (@sms_campaign_dtl_uuid, @sms_campaign_uuid, @phone_no, @msg, '', @type, @sms_id, @customeruuid, @sms_ret_msg)"
                cmd.Parameters.AddWithValue("@sms_campaign_dtl_uuid", val_sms_dtl_uuid)
                cmd.Parameters.AddWithValue("@sms_campaign_uuid", If(campaign_uuid, ""))
                cmd.Parameters.AddWithValue("@phone_no", val_xw_phone)
                cmd.Parameters.AddWithValue("@msg", If(msg, ""))
                cmd.Parameters.AddWithValue("@type", If(characterType, ""))
                cmd.Parameters.AddWithValue("@sms_id", val_sms_id)
                cmd.Parameters.AddWithValue("@customeruuid", val_xw_camp_dtl_iud)
                cmd.Parameters.AddWithValue("@sms_ret_msg", ret_msg_reply)
                cmd.ExecuteNonQuery()
            Next

            cmd.Connection.Close()
        End If


    End Function


    Public Function getiSMSReply(ByVal date_fr As Date, ByVal date_to As Date)

    End Function

    ''' <summary>
    ''' One reply as stored by getISMS_AT_Response in sms_reply, without the mo_id and customeruuid
    ''' columns.
    ''' </summary>
    Public Structure sms_reply
        Dim replyuuid As String
        Dim sender_mobile As String
        Dim message As String
        Dim received_date As DateTime
    End Structure


End Class
