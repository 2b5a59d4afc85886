' Builds scheduled reports and re-sends missed upload reports for the runner form, driven by
' settings held in WELSALIXAdmin3x. autoGenerateReport first checks whether the configured day,
' hour and minute have been reached and whether an internet connection is available. It then walks
' the comma-separated list of report names and builds each report as a PDF, either by filling an
' RDL template for the report viewer or by producing printer-format text that a preview form
' exports. After each report it stores a dated notice in ac_notice, and later calls read those
' notices to tell whether today's run has already happened. reUploadReport reads the latest
' day-batch date and calls the configured upload routine once for each whole day between that date
' and today.
Imports ixlavel
Imports System.IO

Partial Public Class frmRunner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Produces the scheduled local reports once the configured send time has passed. The check
    ''' that stops a second run on the same day is the notice lookup inside the loop, not a timer,
    ''' so this can be called repeatedly. It opens a connection through getCmd, prepares a date
    ''' range, generates one PDF per listed report name, and records a notice for each report it
    ''' finishes.
    ''' </summary>
    Public Sub autoGenerateReport()
        Dim reportType As clsAlert3x.alertType = clsAlert3x.alertType.auto_generated_report
        Dim csysDate As DateTime = DateTime.Now
        ' Val returns 0 for an empty or non-numeric setting, so a missing hour or minute means
        ' midnight and minute zero.
        Dim hour As Integer = Val(WELSALIXAdmin3x.varEmailHour)
        Dim minute As Integer = Val(WELSALIXAdmin3x.varEmailMinute)
        ' Converts the 12-hour setting to the 24-hour clock. For example, "3" with PM becomes 15,
        ' "12" with PM stays 12, and "12" with AM becomes 0. Any other AMPM value leaves the hour
        ' unchanged.
        If WELSALIXAdmin3x.varEmailAMPM = "PM" Then
            If hour <> 12 Then
                hour = hour + 12
            End If
        Else
            If WELSALIXAdmin3x.varEmailAMPM = "AM" Then
                If hour = 12 Then
                    hour = 0
                End If
            End If
        End If
        ' dayValid stays True unless a Weekly or Monthly rule rejects today. Any other varEmailDay
        ' value, such as "Yesterday's", allows every day.
        Dim day As Integer = 0
        Dim dayValid As Boolean = True
        If WELSALIXAdmin3x.varEmailDay = "Weekly" Then
            day = pos_cls.returnEnumeratedWeek(WELSALIXAdmin3x.varEmailWeek)
            ' DayOfWeek is numeric from Sunday = 0 to Saturday = 6. It is compared directly with
            ' the number that returnEnumeratedWeek produces for the configured week setting.
            If Val(csysDate.DayOfWeek) <> day Then dayValid = False
        ElseIf WELSALIXAdmin3x.varEmailDay = "Monthly" Then
            ' Monthly runs need today's day-of-month to equal the configured date. A setting of 31
            ' therefore never matches in shorter months.
            If Val(csysDate.Day) <> Val(WELSALIXAdmin3x.varEmailDate) Then dayValid = False
        End If

        ' VB's And does not short-circuit, so checkInternet is called on every invocation even
        ' when the day or hour test already fails. An hour later than the scheduled one passes
        ' here whatever the minute.
        If generalFile.checkInternet() And dayValid = True And Val(csysDate.Hour) >= hour Then
            Dim hourTrue As Boolean = False
            If Val(csysDate.Hour) = hour Then
                hourTrue = True
            End If
            ' The minute only matters in the scheduled hour itself. With a 15:30 schedule, 15:10
            ' does nothing, while 15:45 and 16:05 both proceed.
            If hourTrue = False Or Val(csysDate.Minute) >= minute Then
                '/* loop the local reports auto generate */
                '/*"Yesterday's Category Sales,Yesterday's Item Sales,Yesterday's Profit,Yesterday's Sales By Customer,Yesterday's Sales By Payment Type"*/
                '/*20150928:category,item,profit,customer,terminal voided*/
                Dim punches() As String
                ' The names are split on commas without trimming. A name written with a space
                ' after a comma, such as " Profit", matches no Case below.
                punches = Split(WELSALIXAdmin3x.varLocalReport, ",")
                Dim alertContent As String = ""
                ' A single command and open connection serve every notice lookup in the loop
                ' below.
                Dim cmd As SqlClient.SqlCommand = getCmd()
                cmd.Connection.Open()
                Dim dtFrom As String = ""
                Dim dtTo As String = ""
                ' Notices older than 60 days before today are ignored by the lookup, which limits
                ' how many rows each check reads.
                Dim span As New TimeSpan(60, 0, 0, 0)
                Dim dtconvert2day As Date = Date.Today.Subtract(span)
                Dim rptDate As New clsReport
                Dim date_range As clsReport.reportDate
                ' Only "Yesterday's" selects yesterday's range. Weekly, Monthly and every other
                ' value report on today.
                If WELSALIXAdmin3x.varEmailDay = "Yesterday's" Then
                    date_range = rptDate.getRange("Yesterday")
                Else
                    date_range = rptDate.getRange("Today")
                End If
                dtFrom = date_range.dtFrom
                dtTo = date_range.dtTo
                ' The shared preparation form receives the range and runs once per call, before
                ' any individual report is built.
                frmReportPrepare.dateFrom = dtFrom
                frmReportPrepare.dateTo = dtTo
                frmReportPrepare.preparingReport()
                ' The prepaid and redemption item settings are read once and substituted into
                ' several templates below.
                Dim prepaid_item As String = WELSALIX3x.getConfigPara("PREPAID_ITEM")
                Dim redem_item As String = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
                Dim itemsalesQuery As String = ""
                Dim terminalQuery As String = ""
                ' With "Current Terminal Only", this clause filters rows by this terminal's
                ' number. It is used for @terminal in the Customer and Items By Category templates
                ' and passed to the Payment Type report. Otherwise it stays empty and adds no
                ' filter.
                If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" Then
                    '/* 20151022 - added for general use for terminal based requirement */
                    terminalQuery = " and p.terminal_no = '" & WELSALIXAdmin3x.varTerminalNo.ToString & "' "
                End If
                ' Each iteration checks whether this report was already recorded today, builds the
                ' report, writes the PDF, and then inserts the notice that marks it as sent, even
                ' if the backup copy failed.
                For Each punch As String In punches
                    '/* check the generated date in alerts to check if report was sent or not */
                    alertContent = Date.Now.ToString("yyyy-MM-dd") & " Auto report(" & punch & ") sent "
                    ' The notice text embeds today's date and the report name, so an exact text
                    ' match below means this report already ran today.
                    cmd.CommandText = "Select notice_text from ac_notice where notice_type='" & reportType.ToString & "' and created_on >= '" & dtconvert2day.ToString("yyyy-MM-dd HH:mm:ss") & "' order by created_on desc;"
                    Dim sdr5 = cmd.ExecuteReader()
                    While sdr5.Read()
                        ' Exit Sub leaves the whole method, not just this report. Once the first
                        ' listed report has a notice for today, later calls stop here before
                        ' generating anything.
                        If sdr5("notice_text") = alertContent Then
                            sdr5.Close()
                            Exit Sub
                        End If
                    End While
                    sdr5.Close()

                    ' These values are declared inside the loop, so company, the template text and
                    ' the output mode start fresh for each report name.
                    Dim rptContent As String = ""
                    Dim useDevExpress As Boolean = False
                    Dim reportSrc As String = ""
                    Dim company As String = ""
                    Dim printerHeader As String = ""
                    ' This printer object is only used by the printer-format branch after the
                    ' Select.
                    Dim rp As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
                    Dim PAIDSelection As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
                    Dim reportTitleBar As String = ""
                    Dim rptName As frmReportOption.reportName
                    ' Cases match exact report names. A name with no Case keeps useDevExpress
                    ' False and an empty rptContent, so it goes through the printer branch with no
                    ' content.
                    Select Case punch
                        Case "Category"
                            useDevExpress = True
                            ' Template cases load an RDL file and replace @-placeholders with
                            ' plain string replacement. The company text has & escaped as &amp;
                            ' because the RDL is XML.
                            reportSrc = frmReportOption.OpenRDL(Application.StartupPath & "\reports\category.rdl")
                            ' company is still empty in this case, so the template's company slot
                            ' becomes blank.
                            reportSrc = reportSrc.Replace("@company", company.Replace("&", "&amp;"))
                            reportSrc = reportSrc.Replace("@datefrom", dtFrom)
                            reportSrc = reportSrc.Replace("@dateto", dtTo)
                            reportSrc = reportSrc.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                            reportSrc = reportSrc.Replace("@title", "Sales by Category")
                            reportSrc = reportSrc.Replace("@prepaiditem", prepaid_item)
                            reportSrc = reportSrc.Replace("@redempitem", redem_item)
                            rptName = frmReportOption.reportName.category
                            reportTitleBar = """Category Sales"""
                        Case "Item"
                            ' Text-format cases fill rptContent from reportprinter_dll instead of
                            ' a template, and that text is handed to the print preview below.
                            rptContent = reportprinter_dll.prepareItemsales80ReportString(dtFrom, dtTo,
                                                "", clsReportPrinter.rptType_selection.item_sales_report_summary, "",
                                                " itemcode ", "", False)
                        Case "Profit"
                            useDevExpress = True
                            reportSrc = frmReportOption.OpenRDL(Application.StartupPath & "\reports\profit.rdl")
                            reportSrc = reportSrc.Replace("@company", company.Replace("&", "&amp;"))
                            reportSrc = reportSrc.Replace("@datefrom", dtFrom)
                            reportSrc = reportSrc.Replace("@dateto", dtTo)
                            reportSrc = reportSrc.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                            reportSrc = reportSrc.Replace("@title", "Profit Report")
                            rptName = frmReportOption.reportName.profit
                            reportTitleBar = """Profit"""
                        Case "Customer"
                            useDevExpress = True
                            reportSrc = frmReportOption.OpenRDL(Application.StartupPath & "\reports\SalesByCustomer.rdl")
                            reportSrc = reportSrc.Replace("@company", company.Replace("&", "&amp;"))
                            reportSrc = reportSrc.Replace("@datefrom", dtFrom)
                            reportSrc = reportSrc.Replace("@dateto", dtTo)
                            reportSrc = reportSrc.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                            reportSrc = reportSrc.Replace("@title", "Sales by customer")
                            ' itemsalesQuery is never assigned a clause in this method, so
                            ' @category is simply removed and no category filter applies.
                            reportSrc = reportSrc.Replace("@category", itemsalesQuery)
                            reportSrc = reportSrc.Replace("@prepaiditem", prepaid_item)
                            reportSrc = reportSrc.Replace("@redempitem", redem_item)
                            reportSrc = reportSrc.Replace("@terminal", terminalQuery)
                            rptName = frmReportOption.reportName.customer_sales
                            reportTitleBar = """Sales By Customer"""
                        Case "Payment Type"
                            ' The Payment Type report receives terminalQuery, so it honours the
                            ' current-terminal setting just as the template reports do.
                            rptContent = reportprinter_dll.preparePaymentTypeItemSalesString(dtFrom, dtTo, clsReportPrinter.rptType_selection.payment_type, PAIDSelection, terminalQuery)
                        Case "Service By"
                            rptContent = reportprinter_dll.prepareServiceByString(dtFrom, dtTo, clsReportPrinter.rptType_selection.payment_type, PAIDSelection)
                        Case "Service By Detail"
                            rptContent = reportprinter_dll.prepareServiceByDtlString(dtFrom, dtTo, clsReportPrinter.rptType_selection.payment_type, PAIDSelection)
                        Case "Opened By"
                            useDevExpress = True
                            reportSrc = frmReportOption.OpenRDL(Application.StartupPath & "\reports\openby.rdl")
                            reportSrc = reportSrc.Replace("@company", company.Replace("&", "&amp;"))
                            reportSrc = reportSrc.Replace("@datefrom", dtFrom)
                            reportSrc = reportSrc.Replace("@dateto", dtTo)
                            reportSrc = reportSrc.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                            reportSrc = reportSrc.Replace("@title", "Opened By")
                            reportSrc = reportSrc.Replace("@prepaiditem", prepaid_item)
                            reportSrc = reportSrc.Replace("@redempitem", redem_item)
                            ' The admin, department and group placeholders are replaced with empty
                            ' strings, so the template gets nothing in those slots.
                            reportSrc = reportSrc.Replace("@adminQ", "")
                            reportSrc = reportSrc.Replace("@departmentQ", "")
                            reportSrc = reportSrc.Replace("@groupQ", "")
                            rptName = frmReportOption.reportName.opened_by
                            reportTitleBar = """Opened By"""
                        Case "Voided"
                            useDevExpress = True
                            reportSrc = frmReportOption.OpenRDL(Application.StartupPath & "\reports\voidbydate.rdl")
                            reportSrc = reportSrc.Replace("@company", company.Replace("&", "&amp;"))
                            reportSrc = reportSrc.Replace("@datefrom", dtFrom)
                            reportSrc = reportSrc.Replace("@dateto", dtTo)
                            reportSrc = reportSrc.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                            reportSrc = reportSrc.Replace("@title", "Voided By Void Date")
                            reportSrc = reportSrc.Replace("@prepaiditem", prepaid_item)
                            reportSrc = reportSrc.Replace("@redempitem", redem_item)
                            rptName = frmReportOption.reportName.voided_by_void_date
                            reportTitleBar = """Voided By Void Date"""
                        Case "Service By Category"
                            rptContent = reportprinter_dll.prepareServiceByCatString(dtFrom, dtTo, clsReportPrinter.rptType_selection.payment_type, PAIDSelection, "", "")
                        Case "Items By Category"
                            useDevExpress = True
                            reportSrc = frmReportOption.OpenRDL(Application.StartupPath & "\reports\itembycategory.rdl")
                            reportSrc = reportSrc.Replace("@company", company.Replace("&", "&amp;"))
                            reportSrc = reportSrc.Replace("@datefrom", dtFrom)
                            reportSrc = reportSrc.Replace("@dateto", dtTo)
                            reportSrc = reportSrc.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                            reportSrc = reportSrc.Replace("@title", "Item sales by Category with Tax")
                            reportSrc = reportSrc.Replace("@prepaiditem", prepaid_item)
                            reportSrc = reportSrc.Replace("@redempitem", redem_item)
                            reportSrc = reportSrc.Replace("@terminal", terminalQuery)
                            rptName = frmReportOption.reportName.item_sales_by_category
                            reportTitleBar = """Items by Category"""
                        Case "Hourly Item Sales"
                            useDevExpress = True
                            If WELSALIXAdmin3x.varReportHeaderCustom Then
                                Dim headeraddr As String = ""
                                If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                                    headeraddr = headeraddr & WELSALIXAdmin3x.varReportHeader1 & vbCrLf
                                End If
                                If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                                    headeraddr = headeraddr & WELSALIXAdmin3x.varReportHeader2 & vbCrLf
                                End If
                                If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                                    headeraddr = headeraddr & WELSALIXAdmin3x.varReportHeader3 & vbCrLf
                                End If
                                If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                                    headeraddr = headeraddr & WELSALIXAdmin3x.varReportHeader4 & vbCrLf
                                End If
                                If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                                    headeraddr = headeraddr & WELSALIXAdmin3x.varReportHeader5 & vbCrLf
                                End If
                                If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                                    headeraddr = headeraddr & WELSALIXAdmin3x.varReportHeader6 & vbCrLf
                                End If

                                ' printerHeader is empty in this method, so company ends up as the
                                ' header lines plus one trailing CRLF.
                                company = company & headeraddr & printerHeader & vbCrLf
                            Else
                                company = company & WELSALIX3x.headeraddr & printerHeader & vbCrLf
                            End If
                            reportSrc = frmReportOption.OpenRDL(Application.StartupPath & "\reports\hourly_item_sales.rdl")
                            reportSrc = reportSrc.Replace("@company", company.Replace("&", "&amp;"))
                            reportSrc = reportSrc.Replace("@datefrom", dtFrom)
                            reportSrc = reportSrc.Replace("@dateto", dtTo)
                            reportSrc = reportSrc.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                            reportSrc = reportSrc.Replace("@title", "Hourly Item Sales")
                            reportSrc = reportSrc.Replace("@prepaiditem", prepaid_item)
                            reportSrc = reportSrc.Replace("@redempitem", redem_item)
                            reportSrc = reportSrc.Replace("@category", itemsalesQuery)
                            rptName = frmReportOption.reportName.item_sales_report_hourly
                            reportTitleBar = """Hourly Item Sales"""
                        Case "Z-Report"
                            rptContent = reportprinter_dll.prepareZReportString(dtFrom, dtTo, clsReportPrinter.rptType_selection.zreport_printing, "")
                        Case "Receipt Details with Remark"
                            useDevExpress = True
                            If WELSALIXAdmin3x.varReportHeaderCustom Then
                                Dim headeraddr As String = ""
                                If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                                    headeraddr = headeraddr & WELSALIXAdmin3x.varReportHeader1 & vbCrLf
                                End If
                                If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                                    headeraddr = headeraddr & WELSALIXAdmin3x.varReportHeader2 & vbCrLf
                                End If
                                If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                                    headeraddr = headeraddr & WELSALIXAdmin3x.varReportHeader3 & vbCrLf
                                End If
                                If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                                    headeraddr = headeraddr & WELSALIXAdmin3x.varReportHeader4 & vbCrLf
                                End If
                                If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                                    headeraddr = headeraddr & WELSALIXAdmin3x.varReportHeader5 & vbCrLf
                                End If
                                If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                                    headeraddr = headeraddr & WELSALIXAdmin3x.varReportHeader6 & vbCrLf
                                End If

                                company = company & headeraddr & printerHeader & vbCrLf
                            Else
                                company = company & WELSALIX3x.headeraddr & printerHeader & vbCrLf
                            End If
                            reportSrc = frmReportOption.OpenRDL(Application.StartupPath & "\reports\receipt_details_with_remark.rdl")
                            reportSrc = reportSrc.Replace("@company", company.Replace("&", "&amp;"))
                            reportSrc = reportSrc.Replace("@datefrom", dtFrom)
                            reportSrc = reportSrc.Replace("@dateto", dtTo)
                            reportSrc = reportSrc.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                            reportSrc = reportSrc.Replace("@title", "Receipt Details with Remark")
                            rptName = frmReportOption.reportName.receipt_detail_with_remark
                            reportTitleBar = """Receipt Details with Remark"""
                        Case "Item Sales"
                            useDevExpress = True
                            reportSrc = frmReportOption.OpenRDL(Application.StartupPath & "\reports\itemsales.rdl")
                            ' Unlike the other templates, the company slot comes from
                            ' WELSALIX3x.companyid, and the item values come from pos_cls rather
                            ' than the config parameters read above.
                            reportSrc = reportSrc.Replace("@company", WELSALIX3x.companyid.Replace("&", "&amp;"))
                            reportSrc = reportSrc.Replace("@datefrom", dtFrom)
                            reportSrc = reportSrc.Replace("@dateto", dtTo)
                            reportSrc = reportSrc.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                            reportSrc = reportSrc.Replace("@title", "Item sales report")
                            reportSrc = reportSrc.Replace("@category", "")
                            ' @topOrder must be replaced before @top. Reversing the two would turn
                            ' "@topOrder" into "Order" and leave the sort clause out.
                            reportSrc = reportSrc.Replace("@topOrder", " itemcode ")
                            reportSrc = reportSrc.Replace("@top", "")
                            reportSrc = reportSrc.Replace("@prepaiditem", pos_cls.dic_prepaid_item)
                            reportSrc = reportSrc.Replace("@redempitem", pos_cls.dic_redemption_item)
                            rptName = frmReportOption.reportName.item_sales_report
                            reportTitleBar = """Item Sales"""
                        Case "Hourly Report"
                            ' The hourly report uses its own printer object, and its text goes
                            ' through the printer branch like the other rptContent reports.
                            Dim rpHourly As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
                            Dim i As Integer = 0
                            rptContent = rpHourly.prepareHourlyReportString(dtFrom, dtTo, clsReportPrinter3x.rptType_selection.hourly_report_jalravan, PAIDSelection, i)
                        Case "Petty Cash Details"
                            Dim incomeUUID As String = ""
                            Dim expensesUUID As String = ""
                            Dim petty_cash_query As String = ""
                            '/* default prepaid petty cash account */
                            incomeUUID = pettycash3x_dll.getDefaultPettyCashAccuuid("")
                            '/* default prepaid redemption petty cash account */
                            expensesUUID = pettycash3x_dll.getDefaultPettyCashOutAccuuid("")
                            ' The filter limits the ledger rows to the two default petty cash
                            ' accounts returned above, joined with OR.
                            petty_cash_query = " and (gl.glaccuuid='" & incomeUUID & "' or gl.glaccuuid='" & expensesUUID & "')"
                            useDevExpress = True
                            reportSrc = frmReportOption.OpenRDL(Application.StartupPath & "\reports\petty_cash_detail.rdl")
                            reportSrc = reportSrc.Replace("@company", company.Replace("&", "&amp;"))
                            reportSrc = reportSrc.Replace("@datefrom", dtFrom)
                            reportSrc = reportSrc.Replace("@dateto", dtTo)
                            reportSrc = reportSrc.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                            reportSrc = reportSrc.Replace("@title", "Petty Cash Details Report")
                            reportSrc = reportSrc.Replace("@querystring", petty_cash_query)
                            rptName = frmReportOption.reportName.petty_cash_details
                            reportTitleBar = """Petty Cash Details Report"" in petty cash list"
                        Case "Stock Reorder/Max Level"
                            ' The stock alert summary takes no date range, so it reflects current
                            ' stock rather than the selected period.
                            rptContent = reportprinter_dll.prepareStockSummaryAlert()

                    End Select



                    ' Template reports are rendered by the RDL viewer and saved directly. Text
                    ' reports go through the preview form, which exports a PDF.
                    If useDevExpress = True Then
                        '/* devexpress report XRviewer */
                        frmReportRDL.Viewer1.SourceRdl = reportSrc
                        ' The file is named after the report plus a timestamp, for example
                        ' Profit-<yyyyMMdd>-<HHmmss>.pdf, inside the "Local Report" folder under
                        ' SettingLoc.
                        frmReportRDL.Viewer1.SaveAs(SettingLoc & "Local Report\" & punch & DateTime.Now.ToString("-yyyyMMdd-HHmmss") & ".pdf", "pdf")
                    Else
                        '/* printer format */
                        rp.g_dataToPrint = rptContent
                        Dim f As New frmReportPreview
                        f.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
                        f.g_dataToPrint = rp.g_dataToPrint
                        f.prtPreview.Document = rp.printDoc
                        rp.print_preview()
                        f.Height = 150
                        f.Width = 300
                        f.autoExportPDFAndClose = True
                        ' ShowDialog blocks until the form closes itself after its automatic
                        ' export, so the copy below runs only after the dialog returns.
                        f.ShowDialog()

                        '/* Save the generated report to the backup dir */
                        Dim w As StreamWriter = Nothing
                        ' The backup copy goes to the configured local report path, using the same
                        ' report-name-plus-timestamp naming as the viewer branch.
                        Dim copyPath As String = WELSALIXAdmin3x.varLocalReportPath & "\" & punch & DateTime.Now.ToString("-yyyyMMdd-HHmmss") & ".pdf"
                        Try
                            If copyPath <> "" Then
                                ' The target folder is created on demand, so a new or deleted
                                ' report path does not stop the copy.
                                If Not System.IO.Directory.Exists(WELSALIXAdmin3x.varLocalReportPath) Then
                                    System.IO.Directory.CreateDirectory(WELSALIXAdmin3x.varLocalReportPath)
                                End If
                                ' Passing True lets File.Copy overwrite a file with the same name.
                                System.IO.File.Copy(SettingLoc & "temp_pdf_file.pdf", copyPath, True) '/* replace the file if it's already existing */
                            End If
                        Catch ex As Exception
                            ' A failed copy is reported in a message box and the loop carries on,
                            ' so the notice for this report is still written.
                            MsgBox(ex.Message)
                        End Try
                    End If
                    '/* done for the auto generated report, now update the date of generated reports, SAVE THE DATE IN THE ALERTS */
                    alert_dll.insertAlert("", "", "", alertContent, reportType, WELSALIX3x.currentAdminUUID, "", 1, False)
                Next
            End If
        Else
            '/* its not time to send yet */
            '/* do nothing */
        End If
    End Sub
    ''' <summary>
    ''' Catches up on uploads for days that have no day batch, when FTP upload is enabled. It reads
    ''' the most recent pos_day_batch_date and calls the upload routine chosen by varFTPReport once
    ''' for each missing day between that date and today.
    ''' </summary>
    Private Sub reUploadReport()
        If WELSALIXAdmin3x.varFTPEnable = True Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim strsql As String = ""
            ' Only the newest batch date is needed, and the query is passed through
            ' tsql_mysql.t_my_select before it runs.
            strsql = "select top(1) pos_day_batch_date from pos_day_batch order by pos_day_batch_date desc"
            strsql = tsql_mysql.t_my_select(strsql)
            cmd.CommandText = strsql
            Dim sdr As SqlClient.SqlDataReader = cmd.ExecuteReader()
            ' If no batch row exists, the value stays at now. The day difference below is then 0
            ' and nothing is re-uploaded.
            Dim lastdayreportdaily As DateTime = Date.Now
            While sdr.Read()
                lastdayreportdaily = sdr("pos_day_batch_date")
            End While
            sdr.Close()
            cmd.Connection.Close()


            '/* FTP Upload Report Check */
            Dim reupload As Integer = DateDiff(DateInterval.Day, lastdayreportdaily, Date.Now)
            ' DateDiff by day counts the calendar-day boundaries between the last batch and now.
            ' Values of 0 or 1 mean there are no missing days.
            If reupload > 1 Then
                ' The loop covers only the days strictly between the batch date and today. For
                ' example, a batch three days ago gives reupload = 3, so i runs 1 and 2 and
                ' uploads the two days after the batch, but not today.
                For i = 1 To reupload - 1
                    Dim span As New TimeSpan(i, 0, 0, 0)
                    ' Adding whole days keeps the time-of-day of the stored batch date.
                    Dim reuploadtoday As Date = lastdayreportdaily.Add(span)

                    ' A new printer object is built for each day using the receipt printer
                    ' setting, unlike the report printer setting used in autoGenerateReport.
                    Dim rp As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
                    ' The routine is chosen by exact name. Several names have empty branches, and
                    ' an unlisted name matches nothing, so in those cases the loop runs without
                    ' uploading anything.
                    If WELSALIXAdmin3x.varFTPReport = "JalraVan Hourly Report" Then
                        rp.ftpUploadJalraVanReport(reuploadtoday)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Far East Organization" Then
                    ElseIf WELSALIXAdmin3x.varFTPReport = "The Quill City Mall" Then
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Paradigm Mall" Then
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Sungei Wang Plaza" Then
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Capitaland" Then
                    ElseIf WELSALIXAdmin3x.varFTPReport = "1Utama" Then
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Dpulze mall" Then
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Atria Mall" Then
                        rp.ftpUploadAtriaMallReport(reuploadtoday)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Design Village" Then
                        rp.ftpUploadDesignVillageReport(reuploadtoday)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Gateway@KLIA2" Then
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Kuantan City Mall" Then
                        rp.ftpUploadKuantanCityMallReport(reuploadtoday)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Melawati Mall" Then
                        rp.ftpUploadMelawatiMallReport(reuploadtoday)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "West Coast Plaza" Then
                        ' This routine takes an extra False argument alongside the date.
                        rp.ftpUploadWestCoastPlazaReport(reuploadtoday, False)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "The Seletar Mall" Then
                        rp.ftpUploadTheSeletarMallReport(reuploadtoday)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Jurong Point" Then
                        rp.ftpUploadJurongPointReport(reuploadtoday)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "City Square" Then
                        rp.ftpUploadCitySquareReport(reuploadtoday)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "IOI City Mall" Then
                        rp.ftpUploadDesignVillageReport(reuploadtoday)
                    ElseIf WELSALIXAdmin3x.varFTPReport = "Tangent 360 JSON" Then
                        ' The last listed name calls a JSON upload routine, while the other
                        ' branches call routines named for each configured report.
                        rp.ftpUploadDCSSynthesisTangent360JSONReport(reuploadtoday)
                    End If
                Next
            End If
        End If
    End Sub

End Class
