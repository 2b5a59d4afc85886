' Lets an administrator edit the scheduled report email and SMS settings held in WELSALIXAdmin3x,
' and send the selected reports by email on demand. Load fills the SMTP, recipient and SMS
' credential controls. Shown fills the schedule controls and two DevExpress grids whose check
' columns mirror comma-separated report lists, and Save reads every control and both grids back
' into WELSALIXAdmin3x and hands them to saveSetting_Adhoc. The send button renders each report
' named in the saved email list, either from an RDL template through the ReportingCloud Viewer or
' through the shared report printer object, and mails it over SMTP with an optional CSV
' attachment. It then calls autoEmailVendorReport to mail a per-vendor report to every vendor
' contact that has an email. Sending reads the saved settings rather than unsaved edits on screen,
' except for the day combo, which picks the date range.
Imports DevExpress.XtraEditors
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports Microsoft.VisualBasic.CompilerServices
Imports WinSCP
Imports System.IO
Imports ReportingCloud.Viewer

Public Class frmPosSettingEmailSMS
    ''' <summary>
    ''' Created in the Load handler only when an SMS username is saved, so it stays Nothing
    ''' otherwise.
    ''' </summary>
    Dim ismscls3x As Isms
    ''' <summary>
    ''' Created in Load only when a username for this text service is saved, and used there once to
    ''' fetch the credit balance shown in txtVTCredit.
    ''' </summary>
    Dim vtcls As ixlavel.vocotext

    ''' <summary>
    ''' Runs after Load, once the form is visible, and fills the schedule controls and both report
    ''' grids from WELSALIXAdmin3x. The grids are rebuilt from fixed name arrays each time, so a
    ''' report name stored in the settings but absent from these arrays is never shown and is
    ''' dropped on the next Save, which rebuilds the lists from grid rows only.
    ''' </summary>
    Private Sub frmPosSettingPettyCash_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' The day combo sets the schedule frequency and also, in btnSendNow and
        ' autoEmailVendorReport, chooses between today's and yesterday's range.
        cboEmailDay.Text = WELSALIXAdmin3x.varEmailDay
        nuEmailHour.Value = WELSALIXAdmin3x.varEmailHour
        nuEmailMinute.Value = WELSALIXAdmin3x.varEmailMinute
        cboEmailAMPM.Text = WELSALIXAdmin3x.varEmailAMPM
        ' Backing table for the main grid: one row per known report, with a Schedule (email) flag
        ' and a Local flag.
        Dim dt As New DataTable

        dt.Columns.Add("Report")
        dt.Columns.Add("Send", GetType(Boolean))
        dt.Columns.Add("Local", GetType(Boolean))
        ' Order here is the grid row order, and Save joins checked names in this same order. Each
        ' entry must equal a stored name and a Case label in btnSendNow exactly, because all
        ' matching is plain string equality.
        Dim arr() As String = { _
            "Category", _
            "Item", _
            "Profit", _
            "Customer", _
            "Payment Type", _
            "Service By", _
            "Service By Detail", _
            "Opened By", _
            "Voided", _
            "Service By Category", _
            "Items By Category", _
            "Hourly Item Sales", _
            "Z-Report", _
            "Receipt Details with Remark", _
            "Item Sales", _
            "Hourly Report", _
            "Petty Cash Details", _
            "Stock Reorder/Max Level", _
            "Opening And Closing Stock Balance", _
            "Profit And Cost Of On Hand Items" _
        }
        ' Split of an empty setting gives a one-element array holding an empty string, which
        ' matches no report name, so every box starts unchecked. Example: "Item,Z-Report" checks
        ' Send on just those two rows.
        Dim arrEmailReport() As String = Split(WELSALIXAdmin3x.varEmailReport, ",")
        Dim arrLocalReport() As String = Split(WELSALIXAdmin3x.varLocalReport, ",")
        For Each itm As String In arr
            Dim sendstat As Boolean = False
            ' Contains here is the LINQ array extension with the default string comparer, an exact
            ' case-sensitive match, so a stored name with a stray space after its comma would not
            ' match.
            If arrEmailReport.Contains(itm) Then
                sendstat = True
            End If
            Dim localstat As Boolean = False
            If arrLocalReport.Contains(itm) Then
                localstat = True
            End If

            ' The String array turns the Booleans into "True" or "False"; the DataTable converts
            ' them back into its Boolean columns when the row is added.
            Dim rowItm As String() = New String() {itm, sendstat, localstat}
            dt.Rows.Add(rowItm)

        Next

        ' Binding the DefaultView lets the grid edit these rows in place, and Save later reads
        ' them back through GetDataRow.
        gcEmailReport.DataSource = dt.DefaultView
        gcEmailReport.RefreshDataSource()
        gvEmailReport.RefreshData()

        ' Report names are read-only and only the two check columns can be edited, which keeps
        ' each row's name valid for matching in btnSendNow.
        gvEmailReport.Columns("Report").Width = 200
        gvEmailReport.Columns("Report").Caption = "Report"
        gvEmailReport.Columns("Report").OptionsFilter.AutoFilterCondition = Columns.AutoFilterCondition.Contains
        gvEmailReport.Columns("Report").OptionsColumn.AllowEdit = False
        gvEmailReport.Columns("Send").Width = 60
        gvEmailReport.Columns("Send").Caption = "Schedule"
        gvEmailReport.Columns("Send").OptionsFilter.AutoFilterCondition = Columns.AutoFilterCondition.Contains
        gvEmailReport.Columns("Send").OptionsColumn.AllowEdit = True
        gvEmailReport.Columns("Local").Width = 40
        gvEmailReport.Columns("Local").Caption = "Local"
        gvEmailReport.Columns("Local").OptionsFilter.AutoFilterCondition = Columns.AutoFilterCondition.Contains
        gvEmailReport.Columns("Local").OptionsColumn.AllowEdit = True

        cboEmailWeek.Text = WELSALIXAdmin3x.varEmailWeek
        cboEmailDate.Text = WELSALIXAdmin3x.varEmailDate

        ' The dialog's SelectedPath is what holds the local path: txtPath only displays it, and
        ' Save stores SelectedPath rather than the text box.
        saveFolderDlg.SelectedPath = WELSALIXAdmin3x.varLocalReportPath
        txtPath.Text = saveFolderDlg.SelectedPath

        ' Loaded here with the schedule; Save writes the same four flags back, with
        ' chkSendToAllVendors going into varEmailVendorReportAll.
        chkSendLastWeekReport.Checked = WELSALIXAdmin3x.varSendLastWeekReport
        chkSendLastMonthReport.Checked = WELSALIXAdmin3x.varSendLastMonthReport
        chkEmailReportAttachCSV.Checked = WELSALIXAdmin3x.varEmailReportAttachCSV
        chkSendToAllVendors.Checked = WELSALIXAdmin3x.varEmailVendorReportAll

        ' Second grid, built the same way, for reports sent per vendor by autoEmailVendorReport;
        ' it has no Local column.
        Dim dt_vendor As New DataTable

        dt_vendor.Columns.Add("Report")
        dt_vendor.Columns.Add("Send", GetType(Boolean))
        ' This name must equal the Case label in autoEmailVendorReport exactly.
        Dim arr_vendorReport() As String = { _
            "Vendor Item Sales Report"
        }

        ' Same split-and-match rule as the main list: an empty setting leaves the row unchecked.
        Dim arrEmailVendorReport() As String = Split(WELSALIXAdmin3x.varEmailVendorReport, ",")

        For Each itm As String In arr_vendorReport
            Dim sendstat As Boolean = False
            If arrEmailVendorReport.Contains(itm) Then
                sendstat = True
            End If

            Dim rowItm As String() = New String() {itm, sendstat}
            dt_vendor.Rows.Add(rowItm)
        Next

        gcEmailVendorReport.DataSource = dt_vendor.DefaultView
        gcEmailVendorReport.RefreshDataSource()
        gvEmailVendorReport.RefreshData()

        gvEmailVendorReport.Columns("Report").Width = 200
        gvEmailVendorReport.Columns("Report").Caption = "Report"
        gvEmailVendorReport.Columns("Report").OptionsFilter.AutoFilterCondition = Columns.AutoFilterCondition.Contains
        gvEmailVendorReport.Columns("Report").OptionsColumn.AllowEdit = False
        gvEmailVendorReport.Columns("Send").Width = 60
        gvEmailVendorReport.Columns("Send").Caption = "Schedule"
        gvEmailVendorReport.Columns("Send").OptionsFilter.AutoFilterCondition = Columns.AutoFilterCondition.Contains
        gvEmailVendorReport.Columns("Send").OptionsColumn.AllowEdit = True

    End Sub

    ''' <summary>
    ''' Writes every control on the form back into WELSALIXAdmin3x, then persists the whole set with
    ''' one saveSetting_Adhoc call and confirms with a message box. Grid flags become
    ''' comma-separated names in grid row order, and an empty selection stores an empty string.
    ''' </summary>
    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) Handles tsBtnSave.Click

        ' Commits a check box still in edit mode; without this, the last click before Save may not
        ' yet be in the DataRow and would be lost.
        gvEmailReport.CloseEditor()
        gvEmailVendorReport.CloseEditor()

        Dim emailReports As String = ""
        Dim vendorReports As String
        Dim localReports As String = ""
        ' Walks the view's rows by index up to RowCount, so only rows currently visible in the
        ' view are collected; an active auto-filter on a column limits what is saved.
        For i As Integer = 0 To gvEmailReport.RowCount - 1
            ' Example: Send checked on Item and Z-Report gives "Item,Z-Report". The comma is only
            ' added before the second and later names, so there is never a leading comma.
            If gvEmailReport.GetDataRow(i).Item("Send") = True Then
                If emailReports = "" Then
                    emailReports = gvEmailReport.GetDataRow(i).Item("Report").ToString
                Else
                    emailReports = emailReports & "," & gvEmailReport.GetDataRow(i).Item("Report").ToString
                End If
            End If

            ' Local flags are joined the same way into a separate list, independent of Send.
            If gvEmailReport.GetDataRow(i).Item("Local") = True Then
                If localReports = "" Then
                    localReports = gvEmailReport.GetDataRow(i).Item("Report").ToString
                Else
                    localReports = localReports & "," & gvEmailReport.GetDataRow(i).Item("Report").ToString
                End If
            End If
        Next

        WELSALIXAdmin3x.varEmailDay = cboEmailDay.Text.ToString
        ' Spinner values are stored as text; autoEmailVendorReport turns them back into integers
        ' with Val.
        WELSALIXAdmin3x.varEmailHour = nuEmailHour.Value.ToString
        WELSALIXAdmin3x.varEmailMinute = nuEmailMinute.Value.ToString
        WELSALIXAdmin3x.varEmailAMPM = cboEmailAMPM.Text.ToString
        WELSALIXAdmin3x.varEmailReport = emailReports
        WELSALIXAdmin3x.varEmailWeek = cboEmailWeek.Text.ToString
        WELSALIXAdmin3x.varEmailDate = cboEmailDate.Text.ToString
        WELSALIXAdmin3x.varLocalReport = localReports

        ' The text service username, password and destination are stored exactly as typed.
        WELSALIXAdmin3x.varVTusername = txtVTun.Text
        WELSALIXAdmin3x.varVTpassword = txtVTpwd.Text
        WELSALIXAdmin3x.varVTdest = txtVTdest.Text

        ' Check states are stored here as "True"/"False" strings, while Load assigns the stored
        ' value straight back to Checked.
        WELSALIXAdmin3x.varSMTPSSL = chkSMTPSSL.Checked.ToString
        WELSALIXAdmin3x.varSMTPHost = txtSMTPHost.Text
        WELSALIXAdmin3x.varSMTPPort = txtSMTPPort.Text
        WELSALIXAdmin3x.varSMTPUsername = txtSMTPUsername.Text
        WELSALIXAdmin3x.varSMTPPassword = txtSMTPPassword.Text
        ' Recipient, Cc and Bcc strings are stored as typed; the send code passes them unchanged
        ' into each email's content.
        WELSALIXAdmin3x.varEmailReportSendTo = txtEmailSendTo.Text
        WELSALIXAdmin3x.varEmailCc = txtEmailCc.Text.ToString
        WELSALIXAdmin3x.varEmailBcc = txtEmailBcc.Text.ToString
        WELSALIXAdmin3x.varGeneratePDFReport = chkGeneratePDFReport.Checked.ToString


        ' Only btnPath_Click changes SelectedPath, so cancelling that dialog keeps the earlier
        ' path.
        WELSALIXAdmin3x.varLocalReportPath = saveFolderDlg.SelectedPath
        WELSALIXAdmin3x.varEmailWithCAEmail = chkEmailWithCAEmail.Checked

        WELSALIXAdmin3x.varSendLastWeekReport = chkSendLastWeekReport.Checked
        WELSALIXAdmin3x.varSendLastMonthReport = chkSendLastMonthReport.Checked
        WELSALIXAdmin3x.varEmailReportAttachCSV = chkEmailReportAttachCSV.Checked

        vendorReports = ""
        ' Vendor grid rows are joined like the email list above, e.g. "Vendor Item Sales Report"
        ' when its box is checked.
        For i As Integer = 0 To gvEmailVendorReport.RowCount - 1
            If gvEmailVendorReport.GetDataRow(i).Item("Send") = True Then
                If vendorReports = "" Then
                    vendorReports = gvEmailVendorReport.GetDataRow(i).Item("Report").ToString
                Else
                    vendorReports = vendorReports & "," & gvEmailVendorReport.GetDataRow(i).Item("Report").ToString
                End If
            End If
        Next
        WELSALIXAdmin3x.varEmailVendorReport = vendorReports

        WELSALIXAdmin3x.varEmailVendorReportAll = chkSendToAllVendors.Checked

        ' Called only after every field above has been assigned, so one save writes the complete
        ' set.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)

        MsgBox("Setting saved")

    End Sub

    ''' <summary>
    ''' Runs before Shown. It applies the TopMost setting and fills the SMS, SMTP and recipient
    ''' controls, which Shown does not touch.
    ''' </summary>
    Private Sub frmReceiptConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Appends the result of setVersionName to the caption set in the designer.
        Me.Text = Me.Text + setVersionName(Me.Text)

        ' The SMS helper is built only when a username exists; its constructor takes the
        ' WELSALIX3x object with its admin, company and branch ids plus the SMS credentials from
        ' the shared settings.
        If Not WELSALIXAdmin3x.variSMSusername = "" Then
            ismscls3x = New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, _
                                 WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, _
                                 sqlceloc, sqlServerloc, _
                                 WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)
        End If
        ' The balance lookup runs at load time only when a username is saved; otherwise
        ' txtVTCredit keeps its designer value.
        If Not WELSALIXAdmin3x.varVTusername = "" Then
            vtcls = New ixlavel.vocotext()
            txtVTCredit.Text = vtcls.getBalance(WELSALIXAdmin3x.varVTusername, WELSALIXAdmin3x.varVTpassword)
        End If

        txtVTun.Text = WELSALIXAdmin3x.varVTusername
        txtVTpwd.Text = WELSALIXAdmin3x.varVTpassword
        txtVTdest.Text = WELSALIXAdmin3x.varVTdest

        ' Stored values are assigned straight to Checked and Text; Save writes them back from
        ' these same controls.
        chkSMTPSSL.Checked = WELSALIXAdmin3x.varSMTPSSL
        txtSMTPHost.Text = WELSALIXAdmin3x.varSMTPHost
        txtSMTPPort.Text = WELSALIXAdmin3x.varSMTPPort
        txtSMTPUsername.Text = WELSALIXAdmin3x.varSMTPUsername
        txtSMTPPassword.Text = WELSALIXAdmin3x.varSMTPPassword
        txtEmailSendTo.Text = WELSALIXAdmin3x.varEmailReportSendTo
        txtEmailCc.Text = WELSALIXAdmin3x.varEmailCc
        txtEmailBcc.Text = WELSALIXAdmin3x.varEmailBcc
        chkGeneratePDFReport.Checked = WELSALIXAdmin3x.varGeneratePDFReport
        chkEmailWithCAEmail.Checked = WELSALIXAdmin3x.varEmailWithCAEmail
    End Sub

    ''' <summary>
    ''' Weekly enables only the week combo, Monthly only the date combo, and any other choice,
    ''' including Yesterday's, disables both. Values left in disabled combos are still saved.
    ''' </summary>
    Private Sub cboEmailDay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboEmailDay.SelectedIndexChanged
        If cboEmailDay.Text = "Weekly" Then
            cboEmailWeek.Enabled = True
            cboEmailDate.Enabled = False
        ElseIf cboEmailDay.Text = "Monthly" Then
            cboEmailWeek.Enabled = False
            cboEmailDate.Enabled = True
        Else
            cboEmailWeek.Enabled = False
            cboEmailDate.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Makes the hour spinner wrap: stepping up from 12 gives 13, which jumps to 1, matching the
    ''' 12-hour clock used with cboEmailAMPM. The string is converted for the comparison, so 13
    ''' matches.
    ''' </summary>
    Private Sub nuEmailHour_ValueChanged(sender As Object, e As EventArgs) Handles nuEmailHour.ValueChanged
        If nuEmailHour.Value = "13" Then
            nuEmailHour.Value = "1"
        End If
    End Sub

    ''' <summary>
    ''' Wraps minutes the same way: one step past 59 gives 0 instead of 60.
    ''' </summary>
    Private Sub nuEmailMinute_ValueChanged(sender As Object, e As EventArgs) Handles nuEmailMinute.ValueChanged
        If nuEmailMinute.Value = "60" Then
            nuEmailMinute.Value = "0"
        End If
    End Sub

    ''' <summary>
    ''' Opens the text service's credit purchase page with the system's default handler.
    ''' </summary>
    Private Sub lbVocoText_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbVocoText.LinkClicked
        System.Diagnostics.Process.Start("http://web.vocotext.com/purchase-vocotext-credit/")
    End Sub

    ''' <summary>
    ''' Sends the saved scheduled reports now, for today's or yesterday's range, to the saved
    ''' recipients. It then runs the vendor report pass and shows a confirmation.
    ''' </summary>
    Private Sub btnSendNow_Click(sender As Object, e As EventArgs) Handles btnSendNow.Click

        ' A logged-in session object is required; the Item Sales case reads its prepaid and
        ' redemption item lists.
        If IsNothing(pos_cls) Then
            MsgBox("Please login to send report.")
            Exit Sub
        End If

        ' The report printer object is shared, created on first use and reused by later calls.
        If IsNothing(reportprinter_dll) Then
            reportprinter_dll = New ixlavel.clsReportPrinter(db_conn, WELSALIX3x, WELSALIXAdmin3x, pettycash3x_dll, _
                                                                     contact_dll, category_dll, db_connlz)
        End If


        Dim defaultAlertType As ixlavel.clsAlert3x.alertType = ixlavel.clsAlert3x.alertType.email_customised

        Dim fr As frmTopMsgBox
        ' With no internet the report loop is skipped entirely, but the vendor pass and the
        ' confirmation below still run; the vendor pass repeats the check itself and returns
        ' early.
        If checkInternet() Then

            Dim category As String = ""
            Dim userpayment As Boolean = False
            Dim dateFrom As clsReport.reportDate
            Dim fromDate As String = ""
            Dim toDate As String = ""

            Dim varComp As String = ""

            Dim qTerminalNo As String = ""
            Dim cm As SqlCommand = getCmd()
            cm.Connection.Open()
            fromDate = ""
            toDate = ""
            Dim report As New clsReport
            ' "Yesterday's" reports yesterday's range; every other day choice, including Weekly
            ' and Monthly, reports today's range when sending manually.
            If cboEmailDay.Text = "Yesterday's" Then
                dateFrom = report.getRange("Yesterday")

            Else
                dateFrom = report.getRange("Today")
            End If
            ' The range is handed to frmReportPrepare before its preparingReport call, so that
            ' call sees the same dates the reports use.
            fromDate = dateFrom.dtFrom
            toDate = dateFrom.dtTo
            frmReportPrepare.dateFrom = fromDate
            frmReportPrepare.dateTo = toDate
            frmReportPrepare.preparingReport()

            Dim headerAddr As String = ""
            Dim addrOrGstNo As String = ""
            ' Example: GST number 123 gives the line "GST No. : 123". With no number this part is
            ' empty, but the trailing newline below is still added.
            If Not WELSALIXAdmin3x.varGSTNo = "" Then
                addrOrGstNo = "GST No. : " + WELSALIXAdmin3x.varGSTNo
            End If

            If WELSALIXAdmin3x.varReportHeaderCustom Then
                Dim headerCustom As String = ""
                If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                    headerCustom = headerCustom + WELSALIXAdmin3x.varReportHeader1 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                    headerCustom = headerCustom + WELSALIXAdmin3x.varReportHeader2 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                    headerCustom = headerCustom + WELSALIXAdmin3x.varReportHeader3 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                    headerCustom = headerCustom + WELSALIXAdmin3x.varReportHeader4 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                    headerCustom = headerCustom + WELSALIXAdmin3x.varReportHeader5 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                    headerCustom = headerCustom + WELSALIXAdmin3x.varReportHeader6 & vbNewLine
                End If
                headerAddr = headerAddr + headerCustom + addrOrGstNo + vbNewLine
            Else
                headerAddr = headerAddr + WELSALIX3x.headeraddr + addrOrGstNo + vbNewLine
            End If


            ' Config values substituted into several templates for the prepaid and redemption item
            ' placeholders.
            Dim prepaidItem As String = WELSALIX3x.getConfigPara("PREPAID_ITEM")
            Dim redempItem As String = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
            category = ""
            qTerminalNo = ""

            ' A terminal filter is built only in "Current Terminal Only" mode, as an SQL fragment
            ' with single quotes doubled, so terminal O'1 becomes p.terminal_no = 'O''1'. Only the
            ' Customer, Payment Type, Items By Category and Z-Report reports receive it.
            If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" Then
                qTerminalNo = " and p.terminal_no = '" & WELSALIXAdmin3x.varTerminalNo.ToString.Replace("'", "''") & "' "
            End If

            ' Uses the saved list, not the grid, so unsaved ticks are ignored.
            Dim multiRptArr() As String = Split(WELSALIXAdmin3x.varEmailReport, ",")

            ' Each name is rendered by one of two paths into htmlAdv. RDL templates are filled by
            ' text replacement, rendered by the Viewer to a temp HTML file and read back. The
            ' report printer path builds a report string, from which generateHTML and exportCSV
            ' derive the email body and CSV. A name without a Case leaves htmlAdv empty and
            ' nothing is sent.
            For Each rpt As String In multiRptArr
                Dim html As String = ""
                Dim htmlAdv As String = ""
                Dim htmlstr As String = ""
                Dim csvstr As String = ""
                Dim sel As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
                ' Every report reuses this one CSV path and the one HTML path below, overwriting
                ' the previous report's files; each file is read back immediately, before the next
                ' report is rendered.
                Dim pathTempCSVFile As String = SettingLoc + "csv_copy.csv"
                Select Case rpt
                    Case "Category"
                        ' Placeholders such as @company and @datefrom are plain text in the RDL,
                        ' replaced before the Viewer gets the source. The header has & escaped to
                        ' &amp; because RDL is XML and a bare ampersand would make it malformed.
                        Dim rptAdv As New Viewer
                        htmlstr = frmReportOption.OpenRDL(Application.StartupPath + "\reports\category.rdl")
                        htmlstr = htmlstr.Replace("@company", headerAddr.Replace("&", "&amp;"))
                        htmlstr = htmlstr.Replace("@datefrom", fromDate)
                        htmlstr = htmlstr.Replace("@dateto", toDate)
                        htmlstr = htmlstr.Replace("@txtdatefromto", fromDate + " - " + toDate)
                        htmlstr = htmlstr.Replace("@title", "Sales by Category")
                        htmlstr = htmlstr.Replace("@prepaiditem", prepaidItem)
                        htmlstr = htmlstr.Replace("@redempitem", redempItem)

                        rptAdv.SourceRdl = htmlstr
                        Dim pathHTML As String = SettingLoc + "temp_html_file.html"
                        ' The Viewer writes its HTML to a file here, so the body goes through a
                        ' temp file and is read back as text.
                        rptAdv.SaveAs(pathHTML, "html")
                        htmlAdv = File.ReadAllText(pathHTML)
                        ' The CSV comes from a second export of the same report, read into csvstr
                        ' so the send step can tell whether there is anything to attach.
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            rptAdv.SaveAs(pathTempCSVFile, "csv")
                            csvstr = File.ReadAllText(pathTempCSVFile)
                        End If


                    Case "Item"
                        ' On the report printer path, the returned string feeds both generateHTML
                        ' for the body and exportCSV, whose text is then written to the shared
                        ' temp CSV file so the attachment step can copy it.
                        html = reportprinter_dll.prepareItemsales80ReportString(fromDate, toDate, "", ixlavel.clsReportPrinter.rptType_selection.item_sales, _
                                                        varComp, " itemcode ", "", False)
                        htmlAdv = reportprinter_dll.generateHTML(html)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            csvstr = reportprinter_dll.exportCSV(html, ",")
                            ' The writer is closed right away, so the file is complete and
                            ' released before File.Copy in the send step.
                            Dim objWriter As New System.IO.StreamWriter(pathTempCSVFile)
                            objWriter.Write(csvstr)
                            objWriter.Close()
                        End If
                    Case "Profit"
                        Dim rptAdv As New Viewer

                        htmlstr = frmReportOption.OpenRDL(Application.StartupPath + "\reports\profit.rdl")
                        htmlstr = htmlstr.Replace("@company", headerAddr.Replace("&", "&amp;"))

                        htmlstr = htmlstr.Replace("@datefrom", fromDate)
                        htmlstr = htmlstr.Replace("@dateto", toDate)
                        htmlstr = htmlstr.Replace("@txtdatefromto", fromDate + " - " + toDate)
                        htmlstr = htmlstr.Replace("@title", "Profit Report")

                        rptAdv.SourceRdl = htmlstr
                        Dim pathHTML As String = SettingLoc + "temp_html_file.html"
                        rptAdv.SaveAs(pathHTML, "html")
                        htmlAdv = File.ReadAllText(pathHTML)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            rptAdv.SaveAs(pathTempCSVFile, "csv")
                            csvstr = File.ReadAllText(pathTempCSVFile)
                        End If
                    Case "Customer"
                        Dim rptAdv As New Viewer
                        htmlstr = frmReportOption.OpenRDL(Application.StartupPath + "\reports\SalesByCustomer.rdl")
                        htmlstr = htmlstr.Replace("@company", headerAddr.Replace("&", "&amp;"))
                        htmlstr = htmlstr.Replace("@datefrom", fromDate)
                        htmlstr = htmlstr.Replace("@dateto", toDate)
                        htmlstr = htmlstr.Replace("@txtdatefromto", fromDate + " - " + toDate)
                        htmlstr = htmlstr.Replace("@title", "Sales by customer")
                        ' @category is filled with the empty category string set above.
                        htmlstr = htmlstr.Replace("@category", category)
                        htmlstr = htmlstr.Replace("@prepaiditem", prepaidItem)
                        htmlstr = htmlstr.Replace("@redempitem", redempItem)
                        htmlstr = htmlstr.Replace("@terminal", qTerminalNo)
                        rptAdv.SourceRdl = htmlstr
                        Dim pathHTML As String = SettingLoc + "temp_html_file.html"
                        rptAdv.SaveAs(pathHTML, "html")
                        htmlAdv = File.ReadAllText(pathHTML)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            rptAdv.SaveAs(pathTempCSVFile, "csv")
                            csvstr = File.ReadAllText(pathTempCSVFile)
                        End If
                    Case "Payment Type"
                        html = reportprinter_dll.preparePaymentTypeItemSalesString(fromDate, toDate, ixlavel.clsReportPrinter.rptType_selection.email, _
                                                        sel, qTerminalNo)
                        htmlAdv = reportprinter_dll.generateHTML(html)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            csvstr = reportprinter_dll.exportCSV(html, ",")
                            Dim objWriter As New System.IO.StreamWriter(pathTempCSVFile)
                            objWriter.Write(csvstr)
                            objWriter.Close()
                        End If
                    Case "Service By"
                        ' Service By and Service By Detail use the email report type and the all
                        ' paid selection, with no terminal filter.
                        html = reportprinter_dll.prepareServiceByString(fromDate, toDate, ixlavel.clsReportPrinter.rptType_selection.email, _
                                                        sel)
                        htmlAdv = reportprinter_dll.generateHTML(html)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            csvstr = reportprinter_dll.exportCSV(html, ",")
                            Dim objWriter As New System.IO.StreamWriter(pathTempCSVFile)
                            objWriter.Write(csvstr)
                            objWriter.Close()
                        End If
                    Case "Service By Detail"
                        html = reportprinter_dll.prepareServiceByDtlString(fromDate, toDate, ixlavel.clsReportPrinter.rptType_selection.email, _
                                                        sel)
                        htmlAdv = reportprinter_dll.generateHTML(html)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            csvstr = reportprinter_dll.exportCSV(html, ",")
                            Dim objWriter As New System.IO.StreamWriter(pathTempCSVFile)
                            objWriter.Write(csvstr)
                            objWriter.Close()
                        End If
                    Case "Opened By"
                        Dim rptAdv As New Viewer
                        htmlstr = frmReportOption.OpenRDL(Application.StartupPath + "\reports\openby.rdl")
                        htmlstr = htmlstr.Replace("@company", headerAddr.Replace("&", "&amp;"))
                        htmlstr = htmlstr.Replace("@datefrom", fromDate)
                        htmlstr = htmlstr.Replace("@dateto", toDate)
                        htmlstr = htmlstr.Replace("@txtdatefromto", fromDate + " - " + toDate)
                        htmlstr = htmlstr.Replace("@title", "Opened By")
                        htmlstr = htmlstr.Replace("@prepaiditem", prepaidItem)
                        htmlstr = htmlstr.Replace("@redempitem", redempItem)
                        ' The admin, department and group placeholders are replaced with empty
                        ' strings.
                        htmlstr = htmlstr.Replace("@adminQ", "")
                        htmlstr = htmlstr.Replace("@departmentQ", "")
                        htmlstr = htmlstr.Replace("@groupQ", "")


                        rptAdv.SourceRdl = htmlstr
                        Dim pathHTML As String = SettingLoc + "temp_html_file.html"
                        rptAdv.SaveAs(pathHTML, "html")
                        htmlAdv = File.ReadAllText(pathHTML)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            rptAdv.SaveAs(pathTempCSVFile, "csv")
                            csvstr = File.ReadAllText(pathTempCSVFile)
                        End If
                    Case "Voided"
                        Dim rptAdv As New Viewer
                        htmlstr = frmReportOption.OpenRDL(Application.StartupPath + "\reports\voidbydate.rdl")
                        htmlstr = htmlstr.Replace("@company", headerAddr.Replace("&", "&amp;"))
                        htmlstr = htmlstr.Replace("@datefrom", fromDate)
                        htmlstr = htmlstr.Replace("@dateto", toDate)
                        htmlstr = htmlstr.Replace("@txtdatefromto", fromDate + " - " + toDate)
                        htmlstr = htmlstr.Replace("@title", "Voided By Void Date")
                        htmlstr = htmlstr.Replace("@prepaiditem", prepaidItem)
                        htmlstr = htmlstr.Replace("@redempitem", redempItem)

                        rptAdv.SourceRdl = htmlstr
                        Dim pathHTML As String = SettingLoc + "temp_html_file.html"
                        rptAdv.SaveAs(pathHTML, "html")
                        htmlAdv = File.ReadAllText(pathHTML)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            rptAdv.SaveAs(pathTempCSVFile, "csv")
                            csvstr = File.ReadAllText(pathTempCSVFile)
                        End If
                    Case "Service By Category"
                        html = reportprinter_dll.prepareServiceByCatString(fromDate, toDate, ixlavel.clsReportPrinter.rptType_selection.email, _
                                                            sel, "", "")

                        htmlAdv = reportprinter_dll.generateHTML(html)

                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            csvstr = reportprinter_dll.exportCSV(html, ",")
                            Dim objWriter As New System.IO.StreamWriter(pathTempCSVFile)
                            objWriter.Write(csvstr)
                            objWriter.Close()
                        End If
                    Case "Items By Category"
                        Dim rptAdv As New Viewer
                        htmlstr = frmReportOption.OpenRDL(Application.StartupPath + "\reports\itembycategory.rdl")
                        htmlstr = htmlstr.Replace("@company", headerAddr.Replace("&", "&amp;"))
                        htmlstr = htmlstr.Replace("@datefrom", fromDate)
                        htmlstr = htmlstr.Replace("@dateto", toDate)
                        htmlstr = htmlstr.Replace("@txtdatefromto", fromDate + " - " + toDate)
                        htmlstr = htmlstr.Replace("@title", "Item sales by Category with Tax")
                        htmlstr = htmlstr.Replace("@prepaiditem", prepaidItem)
                        htmlstr = htmlstr.Replace("@redempitem", redempItem)
                        htmlstr = htmlstr.Replace("@terminal", qTerminalNo)
                        rptAdv.SourceRdl = htmlstr

                        Dim pathHTML As String = SettingLoc + "temp_html_file.html"
                        rptAdv.SaveAs(pathHTML, "html")
                        htmlAdv = File.ReadAllText(pathHTML)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            rptAdv.SaveAs(pathTempCSVFile, "csv")
                            csvstr = File.ReadAllText(pathTempCSVFile)
                        End If
                    Case "Hourly Item Sales"
                        Dim rptAdv As New Viewer
                        htmlstr = frmReportOption.OpenRDL(Application.StartupPath + "\reports\hourly_item_sales.rdl")
                        htmlstr = htmlstr.Replace("@company", headerAddr.Replace("&", "&amp;"))
                        htmlstr = htmlstr.Replace("@datefrom", fromDate)
                        htmlstr = htmlstr.Replace("@dateto", toDate)
                        htmlstr = htmlstr.Replace("@txtdatefromto", fromDate + " - " + toDate)
                        htmlstr = htmlstr.Replace("@title", "Hourly Item Sales")
                        htmlstr = htmlstr.Replace("@prepaiditem", prepaidItem)
                        htmlstr = htmlstr.Replace("@redempitem", redempItem)
                        htmlstr = htmlstr.Replace("@category", "")
                        rptAdv.SourceRdl = htmlstr
                        Dim pathHTML As String = SettingLoc + "temp_html_file.html"
                        rptAdv.SaveAs(pathHTML, "html")
                        htmlAdv = File.ReadAllText(pathHTML)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            rptAdv.SaveAs(pathTempCSVFile, "csv")
                            csvstr = File.ReadAllText(pathTempCSVFile)
                        End If
                    Case "Z-Report"
                        ' Z-Report uses its own report type and receives the terminal filter.
                        html = reportprinter_dll.prepareZReportString(fromDate, toDate, ixlavel.clsReportPrinter.rptType_selection.z_report, _
                                                    qTerminalNo)
                        htmlAdv = reportprinter_dll.generateHTML(html)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            csvstr = reportprinter_dll.exportCSV(html, ",")
                            Dim objWriter As New System.IO.StreamWriter(pathTempCSVFile)
                            objWriter.Write(csvstr)
                            objWriter.Close()
                        End If

                    Case "Receipt Details with Remark"
                        Dim rptAdv As New Viewer
                        htmlstr = frmReportOption.OpenRDL(Application.StartupPath + "\reports\receipt_details_with_remark.rdl")
                        htmlstr = htmlstr.Replace("@company", headerAddr.Replace("&", "&amp;"))
                        htmlstr = htmlstr.Replace("@datefrom", fromDate)
                        htmlstr = htmlstr.Replace("@dateto", toDate)
                        htmlstr = htmlstr.Replace("@txtdatefromto", fromDate + " - " + toDate)
                        htmlstr = htmlstr.Replace("@title", "Receipt Details with Remark")

                        rptAdv.SourceRdl = htmlstr
                        Dim pathHTML As String = SettingLoc + "temp_html_file.html"
                        rptAdv.SaveAs(pathHTML, "html")
                        htmlAdv = File.ReadAllText(pathHTML)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            rptAdv.SaveAs(pathTempCSVFile, "csv")
                            csvstr = File.ReadAllText(pathTempCSVFile)
                        End If

                    Case "Item Sales"
                        Dim rptAdv As New Viewer

                        htmlstr = frmReportOption.OpenRDL(Application.StartupPath + "\reports\itemsales.rdl")
                        ' This template gets the company id rather than the built header, and its
                        ' prepaid and redemption lists come from the logged-in pos_cls instead of
                        ' the config values, which is why the login check at the top matters.
                        htmlstr = htmlstr.Replace("@company", WELSALIX3x.companyid.Replace("&", "&amp;"))
                        htmlstr = htmlstr.Replace("@datefrom", fromDate)
                        htmlstr = htmlstr.Replace("@dateto", toDate)
                        htmlstr = htmlstr.Replace("@txtdatefromto", fromDate + " - " + toDate)
                        htmlstr = htmlstr.Replace("@title", "Item sales report")
                        htmlstr = htmlstr.Replace("@category", "")
                        ' @topOrder orders by item code and @top is replaced with an empty string.
                        htmlstr = htmlstr.Replace("@topOrder", " itemcode ")
                        htmlstr = htmlstr.Replace("@top", "")
                        htmlstr = htmlstr.Replace("@prepaiditem", pos_cls.dic_prepaid_item)
                        htmlstr = htmlstr.Replace("@redempitem", pos_cls.dic_redemption_item)
                        rptAdv.SourceRdl = htmlstr
                        Dim pathHTML As String = SettingLoc + "temp_html_file.html"
                        rptAdv.SaveAs(pathHTML, "html")
                        htmlAdv = File.ReadAllText(pathHTML)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            rptAdv.SaveAs(pathTempCSVFile, "csv")
                            csvstr = File.ReadAllText(pathTempCSVFile)
                        End If
                    Case "Hourly Report"

                        ' Rendered by its own printer instance built from the report printer
                        ' setting, with setting number 0, but the shared printer object still
                        ' turns the result into HTML and CSV.
                        Dim r As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
                        Dim setNo As Integer = 0 ' first setting
                        html = r.prepareHourlyReportString(fromDate, toDate, _
                                                           clsReportPrinter3x.rptType_selection.hourly_report_jalravan, _
                                                            sel, setNo)
                        htmlAdv = reportprinter_dll.generateHTML(html)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            csvstr = reportprinter_dll.exportCSV(html, ",")
                            Dim objWriter As New System.IO.StreamWriter(pathTempCSVFile)
                            objWriter.Write(csvstr)
                            objWriter.Close()
                        End If
                    Case "Petty Cash Details"
                        Dim PCAUUID As String = ""
                        Dim PCOUTUUID As String = ""
                        Dim querystr As String = ""
                        PCAUUID = pettycash3x_dll.getDefaultPettyCashAccuuid("")
                        PCOUTUUID = pettycash3x_dll.getDefaultPettyCashOutAccuuid("")
                        ' The fragment matches rows whose glaccuuid equals either the default
                        ' petty cash account id or the default petty cash out id, with single
                        ' quotes doubled in both before they go into the SQL text.
                        querystr = " and (gl.glaccuuid='" & Replace(PCAUUID, "'", "''") & "' or gl.glaccuuid='" & Replace(PCOUTUUID, "'", "''") & "')"
                        Dim rptAdv As New Viewer

                        htmlstr = frmReportOption.OpenRDL(Application.StartupPath + "\reports\petty_cash_detail.rdl")
                        htmlstr = htmlstr.Replace("@company", headerAddr.Replace("&", "&amp;"))
                        htmlstr = htmlstr.Replace("@datefrom", fromDate)
                        htmlstr = htmlstr.Replace("@dateto", toDate)
                        htmlstr = htmlstr.Replace("@txtdatefromto", fromDate + " - " + toDate)
                        htmlstr = htmlstr.Replace("@title", "Petty Cash Details Report")
                        htmlstr = htmlstr.Replace("@querystring", querystr)

                        rptAdv.SourceRdl = htmlstr
                        Dim pathHTML As String = SettingLoc + "temp_html_file.html"
                        rptAdv.SaveAs(pathHTML, "html")
                        htmlAdv = File.ReadAllText(pathHTML)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            rptAdv.SaveAs(pathTempCSVFile, "csv")
                            csvstr = File.ReadAllText(pathTempCSVFile)
                        End If
                    Case "Stock Reorder/Max Level"
                        ' Takes no date range or terminal filter, unlike the other report printer
                        ' calls.
                        html = reportprinter_dll.prepareStockSummaryAlert()
                        htmlAdv = reportprinter_dll.generateHTML(html)
                        If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                            csvstr = reportprinter_dll.exportCSV(html, ",")
                            Dim objWriter As New System.IO.StreamWriter(pathTempCSVFile)
                            objWriter.Write(csvstr)
                            objWriter.Close()
                        End If
                End Select

                ' Empty HTML means the name matched no Case or rendered nothing, and no email is
                ' built for it.
                If Not htmlAdv = "" Then
                    Dim email1 As New ixlavel.Email(db_conn, _
                                                        WELSALIX3x, _
                                                        WELSALIXAdmin3x.varAPIKey, _
                                                        WELSALIXAdmin3x.varCurrency, _
                                                        sqlceloc, sqlServerloc, WELSALIXAdmin3x)
                    ' The port is fixed here, while host, credentials and SSL come from the saved
                    ' settings.
                    Dim smtpport As String = "587"
                    Dim content As New ixlavel.Email.email_content
                    ' email header
                    content.subject = rpt & " at " & DateTime.Now & " for " + _
                        WELSALIX3x.getBranchName(CInt(Val(WELSALIXAdmin3x.getBranchID())))
                    ' Recipients are passed as the saved semicolon-separated string.
                    content.receiver_semicolon = WELSALIXAdmin3x.varEmailReportSendTo
                    content.innerHTML = htmlAdv
                    content.cc = WELSALIXAdmin3x.varEmailCc
                    content.bcc = WELSALIXAdmin3x.varEmailBcc

                    ' Attaches only when CSV export is on and this report produced CSV text; an
                    ' empty CSV adds no attachment.
                    If WELSALIXAdmin3x.varEmailReportAttachCSV And Not csvstr = "" Then
                        ' The shared temp CSV is copied to a per-report name so each attachment
                        ' has a readable file name; spaces and slashes become underscores, e.g.
                        ' "Stock Reorder/Max Level" gives csv_copy_Stock_Reorder_Max_Level.csv.
                        ' The copy overwrites an earlier file of that name.
                        Dim pathtempcsv2 As String = SettingLoc + "csv_copy_" + rpt.ToString.Replace(" ", "_").Replace("/", "_") + ".csv"
                        File.Copy(pathTempCSVFile, pathtempcsv2, True)

                        content.attachment1 = pathtempcsv2
                    End If

                    ' One email per report name, each to the same saved recipients, Cc and Bcc.
                    email1.sendEmail(WELSALIXAdmin3x.varSMTPHost, _
                                     WELSALIXAdmin3x.varSMTPUsername, _
                                     WELSALIXAdmin3x.varSMTPPassword, _
                                     smtpport, _
                                     WELSALIXAdmin3x.varSMTPSSL, _
                                     content, 0)

                End If

            Next
        End If
        ' Runs the vendor pass with "day", which keeps the customised alert type; it is called
        ' even when the main loop was skipped.
        autoEmailVendorReport("day")

        ' The message text follows the day combo, e.g. "Yesterday's report(s) Sent.", and is shown
        ' whatever the send steps did.
        fr = New frmTopMsgBox
        fr.showMsg(cboEmailDay.Text + " report(s) Sent.", True, "Ok", True, "", False, "", False, 1300, False, True)
    End Sub

    ''' <summary>
    ''' Mails each report named in varEmailVendorReport to every vendor contact with a non-empty
    ''' email, filtered to that contact's vendor, for today's or yesterday's range. A frequency of
    ''' "weekly" or "monthly" only selects defaultAlertType, and any other value keeps the
    ''' customised type. The range is read from this form's cboEmailDay, so the form's controls must
    ''' exist when it runs.
    ''' </summary>
    Public Sub autoEmailVendorReport(ByVal frequency As String)
        Dim defaultAlertType As ixlavel.clsAlert3x.alertType = ixlavel.clsAlert3x.alertType.email_customised
        If frequency = "weekly" Then
            defaultAlertType = ixlavel.clsAlert3x.alertType.email_send_weekly_report
        ElseIf frequency = "monthly" Then
            defaultAlertType = ixlavel.clsAlert3x.alertType.email_send_monthly_report
        End If

        Dim dtnow As DateTime = DateTime.Now
        ' Turns the saved 12-hour time into a 24-hour hour: 3 PM gives 15, 12 PM stays 12, 12 AM
        ' becomes 0 and 9 AM stays 9. Val turns non-numeric text into 0.
        Dim shh As Integer = CInt(Val(WELSALIXAdmin3x.varEmailHour))
        Dim sma As Integer = CInt(Val(WELSALIXAdmin3x.varEmailMinute))
        If WELSALIXAdmin3x.varEmailAMPM = "PM" Then
            If Not shh = 12 Then
                shh = shh + 12
            End If
        ElseIf WELSALIXAdmin3x.varEmailAMPM = "AM" Then
            If shh = 12 Then
                shh = 0
            End If
        End If

        Dim rptCtr As Integer = 0
        Dim firstTime = True

        Dim report As New clsReport

        ' With no internet the method returns before any database or report work.
        If Not checkInternet() Then Exit Sub

        Dim isHour As Boolean = False
        ' isHour is true only when the current hour equals the scheduled 24-hour value.
        If Val(dtnow.Hour) = shh Then
            isHour = True
        End If

        ' The pass is skipped only during the scheduled hour before the scheduled minute. With
        ' 9:30 AM, a call at 09:10 sends nothing, while calls at 09:45 or 14:05 go ahead, so a
        ' call in any other hour sends at once.
        If Not isHour Or (Val(dtnow.Minute) >= sma) Then
            Dim multiRptVdrArr() As String = Split(WELSALIXAdmin3x.varEmailVendorReport, ",")
            Dim csvstr As String = ""
            Dim cm As SqlCommand = getCmd()
            cm.Connection.Open()

            Dim ts As TimeSpan = New TimeSpan(60, 0, 0, 0)
            Dim defaultFromDate As Date = Today.Subtract(ts)

            Dim fromDate As String = ""
            Dim toDate As String = ""
            Dim dateFrom As clsReport.reportDate

            Dim reportVdr As New clsReport

            ' The range again depends on the form's day combo, as in btnSendNow.
            If cboEmailDay.Text = "Yesterday's" Then
                dateFrom = reportVdr.getRange("Yesterday")
            Else
                dateFrom = reportVdr.getRange("Today")
            End If

            fromDate = dateFrom.dtFrom
            toDate = dateFrom.dtTo

            ' Same order as btnSendNow: the dates are set on frmReportPrepare before
            ' preparingReport runs.
            frmReportPrepare.dateFrom = fromDate
            frmReportPrepare.dateTo = toDate
            frmReportPrepare.preparingReport()

            Dim prepaidItem As String = WELSALIX3x.getConfigPara("PREPAID_ITEM")
            Dim redempItem As String = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")

            Dim qTerminalNo As String = ""

            If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" Then
                qTerminalNo = " and p.terminal_no = '" & WELSALIXAdmin3x.varTerminalNo.ToString.Replace("'", "''") & "' "
            End If

            Dim vdt As New DataTable
            ' Loads vendor code, vendor id and email for every vendor contact whose email is not
            ' empty. Because the join is a left join from vendor_contacts, a contact with no
            ' matching vendor row is still returned, with an empty vendor code.
            Dim stmtV As String = "select vendorcode, vc.vendor_uuid, email from vendor_contacts vc left join vendor v on v.vendor_uuid = vc.vendor_uuid where email != '';"
            Dim adpV As SqlDataAdapter = getAdp(stmtV)
            adpV.Fill(vdt)
            ' No qualifying contacts means nothing is sent.
            If vdt.Rows.Count > 0 Then

                ' Outer loop over report names, inner loop over contacts: each contact gets its
                ' own rendering and email per report, so a vendor with two contacts is rendered
                ' and mailed twice.
                For Each rpt As String In multiRptVdrArr
                    Dim html As String = ""
                    Dim htmlAdv As String = ""
                    Dim csvstrAdv As String = ""
                    Dim htmlstr As String = ""
                    Dim headerAddr As String = ""
                    Dim addrOrGstNo As String = ""
                    Dim r As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
                    Dim sel As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
                    ' The header is built exactly as in btnSendNow, once per report name, and
                    ' reused for every contact.
                    If Not WELSALIXAdmin3x.varGSTNo = "" Then
                        addrOrGstNo = "GST No. : " + WELSALIXAdmin3x.varGSTNo
                    End If

                    If WELSALIXAdmin3x.varReportHeaderCustom Then
                        Dim headerCustom As String = ""
                        If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                            headerCustom = headerCustom + WELSALIXAdmin3x.varReportHeader1 & vbNewLine
                        End If
                        If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                            headerCustom = headerCustom + WELSALIXAdmin3x.varReportHeader2 & vbNewLine
                        End If
                        If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                            headerCustom = headerCustom + WELSALIXAdmin3x.varReportHeader3 & vbNewLine
                        End If
                        If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                            headerCustom = headerCustom + WELSALIXAdmin3x.varReportHeader4 & vbNewLine
                        End If
                        If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                            headerCustom = headerCustom + WELSALIXAdmin3x.varReportHeader5 & vbNewLine
                        End If
                        If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                            headerCustom = headerCustom + WELSALIXAdmin3x.varReportHeader6 & vbNewLine
                        End If
                        headerAddr = headerAddr + headerCustom + addrOrGstNo + vbNewLine
                    Else
                        headerAddr = headerAddr + WELSALIX3x.headeraddr + addrOrGstNo + vbNewLine
                    End If

                    ' One CSV path shared by all contacts; each export overwrites the previous one
                    ' before it is read.
                    Dim pathTempCSVFileAdv As String = SettingLoc + "csv_copy.csv"

                    For Each rowV As DataRow In vdt.Rows

                        ' The vendor filter is an SQL fragment with single quotes in the id
                        ' doubled, substituted for @vendorQ in the template.
                        Dim qVendor As String = " and v.vendor_uuid = '" & rowV("vendor_uuid").ToString.Replace("'", "''") & "' "
                        Select Case rpt
                            ' Only this name renders anything; any other name leaves htmlAdv empty
                            ' and sends nothing.
                            Case "Vendor Item Sales Report"
                                Dim rptAdv As New Viewer

                                htmlstr = frmReportOption.OpenRDL(Application.StartupPath + "\reports\vendorItemSalesByMonth.rdl")
                                htmlstr = htmlstr.Replace("@company", headerAddr.Replace("&", "&amp;"))
                                htmlstr = htmlstr.Replace("@datefrom", fromDate)
                                htmlstr = htmlstr.Replace("@dateto", toDate)
                                htmlstr = htmlstr.Replace("@vendorQ", qVendor)
                                htmlstr = htmlstr.Replace("@txtdatefromto", fromDate + " - " + toDate)

                                rptAdv.SourceRdl = htmlstr
                                Dim pathHTML As String = SettingLoc + "temp_html_file.html"
                                rptAdv.SaveAs(pathHTML, "html")
                                htmlAdv = File.ReadAllText(pathHTML)
                                If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                    rptAdv.SaveAs(pathTempCSVFileAdv, "csv")
                                    csvstrAdv = File.ReadAllText(pathTempCSVFileAdv)
                                End If
                        End Select

                        If Not htmlAdv = "" Then
                            ' A new Email object is built for each contact's message, as for each
                            ' main report.
                            Dim email1 As New ixlavel.Email(db_conn, _
                                                                WELSALIX3x, _
                                                                WELSALIXAdmin3x.varAPIKey, _
                                                                WELSALIXAdmin3x.varCurrency, _
                                                                sqlceloc, sqlServerloc, WELSALIXAdmin3x)
                            Dim smtpport As String = "587"
                            Dim content As New ixlavel.Email.email_content
                            ' email header
                            content.subject = rpt & " at " & DateTime.Now & " for " & rowV("vendorcode")
                            content.receiver_semicolon = rowV("email")
                            content.innerHTML = htmlAdv
                            content.cc = WELSALIXAdmin3x.varEmailCc
                            content.bcc = WELSALIXAdmin3x.varEmailBcc

                            ' Same rule as btnSendNow: attaches only when CSV export is on and the
                            ' CSV text is not empty.
                            If WELSALIXAdmin3x.varEmailReportAttachCSV And Not csvstrAdv = "" Then
                                Dim pathtempcsv2 As String = SettingLoc + "csv_copy_" + rpt.ToString.Replace(" ", "_").Replace("/", "_") + ".csv"
                                File.Copy(pathTempCSVFileAdv, pathtempcsv2, True)
                                content.attachment1 = pathTempCSVFileAdv
                            End If

                            email1.sendEmail(WELSALIXAdmin3x.varSMTPHost, _
                                             WELSALIXAdmin3x.varSMTPUsername, _
                                             WELSALIXAdmin3x.varSMTPPassword, _
                                             smtpport, _
                                             WELSALIXAdmin3x.varSMTPSSL, _
                                             content, 0)

                        End If
                    Next

                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' The dialog path changes only on OK; txtPath shows it and Save stores the dialog's
    ''' SelectedPath.
    ''' </summary>
    Private Sub btnPath_Click(sender As Object, e As EventArgs) Handles btnPath.Click

        If saveFolderDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtPath.Text = saveFolderDlg.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Opens an external account help page with the system's default handler.
    ''' </summary>
    Private Sub lblBMOlink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblBMOlink.LinkClicked
        System.Diagnostics.Process.Start("https://support.google.com/accounts/answer/6010255?hl=en&utm_source=google-account&utm_medium=profile-less-secure-apps-card")
    End Sub
End Class
