' Builds a side-by-side balance sheet as a DataTable, with asset sections on the left and
' liabilities and capital on the right. Each side has a to-date column and one column per month,
' counting back from ToDate. The month SQL fragments are built once in a loop and reused by every
' section query, all run on the connection held open by cmd, with short-lived extra connections
' for child-account lookups while a section reader is still open. Each section adds a header row,
' one row per account and a subtotal row, and running per-month arrays feed the ASSETS, TOTAL
' LIABILITIES and NET ASSETS rows. Stock values, getMonthPOTotal and getNetIncome figures are
' mixed in before the two intermediate tables tp and tc are zipped row by row into the result.
Imports System.Data.SqlClient
Imports ixlavel

Partial Public Class clsReportDB
    Function BalanceSheet(ByVal ToDate As Date,
                          ByVal cboFormat As String,
                          ByVal year As String,
                          ByVal showchild As Boolean) As DataTable
        ' An empty year means one month column. Text that Val can't read as a number gives 0, so
        ' the month loops below make no passes and only the to-date column gets values.
        If year = "" Then
            year = "1"
        End If

        Dim sd As String
        Dim ed As String

        Dim select_ydr As String = ""
        Dim select_dr As String = ""

        Dim select_ydr_cr As String
        Dim select_dr_cr As String

        Dim select_ydr_bet As String
        Dim select_yr_bet As String
        Dim select_ydr_cr_bal As String
        Dim tbl_ydr_cr_bal As String

        Dim select_stock_value As String


        Dim sd_ydr As String = ""
        Dim sd_dr As String = ""
        Dim sd_bet As String

        Dim bet_ydr As String
        Dim sd_1to_ydr As String
        Dim ed_1to_ydr As String

        Dim sel_date As String = ""
        Dim sel_date_cr As String
        Dim tbl_date As String
        Dim ck_sql As String

        ' cmd's connection stays open across every section query until it is closed after the
        ' retained-profit row. Its parameter collection also persists, so parameters added to cmd
        ' serve every later query run through it.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' Requires a companyinfo row for the current company: the result of dar.Read is not
        ' checked, so with no row the field reads below throw.
        Dim sql = "SELECT datepart(month, comfiscalstart) AS startmonth,datepart(month, comfiscalend) AS endmonth" +
        ", datepart(day, comfiscalstart) AS startdate,datepart(day, comfiscalend) AS enddate" +
        " FROM companyinfo WHERE companyid='" & WELSALIX3x.companyid & "' "
        ' The text passes through tsql_mysql.t_my_select before it runs, as does the stock query
        ' further down.
        sql = tsql_mysql.t_my_select(sql)
        cmd.CommandText = sql
        Dim dar As SqlDataReader
        dar = cmd.ExecuteReader()
        dar.Read()

        ' VB array bounds are upper indexes, so each of these arrays holds Val(year)+1 slots, one
        ' more than the month loops use.
        Dim bet_yr(Val(year)) As String
        Dim sdt(Val(year)) As String
        Dim edt(Val(year)) As String
        Dim all(Val(year)) As String

        Dim st As String
        ' st is the fiscal end month and day placed in ToDate's calendar year, zero-padded to
        ' yyyy-MM-dd so that TryParse below can read it.
        st = ToDate.Year & "-" & dar("endmonth").ToString.PadLeft(2, "0") & "-" & dar("enddate").ToString.PadLeft(2, "0")

        Dim interval_stock_From As Date = ToDate.AddMonths(Val(year) * -1)

        Dim s As Date
        Dim fr As Date
        Dim intd As String
        If cboFormat = "Compare Year" Then
            interval_stock_From = ToDate.AddMonths(Val(year) * -1)
        Else
            interval_stock_From = ToDate.AddMonths(Val(year) * -1)
        End If
        ' fr is the first day of the month after ToDate moved back year months. For example,
        ' ToDate in March with year 3 gives December of the prior year, so fr is the first of
        ' January, the oldest month column.
        fr = New Date(interval_stock_From.Year, interval_stock_From.Month, 1, 0, 0, 0)
        fr = fr.AddMonths(1)
        intd = fr.ToString("yyyy-MM-01 00:00:00")
        s = New Date(ToDate.Year, ToDate.Month, Date.DaysInMonth(ToDate.Year, ToDate.Month), 0, 0, 0)
        ' calculate_From_date is the last day of ToDate's month. Only its first four characters,
        ' the year, are used, to choose the stock_value fiscal_year.
        Dim calculate_From_date As String = s.ToString("yyyy-MM-dd 00:00:00")

        ' s is reused here for the fiscal end date. calculate_From_date was already taken from the
        ' earlier value, so this overwrite leaves it unchanged.
        Date.TryParse(st, s)

        ' Each pass i builds the SQL for month column i, counting back from ToDate's month. Every
        ' fragment ends in ", ", so the joined list can be followed directly by the ydr expression
        ' in a SELECT.
        For i = 0 To Val(year) - 1
            If i = 0 Then
                all(i) = ToDate.AddMonths(-(i))
            End If

            Dim startmonth_stock_date As Date
            Dim startdate As Date
            ' startdate is the first day of ToDate's month, the base for the date strings below.
            Date.TryParse(ToDate.Year & "-" & ToDate.Month & "-01", startdate)
            startmonth_stock_date = ToDate.AddMonths(-i)
            ' sd and ed bound month i: sd is its first day and ed the first day of the following
            ' month, so "refdate < ed" takes everything up to the end of month i.
            sd = startmonth_stock_date.ToString("yyyy-MM-01 00:00:00")

            Dim endmonth_stock_date As Date
            endmonth_stock_date = ToDate.AddMonths(-i + 1)
            ed = endmonth_stock_date.ToString("yyyy-MM-01 00:00:00")

            select_ydr = select_ydr & "SUM(CASE WHEN refdate >= '" & sd & "' and refdate < '" & ed & "' THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS bal" & i.ToString & ", "
            ' bal i is the cumulative debit-positive balance up to the end of month i, opening
            ' balance column included. For example, ToDate in March with i=1 gives sd on the first
            ' of February and ed on the first of March, so bal1 is the closing balance of
            ' February. For i=0 the window runs to month end, so bal0 can include entries dated
            ' after ToDate, while ydr stops at ToDate.
            select_dr = select_dr & "SUM(CASE WHEN refdate < '" & ed & "' THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS bal" & i.ToString & ", "
            ' sel_date becomes " or bal0 != 0 OR bal1 != 0 ..." and is appended after a condition,
            ' so an account passes when that condition or any month balance holds. Because it
            ' starts with "or", its effect depends on what precedes it.
            If sel_date = "" Then
                sel_date = " or bal" & i.ToString & " != 0"
            Else
                sel_date = sel_date & " OR bal" & i.ToString & " != 0"
            End If

            select_ydr_cr = select_ydr_cr & "SUM(CASE WHEN refdate >= '" & sd & "' and refdate < '" & ed & "' THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) ELSE 0 END) AS bal" & i.ToString & ", "
            ' Credit-side counterpart of select_dr: cr minus dr, with the balance column
            ' subtracted, so liability and capital accounts read positive.
            select_dr_cr = select_dr_cr & "SUM(CASE WHEN refdate < '" & ed & "' THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) ELSE 0 END) AS bal" & i.ToString & ", "

            select_ydr_bet = "SUM(CASE WHEN refdate BETWEEN '" & sd & "' AND '" & ed & "' THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS bal" & i.ToString & ", "
            select_yr_bet = select_yr_bet & "SUM(CASE WHEN refdate BETWEEN '" & startdate.AddMonths(-i).ToString("yyyy-MM-dd") & " 00:00:00' AND '" & startdate.AddMonths(-i).AddDays(-1).ToString("yyyy-MM-dd") & " 23:59:59'" & " THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) ELSE 0 END) AS bal" & i & ", "
            bet_yr(i) = " AND refdate BETWEEN '" & startdate.AddMonths(-1).ToString("yyyy-MM-dd") & " 00:00:00' AND '" & startdate.AddMonths(-i + 1).AddDays(-1).ToString("yyyy-MM-dd") & " 23:59:59'"
            sdt(i) = startdate.AddMonths(-i).ToString("yyy-MM-dd")
            edt(i) = startdate.AddMonths(-i + 1).AddDays(-1).ToString("yyy-MM-dd")

            all(i) = startdate.AddMonths(-i).ToString("yyy-MM-dd")


            select_ydr_cr_bal = select_ydr_cr_bal & "SUM(CASE WHEN refdate <= '" & sd & "' THEN totalamount ELSE 0 END) AS bal" & i.ToString & ", "
            tbl_ydr_cr_bal = tbl_ydr_cr_bal & "SUM(CASE WHEN invoicedate <= '" & sd & "' THEN totalamount - paidamount ELSE 0 END) AS bal" & i.ToString & ", "

            ' Per-month stock figure: sums stock_value whose fiscal_date falls inside month i,
            ' aliased bal i so the stock query's columns line up with the account columns.
            select_stock_value = select_stock_value & "SUM(CASE WHEN fiscal_date >= '" & sd & "' and fiscal_date < '" & ed & "' THEN stock_value ELSE 0 END) AS bal" & i.ToString & ", "
        Next

        sd_ydr = "refdate >= '" & fr.ToString("yyyy-MM") & "-01 00:00:00' and refdate <= '" & ToDate.ToString("yyyy-MM-dd") & " 23:59:59'"
        ' sd_dr cuts off at the end of ToDate's day, and every section's ydr column uses it.
        sd_dr = "refdate <= '" & ToDate.ToString("yyyy-MM-dd") & " 23:59:59'"
        sd_bet = "refdate BETWEEN '" & ToDate.ToString("yyyy-MM-01") & " 00:00:00' AND '" & ToDate.ToString("yyyy-MM-dd") & " 23:59:59'"

        bet_ydr = " AND refdate BETWEEN '" & ToDate.ToString("yyyy-MM-01") & " 00:00:00' AND '" & ToDate.ToString("yyyy-MM-dd") & " 23:59:59'"
        sd_1to_ydr = ToDate.ToString("yyyy-MM-01")
        ed_1to_ydr = ToDate.ToString("yyyy-MM-dd")

        sel_date_cr = "refdate <= '" & ToDate.ToString("yyyy-MM-dd") & " 23:59:59'"
        tbl_date = "invoicedate <= '" & ToDate.ToString("yyyy-MM-dd") & " 23:59:59'"
        dar.Close()


        ' tp collects the asset side and tc the liabilities and capital side. Both share the
        ' layout GLacc, accdesc, ydr, one column per month, and Action, which the merge at the end
        ' relies on.
        Dim tp As DataTable
        tp = New DataTable
        Dim c As DataColumn
        tp.Columns.Add("GLacc")
        tp.Columns.Add("accdesc")
        tp.Columns.Add("ydr")
        ' Column names come from y.ToString on whole-number Doubles, so they are "0", "1" and so
        ' on, the same keys the later loops read and write. Captions are month abbreviations, e.g.
        ' Mar, Feb, Jan for ToDate in March with year 3.
        For y As Double = 0 To Val(year) - 1
            Dim m As String = ToDate.AddMonths(-y).ToString("MMM")
            c = tp.Columns.Add(y.ToString)
            c.Caption = m
        Next

        tp.Columns.Add("Action")

        Dim tc As DataTable
        tc = New DataTable
        Dim d1 As DataColumn
        tc.Columns.Add("GLacc")
        tc.Columns.Add("accdesc")
        tc.Columns.Add("ydr")
        For y As Double = 0 To Val(year) - 1
            Dim m As String = ToDate.AddMonths(-y).ToString("MMM")
            d1 = tc.Columns.Add(y.ToString)
            d1.Caption = m
        Next

        tc.Columns.Add("Action")

        ' Fixed-asset section (acctypeid 19), one row per account, with max() giving its number
        ' and description. The WHERE conditions on generalledger columns drop accounts with no
        ' ledger entries. The outer filter keeps an account when ydr or any month balance is
        ' nonzero.
        ck_sql = "select * from " &
        "(" & _
            "SELECT " & select_dr & " SUM(CASE WHEN " & sd_dr & " THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS ydr," & _
            "max(b.GLacc) as GLacc,max(b.accdesc) as accdesc,b.glaccuuid, max(b.begining_dr) as begining_dr, max(b.begining_cr) as begining_cr " & _
            "FROM glacc b " & _
            "LEFT JOIN generalledger a ON ( a.glaccuuid=b.glaccuuid AND a.companyid = b.companyid ) " & _
            "WHERE a.companyid=@companyid AND b.acctypeid IN('19') AND (a.close_status = '0' or a.close_status = '') and (a.offline is null or a.offline != '3') " & _
            "GROUP BY b.glaccuuid" & _
            ") a where (ydr!=0 " & sel_date & ")"

        ' Added once on cmd; every later query run through cmd that uses @companyid depends on
        ' this line running first.
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.CommandText = ck_sql
        Dim fiscal_assets_s As SqlDataReader
        fiscal_assets_s = cmd.ExecuteReader

        Dim fiscal_Assets As Integer = 0
        Dim fiscal_Asset_total As Double
        ' The header is added only when the query returned accounts, and the subtotal only when at
        ' least one row was read, so an empty section leaves no rows at all.
        If fiscal_assets_s.HasRows = True Then
            Dim fiscal_assets_r As DataRow
            fiscal_assets_r = tp.NewRow
            fiscal_assets_r.Item("GLacc") = "FIX ASSETS"
            fiscal_assets_r.Item("accdesc") = ""
            fiscal_assets_r.Item("ydr") = ""
            tp.Rows.Add(fiscal_assets_r)
        End If

        ' total_fixassets_year accumulates each month column over the section and feeds the
        ' subtotal, ASSETS and NET ASSETS rows.
        Dim total_fixassets_year(Val(year)) As Double

        ' fiscal_Assets counts the accounts read. The to-date and month totals are summed from the
        ' same reader values that fill each row.
        While fiscal_assets_s.Read
            fiscal_Assets = fiscal_Assets + 1
            fiscal_Asset_total += fiscal_assets_s("ydr")

            Dim sql2 As String = "select * from " & _
                "(" & _
                "SELECT " & select_dr & " SUM(CASE WHEN " & sd_dr & " THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS ydr, " & _
                "max(b.GLacc) as GLacc,max(b.accdesc) as accdesc,b.glaccuuid " & _
                "FROM glacc b " & _
                "LEFT JOIN generalledger a ON (a.glaccuuid=b.glaccuuid AND a.companyid = b.companyid ) " & _
                "WHERE a.companyid=@companyid AND b.acctypeid IN('19') AND b.parent_code=@parent_code AND (a.close_status = '0' or a.close_status = '') and (a.offline is null or a.offline != '3') " & _
                "GROUP BY b.glaccuuid" & _
                ") a where ydr!=0 " & sel_date & _
                " ORDER BY a.GLacc"

            ' A separate command and connection is needed because cmd's connection still has
            ' fiscal_assets_s open. A SqlConnection carries one open reader at a time unless
            ' multiple active result sets are enabled.
            Dim cmd1 = getCmd()
            cmd1.Connection.Open()
            cmd1.CommandText = sql2
            cmd1.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            cmd1.Parameters.AddWithValue("@parent_code", fiscal_assets_s("glaccuuid"))
            Dim dr1 As SqlDataReader
            dr1 = cmd1.ExecuteReader()
            Dim i As Double = 0
            While dr1.Read
                i = i + 1
            End While
            dr1.Close()
            dr1 = cmd1.ExecuteReader()
            Dim r1 As DataRow
            r1 = tp.NewRow
            ' The row's figures come from the outer reader whatever the child query returned.
            ' cmd1's connection is closed at the end of each pass.
            r1.Item("GLacc") = fiscal_assets_s("GLacc")
            r1.Item("accdesc") = fiscal_assets_s("accdesc")

            For y As Double = 0 To Val(year) - 1
                r1.Item(y.ToString) = fiscal_assets_s("bal" & y.ToString)
                total_fixassets_year(y) += Val(fiscal_assets_s("bal" & y.ToString))
            Next

            r1.Item("ydr") = fiscal_assets_s("ydr")
            tp.Rows.Add(r1)
            cmd1.Connection.Close()
        End While
        fiscal_assets_s.Close()

        ' Subtotal row: blank labels, month totals from total_fixassets_year and the to-date sum
        ' from fiscal_Asset_total.
        If fiscal_Assets > 0 Then
            Dim r2 As DataRow
            r2 = tp.NewRow
            r2.Item("GLacc") = ""
            r2.Item("accdesc") = ""
            For y As Double = 0 To Val(year) - 1
                r2.Item(y.ToString) = total_fixassets_year(y)
            Next


            r2.Item("ydr") = fiscal_Asset_total
            tp.Rows.Add(r2)
        End If

        Dim other_asset_y As Double = 0
        ' Other-asset section (acctypeid 27). Here the outer filter is only "ydr != 0", so an
        ' account whose to-date balance is zero is left out even if a month balance is not.
        ck_sql = "select * from " &
            "(" & _
            "SELECT " & select_dr & " SUM(CASE WHEN " & sd_dr & " THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS ydr, max(b.GLacc) as GLacc,max(b.accdesc) as accdesc,b.glaccuuid " & _
            "FROM glacc b  " & _
            "LEFT JOIN generalledger a ON ( a.glaccuuid=b.glaccuuid AND a.companyid = b.companyid ) " & _
            "WHERE a.companyid=@companyid AND b.acctypeid IN('27') AND (a.close_status = '0' or a.close_status = '') and (a.offline is null or a.offline != '3') " & _
            "GROUP BY b.glaccuuid" & _
            ") a " & _
            "where ydr != 0"

        cmd.CommandText = ck_sql
        Dim other_asset_s As SqlDataReader
        other_asset_s = cmd.ExecuteReader

        Dim other_asset As Integer = 0

        If other_asset_s.HasRows = True Then
            Dim other_asset_r As DataRow
            other_asset_r = tp.NewRow
            other_asset_r.Item("GLacc") = "OTHER ASSETS"
            other_asset_r.Item("accdesc") = ""
            other_asset_r.Item("ydr") = ""
            tp.Rows.Add(other_asset_r)
        End If

        ' total_other_y holds this section's month totals for the subtotal, ASSETS and NET ASSETS
        ' rows.
        Dim total_other_y(Val(year)) As Double

        While other_asset_s.Read
            other_asset = other_asset + 1
            Dim r1 As DataRow
            r1 = tp.NewRow
            r1.Item("GLacc") = other_asset_s("GLacc")
            r1.Item("accdesc") = other_asset_s("accdesc")
            ' other_asset_y is this section's to-date total; ASSETS and NET ASSETS add it to their
            ' to-date figures.
            other_asset_y = other_asset_y + other_asset_s("ydr")

            For y As Double = 0 To Val(year) - 1
                r1.Item(y.ToString) = other_asset_s("bal" & y.ToString)
                total_other_y(y) += Val(other_asset_s("bal" & y.ToString))
            Next
            r1.Item("ydr") = other_asset_s("ydr")
            tp.Rows.Add(r1)
        End While

        other_asset_s.Close()

        If other_asset > 0 Then
            Dim r2 As DataRow
            r2 = tp.NewRow
            r2.Item("GLacc") = ""
            r2.Item("accdesc") = ""
            For y As Double = 0 To Val(year) - 1
                r2.Item(y.ToString) = total_other_y(y)
            Next


            r2.Item("ydr") = other_asset_y
            tp.Rows.Add(r2)
        End If

        ' The CURRENT ASSETS header is always added, ahead of the stock row and the current-asset
        ' accounts.
        Dim get_asset1 As DataRow
        get_asset1 = tp.NewRow
        get_asset1.Item("GLacc") = "CURRENT ASSETS"
        get_asset1.Item("accdesc") = ""
        get_asset1.Item("ydr") = ""
        tp.Rows.Add(get_asset1)
        Dim fiscal_date_select As String = ""
        ' Yields at most one row, because the WHERE fixes fiscal_year to ToDate's year and the
        ' query groups by fiscal_year. Its ydr is the stock_value dated on the first of ToDate's
        ' month, and the bal columns are per-month sums. The INNER JOIN drops stock rows whose
        ' balance_stock_uuid matches no glacc.
        fiscal_date_select = "Select max(g.GLacc) as GLacc, max(g.accdesc) as accdesc, max(s.open_stock_uuid) as open_stock_uuid, max(s.stock_value) as stock_value, max(s.fiscal_date) as fiscal_date, " & _
    select_stock_value & _
    " Sum(case when fiscal_date = '" & ToDate.ToString("yyyy-MM-01") & "' then s.stock_value else 0 end) As ydr, max(s.close_stock_uuid) as close_stock_uuid,max(c.GLacc) As close_stock_glacc, max(c.accdesc) As close_stock_accdesc, datepart(month, max(s.fiscal_date)) As date_month, datepart(year, max(s.fiscal_date)) As date_year, max(s.balance_stock_uuid) as balance_stock_uuid, max(b.GLacc) As bal_stock_glacc, max(b.accdesc) As bal_stock_accdesc From stock_value s " & _
    "Left Join glacc g On s.open_stock_uuid = g.glaccuuid " & _
    "Left Join glacc c On s.close_stock_uuid = c.glaccuuid " & _
    "Inner Join glacc b On s.balance_stock_uuid = b.glaccuuid " & _
    "WHERE s.companyid = '" & WELSALIX3x.companyid & "' AND s.fiscal_year = '" & calculate_From_date.Substring(0, 4) & "' and fiscal_date <= '" & ToDate.ToString("yyyy-MM-dd") & "' group by s.fiscal_year"
        fiscal_date_select = tsql_mysql.t_my_select(fiscal_date_select)
        cmd.CommandText = fiscal_date_select
        Dim stockvalue_s As SqlDataReader
        stockvalue_s = cmd.ExecuteReader

        Dim stockvalue_dt As DataTable
        stockvalue_dt = New DataTable()
        ' Loading the reader into a DataTable lets the nested loops below scan the rows repeatedly
        ' and frees cmd for the next query.
        stockvalue_dt.Load(stockvalue_s)
        stockvalue_s.Close()

        Dim get_asset_y(Val(year)) As String
        Dim other_asset_total As Double = 0
        Dim fixedintangible_bal(Val(year)) As Double 'current stock
        Dim fixedintangible_bal_b(Val(year)) As Double 'over stock
        Dim amt(Val(year)) As Double

        Dim bal_stock_cur As Double = 0
        Dim bal_stock_over As Double = 0

        If year <> "" Then
            Dim ck_year As String = year
            Dim checked_date As Date


            Date.TryParse(ToDate.ToString("yyyy-MM-01 00:00:00"), checked_date)
            ' m runs from 0 to year inclusive. A stock row whose date_year equals ToDate's year
            ' minus m goes into fixedintangible_bal_b(m) and bal_stock_over. One whose date_year
            ' equals ToDate's year minus (m+1) goes into fixedintangible_bal(m) and bal_stock_cur.
            ' A row dated in ToDate's own year therefore matches only the first test, at m=0.
            For m = 0 To Val(year)

                Dim checked_date_year_over_e As Date
                checked_date_year_over_e = checked_date.AddYears(-m)


                Dim checked_date_year_over_b As Date
                checked_date_year_over_b = checked_date.AddYears(-(m + 1))

                For j = 0 To stockvalue_dt.Rows.Count - 1
                    'Cur value B/S
                    If stockvalue_dt.Rows(j)("date_year") = checked_date_year_over_e.Year.ToString Then
                        fixedintangible_bal_b(m) = stockvalue_dt.Rows(j)("ydr")
                        bal_stock_over = bal_stock_over + stockvalue_dt.Rows(j)("ydr")
                    End If
                    'Cur value B/S
                    If stockvalue_dt.Rows(j)("date_year") = checked_date_year_over_b.Year.ToString Then
                        fixedintangible_bal(m) = stockvalue_dt.Rows(j)("ydr")
                        bal_stock_cur = bal_stock_cur + stockvalue_dt.Rows(j)("ydr")
                    End If
                    'month
                    For mm = 0 To Val(year) - 1
                        ' amt(mm) is the stock month figure plus getMonthPOTotal for month mm.
                        ' Each pass over a row overwrites amt, so it ends with the last row's
                        ' values, and it stays all zero when there is no stock row.
                        amt(mm) = stockvalue_dt.Rows(j)("bal" & mm) + getMonthPOTotal(ToDate, mm)
                    Next
                Next
            Next
        End If

        Dim fixedintangible_total As Double = 0

        ' Sums fixedintangible_bal_b over slots 0 to year-1 only, so slot year, filled when m
        ' equals year, is not included. The result becomes the stock row's to-date value.
        For n = 0 To Val(year) - 1
            fixedintangible_total = fixedintangible_total + fixedintangible_bal_b(n)
            get_asset_y(n) = get_asset_y(n) + fixedintangible_bal_b(n)
        Next
        '################################################################ current stock #############################################################

        other_asset_total = other_asset_total + bal_stock_over
        ' other_asset_total, the current-assets to-date total, already holds bal_stock_over at
        ' this point, not the fixedintangible_total the stock row shows.
        Dim get_asset2 As DataRow
        get_asset2 = tp.NewRow
        ' With no stock row, the line has blank labels and empty month cells but still gets ydr 0
        ' from fixedintangible_total.
        If stockvalue_dt.Rows.Count > 0 Then
            get_asset2.Item("GLacc") = stockvalue_dt.Rows(0)("bal_stock_glacc")
            get_asset2.Item("accdesc") = stockvalue_dt.Rows(0)("bal_stock_accdesc")
            For mk As Double = 0 To Val(year) - 1
                get_asset2.Item(mk.ToString) = amt(mk)
            Next
        Else
            get_asset2.Item("GLacc") = ""
            get_asset2.Item("accdesc") = ""
        End If
        get_asset2.Item("ydr") = fixedintangible_total
        tp.Rows.Add(get_asset2)

        '################################################################ current stock #############################################################

        Dim petty_cash_debit_account As String = pettycash3x_dll.getDefaultPettyCashAccuuid("")
        Dim petty_Cash_credit_account As String = pettycash3x_dll.getDefaultPettyCashOutAccuuid("")

        ' Current-asset section (acctypeid 29, 3, 7, 5). Only close_status '0' is accepted here,
        ' while the fixed and other sections also accept an empty close_status.
        ck_sql = "select * from " & _
           "(" & _
           "SELECT " & select_dr & " SUM(CASE WHEN " & sd_dr & " THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS ydr, max(b.GLacc) as GLacc,max(b.accdesc) as accdesc,b.glaccuuid " & _
           "FROM glacc b " & _
           "LEFT JOIN generalledger a ON ( a.glaccuuid=b.glaccuuid AND a.companyid = b.companyid ) " & _
           "WHERE a.companyid=@companyid AND b.acctypeid IN('29','3','7','5') AND a.close_status = '0' and a.glaccuuid != @petty_cash_debit and a.glaccuuid != @petty_cash_credit and a.glaccuuid != '' " & _
           "and (a.offline is null or a.offline != '3') GROUP BY b.glaccuuid" & _
            ") a where ydr!=0 " & sel_date & " ORDER BY GLacc"

        cmd.Parameters.AddWithValue("@petty_cash_debit", petty_cash_debit_account)
        cmd.Parameters.AddWithValue("@petty_cash_credit", petty_Cash_credit_account)
        cmd.CommandText = ck_sql
        Dim dr_gro_c As SqlDataReader
        dr_gro_c = cmd.ExecuteReader


        Dim totaly(Val(year)) As Double

        ' Every account's month and to-date balances are added to get_asset_y and
        ' other_asset_total before the showchild check, so the to-date subtotal also counts
        ' accounts whose amounts are not shown below.
        While dr_gro_c.Read
            For y As Double = 0 To Val(year) - 1
                get_asset_y(y) = get_asset_y(y) + dr_gro_c("bal" & y.ToString)
            Next
            other_asset_total = other_asset_total + dr_gro_c("ydr")

            Dim sql2 As String = "select * from " & _
                "(" & _
                "SELECT " & select_dr & " SUM(CASE WHEN " & sd_dr & " THEN (a.dr-a.cr)+(CASE WHEN a.balance IS NOT NULL THEN balance ELSE 0 END) ELSE 0 END) AS ydr, " & _
                "max(b.GLacc) as GLacc,max(b.accdesc) as accdesc,b.glaccuuid " & _
                "FROM glacc b " & _
                "LEFT JOIN generalledger a ON ( a.glaccuuid=b.glaccuuid AND a.companyid = b.companyid ) " & _
                "WHERE a.companyid=@companyid AND b.acctypeid IN ('29') AND b.parent_code=@parent_code AND a.close_status = '0' " & _
                "and (a.offline is null or a.offline != '3') " & _
                "GROUP BY b.glaccuuid" & _
            ") a where ydr!=0 " & sel_date & _
            " ORDER BY GLacc"

            cmd.CommandText = sql2
            ' Counts the acctypeid 29 children of this account on its own connection, since cmd's
            ' connection still has dr_gro_c open; only the count is kept.
            Dim command As SqlCommand = getCmd()
            command.CommandText = sql2
            command.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
            command.Parameters.AddWithValue("@parent_code", dr_gro_c("glaccuuid"))
            command.Connection.Open()
            Dim reader As SqlDataReader
            reader = command.ExecuteReader
            Dim row_count As Integer = 0
            While (reader.Read())
                row_count = row_count + 1
            End While
            reader.Close()
            command.Connection.Close()

            Dim r1 As DataRow
            r1 = tp.NewRow
            r1.Item("GLacc") = dr_gro_c("GLacc")
            r1.Item("accdesc") = dr_gro_c("accdesc")

            ' With showchild on and at least one child, the parent row shows only its number and
            ' description. Its month balances then stay out of totaly, which drives the month
            ' figures of the subtotal, ASSETS and NET ASSETS.
            If showchild = False Or row_count < 1 Then
                r1.Item("ydr") = dr_gro_c("ydr")

                For y As Double = 0 To Val(year) - 1
                    r1.Item(y.ToString) = dr_gro_c("bal" & y.ToString)
                    totaly(y) = totaly(y) + Val(dr_gro_c("bal" & y.ToString))
                Next

            End If

            tp.Rows.Add(r1)
        End While

        dr_gro_c.Close()

        Dim get_asset22 As DataRow
        get_asset22 = tp.NewRow
        get_asset22.Item("GLacc") = ""
        get_asset22.Item("accdesc") = ""
        For y As Double = 0 To Val(year) - 1
            ' Month subtotal: account totals plus the stock and purchase figures in amt. The
            ' to-date cell is other_asset_total.
            get_asset22.Item(y.ToString) = totaly(y) + amt(y)
        Next

        get_asset22.Item("ydr") = other_asset_total
        tp.Rows.Add(get_asset22)

        Dim get_asset2_space As DataRow
        get_asset2_space = tp.NewRow
        get_asset2_space.Item("GLacc") = ""
        get_asset2_space.Item("accdesc") = ""
        get_asset2_space.Item("ydr") = ""
        tp.Rows.Add(get_asset2_space)

        Dim get_asset3 As DataRow
        get_asset3 = tp.NewRow
        get_asset3.Item("GLacc") = "ASSETS"
        get_asset3.Item("accdesc") = ""
        For ik As Double = 0 To Val(year) - 1
            ' ASSETS month figure adds fixed, other and current account totals and amt: month
            ' totals 100, 20 and 50 with amt 30 give 200. The to-date cell adds the three section
            ' to-date totals.
            get_asset3.Item(ik.ToString) = total_fixassets_year(ik) + total_other_y(ik) + totaly(ik) + amt(ik)
        Next
        get_asset3.Item("ydr") = fiscal_Asset_total + other_asset_y + other_asset_total
        tp.Rows.Add(get_asset3)

        Dim get_liability1 As DataRow
        get_liability1 = tc.NewRow
        get_liability1.Item("GLacc") = "CURRENT LIABILITIES"
        get_liability1.Item("accdesc") = ""
        get_liability1.Item("ydr") = ""
        tc.Rows.Add(get_liability1)

        Dim get_liability_y(Val(year)) As Double
        Dim get_liability_total As Double = 0

        ' Liability section (acctypeid 31, 1), credit-positive. Because sel_date starts with "or",
        ' the filter becomes "1=1 or ...", which keeps every grouped account, including those
        ' whose balances are all zero.
        ck_sql = "select * from " & _
              "(" & _
              "SELECT " & select_dr_cr & " SUM(CASE WHEN " & sd_dr & " THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) ELSE 0 END) AS ydr, " & _
              "max(b.GLacc) as GLacc,max(b.accdesc) as accdesc,b.glaccuuid " & _
              "FROM glacc b " & _
              "LEFT JOIN generalledger a ON (a.glaccuuid=b.glaccuuid AND a.companyid = b.companyid) WHERE a.companyid=@companyid AND b.acctypeid " & _
              "IN('31', '1') AND a.close_status = '0' and (a.offline is null or a.offline != '3') Group By b.glaccuuid, b.parent_code" & _
            ") a where 1=1 " & sel_date & ";"

        cmd.CommandText = ck_sql
        Dim get_liability_s As SqlDataReader
        get_liability_s = cmd.ExecuteReader
        ' get_liability_y_g holds the liability month totals used by the subtotal, TOTAL
        ' LIABILITIES and NET ASSETS rows.
        Dim get_liability_y_g(Val(year)) As Double

        ' No row check comes first: the CURRENT LIABILITIES header and subtotal are added even
        ' when no account is returned.
        While get_liability_s.Read
            get_liability_total = get_liability_total + get_liability_s("ydr")

            Dim r2 As DataRow
            r2 = tc.NewRow
            r2.Item("GLacc") = get_liability_s("GLacc")
            r2.Item("accdesc") = get_liability_s("accdesc")

            For y As Double = 0 To Val(year) - 1
                r2.Item(y.ToString) = get_liability_s("bal" & y.ToString)
                get_liability_y_g(y) = get_liability_y_g(y) + Val(get_liability_s("bal" & y.ToString))
            Next

            r2.Item("ydr") = get_liability_s("ydr")
            tc.Rows.Add(r2)
        End While
        get_liability_s.Close()

        Dim get_liability_g As DataRow
        get_liability_g = tc.NewRow
        get_liability_g.Item("GLacc") = ""
        get_liability_g.Item("accdesc") = ""
        For y As Double = 0 To Val(year) - 1
            get_liability_g.Item(y.ToString) = get_liability_y_g(y)
        Next

        get_liability_g.Item("ydr") = get_liability_total
        tc.Rows.Add(get_liability_g)

        Dim get_a_c_space As DataRow
        get_a_c_space = tc.NewRow
        get_a_c_space.Item("GLacc") = ""
        get_a_c_space.Item("accdesc") = ""
        get_a_c_space.Item("ydr") = ""
        tc.Rows.Add(get_a_c_space)

        ' TOTAL LIABILITIES repeats the subtotal of the single liability section.
        Dim get_liability_l2 As DataRow
        get_liability_l2 = tc.NewRow
        get_liability_l2.Item("GLacc") = "TOTAL LIABILITIES"
        get_liability_l2.Item("accdesc") = ""
        For r As Double = 0 To Val(year) - 1
            get_liability_l2.Item(r.ToString) = get_liability_y_g(r)
        Next
        get_liability_l2.Item("ydr") = get_liability_total
        tc.Rows.Add(get_liability_l2)

        Dim get_liability_l3 As DataRow
        get_liability_l3 = tc.NewRow
        get_liability_l3.Item("GLacc") = "NET ASSETS"
        get_liability_l3.Item("accdesc") = ""
        For k As Double = 0 To Val(year) - 1
            ' NET ASSETS month figure is fixed, other and current account totals minus
            ' liabilities, written as text with two decimals, and amt is not part of it. For
            ' example, 100 + 20 + 50 − 60 gives "110.00". The to-date cell uses the matching
            ' to-date totals.
            get_liability_l3.Item(k.ToString) = (total_fixassets_year(k) + total_other_y(k) + (totaly(k) - get_liability_y_g(k))).ToString("0.00")
        Next
        get_liability_l3.Item("ydr") = (fiscal_Asset_total + other_asset_y + (other_asset_total - get_liability_total)).ToString("0.00")
        tc.Rows.Add(get_liability_l3)
        Dim get_liability_l02_space As DataRow
        get_liability_l02_space = tc.NewRow
        get_liability_l02_space.Item("GLacc") = ""
        get_liability_l02_space.Item("accdesc") = ""
        get_liability_l02_space.Item("ydr") = ""
        tc.Rows.Add(get_liability_l02_space)

        Dim get_iquity1 As DataRow
        get_iquity1 = tc.NewRow
        get_iquity1.Item("GLacc") = "CAPITAL"
        get_iquity1.Item("accdesc") = ""
        get_iquity1.Item("ydr") = ""
        tc.Rows.Add(get_iquity1)

        ' get_equity_y and get_equity_total collect the capital section's month and to-date sums;
        ' no capital figure enters NET ASSETS.
        Dim get_equity_y(Val(year)) As Double
        Dim get_equity_total As Double = 0

        ' For year 2 this builds " AND (bal0+bal1+ydr)!=0", so a capital account is kept unless
        ' its month and to-date balances add to zero. With year 0 it is just " AND (ydr)!=0".
        Dim get_equity_cr As String = " AND ("
        For t As Double = 0 To Val(year) - 1
            get_equity_cr = get_equity_cr & "bal" & t.ToString & "+"
        Next
        get_equity_cr = get_equity_cr & "ydr)!=0"

        ' Capital section (acctypeid 11, 13, 15), credit-positive, read from generalledger with
        ' glacc joined on.
        ck_sql = "SELECT * FROM ( SELECT " & select_dr_cr & " SUM(CASE WHEN " & sd_dr & " THEN (a.cr-a.dr)+(CASE WHEN a.balance IS NOT NULL THEN -balance ELSE 0 END) " & _
            "ELSE 0 END) AS ydr,max(b.GLacc) as GLacc,max(b.accdesc) as accdesc,b.glaccuuid " & _
            "FROM generalledger a " & _
            "LEFT JOIN glacc b ON(b.glaccuuid=a.glaccuuid AND a.companyid = b.companyid )  " & _
            "WHERE a.companyid=@companyid AND b.acctypeid IN('11','13','15') AND a.close_status = '0' and (a.offline is null or a.offline != '3') " & _
            "GROUP BY b.parent_code, b.glaccuuid" & _
            ") z " & _
            "WHERE 1=1 " & get_equity_cr

        cmd.CommandText = ck_sql
        Dim getEquity_s As SqlDataReader
        getEquity_s = cmd.ExecuteReader

        While getEquity_s.Read
            For y As Double = 0 To Val(year) - 1
                get_equity_y(y) = get_equity_y(y) + getEquity_s("bal" & y.ToString)
            Next
            get_equity_total = get_equity_total + getEquity_s("ydr")

            Dim r3 As DataRow
            r3 = tc.NewRow
            r3.Item("GLacc") = getEquity_s("GLacc")
            r3.Item("accdesc") = getEquity_s("accdesc")

            For y As Double = 0 To Val(year) - 1
                r3.Item(y.ToString) = getEquity_s("bal" & y.ToString)
            Next

            r3.Item("ydr") = getEquity_s("ydr")
            tc.Rows.Add(r3)
        End While

        getEquity_s.Close()
        Dim get_equity_g3 As DataRow
        get_equity_g3 = tc.NewRow
        get_equity_g3.Item("GLacc") = ""
        get_equity_g3.Item("accdesc") = ""
        For y As Double = 0 To Val(year) - 1
            get_equity_g3.Item(y.ToString) = get_equity_y(y)
        Next
        get_equity_g3.Item("ydr") = get_equity_total

        tc.Rows.Add(get_equity_g3)

        Dim id_add_line As DataRow
        id_add_line = tc.NewRow
        ' The Retained Earning row repeats the capital subtotal's figures.
        id_add_line.Item("GLacc") = "Retained Earning"
        id_add_line.Item("accdesc") = ""
        For y As Double = 0 To Val(year) - 1
            id_add_line.Item(y.ToString) = get_equity_y(y)
        Next
        id_add_line.Item("ydr") = get_equity_total
        tc.Rows.Add(id_add_line)

        ' Unlike Val used elsewhere, CInt raises an exception when year is not numeric text.
        Dim NetIncomeLastYear(CInt(year)) As Double

        Dim NetIncomeLastYear_total As Double = 0

        ' Slot 0 of getNetIncome's result fills the to-date column and slot y+1 fills month column
        ' y. For example, year 3 reads slots 1 to 3 into columns 0 to 2, with month values rounded
        ' to two places.
        Dim netIncomeArray = getNetIncome(ToDate, cboFormat, Val(year))

        Dim id_add_line_net_income As DataRow
        id_add_line_net_income = tc.NewRow
        id_add_line_net_income.Item("GLacc") = "Retained Profit B/F"
        id_add_line_net_income.Item("accdesc") = ""
        For y As Double = 0 To Val(year) - 1
            id_add_line_net_income.Item(y.ToString) = Math.Round(Val(netIncomeArray(y + 1)), 2).ToString
        Next
        id_add_line_net_income.Item("ydr") = netIncomeArray(0)
        tc.Rows.Add(id_add_line_net_income)
        ' Last use of cmd: its connection closes here, once tp and tc are complete.
        cmd.Connection.Close()

        ' The result has the asset side's columns first, then a Space column, then the same set
        ' suffixed _r for the other side. Month captions match those of tp and tc.
        Dim REt As New DataTable
        Dim C6 As DataColumn = REt.Columns.Add("GLacc")
        C6.Caption = "Account"
        Dim C7 As DataColumn = REt.Columns.Add("accdesc")
        C7.Caption = "Desc"
        For y As Double = 0 To Val(year) - 1
            Dim m As String = ToDate.AddMonths(-y).ToString("MMM")
            c = REt.Columns.Add(y.ToString)
            c.Caption = m
        Next
        Dim C4 As DataColumn = REt.Columns.Add("ydr")
        C4.Caption = "To Date"
        Dim C8 As DataColumn = REt.Columns.Add("Action")
        C8.Caption = "Action"

        Dim C9 As DataColumn = REt.Columns.Add("Space")
        C9.Caption = "  "
        Dim C10 As DataColumn = REt.Columns.Add("GLacc_r")
        C10.Caption = "Account"
        Dim C11 As DataColumn = REt.Columns.Add("accdesc_r")
        C11.Caption = "Desc"
        For y As Double = 0 To Val(year) - 1
            Dim m As String = ToDate.AddMonths(-y).ToString("MMM")
            d1 = REt.Columns.Add(y.ToString & "_r")
            d1.Caption = m
        Next
        Dim C4_r As DataColumn = REt.Columns.Add("ydr_r")
        C4_r.Caption = "To Date"
        Dim C8_r As DataColumn = REt.Columns.Add("Action_r")
        C8_r.Caption = "Action"

        Dim max_r As Integer

        ' The output has as many rows as the longer side, so past the end of the shorter side that
        ' side's cells stay empty.
        If tp.Rows.Count > tc.Rows.Count Then
            max_r = tp.Rows.Count
        Else
            max_r = tc.Rows.Count
        End If

        ' Row k pairs tp row k with tc row k, so the two sides line up only by position, not by
        ' section. Action cells are set to an empty string on each side that has a row.
        For k As Integer = 0 To max_r - 1
            Dim r1 As DataRow
            r1 = REt.NewRow()
            If tp.Rows.Count > k Then
                r1.Item("GLacc") = tp.Rows(k).Item("GLacc")
                r1.Item("accdesc") = tp.Rows(k).Item("accdesc")
                For y As Double = 0 To Val(year) - 1
                    r1.Item(y.ToString) = tp.Rows(k).Item(y.ToString)
                Next
                r1.Item("ydr") = tp.Rows(k).Item("ydr")
                r1.Item("Action") = ""
            End If
            If tc.Rows.Count > k Then
                r1.Item("GLacc_r") = tc.Rows(k).Item("GLacc")
                r1.Item("accdesc_r") = tc.Rows(k).Item("accdesc")
                For y As Double = 0 To Val(year) - 1
                    r1.Item(y.ToString & "_r") = tc.Rows(k).Item(y.ToString)
                Next
                r1.Item("ydr_r") = tc.Rows(k).Item("ydr")
                r1.Item("Action_r") = ""
            End If

            REt.Rows.Add(r1)
        Next
        Return REt
    End Function

End Class
