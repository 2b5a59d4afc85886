''' <summary>
''' Turns a named reporting period into a pair of from/to date strings, and renders a named report
''' for such a pair as HTML. getRange picks the calendar span for the period. It relies on
''' getStartOfWeek and returnEnumeratedWeek for week boundaries and on the quarter helpers for
''' quarters, and when forced day start is on it moves the bounds to a configured business-day start
''' time and duration. getReport takes those strings and either fills placeholders in an RDL
''' template and renders it through the ReportingCloud viewer, or asks reportprinter_dll for a
''' report string and converts that to HTML. Settings such as week start, day start, terminal mode
''' and header lines are read from WELSALIXAdmin3x on every call, so changes there apply to the next
''' call.
''' </summary>
Public Class clsReport

    ''' <summary>
    ''' Finds the most recent day, today included, that matches the configured start-of-week name,
    ''' at midnight. It does this by counting how many days lie between today and that weekday, then
    ''' subtracting that many days from Today.
    ''' </summary>
    Public Function getStartOfWeek() As Date

        Dim etoday As Integer
        ' Today's weekday uses the DayOfWeek numbering, Sunday 0 to Saturday 6, while start_enum
        ' runs Monday 1 to Sunday 7. The branches below reconcile the two numberings.
        etoday = Val(Today.DayOfWeek)
        Dim start_enum As Integer

        start_enum = returnEnumeratedWeek(WELSALIXAdmin3x.varStartOfWeek)

        Dim daydif As System.TimeSpan

        ' Days to step back. With today Wednesday (3) and start Monday (1) the first branch gives
        ' 2. With today Sunday (0) and start Monday the second branch gives 0 + 6 = 6. With start
        ' Sunday (7) and today Wednesday it gives 3 + 0 = 3. An unrecognised start name gives
        ' start_enum 0, which makes the result fall on Sunday.
        If etoday > start_enum Then
            etoday = etoday - start_enum
        ElseIf etoday < start_enum Then
            etoday = etoday + (7 - start_enum)
        ElseIf etoday = start_enum Then
            etoday = 0
        End If

        daydif = New System.TimeSpan(etoday, 0, 0, 0)

        Dim etoday_datetime As DateTime

        etoday_datetime = Today.Subtract(daydif)

        ' The formatted string is converted back to Date on return because the function is
        ' declared As Date, so the result carries a midnight time.
        getStartOfWeek = etoday_datetime.ToString("yyyy-MM-dd 00:00:00")
    End Function
    ''' <summary>
    ''' Maps a period name from the report options to a reportDate. Each case first fills a plain
    ''' calendar range. Several cases then overwrite it when varForceDayStart is set, so that each
    ''' day runs from the configured start time backwards for varDayStartDuration hours. Unknown
    ''' names fall through to today's calendar day.
    ''' </summary>
    Public Function getRange(ByVal rptRange As String) As reportDate

        Dim returndate As New reportDate
        ' Two-digit strings for the configured day-start time. Later they are compared with
        ' integer hours and minutes and passed to TimeSpan, relying on implicit numeric
        ' conversion.
        Dim strHour As String = WELSALIXAdmin3x.varDayStartHour.ToString("00")
        Dim strMin As String = WELSALIXAdmin3x.varDayStartMin.ToString("00")
        ' Never assigned before the "Today" case, so there it is a zero TimeSpan and
        ' Today.Subtract(ts) simply yields today.
        Dim ts As System.TimeSpan
        ' Turns a 12-hour setting into 24-hour form. For example, 6 PM becomes "18", while 12 PM
        ' stays "12".
        If WELSALIXAdmin3x.varDayStartAMPM = "PM" And strHour <> "12" Then
            Dim t As Double = Val(strHour) + 12
            strHour = t.ToString
        End If

        Select Case rptRange
            Case "Today"
                Dim d1 As DateTime = Today.Subtract(ts)
                ' Default range is the whole calendar day. Note the "MMM" month-name format here,
                ' unlike the numeric "MM" used by several other cases.
                returndate.dtFrom = Date.Now.ToString("yyyy-MMM-dd 00:00:00")
                returndate.dtTo = Date.Now.ToString("yyyy-MMM-dd 23:59:59")
                ' Forced day start makes the day end at the configured start time. With a 06:00
                ' start and a 24-hour duration, a call at 10:30 is past the start, so d1 becomes
                ' tomorrow and the range is today 06:00 to tomorrow 06:00. A call at 05:00 gives
                ' yesterday 06:00 to today 06:00.
                If WELSALIXAdmin3x.varForceDayStart Then
                    ' Uses strict greater-than, so a call made exactly at the start minute (06:00)
                    ' still counts as before the start and keeps d1 on today.
                    If Date.Now.Hour > strHour Or (Date.Now.Hour = strHour And Date.Now.Minute > strMin) Then
                        ts = New System.TimeSpan(24, 0, 0)
                        d1 = d1.Add(ts)
                    End If

                    ts = New System.TimeSpan(strHour, strMin, 0)
                    Dim dtEnd As DateTime
                    dtEnd = d1.Add(ts)

                    ' The range start is the end minus varDayStartDuration hours, so a duration
                    ' other than 24 makes the business day shorter or longer than a calendar day.
                    ts = New System.TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                    Dim dtStart As DateTime = dtEnd.Subtract(ts)

                    returndate.dtFrom = dtStart.ToString("yyyy-MMM-dd HH:mm:ss")
                    returndate.dtTo = dtEnd.ToString("yyyy-MMM-dd HH:mm:ss")
                End If

            Case "Yesterday"

                ' Same logic as "Today" with everything shifted back one day. At 10:30 with a
                ' 06:00 start, the range is yesterday 06:00 to today 06:00.
                ts = New System.TimeSpan(24, 0, 0)
                Dim d1 As DateTime = Today.Subtract(ts)
                returndate.dtFrom = d1.ToString("yyyy-MMM-dd 00:00:00")
                returndate.dtTo = d1.ToString("yyyy-MMM-dd 23:59:59")
                If WELSALIXAdmin3x.varForceDayStart Then

                    If Date.Now.Hour > strHour Or (Date.Now.Hour = strHour And Date.Now.Minute > strMin) Then
                        ts = New System.TimeSpan(24, 0, 0)
                        d1 = d1.Add(ts)
                    End If

                    ts = New System.TimeSpan(strHour, strMin, 0)
                    Dim dtEnd As DateTime
                    dtEnd = d1.Add(ts)

                    ts = New System.TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                    Dim dtStart As DateTime = dtEnd.Subtract(ts)

                    returndate.dtFrom = dtStart.ToString("yyyy-MMM-dd HH:mm:ss")
                    returndate.dtTo = dtEnd.ToString("yyyy-MMM-dd HH:mm:ss")
                End If


            Case "This Week"

                ' The calendar range is the seven days from getStartOfWeek through six days later,
                ' whole days.
                Dim d1 As DateTime = getStartOfWeek()
                Dim d2 As DateTime = d1.AddDays(6)
                returndate.dtFrom = d1.ToString("yyyy-MM-dd 00:00:00")
                returndate.dtTo = d2.ToString("yyyy-MM-dd 23:59:59")
                If WELSALIXAdmin3x.varForceDayStart Then
                    If Date.Now.Hour > strHour Or (Date.Now.Hour = strHour And Date.Now.Minute > strMin) Then
                        ts = New System.TimeSpan(24, 0, 0)
                        d1 = d1.Add(ts)
                    End If

                    ' d1 moves to the last day of the week before the start time is added, so
                    ' dtEnd marks the end of the seventh business day.
                    d1 = d1.AddDays(6)
                    ts = New System.TimeSpan(strHour, strMin, 0)
                    Dim dtEnd As DateTime
                    dtEnd = d1.Add(ts)

                    ts = New System.TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                    Dim dtStart As DateTime = dtEnd.Subtract(ts)

                    ' Trace with a Monday week start, 06:00 start and a 24-hour duration at 10:00
                    ' on a Monday. d1 becomes Tuesday, then next Monday; dtEnd is next Monday
                    ' 06:00. dtStart is Sunday 06:00, then six days earlier, which is this Monday
                    ' 06:00.
                    dtStart = dtStart.AddDays(-6)

                    returndate.dtFrom = dtStart.ToString("yyyy-MMM-dd HH:mm:ss")
                    returndate.dtTo = dtEnd.ToString("yyyy-MMM-dd HH:mm:ss")
                End If

            Case "Last Week"

                ' Identical to "This Week" but starts from the week start seven days earlier.
                Dim d1 As DateTime = getStartOfWeek.AddDays(-7)
                Dim d2 As DateTime = d1.AddDays(6)
                returndate.dtFrom = d1.ToString("yyyy-MMM-dd 00:00:00")
                returndate.dtTo = d2.ToString("yyyy-MMM-dd 23:59:59")
                If WELSALIXAdmin3x.varForceDayStart Then
                    If Date.Now.Hour > strHour Or (Date.Now.Hour = strHour And Date.Now.Minute > strMin) Then
                        ts = New System.TimeSpan(24, 0, 0)
                        d1 = d1.Add(ts)
                    End If

                    d1 = d1.AddDays(6)
                    ts = New System.TimeSpan(strHour, strMin, 0)
                    Dim dtEnd As DateTime
                    dtEnd = d1.Add(ts)

                    ts = New System.TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                    Dim dtStart As DateTime = dtEnd.Subtract(ts)

                    dtStart = dtStart.AddDays(-6)

                    returndate.dtFrom = dtStart.ToString("yyyy-MMM-dd HH:mm:ss")
                    returndate.dtTo = dtEnd.ToString("yyyy-MMM-dd HH:mm:ss")
                End If


            Case "Last 2 Weeks"

                ' Goes back 14 days from today, then takes the date frmReportOption.GetStartOfWeek
                ' returns for that day. The range covers that date plus six days.
                ts = New System.TimeSpan(14, 0, 0, 0)
                Dim d1 As DateTime = Today.Subtract(ts)
                Dim d2 As DateTime = frmReportOption.GetStartOfWeek(d1)
                Dim d3 As DateTime = d2.AddDays(6)
                returndate.dtFrom = d2.ToString("yyyy-MM-dd 00:00:00")
                returndate.dtTo = d3.ToString("yyyy-MM-dd 23:59:59")
                If WELSALIXAdmin3x.varForceDayStart Then
                    If Date.Now.Hour > strHour Or (Date.Now.Hour = strHour And Date.Now.Minute > strMin) Then
                        ts = New System.TimeSpan(24, 0, 0)
                        d2 = d2.Add(ts)
                    End If

                    ' The forced-start adjustment mirrors "This Week", applied to d2 rather than
                    ' d1.
                    d2 = d2.AddDays(6)
                    ts = New System.TimeSpan(strHour, strMin, 0)
                    Dim dtEnd As DateTime
                    dtEnd = d2.Add(ts)

                    ts = New System.TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                    Dim dtStart As DateTime = dtEnd.Subtract(ts)

                    dtStart = dtStart.AddDays(-6)

                    returndate.dtFrom = dtStart.ToString("yyyy-MM-dd HH:mm:ss")
                    returndate.dtTo = dtEnd.ToString("yyyy-MM-dd HH:mm:ss")
                End If



            ' Repeats the getStartOfWeek offset inline and adds 7, so d1 lands on the start of the
            ' previous week. With today Wednesday and a Monday start, the offset is 2 + 7 = 9 days
            ' back, and the range runs from that Monday through the following Sunday. This case
            ' never applies forced day start.
            Case "Last 7 Days"

                Dim etoday As Integer
                etoday = Val(Today.DayOfWeek)
                Dim start_enum As Integer

                start_enum = returnEnumeratedWeek(WELSALIXAdmin3x.varStartOfWeek)

                Dim daydif As System.TimeSpan

                If etoday > start_enum Then
                    etoday = etoday - start_enum
                ElseIf etoday < start_enum Then
                    etoday = etoday + (7 - start_enum)
                ElseIf etoday = start_enum Then
                    etoday = 0
                End If

                etoday = etoday + 7

                daydif = New System.TimeSpan(etoday, 0, 0, 0)

                Dim d1 As DateTime = Today.Subtract(daydif)
                Dim d2 As TimeSpan = New System.TimeSpan(6, 0, 0, 0)
                Dim d3 As DateTime = d1.Add(d2)
                returndate.dtFrom = d1.ToString("yyyy-MM-dd 00:00:00")
                returndate.dtTo = d3.ToString("yyyy-MM-dd 23:59:59")
            Case "This Month"


                ' AddMonths(0) leaves the date unchanged. d1 is just today.
                Dim d1 As DateTime = Today.AddMonths(0)
                Dim d2 As DateTime = DateSerial(d1.Year, d1.Month, 1)
                ' DateSerial with day 0 rolls back to the last day of the previous month. For
                ' month 4, DateSerial(y, 5, 0) gives day 30 of month 4. For December, month 13
                ' rolls into the next year first.
                Dim d3 As DateTime = DateSerial(d1.Year, d1.Month + 1, 0)
                returndate.dtFrom = d2.ToString("yyyy-MM-dd 00:00:00")
                returndate.dtTo = d3.ToString("yyyy-MM-dd 23:59:59")
                If WELSALIXAdmin3x.varForceDayStart Then
                    If Date.Now.Hour > strHour Or (Date.Now.Hour = strHour And Date.Now.Minute > strMin) Then
                        ts = New System.TimeSpan(24, 0, 0)
                        d3 = d3.Add(ts)
                    End If
                    ts = New System.TimeSpan(strHour, strMin, 0)
                    Dim dtEnd As DateTime
                    dtEnd = d3.Add(ts)
                    ts = New System.TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                    ' Trace for month 4 with a 06:00 start and a 24-hour duration, called before
                    ' 06:00. dtEnd is day 30 of month 4 at 06:00. AddMonths(-1) gives day 30 of
                    ' month 3. Subtracting 24 hours gives day 29, and adding one day returns to
                    ' day 30 of month 3 at 06:00.
                    Dim dtStart As DateTime = dtEnd.AddMonths(-1)
                    dtStart = dtStart.Subtract(ts)
                    dtStart = dtStart.AddDays(1)
                    returndate.dtFrom = dtStart.ToString("yyyy-MM-dd HH:mm:ss")
                    returndate.dtTo = dtEnd.ToString("yyyy-MM-dd HH:mm:ss")
                End If

            Case "Last Month"

                Dim d1 As DateTime = Today.AddMonths(0)
                ' In January, Month - 1 is 0, which DateSerial rolls back to December of the
                ' previous year. The end date, DateSerial(y, 1, 0), is likewise 31 December of
                ' that year.
                Dim d2 As DateTime = DateSerial(d1.Year, d1.Month - 1, 1)
                Dim d3 As DateTime = DateSerial(d1.Year, d1.Month, 0)
                returndate.dtFrom = d2.ToString("yyyy-MM-dd 00:00:00")
                returndate.dtTo = d3.ToString("yyyy-MM-dd 23:59:59")
                If WELSALIXAdmin3x.varForceDayStart Then
                    If Date.Now.Hour > strHour Or (Date.Now.Hour = strHour And Date.Now.Minute > strMin) Then
                        ts = New System.TimeSpan(24, 0, 0)
                        d3 = d3.Add(ts)
                    End If
                    ts = New System.TimeSpan(strHour, strMin, 0)
                    Dim dtEnd As DateTime
                    dtEnd = d3.Add(ts)
                    ts = New System.TimeSpan(WELSALIXAdmin3x.varDayStartDuration, 0, 0)
                    ' The forced-start adjustment works the same way as in "This Month", measured
                    ' back one month from the last-month end.
                    Dim dtStart As DateTime = dtEnd.AddMonths(-1)
                    dtStart = dtStart.Subtract(ts)
                    dtStart = dtStart.AddDays(1)
                    returndate.dtFrom = dtStart.ToString("yyyy-MM-dd HH:mm:ss")
                    returndate.dtTo = dtEnd.ToString("yyyy-MM-dd HH:mm:ss")
                End If


            Case "This Year"


                ' Calendar years use whole days from 1 January to 31 December. No forced day start
                ' is applied to any year or quarter range.
                Dim d2 As DateTime = DateSerial(System.DateTime.Today.Year, 1, 1)
                Dim d3 As DateTime = DateSerial(System.DateTime.Today.Year, 12, 31)

                returndate.dtFrom = d2.ToString("yyyy-MM-dd 00:00:00")
                returndate.dtTo = d3.ToString("yyyy-MM-dd 23:59:59")


            Case "Last Year"

                Dim d2 As DateTime = DateSerial(System.DateTime.Today.Year - 1, 1, 1)
                Dim d3 As DateTime = DateSerial(System.DateTime.Today.Year - 1, 12, 31)

                returndate.dtFrom = d2.ToString("yyyy-MM-dd 00:00:00")
                returndate.dtTo = d3.ToString("yyyy-MM-dd 23:59:59")

            Case "2 Years"

                Dim d1 As DateTime = DateSerial(System.DateTime.Today.Year, 1, 1)
                Dim d3 As DateTime = DateSerial(System.DateTime.Today.Year, 12, 31)
                ' The "N Years" cases end on 31 December of the current year and start N - 1 years
                ' before 1 January. "2 Years" therefore covers last year and this year.
                Dim d2 As DateTime = d1.AddYears(-1)
                returndate.dtFrom = d2.ToString("yyyy-MM-dd 00:00:00")
                returndate.dtTo = d3.ToString("yyyy-MM-dd 23:59:59")

            Case "3 Years"

                Dim d1 As DateTime = DateSerial(System.DateTime.Today.Year, 1, 1)
                Dim d3 As DateTime = DateSerial(System.DateTime.Today.Year, 12, 31)
                Dim d2 As DateTime = d1.AddYears(-2)
                returndate.dtFrom = d2.ToString("yyyy-MM-dd 00:00:00")
                returndate.dtTo = d3.ToString("yyyy-MM-dd 23:59:59")


            Case "4 Years"

                Dim d1 As DateTime = DateSerial(System.DateTime.Today.Year, 1, 1)
                Dim d3 As DateTime = DateSerial(System.DateTime.Today.Year, 12, 31)
                Dim d2 As DateTime = d1.AddYears(-3)
                returndate.dtFrom = d2.ToString("yyyy-MM-dd 00:00:00")
                returndate.dtTo = d3.ToString("yyyy-MM-dd 23:59:59")

            Case "5 Years"

                Dim d1 As DateTime = DateSerial(System.DateTime.Today.Year, 1, 1)
                Dim d3 As DateTime = DateSerial(System.DateTime.Today.Year, 12, 31)
                Dim d2 As DateTime = d1.AddYears(-4)
                returndate.dtFrom = d2.ToString("yyyy-MM-dd 00:00:00")
                returndate.dtTo = d3.ToString("yyyy-MM-dd 23:59:59")


            Case "This Quater"
                ' Both helpers are called with no argument, so they default to today's quarter.
                Dim d1 As DateTime = dhFirstDayInQuarter()
                Dim d2 As DateTime = dhLastDayInQuarter()
                returndate.dtFrom = d1.ToString("yyyy-MM-dd 00:00:00")
                returndate.dtTo = d2.ToString("yyyy-MM-dd 23:59:59")

            Case Else

                ' Unrecognised period names, including differently spelled ones, yield today's
                ' calendar day.
                returndate.dtFrom = Date.Now.ToString("yyyy-MMM-dd 00:00:00")
                returndate.dtTo = Date.Now.ToString("yyyy-MMM-dd 23:59:59")

        End Select

        Return returndate

    End Function
    ''' <summary>
    ''' A date equal to Nothing (Date.MinValue), whether omitted or passed explicitly, is replaced
    ''' by today.
    ''' </summary>
    Private Function dhFirstDayInQuarter(Optional ByVal dtmDate As Date = Nothing) As Date

        If dtmDate = Nothing Then dtmDate = Date.Today
        ' Quarter start month is Int((month - 1) / 3) * 3 + 1. For month 5, Int(4 / 3) = 1, giving
        ' month 4, day 1. For month 11, Int(10 / 3) = 3, giving month 10.
        dhFirstDayInQuarter = DateSerial(Year(dtmDate), Int((Month(dtmDate) - 1) / 3) * 3 + 1, 1)

    End Function
    Private Function dhLastDayInQuarter(Optional ByVal dtmDate As Date = Nothing) As Date

        If dtmDate = Nothing Then dtmDate = Date.Today

        ' Uses the month after the quarter with day 0, which rolls back to the quarter's last day.
        ' For month 5 that is DateSerial(y, 7, 0), the 30th of month 6. For month 11, month 13
        ' rolls into the next year and day 0 brings it back to 31 December.
        dhLastDayInQuarter = DateSerial(Year(dtmDate), Int((Month(dtmDate) - 1) / 3) * 3 + 4, 0)

    End Function

    ''' <summary>
    ''' Maps an English day name to 1 (Monday) through 7 (Sunday). Matching is exact and
    ''' case-sensitive.
    ''' </summary>
    Public Function returnEnumeratedWeek(ByVal week As String) As Integer
        Dim start_enum As Integer

        If week = "Monday" Then
            start_enum = 1
        ElseIf week = "Tuesday" Then
            start_enum = 2
        ElseIf week = "Wednesday" Then
            start_enum = 3
        ElseIf week = "Thursday" Then
            start_enum = 4
        ElseIf week = "Friday" Then
            start_enum = 5
        ElseIf week = "Saturday" Then
            start_enum = 6
        ElseIf week = "Sunday" Then
            start_enum = 7
        End If

        ' Any name not listed, including empty, returns 0, which getStartOfWeek treats like
        ' Sunday.
        Return start_enum
    End Function

    ''' <summary>
    ''' Holds the range as strings ready for report placeholders. The format depends on the getRange
    ''' case: some use numeric months ("MM"), others month names ("MMM").
    ''' </summary>
    Public Class reportDate
        Public dtFrom As String
        Public dtTo As String
    End Class


    ''' <summary>
    ''' Produces the HTML for one report type over the given range. The date strings are passed
    ''' through unchanged, either into RDL placeholders or to reportprinter_dll. An unlisted
    ''' ReportType returns an empty string.
    ''' </summary>
    Public Function getReport(ByVal ReportType As String, ByVal dtFrom As String, ByVal dtTo As String) As String
        Dim html As String = ""
        Dim strReportString As String = ""
        Dim strQuery As String = ""
        Dim strGSTStr As String = ""
        Dim rptRdl As String
        ' The GST line is added to the header only when a GST number is configured. Otherwise
        ' strGSTStr stays empty.
        If WELSALIXAdmin3x.varGSTNo <> "" Then
            strGSTStr = "GST No. : " & WELSALIXAdmin3x.varGSTNo
        End If

        Dim strHeader As String

        ' With a custom header, each non-empty configured line is followed by a newline, and empty
        ' ones are skipped entirely. Otherwise the shared headeraddr text is used. Both paths end
        ' with the GST text and a newline.
        If WELSALIXAdmin3x.varReportHeaderCustom Then
            Dim strcustomHeader As String = ""
            If WELSALIXAdmin3x.varReportHeader1 <> "" Then strcustomHeader = strcustomHeader & WELSALIXAdmin3x.varReportHeader1 & vbNewLine
            If WELSALIXAdmin3x.varReportHeader2 <> "" Then strcustomHeader = strcustomHeader & WELSALIXAdmin3x.varReportHeader2 & vbNewLine
            If WELSALIXAdmin3x.varReportHeader3 <> "" Then strcustomHeader = strcustomHeader & WELSALIXAdmin3x.varReportHeader3 & vbNewLine
            If WELSALIXAdmin3x.varReportHeader4 <> "" Then strcustomHeader = strcustomHeader & WELSALIXAdmin3x.varReportHeader4 & vbNewLine
            If WELSALIXAdmin3x.varReportHeader5 <> "" Then strcustomHeader = strcustomHeader & WELSALIXAdmin3x.varReportHeader5 & vbNewLine
            If WELSALIXAdmin3x.varReportHeader6 <> "" Then strcustomHeader = strcustomHeader & WELSALIXAdmin3x.varReportHeader6 & vbNewLine
            ' strHeader starts as Nothing. VB string concatenation treats that as empty, so the
            ' header is just the joined parts.
            strHeader = strHeader & strcustomHeader & strGSTStr & vbNewLine
        Else
            strHeader = strHeader & WELSALIX3x.headeraddr & strGSTStr & vbNewLine
        End If

        ' Item codes read from configuration for the prepaid and redemption placeholders used by
        ' several templates. The "Item Sales" case uses pos_cls values instead.
        Dim strPrepaid As String = WELSALIX3x.getConfigPara("PREPAID_ITEM")
        Dim strRedemp As String = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
        Dim strTerminalQ As String = ""

        ' A SQL fragment restricting rows to this terminal number. It is substituted only into the
        ' "Customer" and "Items By Category" templates and passed to the payment type report.
        ' Other reports ignore the terminal setting.
        If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" Then
            strTerminalQ = " and p.terminal_no = '" & WELSALIXAdmin3x.varTerminalNo.ToString & "' "
        End If

        Dim reptpayitemsale As clsReportPrinter3x.paid_selection
        ' Every reportprinter call here passes the "all" selection.
        reptpayitemsale = clsReportPrinter3x.paid_selection.all

        Dim strAllCat As String = ""

        Select Case ReportType
            Case "Category"
                Dim reportV As New ReportingCloud.Viewer.Viewer
                ' RDL cases follow one pattern: load the template text, replace each @placeholder
                ' with plain string replacement, render to HTML, and read the HTML back. A
                ' placeholder missing from the template is simply left unchanged.
                rptRdl = frmReportOption.OpenRDL(Application.StartupPath & "\reports\category.rdl")
                ' The header is inserted into RDL text, so ampersands are escaped as &amp;. No
                ' other character in the header is escaped.
                rptRdl = rptRdl.Replace("@company", strHeader.Replace("&", "&amp;"))
                rptRdl = rptRdl.Replace("@datefrom", dtFrom)
                rptRdl = rptRdl.Replace("@dateto", dtTo)
                rptRdl = rptRdl.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                rptRdl = rptRdl.Replace("@title", "Sales by Category")
                rptRdl = rptRdl.Replace("@prepaiditem", strPrepaid)
                rptRdl = rptRdl.Replace("@redempitem", strRedemp)
                reportV.SourceRdl = rptRdl
                ' Every RDL case writes to the same file under SettingLoc. The previous output is
                ' overwritten, and the HTML returned is whatever ReadAllText finds there right
                ' after SaveAs.
                Dim path As String = SettingLoc & "temp_html_file.html"
                reportV.SaveAs(path, "html")
                html = System.IO.File.ReadAllText(path)

            Case "Item"
                ' Text-based reports are built by reportprinter_dll as a report string and then
                ' converted to HTML, with no RDL template involved.
                strReportString = reportprinter_dll.prepareItemsales80ReportString(dtFrom, dtTo, "", 94, "", " itemcode ", "", False)
                html = reportprinter_dll.generateHTML(strReportString)

            Case "Profit"
                Dim reportV As New ReportingCloud.Viewer.Viewer
                rptRdl = frmReportOption.OpenRDL(Application.StartupPath & "\reports\profit.rdl")
                rptRdl = rptRdl.Replace("@company", strHeader.Replace("&", "&amp;"))
                rptRdl = rptRdl.Replace("@datefrom", dtFrom)
                rptRdl = rptRdl.Replace("@dateto", dtTo)
                rptRdl = rptRdl.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                rptRdl = rptRdl.Replace("@title", "Profit Report")
                reportV.SourceRdl = rptRdl
                Dim path As String = SettingLoc & "temp_html_file.html"
                reportV.SaveAs(path, "html")
                html = System.IO.File.ReadAllText(path)

            Case "Customer"
                Dim strCatQ As String = ""
                Dim reportV As New ReportingCloud.Viewer.Viewer
                rptRdl = frmReportOption.OpenRDL(Application.StartupPath & "\reports\SalesByCustomer.rdl")
                rptRdl = rptRdl.Replace("@company", strHeader.Replace("&", "&amp;"))
                rptRdl = rptRdl.Replace("@datefrom", dtFrom)
                rptRdl = rptRdl.Replace("@dateto", dtTo)
                rptRdl = rptRdl.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                rptRdl = rptRdl.Replace("@title", "Sales by customer")
                ' strCatQ is always empty, so the category placeholder is removed rather than
                ' filled.
                rptRdl = rptRdl.Replace("@category", strCatQ)
                rptRdl = rptRdl.Replace("@prepaiditem", strPrepaid)
                rptRdl = rptRdl.Replace("@redempitem", strRedemp)
                rptRdl = rptRdl.Replace("@terminal", strTerminalQ)
                reportV.SourceRdl = rptRdl
                Dim path As String = SettingLoc & "temp_html_file.html"
                reportV.SaveAs(path, "html")
                html = System.IO.File.ReadAllText(path)

            Case "Payment Type"


                strReportString = reportprinter_dll.preparePaymentTypeItemSalesString(dtFrom, dtTo, 8, reptpayitemsale, strTerminalQ)
                html = reportprinter_dll.generateHTML(strReportString)

            Case "Service By"

                strReportString = reportprinter_dll.prepareServiceByString(dtFrom, dtTo, 8, reptpayitemsale)
                html = reportprinter_dll.generateHTML(strReportString)

            Case "Service By Detail"

                strReportString = reportprinter_dll.prepareServiceByDtlString(dtFrom, dtTo, 8, reptpayitemsale)
                html = reportprinter_dll.generateHTML(strReportString)

            Case "Opened By"


                Dim reportV As New ReportingCloud.Viewer.Viewer
                rptRdl = frmReportOption.OpenRDL(Application.StartupPath & "\reports\openby.rdl")
                rptRdl = rptRdl.Replace("@company", strHeader.Replace("&", "&amp;"))
                rptRdl = rptRdl.Replace("@datefrom", dtFrom)
                rptRdl = rptRdl.Replace("@dateto", dtTo)
                rptRdl = rptRdl.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                rptRdl = rptRdl.Replace("@title", "Opened By")
                rptRdl = rptRdl.Replace("@prepaiditem", strPrepaid)
                rptRdl = rptRdl.Replace("@redempitem", strRedemp)
                ' These filter placeholders are cleared so the report is unfiltered by admin,
                ' department or group.
                rptRdl = rptRdl.Replace("@adminQ", "")
                rptRdl = rptRdl.Replace("@departmentQ", "")
                rptRdl = rptRdl.Replace("@groupQ", "")
                reportV.SourceRdl = rptRdl
                Dim path As String = SettingLoc & "temp_html_file.html"
                reportV.SaveAs(path, "html")
                html = System.IO.File.ReadAllText(path)


            Case "Voided"

                Dim reportV As New ReportingCloud.Viewer.Viewer
                rptRdl = frmReportOption.OpenRDL(Application.StartupPath & "\reports\voidbydate.rdl")
                rptRdl = rptRdl.Replace("@company", strHeader.Replace("&", "&amp;"))
                rptRdl = rptRdl.Replace("@datefrom", dtFrom)
                rptRdl = rptRdl.Replace("@dateto", dtTo)
                rptRdl = rptRdl.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                rptRdl = rptRdl.Replace("@title", "Voided By Void Date")
                rptRdl = rptRdl.Replace("@prepaiditem", strPrepaid)
                rptRdl = rptRdl.Replace("@redempitem", strRedemp)
                reportV.SourceRdl = rptRdl
                Dim path As String = SettingLoc & "temp_html_file.html"
                reportV.SaveAs(path, "html")
                html = System.IO.File.ReadAllText(path)


            Case "Service By Category"

                strReportString = reportprinter_dll.prepareServiceByCatString(dtFrom, dtTo, 8, reptpayitemsale, "", "")
                html = reportprinter_dll.generateHTML(strReportString)

            Case "Items By Category"

                Dim reportV As New ReportingCloud.Viewer.Viewer
                rptRdl = frmReportOption.OpenRDL(Application.StartupPath & "\reports\itembycategory.rdl")
                rptRdl = rptRdl.Replace("@company", strHeader.Replace("&", "&amp;"))
                rptRdl = rptRdl.Replace("@datefrom", dtFrom)
                rptRdl = rptRdl.Replace("@dateto", dtTo)
                rptRdl = rptRdl.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                rptRdl = rptRdl.Replace("@title", "Item sales by Category with Tax")
                rptRdl = rptRdl.Replace("@prepaiditem", strPrepaid)
                rptRdl = rptRdl.Replace("@redempitem", strRedemp)
                rptRdl = rptRdl.Replace("@terminal", strTerminalQ)
                reportV.SourceRdl = rptRdl
                Dim path As String = SettingLoc & "temp_html_file.html"
                reportV.SaveAs(path, "html")
                html = System.IO.File.ReadAllText(path)

            Case "Hourly Item Sales"


                Dim reportV As New ReportingCloud.Viewer.Viewer
                rptRdl = frmReportOption.OpenRDL(Application.StartupPath & "\reports\hourly_item_sales.rdl")
                rptRdl = rptRdl.Replace("@company", strHeader.Replace("&", "&amp;"))
                rptRdl = rptRdl.Replace("@datefrom", dtFrom)
                rptRdl = rptRdl.Replace("@dateto", dtTo)
                rptRdl = rptRdl.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                rptRdl = rptRdl.Replace("@title", "Hourly Item Sales")
                rptRdl = rptRdl.Replace("@prepaiditem", strPrepaid)
                rptRdl = rptRdl.Replace("@redempitem", strRedemp)
                rptRdl = rptRdl.Replace("@category", "")
                reportV.SourceRdl = rptRdl
                Dim path As String = SettingLoc & "temp_html_file.html"
                reportV.SaveAs(path, "html")
                html = System.IO.File.ReadAllText(path)


            Case "Z-Report"

                strReportString = reportprinter_dll.prepareZReportString(dtFrom, dtTo, 91, "")
                html = reportprinter_dll.generateHTML(strReportString)

            Case "Receipt Details with Remark"

                Dim reportV As New ReportingCloud.Viewer.Viewer
                rptRdl = frmReportOption.OpenRDL(Application.StartupPath & "\reports\receipt_details_with_remark.rdl")
                rptRdl = rptRdl.Replace("@company", strHeader.Replace("&", "&amp;"))
                rptRdl = rptRdl.Replace("@datefrom", dtFrom)
                rptRdl = rptRdl.Replace("@dateto", dtTo)
                rptRdl = rptRdl.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                rptRdl = rptRdl.Replace("@title", "Receipt Details with Remark")
                reportV.SourceRdl = rptRdl
                Dim path As String = SettingLoc & "temp_html_file.html"
                reportV.SaveAs(path, "html")
                html = System.IO.File.ReadAllText(path)

            Case "Item Sales"

                Dim reportV As New ReportingCloud.Viewer.Viewer
                rptRdl = frmReportOption.OpenRDL(Application.StartupPath & "\reports\itemsales.rdl")
                rptRdl = rptRdl.Replace("@company", strHeader.Replace("&", "&amp;"))
                rptRdl = rptRdl.Replace("@datefrom", dtFrom)
                rptRdl = rptRdl.Replace("@dateto", dtTo)
                rptRdl = rptRdl.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                rptRdl = rptRdl.Replace("@title", "Item sales report")
                rptRdl = rptRdl.Replace("@category", "")
                ' "@topOrder" must be replaced before "@top". Otherwise the "@top" replacement
                ' would strip that prefix and leave "Order" in the template.
                rptRdl = rptRdl.Replace("@topOrder", " itemcode ")
                rptRdl = rptRdl.Replace("@top", "")
                ' This case takes prepaid and redemption items from pos_cls, not from the
                ' getConfigPara values used elsewhere.
                rptRdl = rptRdl.Replace("@prepaiditem", pos_cls.dic_prepaid_item)
                rptRdl = rptRdl.Replace("@redempitem", pos_cls.dic_redemption_item)
                reportV.SourceRdl = rptRdl
                Dim path As String = SettingLoc & "temp_html_file.html"
                reportV.SaveAs(path, "html")
                html = System.IO.File.ReadAllText(path)

            Case "Hourly Report"

                ' Unlike the other text reports, this one uses its own clsReportPrinter3x instance
                ' built from varReportPrinterSetting, with showOpenCtr passed as 0.
                Dim rptPrinter As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
                Dim showOpenCtr As Integer = 0

                strReportString = rptPrinter.prepareHourlyReportString(dtFrom, dtTo, clsReportPrinter3x.rptType_selection.hourly_report_jalravan, reptpayitemsale, showOpenCtr)
                html = reportprinter_dll.generateHTML(strReportString)

            Case "Petty Cash Details"

                Dim uuidPtyIN As String = ""
                Dim uuidPtyOUT As String = ""
                Dim ptyQuery As String = ""

                ' Looks up the default petty-cash in and out accounts and builds an OR filter on
                ' gl.glaccuuid. The filter is inserted through "@querystring" so only entries for
                ' those two accounts appear.
                uuidPtyIN = pettycash3x_dll.getDefaultPettyCashAccuuid("")
                uuidPtyOUT = pettycash3x_dll.getDefaultPettyCashOutAccuuid("")
                ptyQuery = " and (gl.glaccuuid='" & uuidPtyIN & "' or gl.glaccuuid='" & uuidPtyOUT & "')"

                Dim reportV As New ReportingCloud.Viewer.Viewer
                rptRdl = frmReportOption.OpenRDL(Application.StartupPath & "\reports\petty_cash_detail.rdl")
                rptRdl = rptRdl.Replace("@company", strHeader.Replace("&", "&amp;"))
                rptRdl = rptRdl.Replace("@datefrom", dtFrom)
                rptRdl = rptRdl.Replace("@dateto", dtTo)
                rptRdl = rptRdl.Replace("@txtdatefromto", dtFrom & " - " & dtTo)
                rptRdl = rptRdl.Replace("@title", "Petty Cash Details Report")
                rptRdl = rptRdl.Replace("@querystring", ptyQuery)
                reportV.SourceRdl = rptRdl
                Dim path As String = SettingLoc & "temp_html_file.html"
                reportV.SaveAs(path, "html")
                html = System.IO.File.ReadAllText(path)

            Case "Stock Reorder/Max Level"

                ' This report takes no date arguments, so dtFrom and dtTo do not affect it.
                strReportString = reportprinter_dll.prepareStockSummaryAlert()
                html = reportprinter_dll.generateHTML(strReportString)
        End Select

        ' html keeps its initial empty value when ReportType matches none of the cases.
        Return html

    End Function



End Class
