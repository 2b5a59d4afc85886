' Builds a balance sheet as a DataTable with one row per general-ledger account and one amount
' column per comparison period, plus a ydr column holding the balance at the report date. It first
' reads the company's fiscal year end and, for the chosen format, turns it into period cut-off
' dates. Those dates become SQL fragments of per-period SUM(CASE ...) columns that every section
' query shares. Each section (fixed assets, other assets, current assets with a stock line,
' current liabilities and capital) runs a parent query, then a child query per parent on
' parent_code, appending heading, detail and subtotal rows through generateRow while running
' arrays collect section totals. Those totals yield the net current assets and grand total rows,
' and the retained-earnings rows come from helper methods called with the same date, format and
' period count. One command and its connection serve the parent queries for the whole method,
' while some child lookups open their own commands.
Imports System.Data.SqlClient

Partial Public Class clsReportDB
    ''' <summary>
    ''' Returns a table with GLacc, accdesc, ydr, one column per period named "0" through the value
    ''' of year, and Action. cboFormat picks the period scheme: "Compare Year" gives one column per
    ''' fiscal year going back, "Compare Month" one per calendar month going back, and any other
    ''' value takes the single fiscal-year branch. showchild controls whether parent accounts are
    ''' expanded into child rows with a subtotal. year is a count of earlier periods held as text
    ''' and read with Val.
    ''' </summary>
    Function BalanceSheet2(ToDate As Date, cboFormat As String, year As String, showchild As Boolean) As DataTable
        'declare variable
        Dim sdate, edate, sql1, sql5 As String
        Dim nd, no As Double
        Dim totaldr0 As Double
        Dim x11 As Integer
        Dim currentChildTotal As Double
        Dim x1, x2 As Integer
        ' An empty year becomes "1". A VB array declared with an upper bound of Val(year) holds
        ' Val(year)+1 slots, so the default gives two period columns, "0" and "1".
        If year = "" Then year = "1"
        ' Fixed-asset totals per period, indexed the same way as the bal0..balN SQL aliases and
        ' the "0".."N" table columns.
        Dim accnameArr(Val(year)) As Double
        Dim sql1x As String = ""
        Dim whereid As String = ""
        Dim sby As String = ""
        Dim wherebf, b4wheresql, sttf, stto, ystocksql1 As String
        ' cmd keeps its connection open for the whole method and runs the parent-level queries,
        ' and in several sections the child queries too. Its @parent_code parameter is created
        ' once here with an empty value, so later sections only change its Value instead of adding
        ' it again.
        Dim cmd As SqlCommand = getCmd()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@parent_code", "")
        cmd.Connection.Open()
        ' Month and day are cut out of the fiscal start and end text by position. Those columns
        ' must therefore hold text in year-month-day order with two-digit parts, so a year ending
        ' 31 March yields endmonth "03" and enddate "31".
        Dim SQL As String = "SELECT SUBSTRING(comfiscalstart,6,2) AS startmonth,SUBSTRING(comfiscalend,6,2) AS endmonth, SUBSTRING(comfiscalstart,9,2) AS startdate,SUBSTRING(comfiscalend,9,2) AS enddate FROM companyinfo WHERE companyid=@companyid "
        cmd.CommandText = SQL
        Dim reader As SqlDataReader = cmd.ExecuteReader
        ' Only the first company row is read. The reader stays open because each period branch
        ' below reads endmonth and enddate from it, and it is closed once the branches are done.
        reader.Read()
        Dim qwhere(Val(year)), qfrom(Val(year)), qto(Val(year)), store_year(Val(year)) As String
        ' Joins ToDate's calendar year with the fiscal end month and day, giving the fiscal year
        ' end that falls in ToDate's year. The result is parsed into sdat below.
        Dim endDateWhere As String = ToDate.Year & "-" & reader("endmonth") & "-" & reader("enddate")
        Dim startDateWhere As Date = ToDate.AddMonths(Val(year) * -1)
        If cboFormat = "Compare Year" Then
            startDateWhere = ToDate.AddMonths(Val(year) * -1)
        Else
            startDateWhere = ToDate.AddMonths(Val(year) * -1)
        End If
        Dim startDate As New Date(startDateWhere.Year, startDateWhere.Month, 1, 0, 0, 0)
        Dim startDateWhere2 As String = startDate.ToString("yyyy-MM-01 00:00:00")

        Dim endDateWhere3 As New Date(ToDate.Year, ToDate.Month, Date.DaysInMonth(ToDate.Year, ToDate.Month), 0, 0, 0)
        Dim startDateWhere3 As String = endDateWhere3.ToString("yyyy-MM-dd 00:00:00")
        Dim sdat As Date
        ' If the text does not parse, TryParse leaves sdat at Date.MinValue, and every Compare
        ' Year boundary below is derived from sdat.
        Date.TryParse(endDateWhere, sdat)

        ' Each pass adds one balance column per comparison year to the shared SQL fragments. The
        ' columns are named bal0, bal1 and so on to match the table columns added later.
        If cboFormat = "Compare Year" Then
            For si As Double = 0 To Val(year) Step 1
                If si = 0 Then
                    store_year(si) = ToDate.AddYears(-si)
                ElseIf ToDate.Month > reader("endmonth") Then
                    Dim sDate3 = sdat.AddDays(1)
                    sdate = sDate3.AddYears(-si).ToString("yyyy-MM-dd 00:00:00")
                    edate = sdat.AddYears(-si + 1).ToString("yyyy-MM-dd 23:59:59")
                Else
                    Dim sDate3 = sdat.AddDays(1)
                    sdate = sDate3.AddYears(-si - 1).ToString("yyyy-MM-dd 00:00:00")
                    edate = sdat.AddYears(-si).ToString("yyyy-MM-dd 23:59:59")
                End If

                ' Closing balance as at edate: every ledger entry up to the end of that day, plus
                ' the stored balance column when present, signed debit minus credit so assets show
                ' positive. The trailing comma lets the fragment sit directly before the ydr
                ' expression in each SELECT.
                sql1x = sql1x & " SUM(CASE WHEN refdate <= '" & edate & "' THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS bal" & si.ToString & ", "
                IIf(sby = "", sby = " or bal" & si.ToString & " != 0", sby = sby & " OR bal" & si.ToString & " != 0")
                ' The same closing balance, signed credit minus debit with the stored balance
                ' negated. The liability and capital queries use it so that credit balances show
                ' positive.
                ystocksql1 = ystocksql1 & " SUM(CASE WHEN refdate <= '" & edate & "' THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) ELSE 0 END) AS bal" & si.ToString & ", "
                sql1 = sql1 & " SUM(CASE WHEN refdate BETWEEN '" & sdate & "' AND '" & edate & "' THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS bal" & si.ToString & ", "
                sql5 = sql5 & " SUM(CASE WHEN refdate BETWEEN '" & sdate & "' AND '" & edate & "' THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) ELSE 0 END) AS bal" & si.ToString & ", "

                qwhere(si) = " AND refdate BETWEEN '" & sdate & "' AND '" & edate & "'"
                qfrom(si) = sdate
                qto(si) = edate
                store_year(si) = ToDate.AddYears(-si).Year.ToString
            Next
            ' After the loop, sdate and edate are reset to the fiscal year that contains ToDate,
            ' ending at the end of ToDate's day; whereid takes its edate from here.
            If ToDate.Month > reader("endmonth") Then
                Dim sDate3 = sdat.AddDays(1)
                sdate = sDate3.ToString("yyyy-MM-dd 00:00:00")
                edate = ToDate.ToString("yyyy-MM-dd 23:59:59")
            Else
                Dim sDate3 = sdat.AddDays(1)
                Dim sdate11 = sDate3.AddYears(-1)
                sdate = sdate11.ToString("yyyy-MM-dd 00:00:00")
                edate = ToDate.ToString("yyyy-MM-dd 23:59:59")
            End If
            ' whereid drives the ydr column of every section query, so ydr is the balance as at
            ' the end of ToDate, independent of the period columns.
            whereid = "refdate <= '" & edate & "' "
            wherebf = "refdate BETWEEN '" & sdate & "' AND '" & edate & "' "

            b4wheresql = " AND refdate BETWEEN '" & sdate & "' AND '" & edate & "'"

            sttf = sdate
            stto = edate
        ElseIf cboFormat = "Compare Month" Then
            'columns
            For mn As Double = 0 To Val(year) Step 1
                If mn = 0 Then
                    store_year(mn) = ToDate.AddMonths(-mn)
                End If

                Dim refdat As Date
                Date.TryParse(ToDate.Year & "-" & ToDate.Month & "-01", refdat)

                ' Month period mn starts on the first of the month mn months before ToDate, and
                ' till is the first of the month after it. With ToDate in mid-June, mn = 0 gives
                ' till = 1 July and mn = 2 gives till = 1 May, so bal2 holds the balance at the
                ' end of April.
                Dim mnBfor = ToDate.AddMonths(mn * -1)
                Dim frm As String = mnBfor.ToString("yyyy-MM-01 00:00:00")

                Dim mnBfor1 = ToDate.AddMonths((mn * -1) + 1)
                Dim till As String = mnBfor1.ToString("yyyy-MM-01 00:00:00")

                ' Month columns compare with <= till at 00:00:00, so an entry stamped exactly
                ' midnight on the first of the next month is counted in the earlier column.
                sql1x = sql1x & "SUM(CASE WHEN refdate <= '" & till & "' THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS bal" & mn.ToString & ", "
                IIf(sby = "", sby = " or bal" & mn.ToString & " != 0", sby = sby & " OR bal" & mn.ToString & " != 0")
                ystocksql1 = ystocksql1 & "SUM(CASE WHEN refdate <= '" & frm & "' THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) ELSE 0 END) AS bal" & mn.ToString & ", "
                sql1 = "SUM(CASE WHEN refdate BETWEEN '" & frm & "' AND '" & till & "' THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS bal" & mn.ToString & ", "
                sql5 = sql5 & "SUM(CASE WHEN refdate BETWEEN '" & refdat.AddMonths(-mn).ToString("yyyy-MM-dd") & " 00:00:00' AND '" & refdat.AddMonths(-mn).AddDays(-1).ToString("yyyy-MM-dd") & " 23:59:59' THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) ELSE 0 END) AS bal" & mn & ", "

                qwhere(mn) = " AND refdate BETWEEN '" & refdat.AddMonths(-1).ToString("yyyy-MM-dd") & " 00:00:00' AND '" & refdat.AddMonths(-mn + 1).AddDays(-1).ToString("yyyy-MM-dd") & " 23:59:59'"
                qfrom(mn) = refdat.AddMonths(-mn).ToString("yyy-MM-dd")
                qto(mn) = refdat.AddMonths(-mn + 1).AddDays(-1).ToString("yyy-MM-dd")
                store_year(mn) = refdat.AddMonths(-mn).ToString("yyy-MM-dd")
            Next
            ' In month mode ydr is the balance at the end of ToDate's day, while bal0 runs to the
            ' first of the next month. The two can therefore differ by entries dated after ToDate
            ' within that month.
            whereid = "refdate <= '" & ToDate.ToString("yyyy-MM-dd") & " 23:59:59'"
            wherebf = "refdate BETWEEN '" & ToDate.ToString("yyyy-MM-01") & " 00:00:00' AND '" & ToDate.ToString("yyyy-MM-dd") & " 23:59:59'"
            b4wheresql = " AND refdate BETWEEN '" & ToDate.ToString("yyyy-MM-01") & " 00:00:00' AND '" & ToDate.ToString("yyyy-MM-dd") & " 23:59:59'"
            sttf = ToDate.ToString("yyyy-MM-01")
            stto = ToDate.ToString("yyyy-MM-dd")
        Else
            'reset year, the previous and the present periods cannot be averaged
            year = 1
            Dim fyEnd As Date
            ' This branch takes the fiscal year from the system clock (Now), not from ToDate. In
            ' this mode ToDate therefore affects neither the ledger columns nor ydr.
            Date.TryParse(Now.Year.ToString & "-" & reader("endmonth") & "-" & reader("enddate"), fyEnd)

            ' With a fiscal end of 31 March, a run in June gives an open fiscal year from 1 April
            ' this year to 31 March next year, and a run in February gives 1 April last year to 31
            ' March this year. bal0 and ydr both run through that fiscal year end. When that end
            ' lies in the future, they take in every entry posted so far.
            If Now.Month > reader("endmonth") Then
                Dim sDate3 = fyEnd.AddDays(1)
                sdate = sDate3.ToString("yyyy-MM-dd")
                edate = fyEnd.AddYears(1).ToString("yyyy-MM-dd")
            Else
                sdate = fyEnd.AddDays(1).AddYears(-1).ToString("yyyy-MM-dd")
                edate = fyEnd.ToString("yyyy-MM-dd")
            End If
            'columns... this part is the calculation for Balance sheet
            sql1x = sql1x & "SUM(CASE WHEN refdate <= '" & edate & " 23:59:59' THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS bal0, "
            IIf(sby = "", sby = " or bal0 != 0", sby = sby & " OR bal0 != 0")
            ystocksql1 = ystocksql1 & "SUM(CASE WHEN refdate <= '" & edate & " 23:59:59' THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) ELSE 0 END) AS bal0, "

            sql1 = sql1 & "SUM(CASE WHEN refdate BETWEEN '" & sdate & " 00:00:00' AND '" & edate & " 23:59:59' THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS bal0, "
            sql5 = sql5 & "SUM(CASE WHEN refdate BETWEEN '" & sdate & " 00:00:00' AND '" & edate & " 23:59:59' THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) ELSE 0 END) AS bal0, "
            qwhere(0) = " AND refdate BETWEEN '" & sdate & " 00:00:00' AND '" & edate & " 23:59:59'"
            qfrom(Val(year)) = sdate
            qto(Val(year)) = edate

            store_year(0) = Now.Year.ToString
            'where clause
            If Now.Month > reader("endmonth") Then
                Dim sDate3 = fyEnd.AddDays(1)
                sdate = sDate3.ToString("yyyy-MM-dd")
                edate = fyEnd.AddYears(1).ToString("yyyy-MM-dd")
            Else
                sdate = fyEnd.AddDays(1).AddYears(-1).ToString("yyyy-MM-dd")
                edate = fyEnd.ToString("yyyy-MM-dd")
            End If
            whereid = "refdate <= '" & edate & " 23:59:59'"
            wherebf = "refdate BETWEEN '" & sdate & " 00:00:00' AND '" & edate & " 23:59:59'"
            b4wheresql = " AND refdate BETWEEN '" & sdate & " 00:00:00' AND '" & edate & " 23:59:59'"
            sttf = sdate
            stto = edate
        End If
        ' Closed only after every branch has read endmonth; no other reader is opened on cmd
        ' before this point.
        reader.Close()

        'list the balance sheet headers
        Dim dt As New DataTable
        dt.Columns.Add("GLacc")
        dt.Columns.Add("accdesc")
        dt.Columns.Add("ydr")
        For J As Double = 0 To Val(year) Step 1
            dt.Columns.Add(J.ToString)
        Next
        dt.Columns.Add("Action")

        'FIX ASSETS
        Dim sql19 As String = "SELECT " & sql1x & " SUM(CASE WHEN " & whereid & " THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS ydr,b.GLacc,b.accdesc,b.glaccuuid, b.begining_dr, b.begining_cr FROM glacc b LEFT JOIN generalledger a ON ( a.glaccuuid=b.glaccuuid AND a.companyid = b.companyid ) WHERE a.companyid=@companyid AND b.acctypeid IN('19') AND a.close_status = '0' GROUP BY b.glaccuuid having (ydr!=0 " & sby & ")"
        Dim x8 As Integer = 0
        cmd.CommandText = sql19
        Dim reader19 As SqlDataReader = cmd.ExecuteReader
        Dim fassetxHead As New DataTable
        ' The heading is written only when the section has rows; the later sections write their
        ' headings unconditionally.
        If reader19.HasRows = True Then
            Call generateRow(dt, year, "FIX ASSETS", "", "", Nothing, False) 'this generate the category head
        End If
        Do While reader19.Read = True
            For i As Integer = 1 To CInt(year) Step 1
                accnameArr(i) += reader19("bal" & i.ToString)
            Next
            ' totaldr0 and accnameArr feed both the fixed-asset total row and the grand total row
            ' further down.
            totaldr0 += reader19("ydr")

            'get child account
            Dim sqlxy As String = "SELECT " & sql1x & " SUM(CASE WHEN " & whereid & " THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS ydr, " _
                     & "b.GLacc,b.accdesc,b.glaccuuid FROM glacc b LEFT JOIN generalledger a ON (a.glaccuuid=b.glaccuuid AND a.companyid = b.companyid ) " _
                     & "WHERE a.companyid=@companyid AND b.acctypeid IN('19') AND b.parent_code=@parent_code AND a.close_status = '0' " _
                     & "GROUP BY b.glaccuuid  having ydr!=0 " & sby & " ORDER BY b.GLacc"

            ' Each parent gets its own command and connection for the child query, so the parent
            ' reader19 on cmd can stay open. That connection is closed after the parent's rows are
            ' written.
            Dim cmd1 As SqlCommand = getCmd()
            cmd1.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd1.Parameters.AddWithValue("@parent_code", reader19("glaccuuid"))
            cmd1.Connection.Open()
            cmd1.CommandText = sqlxy
            Dim reader1 As SqlDataReader = cmd1.ExecuteReader
            ' The child query runs twice: first only to count the children into cnta, then again
            ' through reverseA to read them. cnta decides whether the parent row carries its own
            ' amounts and whether a subtotal row follows.
            Dim cnta As Double = 0
            While reader1.Read
                cnta = cnta + 1
            End While
            reader1.Close()
            Dim reverseA As SqlDataReader = cmd1.ExecuteReader
            Dim rw = dt.NewRow

            rw("GLacc") = reader19("GLacc")
            rw("accdesc") = reader19("accdesc")

            'has no child so just get the amount by itself
            If showchild = False Or cnta < 1 Then
                rw("ydr") = reader19("ydr")
                For i As Double = 0 To Val(year) Step 1
                    rw(i.ToString) = reader19("bal" & i.ToString)
                Next
            End If
            dt.Rows.Add(rw)
            'subchildbal2
            If showchild = True Then 'son option
                Dim reversebalarr(Val(year)) As String
                Dim reversebal0 As Double = 0

                ' Children land directly below their parent because rows are appended in the order
                ' read, and the child query sorts them by GLacc.
                While reverseA.Read
                    'display balance in col.3 up until last column
                    For i As Double = 0 To Val(year) Step 1
                        reversebalarr(i) += reverseA("bal" & i.ToString)
                    Next

                    reversebal0 += reverseA("ydr")

                    'display datatable
                    Dim rw2 = dt.NewRow
                    rw2("GLacc") = reverseA("GLacc")
                    rw2("accdesc") = reverseA("accdesc")
                    rw2("ydr") = reverseA("ydr")
                    For i As Double = 0 To Val(year) Step 1
                        rw2(i.ToString) = reverseA("bal" & i.ToString)
                    Next
                    dt.Rows.Add(rw2)
                End While
                reverseA.Close()
                ' generateRow receives the summed child ydr and per-period child sums with its
                ' last argument True, the same form used for the section totals.
                If cnta > 0 Then generateRow(dt, year, "", "", reversebal0, reversebalarr, True)
            End If
            cmd1.Connection.Close()
        Loop
        reader19.Close()

        ' Section total for fixed assets, from the running sums collected while reading the
        ' parents.
        generateRow(dt, year, "", "", totaldr0, accnameArr, True) 'generate double line style row

        'OTHER ASSETS
        generateRow(dt, year, "OTHER ASSETS", "", "", Nothing, False) 'generate OTHER ASSETS category head

        Dim accdrArr1(Val(year)) As String
        Dim totaldr1 As Double = 0
        ' Other assets are type '27'. Here the child query runs on the shared cmd while reader27
        ' is still open on the same connection, which needs that connection to allow multiple
        ' active result sets.
        Dim sql27 As String = "SELECT " & sql1x & " SUM(CASE WHEN " & whereid & " THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS ydr, b.GLacc,b.accdesc,b.glaccuuid FROM glacc b  LEFT JOIN generalledger a ON ( a.glaccuuid=b.glaccuuid AND a.companyid = b.companyid ) WHERE a.companyid=@companyid AND b.acctypeid IN('27') AND a.close_status = '0' GROUP BY b.glaccuuid having ydr!=0 " & sby
        cmd.CommandText = sql27
        Dim reader27 As SqlDataReader = cmd.ExecuteReader
        Do While reader27.Read = True
            For i As Double = 0 To Val(year) Step 1
                accdrArr1(i) += reader27("bal" & i)
            Next
            totaldr1 += reader27("ydr")
            Dim my_sql As String = "SELECT " & sql1x & " SUM(CASE WHEN " & whereid & " THEN (a.dr-a.cr) + (CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS ydr, " _
                    & "b.GLacc,b.accdesc,b.glaccuuid FROM generalledger a " _
                    & "LEFT JOIN glacc b ON(b.glaccuuid=a.glaccuuid AND a.companyid = b.companyid) " _
                    & "WHERE a.companyid=@companyid " _
                    & "AND b.acctypeid IN('27') AND b.parent_code=@parent_code " _
                    & "AND a.close_status = '0' GROUP BY b.glaccuuid having ydr!=0 " & sby & " ORDER BY b.GLacc ;"
            cmd.CommandText = my_sql
            ' Setting Value on the existing parameter reuses the one created at the start instead
            ' of adding a second parameter with the same name.
            cmd.Parameters("@parent_code").Value = reader27("glaccuuid")
            Dim reader2y As SqlDataReader = cmd.ExecuteReader
            ' cnt counts this parent's children. The same query then runs again into CountOB to
            ' produce the child rows.
            Dim cnt As Double = 0
            While reader2y.Read
                cnt = cnt + 1
            End While
            reader2y.Close()
            Dim rw = dt.NewRow
            rw("GLacc") = reader27("GLacc")
            rw("accdesc") = reader27("accdesc")
            If showchild = False Or cnt < 1 Then
                rw("ydr") = reader27("ydr")
            Else
                For i As Double = 0 To Val(year) Step 1
                    rw(i.ToString) = reader27("bal" & i.ToString)
                Next
            End If
            dt.Rows.Add(rw)
            'subchildbal2
            Dim CountOB As SqlDataReader = cmd.ExecuteReader
            If showchild = True Then 'son option
                Dim reversebalarr1(Val(year)) As String
                Dim reversebal1 As Double = 0
                While CountOB.Read = True
                    'display balance in col.3 up until last column
                    For i As Double = 0 To Val(year) Step 1
                        reversebalarr1(i) += CountOB("bal" & i.ToString)
                    Next

                    reversebal1 += CountOB("ydr")

                    'display datatable
                    Dim rw2 = dt.NewRow
                    rw2("GLacc") = CountOB("GLacc")
                    rw2("accdesc") = CountOB("accdesc")
                    rw2("ydr") = CountOB("ydr")
                    For i As Double = 0 To Val(year) Step 1
                        rw2(i.ToString) = CountOB("bal" & i.ToString)
                    Next
                    dt.Rows.Add(rw2)
                End While
                CountOB.Close()
                ' A subtotal appears only for parents that had child rows.
                If cnt > 0 Then generateRow(dt, year, "", "", reversebal1, reversebalarr1, True)
            End If
        Loop

        reader27.Close()
        ' Other assets section total.
        generateRow(dt, year, "", "", totaldr1, accdrArr1, True)

        'CURRENT ASSETS
        generateRow(dt, year, "CURRENT ASSETS", "", "", Nothing, False) 'generate CURRENT ASSETS category head

        'stock
        Dim dtStock As stock_array = getStock(ToDate, cboFormat, year)

        ' Stock rows are only queried for the two compare formats. In the single-period format
        ' stockSql stays empty, stockT has no rows, and the stock line shows a blank account with
        ' zero amounts.
        Dim stockSql As String = ""
        If year <> "" Then
            'by month
            If cboFormat = "Compare Month" Then
                ' Month mode takes stock records whose fiscal_date falls in ToDate's month, from
                ' the first day to the last day at midnight. For a June ToDate that is 1 June
                ' through 30 June 00:00:00.
                Dim b4 As String = ToDate.ToString("yyyy-MM-01 00:00:00")
                Dim af As String = ToDate.ToString("yyyy-MM-" & Date.DaysInMonth(ToDate.Year, ToDate.Month).ToString & " 00:00:00")
                stockSql = "Select g.GLacc, g.accdesc, s.open_stock_uuid, s.stock_value,  s.fiscal_date, Sum(s.stock_value) As ydr, s.close_stock_uuid," _
                        & "c.GLacc As close_stock_glacc, c.accdesc As close_stock_accdesc, Month(s.fiscal_date) As date_month, Year(s.fiscal_date) As date_year," _
                        & " b.GLacc As bal_stock_glacc, b.accdesc As bal_stock_accdesc From stock_value s Left Join glacc g On s.open_stock_uuid = g.glaccuuid " _
                        & "Left Join glacc c On s.close_stock_uuid = c.glaccuuid Inner Join glacc b On s.balance_stock_uuid = b.glaccuuid WHERE s.companyid = @companyid AND s.fiscal_date >= '" & b4 & "' AND s.fiscal_date <= '" & af & "' group by s.fiscal_date"
                'by year
            ElseIf cboFormat = "Compare Year" Then
                ' Year mode filters on fiscal_year between a January value in ToDate's year
                ' (keeping ToDate's day) and ToDate, and groups by fiscal_year.
                Dim b4 As String = ToDate.ToString("yyyy-01-dd 00:00:00")
                Dim af As String = ToDate.ToString("yyyy-MM-dd 00:00:00")
                stockSql = "Select g.GLacc, g.accdesc, s.open_stock_uuid, s.stock_value, s.fiscal_date, Sum(s.stock_value) As ydr, s.close_stock_uuid," _
                        & "c.GLacc As close_stock_glacc, c.accdesc As close_stock_accdesc, Month(s.fiscal_date) As date_month, Year(s.fiscal_date) As date_year," _
                        & " s.balance_stock_uuid, b.GLacc As bal_stock_glacc, b.accdesc As bal_stock_accdesc From stock_value s Left Join glacc g On s.open_stock_uuid = g.glaccuuid " _
                        & "Left Join glacc c On s.close_stock_uuid = c.glaccuuid Inner Join glacc b On s.balance_stock_uuid = b.glaccuuid WHERE s.companyid = @companyid AND s.fiscal_year >= '" & b4 & "' AND s.fiscal_year <= '" & af & "' group by s.fiscal_year"
            End If
        End If

        Dim stockT As New DataTable
        If stockSql <> "" Then
            ' The whole result is loaded into stockT and its reader closed before the
            ' current-assets reader is opened on the same command.
            cmd.CommandText = stockSql
            Dim readerStock As SqlDataReader = cmd.ExecuteReader
            stockT.Load(readerStock)
            readerStock.Close()
        End If
        'for display only
        Dim ystock(Val(year)) As String
        Dim totalsub0 As Double = 0
        Dim ystocksub(Val(year)) As Double
        Dim ystockar(Val(year)) As Double
        If year <> "" Then
            Dim fyear As String = year
            Dim qdate As Date
            Date.TryParse(ToDate.ToString("yyyy-MM-01 00:00:00"), qdate)
            ' For period i, qd1 is the first of the month i months before ToDate. A stock row for
            ' that month and year sets ystockar(i) and adds to nd. Because stockSql only returns
            ' ToDate's month, only i = 0 can find a match in month mode; if several rows match,
            ' ystockar keeps the last one while nd adds them all.
            If cboFormat = "Compare Month" Then
                For i As Double = 0 To Val(year) Step 1
                    Dim qd1 As Date = qdate.AddMonths(-i)
                    Dim qd2 As Date = qdate.AddMonths(-(i + 1))
                    For k As Integer = 0 To stockT.Rows.Count - 1 Step 1
                        If stockT.Rows(k)("date_month") = qd1.Month.ToString _
                        And stockT.Rows(k)("date_year") = qd1.Year.ToString Then
                            ystockar(i) = stockT.Rows(k)("stock_value")
                            nd += stockT.Rows(k)("stock_value")
                        End If

                        If stockT.Rows(k)("date_month") = qd2.Month.ToString _
                        And stockT.Rows(k)("date_year") = qd2.Year.ToString Then
                            ystocksub(i) = stockT.Rows(k)("stock_value")
                            no += stockT.Rows(k)("stock_value")
                        End If
                    Next
                Next
            ElseIf cboFormat = "Compare Year" Then
                ' Year mode matches on date_year only and uses the grouped sum ydr; i = 1 looks
                ' for the row of the year before ToDate's.
                For i As Double = 0 To Val(year) Step 1
                    Dim qd1 As Date = qdate.AddYears(-i)
                    Dim qd2 As Date = qdate.AddYears(-(i + 1))
                    For k As Integer = 0 To stockT.Rows.Count - 1 Step 1
                        If stockT.Rows(k)("date_year") = qd1.Year.ToString Then
                            ystockar(i) = stockT.Rows(k)("ydr")
                            nd += stockT.Rows(k)("ydr")
                        End If
                        If stockT.Rows(k)("date_year") = qd2.Year.ToString Then
                            ystocksub(i) = stockT.Rows(k)("ydr")
                            no += stockT.Rows(k)("ydr")
                        End If
                    Next
                Next
            End If
        End If
        ' The stock row's ydr is the sum over all period columns. ystock starts from the stock
        ' amounts so that the current-assets totals include stock.
        Dim totalstock As Double = 0
        For i As Double = 0 To Val(year) Step 1
            totalstock += ystockar(i)
            ystock(i) += ystockar(i)
        Next
        ' nd, the sum of the matched stock values, seeds the current-assets ydr total.
        totalsub0 += nd
        Dim rw3 = dt.NewRow
        ' The stock line is labelled with the balance-stock account of the first stock record, or
        ' left blank when there are none.
        If stockT.Rows.Count > 0 Then
            rw3("GLacc") = stockT.Rows(0)("bal_stock_glacc")
            rw3("accdesc") = stockT.Rows(0)("bal_stock_accdesc")
        Else
            rw3("GLacc") = ""
            rw3("accdesc") = ""
        End If

        rw3("ydr") = totalstock
        For i As Double = 0 To Val(year) Step 1
            rw3(i.ToString) = ystockar(i)
        Next
        dt.Rows.Add(rw3)

        ' Current assets are types '29', '3', '7' and '5', but the child query only lists type
        ' '29' children, so parents of the other types never gain child rows.
        Dim sql22 As String = "SELECT " & sql1x & " SUM(CASE WHEN " & whereid & " THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS ydr, b.GLacc,b.accdesc,b.glaccuuid FROM glacc b LEFT JOIN generalledger a ON ( a.glaccuuid=b.glaccuuid AND a.companyid = b.companyid ) WHERE a.companyid=@companyid AND b.acctypeid IN('29','3','7','5') AND a.close_status = '0' GROUP BY b.glaccuuid having ydr!=0 " & sby & " ORDER BY b.GLacc"
        cmd.CommandText = sql22
        Dim reader22 As SqlDataReader = cmd.ExecuteReader
        Do While reader22.Read = True
            For i As Double = 0 To Val(year) Step 1
                ystock(i) += reader22("bal" & i.ToString)
            Next
            totalsub0 += reader22("ydr")
            Dim my_sql As String = "SELECT " & sql1x & " SUM(CASE WHEN " & whereid & " THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS ydr, " _
                   & "b.GLacc,b.accdesc,b.glaccuuid FROM glacc b LEFT JOIN generalledger a ON ( a.glaccuuid=b.glaccuuid AND a.companyid = b.companyid ) " _
                   & "WHERE a.companyid=@companyid AND b.acctypeid IN ('29') AND b.parent_code=@parent_code AND a.close_status = '0' " _
                   & "GROUP BY b.glaccuuid having ydr!=0 " & sby & " ORDER BY b.GLacc"
            '---get child lists
            cmd.CommandText = my_sql
            cmd.Parameters("@parent_code").Value = reader22("glaccuuid")
            Dim cmd2 As SqlCommand = getCmd()
            cmd2.CommandText = my_sql
            cmd2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd2.Parameters.AddWithValue("@parent_code", reader22("glaccuuid"))
            cmd2.Connection.Open()

            Dim childReader As SqlDataReader = cmd2.ExecuteReader
            While childReader.Read = True
                x11 += 1
            End While
            childReader.Close()
            cmd2.Connection.Close()
            Dim rw = dt.NewRow
            rw("GLacc") = reader22("GLacc")
            rw("accdesc") = reader22("accdesc")
            'has no child so just get the amount by itself
            If showchild = False Or x11 < 1 Then 'no option
                rw("ydr") = reader22("ydr")
                For i As Double = 0 To Val(year) Step 1
                    rw(i.ToString) = reader22("bal" & i.ToString)
                Next
            End If
            dt.Rows.Add(rw)
            'subchildbal2
            If showchild = True Then 'son option
                ' Per-parent period sums for the subtotal, created fresh for each parent.
                Dim reversebalarr(Val(year)) As Double

                Dim reverseA As SqlDataReader = cmd.ExecuteReader
                While reverseA.Read
                    'display balance in col.3 up until last column
                    For i As Double = 0 To Val(year) Step 1
                        reversebalarr(i) += reverseA("bal" & i.ToString)
                    Next
                    currentChildTotal += reverseA("ydr")

                    'display datatable
                    Dim rw2 = dt.NewRow
                    rw2("GLacc") = reverseA("GLacc")
                    rw2("accdesc") = reverseA("accdesc")
                    rw2("ydr") = reverseA("ydr")
                    For i As Double = 0 To Val(year) Step 1
                        rw2(i.ToString) = reverseA("bal" & i.ToString)
                    Next
                    dt.Rows.Add(rw2)
                End While
                reverseA.Close()
                If x11 > 0 Then
                    generateRow(dt, year, "", "", currentChildTotal, reversebalarr, True)
                End If
            End If
        Loop
        reader22.Close()
        ' Current assets total, covering the stock line and every current-asset parent.
        generateRow(dt, year, "", "", totalsub0, ystock, True)

        'CURRENT LIABILITIES
        generateRow(dt, year, "CURRENT LIABILITIES", "", "", Nothing, False) 'generate CURRENT LIABILITIES category head

        Dim accdrArr2(Val(year)) As Double
        Dim totaldr2 As Double = 0
        ' Current liabilities are types '31' and '1'. They are built from ystocksql1 with credit
        ' minus debit, so amounts owed show positive.
        Dim sql31x As String = "SELECT " & ystocksql1 & " SUM(CASE WHEN " & whereid & " THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) ELSE 0 END) AS ydr, b.GLacc,b.accdesc,b.glaccuuid FROM glacc b LEFT JOIN generalledger a ON (a.glaccuuid=b.glaccuuid AND a.companyid = b.companyid) WHERE a.companyid=@companyid AND b.acctypeid IN('31','1') AND a.close_status = '0' Group By b.glaccuuid, b.parent_code having ydr!=0 " & sby & ";"
        cmd.CommandText = sql31x
        Dim reader31 As SqlDataReader = cmd.ExecuteReader

        Do While reader31.Read = True
            For i As Double = 0 To Val(year) Step 1
                accdrArr2(i) += reader31("bal" & i.ToString)
            Next
            totaldr2 += reader31("ydr")
            Dim my_sql As String = "SELECT " & ystocksql1 & " SUM(CASE WHEN " & whereid & " THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) ELSE 0 END) AS ydr, " _
                   & "b.GLacc, b.accdesc, b.glaccuuid " _
                   & "FROM glacc b LEFT JOIN generalledger a ON ( a.glaccuuid=b.glaccuuid AND a.companyid = b.companyid ) " _
                   & "WHERE a.companyid=@companyid AND b.acctypeid IN('31') AND b.parent_code=@parent_code " _
                   & "AND a.close_status = '0' GROUP BY b.glaccuuid having ydr!=0 " & sby & " ORDER BY b.GLacc ;"

            ' A separate command and connection count the children so that reader31 on cmd is not
            ' disturbed.
            Dim cmd2 As SqlCommand = getCmd()
            cmd2.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd2.Parameters.AddWithValue("@parent_code", reader31("glaccuuid"))
            cmd2.Connection.Open()
            cmd2.CommandText = my_sql
            Dim reader2c As SqlDataReader = cmd2.ExecuteReader

            While reader2c.Read = True
                x1 += 1
            End While
            reader2c.Close()
            cmd2.Connection.Close()

            Dim rw = dt.NewRow
            rw("GLacc") = reader31("GLacc")
            rw("accdesc") = reader31("accdesc")
            'has no child so just get the amount by itself
            If showchild = False Or x1 < 1 Then
                rw("ydr") = reader31("ydr")
                For i As Double = 0 To Val(year) Step 1
                    rw(i.ToString) = reader31("bal" & i.ToString)
                Next
            End If

            dt.Rows.Add(rw)

            'subchildbal3
            If showchild = True Then 'son option
                ' The shared cmd is switched to the child query to read the child rows while
                ' reader31 is still open, relying on multiple active result sets on that
                ' connection.
                cmd.CommandText = my_sql
                cmd.Parameters("@parent_code").Value = reader31("glaccuuid")
                Dim reverseA As SqlDataReader = cmd.ExecuteReader
                Dim reversebalarr2(Val(year)) As Double
                Dim reversebal2 As Double = 0
                While reverseA.Read
                    'display balance in col.3 up until last column
                    For i As Double = 0 To Val(year) Step 1
                        reversebalarr2(i) += reverseA("bal" & i.ToString)
                    Next

                    reversebal2 += reverseA("ydr")

                    'display datatable
                    Dim rw2 = dt.NewRow
                    rw2("GLacc") = reverseA("GLacc")
                    rw2("accdesc") = reverseA("accdesc")
                    rw2("ydr") = reverseA("ydr")
                    For i As Double = 0 To Val(year) Step 1
                        rw2(i.ToString) = reverseA("bal" & i.ToString)
                    Next
                    dt.Rows.Add(rw2)
                End While
                reverseA.Close()
                If x1 > 0 Then
                    generateRow(dt, year, "", "", reversebal2, reversebalarr2, True)
                End If
            End If
        Loop
        reader31.Close()

        ' Current liabilities total.
        generateRow(dt, year, "", "", totaldr2, accdrArr2, True) 'generate double line style row
        ' Net current assets per column is current assets minus current liabilities, each positive
        ' under its own sign convention. For example, current assets of 500 and liabilities of 200
        ' give 300.
        Dim networkingcap As DataRow = dt.NewRow

        networkingcap("GLacc") = "NET CURRENT ASSETS"
        networkingcap("accdesc") = ""
        networkingcap("ydr") = totalsub0 - totaldr2
        For i As Double = 0 To Val(year) Step 1
            networkingcap(i.ToString) = ystock(i) - accdrArr2(i)
        Next
        dt.Rows.Add(networkingcap) 'generate row

        ' Unlabelled grand total of fixed assets, other assets and net current assets, per column
        ' and for ydr. For example, 1000 + 200 + 300 gives 1500.
        Dim totals As DataRow = dt.NewRow
        totals("GLacc") = ""
        totals("accdesc") = ""
        totals("ydr") = totaldr0 + totaldr1 + (totalsub0 - totaldr2)
        For i As Double = 0 To Val(year) Step 1
            totals(i.ToString) = accnameArr(i) + accdrArr1(i) + (ystock(i) - accdrArr2(i))
        Next
        dt.Rows.Add(totals) 'generate row

        'CAPITAL
        Call generateRow(dt, year, "CAPITAL", "", "", Nothing, False)

        Dim accdrArr3(Val(year)) As Double
        Dim totaldr3 As Double = 0
        ' abx becomes a filter on the sum of all period columns and ydr; for year = 2 it reads "
        ' AND (bal0+bal1+bal2+ydr)!=0". Wrapping the query in the derived table z lets the outer
        ' WHERE refer to those aliases. Rows are kept only when the sum is nonzero, so a row with
        ' bal0 = 5 and ydr = -5 is dropped.
        Dim abx As String = " AND ("
        For i As Double = 0 To Val(year) Step 1
            abx = abx & "bal" & i.ToString & "+"
        Next
        abx += "ydr)!=0"
        ' Capital covers types '11', '13' and '15'. The join to glacc c on parent_code reports
        ' each child account's sums under its parent's code and description, one row per child.
        ' Accounts without a matching parent are left out.
        Dim sql11 As String = "SELECT * FROM ( SELECT " & ystocksql1 & " SUM(CASE WHEN " & whereid & " THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) ELSE 0 END) AS ydr,c.GLacc,c.accdesc,c.glaccuuid FROM generalledger a LEFT JOIN glacc b ON(b.glaccuuid=a.glaccuuid AND a.companyid = b.companyid ) JOIN glacc c ON(c.glaccuuid=b.parent_code AND c.companyid = b.companyid ) WHERE a.companyid=@companyid AND b.acctypeid IN('11','13','15') AND a.close_status = '0' GROUP BY b.parent_code, b.glaccuuid) z WHERE 1=1 " & abx
        cmd.CommandText = sql11
        Dim readerCap As SqlDataReader = cmd.ExecuteReader
        Do While readerCap.Read = True
            For i As Double = 0 To Val(year) Step 1
                accdrArr3(i) += readerCap("bal" & i.ToString)
            Next
            totaldr3 += readerCap("ydr")
            Dim my_sql As String = "SELECT * FROM (SELECT " & ystocksql1 & " SUM(CASE WHEN " & whereid & " THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) ELSE 0 END) AS ydr, " _
                   & "b.GLacc,b.accdesc,b.glaccuuid FROM generalledger a LEFT JOIN glacc b ON(b.glaccuuid=a.glaccuuid AND b.companyid = a.companyid) WHERE a.companyid=@companyid " _
                   & "AND b.acctypeid IN('11','13','15') AND b.parent_code=@parent_code AND a.close_status = '0' GROUP BY b.glaccuuid " _
                   & "ORDER BY b.GLacc) z WHERE 1=1 " & abx & ";"

            ' readerCap's glaccuuid is the parent's, so this child query lists the accounts under
            ' that parent. It runs on cmd while readerCap stays open.
            cmd.CommandText = my_sql
            cmd.Parameters("@parent_code").Value = readerCap("glaccuuid")
            Dim reader2c As SqlDataReader = cmd.ExecuteReader
            While reader2c.Read
                x2 += 1
            End While
            reader2c.Close()
            Dim rw = dt.NewRow
            rw("GLacc") = readerCap("GLacc")
            rw("accdesc") = readerCap("accdesc")
            'has no child so just get the amount by itself
            If showchild = False Or x2 < 1 Then
                rw("ydr") = readerCap("ydr")
                For i As Double = 0 To Val(year) Step 1
                    rw(i.ToString) = readerCap("bal" & i.ToString)
                Next
            End If
            dt.Rows.Add(rw)
            'subchildbal4
            Dim reverseA As SqlDataReader = cmd.ExecuteReader
            If showchild = True Then 'son option
                Dim reversebalarr3(Val(year)) As Double
                Dim reversebal3 As Double = 0
                While reverseA.Read
                    'display balance in col.3 up until last column
                    For i As Double = 0 To Val(year) Step 1
                        reversebalarr3(i) += reverseA("bal" & i.ToString)
                    Next

                    reversebal3 += reverseA("ydr")

                    'display datatable
                    Dim rw2 = dt.NewRow
                    rw2("GLacc") = reverseA("GLacc")
                    rw2("accdesc") = reverseA("accdesc")
                    If showchild = False Or x2 < 1 Then
                        rw2("ydr") = reverseA("ydr")
                        For i As Double = 0 To Val(year) Step 1
                            rw2(i.ToString) = reverseA("bal" & i.ToString)
                        Next
                    End If
                    dt.Rows.Add(rw2)
                End While
                reverseA.Close()

                'if there's no child it doesn't show total account value
                If x2 > 0 Then
                    generateRow(dt, year, "", "", reversebal3, reversebalarr3, True)
                End If
            End If
        Loop
        readerCap.Close()

        ' Capital section total.
        generateRow(dt, year, "", "", totaldr3, accdrArr3, True) 'generate double line style row

        'RETAINED EARNING
        generateRow(dt, year, "Retained Earning", "", "", Nothing, False)

        Dim pbref(CInt(year)) As Double
        Dim totaldr06 As Double = 0

        'calculate income
        Dim netincomearr As ArrayList = getNetIncome(ToDate, cboFormat, year)

        'display row
        Dim RetainedProfitBF() As Double = getRetainedProfitBF(ToDate, cboFormat, year) 'array based on year or month
        Dim RetainedEarning(Val(year)) As Double

        '---------------get Retained Earning b4 begin----------------------------------
        Dim Retainedb4Hd As DataRow = dt.NewRow
        ' The retained-earnings rows fill only the period columns; ydr is left empty.
        Retainedb4Hd("GLacc") = "Retained Profit B/F"
        Retainedb4Hd("accdesc") = ""
        For i As Double = 0 To Val(year) Step 1
            Retainedb4Hd(i.ToString) = RetainedProfitBF(i)
            RetainedEarning(i) = RetainedProfitBF(i)
        Next
        dt.Rows.Add(Retainedb4Hd)

        '---------------get Retained Earning addition b4 profit---------------------------
        Dim RetainedEarningarrAdd() As Double = getRetainedProfit(ToDate, cboFormat, year) 'array based on year or month
        Dim RetainedEarningADD As DataRow = dt.NewRow
        RetainedEarningADD("GLacc") = "Equity - Retained Earnings"
        RetainedEarningADD("accdesc") = ""
        For i As Double = 0 To Val(year) Step 1
            RetainedEarningADD(i.ToString) = RetainedEarningarrAdd(i)
            RetainedEarning(i) = RetainedEarningarrAdd(i)
        Next
        dt.Rows.Add(RetainedEarningADD)

        '---------------get Retained Earning profit------------------------
        Dim RetainedEarningII As DataRow = dt.NewRow
        RetainedEarningII("GLacc") = "PROFIT/(LOSS)"
        RetainedEarningII("accdesc") = ""
        For i As Double = 0 To Val(year) Step 1
            RetainedEarningII(i.ToString) = netincomearr(i)
            RetainedEarning(i) = netincomearr(i)
        Next
        dt.Rows.Add(RetainedEarningII)

        ' Closes the connection opened for cmd at the start; the per-parent commands have already
        ' closed their own.
        cmd.Connection.Close()
        Return dt

    End Function
End Class
