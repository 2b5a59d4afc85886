' Emails the configured sales reports on a daily, weekly or monthly schedule. The method first
' works out the reporting window: for weekly runs it is the previous complete week, for monthly
' runs the previous calendar month, and for daily runs today or yesterday. It passes that window
' to frmReportPrepare. Then, for each name in the email-report setting, it checks recent ac_notice
' rows for a matching "sent" text, renders the report to HTML (and CSV when enabled), emails it
' and records an alert. It shares form-level state (DB, reportprinter_dll, alert_dll, SettingLoc)
' and reuses the same temporary HTML and CSV files under SettingLoc, so reports are handled
' strictly one after another.
Imports ixlavel
Imports System.Data.SqlClient
Imports Ionic.Zip
Imports ReportingCloud.Viewer
Imports System.IO

Partial Public Class frmRunner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' frequency is compared against exactly "weekly" and "monthly"; any other value, including
    ''' Nothing or a different casing, takes the daily path throughout the method.
    ''' </summary>
    Public Sub autoEmailReport(ByVal frequency As String)
        ' Seeds DBloc with the lzdb.sdf that sits beside the executable when none is there yet; an
        ' existing copy is left untouched because File.Copy here does not overwrite.
        If Not File.Exists(DBloc & "\lzdb.sdf") Then
            File.Copy(Application.StartupPath & "\lzdb.sdf", DBloc & "\lzdb.sdf")
        End If

        ' Created lazily and kept on the form, so later calls reuse the same instance instead of
        ' reconnecting.
        If DB Is Nothing Then
            DB = New lzDB(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName, db_connlz)
        End If
        ' Also created once and reused; several report cases below build their RDL and HTML
        ' through this object, so it must exist before the loop starts.
        If reportprinter_dll Is Nothing Then
            reportprinter_dll = New clsReportPrinter(db_conn, WELSALIX3x, WELSALIXAdmin3x, pettycash3x_dll, contact_dll, category_dll, db_connlz)
        End If
        '2020-08-20 fix alert type weekly report return nothing
        Dim alertType_Var As clsAlert3x.alertType = clsAlert3x.alertType.cashier_in_out
        ' The alert type chosen here serves as the filter in the duplicate-send query and as the
        ' type passed to insertAlert at the end. Both must use the same value or the duplicate
        ' check would never find earlier sends; daily runs fall back to cashier_in_out.
        If frequency = "weekly" Then
            alertType_Var = clsAlert3x.alertType.weekly_email_report
        ElseIf frequency = "monthly" Then
            alertType_Var = clsAlert3x.alertType.monthly_email_report
        End If


        ' Captured once so the hour and minute checks below test the same moment.
        Dim dateToday As DateTime = DateTime.Now

        ' Val turns blank or non-numeric settings into 0, so an unset hour behaves like midnight
        ' and an unset minute like :00.
        Dim emailHour As Integer = Val(WELSALIXAdmin3x.varEmailHour)
        Dim emailMinute As Integer = Val(WELSALIXAdmin3x.varEmailMinute)

        ' Converts the 12-hour setting to 24-hour: 3 PM becomes 15, 12 PM stays 12, and 12 AM
        ' becomes 0. Any AMPM text other than "AM" or "PM" leaves the hour as entered.
        If WELSALIXAdmin3x.varEmailAMPM = "PM" Then
            If emailHour <> 12 Then
                emailHour = emailHour + 12
            End If
        ElseIf WELSALIXAdmin3x.varEmailAMPM = "AM" Then 'ampm equal am
            If emailHour = 12 Then
                emailHour = 0  'set hour to 00
            End If
        End If

        Dim lngMailBegin As Integer = 0

        Dim blnTime As Boolean = True '** to make sure time is after 8(email hour)**
        ' Used below both to translate the configured start of week into a day number and to get
        ' the daily date range.
        Dim report_obj As New clsReport
        ' Daily runs wait until the current hour reaches the configured hour. For example, with an
        ' email hour of 20, a call at 19:30 does nothing. Weekly and monthly runs skip this hour
        ' test, but they still need an internet connection.
        If checkInternet() = True And blnTime = True And (Val(dateToday.Hour) >= emailHour Or frequency = "weekly" Or frequency = "monthly") Then

            Dim blnHourFlag As Boolean = False
            ' The minute setting matters only within the configured hour itself.
            If Val(dateToday.Hour) = emailHour Then blnHourFlag = True
            ' With a configured time of 20:10, a call at 20:05 stops here, while a call at 21:05
            ' proceeds because the hour flag is False. A weekly or monthly call at 20:05 also
            ' stops here.
            If blnHourFlag = False Or Val(dateToday.Minute) >= emailMinute Then

                ' Split does not trim, so the names must match the Case labels exactly; "Item,
                ' Profit" yields " Profit", which matches no case.
                Dim arrReport() As String = Split(WELSALIXAdmin3x.varEmailReport, ",")
                Dim desc As String = ""

                ' A single command and its open connection are reused for every duplicate-send
                ' query in the loop below.
                Dim cmd As SqlCommand = getCmd()
                cmd.Connection.Open()

                Dim prevTo As String = ""
                Dim prevFrom As String = ""

                ' A 60-day look-back limits how far into ac_notice the duplicate check searches.
                Dim ts As New TimeSpan(60, 0, 0, 0)

                Dim targetDate As DateTime = Today.Subtract(ts)

                ' The weekly window is the full week before the current one. With Monday (1) as
                ' the start of the week and today a Wednesday (3): 3 - 1 = 2, plus 7 gives 9, so
                ' datefrom is the Monday nine days ago and dateto is the Sunday six days after it.
                ' This arithmetic needs returnEnumeratedWeek to use the same 0 to 6 scale as
                ' DayOfWeek, where Sunday is 0.
                If frequency = "weekly" Then
                    Dim currDayOfWeek As Integer = Val(Today.DayOfWeek)
                    Dim beginDayOfWeek As Integer = report_obj.returnEnumeratedWeek(WELSALIXAdmin3x.varStartOfWeek)
                    If currDayOfWeek > beginDayOfWeek Then
                        currDayOfWeek = currDayOfWeek - beginDayOfWeek
                    ElseIf currDayOfWeek < beginDayOfWeek Then
                        currDayOfWeek = currDayOfWeek + (7 - beginDayOfWeek)
                    ElseIf currDayOfWeek = beginDayOfWeek Then
                        ' On the start day itself the current week is 0 days old, so the window is
                        ' simply the seven days ending yesterday.
                        currDayOfWeek = 0
                    End If
                    '2020-08-12 fix weekly email report should report on data one week earlier
                    currDayOfWeek = currDayOfWeek + 7
                    ts = New TimeSpan(currDayOfWeek, 0, 0, 0)

                    Dim datefrom As DateTime = Today.Subtract(ts)
                    ts = New TimeSpan(6, 0, 0, 0)
                    Dim dateto As DateTime = datefrom.Add(ts)
                    ' The from date is pinned to midnight and the to date to 23:59:59, so the
                    ' whole last day is included in the range strings.
                    prevFrom = datefrom.ToString("yyyy-MM-dd 00:00:00")
                    prevTo = dateto.ToString("yyyy-MM-dd 23:59:59")
                ElseIf frequency = "monthly" Then
                    ' Monthly covers the whole previous month. For a run on 15 March:
                    ' targetDayBegin is 15 February, and the gap to 15 March is 28 days in a
                    ' non-leap year. beginDate is 1 February and endDate is 1 February plus 27
                    ' days, which is 28 February.
                    Dim targetDayBegin As DateTime = DateAdd("m", -1, Today)
                    Dim dayInMonth As Integer = DateDiff("d", targetDayBegin, DateAdd("m", 1, targetDayBegin), vbSunday, vbFirstJan1)

                    ts = New TimeSpan(dayInMonth - 1, 0, 0, 0)

                    ' Rebuilds the date with day 01 so the window starts on the first of that
                    ' month no matter which day today is.
                    Dim beginDate As DateTime = CDate(targetDayBegin.ToString("yyyy-MM-01 00:00:00"))
                    Dim endDate As DateTime = beginDate.Add(ts)
                    prevFrom = beginDate.ToString("yyyy-MM-dd 00:00:00")
                    prevTo = endDate.ToString("yyyy-MM-dd 23:59:59")

                Else
                    Dim fromTo As clsReport.reportDate
                    ' Only the exact text "Yesterday's" selects yesterday; any other setting value
                    ' reports on today.
                    If WELSALIXAdmin3x.varEmailDay = "Yesterday's" Then
                        fromTo = report_obj.getRange("Yesterday")
                    Else
                        fromTo = report_obj.getRange("Today")
                    End If
                    prevFrom = fromTo.dtFrom
                    prevTo = fromTo.dtTo
                End If

                ' The window must be set on frmReportPrepare before preparingReport runs, and that
                ' preparation happens once, before any report in the loop is rendered.
                frmReportPrepare.dateFrom = prevFrom
                frmReportPrepare.dateTo = prevTo
                frmReportPrepare.preparingReport()

                ' These configured item values are substituted into several RDL templates below.
                Dim strPrepaidItem As String = WELSALIX3x.getConfigPara("PREPAID_ITEM")
                Dim strRedempItem As String = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")

                Dim varString As String = ""
                Dim terminalQString As String = ""
                ' The terminal filter is a SQL fragment that is non-empty only for the exact
                ' setting "Current Terminal Only". Otherwise it stays empty, and the reports that
                ' take it (Customer, Items By Category, Payment Type, Z-Report) cover all
                ' terminals.
                If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" Then
                    terminalQString = " and p.terminal_no = '" & WELSALIXAdmin3x.varTerminalNo.ToString & "' "
                End If

                For Each reportname In arrReport
                    ' desc is the key for duplicate detection. Weekly and monthly texts contain
                    ' the window, so each report goes out once per window. Daily texts contain
                    ' today's date, so each report goes out once per calendar day.
                    If frequency = "weekly" Then
                        desc = prevFrom & " to " & prevTo & " Weekly Auto report(" & reportname & ") sent "
                    ElseIf frequency = "monthly" Then
                        desc = prevFrom & " to " & prevTo & " Monthly Auto report(" & reportname & ") sent "
                    Else
                        desc = DateTime.Now.ToString("yyyy-MM-dd") & " Auto report(" & reportname & ") sent "
                    End If

                    Dim reader As SqlDataReader
                    With cmd
                        ' Fetches notices of this alert type from the last 60 days, newest first,
                        ' so that their text can be compared with desc.
                        .CommandText = "Select notice_text from ac_notice where notice_type='" & alertType_Var.ToString & "' and created_on >= '" & targetDate.ToString("yyyy-MM-dd HH:mm:ss") & "' order by created_on desc;"
                    End With
                    reader = cmd.ExecuteReader()
                    While reader.Read()
                        ' A match means this report was already sent for this window. Return
                        ' leaves the whole method, so any reports listed after this one are not
                        ' processed in this call either.
                        If reader("notice_text") = desc Then
                            reader.Close()
                            Return
                        End If
                    End While
                    reader.Close()

                    ' These buffers are declared inside the loop, so each report starts empty. A
                    ' report name that matches no Case therefore leaves strHTML as "".
                    Dim strHTML As String = ""
                    Dim strRDL As String = ""
                    Dim strCSV As String = ""
                    Dim strControlLine As String = ""
                    Dim strGSTNo As String = ""
                    Dim html_file_path As String = ""
                    Dim csv_file_path As String = ""
                    ' The "all" selection is passed to the Payment Type, Service By and Hourly
                    ' builders, so those reports are not narrowed by paid status.
                    Dim paid_option As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
                    Dim reportPrinter_dll3x As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)

                    ' The GST line is added to the header only when a GST number is configured.
                    If WELSALIXAdmin3x.varGSTNo <> "" Then
                        strGSTNo = "GST No. : " & WELSALIXAdmin3x.varGSTNo
                    End If

                    If WELSALIXAdmin3x.varReportHeaderCustom Then
                        Dim strCompany As String = ""
                        If WELSALIXAdmin3x.varReportHeader1 <> "" Then strCompany = strCompany & WELSALIXAdmin3x.varReportHeader1 & vbNewLine
                        If WELSALIXAdmin3x.varReportHeader2 <> "" Then strCompany = strCompany & WELSALIXAdmin3x.varReportHeader2 & vbNewLine
                        If WELSALIXAdmin3x.varReportHeader3 <> "" Then strCompany = strCompany & WELSALIXAdmin3x.varReportHeader3 & vbNewLine
                        If WELSALIXAdmin3x.varReportHeader4 <> "" Then strCompany = strCompany & WELSALIXAdmin3x.varReportHeader4 & vbNewLine
                        If WELSALIXAdmin3x.varReportHeader5 <> "" Then strCompany = strCompany & WELSALIXAdmin3x.varReportHeader5 & vbNewLine
                        If WELSALIXAdmin3x.varReportHeader6 <> "" Then strCompany = strCompany & WELSALIXAdmin3x.varReportHeader6 & vbNewLine

                        strControlLine = strControlLine & strCompany & strGSTNo & vbNewLine
                    Else
                        strControlLine = strControlLine & WELSALIX3x.headeraddr & strGSTNo & vbNewLine
                    End If

                    ' All reports write to this one CSV path, and it is overwritten each time.
                    ' Before attaching, the file is copied to a per-report name.
                    csv_file_path = SettingLoc & "csv_copy.csv"
                    Dim viewer_obj As Viewer


                    ' Reports take one of two paths. Some load an RDL template from the reports
                    ' folder, fill its @ placeholders, render it with Viewer to a temporary HTML
                    ' file and read that file back. Others have reportprinter_dll build the RDL
                    ' and turn it into HTML and CSV in memory.
                    Select Case reportname
                        Case "Category"
                            strRDL = frmReportOption.OpenRDL(Application.StartupPath & "\reports\category.rdl")
                            ' The RDL is XML, so an ampersand in a company name must be escaped to
                            ' &amp; or the template would no longer parse.
                            strRDL = strRDL.Replace("@company", strControlLine.Replace("&", "&amp;")) 'CNT
                            ' Placeholders are filled by plain text replacement. "@datefrom" does
                            ' not occur inside "@txtdatefromto" because "@txt" comes first, so the
                            ' order of these lines does not matter.
                            strRDL = strRDL.Replace("@datefrom", prevFrom)
                            strRDL = strRDL.Replace("@dateto", prevTo)
                            strRDL = strRDL.Replace("@txtdatefromto", prevFrom & " - " & prevTo)
                            strRDL = strRDL.Replace("@title", "Sales by Category")
                            strRDL = strRDL.Replace("@prepaiditem", strPrepaidItem)
                            strRDL = strRDL.Replace("@redempitem", strRedempItem)

                            ' The template is rendered to a fixed temporary HTML path and then
                            ' read back as the email body; every Viewer-based case overwrites the
                            ' same file.
                            viewer_obj = New Viewer
                            viewer_obj.SourceRdl = strRDL
                            html_file_path = SettingLoc & "temp_html_file.html"
                            viewer_obj.SaveAs(html_file_path, "html")

                            strHTML = File.ReadAllText(html_file_path)
                            ' The CSV comes from the same Viewer instance, so it reflects the same
                            ' filled template as the HTML.
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                viewer_obj.SaveAs(csv_file_path, "csv")
                                strCSV = File.ReadAllText(csv_file_path)
                            End If
                        Case "Item"
                            ' Here the RDL is built in memory, so the CSV text has to be written
                            ' out to csv_file_path explicitly; the attachment step later copies
                            ' from that file.
                            strRDL = reportprinter_dll.prepareItemsales80ReportString(prevFrom, prevTo, "", clsReportPrinter.rptType_selection.item_sales_qty_ByClass, "", " itemcode ", "", False)
                            strHTML = reportprinter_dll.generateHTML(strRDL)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                strCSV = reportprinter_dll.exportCSV(strRDL, ",")
                                Dim sw = New System.IO.StreamWriter(csv_file_path)
                                sw.Write(strCSV)
                                sw.Close()
                            End If
                        Case "Profit"
                            strRDL = frmReportOption.OpenRDL(Application.StartupPath & "\reports\profit.rdl")
                            strRDL = strRDL.Replace("@company", strControlLine.Replace("&", "&amp;")) 'CNT
                            strRDL = strRDL.Replace("@datefrom", prevFrom)
                            strRDL = strRDL.Replace("@dateto", prevTo)
                            strRDL = strRDL.Replace("@txtdatefromto", prevFrom & " - " & prevTo)
                            strRDL = strRDL.Replace("@title", "Profit Report")
                            viewer_obj = New Viewer
                            viewer_obj.SourceRdl = strRDL
                            html_file_path = SettingLoc & "temp_html_file.html"
                            viewer_obj.SaveAs(html_file_path, "html")

                            strHTML = File.ReadAllText(html_file_path)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                viewer_obj.SaveAs(csv_file_path, "csv")
                                strCSV = File.ReadAllText(csv_file_path)
                            End If
                        Case "Customer"
                            strRDL = frmReportOption.OpenRDL(Application.StartupPath & "\reports\SalesByCustomer.rdl")
                            strRDL = strRDL.Replace("@company", strControlLine.Replace("&", "&amp;")) 'CNT
                            strRDL = strRDL.Replace("@datefrom", prevFrom)
                            strRDL = strRDL.Replace("@dateto", prevTo)
                            strRDL = strRDL.Replace("@txtdatefromto", prevFrom & " - " & prevTo)
                            strRDL = strRDL.Replace("@title", "Sales by customer")
                            ' varString is never changed in this method, so the category
                            ' placeholder is always filled with an empty string.
                            strRDL = strRDL.Replace("@category", varString)
                            strRDL = strRDL.Replace("@prepaiditem", strPrepaidItem)
                            strRDL = strRDL.Replace("@redempitem", strRedempItem)
                            ' This fills in the terminal SQL fragment prepared before the loop,
                            ' which may be empty.
                            strRDL = strRDL.Replace("@terminal", terminalQString)
                            viewer_obj = New Viewer
                            viewer_obj.SourceRdl = strRDL
                            html_file_path = SettingLoc & "temp_html_file.html"
                            viewer_obj.SaveAs(html_file_path, "html")

                            strHTML = File.ReadAllText(html_file_path)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                viewer_obj.SaveAs(csv_file_path, "csv")
                                strCSV = File.ReadAllText(csv_file_path)
                            End If
                        Case "Payment Type"
                            strRDL = reportprinter_dll.preparePaymentTypeItemSalesString(prevFrom, prevTo, clsReportPrinter.rptType_selection.payment_type_item_sales_by_date, paid_option, terminalQString)
                            strHTML = reportprinter_dll.generateHTML(strRDL)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                strCSV = reportprinter_dll.exportCSV(strRDL, ",")
                                Dim sw = New System.IO.StreamWriter(csv_file_path)
                                sw.Write(strCSV)
                                sw.Close()
                            End If
                        Case "Service By"
                            strRDL = reportprinter_dll.prepareServiceByString(prevFrom, prevTo, clsReportPrinter.rptType_selection.payment_type_item_sales_by_date, paid_option)
                            strHTML = reportprinter_dll.generateHTML(strRDL)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                strCSV = reportprinter_dll.exportCSV(strRDL, ",")
                                Dim sw = New System.IO.StreamWriter(csv_file_path)
                                sw.Write(strCSV)
                                sw.Close()
                            End If
                        Case "Service By Detail"
                            strRDL = reportprinter_dll.prepareServiceByDtlString(prevFrom, prevTo, clsReportPrinter.rptType_selection.payment_type_item_sales_by_date, paid_option)
                            strHTML = reportprinter_dll.generateHTML(strRDL)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                strCSV = reportprinter_dll.exportCSV(strRDL, ",")
                                Dim sw = New System.IO.StreamWriter(csv_file_path)
                                sw.Write(strCSV)
                                sw.Close()
                            End If
                        Case "Opened By"
                            strRDL = frmReportOption.OpenRDL(Application.StartupPath & "\reports\openby.rdl")
                            strRDL = strRDL.Replace("@company", strControlLine.Replace("&", "&amp;")) 'CNT
                            strRDL = strRDL.Replace("@datefrom", prevFrom)
                            strRDL = strRDL.Replace("@dateto", prevTo)
                            strRDL = strRDL.Replace("@txtdatefromto", prevFrom & " - " & prevTo)
                            strRDL = strRDL.Replace("@title", "Opened By")
                            strRDL = strRDL.Replace("@prepaiditem", strPrepaidItem)
                            strRDL = strRDL.Replace("@redempitem", strRedempItem)
                            ' Emptying these filter placeholders leaves the report unrestricted by
                            ' admin, department or group.
                            strRDL = strRDL.Replace("@adminQ", "")
                            strRDL = strRDL.Replace("@departmentQ", "")
                            strRDL = strRDL.Replace("@groupQ", "")
                            viewer_obj = New Viewer
                            viewer_obj.SourceRdl = strRDL
                            html_file_path = SettingLoc & "temp_html_file.html"
                            viewer_obj.SaveAs(html_file_path, "html")

                            strHTML = File.ReadAllText(html_file_path)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                viewer_obj.SaveAs(csv_file_path, "csv")
                                strCSV = File.ReadAllText(csv_file_path)
                            End If

                        Case "Voided"

                            strRDL = frmReportOption.OpenRDL(Application.StartupPath & "\reports\voidbydate.rdl")
                            strRDL = strRDL.Replace("@company", strControlLine.Replace("&", "&amp;")) 'CNT
                            strRDL = strRDL.Replace("@datefrom", prevFrom)
                            strRDL = strRDL.Replace("@dateto", prevTo)
                            strRDL = strRDL.Replace("@txtdatefromto", prevFrom & " - " & prevTo)
                            strRDL = strRDL.Replace("@title", "Voided By Void Date")
                            strRDL = strRDL.Replace("@prepaiditem", strPrepaidItem)
                            strRDL = strRDL.Replace("@redempitem", strRedempItem)
                            viewer_obj = New Viewer
                            viewer_obj.SourceRdl = strRDL
                            html_file_path = SettingLoc & "temp_html_file.html"
                            viewer_obj.SaveAs(html_file_path, "html")

                            strHTML = File.ReadAllText(html_file_path)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                viewer_obj.SaveAs(csv_file_path, "csv")
                                strCSV = File.ReadAllText(csv_file_path)
                            End If
                        Case "Service By Category"
                            ' The two trailing empty strings are passed through unchanged to
                            ' prepareServiceByCatString.
                            strRDL = reportprinter_dll.prepareServiceByCatString(prevFrom, prevTo, clsReportPrinter.rptType_selection.payment_type_item_sales_by_date, paid_option, "", "")
                            strHTML = reportprinter_dll.generateHTML(strRDL)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                strCSV = reportprinter_dll.exportCSV(strRDL, ",")
                                Dim sw = New System.IO.StreamWriter(csv_file_path)
                                sw.Write(strCSV)
                                sw.Close()
                            End If

                        Case "Items By Category"

                            strRDL = frmReportOption.OpenRDL(Application.StartupPath & "\reports\itembycategory.rdl")
                            strRDL = strRDL.Replace("@company", strControlLine.Replace("&", "&amp;")) 'CNT
                            strRDL = strRDL.Replace("@datefrom", prevFrom)
                            strRDL = strRDL.Replace("@dateto", prevTo)
                            strRDL = strRDL.Replace("@txtdatefromto", prevFrom & " - " & prevTo)
                            strRDL = strRDL.Replace("@title", "Item sales by Category with Tax")
                            strRDL = strRDL.Replace("@prepaiditem", strPrepaidItem)
                            strRDL = strRDL.Replace("@redempitem", strRedempItem)
                            strRDL = strRDL.Replace("@terminal", terminalQString)
                            viewer_obj = New Viewer
                            viewer_obj.SourceRdl = strRDL
                            html_file_path = SettingLoc & "temp_html_file.html"
                            viewer_obj.SaveAs(html_file_path, "html")

                            strHTML = File.ReadAllText(html_file_path)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                viewer_obj.SaveAs(csv_file_path, "csv")
                                strCSV = File.ReadAllText(csv_file_path)
                            End If
                        Case "Hourly Item Sales"
                            strRDL = frmReportOption.OpenRDL(Application.StartupPath & "\reports\hourly_item_sales.rdl")
                            strRDL = strRDL.Replace("@company", strControlLine.Replace("&", "&amp;")) 'CNT
                            strRDL = strRDL.Replace("@datefrom", prevFrom)
                            strRDL = strRDL.Replace("@dateto", prevTo)
                            strRDL = strRDL.Replace("@txtdatefromto", prevFrom & " - " & prevTo)
                            strRDL = strRDL.Replace("@title", "Hourly Item Sales")
                            strRDL = strRDL.Replace("@prepaiditem", strPrepaidItem)
                            strRDL = strRDL.Replace("@redempitem", strRedempItem)
                            strRDL = strRDL.Replace("@category", "")
                            viewer_obj = New Viewer
                            viewer_obj.SourceRdl = strRDL
                            html_file_path = SettingLoc & "temp_html_file.html"
                            viewer_obj.SaveAs(html_file_path, "html")

                            strHTML = File.ReadAllText(html_file_path)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                viewer_obj.SaveAs(csv_file_path, "csv")
                                strCSV = File.ReadAllText(csv_file_path)
                            End If


                        Case "Z-Report"
                            strRDL = reportprinter_dll.prepareZReportString(prevFrom, prevTo, clsReportPrinter.rptType_selection.zReport_csv, terminalQString)
                            strHTML = reportprinter_dll.generateHTML(strRDL)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                strCSV = reportprinter_dll.exportCSV(strRDL, ",")
                                Dim sw = New System.IO.StreamWriter(csv_file_path)
                                sw.Write(strCSV)
                                sw.Close()
                            End If
                        Case "Receipt Details with Remark"
                            strRDL = frmReportOption.OpenRDL(Application.StartupPath & "\reports\receipt_details_with_remark.rdl")
                            strRDL = strRDL.Replace("@company", strControlLine.Replace("&", "&amp;")) 'CNT
                            strRDL = strRDL.Replace("@datefrom", prevFrom)
                            strRDL = strRDL.Replace("@dateto", prevTo)
                            strRDL = strRDL.Replace("@txtdatefromto", prevFrom & " - " & prevTo)
                            strRDL = strRDL.Replace("@title", "Receipt Details with Remark")
                            viewer_obj = New Viewer
                            viewer_obj.SourceRdl = strRDL
                            html_file_path = SettingLoc & "temp_html_file.html"
                            viewer_obj.SaveAs(html_file_path, "html")

                            strHTML = File.ReadAllText(html_file_path)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                viewer_obj.SaveAs(csv_file_path, "csv")
                                strCSV = File.ReadAllText(csv_file_path)
                            End If

                        Case "Item Sales"

                            strRDL = frmReportOption.OpenRDL(Application.StartupPath & "\reports\itemsales.rdl")
                            strRDL = strRDL.Replace("@company", strControlLine.Replace("&", "&amp;")) 'CNT
                            strRDL = strRDL.Replace("@datefrom", prevFrom)
                            strRDL = strRDL.Replace("@dateto", prevTo)
                            strRDL = strRDL.Replace("@txtdatefromto", prevFrom & " - " & prevTo)
                            strRDL = strRDL.Replace("@title", "Item sales report")
                            strRDL = strRDL.Replace("@category", "")
                            ' "@topOrder" must be replaced before "@top". Otherwise "@top" would
                            ' match the start of "@topOrder" and leave "Order" behind in the
                            ' template.
                            strRDL = strRDL.Replace("@topOrder", " itemcode ")
                            strRDL = strRDL.Replace("@top", "")
                            ' Unlike the other templates, this one takes its prepaid and
                            ' redemption values from pos_cls rather than from the configuration
                            ' parameters read above.
                            strRDL = strRDL.Replace("@prepaiditem", pos_cls.dic_prepaid_item) '20221018
                            strRDL = strRDL.Replace("@redempitem", pos_cls.dic_redemption_item) '20221018
                            viewer_obj = New Viewer
                            viewer_obj.SourceRdl = strRDL
                            html_file_path = SettingLoc & "temp_html_file.html"
                            viewer_obj.SaveAs(html_file_path, "html")

                            strHTML = File.ReadAllText(html_file_path)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                viewer_obj.SaveAs(csv_file_path, "csv")
                                strCSV = File.ReadAllText(csv_file_path)
                            End If
                        Case "Hourly Report"
                            ' A separate clsReportPrinter3x, built from the report printer
                            ' setting, produces this RDL, while HTML and CSV generation still go
                            ' through reportprinter_dll.
                            Dim reportPrinter_dll3x2 As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
                            Dim fontStyle = 0
                            strRDL = reportPrinter_dll3x2.prepareHourlyReportString(prevFrom, prevTo, clsReportPrinter3x.rptType_selection.hourly_report_jalravan, paid_option, fontStyle)

                            strHTML = reportprinter_dll.generateHTML(strRDL)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                strCSV = reportprinter_dll.exportCSV(strRDL, ",")
                                Dim sw = New System.IO.StreamWriter(csv_file_path)
                                sw.Write(strCSV)
                                sw.Close()
                            End If

                        Case "Petty Cash Details"

                            Dim defaultpettyCashAccuuid As String = ""
                            Dim defaultPettyCashOutAccuuid As String = ""
                            Dim queryStr As String = ""

                            ' The filter fragment below keeps only ledger rows posted to either of
                            ' the two default petty cash accounts, in or out.
                            defaultpettyCashAccuuid = pettycash3x_dll.getDefaultPettyCashAccuuid("")
                            defaultPettyCashOutAccuuid = pettycash3x_dll.getDefaultPettyCashOutAccuuid("")


                            queryStr = " and (gl.glaccuuid='" & defaultpettyCashAccuuid & "' or gl.glaccuuid='" & defaultPettyCashOutAccuuid & "')"

                            strRDL = frmReportOption.OpenRDL(Application.StartupPath & "\reports\petty_cash_detail.rdl")
                            strRDL = strRDL.Replace("@company", strControlLine.Replace("&", "&amp;")) 'CNT
                            strRDL = strRDL.Replace("@datefrom", prevFrom)
                            strRDL = strRDL.Replace("@dateto", prevTo)
                            strRDL = strRDL.Replace("@txtdatefromto", prevFrom & " - " & prevTo)
                            strRDL = strRDL.Replace("@title", "Petty Cash Details Report")
                            strRDL = strRDL.Replace("@querystring", queryStr)
                            viewer_obj = New Viewer
                            viewer_obj.SourceRdl = strRDL
                            html_file_path = SettingLoc & "temp_html_file.html"
                            viewer_obj.SaveAs(html_file_path, "html")

                            strHTML = File.ReadAllText(html_file_path)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                viewer_obj.SaveAs(csv_file_path, "csv")
                                strCSV = File.ReadAllText(csv_file_path)
                            End If
                        Case "Stock Reorder/Max Level"
                            ' This builder takes no date window, so the stock alert report is the
                            ' same regardless of frequency.
                            strRDL = reportprinter_dll.prepareStockSummaryAlert()


                            strHTML = reportprinter_dll.generateHTML(strRDL)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                strCSV = reportprinter_dll.exportCSV(strRDL, ",")
                                Dim sw = New System.IO.StreamWriter(csv_file_path)
                                sw.Write(strCSV)
                                sw.Close()
                            End If
                        Case "Opening And Closing Stock Balance"

                            strRDL = strRDL.Replace("@company", strControlLine.Replace("&", "&amp;")) 'CNT
                            strRDL = strRDL.Replace("@datefrom", prevFrom)
                            strRDL = strRDL.Replace("@dateto", prevTo)
                            strRDL = strRDL.Replace("@txtdatefromto", prevFrom & " - " & prevTo)
                            strRDL = strRDL.Replace("@title", "Opening and Closing Balance")
                            strRDL = strRDL.Replace("@prepaiditem", strPrepaidItem)
                            strRDL = strRDL.Replace("@redempitem", strRedempItem)
                            strRDL = strRDL.Replace("@location", WELSALIX3x.locuuid)
                            strRDL = strRDL.Replace("@branchuuid", WELSALIX3x.currentBranchUUID)
                            strRDL = strRDL.Replace("@compid", WELSALIX3x.companyid)
                            ' Replace takes strings, so True is inserted as the text "True".
                            strRDL = strRDL.Replace("@open", True)
                            strRDL = strRDL.Replace("@close", True)
                            getSelecteditemuuid()
                            viewer_obj = New Viewer
                            viewer_obj.SourceRdl = strRDL
                            html_file_path = SettingLoc & "temp_html_file.html"
                            viewer_obj.SaveAs(html_file_path, "html")

                            strHTML = File.ReadAllText(html_file_path)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                viewer_obj.SaveAs(csv_file_path, "csv")
                                strCSV = File.ReadAllText(csv_file_path)
                            End If
                        ' No date placeholders are filled for this template, so the reporting
                        ' window does not reach it.
                        Case "Profit And Cost Of On Hand Items"
                            strRDL = frmReportOption.OpenRDL(Application.StartupPath & "\reports\profitAndCostOfOnhandStock.rdl")
                            strRDL = strRDL.Replace("@company", strControlLine.Replace("&", "&amp;")) 'CNT
                            strRDL = strRDL.Replace("@title", "Profit And Cost Of Stock Balance")
                            strRDL = strRDL.Replace("@location", WELSALIX3x.locuuid)
                            strRDL = strRDL.Replace("@compid", WELSALIX3x.companyid)
                            strRDL = strRDL.Replace("@prepaiditem", strPrepaidItem)
                            strRDL = strRDL.Replace("@redempitem", strRedempItem)

                            getSelecteditemuuid()
                            viewer_obj = New Viewer
                            viewer_obj.SourceRdl = strRDL
                            html_file_path = SettingLoc & "temp_html_file.html"
                            viewer_obj.SaveAs(html_file_path, "html")

                            strHTML = File.ReadAllText(html_file_path)
                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                viewer_obj.SaveAs(csv_file_path, "csv")
                                strCSV = File.ReadAllText(csv_file_path)
                            End If
                    End Select

                    ' An email is sent only when some HTML was produced; an unmatched report name
                    ' skips straight to the alert insert.
                    If strHTML <> "" Then
                        '*************************************************Start of sendOutEmail******************

                        Dim email_dll As New Email(db_conn, WELSALIX3x, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x)

                        ' The SMTP port is fixed at 587 and is not read from the settings.
                        Dim port As String = "587"
                        Dim mailObj As New Email.email_content
                        ' The subject combines the report name, the current date and time, and the
                        ' branch name looked up from the configured branch ID.
                        mailObj.subject = reportname & " at " & DateTime.Now & " for " & WELSALIX3x.getBranchName(Val(WELSALIXAdmin3x.getBranchID))
                        mailObj.receiver_semicolon = WELSALIXAdmin3x.varEmailReportSendTo
                        mailObj.innerHTML = strHTML
                        mailObj.cc = WELSALIXAdmin3x.varEmailCc
                        mailObj.bcc = WELSALIXAdmin3x.varEmailBcc
                        Dim fileName As String
                        ' The CSV is attached only when the setting is on and there is CSV text.
                        ' The shared file is copied to a name derived from the report: "Stock
                        ' Reorder/Max Level" becomes csv_copy_Stock_Reorder_Max_Level.csv.
                        ' Replacing the slash keeps the name a valid file name, and overwrite is
                        ' enabled so repeated runs replace the old copy.
                        If WELSALIXAdmin3x.varEmailReportAttachCSV And strCSV <> "" Then
                            fileName = SettingLoc & "csv_copy_" & reportname.ToString().Replace(" ", "_").Replace("/", "_") & ".csv"
                            File.Copy(csv_file_path, fileName, True)
                            mailObj.attachment1 = fileName
                        End If
                        email_dll.sendEmail(WELSALIXAdmin3x.varSMTPHost, WELSALIXAdmin3x.varSMTPUsername, WELSALIXAdmin3x.varSMTPPassword, port, WELSALIXAdmin3x.varSMTPSSL, mailObj, 0)
                        '********************************************************end of sendoutEmail*******
                    End If
                    ' The alert is recorded with the same desc and alert type that the ac_notice
                    ' check compares on. It is recorded whether or not an email went out.
                    alert_dll.insertAlert("", "", "", desc, alertType_Var, WELSALIX3x.currentAdminUUID, "", 1, False)
                Next
            End If
        End If

    End Sub
End Class
