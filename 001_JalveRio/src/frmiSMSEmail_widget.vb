' Backs a form that sends bulk SMS and HTML email to customers, with recipients coming from
' presets, a customer search, a preselected contact or the public emailString call. Load builds
' the recipient tables and the SMTP, report and history lists, and creates the preset, email and
' SMS helper objects that the handlers use. A send button starts a worker thread (sendSMS or one
' of the email_cls.sendEmail overloads) that writes its running count into ttlsent. The tmSent
' timer then polls that thread, shows progress and runs the completion steps once the thread has
' ended. The helper objects exist only after Load, so every send and preset handler depends on
' Load having run first.
Imports System.Text.RegularExpressions

Public Class frmiSMSEmail_widget
    Dim prefix As ixlavel.Preset
    Dim email_cls As ixlavel.Email
    ''' <summary>
    ''' Created in Load from the stored SMS credentials; Load must run before any SMS, balance or
    ''' send call uses it.
    ''' </summary>
    Dim ismscls As Isms
    ''' <summary>
    ''' When a caller sets this before the form loads, Load adds that contact's email as the first
    ''' To row; FormClosed clears it.
    ''' </summary>
    Public selectedContact As String = ""
    Public preview_data As String
    ''' <summary>
    ''' Load writes a blank editable body only while this is True, so a caller can set it False to
    ''' keep HTML it placed in the editor.
    ''' </summary>
    Public reset_text As Boolean = True
    ''' <summary>
    ''' SMS credit read once in Load; tmSent_Tick compares the balance after sending with this value
    ''' to decide whether the SMS run failed.
    ''' </summary>
    Dim balance As Integer

    Dim smtpDT As New DataTable
    Dim toEmailDT As New DataTable
    Dim ccEmailDT As New DataTable
    Dim bccEmailDT As New DataTable
    ''' <summary>
    ''' Running count of sent messages, written by the worker thread and read by tmSent_Tick to show
    ''' progress.
    ''' </summary>
    Dim ttlsent As Integer = 0
    Dim emailHistDT As New DataTable

    ''' <summary>
    ''' Worker threads for the current send; tmSent_Tick uses IsAlive on them to tell when sending
    ''' is finished.
    ''' </summary>
    Private sendingSMS As System.Threading.Thread
    Private sendingEmail As System.Threading.Thread


    Private Sub frmiSMSEmail_widget_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Cleared so the next time the form opens it does not add the same contact to the To list
        ' again.
        selectedContact = ""
    End Sub

    Private Sub frmiSMSEmail_widget_Load(sender As Object, e As EventArgs) Handles Me.Load
        TopMost = WELSALIXAdmin3x.varTopMost


        If Not WELSALIXAdmin3x.varContactMobilePhoneEnforceE164 Then
            Dim topMsgBox As New frmTopMsgBox
            topMsgBox.showMsg("Setting to enforce format E.164 on mobile phone disabled, continue at your own risk.", True, "Ok", True, "", False, "", False, 1300, False, True)

        End If

        Dim lzadp As SqlClient.SqlDataAdapter
        lzadp = DB.getlzadp

        ' Ordered by def descending, so the account with the highest def value is the first row
        ' and the one the combo box shows at first.
        lzadp.SelectCommand.CommandText = "Select smtpuuid, smtphost, smtpport, [ssl], username, [password], create_date, created_by from SMTP order by def desc"
        lzadp.SelectCommand.CommandText = ixlavel.tsql_mysql.t_my_select(lzadp.SelectCommand.CommandText)

        smtpDT.Rows.Clear()
        lzadp.Fill(smtpDT)

        cboSMTP.DataSource = smtpDT
        cboSMTP.DisplayMember = "username"
        cboSMTP.ValueMember = "smtpuuid"

        ' The columns are rebuilt only when the table is empty, so rows that emailString added
        ' before Load are not lost.
        If toEmailDT.Rows.Count = 0 Then
            toEmailDT.Columns.Clear()
            toEmailDT.Columns.Add("Email Address")
            toEmailDT.Columns.Add("Customer")
            toEmailDT.Columns.Add("customeruuid")

        End If

        ccEmailDT.Columns.Clear()
        ccEmailDT.Columns.Add("Email Address")

        bccEmailDT.Columns.Clear()
        bccEmailDT.Columns.Add("Email Address")

        gcToEmail.DataSource = toEmailDT
        ' customeruuid stays in the table so that rows from the customer search keep their link,
        ' but it is hidden from the user.
        gvToEmail.Columns("customeruuid").Visible = False
        gcToEmail.EmbeddedNavigator.Show()

        gc_cc.DataSource = ccEmailDT
        gc_bcc.DataSource = bccEmailDT

        ttlsent = 0

        ' The three helper objects are built here, after the tables, because populatePrefix, the
        ' prefix handlers and the send buttons all call them.
        prefix = New ixlavel.Preset(db_conn, db_collate, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, internet, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, WELSALIXAdmin3x.varSystemDatabaseType, sqlceloc, sqlServerloc)
        email_cls = New ixlavel.Email(db_conn, WELSALIX3x, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x)

        ismscls = New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)

        If WELSALIXAdmin3x.variSMSusername <> "" Then
            balance = ismscls.getBalance(WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword)
        End If

        If selectedContact <> "" Then
            Dim contact As New clsContact3x
            Dim selectedData As New clsContact3x.contact
            selectedData = contact.selectContact(selectedContact)
            toEmailDT.Rows.Add(selectedData.email, selectedData.name, selectedData.customeruuid)
            gvToEmail.RefreshData()
        End If

        ' Reuses the refresh handler to fill the credit box with "balance [expiry]" when an SMS
        ' username is set.
        btnRefresh.PerformClick()

        populatePrefix()

        Dim report_sql As String
        report_sql = "select rc.category, r.reportuuid, r.reportname, r.reportcatuuid, r.email, r.schedule, r.local, r.rptrangeuuid, r.sendtime, r.localpath, " & _
            " rr.rptrange, r.sendschedule, r.toemail, r.ccemail, r.last_send_date from report r left join report_category rc on r.reportcatuuid = rc.reportcatuuid" & _
            " left join report_range rr on rr.rptrangeuuid = r.rptrangeuuid"

        ' The adapter from the SMTP query is reused with a new SELECT; Fill builds a new table for
        ' the report combo.
        lzadp.SelectCommand.CommandText = report_sql

        Dim report_dt As New DataTable
        lzadp.Fill(report_dt)

        cboReport.DataSource = report_dt
        cboReport.DisplayMember = "reportname"


        If reset_text Then
            Dim defaultStr As String
            defaultStr = ("<HTML><BODY contentEditable='true'></BODY></HTML>")
            HtmlEditor1.HTMLText = defaultStr
        End If

        loadEmailHist()

    End Sub

    Sub loadEmailHist()
        ' Clearing first lets this run again without duplicating history rows.
        emailHistDT.Clear()

        Dim emailhist_adapter As SqlClient.SqlDataAdapter
        emailhist_adapter = DB.getlzadp

        ' Produces one row per email_hist_uuid from the join: the largest recipient address, the
        ' recipient count and the send date, newest first, limited to 1000 rows.
        emailhist_adapter.SelectCommand.CommandText = "SELECT top(1000) max(h.email_hist_uuid) as email_hist_uuid, max(h.subject) as subject,max(email_address) as toemail, count(email_address) as cnt_emailaddress, max(h.date_sent) as date_sent from email_hist h left join email_hist_customer c on h.email_hist_uuid = c.email_hist_uuid group by h.email_hist_uuid order by date_sent desc"
        emailhist_adapter.SelectCommand.CommandText = ixlavel.tsql_mysql.t_my_select(emailhist_adapter.SelectCommand.CommandText)

        emailhist_adapter.Fill(emailHistDT)

        gcHist.DataSource = emailHistDT

        Dim col As DevExpress.XtraGrid.Columns.GridColumn
        ' Hides every column and then shows only the four listed, so any other column the query
        ' returns stays hidden.
        For Each col In gvHist.Columns
            col.Visible = False

            Select Case col.FieldName
                Case "subject"
                    col.Visible = True
                    col.Width = 130
                    col.Caption = "Subject"
                Case "toemail"
                    col.Visible = True
                    col.Width = 130
                    col.Caption = "First Email"
                Case "cnt_emailaddress"
                    col.Visible = True
                    col.Width = 30
                    col.Caption = "Sent"
                Case "date_sent"
                    col.Visible = True
                    col.Width = 60
                    col.Caption = "Date Sent"

            End Select
        Next

        gcHist.RefreshDataSource()

    End Sub

    Sub populatePrefix()

        ' The same preset list feeds all four combo boxes: the phone presets and the To, CC and
        ' BCC email presets.
        Dim prefix_list As ArrayList = prefix.getPresetList


        Dim prefixed_name As ixlavel.Preset.preset
        cboPrefix0.Items.Clear()
        For Each prefixed_name In prefix_list
            cboPrefix0.Items.Add(prefixed_name.prefixed_name)
        Next

        Dim prefixed_name_email As ixlavel.Preset.preset
        cboToEmailPrefix.Items.Clear()
        For Each prefixed_name_email In prefix_list
            cboToEmailPrefix.Items.Add(prefixed_name_email.prefixed_name)
        Next

        Dim prefixed_namecc As ixlavel.Preset.preset
        cboccPrefix.Items.Clear()
        For Each prefixed_namecc In prefix_list
            cboccPrefix.Items.Add(prefixed_namecc.prefixed_name)
        Next

        Dim prefixed_namedcc As ixlavel.Preset.preset
        cbobccPrefix.Items.Clear()
        For Each prefixed_namedcc In prefix_list
            cbobccPrefix.Items.Add(prefixed_namedcc.prefixed_name)
        Next
    End Sub

    Private Sub cboToEmailPrefix_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboToEmailPrefix.SelectedIndexChanged
        If cboToEmailPrefix.Text <> "" Then
            Dim prefix_set As ixlavel.Preset.preset
            ' The preset is found by its name: the displayed text is first turned into an id and
            ' then into the full preset.
            prefix_set = prefix.getPreset(prefix.getPreset_address_id(cboToEmailPrefix.Text))

            Dim prefixAddresses = prefix_set.prefixed_emails.Split(";")
            Dim address As String

            For Each address In prefixAddresses
                ' Preset addresses have no customer, so Customer and customeruuid are empty
                ' strings.
                toEmailDT.Rows.Add(address, "", "")
            Next

            gvToEmail.RefreshData()

        End If
    End Sub

    Private Sub cboPrefix0_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPrefix0.SelectedIndexChanged
        If cboPrefix0.Text <> "" Then
            Dim prefix_set As ixlavel.Preset.preset
            prefix_set = prefix.getPreset(prefix.getPreset_address_id(cboPrefix0.Text))
            ' This replaces the phone box text rather than appending to it, unlike the email
            ' presets, which add rows.
            txtPhones.Text = (prefix_set.prefixed_phones)
        End If
    End Sub
    Private Sub cboccPrefix_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboccPrefix.SelectedIndexChanged
        If cboccPrefix.Text <> "" Then
            Dim prefix_set As ixlavel.Preset.preset
            prefix_set = prefix.getPreset(prefix.getPreset_address_id(cboccPrefix.Text))
            Dim prefixAddresses = prefix_set.prefixed_emails.Split(";")
            Dim address As String

            For Each address In prefixAddresses
                ' CC and BCC tables have a single column, so each address is added as a one-value
                ' row.
                ccEmailDT.Rows.Add(address)
            Next

            gv_cc.RefreshData()

        End If
    End Sub
    Private Sub cbobccPrefix_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbobccPrefix.SelectedIndexChanged
        If cbobccPrefix.Text <> "" Then
            Dim prefix_set As ixlavel.Preset.preset
            prefix_set = prefix.getPreset(prefix.getPreset_address_id(cbobccPrefix.Text))
            Dim prefixAddresses = prefix_set.prefixed_emails.Split(";")
            Dim address As String

            For Each address In prefixAddresses
                bccEmailDT.Rows.Add(address)
            Next

            gv_bcc.RefreshData()

        End If
    End Sub
    ''' <summary>
    ''' Runs on the sendingSMS thread; the return value is discarded there, so progress is reported
    ''' through the ttlsent field instead.
    ''' </summary>
    Function sendSMS(ByVal phone_str As String, ByVal msg As String, ByVal campaign_uuid As String, ByVal campaign_txt As String, characterType As String) As Integer
        Dim a As Integer = 0
        ttlsent = 0

        ' A "%" marks merge fields, so each number needs its own merged text and its own send.
        If msg.Contains("%") Then
            Dim phone_arr As Array = phone_no_to_arr(phone_str)
            Dim phone As String
            Dim custuuid As String

            For Each phone In phone_arr
                a += 1
                ' The customer is looked up by phone so that messageMerge can fill that customer's
                ' fields into the text.
                custuuid = contact_dll.getCustuuid_viaPhone(phone)
                Dim newmsg As String


                newmsg = contact_dll.messageMerge(msg, custuuid)


                ismscls.SendSMS(campaign_uuid, phone, custuuid, newmsg, campaign_txt, characterType, False, DateTime.MinValue, 0, WELSALIXAdmin3x.variSMSUserAgreement)
                ' Updated after each send so the timer shows progress while the loop runs.
                ttlsent = a

            Next
        Else
            Dim phone_arr As Array = phone_no_to_arr(phone_str)
            Dim phone As String
            Dim custuuid As String
            Dim phone_str2 As String = ""

            For Each phone In phone_arr


                ' Numbers are joined with ";" into phone_str2, which is reset after each send.
                If phone_str2 = "" Then
                    phone_str2 = phone
                Else
                    phone_str2 = phone_str2 + ";" + phone
                End If

                custuuid = contact_dll.getCustuuid_viaPhone(phone)

                a += 1

                ' a is reset to 0 after each send, so it reaches 1 on every number and each number
                ' goes out in its own call; with three numbers there are three sends and ttlsent
                ' ends at 3.
                If a = 1 Then
                    ismscls.SendSMS(campaign_uuid, phone_str2, custuuid, msg, campaign_txt, characterType, False, DateTime.MinValue, 0, WELSALIXAdmin3x.variSMSUserAgreement)
                    ttlsent = ttlsent + a

                    phone_str2 = ""
                    a = 0


                End If

            Next
            ' After the loop a is always 0 here, so this line leaves the count from the loop
            ' unchanged.
            ttlsent = ttlsent + a

        End If

        Return ttlsent
    End Function
    Private Sub btnIsms_Click(sender As Object, e As EventArgs) Handles btnIsms.Click
        Dim subtext As String

        MsgBox("Please be patient while sending SMS, this may take a long time if the destination numbers are many.")
        ' The editor HTML is made into plain text: each of the three <br> spellings becomes a line
        ' break, then all remaining tags are removed.
        subtext = HtmlEditor1.WebBrowser1.Document.Body.innerhtml
        subtext = Replace(subtext, "<br/>", vbCrLf)
        subtext = Replace(subtext, "<br />", vbCrLf)
        subtext = Replace(subtext, "<br>", vbCrLf)

        ' The lazy pattern removes each tag on its own; for example, "Hi<br>there<b>!</b>" becomes
        ' "Hi", a line break and "there!".
        Dim message As String = If(subtext Is Nothing, "", Regex.Replace(subtext, "<(.|\n)*?>", ""))

        If message = "" Then
            MsgBox("Message is empty")
            Exit Sub
        End If

        If txtPhones.Text = "" Then
            MsgBox("Phone numbers is empty")
            Exit Sub
        End If

        ' The campaign is created and sent only when chkInvalidChar returns True; otherwise the
        ' click does nothing more.
        If ismscls.chkInvalidChar(message) Then

            Dim campaignuuid As String
            Dim campaign_txt As String = ""

            ' The campaign type is "1" by default and "2" when the message contains Unicode text,
            ' and it is passed on to every SendSMS call.
            campaign_txt = "1"

            If Isms.IsUnicode(message) = True Then
                campaign_txt = "2"
            End If

            Dim phone_str As String
            phone_str = txtPhones.Text

            Dim smsSender As String = ""
            ' The sender label follows whichever gateway flag is on, checked in this order; if
            ' neither flag is set it stays empty.
            If WELSALIXAdmin3x.varuseISMS Then
                smsSender = "isms.com.my"
            ElseIf WELSALIXAdmin3x.varuseXpressWaiterApp Then
                smsSender = "XW Gateway"
            End If

            ' The campaign is recorded first so that its id can tag every message the thread
            ' sends.
            campaignuuid = ismscls.insertCampaign(txtSubject.Text, phone_str, message, campaign_txt, smsSender, "", "", False, DateTime.MinValue, 0, "")
            Dim custuuid As String = ""


            lblSMSSent.Text = "Sending SMS"

            ' Sending runs on a worker thread so the form keeps responding; the local values are
            ' captured in the lambda, but txtSubject.Text is read by the thread itself.
            sendingSMS = New System.Threading.Thread(Sub() sendSMS(phone_str, message, campaignuuid, Me.txtSubject.Text, campaign_txt))
            sendingSMS.Start()

            ' The timer watches the thread and finishes the UI once it ends.
            tmSent.Enabled = True

        End If


    End Sub

    ''' <summary>
    ''' Removes formatting characters and splits the numbers; for example, "+1 (23) 4-5, 67" becomes
    ''' "12345;67" and then the two entries "12345" and "67". Empty entries from doubled or trailing
    ''' separators are kept.
    ''' </summary>
    Private Function phone_no_to_arr(ByVal str As String) As Array
        str = str.Replace(",", ";")
        str = str.Replace(" ", "")
        str = str.Replace("-", "")
        str = str.Replace("(", "")
        str = str.Replace(")", "")
        str = str.Replace("+", "")

        Dim phoneArr As Array = Split(str, ";")
        Return phoneArr
    End Function

    Private Delegate Function GetInnerHTMLCallBack() As String

    ''' <summary>
    ''' Can be called from any thread: off the UI thread it calls itself through Invoke so the
    ''' browser document is read on the thread that owns it.
    ''' </summary>
    Private Function GetInnerHTML() As String
        If Me.HtmlEditor1.InvokeRequired Then
            Dim d As New GetInnerHTMLCallBack(AddressOf GetInnerHTML)
            Return CStr(Me.HtmlEditor1.Invoke(d))
        Else

            ' A null body HTML is returned as an empty string so callers can use the result as
            ' text.
            If HtmlEditor1.WebBrowser1.Document.Body.innerhtml Is Nothing Then
                Return ""
            End If
            Return HtmlEditor1.WebBrowser1.Document.Body.innerhtml

        End If

    End Function

    Private Sub btnEmail_Click(sender As Object, e As EventArgs) Handles btnEmail.Click

        ttlsent = 0

        Dim email_cc As String = ""
        Dim email_bcc As String = ""

        For i As Integer = 0 To ccEmailDT.Rows.Count - 1
            If email_cc = "" Then
                email_cc = ccEmailDT.Rows(i)("Email Address")
            Else
                email_cc += ";" & ccEmailDT.Rows(i)("Email Address")
            End If

        Next

        For i As Integer = 0 To bccEmailDT.Rows.Count - 1
            If email_bcc = "" Then
                email_bcc = bccEmailDT.Rows(i)("Email Address")
            Else
                email_bcc += ";" & bccEmailDT.Rows(i)("Email Address")
            End If
        Next


        ' Only the To list is required; the CC and BCC strings may stay empty.
        If toEmailDT.Rows.Count <= 0 Then
            MsgBox("No destination email set, please add some destination email.")
            Exit Sub
        End If

        Dim email_to As String = ""
        For i As Integer = 0 To toEmailDT.Rows.Count - 1

            If email_to = "" Then
                email_to = toEmailDT.Rows(i)("Email Address")
            Else
                email_to += ";" & toEmailDT.Rows(i)("Email Address")
            End If

        Next

        Dim email_obj As New ixlavel.Email.email_content
        email_obj.receiver_semicolon = email_to
        email_obj.cc = email_cc
        email_obj.bcc = email_bcc
        email_obj.attachment1 = txtAttachment1.Text
        email_obj.attachment2 = txtAttachment2.Text
        email_obj.attachment3 = txtAttachment3.Text
        email_obj.attachment4 = txtAttachment4.Text
        email_obj.subject = txtSubject.Text
        ' Called on the UI thread here, so GetInnerHTML reads the editor directly.
        email_obj.innerHTML = GetInnerHTML()


        If smtpDT.Rows.Count = 0 Then
            MsgBox("No SMTP account found.")
            Exit Sub
        End If

        Dim dRows() As DataRow
        ' Finds the SMTP row for the account chosen in the combo box.
        dRows = smtpDT.Select("smtpuuid='" & cboSMTP.SelectedValue & "'")

        ' When no row matches the selection, the overload without SMTP details is used; otherwise
        ' the row's host, port, user, password and SSL flag are passed.
        If dRows.Count = 0 Then
            Dim lzcmd As SqlClient.SqlCommand
            lzcmd = DB.getlzcmd

            sendingEmail = New System.Threading.Thread(Sub() ttlsent = email_cls.sendEmail(email_obj, lzcmd, True))
            sendingEmail.Start()

        Else
            Dim datarow As DataRow
            datarow = dRows(0)

            Dim smtphost As String = datarow("smtphost").ToString.Trim
            Dim smtpport As String = datarow("smtpport").ToString.Trim
            Dim smtpusername As String = datarow("username").ToString.Trim
            Dim smtppassword As String = datarow("password").ToString.Trim
            Dim smtpssl As Boolean

            ' SSL is on only when the stored value trims to "1"; any other value leaves it False.
            If datarow("ssl").ToString.Trim = "1" Then
                smtpssl = True
            End If

            Dim lzcmd As SqlClient.SqlCommand
            lzcmd = DB.getlzcmd

            sendingEmail = New System.Threading.Thread(Sub() ttlsent = email_cls.sendEmail(smtphost, smtpusername, smtppassword, smtpport, smtpssl, email_obj, lzcmd, True))
            sendingEmail.Start()

        End If

        ' The button stays disabled until tmSent_Tick sees the email thread end, which prevents a
        ' second send from starting over the first.
        tmSent.Enabled = True
        btnEmail.Enabled = False
    End Sub


    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        If WELSALIXAdmin3x.variSMSusername <> "" Then
            txtiSMSCredit.Text = ismscls.getBalance(WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword) & _
            " [" & ismscls.getExpiry(WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword) & "]"
        End If
    End Sub


    Private Sub btnClearAttach1_Click(sender As Object, e As EventArgs) Handles btnClearAttach1.Click
        txtAttachment1.Text = ""
    End Sub

    Private Sub btnClearAttach2_Click(sender As Object, e As EventArgs) Handles btnClearAttach2.Click
        txtAttachment2.Text = ""
    End Sub

    Private Sub btnClearAttach3_Click(sender As Object, e As EventArgs) Handles btnClearAttach3.Click
        txtAttachment3.Text = ""
    End Sub

    Private Sub btnClearAttach4_Click(sender As Object, e As EventArgs) Handles btnClearAttach4.Click
        txtAttachment4.Text = ""
    End Sub

    Private Sub btnAddAttach1_Click(sender As Object, e As EventArgs) Handles btnAddAttach1.Click
        OpenFileDialog1.ShowDialog()
        ' The attachment box is set only when the dialog holds a file name.
        If OpenFileDialog1.FileName <> "" Then
            txtAttachment1.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnAddAttach2_Click(sender As Object, e As EventArgs) Handles btnAddAttach2.Click
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            txtAttachment2.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnAddAttach3_Click(sender As Object, e As EventArgs) Handles btnAddAttach3.Click
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            txtAttachment3.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnAddAttach4_Click(sender As Object, e As EventArgs) Handles btnAddAttach4.Click
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            txtAttachment4.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Also run by tmSent_Tick after an SMS run whose balance changed, to clear the form for the
    ''' next message.
    ''' </summary>
    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        txtPhones.Text = ""
        toEmailDT.Clear()
        gvToEmail.RefreshData()

        ccEmailDT.Clear()
        gv_cc.RefreshData()

        bccEmailDT.Clear()
        gv_bcc.RefreshData()

        txtSubject.Text = ""

        Dim defaultStr = ("<HTML><BODY contentEditable='true'></BODY></HTML>")

        HtmlEditor1.HTMLText = defaultStr

    End Sub

    Private Sub tmSent_Tick(sender As Object, e As EventArgs) Handles tmSent.Tick
        ' Static locals persist between ticks and are shared by the email and SMS branches, so the
        ' dot animation counts across both.
        Static tmcount As Integer = 0
        Static blinktext As String = "."
        Static with_thread As Boolean = False
        Static email_with_thread As Boolean = False

        Dim email As DataRow


        If sendingEmail IsNot Nothing Then
            If sendingEmail.IsAlive Then
                email_with_thread = True
                tmcount += 1
                blinktext = blinktext + "."
                ' The dot string grows by one dot on each tick and goes back to a single dot once
                ' tmcount reaches 6.
                If tmcount = 6 Then
                    tmcount = 0
                    blinktext = "."
                End If
                lblSMSSent.Text = ttlsent & " sent" & blinktext
            Else
                ' email_with_thread ensures that this completion code runs once per send, on the
                ' first tick after the thread ends.
                If email_with_thread Then
                    'Finished sending email
                    lblSMSSent.Text = ""

                    btnEmail.Enabled = True


                    email_with_thread = False
                    tmSent.Enabled = False

                    ' The new send is added only to the local history table so the grid shows it
                    ' without a new query; email_hist_uuid stays empty in this row.
                    email = emailHistDT.NewRow

                    email("subject") = txtSubject.Text
                    ' Shows the first To address and the To row count, which matches the First
                    ' Email and Sent columns.
                    email("toemail") = toEmailDT.Rows(0)(0)
                    email("cnt_emailaddress") = toEmailDT.Rows.Count
                    email("date_sent") = Now.ToString("yyyy-MMM-dd HH:mm:ss")
                    emailHistDT.Rows.Add(email)

                    MsgBox(ttlsent & " Messages Sent")
                End If

            End If

        End If


        If sendingSMS IsNot Nothing Then
            If sendingSMS.IsAlive Then
                with_thread = True
                tmcount += 1
                blinktext = blinktext + "."
                If tmcount = 6 Then
                    tmcount = 0
                    blinktext = "."
                End If
                lblSMSSent.Text = ttlsent & " sent" & blinktext
            Else
                If with_thread Then
                    'Finished sending sms
                    If ismscls.getBalance(WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword) = balance Then
                        tmSent.Enabled = False
                        MsgBox("Message Failed to send")
                    Else
                        txtiSMSCredit.Text = ismscls.getBalance(WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword)
                        lblSMSSent.Text = "0 sent"


                        btnIsms.Enabled = True
                        btnReset.PerformClick()

                    End If


                    btnIsms.Enabled = True


                    with_thread = False
                    tmSent.Enabled = False

                    MsgBox("All Messages Sent")
                End If

            End If

        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim subtext As String


        subtext = GetInnerHTML()
        ' Matches only the exact form <img src="..."> with double quotes and no other attributes,
        ' which is the form btnInsertImage writes, and shows each src value in turn.
        Dim match As Match = Regex.Match(subtext, "<img src=""(.*?)"">", RegexOptions.IgnoreCase)

        If match.Success Then
            ' Get src attribute value.
            Dim v As String = match.Groups(1).Value
            MsgBox(v)

            Dim find As Boolean = True

            Do
                match = match.NextMatch
                If match.Success Then
                    MsgBox(match.Groups(1).Value)
                Else
                    find = False
                End If

            Loop Until find = False
        End If

    End Sub

    Private Sub SettingToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles SettingToolStripMenuItem1.Click
        Dim nodeText As String
        ' The default form instance is disposed and shown again so that it opens new with the
        ' Email SMTP node selected; any exception in this step is caught and ignored.
        frmSetting3x.Dispose()

        Try
            frmSetting3x.Show()
            nodeText = "Email SMTP"
            Dim node As DevExpress.XtraTreeList.Nodes.TreeListNode = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", nodeText)
            If Not node Is Nothing Then
                frmSetting3x.SettingList.FocusedNode = node
                frmSetting3x.SMTPSetup()
            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub EmailToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EmailToolStripMenuItem.Click
        ' The SMS settings dialog stays closed while the expired flag is set.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        frmiSMSSetting.ShowDialog()
    End Sub
    Private Sub MailMergeHelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MailMergeHelpToolStripMenuItem.Click
        frmInfoBox.wbInfo.DocumentText = "<html><style>table {border-collapse: collapse;} table, td, th {border: 1px solid black;padding:5px;}</style><h1>SMS Merge</h1><table><tr><td style='background-color:#AAD4FF'>%phoneno%</td><td>replace with mobile phone number from database</td></tr><tr><td style='background-color:#AAD4FF'>%name%</td><td>replace with custome name from database</td></tr><tr><td style='background-color:#AAD4FF'>%string1%</td><td>replace with string1 from custom field</td></tr><tr><td style='background-color:#AAD4FF'>%string2%</td><td>replace with string2 from custom field</td></tr><tr><td style='background-color:#AAD4FF'>%string3%</td><td>replace with string3 from custom field</td></tr><tr><td style='background-color:#AAD4FF'>%string4%</td><td>replace with string4 from custom field</td></tr><tr><td style='background-color:#AAD4FF'>%string5%</td><td>replace with string5 from custom field</td></tr></table></html>"
        frmInfoBox.ShowDialog()
    End Sub

    Private Sub btnSearchCustomer_Click(sender As Object, e As EventArgs) Handles btnSearchCustomer.Click
        frmSearchCustomer3x.ShowDialog()

        If frmSearchCustomer3x.gvCustomer.SelectedRowsCount > 0 Then

            Dim customerArray() As Integer
            customerArray = frmSearchCustomer3x.gvCustomer.GetSelectedRows

            Dim selectedindex As Integer
            Dim rowView As DataRowView
            Dim newRow As DataRow
            Dim y As Integer
            ' GetSelectedRows gives row handles, and each one is read from the search grid and
            ' added as a To row with its email, company name and customer id.
            For y = 0 To customerArray.Length - 1

                selectedindex = customerArray(y)
                rowView = frmSearchCustomer3x.gvCustomer.GetRow(selectedindex)
                newRow = toEmailDT.NewRow
                newRow("Email Address") = rowView("email")
                newRow("Customer") = rowView("comname")
                newRow("customeruuid") = rowView("customeruuid")
                toEmailDT.Rows.Add(newRow)

            Next


            gcToEmail.RefreshDataSource()
            gvToEmail.RefreshData()

        End If


    End Sub

    Private Sub NewPresetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewPresetToolStripMenuItem.Click
        frmPresetAddress.ShowDialog()
    End Sub

    Public Sub emailString(ByVal emailstr As String)

        If toEmailDT.Rows.Count = 0 Then
            toEmailDT.Columns.Clear()
            toEmailDT.Columns.Add("Email Address")
            toEmailDT.Columns.Add("Customer")
            toEmailDT.Columns.Add("customeruuid")

        End If

        If emailstr <> "" Then

            Dim prefixAddresses = emailstr.Split(";")
            Dim address As String


            Dim newRow As DataRow
            For Each address In prefixAddresses
                newRow = toEmailDT.NewRow
                newRow("Email Address") = address
                newRow("Customer") = ""
                newRow("customeruuid") = ""
                toEmailDT.Rows.Add(newRow)
            Next

            gvToEmail.RefreshData()
        End If
    End Sub


    Private Sub cboReportDay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboReportDay.SelectedIndexChanged

        Dim clsrpt As New clsReport
        ' The chosen range name is turned by getRange into From and To dates that fill both date
        ' pickers.
        Dim rptDate As clsReport.reportDate = clsrpt.getRange(cboReportDay.Text)
        dtpFrom.Value = rptDate.dtFrom
        dtpTo.Value = rptDate.dtTo

    End Sub

    Private Sub btnGetReport_Click(sender As Object, e As EventArgs) Handles btnGetReport.Click

        ' The prepare dialog receives the same dates and is shown before getReport runs, so its
        ' work is finished before the report HTML is built.
        frmReportPrepare.dateFrom = dtpFrom.Value
        frmReportPrepare.dateTo = dtpTo.Value

        frmReportPrepare.ShowDialog()

        Dim clsrpt As New clsReport
        Dim reportstr As String = clsrpt.getReport(cboReport.Text, dtpFrom.Value.ToString("yyyy-MMM-dd HH:mm:ss"), dtpTo.Value.ToString("yyyy-MMM-dd HH:mm:ss"))

        ' The report HTML is appended to the current editor content rather than replacing it.
        HtmlEditor1.HTMLText = HtmlEditor1.HTMLText & reportstr

    End Sub

    Private Sub btnInsertImage_Click(sender As Object, e As EventArgs) Handles btnInsertImage.Click
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then

            ' Inserts the chosen local file path as an image tag at the end of the body, in the
            ' form that the Button1 pattern reads back.
            HtmlEditor1.WebBrowser1.Document.Body.InnerHtml = HtmlEditor1.WebBrowser1.Document.Body.InnerHtml & "<img src=""" & OpenFileDialog1.FileName & """>"
        End If
    End Sub
End Class
