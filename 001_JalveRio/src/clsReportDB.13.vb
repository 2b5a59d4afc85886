' Builds a profit-and-loss statement as a DataTable with an account column, a description column,
' a year-to-date "ydr" column, one column per compared period named "0", "1", and so on, and a
' trailing Action column. Section helpers such as getRevenueTotal, getCOGTotal,
' getOtherExpensesTotal and getTaxTotal each return rows shaped as GLacc, accdesc, ydr and
' bal0..balN-1. profit_n_loss copies those rows under heading rows, appends subtotal rows, and
' keeps running per-period sums in arrays indexed like the period columns. Cost of goods also
' draws on a direct stock_value query, getMonthPOTotal and profit_n_loss_last_month_closing. Gross
' Profit, Net Income and the retained-earnings rows are computed from those running sums, so the
' sections must be built in this order.
Imports System.Data.SqlServerCe
Imports System.IO.Ports
Imports System.Text.Encoding
Imports System.Data.SQLite
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports ixlavel

Partial Public Class clsReportDB


    ''' <summary>
    ''' Returns the finished report table. N is Val(cboMonthNo), so a blank or non-numeric string
    ''' gives zero period columns. Column "0" is the period that contains ToDate, and each higher
    ''' index steps one period further back. Every per-period array is declared with upper bound N,
    ''' so it holds N+1 elements and can take indexes 0..N.
    ''' </summary>
    Public Function profit_n_loss(ByVal ToDate As DateTime, ByVal cboFormat As String, ByVal cboMonthNo As String) As DataTable
        ' These columns are added without a type, so they are String columns. Numeric totals
        ' written into them are stored as text and are converted back when later rows read them.
        Dim dtReport As New DataTable
        dtReport.Columns.Add("GLacc")
        dtReport.Columns.Add("accdesc")
        dtReport.Columns.Add("ydr")
        Dim dc As DataColumn
        ' Adds one column per period. For example, with ToDate in June, "Compare Month" and N = 3,
        ' the columns are "0", "1" and "2", captioned Jun, May and Apr. With "Compare Year", the
        ' captions are ToDate's year, the year before, and the year before that.
        For i = 0 To Val(cboMonthNo) - 1
            ' Only these two exact strings add period columns. Every later loop writes to columns
            ' "0".."N-1", so one of these two formats is expected.
            If cboFormat = "Compare Year" Then
                Dim newDate = ToDate.AddYears(-i)
                Dim strDate1 As String = newDate.Year
                ' The column name is the index, and every later row access uses that name. The
                ' caption holds only the label that is shown.
                dc = dtReport.Columns.Add(i.ToString)
                dc.Caption = strDate1
            ElseIf cboFormat = "Compare Month" Then

                Dim newDate = ToDate.AddMonths(-i)
                Dim strDate As String = newDate.ToString("MMM")


                dc = dtReport.Columns.Add(i.ToString)
                dc.Caption = strDate
            End If
        Next
        ' Nothing in this method writes to Action, so it stays empty on every row.
        dtReport.Columns.Add("Action")

        ' drev collects revenue per period across all revenue rows, and ydr_sales collects the
        ' year-to-date total. Both feed Gross Profit and Net Income later.
        Dim dtRev As DataTable = getRevenueTotal(ToDate, cboFormat, Val(cboMonthNo))
        Dim drev(Val(cboMonthNo)) As Double

        ' Heading row that carries only a label. It is added before the detail rows so it appears
        ' above them.
        Dim drRecv As DataRow = dtReport.NewRow()
        drRecv("GLacc") = "Sales"
        dtReport.Rows.Add(drRecv)

        Dim ydr_sales As Double = 0
        ' Each revenue row is copied as it is and also added into the running totals. The
        ' bal0..balN-1 cells are mapped to columns "0".."N-1" in order.
        For i = 0 To dtRev.Rows.Count - 1
            Dim dr As DataRow = dtReport.NewRow
            ydr_sales += dtRev.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                drev(y) += dtRev.Rows(i)("bal" & y)
            Next
            dr("GLacc") = dtRev.Rows(i)("GLacc")
            dr("accdesc") = dtRev.Rows(i)("accdesc")
            dr("ydr") = dtRev.Rows(i)("ydr")
            For j = 0 To Val(cboMonthNo) - 1

                dr(j.ToString) = dtRev.Rows(i)("bal" & j)
            Next
            dtReport.Rows.Add(dr)
        Next
        ' The subtotal and the blank spacer row appear only when revenue rows exist. With no rows,
        ' drev and ydr_sales stay 0 and still enter the later formulas.
        If dtRev.Rows.Count > 0 Then


            Dim dr As DataRow = dtReport.NewRow
            dr("GLacc") = "Total Revenues"
            dr("accdesc") = ""
            dr("ydr") = ydr_sales.ToString
            For i = 0 To Val(cboMonthNo) - 1
                dr(i.ToString) = drev(i)
            Next
            dtReport.Rows.Add(dr)

            Dim dr1 As DataRow = dtReport.NewRow
            dtReport.Rows.Add(dr1)
        End If


        Dim drSDetail As DataRow = dtReport.NewRow
        drSDetail("GLacc") = "Sales Detail"

        ' getAccReceivableTotal returns the same column shape as the revenue table, and its totals
        ' are kept in separate accumulators.
        Dim dtSDetail As DataTable = getAccReceivableTotal(ToDate, cboFormat, Val(cboMonthNo))
        Dim dsales(Val(cboMonthNo)) As Double
        Dim dsRecv_drcomtotal As Double = 0
        For i = 0 To dtSDetail.Rows.Count - 1
            Dim dr As DataRow = dtReport.NewRow
            dsRecv_drcomtotal += dtSDetail.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dsales(y) += dtSDetail.Rows(i)("bal" & y)
            Next
            dr("GLacc") = dtSDetail.Rows(i)("GLacc")
            dr("accdesc") = dtSDetail.Rows(i)("accdesc")
            dr("ydr") = dtSDetail.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr(y.ToString) = dtSDetail.Rows(i)("bal" & y)
            Next
        Next
        If dtSDetail.Rows.Count > 0 Then


            Dim dr As DataRow = dtReport.NewRow
            dr("GLacc") = "Total Receivables"
            dr("accdesc") = ""
            dr("ydr") = dsRecv_drcomtotal.ToString
            For i = 0 To Val(cboMonthNo) - 1
                dr(i.ToString) = dsales(i)
            Next

            Dim dr1 As DataRow = dtReport.NewRow
        End If


        Dim drsalesDetail As DataRow = dtReport.NewRow
        drsalesDetail("GLacc") = "Purchases Detail"

        ' getAccPayableTotal is read the same way, with its own accumulators ydr_acc and dacc.
        Dim dtPayableD As DataTable = getAccPayableTotal(ToDate, cboFormat, Val(cboMonthNo))
        Dim dacc(Val(cboMonthNo)) As Double
        Dim ydr_acc As Double = 0
        For i = 0 To dtPayableD.Rows.Count - 1
            Dim dr As DataRow = dtReport.NewRow
            ydr_acc += dtPayableD.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1
                dacc(y) += dtPayableD.Rows(i)("bal" & y)
            Next
            dr("GLacc") = dtPayableD.Rows(i)("GLacc")
            dr("accdesc") = dtPayableD.Rows(i)("accdesc")
            dr("ydr") = dtPayableD.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr(y.ToString) = dtPayableD.Rows(i)("bal" & y)
            Next
        Next
        If dtPayableD.Rows.Count > 0 Then


            Dim dr As DataRow = dtReport.NewRow
            dr("GLacc") = "Total Payables"
            dr("accdesc") = ""
            dr("ydr") = ydr_acc.ToString
            For i = 0 To Val(cboMonthNo) - 1
                dr(i.ToString) = dacc(i)
            Next

            Dim dr1 As DataRow = dtReport.NewRow
        End If


        ' Adjustments receive cboMonthNo as the raw string, whereas the earlier calls pass
        ' Val(cboMonthNo). Their totals are subtracted from revenue in Gross Profit and in both
        ' Net Income rows.
        Dim dtAdjustment As DataTable = getAdjustmentTotal(ToDate, cboFormat, cboMonthNo)
        Dim drjust(Val(cboMonthNo)) As Double
        Dim ydr_drjust As Double = 0
        For i = 0 To dtAdjustment.Rows.Count - 1
            Dim dr As DataRow = dtReport.NewRow
            ydr_drjust += dtAdjustment.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                drjust(y) += dtAdjustment.Rows(i)("bal" & y)
            Next
            dr("GLacc") = dtAdjustment.Rows(i)("GLacc")
            dr("accdesc") = dtAdjustment.Rows(i)("accdesc")
            dr("ydr") = dtAdjustment.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr(y.ToString) = dtAdjustment.Rows(i)("bal" & y)
            Next
            ' Unlike the stock and cost rows, each adjustment row is added whatever its ydr value
            ' is.
            dtReport.Rows.Add(dr)
        Next
        If dtAdjustment.Rows.Count > 0 Then


            Dim dr As DataRow = dtReport.NewRow
            dr("GLacc") = "Total Adjustments"
            dr("accdesc") = ""
            dr("ydr") = ydr_drjust.ToString
            For i = 0 To Val(cboMonthNo) - 1
                dr(i.ToString) = drjust(i)
            Next
            dtReport.Rows.Add(dr)

            Dim dr1 As DataRow = dtReport.NewRow
            dtReport.Rows.Add(dr1)
        End If


        ' Per-period cost of sales. It sums opening stock minus closing stock from the stock query
        ' plus every getCOGTotal row.
        Dim drSoldStockTotal(Val(cboMonthNo)) As Double

        Dim ydr_opening_total As Double = 0
        Dim ydr_stock_value_total As Double = 0

        Dim curr_from_date, last_month_from_date As Date
        Dim sql, strfrom, strto As String
        ' Both branches compute the same value: ToDate moved back N months.
        last_month_from_date = ToDate.AddMonths(-Val(cboMonthNo))
        If cboFormat = "Compare Year" Then
            last_month_from_date = ToDate.AddMonths(-Val(cboMonthNo))
        Else
            last_month_from_date = ToDate.AddMonths(-Val(cboMonthNo))
        End If

        ' The date is truncated to the first of its month and then moved forward one month, which
        ' gives the start of the oldest compared month. For example, with ToDate in June and N =
        ' 3, the result is back to March, then the first of March, then forward to April 1. The
        ' periods compared are therefore June, May and April.
        Dim from_date1 As New DateTime(last_month_from_date.Year, last_month_from_date.Month, 1, 0, 0, 0)

        from_date1 = from_date1.AddMonths(1)
        strfrom = from_date1.ToString("yyyy-MM-01 00:00:00")
        ' strto is the last day of ToDate's month. Only its first four characters, the year, are
        ' used in the WHERE clause.
        curr_from_date = New DateTime(ToDate.Year, ToDate.Month, DateTime.DaysInMonth(ToDate.Year, ToDate.Month), 0, 0, 0)
        strto = curr_from_date.ToString("yyyy-MM-dd 00:00:00")
        Dim sqlfor As String = ""
        Dim monthbal As String

        Dim dateValue As Date
        ' Builds one SUM(CASE …) per period, each covering the half-open range from the first of a
        ' month up to the first of the next month. For example, i = 0 covers ToDate's month, and i
        ' = 1 covers the month before. These windows are monthly even in "Compare Year" mode.
        For i = 0 To Val(cboMonthNo) - 1
            Date.TryParse(ToDate.Year & "-" & ToDate.Month & "-" & "01", dateValue)
            Dim date_to_from As Date = ToDate.AddMonths(-(i))
            Dim date_frommm As String = date_to_from.ToString("yyyy-MM-01 00:00:00")
            Dim date_framm As Date = ToDate.AddMonths(-(i) + 1)
            Dim datetoo As String = date_framm.ToString("yyyy-MM-01 00:00:00")
            ' The dates are inlined as quoted text, and each expression is aliased bal0, bal1 and
            ' so on. The trailing ", " lets the fixed select list continue after the last
            ' expression.
            sqlfor = sqlfor & "SUM(CASE WHEN fiscal_date >= '" & date_frommm & "' and fiscal_date < '" & datetoo & "' THEN stock_value ELSE 0 END) AS bal" & i.ToString & ", "
        Next

        monthbal = ""
        ' The query reads stock_value for the company, for the year of ToDate, and for fiscal
        ' dates up to ToDate, grouped by fiscal_year. It joins glacc three times to get the open,
        ' close and balance stock accounts. It left-joins ledger rows of the open-stock account
        ' whose month matches strfrom's month. ydr sums the stock value dated the first of
        ' ToDate's month. is_opening_balance is 1 when the latest matched ledger refdate falls in
        ' strfrom's month.
        sql = "Select max(g.GLacc) as GLacc, max(g.accdesc) as accdesc, " _
                & "max(s.open_stock_uuid) as open_stock_uuid, coalesce(max(gl.balance), 0) as stock_value, max(s.fiscal_date) as fiscal_date, " _
                & sqlfor & " Sum(case when fiscal_date = '" & ToDate.ToString("yyyy-MM-01") _
                & "' then s.stock_value else 0 end) As ydr," _
                & " max(s.close_stock_uuid) as close_stock_uuid," _
                & "max(c.GLacc) As close_stock_glacc," _
                & " max(c.accdesc) As close_stock_accdesc," _
                & " datepart(month, max(s.fiscal_date)) As date_month," _
                & " datepart(year, max(s.fiscal_date)) As date_year, max(s.balance_stock_uuid) as balance_stock_uuid, max(b.GLacc) As bal_stock_glacc," _
                & " max(b.accdesc) As bal_stock_accdesc, " _
                & "case when datepart(month, '" & strfrom & "') = datepart(month, max(gl.refdate)) then 1 else 0 end as is_opening_balance" _
                & " From stock_value s" _
                 & " Left Join glacc g On s.open_stock_uuid = g.glaccuuid Left Join glacc c On s.close_stock_uuid = c.glaccuuid" _
                & " Inner Join glacc b On s.balance_stock_uuid = b.glaccuuid" _
                & " left join generalledger gl on gl.glaccuuid = s.open_stock_uuid and datepart(month, '" & strfrom & "') = datepart(month, (gl.refdate))" _
                & " WHERE s.companyid = '" & WELSALIX3x.companyid & "'" _
                & " AND s.fiscal_year = '" _
                & strto.Substring(0, 4) & "' and fiscal_date <= '" & ToDate.ToString("yyyy-MM-dd") & "' group by s.fiscal_year"

        ' The SQL text goes through tsql_mysql.t_my_select before getAdp builds the adapter that
        ' fills dtStockVal.
        sql = tsql_mysql.t_my_select(sql)
        Dim da As SqlDataAdapter = getAdp(sql)
        Dim dtStockVal As DataTable = New DataTable()
        da.Fill(dtStockVal)
        Dim balall(Val(cboMonthNo)) As String
        Dim purchasesales As Double = 0
        Dim purchase_amount As Double
        Dim drExpensetotal(Val(cboMonthNo)) As Double
        Dim dr_opening_bal(Val(cboMonthNo)) As Double
        Dim dr_sold_bal(Val(cboMonthNo)) As Double
        Dim drISOBal As DataRow = dtReport.NewRow()
        Dim drISNotOBal As DataRow = dtReport.NewRow
        ' The stock rows are filled only when a month count was given. Otherwise drISOBal and
        ' drISNotOBal are still added below but carry no values.
        If cboMonthNo <> "" Then

            monthbal = cboMonthNo
            Dim tmp_dateValue As Date
            Date.TryParse(ToDate.ToString("yyyy-MM-01 00:00:00"), tmp_dateValue)
            ' Only the first result row is used because of the Exit For. The query groups by
            ' fiscal_year and filters to one year, so it returns at most one row.
            For i = 0 To dtStockVal.Rows.Count - 1


                For o = 0 To Val(cboMonthNo) - 1

                    ' The period's stock value plus getMonthPOTotal(ToDate, o), the purchase-order
                    ' figure for that period offset.
                    dr_sold_bal(o) = dtStockVal.Rows(i)("bal" & o & "") + getMonthPOTotal(ToDate, o)

                Next

                Dim stock_vlue As Double
                Dim Close_bal_uuid, open_bal_uuid As String
                Dim istclosing As Double

                ' Values are read with implicit conversion from the row. A DBNull in stock_value
                ' or is_opening_balance would fail here. The coalesce in the query keeps
                ' stock_value non-null.
                stock_vlue = dtStockVal.Rows(i)("stock_value")
                Close_bal_uuid = dtStockVal.Rows(i)("open_stock_uuid")
                open_bal_uuid = dtStockVal.Rows(i)("close_stock_uuid")
                istclosing = dtStockVal.Rows(i)("is_opening_balance")


                For a = 0 To Val(cboMonthNo) - 1
                    ' The opening stock for period a is the value of the next older period,
                    ' dr_sold_bal(a+1). The oldest column has no older neighbour, so it uses
                    ' stock_vlue when is_opening_balance is set, and otherwise calls
                    ' profit_n_loss_last_month_closing(from_date1). For example, with N = 3,
                    ' column 0 takes dr_sold_bal(1), column 1 takes dr_sold_bal(2), and column 2
                    ' takes the fallback. VB's If(…) is short-circuiting, so dr_sold_bal(a+1) is
                    ' evaluated only when a is not the last index.
                    drISOBal(a.ToString) = If(a = Val(cboMonthNo) - 1, If(istclosing, stock_vlue, profit_n_loss_last_month_closing(from_date1)), dr_sold_bal(a + 1))

                    ' Closing stock is stored negated, so adding the opening and closing cells
                    ' gives opening minus closing for that period.
                    drISNotOBal(a.ToString) = dr_sold_bal(a) * -1
                    ' The cells being added are String values, so this sum relies on late-bound
                    ' conversion back to Double.
                    drSoldStockTotal(a) = drSoldStockTotal(a) + drISOBal(a.ToString) + drISNotOBal(a.ToString)

                Next
                drISOBal("GLacc") = dtStockVal.Rows(i)("GLacc")
                drISOBal("accdesc") = dtStockVal.Rows(i)("accdesc")
                ' The year-to-date opening figure uses the same fallback as the oldest column. The
                ' year-to-date closing figure is the negated newest period, column 0.
                drISOBal("ydr") = If(istclosing, stock_vlue, profit_n_loss_last_month_closing(from_date1))
                drISNotOBal("GLacc") = dtStockVal.Rows(i)("close_stock_glacc")
                drISNotOBal("accdesc") = dtStockVal.Rows(i)("close_stock_accdesc")
                drISNotOBal("ydr") = dr_sold_bal(0) * -1
                ydr_stock_value_total = ydr_stock_value_total + drISOBal("ydr") + drISNotOBal("ydr")
                Exit For
            Next
        End If

        For j = 0 To Val(cboMonthNo) - 1

            ydr_opening_total += dr_opening_bal(j)
            balall(j) = CDbl(balall(j)) + dr_opening_bal(j)

        Next
        purchasesales += purchase_amount

        ' The Cost of goods heading, the opening-stock row and the closing-stock row are added in
        ' that order, whether or not the stock query returned data.
        Dim drSo_de As DataRow
        drSo_de = dtReport.NewRow
        drSo_de("GLacc") = "Cost of goods"
        dtReport.Rows.Add(drSo_de)
        dtReport.Rows.Add(drISOBal)
        dtReport.Rows.Add(drISNotOBal)
        ' Each COG row adds to both ydr_stock_value_total and drSoldStockTotal, on top of the
        ' opening and closing amounts already summed.
        Dim dtSoldStock As DataTable = getCOGTotal(ToDate, cboFormat, cboMonthNo)

        For i = 0 To dtSoldStock.Rows.Count - 1
            Dim dr As DataRow = dtReport.NewRow
            ydr_stock_value_total += dtSoldStock.Rows(i)("ydr")
            dr("GLacc") = dtSoldStock.Rows(i)("GLacc")
            dr("accdesc") = dtSoldStock.Rows(i)("accdesc")
            dr("ydr") = dtSoldStock.Rows(i)("ydr")
            For j = 0 To Val(cboMonthNo) - 1

                drSoldStockTotal(j) += dtSoldStock.Rows(i)("bal" & j.ToString)
            Next
            For j = 0 To Val(cboMonthNo) - 1
                dr(j.ToString) = dtSoldStock.Rows(i)("bal" & j.ToString)
            Next
            dtReport.Rows.Add(dr)
        Next

        ' The subtotal is written only when COG rows exist. Its figures also include the opening
        ' and closing stock amounts.
        If dtSoldStock.Rows.Count > 0 Then


            Dim dr As DataRow = dtReport.NewRow
            dr("GLacc") = "Total Cost of Sales"
            dr("accdesc") = ""
            dr("ydr") = ydr_stock_value_total.ToString

            For i = 0 To Val(cboMonthNo) - 1

                dr(i.ToString) = drSoldStockTotal(i)

            Next


            dtReport.Rows.Add(dr)

            Dim dr1 As DataRow = dtReport.NewRow

            dtReport.Rows.Add(dr1)
        End If

        'gross income total
        Dim dr_grossincome As DataRow = dtReport.NewRow
        dr_grossincome("GLacc") = "Gross Profit"
        dr_grossincome("accdesc") = ""
        ' Gross Profit is revenue minus adjustments minus cost of sales. For example, sales of
        ' 1000, adjustments of 50 and cost of sales of 600 give 350. Receivables and payables are
        ' not part of this figure.
        dr_grossincome("ydr") = ydr_sales - ydr_drjust - ydr_stock_value_total
        For i = 0 To Val(cboMonthNo) - 1
            dr_grossincome(i.ToString) = drev(i) - drjust(i) - drSoldStockTotal(i)
        Next
        dtReport.Rows.Add(dr_grossincome)

        Dim dr_blank As DataRow = dtReport.NewRow
        dr_blank("GLacc") = ""
        dtReport.Rows.Add(dr_blank)
        'end gross income total

        Dim drOtherInc As DataRow = dtReport.NewRow
        drOtherInc("GLacc") = "Other Incomes"
        dtReport.Rows.Add(drOtherInc)

        Dim dtOtherIncome As DataTable = getOtherIncomeTotal(ToDate, cboFormat, cboMonthNo)
        Dim dr_otherincome(Val(cboMonthNo)) As Double

        Dim dr_other_income_total As Double = 0
        For i = 0 To dtOtherIncome.Rows.Count - 1
            ' A row whose year-to-date ydr is 0 is skipped entirely, so its period cells are
            ' neither shown nor totalled, even if some of them are non-zero. The same rule applies
            ' in every section below.
            If dtOtherIncome.Rows(i)("ydr") = 0 Then : Continue For : End If
            Dim dr As DataRow = dtReport.NewRow
            dr_other_income_total += dtOtherIncome.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr_otherincome(y) += dtOtherIncome.Rows(i)("bal" & y)
            Next
            dr("GLacc") = dtOtherIncome.Rows(i)("GLacc")
            dr("accdesc") = dtOtherIncome.Rows(i)("accdesc")
            dr("ydr") = dtOtherIncome.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr(y.ToString) = dtOtherIncome.Rows(i)("bal" & y)
            Next
            dtReport.Rows.Add(dr)
        Next
        ' This subtotal row has no label. It is added whenever the helper returned rows, even if
        ' all of them were skipped, in which case it shows zeros.
        If dtOtherIncome.Rows.Count > 0 Then


            Dim dr As DataRow = dtReport.NewRow
            dr("GLacc") = ""
            dr("accdesc") = ""
            dr("ydr") = dr_other_income_total.ToString
            For i = 0 To Val(cboMonthNo) - 1
                dr(i.ToString) = dr_otherincome(i)
            Next
            dtReport.Rows.Add(dr)
        End If
        ' Blank spacer row that separates other income from the expense sections.
        Dim drOutdeatil As DataRow = dtReport.NewRow
        drOutdeatil("GLacc") = ""
        dtReport.Rows.Add(drOutdeatil)

        ' The Expenses heading is always added, even when getOtherExpensesTotal returns no rows.
        Dim drexpense As DataRow = dtReport.NewRow
        drexpense("GLacc") = "Expenses"
        dtReport.Rows.Add(drexpense)

        Dim dtOtherExp As DataTable = getOtherExpensesTotal(ToDate, cboFormat, cboMonthNo)
        Dim dr_expense(Val(cboMonthNo)) As Double

        Dim dr_expense_total As Double = 0
        For i = 0 To dtOtherExp.Rows.Count - 1
            If dtOtherExp.Rows(i)("ydr") = 0 Then : Continue For : End If
            Dim dr As DataRow = dtReport.NewRow
            dr_expense_total += dtOtherExp.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo)
                dr_expense(y) += dtOtherExp.Rows(i)("bal" & y)
            Next
            dr("GLacc") = dtOtherExp.Rows(i)("GLacc")
            dr("accdesc") = dtOtherExp.Rows(i)("accdesc")
            dr("ydr") = dtOtherExp.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr(y.ToString) = dtOtherExp.Rows(i)("bal" & y)
            Next
            dtReport.Rows.Add(dr)
        Next
        If dtOtherExp.Rows.Count > 0 Then


            Dim dr As DataRow = dtReport.NewRow
            dr("GLacc") = ""
            dr("accdesc") = ""
            dr("ydr") = dr_expense_total.ToString
            For i = 0 To Val(cboMonthNo) - 1
                dr(i.ToString) = dr_expense(i)
            Next
            dtReport.Rows.Add(dr)
        End If

        Dim drFixed As DataRow = dtReport.NewRow
        drFixed("GLacc") = "Fixed Overhead"
        dtReport.Rows.Add(drFixed)

        ' Fixed overhead follows the same pattern: skip zero-ydr rows, copy the rest, and sum into
        ' dr_fixed_overhead and its total.
        Dim dtFixedOverHead As DataTable = getFixedOverheadTotal(ToDate, cboFormat, cboMonthNo)
        Dim dr_fixed_overhead(Val(cboMonthNo)) As Double

        Dim dr_fixed_overhead_total As Double = 0
        For i = 0 To dtFixedOverHead.Rows.Count - 1
            If dtFixedOverHead.Rows(i)("ydr") = 0 Then : Continue For : End If
            Dim dr As DataRow = dtReport.NewRow
            dr_fixed_overhead_total += dtFixedOverHead.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr_fixed_overhead(y) += dtFixedOverHead.Rows(i)("bal" & y)
            Next
            dr("GLacc") = dtFixedOverHead.Rows(i)("GLacc")
            dr("accdesc") = dtFixedOverHead.Rows(i)("accdesc")
            dr("ydr") = dtFixedOverHead.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr(y.ToString) = dtFixedOverHead.Rows(i)("bal" & y)
            Next
            dtReport.Rows.Add(dr)
        Next
        If dtFixedOverHead.Rows.Count > 0 Then


            Dim dr As DataRow = dtReport.NewRow
            dr("GLacc") = ""
            dr("accdesc") = ""
            dr("ydr") = dr_fixed_overhead_total.ToString
            For i = 0 To Val(cboMonthNo) - 1
                dr(i.ToString) = dr_fixed_overhead(i)
            Next
            dtReport.Rows.Add(dr)
        End If

        Dim drGA As DataRow = dtReport.NewRow
        drGA("GLacc") = "General & Admin Expenses"
        dtReport.Rows.Add(drGA)


        ' General and admin expenses. The per-period sums in dr_Admin are subtracted in both Net
        ' Income rows.
        Dim dtGA As DataTable = getGeneralAdminExpensesTotal(ToDate, cboFormat, cboMonthNo)
        Dim dr_Admin(Val(cboMonthNo)) As Double

        Dim dr_Admin_total As Double = 0
        For i = 0 To dtGA.Rows.Count - 1
            If dtGA.Rows(i)("ydr") = 0 Then : Continue For : End If
            Dim dr As DataRow = dtReport.NewRow
            dr_Admin_total += dtGA.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr_Admin(y) += dtGA.Rows(i)("bal" & y)
            Next
            dr("GLacc") = dtGA.Rows(i)("GLacc")
            dr("accdesc") = dtGA.Rows(i)("accdesc")
            dr("ydr") = dtGA.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr(y.ToString) = dtGA.Rows(i)("bal" & y)
            Next
            dtReport.Rows.Add(dr)
        Next
        If dtGA.Rows.Count > 0 Then


            Dim dr As DataRow = dtReport.NewRow
            dr("GLacc") = ""
            dr("accdesc") = ""
            dr("ydr") = dr_Admin_total.ToString
            For i = 0 To Val(cboMonthNo) - 1
                dr(i.ToString) = dr_Admin(i)
            Next
            dtReport.Rows.Add(dr)
        End If

        Dim drSales As DataRow = dtReport.NewRow
        drSales("GLacc") = "Selling & Distribution Expenses"
        dtReport.Rows.Add(drSales)

        ' Selling and distribution expenses, summed into dr_sales_dist.
        Dim dtSales As DataTable = getSalesDistriTotal(ToDate, cboFormat, cboMonthNo)
        Dim dr_sales_dist(Val(cboMonthNo)) As Double

        Dim dr_sales_dist_total As Double = 0
        For i = 0 To dtSales.Rows.Count - 1
            If dtSales.Rows(i)("ydr") = 0 Then : Continue For : End If
            Dim dr As DataRow = dtReport.NewRow
            dr_sales_dist_total += dtSales.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr_sales_dist(y) += dtSales.Rows(i)("bal" & y)
            Next
            dr("GLacc") = dtSales.Rows(i)("GLacc")
            dr("accdesc") = dtSales.Rows(i)("accdesc")
            dr("ydr") = dtSales.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr(y.ToString) = dtSales.Rows(i)("bal" & y)
            Next
            dtReport.Rows.Add(dr)
        Next
        If dtSales.Rows.Count > 0 Then


            Dim dr As DataRow = dtReport.NewRow
            dr("GLacc") = ""
            dr("accdesc") = ""
            dr("ydr") = dr_sales_dist_total.ToString
            For i = 0 To Val(cboMonthNo) - 1
                dr(i.ToString) = dr_sales_dist(i)
            Next
            dtReport.Rows.Add(dr)
        End If

        Dim drFinance As DataRow = dtReport.NewRow
        drFinance("GLacc") = "Financial Expenses"
        dtReport.Rows.Add(drFinance)

        ' Financial expenses, summed into dr_finc.
        Dim dtFinance As DataTable = getFinanceTotal(ToDate, cboFormat, cboMonthNo)
        Dim dr_finc(Val(cboMonthNo)) As Double

        Dim dr_fnace_total As Double = 0
        For i = 0 To dtFinance.Rows.Count - 1
            If dtFinance.Rows(i)("ydr") = 0 Then : Continue For : End If
            Dim dr As DataRow = dtReport.NewRow
            dr_fnace_total += dtFinance.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr_finc(y) += dtFinance.Rows(i)("bal" & y)
            Next
            dr("GLacc") = dtFinance.Rows(i)("GLacc")
            dr("accdesc") = dtFinance.Rows(i)("accdesc")
            dr("ydr") = dtFinance.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr(y.ToString) = dtFinance.Rows(i)("bal" & y)
            Next
            dtReport.Rows.Add(dr)
        Next
        If dtFinance.Rows.Count > 0 Then


            Dim dr As DataRow = dtReport.NewRow
            dr("GLacc") = ""
            dr("accdesc") = ""
            dr("ydr") = dr_fnace_total.ToString
            For i = 0 To Val(cboMonthNo) - 1
                dr(i.ToString) = dr_finc(i)
            Next
            dtReport.Rows.Add(dr)
        End If

        Dim drNetIncome_aaa As DataRow = dtReport.NewRow
        drNetIncome_aaa("GLacc") = "Net Income"
        drNetIncome_aaa("accdesc") = ""
        ' Net Income equals revenue minus adjustments plus other income, minus fixed overhead,
        ' admin, selling, finance, cost of sales and other expenses. Taxation and appropriation
        ' come later and are not included here.
        drNetIncome_aaa("ydr") = ydr_sales - ydr_drjust + dr_other_income_total - dr_fixed_overhead_total - dr_Admin_total - dr_sales_dist_total - dr_fnace_total - ydr_stock_value_total - dr_expense_total
        For i = 0 To Val(cboMonthNo) - 1
            drNetIncome_aaa(i.ToString) = drev(i) - drjust(i) + dr_otherincome(i) - dr_fixed_overhead(i) - dr_Admin(i) - dr_sales_dist(i) - dr_finc(i) - drSoldStockTotal(i) - dr_expense(i)
        Next
        dtReport.Rows.Add(drNetIncome_aaa)

        Dim drTaxat As DataRow = dtReport.NewRow
        drTaxat("GLacc") = "Taxation"
        dtReport.Rows.Add(drTaxat)


        ' Taxation is built after Net Income, so it affects only Net Income After Appropriation.
        Dim dtTaxation As DataTable = getTaxTotal(ToDate, cboFormat, cboMonthNo)
        Dim dr_Tax(Val(cboMonthNo)) As Double

        Dim dr_Tax_total As Double = 0
        For i = 0 To dtTaxation.Rows.Count - 1
            If dtTaxation.Rows(i)("ydr") = 0 Then : Continue For : End If
            Dim dr As DataRow = dtReport.NewRow
            dr_Tax_total += dtTaxation.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr_Tax(y) += dtTaxation.Rows(i)("bal" & y)
            Next
            dr("GLacc") = dtTaxation.Rows(i)("GLacc")
            dr("accdesc") = dtTaxation.Rows(i)("accdesc")
            dr("ydr") = dtTaxation.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr(y.ToString) = dtTaxation.Rows(i)("bal" & y)
            Next
            dtReport.Rows.Add(dr)
        Next
        If dtTaxation.Rows.Count > 0 Then


            Dim dr As DataRow = dtReport.NewRow
            dr("GLacc") = ""
            dr("accdesc") = ""
            dr("ydr") = dr_Tax_total.ToString
            For i = 0 To Val(cboMonthNo) - 1
                dr(i.ToString) = dr_Tax(i)
            Next
            dtReport.Rows.Add(dr)
        End If


        Dim drApp As DataRow = dtReport.NewRow
        drApp("GLacc") = "Appropriation A/C"
        dtReport.Rows.Add(drApp)

        ' Appropriation rows are summed into dr_app and are subtracted together with tax in the
        ' final net figure.
        Dim dtApp As DataTable = getAppropriationTotal(ToDate, cboFormat, cboMonthNo)
        Dim dr_app(Val(cboMonthNo)) As Double

        Dim dr_app_total As Double = 0
        For i = 0 To dtApp.Rows.Count - 1
            If dtApp.Rows(i)("ydr") = 0 Then : Continue For : End If
            Dim dr As DataRow = dtReport.NewRow
            dr_app_total += dtApp.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr_app(y) += dtApp.Rows(i)("bal" & y)
            Next
            dr("GLacc") = dtApp.Rows(i)("GLacc")
            dr("accdesc") = dtApp.Rows(i)("accdesc")
            dr("ydr") = dtApp.Rows(i)("ydr")
            For y = 0 To Val(cboMonthNo) - 1

                dr(y.ToString) = dtApp.Rows(i)("bal" & y)
            Next
            dtReport.Rows.Add(dr)
        Next
        If dtApp.Rows.Count > 0 Then


            Dim dr As DataRow = dtReport.NewRow
            dr("GLacc") = ""
            dr("accdesc") = ""
            dr("ydr") = dr_app_total.ToString
            For i = 0 To Val(cboMonthNo) - 1
                dr(i.ToString) = dr_app(i)
            Next
            dtReport.Rows.Add(dr)
        End If


        Dim drNetIncome As DataRow = dtReport.NewRow
        drNetIncome("GLacc") = "Net Income After Appropriation"
        drNetIncome("accdesc") = ""
        ' This is the same formula as Net Income, further reduced by appropriation and taxation.
        ' For example, a Net Income of 500 with appropriation of 100 and tax of 80 gives 320.
        drNetIncome("ydr") = ydr_sales - ydr_drjust + dr_other_income_total - dr_fixed_overhead_total - dr_Admin_total - dr_sales_dist_total - dr_fnace_total - ydr_stock_value_total - dr_expense_total - dr_app_total - dr_Tax_total
        For i = 0 To Val(cboMonthNo) - 1
            drNetIncome(i.ToString) = drev(i) - drjust(i) + dr_otherincome(i) - dr_fixed_overhead(i) - dr_Admin(i) - dr_sales_dist(i) - dr_finc(i) - drSoldStockTotal(i) - dr_expense(i) - dr_app(i) - dr_Tax(i)
        Next
        dtReport.Rows.Add(drNetIncome)


        ' The B/F row is added to the table before its values are set. The row is held by
        ' reference, so the assignments in the loop below still show in the table.
        Dim dr_ret_bf As DataRow = dtReport.NewRow
        dr_ret_bf("GLacc") = "Retained Earning B/F"
        dr_ret_bf("accdesc") = ""
        dtReport.Rows.Add(dr_ret_bf)

        Dim dr_ret_cf As DataRow = dtReport.NewRow
        dr_ret_cf("GLacc") = "Retained Earning C/F"
        dr_ret_cf("accdesc") = ""
        Dim i_tmp As Double = 0
        ' Walks from the oldest column to the newest. C/F for column i is the C/F of the next
        ' older column plus that column's net income. B/F for column i is the C/F carried in
        ' i_tmp, so the oldest column's B/F is 0. For example, with N = 3 and net incomes of 100,
        ' 50 and 30 in columns 2, 1 and 0: C/F is 100, 150, 180 and B/F is 0, 100, 150.
        For i = Val(cboMonthNo) - 1 To 0 Step -1
            Dim tmp_first_value As Double = 0
            If i < Val(cboMonthNo) - 1 Then
                ' The earlier C/F cell is stored as text, so Val parses it back to a number before
                ' it is added.
                tmp_first_value = Val(dr_ret_cf((i + 1).ToString))
            End If
            dr_ret_cf(i.ToString) = tmp_first_value + drNetIncome(i.ToString)
            dr_ret_bf(i.ToString) = i_tmp
            i_tmp = tmp_first_value + drNetIncome(i.ToString)
        Next
        ' Year-to-date C/F is the newest column's C/F, and year-to-date B/F is the oldest column's
        ' B/F, which is 0 when N is at least 1.
        dr_ret_cf("ydr") = dr_ret_cf("0")
        dr_ret_bf("ydr") = dr_ret_bf((Val(cboMonthNo) - 1).ToString)
        dtReport.Rows.Add(dr_ret_cf)

        Return dtReport
    End Function

End Class
