' A Windows form for composing SMS campaigns and sending them to customer contacts through one of
' two gateways, chosen by WELSALIXAdmin3x flags. Contacts are loaded into a grid, and the selected
' rows fill a comma-separated phone list; message length is tracked against ASCII and Unicode
' segment sizes as the user types. On send or schedule, the numbers are matched back to customer
' UUIDs and a campaign row is created through the Isms object. processSMS then personalises each
' message, turns link placeholders into shortened URLs and stores one detail row per recipient. An
' immediate send goes on to start a background thread running sendProcessedSMS, and a timer polls
' that thread; ismscls, built in Load, and the survey and event fields set by the buttons are
' state that all of these steps share.
Imports System.Text
Imports System.Net
Imports ixlavel
Imports DevExpress.XtraSplashScreen

Public Class frmiSMS3x
    ''' <summary>
    ''' Built once in the Load handler; every send, validation, balance and storage call goes
    ''' through it, so nothing here works before Load has run.
    ''' </summary>
    Private ismscls As Isms
    ''' <summary>
    ''' Kept as a String, so countlength relies on VB implicit conversion: "152" minus a length of
    ''' 160 gives -8, stored as "-8".
    ''' </summary>
    Private maxstr As String
    Private chcleft As String
    ''' <summary>
    ''' Double because Math.Ceiling returns Double; holds the segment count of the latest
    ''' long-message calculation.
    ''' </summary>
    Private smsCount As Double = 0
    ''' <summary>
    ''' Maximum number of segments a long message may use; countlength truncates text beyond 9
    ''' segments.
    ''' </summary>
    Private limit As Integer = 9
    ''' <summary>
    ''' Held as a field so a failed balance lookup in btnRefresh_Click leaves the previously shown
    ''' value in place.
    ''' </summary>
    Private balance As Integer
    Private contactArrayist As ArrayList
    ''' <summary>
    ''' Reused on every populateContacts call and cleared before each Fill.
    ''' </summary>
    Private contactDT As New DataTable
    ''' <summary>
    ''' Set by btnSurveyLink_Click; must contain the token icrm_mobile_no, which is replaced with
    ''' each recipient's phone number before shortening.
    ''' </summary>
    Public survey_link As String
    ''' <summary>
    ''' Event chosen for the attendance QR placeholder; empty when no event was picked.
    ''' </summary>
    Public selected_events_uuid As String
    Public reg_events_uuid As String
    ''' <summary>
    ''' Customer UUIDs a caller can set before the form is shown; populateContacts selects the
    ''' matching grid rows.
    ''' </summary>
    Public selected_custuuid As ArrayList
    ''' <summary>
    ''' Background thread running sendProcessedSMS; tmSent_Tick polls IsAlive to learn when sending
    ''' has finished.
    ''' </summary>
    Private sendingSMS As System.Threading.Thread
    ''' <summary>
    ''' Running count added to by sendSMS and returned from it; txtSend_Click resets it before each
    ''' send.
    ''' </summary>
    Private ttlSent As Integer = 0

    ''' <summary>
    ''' Reloads the contact grid from the database, shows only four columns, and preselects any
    ''' customers listed in selected_custuuid.
    ''' </summary>
    Private Sub populateContacts()
        gcContact.DataSource = Nothing
        gvContact.Columns.Clear()

        ' office_no is aliased to mobileno, which the send handlers match phone numbers against.
        ' Rows with offline = 3 are excluded, for both customers and group links. Because of the
        ' LEFT JOIN to the group matrix, a customer in several groups appears once per group.
        Dim sSQL As String = "Select c.comname,c.customeruuid, c.office_no AS mobileno, c.contact_person, COALESCE(m.category_desc, '') AS category_desc ,coalesce(cg.groupname, '') as ContactGroup " & _
                            "From customer c " & _
                            "LEFT JOIN membership_category m On c.membership_category_uuid = m.membership_category_uuid " & _
                            "LEFT JOIN customer_group_matrix cgm on cgm.customeruuid = c.customeruuid " & _
                            "and ( cgm.offline is null or cgm.offline != '3' ) LEFT JOIN customer_group cg on cg.groupuuid = cgm.groupuuid " & _
                            "where ( c.offline != 3 or c.offline is null ) order by c.comname"

        Dim adp As SqlClient.SqlDataAdapter = getAdp(sSQL)

        ' Clearing first stops a repeated call from appending a second copy of every row to the
        ' shared table.
        contactDT.Clear()
        adp.Fill(contactDT)
        gcContact.DataSource = contactDT
        gcContact.RefreshDataSource()
        gvContact.RefreshData()
        ' Every column is hidden and then only the four whitelisted fields are shown again, so
        ' columns added to the query stay hidden unless they are added here. All columns get
        ' substring auto-filtering.
        For Each gvColumn As DevExpress.XtraGrid.Columns.GridColumn In gvContact.Columns
            gvColumn.Visible = False
            gvColumn.OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            Select Case gvColumn.FieldName
                Case "comname"
                    gvColumn.Visible = True
                    gvColumn.Caption = "Name"
                Case "mobileno"
                    gvColumn.Visible = True
                    gvColumn.Caption = "Mobile No"
                Case "category_desc"
                    gvColumn.Visible = True
                    gvColumn.Caption = "Mem Cat"
                Case "ContactGroup"
                    gvColumn.Visible = True
                    gvColumn.Caption = "Group"
            End Select
        Next

        ' For each requested UUID, the first grid row with that customeruuid is selected and the
        ' inner loop stops. Where a customer is duplicated by group joins, only its first row is
        ' selected.
        If Not selected_custuuid Is Nothing Then
            For Each person_uuid As String In selected_custuuid
                For i As Integer = 0 To gvContact.RowCount - 1
                    Dim row As System.Data.DataRowView = DirectCast(gvContact.GetRow(i), System.Data.DataRowView)
                    ' Late-bound comparison of the row's Object value against the String.
                    If row("customeruuid") = person_uuid Then
                        gvContact.SelectRow(i)
                        Exit For
                    End If
                Next
            Next

        End If
    End Sub


    ''' <summary>
    ''' Applies window settings, warns when E.164 enforcement is off, adjusts the buttons to the
    ''' active gateway, and creates the Isms helper used by all later calls.
    ''' </summary>
    Private Sub frmiSMS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        If WELSALIXAdmin3x.varContactMobilePhoneEnforceE164 = False Then
            Dim frmTopMsgBox As New frmTopMsgBox
            Call frmTopMsgBox.showMsg("Setting to enforce format E.164 on mobile phone disabled, continue at your own risk.", True, "Ok", True, "", False, "", False, 1300, False, True)
        End If
        ' Reply-link, survey-link and balance buttons are disabled for the alternative gateway. If
        ' neither flag is set, the buttons keep their designer state.
        If WELSALIXAdmin3x.varuseISMS = True Then
            txtSMSType.Text = "Using iSMS.com.my"
            btnRefresh.Enabled = True
            btnReplyLink.Enabled = True
            btnSurveyLink.Enabled = True
        ElseIf WELSALIXAdmin3x.varuseXpressWaiterApp = True Then
            txtSMSType.Text = "Using XpressWaiter APP as Gateway"
            btnRefresh.Enabled = False
            btnReplyLink.Enabled = False
            btnSurveyLink.Enabled = False
        End If
        ' Passes credentials, company and branch IDs, currency, both database locations and the
        ' SMS header, so later calls need only the message data.
        ismscls = New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)

        ' Initial hint matches the single-segment sizes used in countlength: 152 characters for
        ' ASCII, 62 for Unicode.
        If RdoAscii.Checked Then
            characterleft.Text = "(152 characters left)"
        Else
            characterleft.Text = "(62 characters left)"
        End If
        dtpScheduleSMS.Value = Date.Now

    End Sub

    ''' <summary>
    ''' return actual sent
    ''' </summary>
    Public Function sendSMS(ByVal phone_str As String, ByVal customeruuid_str As String, _
                           ByVal msg As String, ByVal campaign_uuid As String, ByVal campaign_txt As String, ByVal characterType As String,
            ByVal schedule_enabled As Boolean, ByVal schedule_date As DateTime, ByVal sms_break_second As Double) As Integer

        ' Sends messages directly and returns ttlSent. A message containing % is merged and sent
        ' one recipient at a time; any other message goes in bulk batches of 25 numbers. Phone
        ' numbers and customer UUIDs are paired by position after splitting.
        Dim phone_arr As Array
        Dim customeruuid_arr() As String
        Dim i As Integer = 0
        phone_arr = ismscls.phone_no_to_arr(phone_str)
        ' UUIDs are split on commas and indexed in step with phone_arr, so the Nth number uses the
        ' Nth UUID.
        customeruuid_arr = Split(customeruuid_str, ",")
        Dim strip As String_func = New String_func
        If msg.Contains("%") = True Then
            For Each item As String In phone_arr
                Dim phone As String = item
                Dim customeruuid As String = customeruuid_arr(i)
                i += 1
                Dim delimsg As String = ""
                ' messageMerge fills per-customer placeholders such as %name% for this recipient's
                ' UUID.
                delimsg = contact_dll.messageMerge(msg, customeruuid)

                If delimsg.Contains("%google_survey_form_icrm_mobile_no_link%") = True Then

                    Dim surveylink As String
                    surveylink = survey_link
                    ' The literal token icrm_mobile_no in the stored survey link is swapped for
                    ' this phone number, so each recipient gets a link tied to their own number.
                    surveylink = surveylink.Replace("icrm_mobile_no", phone)
                    ' URL-encoding keeps the link, with its own query string, inside the single
                    ' url form field of the POST body.
                    surveylink = Web.HttpUtility.UrlEncode(surveylink)

                    'POST URL SHORTENER
                    Dim URL As New Uri("https://www.isms.com.my/api_url_short.php")
                    Dim myWebRequest As WebRequest = WebRequest.Create(URL)
                    myWebRequest.ContentType = "application/x-www-form-urlencoded"
                    myWebRequest.Method = "POST"
                    Dim EncodedUsername As String = Web.HttpUtility.UrlEncode(WELSALIXAdmin3x.variSMSusername)
                    Dim EncodedPassword As String = "&pwd=" + System.Web.HttpUtility.UrlEncode(WELSALIXAdmin3x.variSMSpassword)
                    Dim PoststringEncoding As Encoding = System.Text.Encoding.ASCII
                    ' The form body is encoded as ASCII; the values were URL-encoded just above.
                    Dim Poststring As Byte() = PoststringEncoding.GetBytes("un=" + EncodedUsername + "&pwd=" + EncodedPassword + "&url=" + surveylink)
                    Dim newStream As IO.Stream = Nothing
                    Dim myWebResponse As WebResponse
                    Dim shorten_url As String
                    Try
                        myWebRequest.ContentLength = Poststring.Length
                        newStream = myWebRequest.GetRequestStream()
                        newStream.Write(Poststring, 0, Poststring.Length)
                        myWebResponse = myWebRequest.GetResponse()
                        Dim myStreamReader As New IO.StreamReader(myWebResponse.GetResponseStream())
                        ' The shortener's reply is trimmed and passed through String_func.Strip,
                        ' and the result is used as the short URL.
                        shorten_url = strip.Strip(myStreamReader.ReadToEnd().Trim()).Trim()

                        ' The placeholder is only replaced when the request succeeds. On any
                        ' exception a message box is shown and the placeholder text stays in the
                        ' outgoing message.
                        delimsg = delimsg.Replace("%google_survey_form_icrm_mobile_no_link%", shorten_url)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                    ' Closing is wrapped separately because newStream stays Nothing if
                    ' GetRequestStream threw; the empty Catch absorbs that case.
                    Try
                        newStream.Close()
                    Catch ex As Exception

                    End Try

                End If


                ' The QR link is built from the event, customer and phone values, URL-encoded
                ' whole, and then shortened in the same way as the survey link.
                If msg.Contains("%events_attendance_QR%") = True Then
                    Dim eventqr As String
                    eventqr = selected_events_uuid
                    eventqr = Web.HttpUtility.UrlEncode("https://www.isms.com.my/api_qrcode_gen.php?url=event_attendance;events_uuid=" & selected_events_uuid & ";customeruuid=" & customeruuid & ";phoneno=" & phone)

                    Dim URL As New Uri("https://www.isms.com.my/api_url_short.php")
                    Dim myWebRequest As WebRequest = WebRequest.Create(URL)
                    myWebRequest.ContentType = "application/x-www-form-urlencoded"
                    myWebRequest.Method = "POST"
                    Dim EncodedUsername As String = Web.HttpUtility.UrlEncode(WELSALIXAdmin3x.variSMSusername)
                    Dim EncodedPassword As String = "&pwd=" + System.Web.HttpUtility.UrlEncode(WELSALIXAdmin3x.variSMSpassword)
                    Dim PoststringEncoding As Encoding = System.Text.Encoding.ASCII
                    Dim Poststring As Byte() = PoststringEncoding.GetBytes("un=" + EncodedUsername + "&pwd=" + EncodedPassword + "&url=" + eventqr)
                    Dim newStream As IO.Stream = Nothing
                    Dim myWebResponse As WebResponse
                    Dim shorten_url As String
                    Try
                        myWebRequest.ContentLength = Poststring.Length
                        newStream = myWebRequest.GetRequestStream()
                        newStream.Write(Poststring, 0, Poststring.Length)
                        myWebResponse = myWebRequest.GetResponse()
                        Dim myStreamReader As New IO.StreamReader(myWebResponse.GetResponseStream())
                        shorten_url = strip.Strip(myStreamReader.ReadToEnd().Trim()).Trim()

                        delimsg = delimsg.Replace("%events_attendance_QR%", shorten_url)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                    Try
                        newStream.Close()
                    Catch ex As Exception

                    End Try
                End If

                ' Each merged message goes through whichever gateway flag is set, with the
                ' campaign, schedule and break-seconds values passed on unchanged.
                If WELSALIXAdmin3x.varuseISMS = True Then
                    ismscls.SendSMS(campaign_uuid, phone, customeruuid, delimsg, campaign_txt, characterType, schedule_enabled, schedule_date, sms_break_second, WELSALIXAdmin3x.variSMSUserAgreement)
                ElseIf WELSALIXAdmin3x.varuseXpressWaiterApp = True Then
                    ismscls.sendSMS_XW(campaign_uuid, phone, customeruuid, delimsg, campaign_txt, characterType, schedule_enabled, schedule_date, sms_break_second)
                End If


                ttlSent += 1
            Next
        Else
            ' Batch size for the bulk path: numbers are sent 25 at a time as comma-joined strings.
            Dim t_sms_list As Integer = 25
            Dim tci As Integer = 0

            Dim tcl As New clsTcpAPI3x
            Dim Cmd As SqlClient.SqlCommand = getCmd()
            Cmd.Connection.Open()
            ' Each pass takes up to 25 numbers starting at tci. For example, with 60 numbers the
            ' passes take 25, 25 and 10, and the fourth pass collects nothing and leaves the loop
            ' at the check below.
            For p As Integer = 1 To 100000
                Dim t_send As Integer = 0
                Dim tci_phone As String = ""
                Dim tci_customeruuid As String = ""
                ' tci carries across passes, so each inner loop resumes where the previous batch
                ' stopped.
                For k As Integer = tci To phone_arr.GetLength(0) - 1
                    Dim Stphone As String = phone_arr(k)
                    Dim stcustomeruuid As String = customeruuid_arr(k)
                    t_send += 1
                    tci += 1
                    If tci_phone = "" Then
                        tci_phone = Stphone
                        tci_customeruuid = stcustomeruuid
                    Else
                        tci_phone &= "," & Stphone
                        tci_customeruuid &= "," & stcustomeruuid
                    End If
                    If t_send = t_sms_list Then Exit For
                Next
                ' An empty batch means every number has been taken.
                If tci_phone = "" Then Exit For

                Dim tci_phonestr_arr() = Split(tci_phone, ",")
                ' The count is taken by re-splitting the batch string, so a batch of 25 adds 25.
                ttlSent += tci_phonestr_arr.GetLength(0)

                If WELSALIXAdmin3x.varuseISMS = True Then
                    ismscls.SendSMSBulk(campaign_uuid, tci_phone, tci_customeruuid, msg, campaign_txt, characterType, schedule_enabled, schedule_date, sms_break_second, WELSALIXAdmin3x.variSMSUserAgreement)
                ElseIf WELSALIXAdmin3x.varuseXpressWaiterApp = True Then
                    ismscls.sendSMS_XW(campaign_uuid, tci_phone, tci_customeruuid, msg, campaign_txt, characterType, schedule_enabled, schedule_date, sms_break_second)
                End If

            Next
            Cmd.Connection.Close()
        End If
        Return ttlSent
    End Function

    ''' <summary>
    ''' Prepares a campaign without sending it. For each recipient it merges the text, expands the
    ''' survey, attendance-QR and registration placeholders into shortened URLs, and stores the
    ''' result with insertCampaignDtl. Sending happens later, through sendProcessedSMS or the
    ''' schedule.
    ''' </summary>
    Public Function processSMS(ByVal phone_str As String, ByVal customeruuid_str As String, _
                           ByVal msg As String, ByVal campaign_uuid As String, ByVal campaign_txt As String, ByVal characterType As String,
            ByVal schedule_enabled As Boolean, ByVal schedule_date As DateTime, ByVal sms_break_second As Double) As Integer

        Dim phone_arr As Array
        Dim customeruuid_arr() As String
        Dim i As Integer = 0
        Dim actualSent As Integer = 0
        phone_arr = ismscls.phone_no_to_arr(phone_str)
        customeruuid_arr = Split(customeruuid_str, ",")
        Dim strip As String_func = New String_func
        For Each item As String In phone_arr
            Dim phone As String = item
            Dim customeruuid As String = customeruuid_arr(i)
            i += 1
            Dim delimsg As String = ""
            ' Messages without % skip the merge and are stored as typed.
            If msg.Contains("%") = True Then
                delimsg = contact_dll.messageMerge(msg, customeruuid)
            Else
                delimsg = msg
            End If
            ' The survey check looks at the merged text, while the QR and registration checks
            ' below look at the original msg; both replace within delimsg.
            If delimsg.Contains("%google_survey_form_icrm_mobile_no_link%") = True Then
                'replaceing icrm_mobile_no with mobile phone number
                Dim surveylink As String
                surveylink = survey_link
                surveylink = surveylink.Replace("icrm_mobile_no", phone)
                surveylink = Web.HttpUtility.UrlEncode(surveylink)

                'POST URL SHORTENER
                Dim URL As New Uri("https://www.isms.com.my/api_url_short.php")
                Dim myWebRequest As WebRequest = WebRequest.Create(URL)
                myWebRequest.ContentType = "application/x-www-form-urlencoded"
                myWebRequest.Method = "POST"
                Dim EncodedUsername As String = Web.HttpUtility.UrlEncode(WELSALIXAdmin3x.variSMSusername)
                Dim EncodedPassword As String = "&pwd=" + System.Web.HttpUtility.UrlEncode(WELSALIXAdmin3x.variSMSpassword)
                Dim PoststringEncoding As Encoding = System.Text.Encoding.ASCII
                Dim Poststring As Byte() = PoststringEncoding.GetBytes("un=" + EncodedUsername + "&pwd=" + EncodedPassword + "&url=" + surveylink)
                Dim newStream As IO.Stream = Nothing
                Dim myWebResponse As WebResponse
                Dim shorten_url As String
                Try
                    myWebRequest.ContentLength = Poststring.Length
                    newStream = myWebRequest.GetRequestStream()
                    newStream.Write(Poststring, 0, Poststring.Length)
                    myWebResponse = myWebRequest.GetResponse()
                    Dim myStreamReader As New IO.StreamReader(myWebResponse.GetResponseStream())
                    shorten_url = strip.Strip(myStreamReader.ReadToEnd().Trim()).Trim()

                    delimsg = delimsg.Replace("%google_survey_form_icrm_mobile_no_link%", shorten_url)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    newStream.Close()
                Catch ex As Exception

                End Try

            End If

            ' On shortener failure a message box is shown and %events_attendance_QR% stays in the
            ' stored message.
            If msg.Contains("%events_attendance_QR%") = True Then
                Dim eventqr As String
                eventqr = selected_events_uuid
                eventqr = Web.HttpUtility.UrlEncode("https://www.isms.com.my/api_qrcode_gen.php?url=event_attendance;events_uuid=" & selected_events_uuid & ";customeruuid=" & customeruuid & ";phoneno=" & phone)

                Dim URL As New Uri("https://www.isms.com.my/api_url_short.php")
                Dim myWebRequest As WebRequest = WebRequest.Create(URL)
                myWebRequest.ContentType = "application/x-www-form-urlencoded"
                myWebRequest.Method = "POST"
                Dim EncodedUsername As String = Web.HttpUtility.UrlEncode(WELSALIXAdmin3x.variSMSusername)
                Dim EncodedPassword As String = "&pwd=" + System.Web.HttpUtility.UrlEncode(WELSALIXAdmin3x.variSMSpassword)
                Dim PoststringEncoding As Encoding = System.Text.Encoding.ASCII
                Dim Poststring As Byte() = PoststringEncoding.GetBytes("un=" + EncodedUsername + "&pwd=" + EncodedPassword + "&url=" + eventqr)
                Dim newStream As IO.Stream = Nothing
                Dim myWebResponse As WebResponse
                Dim shorten_url As String
                Try
                    myWebRequest.ContentLength = Poststring.Length
                    newStream = myWebRequest.GetRequestStream()
                    newStream.Write(Poststring, 0, Poststring.Length)
                    myWebResponse = myWebRequest.GetResponse()
                    Dim myStreamReader As New IO.StreamReader(myWebResponse.GetResponseStream())
                    shorten_url = strip.Strip(myStreamReader.ReadToEnd().Trim()).Trim()

                    delimsg = delimsg.Replace("%events_attendance_QR%", shorten_url)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                Try
                    newStream.Close()
                Catch ex As Exception

                End Try
            End If

            ' Builds a reservation query with the event, customer and phone, plus a title made
            ' from the phone, event heading and both dates joined by <br>.
            If msg.Contains("%events_registration%") = True Then
                Dim eventqr As String
                eventqr = reg_events_uuid
                ' Loads the event chosen by btnRegEvent_Click for its heading and start and end
                ' times.
                Dim event_ As New clsEvent3x(db_conn, WELSALIX3x)
                Dim calEv_ As clsEvent3x.calendarEvent = event_.getEv(eventqr)
                ' Dates use the yyyy-MM-dd HH:mm:ss format; the whole string is URL-encoded so it
                ' fits in the url field of the shortener POST.
                eventqr = Web.HttpUtility.UrlEncode("reservation&eventuuid=" & eventqr & "&customeruuid=" & customeruuid & "&phone=" & phone & "&title=Phone: " & phone & "<br>" & calEv_.events_heading & "<br>" & calEv_.from_date.ToString("yyyy-MM-dd HH:mm:ss") & "<br>" & calEv_.to_date.ToString("yyyy-MM-dd HH:mm:ss"))

                Dim URL As New Uri("https://www.isms.com.my/api_url_short.php")
                Dim myWebRequest As WebRequest = WebRequest.Create(URL)
                myWebRequest.ContentType = "application/x-www-form-urlencoded"
                myWebRequest.Method = "POST"
                Dim EncodedUsername As String = Web.HttpUtility.UrlEncode(WELSALIXAdmin3x.variSMSusername)
                Dim EncodedPassword As String = "&pwd=" + System.Web.HttpUtility.UrlEncode(WELSALIXAdmin3x.variSMSpassword)
                Dim PoststringEncoding As Encoding = System.Text.Encoding.ASCII
                Dim Poststring As Byte() = PoststringEncoding.GetBytes("un=" + EncodedUsername + "&pwd=" + EncodedPassword + "&url=" + eventqr)
                Dim newStream As IO.Stream = Nothing
                Dim myWebResponse As WebResponse
                Dim shorten_url As String
                Try
                    myWebRequest.ContentLength = Poststring.Length
                    newStream = myWebRequest.GetRequestStream()
                    newStream.Write(Poststring, 0, Poststring.Length)
                    myWebResponse = myWebRequest.GetResponse()
                    Dim myStreamReader As New IO.StreamReader(myWebResponse.GetResponseStream())
                    shorten_url = strip.Strip(myStreamReader.ReadToEnd().Trim()).Trim()

                    delimsg = delimsg.Replace("%events_registration%", shorten_url)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
                Try
                    newStream.Close()
                Catch ex As Exception

                End Try
            End If

            ' One detail row is stored per recipient, with the final personalised text and the
            ' schedule flag and time.
            ismscls.insertCampaignDtl(campaign_uuid, phone, delimsg, "", characterType, 0, "", customeruuid, schedule_enabled, schedule_date)
        Next
        Return actualSent
    End Function

    ''' <summary>
    ''' Returns True, after showing a message, at the first entry shorter than 9 characters once
    ''' spaces, dashes and brackets are removed and + becomes 00. For example, "+60 12-345" becomes
    ''' "006012345" (9 characters, accepted). An empty entry, as from a trailing comma, has length 0
    ''' and is rejected.
    ''' </summary>
    Private Function checkInvalidPhoneNumbers() As Boolean
        Dim handlePhoneNOstr As String = txtPhoneNo.Text
        handlePhoneNOstr = handlePhoneNOstr.Replace(" ", "")
        handlePhoneNOstr = handlePhoneNOstr.Replace("-", "")
        handlePhoneNOstr = handlePhoneNOstr.Replace("(", "")
        handlePhoneNOstr = handlePhoneNOstr.Replace(")", "")
        handlePhoneNOstr = handlePhoneNOstr.Replace("+", "00")

        Dim handlePhoneNoarr() As String
        handlePhoneNoarr = Split(handlePhoneNOstr, ",")

        For Each phoneno As String In handlePhoneNoarr
            If phoneno.Length < 9 Then
                Dim frmTopMsgBox As New frmTopMsgBox
                Call frmTopMsgBox.showMsg("Invalid phone number " & phoneno, True, "Ok", True, "", False, "", False, 1300, False, True)
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Immediate send: validates the input, builds the UUID list matching the phone list, creates
    ''' the campaign, stores the details through processSMS, and then sends on a background thread.
    ''' </summary>
    Private Sub txtSend_Click(sender As Object, e As EventArgs) Handles txtSend.Click
        If txtMsg.Text = "" Then
            MsgBox("Message is empty")
            Exit Sub
        End If

        If txtPhoneNo.Text = "" Then
            MsgBox("Phone numbers is empty")
            Exit Sub
        End If

        ' This length check happens only on this path; btnScheduleSMS_Click skips it.
        If checkInvalidPhoneNumbers() = True Then Exit Sub

        MsgBox("Please be patient while sending SMS, this may take a long time if the destination numbers are many.")
        ' Reset here because the field accumulates over a whole send.
        ttlSent = 0
        ' Both checks may stop the send: the invalid-character check first, then the user's OK or
        ' Cancel confirmation.
        If ismscls.chkInvalidChar(txtMsg.Text) = False Then Exit Sub
        If chkmsg(txtMsg.Text) = False Then Exit Sub

        Dim customeruuid_str As String

        ' Type "1" is plain text; "2" is used when Unicode is selected or the text itself contains
        ' Unicode, so the text check can override an ASCII radio choice.
        Dim characterType As String = "1"
        If rdoUnicode.Checked = True Then characterType = "2"
        If Isms.IsUnicode(txtMsg.Text) = True Then characterType = "2"

        ' to get customeruuid based on phone_str
        Dim phone_str As String = txtPhoneNo.Text
        Dim phone_arr As Array
        phone_arr = ismscls.phone_no_to_arr(phone_str)
        ' The grid's DataTable from populateContacts is the lookup source for mapping numbers to
        ' customers.
        Dim dt As DataTable = gcContact.DataSource
        For Each item2 As String In phone_arr
            Dim no_match As Boolean = False
            For k As Integer = 0 To dt.Rows.Count - 1
                ' Matching is by containment: an entered number such as "60123456789" matches a
                ' stored mobileno of "123456789". Stored numbers shorter than 9 characters are
                ' ignored, so short values cannot match by accident.
                If item2.Contains(dt.Rows(k)("mobileno")) = True And dt.Rows(k)("mobileno").Length >= 9 Then
                    ' customeruuid_str starts as Nothing, and in VB a Nothing String compares
                    ' equal to "", so the first match starts the list.
                    If customeruuid_str = "" Then
                        customeruuid_str = dt.Rows(k)("customeruuid")
                    Else
                        customeruuid_str = customeruuid_str & "," & dt.Rows(k)("customeruuid")
                    End If
                    no_match = True
                    Exit For
                End If
            Next
            ' A number with no contact adds a separator in place of a UUID; processSMS reads the
            ' split list by position.
            If no_match = False Then customeruuid_str = customeruuid_str & ","
        Next

        Dim gateway As String = ""
        If (WELSALIXAdmin3x.varuseISMS = True) Then
            gateway = "isms.com.my"
        ElseIf (WELSALIXAdmin3x.varuseXpressWaiterApp = True) Then
            gateway = "XW Gateway"
        End If
        ' The campaign row is created first, and its UUID links every detail row that processSMS
        ' stores.
        Dim campaign_uuid As String = ismscls.insertCampaign(txtCampaign.Text, phone_str, txtMsg.Text, characterType, gateway, survey_link, selected_events_uuid, chkScheduleSMS.Enabled, dtpScheduleSMS.Value, nuSMSBreak_seconds.Value, reg_events_uuid)
        Dim actualSent As String = ""


        lblSMSSent.Text = "Sending SMS"
        ' The timer animates the status label and re-enables the send button once the thread ends.
        tmSent.Enabled = True

        ' Disabled until tmSent_Tick sees the sending thread finish, which prevents a second
        ' overlapping send.
        txtSend.Enabled = False
        processSMS(phone_str, customeruuid_str, txtMsg.Text, campaign_uuid, txtCampaign.Text, characterType, chkScheduleSMS.Enabled, dtpScheduleSMS.Value, nuSMSBreak_seconds.Value)

        ' Only the campaign UUID is captured by the lambda, so the UI stays responsive while
        ' queued messages go out.
        sendingSMS = New System.Threading.Thread(Sub() ismscls.sendProcessedSMS(campaign_uuid, "", 1))
        sendingSMS.Start()

    End Sub

    ''' <summary>
    ''' Recounts the length and then sets the character-type radio from the text; changing the radio
    ''' raises its own CheckedChanged, which recounts with the new segment size.
    ''' </summary>
    Private Sub txtMsg_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMsg.TextChanged
        countlength()
        If Isms.IsUnicode(txtMsg.Text) = True Then
            rdoUnicode.Checked = True
        Else
            RdoAscii.Checked = True
        End If
    End Sub

    Private Sub rdoUnicode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoUnicode.CheckedChanged
        countlength()
    End Sub

    Private Sub RdoAscii_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RdoAscii.CheckedChanged
        countlength()
    End Sub

    Private Sub chkLongMsg_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLongMsg.CheckedChanged
        countlength()
    End Sub

    ''' <summary>
    ''' Updates the counter label and enforces the limits. Single messages may use 152 ASCII or 62
    ''' Unicode characters; long messages may use up to 9 segments of those sizes. Text over the
    ''' limit is cut back with a message box, and the caret is moved to the end.
    ''' </summary>
    Public Sub countlength()
        If RdoAscii.Checked = True Then
            If chkLongMsg.Checked Then
                ' For example, 300 ASCII characters give Ceiling(300 / 152) = 2 segments.
                smsCount = Math.Ceiling(txtMsg.TextLength / 152)
                If (smsCount > limit) Then
                    MessageBox.Show("Limit of sms is 9", "Over Limit", MessageBoxButtons.OK)
                    ' 1368 is 9 × 152, the longest ASCII text allowed; assigning Text raises
                    ' TextChanged again, which runs this method once more.
                    txtMsg.Text = txtMsg.Text.Substring(0, 1368)
                    txtMsg.Select(txtMsg.Text.Length, 0)
                    characterleft.Text = "(" + txtMsg.TextLength.ToString + " characters Total " + smsCount.ToString + " sms)"
                Else
                    characterleft.Text = "(" + txtMsg.TextLength.ToString + " characters Total " + smsCount.ToString + " sms)"
                End If
            Else
                maxstr = 152
                ' String arithmetic through implicit conversion: 160 characters give "-8", which
                ' triggers the truncation to 152.
                chcleft = maxstr - txtMsg.TextLength
                If chcleft < 0 Then
                    MessageBox.Show("Please choose long message if you want to send more than one message", "Over Limit", MessageBoxButtons.OK)
                    txtMsg.Text = txtMsg.Text.Substring(0, 152)
                    txtMsg.Select(txtMsg.Text.Length, 0)
                    characterleft.Text = "(" + chcleft + " chars left)"
                Else
                    characterleft.Text = "(" + chcleft + " chars left)"
                End If
            End If
        Else
            If chkLongMsg.Checked Then
                ' For example, 130 Unicode characters give Ceiling(130 / 62) = 3 segments.
                smsCount = Math.Ceiling(txtMsg.TextLength / 62)
                If (smsCount > limit) Then
                    MessageBox.Show("Over Limit", "Limit of sms is 9", MessageBoxButtons.OK)
                    ' 558 is 9 × 62, the longest Unicode text allowed.
                    txtMsg.Text = txtMsg.Text.Substring(0, 558)
                    txtMsg.Select(txtMsg.Text.Length, 0)
                    characterleft.Text = "(" + txtMsg.TextLength.ToString + " chars Total " + smsCount.ToString + " sms)"
                Else
                    characterleft.Text = "(" + txtMsg.TextLength.ToString + " chars Total " + smsCount.ToString + " sms)"
                End If
            Else
                maxstr = 62
                chcleft = maxstr - txtMsg.TextLength
                If chcleft < 0 Then
                    MessageBox.Show("Please choose long message if you want to send more than one message", "Over Limit", MessageBoxButtons.OK)
                    txtMsg.Text = txtMsg.Text.Substring(0, 62)
                    txtMsg.Select(txtMsg.Text.Length, 0)
                    characterleft.Text = "(" + chcleft + " chars left)"
                Else
                    characterleft.Text = "(" + chcleft + " chars left)"
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Asks the user to confirm the send and returns True only on OK. Text that is not ASCII gets a
    ''' prompt naming Unicode; the check reads txtMsg.Text directly rather than the msg argument.
    ''' </summary>
    Private Function chkmsg(ByVal msg As String) As Boolean
        If ismscls.isASCII(txtMsg.Text) = False Then
            Dim returnval As MsgBoxResult = MsgBox("Your message contain UNICODE characters, please confirm sending this message.?", MsgBoxStyle.OkCancel, "Confirm")
            If returnval = MsgBoxResult.Ok Then
                Return True
            Else
                Return False
            End If
        Else
            Dim continueresult As MsgBoxResult = MsgBox("Confirm sending this SMS?", MsgBoxStyle.OkCancel, "Confirm")
            If continueresult = MsgBoxResult.Ok Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Disposing the default form instance first means the access that follows gets a new instance,
    ''' which opens with the SMS node focused and the SMS setup loaded.
    ''' </summary>
    Private Sub btnSetting_Click(sender As Object, e As EventArgs) Handles btnSetting.Click
        frmSetting3x.Dispose()
        Try
            frmSetting3x.Show()
            Dim nodeSMS As DevExpress.XtraTreeList.Nodes.TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "SMS")
            If Not nodeSMS Is Nothing Then
                frmSetting3x.SettingList.FocusedNode = nodeSMS
                frmSetting3x.ismsSetup()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub tsBtnAboutIsms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnAboutIsms.Click
        Process.Start("http://isms.com.my/bulksms.php")
    End Sub

    ''' <summary>
    ''' Appends the stored phone number of each given customer to the phone box, comma-separated.
    ''' Customers without a number are skipped. A trailing comma is dropped first, so "0123," plus a
    ''' customer with "0456" becomes "0123,0456".
    ''' </summary>
    Private Sub insert_phone_no(ByVal customeruuid_arrlist As ArrayList)
        Dim phone_str As String = txtPhoneNo.Text
        If phone_str.EndsWith(",") = True Then
            phone_str = phone_str.Remove(phone_str.Length - 1, 1)
        End If
        Dim each_phone_no As String

        For Each cust_uuid As String In customeruuid_arrlist
            each_phone_no = contact_dll.getPhoneNumber(cust_uuid)
            If each_phone_no = "" Then Continue For
            If phone_str <> "" Then
                phone_str = phone_str & "," & each_phone_no
            Else
                phone_str = each_phone_no
            End If
        Next
        txtPhoneNo.Text = phone_str
    End Sub

    ''' <summary>
    ''' Collects the customeruuid of every selected grid row and passes them to insert_phone_no.
    ''' </summary>
    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click

        Dim i As Integer = 0
        Dim phonenostr As String = ""
        Dim customeruuid As String
        Dim customeruuid_arrlist As New ArrayList
        customeruuid_arrlist.Clear()
        For i = 0 To gvContact.SelectedRowsCount - 1
            ' GetSelectedRows returns row handles; each handle is mapped to its DataRow to read
            ' the UUID.
            customeruuid = gvContact.GetDataRow(gvContact.GetSelectedRows()(i)).Item("customeruuid").ToString
            customeruuid_arrlist.Add(customeruuid)
        Next
        insert_phone_no(customeruuid_arrlist)

    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtPhoneNo.Clear()
    End Sub

    ''' <summary>
    ''' Keeps the recipient count label in step with the text.
    ''' </summary>
    Private Sub txtPhoneNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhoneNo.TextChanged
        lblPhoneNoCount.Text = phone_no_count()

    End Sub

    ''' <summary>
    ''' Counts the non-blank comma-separated entries after removing formatting characters; "012,
    ''' ,034," counts as 2. Unlike the validation, + is removed rather than turned into 00, since
    ''' only the count matters here.
    ''' </summary>
    Private Function phone_no_count() As Integer
        Dim handlePhoneNOstr As String = txtPhoneNo.Text
        handlePhoneNOstr = handlePhoneNOstr.Replace(" ", "")
        handlePhoneNOstr = handlePhoneNOstr.Replace("-", "")
        handlePhoneNOstr = handlePhoneNOstr.Replace("(", "")
        handlePhoneNOstr = handlePhoneNOstr.Replace(")", "")
        handlePhoneNOstr = handlePhoneNOstr.Replace("+", "")

        Dim handlePhoneNoarr() As String
        handlePhoneNoarr = Split(handlePhoneNOstr, ",")
        Dim phoneNoCount As Integer = 0

        Dim i As Integer
        For i = 0 To handlePhoneNoarr.Length - 1
            If Trim(handlePhoneNoarr(i).ToString) <> "" Then phoneNoCount += 1
        Next


        Return phoneNoCount
    End Function

    Private Sub tsbtnISMSrate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnISMSrate.Click
        Process.Start("https://www.isms.com.my/rate.php#prefix")
    End Sub

    Private Sub tsBtnReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnReload.Click
        Process.Start("http://isms.com.my/buy_reload.php")
    End Sub

    Private Sub tsBtnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnRegister.Click
        Process.Start("http://isms.com.my/register.php")
    End Sub

    Private Sub btnReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReturn.Click
        Dim handlePhoneNOstr As String = txtPhoneNo.Text

        Dim handlePhoneNoarr() As String
        handlePhoneNoarr = Split(handlePhoneNOstr, ",")

    End Sub

    Private Sub btnClearMsg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearMsg.Click
        txtCampaign.Text = ""
        txtPhoneNo.Text = ""
        txtMsg.Text = ""
    End Sub

    Private Sub tsBtnSendHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSendHistory.Click
        frmIsmsSentHistory.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows a wait form while fetching the balance and expiry. Nothing is fetched when no username
    ''' is set.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
        SplashScreenManager.Default.SetWaitFormDescription("Checking iSMS credits...")
        If WELSALIXAdmin3x.variSMSusername <> "" Then
            Dim expiry As Date
            Try
                ' On failure, balance keeps its previous value and the error is shown.
                balance = ismscls.getBalance(WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

            Try
                expiry = ismscls.getExpiry(WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword)
            Catch ex As Exception
                ' A failed expiry lookup falls back to 1900-01-01, which the check below then
                ' shows as expired.
                expiry = "1900-01-01 00:00:00"
            End Try


            txtiSMSCredit.Text = balance.ToString + " [" & expiry.ToString("yyyy-MM-dd") & "]"
            ' The expiry label is shown once at least one whole day has passed since the expiry
            ' date.
            If DateDiff(DateInterval.Day, expiry, Date.Now) > 0 Then
                lblExpiry.Visible = True
            Else
                lblExpiry.Visible = False
            End If


        End If

        SplashScreenManager.CloseForm(False)

    End Sub

    ''' <summary>
    ''' While the sending thread runs, each tick adds a dot to the label; once it has ended, the
    ''' label shows completion, the timer stops and Send is enabled again.
    ''' </summary>
    Private Sub tmSent_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmSent.Tick
        Static i As Integer = 0
        Static dots As String = "."
        If sendingSMS.IsAlive = True Then
            i += 1
            dots &= "."
            ' The static counters cycle the label from "Sending.." up to "Sending......" over six
            ' ticks, then reset to "Sending.".
            If (i = 6) Then
                i = 0
                dots = "."
            End If
            lblSMSSent.Text = "Sending" & dots
        Else
            lblSMSSent.Text = "All sent."
            tmSent.Enabled = False
            txtSend.Enabled = True
            Dim frmTopMsgBox As New frmTopMsgBox
            Call frmTopMsgBox.showMsg("All messages sent", 1000)
        End If
    End Sub

    ''' <summary>
    ''' Numbers the grid rows from 1 in the indicator column; negative handles, which are not data
    ''' rows, keep their default text.
    ''' </summary>
    Private Sub gvContact_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvContact.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString()
        End If
    End Sub

    ''' <summary>
    ''' Contacts load on Shown rather than Load, so the form is visible behind the wait form. For
    ''' the primary gateway, the balance is then refreshed through the refresh button's handler.
    ''' </summary>
    Private Sub frmiSMS3x_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
        SplashScreenManager.Default.SetWaitFormDescription("Populate Contacts...")
        populateContacts()
        SplashScreenManager.CloseForm(False)
        If WELSALIXAdmin3x.varuseISMS = True Then
            SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
            SplashScreenManager.Default.SetWaitFormDescription("Checking iSMS credits...")

            btnRefresh.PerformClick()
            SplashScreenManager.CloseForm(False)
        ElseIf WELSALIXAdmin3x.varuseXpressWaiterApp = True Then
        End If
    End Sub


    Private Sub btnReplyLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplyLink.Click
        ' Appends the reply-link placeholder to the message.
        txtMsg.Text = txtMsg.Text & " %clickheretoreplymessage%"


    End Sub

    ''' <summary>
    ''' Shows instructions for preparing a survey form, then asks for its link.
    ''' </summary>
    Private Sub btnSurveyLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSurveyLink.Click

        frmInfoBox.wbInfo.DocumentText = "<html><style>" & _
            "table {border-collapse: collapse;} " & _
             "table, td, th {border: 1px solid black;padding:5px;}" & _
          "</style>" & _
         "<h1>How to use survey link.</h1>" & _
         "<img src='" & Application.StartupPath.Replace("\", "/") & "/pictures/googlesurvey.png'/>" & _
         "<ol>" & _
         "<li>Go to <a href='https://www.google.com/forms/about/'>Google form.</a></li>" & _
         "<li>Choose personal for free survey form.</li>" & _
         "<li>Create the survey form from multiple templates or start from blank.</li>" & _
         "<li>Make sure you have a question with answer <h3>'icrm_mobile_no'</h3>. This is for iCRM to map the answer to contact list.</li>" & _
          "<li>Click preview then get link and paste the link here.</li>" & _
         "</ol>" & _
         "</html>"
        frmInfoBox.ShowDialog()

        ' TopMost is lowered while the input box is open so the prompt is not hidden behind this
        ' form, and the saved setting is restored afterwards.
        TopMost = False
        Dim surveylink As String = InputBox("Please paste the Google survey form link here.", "Paste survey form")
        TopMost = WELSALIXAdmin3x.varTopMost
        If surveylink = "" Then Exit Sub
        ' The link is accepted only if it contains icrm_mobile_no, because sendSMS and processSMS
        ' substitute that token with each recipient's number; the placeholder is then appended to
        ' the message.
        If surveylink.Contains("icrm_mobile_no") = True Then
            survey_link = surveylink
            txtMsg.Text = txtMsg.Text & "%google_survey_form_icrm_mobile_no_link%"
        Else
            MsgBox("Please make sure Google survey form has an asnwer 'icrm_mobile_no' for iCRM mapping.", MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If

    End Sub



    ''' <summary>
    ''' Shows a help table of the merge placeholders that messageMerge fills per customer.
    ''' </summary>
    Private Sub btnSMSMerge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSMSMerge.Click

        frmInfoBox.wbInfo.DocumentText = "<html><style>" & _
                    "table {border-collapse: collapse;} " & _
                     "table, td, th {border: 1px solid black;padding:5px;}" & _
                  "</style>" & _
        "<h1>SMS Merge</h1>" & _
        "<table>" & _
        "<tr><td style='background-color:#AAD4FF'>%phoneno%</td><td>replace with mobile phone number from database</td></tr>" & _
        "<tr><td style='background-color:#AAD4FF'>%name%</td><td>replace with custome name from database</td></tr>" & _
        "<tr><td style='background-color:#AAD4FF'>%string1%</td><td>replace with string1 from custom field</td></tr>" & _
        "<tr><td style='background-color:#AAD4FF'>%string2%</td><td>replace with string2 from custom field</td></tr>" & _
        "<tr><td style='background-color:#AAD4FF'>%string3%</td><td>replace with string3 from custom field</td></tr>" & _
        "<tr><td style='background-color:#AAD4FF'>%string4%</td><td>replace with string4 from custom field</td></tr>" & _
        "<tr><td style='background-color:#AAD4FF'>%string5%</td><td>replace with string5 from custom field</td></tr>" & _
        "</table>" & _
        "</html>"
        frmInfoBox.ShowDialog()

    End Sub

    ''' <summary>
    ''' Reuses the event list as a read-only picker, with its editing and navigation buttons
    ''' disabled.
    ''' </summary>
    Private Sub btnQRCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQRCode.Click
        Dim eventlist As New frmEventList
        eventlist.BtnSaveEvents.Text = "Select Event"
        eventlist.btnCalendar.Enabled = False
        eventlist.btnDailyList.Enabled = False
        eventlist.btnGetQR.Enabled = False
        eventlist.btnRefresh.Enabled = False
        eventlist.btnEditEvent.Enabled = False
        eventlist.gvAppointment.OptionsBehavior.Editable = False

        eventlist.ShowDialog()
        ' Overwritten even when nothing is chosen; only a non-empty selection appends the
        ' attendance placeholder text.
        selected_events_uuid = eventlist.selectedEvents_uuid
        If selected_events_uuid <> "" Then
            txtMsg.Text = txtMsg.Text + "Please scan the QR Code at the entrance for attendance. %events_attendance_QR%"
        End If

    End Sub

    ''' <summary>
    ''' Stores a campaign for later sending without starting the sending thread.
    ''' </summary>
    Private Sub btnScheduleSMS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScheduleSMS.Click
        If txtMsg.Text = "" Then
            MsgBox("Message is empty")
            Exit Sub
        End If

        If txtPhoneNo.Text = "" Then
            MsgBox("Phone numbers is empty")
            Exit Sub
        End If
        If ismscls.chkInvalidChar(txtMsg.Text) = False Then Exit Sub
        If chkmsg(txtMsg.Text) = False Then Exit Sub

        Dim customeruuid_str As String

        Dim characterType As String = "1"
        If rdoUnicode.Checked = True Then characterType = "2"
        If Isms.IsUnicode(txtMsg.Text) = True Then characterType = "2"

        ' to get customeruuid based on phone_str
        Dim phone_str As String = txtPhoneNo.Text
        Dim phone_arr As Array
        phone_arr = ismscls.phone_no_to_arr(phone_str)
        Dim dt As DataTable = gcContact.DataSource
        For Each item2 As String In phone_arr
            Dim no_match As Boolean = False
            For k As Integer = 0 To dt.Rows.Count - 1
                ' Unlike txtSend_Click, a number only matches a contact when it equals the stored
                ' mobileno exactly.
                If item2 = dt.Rows(k)("mobileno") Then
                    If customeruuid_str = "" Then
                        customeruuid_str = dt.Rows(k)("customeruuid")
                    Else
                        customeruuid_str = customeruuid_str & "," & dt.Rows(k)("customeruuid")
                    End If
                    no_match = True
                    Exit For
                End If
            Next
            If no_match = False Then customeruuid_str = customeruuid_str & ","
        Next

        Dim gateway As String = ""
        If (WELSALIXAdmin3x.varuseISMS = True) Then
            gateway = "isms.com.my"
        ElseIf (WELSALIXAdmin3x.varuseXpressWaiterApp = True) Then
            gateway = "XW Gateway"
        End If
        Dim campaign_uuid As String = ismscls.insertCampaign(txtCampaign.Text, phone_str, txtMsg.Text, characterType, gateway, survey_link, selected_events_uuid, chkScheduleSMS.Enabled, dtpScheduleSMS.Value, nuSMSBreak_seconds.Value, reg_events_uuid)
        ' processSMS only stores the detail rows; sending is left to the schedule.
        processSMS(phone_str, customeruuid_str, txtMsg.Text, campaign_uuid, txtCampaign.Text, characterType, chkScheduleSMS.Enabled, dtpScheduleSMS.Value, nuSMSBreak_seconds.Value)

        MsgBox("Message Scheduled.")
    End Sub

    ''' <summary>
    ''' Shows the setup steps for sending through a phone's SIM card as the gateway.
    ''' </summary>
    Private Sub btnSIMcard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSIMcard.Click
        frmInfoBox.wbInfo.DocumentText = "<html><style>" & _
            "table {border-collapse: collapse;} " & _
             "table, td, th {border: 1px solid black;padding:5px;}" & _
          "</style>" & _
         "<h1>SIM card gateway</h1>" & _
         "<ol>" & _
         "<li>Download <a href='http://www.sms-app-downloads.example/download/xpress-sms-server-v1.apk'>Xpress SMS server android app</a>.</li>" & _
         "<li>You will need to allow third party software installation for the app to install.</li>" & _
         "<li>Start the Xpress SMS app.</li>" & _
         "<li>Start the SMS server.</li>" & _
         "<li>Choose XW Gateway to use the Xpresswaiter as your SMS gateway.</li>" & _
         "<li>You are ready to send SMS via your SIM card.</li>" & _
         "</ol>" & _
         "</html>"
        frmInfoBox.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same picker setup as btnQRCode_Click, but the chosen event feeds the registration
    ''' placeholder that processSMS expands.
    ''' </summary>
    Private Sub btnRegEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegEvent.Click
        Dim eventlist As New frmEventList
        eventlist.BtnSaveEvents.Text = "Select Event"
        eventlist.btnCalendar.Enabled = False
        eventlist.btnDailyList.Enabled = False
        eventlist.btnGetQR.Enabled = False
        eventlist.btnRefresh.Enabled = False
        eventlist.btnEditEvent.Enabled = False
        eventlist.gvAppointment.OptionsBehavior.Editable = False

        eventlist.ShowDialog()
        ' Read by processSMS when it expands %events_registration%, and passed on with the
        ' campaign in insertCampaign.
        reg_events_uuid = eventlist.selectedEvents_uuid
        If reg_events_uuid <> "" Then
            txtMsg.Text = txtMsg.Text + "Please register the event to reserve a place. %events_registration%"
        End If

    End Sub
End Class
