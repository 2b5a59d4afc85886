' Builds report emails and sends them once the configured send time has passed and an internet
' check succeeds, recording each sent batch as an alert so a later run can skip it.
' autoEmailVendorReport works out a date window: the previous full week, the previous calendar
' month, or a today or yesterday range. It then reads every vendor contact that has an email,
' renders each listed report per contact from a report definition template into HTML (and
' optionally CSV), and mails it. autoEmailReport_lzdb first walks the schedule rows of the report
' table, then runs the same time gate and duplicate check over the general report list. Both
' methods first make sure the local database file, DB and reportprinter_dll exist, and both rely
' on form-level state such as WELSALIXAdmin3x settings, alert_dll and frmReportPrepare.
Imports System.Data.SqlClient
Imports System.IO
Imports ixlavel

Partial Public Class frmRunner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' frequency selects the date window and the alert type: "weekly" and "monthly" are matched
    ''' exactly and case-sensitively, and any other value, including an empty string, takes the
    ''' daily path.
    ''' </summary>
    Public Sub autoEmailVendorReport(ByVal frequency As String)

        ' Copies the bundled lzdb.sdf from the startup folder into DBloc only when no copy exists
        ' there, so an existing local database is never overwritten; File.Copy throws if the
        ' bundled file is missing.
        If Not (IO.File.Exists(DBloc & "\lzdb.sdf")) Then
            IO.File.Copy(Application.StartupPath & "\lzdb.sdf", DBloc & "\lzdb.sdf")

        End If

        ' Creates DB and reportprinter_dll only when they are Nothing, so repeated timed calls
        ' reuse the same instances held by the form.
        If DB Is Nothing Then
            DB = New lzDB(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName, db_connlz)
        End If
        If reportprinter_dll Is Nothing Then
            reportprinter_dll = New clsReportPrinter(db_conn, WELSALIX3x, WELSALIXAdmin3x, pettycash3x_dll, contact_dll, category_dll, db_connlz)

        End If


        ' ntype serves as both the notice_type searched for earlier sends and the type of the
        ' alert written after sending. A daily run keeps COMMERCIAL.
        Dim ntype As clsAlert3x.alertType = clsAlert3x.alertType.COMMERCIAL

        If frequency = "weekly" Then
            ntype = clsAlert3x.alertType.FREQ_WEEKLY_REPORT

        ElseIf frequency = "monthly" Then
            ntype = clsAlert3x.alertType.FREQ_MONTHLY_REPORT

        End If

        Dim dt As DateTime = DateTime.Now
        ' Val returns 0 for a blank or non-numeric setting, which makes the hour gate pass from
        ' midnight onward.
        Dim hour As Integer = Val(WELSALIXAdmin3x.varEmailHour)
        Dim minute As Integer = Val(WELSALIXAdmin3x.varEmailMinute)

        ' Converts the 12-hour setting to the 24-hour value of DateTime.Hour: 3 PM becomes 15, 12
        ' PM stays 12, and 12 AM becomes 0. Any other AMPM text leaves the hour as entered.
        If WELSALIXAdmin3x.varEmailAMPM = "PM" Then
            If Not hour = 12 Then
                hour += 12
            End If
        ElseIf WELSALIXAdmin3x.varEmailAMPM = "AM" Then
            If hour = 12 Then
                hour = 0
            End If
        End If
        Dim sent As Integer = 0
        Dim auto_ftp As Boolean = True
        Dim rpt As New clsReport
        If generalFile.checkInternet() Then
            If auto_ftp Then
                ' Weekly and monthly runs skip the hour test. A daily run waits until the current
                ' hour has reached the configured hour.
                If Val(dt.Hour) >= hour Or frequency = "weekly" Or frequency = "monthly" Then

                    Dim same_hr As Boolean = False
                    If Val(dt.Hour) = hour Then
                        same_hr = True
                    End If

                    ' Inside the configured hour, the minute must also have been reached. With a
                    ' setting of 15:30, a call at 15:10 does nothing, while a call at 16:05 has
                    ' same_hr false and proceeds. A weekly or monthly call made inside the
                    ' configured hour is held back the same way.
                    If Not same_hr Or Val(dt.Minute) >= minute Then

                        ' The TimeSpan is 60 days, so the notice lookback starts at midnight 60
                        ' days before today.
                        Dim last24 As New TimeSpan(60, 0, 0, 0)
                        Dim last_24_hr As DateTime = Today.Subtract(last24)


                        ' Report names are split on commas without trimming, so a name with a
                        ' leading space will not match the Select Case below.
                        Dim emailreports() As String = Split(WELSALIXAdmin3x.varEmailVendorReport, ",")
                        Dim reportstring As String = ""
                        Dim cmd As SqlCommand = getCmd()
                        cmd.Connection.Open()
                        Dim dateFrom As String = ""
                        Dim dateTo As String = ""

                        ' today_weekday becomes the number of days since the configured start of
                        ' the current week, and adding 7 steps back to the start of the previous
                        ' week. For example, on a Wednesday (3) with a start value of 1: 3-1=2,
                        ' plus 7 is 9, so the window runs from the Monday nine days back through
                        ' the Sunday six days after it. On a Sunday (0) with start 1: 0+6=6, plus
                        ' 7 is 13 days back.
                        If frequency = "weekly" Then 'Last complete week
                            Dim today_weekday As Integer = Val(Today.DayOfWeek)
                            Dim firstweek_day_enum As Integer = rpt.returnEnumeratedWeek(WELSALIXAdmin3x.varStartOfWeek)
                            If (today_weekday > firstweek_day_enum) Then
                                today_weekday -= firstweek_day_enum
                            ElseIf today_weekday < firstweek_day_enum Then
                                today_weekday += (7 - firstweek_day_enum)
                            ElseIf today_weekday = firstweek_day_enum Then
                                today_weekday = 0
                            End If

                            today_weekday = today_weekday + 7
                            Dim after_days As New TimeSpan(today_weekday, 0, 0, 0)
                            Dim this_week_first_day As DateTime = Today.Subtract(after_days)
                            Dim days_range As New TimeSpan(6, 0, 0, 0)

                            Dim this_week_last_day As DateTime = this_week_first_day.Add(days_range)
                            dateFrom = this_week_first_day.ToString("yyyy-MM-dd 00:00:00")
                            dateTo = this_week_last_day.ToString("yyyy-MM-dd 23:59:59")
                        ElseIf frequency = "monthly" Then 'Last complete month
                            ' Despite its name, this_month_first_day is today moved back one month
                            ' on the same day of the month. no_of_days counts the days from there
                            ' to one month later, which gives the length of that previous month.
                            ' For example, on day 15 after a 30-day month, the count is 30.
                            Dim this_month_first_day As DateTime = DateAdd("m", -1, Today)
                            Dim no_of_days As Integer = DateDiff("d", this_month_first_day, DateAdd("m", 1, this_month_first_day))
                            Dim this_month_last_day As New TimeSpan(no_of_days - 1, 0, 0, 0)
                            ' Formatting with a literal "01" day and converting the string back to
                            ' DateTime snaps the date to the first of the previous month. Adding
                            ' no_of_days-1 then reaches its last day.
                            Dim month_first_date As DateTime = this_month_first_day.ToString("yyyy-MM-01 00:00:00")
                            Dim month_last_date As DateTime = month_first_date.Add(this_month_last_day)
                            dateFrom = month_first_date.ToString("yyyy-MM-dd 00:00:00")

                            dateTo = month_last_date.ToString("yyyy-MM-dd 23:59:59")
                        Else
                            ' Daily runs use the "Yesterday" range only when varEmailDay is
                            ' exactly "Yesterday's"; any other value uses "Today".
                            Dim rp As clsReport.reportDate
                            If WELSALIXAdmin3x.varEmailDay = "Yesterday's" Then
                                rp = rpt.getRange("Yesterday")
                            Else
                                rp = rpt.getRange("Today")
                            End If
                            dateFrom = rp.dtFrom
                            dateTo = rp.dtTo

                        End If


                        ' The window is handed to frmReportPrepare before preparingReport is
                        ' called, so that preparation sees the same dates that go into the report
                        ' text.
                        frmReportPrepare.dateFrom = dateFrom
                        frmReportPrepare.dateTo = dateTo
                        frmReportPrepare.preparingReport()


                        Dim prepaid_str As String = WELSALIX3x.getConfigPara("PREPAID_ITEM")
                        Dim redeem_str As String = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
                        Dim csv As String = ""
                        Dim tml_str As String = ""
                        ' tml_str is a SQL fragment that limits rows to this terminal number when
                        ' the client/server setting is "Current Terminal Only".
                        If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" Then
                            tml_str = " and p.terminal_no = '" & WELSALIXAdmin3x.varTerminalNo.ToString & "' "
                        End If


                        Dim vendor_dt As New DataTable
                        ' Only contacts with a non-empty email are read. Because of the left join,
                        ' a contact whose vendor row is absent comes back with a null vendorcode.
                        ' A vendor with several contacts yields one row per contact, and each row
                        ' receives its own email.
                        Dim sql As String = "select vendorcode, vc.vendor_uuid, email from vendor_contacts vc left join vendor v on v.vendor_uuid = vc.vendor_uuid where email != '';"

                        Dim adp_email As SqlDataAdapter = getAdp(sql)
                        adp_email.Fill(vendor_dt)

                        ' When no contact has an email, nothing is rendered, sent or recorded as
                        ' an alert.
                        If vendor_dt.Rows.Count > 0 Then
                            ' reportstring is both the duplicate-check key and the alert text, so
                            ' its exact wording, including the trailing space, must not change
                            ' between runs. A weekly example is "<from> to <to> Weekly Vendor Auto
                            ' report(Vendor Item Sales Report) sent ".
                            For Each credit_limit_report As String In emailreports
                                If frequency = "weekly" Then
                                    reportstring = dateFrom & " to " & dateTo & " Weekly Vendor Auto report(" & credit_limit_report & ") sent "

                                ElseIf frequency = "monthly" Then
                                    reportstring = dateFrom & " to " & dateTo & " Monthly Vendor Auto report(" & credit_limit_report & ") sent "
                                Else
                                    reportstring = DateTime.Now().ToString("yyyy-MM-dd") & " Vendor Auto report(" & credit_limit_report & ") sent "

                                End If
                                ' Reads notices of the same type inside the lookback window,
                                ' newest first. A single exact text match ends the whole method,
                                ' so later report names in the list are not processed on that call
                                ' either.
                                cmd.CommandText = "Select notice_text from ac_notice where notice_type='" & ntype.ToString & "' and created_on >= '" & last_24_hr.ToString("yyyy-MM-dd HH:mm:ss") & "' order by created_on desc;"

                                Dim dr2 As SqlDataReader = cmd.ExecuteReader
                                While dr2.Read()
                                    If dr2("notice_text") = reportstring Then
                                        dr2.Close()
                                        Exit Sub
                                    End If
                                End While
                                dr2.Close()
                                Dim temp_html As String = ""
                                Dim topupreport_html As String = ""
                                Dim csv_data As String = ""
                                Dim credit_limit_report_html As String = ""
                                Dim company_str As String = ""
                                Dim companyGSTNo As String = ""

                                Dim tmp_printer As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
                                Dim paid_selection_from_paidteam As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all

                                ' The GST line is added only when a GST number is configured. It
                                ' goes after the header, or after headeraddr.
                                If Not WELSALIXAdmin3x.varGSTNo = "" Then
                                    companyGSTNo = "GST No. : " & WELSALIXAdmin3x.varGSTNo
                                End If

                                ' With custom headers enabled, each of the six header settings
                                ' that is non-empty adds one CRLF-terminated line. company_str is
                                ' declared inside the report loop, so it is rebuilt for each
                                ' report name.
                                If WELSALIXAdmin3x.varReportHeaderCustom Then
                                    Dim header_str As String = ""
                                    If Not WELSALIXAdmin3x.varReportHeader1 = "" Then
                                        header_str += WELSALIXAdmin3x.varReportHeader1 & vbCrLf
                                    End If

                                    If Not WELSALIXAdmin3x.varReportHeader2 = "" Then
                                        header_str += WELSALIXAdmin3x.varReportHeader2 & vbCrLf
                                    End If

                                    If Not WELSALIXAdmin3x.varReportHeader3 = "" Then
                                        header_str += WELSALIXAdmin3x.varReportHeader3 & vbCrLf
                                    End If

                                    If Not WELSALIXAdmin3x.varReportHeader4 = "" Then
                                        header_str += WELSALIXAdmin3x.varReportHeader4 & vbCrLf
                                    End If

                                    If Not WELSALIXAdmin3x.varReportHeader5 = "" Then
                                        header_str += WELSALIXAdmin3x.varReportHeader5 & vbCrLf
                                    End If

                                    If Not WELSALIXAdmin3x.varReportHeader6 = "" Then
                                        header_str += WELSALIXAdmin3x.varReportHeader6 & vbCrLf
                                    End If
                                    company_str += header_str & companyGSTNo & vbCrLf
                                Else
                                    company_str += WELSALIX3x.headeraddr & companyGSTNo & vbCrLf
                                End If

                                ' All vendors and reports share one CSV path, so each export
                                ' overwrites the previous one before it is attached.
                                Dim csvlocation As String = SettingLoc & "csv_copy.csv"
                                For Each dr As DataRow In vendor_dt.Rows

                                    ' This fragment is placed into the report definition through
                                    ' the @vendorQ placeholder, so each render covers only this
                                    ' contact's vendor.
                                    Dim tmp_str As String = " and v.vendor_uuid = '" & dr("vendor_uuid") & "' "

                                    ' Only "Vendor Item Sales Report" renders anything. Any other
                                    ' name leaves temp_html empty, so no email goes out for it,
                                    ' but its alert is still written after the contact loop.
                                    Select Case credit_limit_report
                                        Case "Vendor Item Sales Report"
                                            ' Placeholders in the definition are filled by plain
                                            ' text replacement. In the company text, & is escaped
                                            ' as &amp; to keep the definition valid XML, while the
                                            ' dates and the vendor fragment are inserted
                                            ' unchanged.
                                            credit_limit_report_html = frmReportOption.OpenRDL(Application.StartupPath & "\reports\vendorItemSalesByMonth.rdl")

                                            credit_limit_report_html = credit_limit_report_html.Replace("@company", company_str.Replace("&", "&amp;"))
                                            credit_limit_report_html = credit_limit_report_html.Replace("@datefrom", dateFrom)
                                            credit_limit_report_html = credit_limit_report_html.Replace("@dateto", dateTo)
                                            credit_limit_report_html = credit_limit_report_html.Replace("@vendorQ", tmp_str)
                                            credit_limit_report_html = credit_limit_report_html.Replace("@txtdatefromto", dateFrom & " - " & dateTo)
                                            ' The viewer writes the rendered report to a fixed
                                            ' HTML file under SettingLoc, which is then read back
                                            ' as the email body. The file is overwritten on every
                                            ' contact.
                                            Dim v_report As New ReportingCloud.Viewer.Viewer
                                            v_report.SourceRdl = credit_limit_report_html
                                            Dim htm_location As String = SettingLoc & "temp_html_file.html"
                                            v_report.SaveAs(htm_location, "html")
                                            temp_html = IO.File.ReadAllText(htm_location)

                                            ' The CSV export reuses the same rendered viewer, so
                                            ' it covers the same vendor and window as the HTML.
                                            If WELSALIXAdmin3x.varEmailReportAttachCSV Then
                                                v_report.SaveAs(csvlocation, "csv")
                                                csv_data = IO.File.ReadAllText(csvlocation)
                                            End If

                                    End Select


                                    ' One email is sent per contact row, addressed to that row's
                                    ' email column. The vendor code goes into the subject.
                                    If Not temp_html = "" Then
                                        Dim vendor_email As New Email(db_conn, WELSALIX3x, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x)
                                        Dim smtpport As String = "587"


                                        Dim domain_temp As New Email.email_content
                                        domain_temp.subject = (credit_limit_report & " at " & DateTime.Now & " for " & dr("vendorcode"))
                                        domain_temp.receiver_semicolon = dr("email")
                                        domain_temp.innerHTML = temp_html
                                        domain_temp.cc = WELSALIXAdmin3x.varEmailCc
                                        domain_temp.bcc = WELSALIXAdmin3x.varEmailBcc
                                        ' The copy gets a per-report file name, with spaces and
                                        ' slashes replaced by underscores. The attachment is set
                                        ' to the shared csvlocation path.
                                        If WELSALIXAdmin3x.varEmailReportAttachCSV And csv_data <> "" Then
                                            Dim secondcsv As String = SettingLoc & "csv_copy_" & credit_limit_report.ToString.Replace(" ", "_").Replace("/", "_") & ".csv"
                                            File.Copy(csvlocation, secondcsv, True)
                                            domain_temp.attachment1 = csvlocation
                                        End If

                                        ' The SMTP port is fixed at 587 here. Host, credentials
                                        ' and SSL come from the admin settings.
                                        vendor_email.sendEmail(WELSALIXAdmin3x.varSMTPHost, WELSALIXAdmin3x.varSMTPUsername, WELSALIXAdmin3x.varSMTPPassword, smtpport, WELSALIXAdmin3x.varSMTPSSL, domain_temp, 0)
                                    End If
                                Next
                                ' One alert is written per report name after every contact has
                                ' been handled. The duplicate check at the top of the loop finds
                                ' this record on later calls.
                                alert_dll.insertAlert("", "", "", reportstring, ntype, WELSALIX3x.currentAdminUUID, "", 1, False)
                            Next


                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads every row of the report table and evaluates its schedule, then runs the same hour,
    ''' minute and duplicate gates as the vendor routine over varEmailReport, with frequency left
    ''' empty.
    ''' </summary>
    Public Sub autoEmailReport_lzdb()

        If Not (IO.File.Exists(DBloc & "\lzdb.sdf")) Then
            IO.File.Copy(Application.StartupPath & "\lzdb.sdf", DBloc & "\lzdb.sdf")

        End If

        If DB Is Nothing Then
            DB = New lzDB(SettingLoc, WELSALIXAdmin3x.varServerIP, WELSALIXAdmin3x.varServerPort, WELSALIXAdmin3x.varServerUser, WELSALIXAdmin3x.varServerPwd, WELSALIXAdmin3x.varServerDBName, db_connlz)
        End If
        If reportprinter_dll Is Nothing Then
            reportprinter_dll = New clsReportPrinter(db_conn, WELSALIX3x, WELSALIXAdmin3x, pettycash3x_dll, contact_dll, category_dll, db_connlz)
        End If

        ' Reuses the command supplied by DB.getlzcmd and opens its connection only when it is not
        ' already open, so a second call does not throw on an open connection.
        Dim cmd As SqlCommand = DB.getlzcmd
        If cmd.Connection.State <> ConnectionState.Open Then
            cmd.Connection.Open()
        End If
        ' Left joins keep reports that have no category or range row; those columns then read as
        ' null, and ToString turns them into empty text.
        Dim str_cmd As String = "select rc.category, r.reportuuid, r.reportname, r.reportcatuuid, r.email, r.schedule, r.local, r.rptrangeuuid, r.sendtime, r.localpath, " &
                " rr.rptrange, r.sendschedule, r.toemail, r.ccemail, r.last_send_date from report r left join report_category rc on r.reportcatuuid = rc.reportcatuuid " &
                "left join report_range rr on rr.rptrangeuuid = r.rptrangeuuid"
        cmd.CommandText = str_cmd
        Dim dr As SqlDataReader = cmd.ExecuteReader
        Dim rpt As New clsReport
        While dr.Read
            Dim rptname As String = dr("reportname")
            Dim rptuuid As String = dr("reportuuid")
            Dim is_email As Boolean = False
            ' is_email is set from the local column, and schedule from the schedule column. Each
            ' is true only when the column's text is exactly "1".
            If dr("local").ToString = "1" Then
                is_email = True
            End If
            Dim schedule As Boolean = False
            If dr("schedule").ToString = "1" Then
                schedule = True
            End If
            Dim rptsendschedule As String = dr("sendschedule").ToString
            Dim rptlastsendtime As DateTime
            ' A missing last_send_date is replaced by a fixed early timestamp, so the report
            ' counts as never sent.
            If dr("last_send_date").ToString = "" Then
                rptlastsendtime = DateTime.Parse("2000-1-1 00:00:01")
            Else
                rptlastsendtime = dr("last_send_date")
            End If
            Dim now_date As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
            Dim rptrange As String = dr("rptrange").ToString
            ' The Daily and Weekly cases compare day-of-month numbers only. For example, last sent
            ' on day 3 and checked on day 10 gives 7, which meets both the daily and the weekly
            ' condition.
            Dim now_day As Integer = Now.Day
            Dim last_day As Integer = rptlastsendtime.Day

            rpt.getRange("last week")
            Select Case rptsendschedule
                Case "Daily"
                    If (now_day - last_day) >= 1 Or last_day = 0 Then
                        Dim send_today As Integer = 1

                    End If
                Case "Weekly"
                    If (now_day - last_day) >= 7 Or last_day = 0 Then
                        Dim send_today As Integer = 1

                    End If
                ' The Monthly case acts when the current month number differs from the last send's
                ' month. It then resolves the row's range name and fetches the report text only
                ' when the schedule flag is set.
                Case "Monthly"
                    Dim this_month As Integer = Now.Month
                    If this_month <> rptlastsendtime.Month Then
                        Dim rpt_range As clsReport.reportDate = rpt.getRange(rptrange)
                        If schedule = True Then
                            Dim tmp_reportstr As String = rpt.getReport(rptname, rpt_range.dtFrom, rpt_range.dtTo)
                        End If

                    End If


                Case "Manual"
            End Select
        End While
        ' frequency stays empty in this method, so the hour gate applies and reportstring takes
        ' the daily form. Its "Auto report" wording differs from the vendor routine's "Vendor Auto
        ' report", so the two never match each other's COMMERCIAL notices.
        Dim frequency As String = ""
        Dim ntype As clsAlert3x.alertType = clsAlert3x.alertType.COMMERCIAL
        Dim dt As DateTime = DateTime.Now
        Dim hour As Integer = Val(WELSALIXAdmin3x.varEmailHour)
        Dim minute As Integer = Val(WELSALIXAdmin3x.varEmailMinute)

        If WELSALIXAdmin3x.varEmailAMPM = "PM" Then
            If Not hour = 12 Then
                hour += 12
            End If
        ElseIf WELSALIXAdmin3x.varEmailAMPM = "AM" Then
            If hour = 12 Then
                hour = 0
            End If
        End If
        Dim sent As Integer = 0
        Dim auto_ftp As Boolean = True

        If generalFile.checkInternet() Then
            If auto_ftp Then
                If Val(dt.Hour) >= hour Or frequency = "weekly" Or frequency = "monthly" Then

                    Dim same_hr As Boolean = False
                    If Val(dt.Hour) = hour Then
                        same_hr = True
                    End If

                    If Not same_hr Or Val(dt.Minute) >= minute Then

                        Dim emailreports() As String = Split(WELSALIXAdmin3x.varEmailReport, ",")
                        Dim reportstring As String = ""
                        Dim cmd_old As SqlCommand = getCmd()
                        cmd_old.Connection.Open()
                        Dim dateFrom As String = ""
                        Dim dateTo As String = ""

                        ' The same 60-day lookback as the vendor routine bounds the notice search.
                        Dim last24 As New TimeSpan(60, 0, 0, 0)
                        Dim last_24_hr As DateTime = Today.Subtract(last24)

                        ' dateFrom and dateTo are still empty strings when they are handed to
                        ' frmReportPrepare.
                        frmReportPrepare.dateFrom = dateFrom
                        frmReportPrepare.dateTo = dateTo
                        frmReportPrepare.preparingReport()


                        Dim prepaid_str As String = WELSALIX3x.getConfigPara("PREPAID_ITEM")
                        Dim redeem_str As String = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
                        Dim csv As String = ""
                        Dim tml_str As String = ""
                        If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" Then
                            tml_str = " and p.terminal_no = '" & WELSALIXAdmin3x.varTerminalNo.ToString & "' "
                        End If


                        ' The loop runs once per comma-separated entry in varEmailReport. The same
                        ' exact-text match against earlier notices ends the method early.
                        For Each credit_limit_report As String In emailreports
                            If frequency = "weekly" Then
                                reportstring = dateFrom & " to " & dateTo & " Weekly Auto report(" & credit_limit_report & ") sent "

                            ElseIf frequency = "monthly" Then
                                reportstring = dateFrom & " to " & dateTo & " Monthly Auto report(" & credit_limit_report & ") sent "
                            Else
                                reportstring = DateTime.Now().ToString("yyyy-MM-dd") & " Auto report(" & credit_limit_report & ") sent "

                            End If
                            cmd_old.CommandText = "Select notice_text from ac_notice where notice_type='" & ntype.ToString & "' and created_on >= '" & last_24_hr.ToString("yyyy-MM-dd HH:mm:ss") & "' order by created_on desc;"

                            Dim dr2 As SqlDataReader = cmd_old.ExecuteReader
                            While dr2.Read()
                                If dr2("notice_text") = reportstring Then
                                    dr2.Close()
                                    Exit Sub
                                End If
                            End While
                            dr2.Close()
                            Dim temp_html As String = ""
                            Dim credit_limit_report_html As String = ""
                            Dim topupreport_html As String = ""
                            Dim ledgerreport_html As String = ""
                            Dim company_str As String = ""
                            Dim companyGSTNo As String = ""

                            Dim tmp_printer As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
                            Dim paid_selection_from_paidteam As clsReportPrinter3x.paid_selection = clsReportPrinter3x.paid_selection.all
                            If Not WELSALIXAdmin3x.varGSTNo = "" Then
                                companyGSTNo = "GST No. : " & WELSALIXAdmin3x.varGSTNo
                            End If

                            If WELSALIXAdmin3x.varReportHeaderCustom Then
                                Dim header_str As String = ""
                                If Not WELSALIXAdmin3x.varReportHeader1 = "" Then
                                    header_str += WELSALIXAdmin3x.varReportHeader1 & vbCrLf
                                End If

                                If Not WELSALIXAdmin3x.varReportHeader2 = "" Then
                                    header_str += WELSALIXAdmin3x.varReportHeader2 & vbCrLf
                                End If

                                If Not WELSALIXAdmin3x.varReportHeader3 = "" Then
                                    header_str += WELSALIXAdmin3x.varReportHeader3 & vbCrLf
                                End If

                                If Not WELSALIXAdmin3x.varReportHeader4 = "" Then
                                    header_str += WELSALIXAdmin3x.varReportHeader4 & vbCrLf
                                End If

                                If Not WELSALIXAdmin3x.varReportHeader5 = "" Then
                                    header_str += WELSALIXAdmin3x.varReportHeader5 & vbCrLf
                                End If

                                If Not WELSALIXAdmin3x.varReportHeader6 = "" Then
                                    header_str += WELSALIXAdmin3x.varReportHeader6 & vbCrLf
                                End If
                                company_str += header_str & companyGSTNo & vbCrLf
                            Else
                                company_str += WELSALIX3x.headeraddr & companyGSTNo & vbCrLf
                            End If


                            ' An email goes out only when temp_html holds content.
                            If Not temp_html = "" Then
                                Dim email_adm As New Email(db_conn, WELSALIX3x, WELSALIXAdmin3x.varAPIKey, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x)
                                Dim smtpport As String = "587"


                                Dim domain_temp As New Email.email_content
                                ' The subject names the branch by passing the numeric branch ID to
                                ' getBranchName. Recipients come from varEmailReportSendTo rather
                                ' than from per-report rows.
                                domain_temp.subject = (credit_limit_report & " at " & DateTime.Now & " for " & WELSALIX3x.getBranchName(Val(WELSALIXAdmin3x.getBranchID())))
                                domain_temp.receiver_semicolon = WELSALIXAdmin3x.varEmailReportSendTo
                                domain_temp.innerHTML = temp_html
                                domain_temp.cc = WELSALIXAdmin3x.varEmailCc
                                domain_temp.bcc = WELSALIXAdmin3x.varEmailBcc

                                email_adm.sendEmail(WELSALIXAdmin3x.varSMTPHost, WELSALIXAdmin3x.varSMTPUsername, WELSALIXAdmin3x.varSMTPPassword, smtpport, WELSALIXAdmin3x.varSMTPSSL, domain_temp, 0)
                            End If

                            ' One alert is written per report name whether or not an email was
                            ' sent, and that alert blocks a repeat of the same report on a later
                            ' call that day.
                            alert_dll.insertAlert("", "", "", reportstring, ntype, WELSALIX3x.currentAdminUUID, "", 1, False)
                        Next

                    End If
                End If
            End If
        End If
    End Sub


End Class
