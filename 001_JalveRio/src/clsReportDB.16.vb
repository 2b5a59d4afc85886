' Builds report data for the company in WELSALIX3x.companyid: per-account GL credit totals split
' into monthly or fiscal-year columns, opening and closing stock values from the stock_value
' table, and locker deposit and withdrawal slips. The GL and stock methods each take a command
' from getCmd, open its connection, run one or more concatenated SQL statements and close the
' connection before returning. Some statements are passed through ixlavel.tsql_mysql.t_my_select
' before they run. Where one command runs several readers, each reader is closed before the
' command runs the next query. The locker methods pair a private SQL builder with a loader that
' fills a DataTable through getAdp.
Imports System.IO.Compression
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports DevExpress.XtraEditors
Imports MySql.Data.MySqlClient

Partial Public Class clsReportDB

    ''' <summary>
    ''' Returns one row per GL account whose account type is in acctypeid_csv, with columns
    ''' bal0..bal(month-1) and a total column ydr. Under "Compare Month" each balN is the credit
    ''' total for one calendar month, counting back from to_date. Under "Compare Year" each balN is
    ''' the net credit minus debit for one fiscal year, counting back from the fiscal year that
    ''' holds to_date. Any other format, or month below 1, returns an empty table.
    ''' </summary>
    Public Function glReport_cr(ByVal to_date As Date, ByVal format As String, ByVal month As Integer, ByVal acctypeid_csv As String) As DataTable
        Dim cmd = getCmd()
        cmd.Connection.Open()
        ' The fiscal start and end month and day are read first, because the "Compare Year"
        ' boundaries are built from endmonth and enddate.
        Dim newS As String = "SELECT DATEPART(month,comfiscalstart) AS startmonth, DATEPART(month,comfiscalend) AS endmonth, DATEPART(day,comfiscalstart) AS startdate, DATEPART(day,comfiscalend) AS enddate FROM companyinfo WHERE companyid='" + WELSALIX3x.companyid + "'"
        newS = ixlavel.tsql_mysql.t_my_select(newS)
        cmd.CommandText = newS
        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader
        ' The return value of Read is not tested, so the "Compare Year" branch relies on a
        ' companyinfo row existing for this company.
        rd.Read()
        Dim data As String = ""
        Dim where As String = ""
        If format = "Compare Month" Then
            For i As Integer = 0 To month - 1 Step 1
                If i = 0 Then
                    ' Column bal0 is the current month only up to to_date. For to_date 2024-03-15
                    ' it covers 2024-03-01 00:00:00 to 2024-03-15 23:59:59.
                    data += "SUM(CASE WHEN refdate BETWEEN '" + to_date.ToString("yyyy-MM-01 00:00:00") + "' AND '" + to_date.ToString("yyyy-MM-dd 23:59:59") + "' THEN a.cr ELSE 0 END) AS bal" + i.ToString + ", "
                Else
                    Dim this_date As Date = to_date.AddMonths(-1 * i)
                    ' Assigning the "yyyy-MM-01" string to a Date gives the first of that month.
                    ' Adding one month and subtracting one day then gives the month's last day.
                    ' For this_date in February 2024 the column ends 2024-02-29 23:59:59.
                    Dim this_edate As Date = this_date.ToString("yyyy-MM-01")
                    this_edate = this_edate.AddMonths(1).AddDays(-1) 'this_date + 1 months minus 1 day
                    data += "SUM(CASE WHEN refdate BETWEEN '" + this_date.ToString("yyyy-MM-01 00:00:00") + "' AND '" + this_edate.ToString("yyyy-MM-dd 23:59:59") + "' THEN a.cr ELSE 0 END) AS bal" + i.ToString + ", "
                End If
                ' The filter is the same on every pass. It runs from the first of the month
                ' month-1 months back to the end of to_date. For to_date 2024-03-15 and month 3,
                ' it covers 2024-01-01 to 2024-03-15, which spans every balN column.
                Dim from_date As Date = to_date.AddMonths(-1 * (month - 1))
                where = "refdate BETWEEN '" + from_date.ToString("yyyy-MM-01 00:00:00") + "' AND '" + to_date.ToString("yyyy-MM-dd 23:59:59") + "'"
            Next
        ElseIf format = "Compare Year" Then
            Dim before_month As String = ""
            Dim before_year As String = ""
            For i As Integer = 0 To month - 1 Step 1
                If i = 0 Then
                    ' Picks the start of the fiscal year that holds to_date: the day after the
                    ' fiscal end date, in to_date's year if to_date's month is past endmonth,
                    ' otherwise in the year before. With a fiscal end of 06-30, to_date 2024-08-10
                    ' starts at 2024-07-01 and to_date 2024-03-15 starts at 2023-07-01. When
                    ' to_date's month equals endmonth, the else branch is taken.
                    If to_date.Month > rd("endmonth") Then
                        Dim this_ref_enddate_str As String = ((to_date.Year - i).ToString + "-" + rd("endmonth").ToString.PadLeft(2, "0") + "-") & rd("enddate")
                        Dim this_ref_enddate As Date = Date.ParseExact(this_ref_enddate_str, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
                        this_ref_enddate = this_ref_enddate.AddDays(1)
                        before_month = this_ref_enddate.ToString("yyyy-MM-dd 00:00:00")
                    Else
                        Dim this_ref_enddate_str As String = ((to_date.Year - i - 1).ToString + "-" + rd("endmonth").ToString.PadLeft(2, "0") + "-") & rd("enddate")
                        Dim this_ref_enddate As Date = Date.ParseExact(this_ref_enddate_str, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
                        this_ref_enddate = this_ref_enddate.AddDays(1)
                        before_month = this_ref_enddate.ToString("yyyy-MM-dd 00:00:00")
                    End If
                    before_year = to_date.ToString("yyyy-MM-dd 23:59:59")
                    ' bal0 is year-to-date: net cr-dr from the fiscal year start to the end of
                    ' to_date.
                    data += "SUM(CASE WHEN refdate BETWEEN '" + before_month + "' AND '" + before_year + "' THEN a.cr-a.dr ELSE 0 END) AS bal" + i.ToString + ", "
                Else
                    ' Each later column is one complete earlier fiscal year. With a fiscal end of
                    ' 06-30 and to_date 2024-08-10, i=1 covers 2023-07-01 to 2024-06-30. With
                    ' to_date 2024-03-15, i=1 covers 2022-07-01 to 2023-06-30.
                    If to_date.Month > rd("endmonth") Then
                        Dim this_ref_enddate_str As String = ((to_date.Year - i).ToString + "-" + rd("endmonth").ToString.PadLeft(2, "0") + "-") & rd("enddate")
                        Dim this_ref_enddate As Date = Date.ParseExact(this_ref_enddate_str, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
                        this_ref_enddate = this_ref_enddate.AddDays(1)
                        before_month = this_ref_enddate.ToString("yyyy-MM-dd 00:00:00")
                        Dim yr_end_str As String = ((to_date.Year - i + 1).ToString + "-" + rd("endmonth").ToString.PadLeft(2, "0") + "-") & rd("enddate")
                        Dim yr_end As Date = Date.ParseExact(yr_end_str, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
                        before_year = yr_end.ToString("yyyy-MM-dd 23:59:59")
                    Else
                        Dim this_ref_enddate_str As String = ((to_date.Year - i - 1).ToString + "-" + rd("endmonth").ToString.PadLeft(2, "0") + "-") & rd("enddate")
                        Dim this_ref_enddate As Date = Date.ParseExact(this_ref_enddate_str, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
                        this_ref_enddate = this_ref_enddate.AddDays(1)
                        before_month = this_ref_enddate.ToString("yyyy-MM-dd 00:00:00")
                        Dim yr_end_str As String = ((to_date.Year - i).ToString + "-" + rd("endmonth").ToString.PadLeft(2, "0") + "-") & rd("enddate")
                        Dim yr_end As Date = Date.ParseExact(yr_end_str, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
                        before_year = yr_end.ToString("yyyy-MM-dd 23:59:59")
                    End If
                    data += "SUM(CASE WHEN refdate BETWEEN '" + before_month + "' AND '" + before_year + "' THEN a.cr-a.dr ELSE 0 END) AS bal" + i.ToString + ", "
                End If
            Next
            ' The outer filter starts at the start of the oldest column, month-1 fiscal years
            ' before the current one. With a fiscal end of 06-30, to_date 2024-08-10 and month 2,
            ' it runs from 2023-07-01 to the end of 2024-08-10.
            If to_date.Month > rd("endmonth") Then
                Dim this_ref_enddate_str As String = ((to_date.Year - month + 1).ToString + "-" + rd("endmonth").ToString.PadLeft(2, "0") + "-") & rd("enddate")
                Dim this_ref_enddate As Date = Date.ParseExact(this_ref_enddate_str, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
                this_ref_enddate = this_ref_enddate.AddDays(1)
                before_month = this_ref_enddate.ToString("yyyy-MM-dd 00:00:00")
            Else
                Dim this_ref_enddate_str As String = ((to_date.Year - month).ToString + "-" + rd("endmonth").ToString.PadLeft(2, "0") + "-") & rd("enddate")
                Dim this_ref_enddate As Date = Date.ParseExact(this_ref_enddate_str, "yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
                this_ref_enddate = this_ref_enddate.AddDays(1)
                before_month = this_ref_enddate.ToString("yyyy-MM-dd 00:00:00")
            End If
            before_year = to_date.ToString("yyyy-MM-dd")
            where = "refdate BETWEEN '" + before_month + "' AND '" + before_year + " 23:59:59'"
        End If
        ' The reader must be closed before the same command and connection run the report query.
        rd.Close()
        Dim dt As New DataTable
        ' where stays empty when no format matched or the loop did not run, and the empty table is
        ' returned without a second query.
        If where <> "" Then
            Dim acctypeParams As New List(Of String)
            ' Each comma-separated id is trimmed of spaces and single quotes and bound as its own
            ' parameter. For example, "'A', 'B'" becomes @acctypeid0 = A and @acctypeid1 = B,
            ' giving IN(@acctypeid0,@acctypeid1).
            Dim acctypeIds As String() = acctypeid_csv.Split(","c)
            For j As Integer = 0 To acctypeIds.Length - 1
                Dim pname As String = "@acctypeid" + j.ToString
                acctypeParams.Add(pname)
                cmd.Parameters.AddWithValue(pname, acctypeIds(j).Trim().Trim("'"c))
            Next
            ' ydr sums a.cr over the same range as the WHERE filter, so it is the total credit for
            ' the whole span, even in "Compare Year" where the columns hold cr-dr. Because the
            ' WHERE tests b.acctypeid, ledger rows with no matching glacc row drop out despite the
            ' LEFT JOIN. Rows with offline '3' are excluded. This statement runs without passing
            ' through t_my_select.
            Dim sql As String = "SELECT " + data + " SUM(CASE WHEN " + where + " THEN a.cr ELSE 0 END) AS ydr, b.GLacc,b.accdesc,a.glaccuuid FROM generalledger a LEFT JOIN glacc b ON(b.glaccuuid=a.glaccuuid AND a.companyid=b.companyid) WHERE a.companyid='" + WELSALIX3x.companyid + "' AND b.acctypeid IN(" + String.Join(",", acctypeParams) + ") and (a.offline is null or a.offline != '3') and " + where + " GROUP BY a.glaccuuid, b.accdesc, b.GLacc  ORDER BY GLacc;"
            cmd.CommandText = sql
            Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader
            dt.Load(reader)
        End If
        cmd.Connection.Close()
        Return dt
    End Function

    ''' <summary>
    ''' Builds a stock_array of closing and opening stock values from stock_value, month by month or
    ''' fiscal year by fiscal year back from to_date. Account codes and descriptions come from the
    ''' first result row, or are empty strings when no rows match.
    ''' </summary>
    Public Function getStock(ByVal to_date As Date, ByVal format As String, ByVal month As Integer) As stock_array
        Dim sql As String = ""
        Dim cmd = getCmd()
        cmd.Connection.Open()
        Dim open_stock_value As New List(Of Double)
        Dim close_stock_value As New List(Of Double)
        Dim fiscal_month As New List(Of Double)
        Dim ydr, bef_ydr As Double
        Dim rd As SqlClient.SqlDataReader
        Dim from_date, to_date_, temp_day_, enddate As Date
        If format = "Compare Month" Then
            ' Monthly range: from the first of the month that is month months before to_date, to
            ' the last day of to_date's month. For to_date 2024-03-15 and month 2, that is
            ' 2024-01-01 to 2024-03-31. The query gives one row per fiscal_date.
            from_date = to_date.AddMonths(month * -1)
            from_date = Convert.ToDateTime(from_date.ToString("yyyy-MM-01"))
            temp_day_ = to_date.AddMonths(1)
            to_date_ = Convert.ToDateTime(temp_day_.ToString("yyyy-MM-01"))
            enddate = to_date_.AddDays(-1)
            sql = "Select max(g.GLacc) as GLacc, max(g.accdesc) as accdesc, max(s.open_stock_uuid) as open_stock_uuid, max(s.stock_value) as stock_value, max(s.fiscal_date) as fiscal_date, Sum(s.stock_value) As ydr, max(s.close_stock_uuid) as close_stock_uuid, MAX(s.fiscal_month) AS fiscal_month, max(c.GLacc) as close_stock_glacc, max(c.accdesc) As close_stock_accdesc, max(datepart(month,fiscal_date)) as date_month,max(datepart(year,fiscal_date)) as date_year From stock_value s Left Join glacc g On s.open_stock_uuid = g.glaccuuid Left Join glacc c On s.close_stock_uuid = c.glaccuuid WHERE s.companyid = '" + WELSALIX3x.companyid + "'AND s.fiscal_date >= '" + from_date.ToString("yyyy-MM-dd 00:00:00") + "' AND s.fiscal_date <= '" + enddate.ToString("yyyy-MM-dd 00:00:00") + "' group by s.fiscal_date"
        ElseIf format = "Compare Year" Then
            ' Yearly range: fiscal_year from to_date.Year - month to to_date.Year, with one row
            ' per fiscal year whose stock_value is the sum for that year.
            from_date = to_date.AddYears(month * -1)
            from_date = Convert.ToDateTime(from_date.ToString("yyyy-MM-01"))
            to_date_ = to_date
            sql = "Select max(g.GLacc) as GLacc, max(g.accdesc) as accdesc, max(s.open_stock_uuid) as open_stock_uuid, sum(s.stock_value) as stock_value, max(s.fiscal_date) as fiscal_date, Sum(s.stock_value) As ydr, MAX(s.fiscal_month) AS fiscal_month, max(s.close_stock_uuid) as close_stock_uuid, max(c.GLacc) as close_stock_glacc, max(c.accdesc) As close_stock_accdesc, max(datepart(month,fiscal_date)) as date_month,max(datepart(year,fiscal_date)) as date_year From stock_value s Left Join glacc g On s.open_stock_uuid = g.glaccuuid Left Join glacc c On s.close_stock_uuid = c.glaccuuid WHERE s.companyid = '" + WELSALIX3x.companyid + "'" + " AND s.fiscal_year >= '" + from_date.Year.ToString + "'" + " AND s.fiscal_year <= '" + to_date_.Year.ToString + "' group by s.fiscal_year"
        End If
        sql = ixlavel.tsql_mysql.t_my_select(sql)
        cmd.CommandText = sql
        rd = cmd.ExecuteReader
        Dim data As New DataTable
        data.Load(rd)
        Dim compare_date As Date = Convert.ToDateTime(to_date.ToString("yyyy-MM-01"))
        Dim this_month As Date

        If format = "Compare Month" Then
            ' Walks oldest to newest over month+1 months. this_month receives the closing value,
            ' negated. before_month is actually the month after this_month, and its row supplies
            ' the opening value. For to_date 2024-03-15 and month 2, closes are Jan, Feb, Mar and
            ' opens are Feb, Mar, and Apr, which lies outside the query range. So the lists can
            ' differ in length.
            For i As Integer = 0 To month Step 1
                this_month = to_date.AddMonths((month - i) * -1)
                Dim before_month As Date = to_date.AddMonths((month - (i + 1)) * -1)
                For k As Integer = 0 To data.Rows.Count - 1 Step 1
                    Dim row As DataRow = data.Rows(k)
                    If row("date_month") = this_month.Month And row("date_year") = this_month.Year Then
                        close_stock_value.Add(-1 * row("stock_value"))
                        fiscal_month.Add(row("fiscal_month"))
                        ydr += -1 * row("stock_value")
                    End If

                    If row("date_month") = before_month.Month And row("date_year") = before_month.Year Then
                        open_stock_value.Add(row("stock_value"))
                        bef_ydr += row("stock_value")
                    End If
                Next
            Next
        ElseIf format = "Compare Year" Then
            ' Walks newest to oldest. Year to_date.Year - i gives the closing value, negated, and
            ' the year before gives the opening value. For to_date 2024 and month 1, closes are
            ' 2024 and 2023, while the open for 2022 falls outside the queried years, leaving one
            ' open value.
            For i As Integer = 0 To month Step 1
                Dim this_year As Date = to_date.AddYears((i) * -1)
                Dim before_year As Date = to_date.AddYears((i + 1) * -1)
                For k As Integer = 0 To data.Rows.Count - 1 Step 1
                    Dim row As DataRow = data.Rows(k)
                    ' date_year is compared with the year as a string, so the match relies on
                    ' Visual Basic's loose comparison of the column value with text.
                    If row("date_year") = this_year.Year.ToString Then
                        close_stock_value.Add(-1 * row("stock_value"))
                        fiscal_month.Add(row("fiscal_month"))
                        ydr += -1 * row("stock_value")
                    End If

                    If row("date_year") = before_year.Year.ToString Then
                        open_stock_value.Add(row("stock_value"))
                        bef_ydr += row("stock_value")
                    End If
                Next
            Next

        End If
        Dim stock_array_ As New stock_array()
        ' The GL account fields are taken from the first row only. The value lists are attached in
        ' both branches, so they are empty lists rather than Nothing when no rows match.
        If Not data.Rows.Count <= 0 Then
            Dim row As DataRow = data.Rows(0)
            stock_array_.open_stock_glacc = row("GLacc")
            stock_array_.open_stock_accdesc = row("accdesc")
            stock_array_.open_stock_uuid = row("open_stock_uuid")
            stock_array_.open_stock_value = open_stock_value
            stock_array_.close_stock_glacc = row("close_stock_glacc")
            stock_array_.close_stock_accdesc = row("close_stock_accdesc")
            stock_array_.close_stock_uuid = row("close_stock_uuid")
            stock_array_.close_stock_value = close_stock_value
            stock_array_.fiscal_month = fiscal_month
        Else
            stock_array_.open_stock_glacc = ""
            stock_array_.open_stock_accdesc = ""
            stock_array_.open_stock_uuid = ""
            stock_array_.open_stock_value = open_stock_value
            stock_array_.close_stock_glacc = ""
            stock_array_.close_stock_accdesc = ""
            stock_array_.close_stock_uuid = ""
            stock_array_.close_stock_value = close_stock_value
            stock_array_.fiscal_month = fiscal_month
        End If
        cmd.Connection.Close()
        Return stock_array_
    End Function


    ''' <summary>
    ''' Returns opening and closing stock for an explicit date range. "Compare Month" or "m" uses
    ''' two queries and returns straight away. "Compare Year" or "y" uses one yearly query and then
    ''' copies the account fields from its first row.
    ''' </summary>
    Public Function getStock_fr_to(ByVal from_date As Date, ByVal to_date As Date, ByVal format As String) As stock_array
        Dim sql As String = ""
        Dim cmd As SqlClient.SqlCommand
        cmd = getCmd()
        cmd.Connection.Open()
        Dim open_stock_value As List(Of Double)
        Dim close_stock_value As List(Of Double)
        Dim stock_array_ As New stock_array
        Dim rd As SqlClient.SqlDataReader

        If format = "Compare Month" Or format = "m" Then
            ' Opening query: one row per fiscal_date from the first of from_date's month through
            ' to_date.
            sql = "Select max(g.GLacc) as GLacc, max(g.accdesc) as accdesc, max(s.open_stock_uuid) as open_stock_uuid, max(s.stock_value) as stock_value, max(s.fiscal_date) as fiscal_date, Sum(s.stock_value) As ydr, max(s.close_stock_uuid) as close_stock_uuid, max(c.GLacc) as close_stock_glacc, max(c.accdesc) As close_stock_accdesc, max(datepart(month,fiscal_date)) as date_month,max(datepart(year,fiscal_date)) as date_year From stock_value s Left Join glacc g On s.open_stock_uuid = g.glaccuuid Left Join glacc c On s.close_stock_uuid = c.glaccuuid WHERE s.companyid = '" + WELSALIX3x.companyid + "'AND s.fiscal_date >= '" + from_date.ToString("yyyy-MM-01 00:00:00") + "' AND s.fiscal_date <= '" + to_date.ToString("yyyy-MM-dd 00:00:00") + "' group by s.fiscal_date"
            sql = ixlavel.tsql_mysql.t_my_select(sql)
            cmd.CommandText = sql
            rd = cmd.ExecuteReader
            ' Each row read overwrites the opening fields, so the row read last decides the
            ' one-element open_stock_value list.
            While rd.Read
                open_stock_value = New List(Of Double) From {CDbl(rd("stock_value"))}
                stock_array_.open_stock_glacc = rd("GLacc")
                stock_array_.open_stock_accdesc = rd("accdesc")
                stock_array_.open_stock_uuid = rd("open_stock_uuid")
                stock_array_.open_stock_value = open_stock_value
            End While
            rd.Close()
            ' Closing query: the latest row in the range with a non-zero stock_value, limited to
            ' one row. It starts at from_date's exact day rather than the first of its month.
            sql = "Select g.GLacc, g.accdesc, s.open_stock_uuid, s.stock_value, s.fiscal_date, s.close_stock_uuid, c.GLacc as close_stock_glacc, c.accdesc As close_stock_accdesc, MONTH(fiscal_date) as date_month, YEAR(fiscal_date) as date_year From stock_value s Left Join glacc g On s.open_stock_uuid = g.glaccuuid Left Join glacc c On s.close_stock_uuid = c.glaccuuid WHERE s.companyid = '" + WELSALIX3x.companyid + "' AND s.fiscal_date >= '" + from_date.ToString("yyyy-MM-dd 00:00:00") + "' AND s.fiscal_date <= '" + to_date.ToString("yyyy-MM-dd 00:00:00") + "' and s.stock_value!=0 order by s.fiscal_date desc limit 1"
            cmd.CommandText = sql
            Dim rd2 As SqlClient.SqlDataReader = cmd.ExecuteReader
            While rd2.Read
                ' Closing stock is stored negated, as in getStock.
                close_stock_value = New List(Of Double) From {CDbl(-1 * rd2("stock_value"))}
                stock_array_.close_stock_glacc = rd2("close_stock_glacc")
                stock_array_.close_stock_accdesc = rd2("close_stock_accdesc")
                stock_array_.close_stock_uuid = rd2("close_stock_uuid")
                stock_array_.close_stock_value = close_stock_value
            End While
            rd2.Close()
            cmd.Connection.Close()
            ' This early return means the shared query below runs only for the yearly formats.
            Return stock_array_
        ElseIf format = "Compare Year" Or format = "y" Then
            ' Yearly query: one row per fiscal_year from from_date.Year to to_date.Year, with
            ' stock_value summed.
            sql = "Select max(g.GLacc) as GLacc, max(g.accdesc) as accdesc, max(s.open_stock_uuid) as open_stock_uuid, sum(s.stock_value) as stock_value, max(s.fiscal_date) as fiscal_date, Sum(s.stock_value) As ydr, max(s.close_stock_uuid) as close_stock_uuid, max(c.GLacc) as close_stock_glacc, max(c.accdesc) As close_stock_accdesc, max(datepart(month,fiscal_date)) as date_month,max(datepart(year,fiscal_date)) as date_year From stock_value s Left Join glacc g On s.open_stock_uuid = g.glaccuuid Left Join glacc c On s.close_stock_uuid = c.glaccuuid WHERE s.companyid = '" + WELSALIX3x.companyid + "'" + " AND s.fiscal_year >= '" + from_date.Year.ToString + "'" + " AND s.fiscal_year <= '" + to_date.Year.ToString + "' group by s.fiscal_year"
        End If

        sql = ixlavel.tsql_mysql.t_my_select(sql)
        cmd.CommandText = sql
        rd = cmd.ExecuteReader
        Dim data As New DataTable
        data.Load(rd)
        ' Only the first yearly row is used for the account codes and descriptions.
        If Not data.Rows.Count <= 0 Then
            Dim row As DataRow = data.Rows(0)
            stock_array_.open_stock_glacc = row("GLacc")
            stock_array_.open_stock_accdesc = row("accdesc")
            stock_array_.open_stock_uuid = row("open_stock_uuid")
            stock_array_.open_stock_value = open_stock_value
            stock_array_.close_stock_glacc = row("close_stock_glacc")
            stock_array_.close_stock_accdesc = row("close_stock_accdesc")
            stock_array_.close_stock_uuid = row("close_stock_uuid")
            stock_array_.close_stock_value = close_stock_value
        End If
        cmd.Connection.Close()
        Return stock_array_
    End Function

    ''' <summary>
    ''' Loads locker deposit slips matching whereQ, with no row-limit prefix.
    ''' </summary>
    Private Function getLockerInSlip_DB(whereQ As String) As DataTable
        Dim dt As DataTable
        Dim sql = getLockerInSlip_SQL(whereQ, "")
        Dim adp = getAdp(sql)
        dt = New DataTable
        adp.Fill(dt)
        Return dt
    End Function

    Private Function getLockerInSlip_SQL(whereQ As String, top1 As String) As String
        Dim sql As String
        ' whereQ is appended directly after the offline filter, so it must begin with a connector
        ' such as "and" or be empty. top1 is inserted right after select. balance reads the same
        ' cl.qty as quantity_in. transno becomes '' when no pos row matches.
        sql = "select " & top1 & " cl.qty as quantity_in, cl.date_created as date_insert, cl.remark, cl.amount as value_in, a.username as insert_by, c.comname as customer, i.itemcode as item_name, cl.date_expiry, cl.locker_no as locker_number, cl.imgPath as image_path, cl.qty as balance, coalesce(p.transno, '') as transno from customer_locker cl left join customer c on c.customeruuid = cl.customeruuid left join admin a on a.adminuuid = cl.adminuuid left join inventoryitem i on i.itemuuid = cl.itemuuid left join pos p on p.posuuid = cl.refuuid where (cl.offline is null or cl.offline != '3') " & whereQ

        Return sql
    End Function

    ''' <summary>
    ''' Loads locker withdrawal slips matching whereQ, with no row-limit prefix.
    ''' </summary>
    Private Function getLockerOutSlip_DB(whereQ As String) As DataTable
        Dim dt As DataTable
        Dim sql = getLockerOutSlip_SQL(whereQ, "")
        Dim adp = getAdp(sql)
        dt = New DataTable
        adp.Fill(dt)
        Return dt
    End Function

    Private Function getLockerOutSlip_SQL(whereQ As String, top1 As String) As String
        Dim sql As String
        ' Each row is one withdrawal transaction. Quantity, date, remark, amount and user come
        ' from the transaction, while expiry, locker number, image, balance and transno come from
        ' its parent locker. The offline filter applies to the transaction row, and whereQ follows
        ' the same rules as for the deposit query.
        sql = "select " & top1 & " clt.qty as quantity_taken_out, clt.date_created as date_taken_out, clt.remark, clt.amount as value_taken_out, a.username as taken_out_by, c.comname as customer, i.itemcode as item_name, cl.date_expiry, cl.locker_no as locker_number, cl.imgPath as image_path, cl.qty as balance, coalesce(p.transno, '') as transno from customer_locker_trans clt left join customer_locker cl on cl.lockeruuid = clt.lockeruuid left join customer c on c.customeruuid = cl.customeruuid left join admin a on a.adminuuid = clt.adminuuid left join inventoryitem i on i.itemuuid = cl.itemuuid left join pos p on p.posuuid = cl.refuuid where (clt.offline is null or clt.offline != '3') " & whereQ

        Return sql
    End Function


End Class
