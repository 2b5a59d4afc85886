' Builds a multi-period income statement as a DataTable by appending sections one after another:
' revenue, adjustments, stock, cost of sales, other income, the expense groups, tax and
' appropriation. Each section getter returns rows keyed by GLacc, accdesc, ydr and per-period
' balances "bal0", "bal1", and so on. Those rows are copied into the result, with the period
' values moved to columns named "0", "1", and so on. While copying, each section adds its figures
' into its own ydr total and its own per-period array. The derived rows (Gross Profit, Net Income
' and Net Income After Appropriation) are computed from those totals, so every section must be
' read before the row that uses it.
Imports JalveRio.clsReportDB

Partial Public Class clsReportDB

    ''' <summary>
    ''' The period count is Val(cboMonthNo), so a non-numeric value gives 0 periods and only the
    ''' fixed columns exist. Columns added by name alone are typed String, so every number written
    ''' into dt, including the Double totals, is stored as text.
    ''' </summary>
    Public Function IncomeStatement(ByVal ToDate As Date, ByVal cboFormat As String, ByVal cboMonthNo As String) As DataTable
        Dim dt As New DataTable
        dt.Columns.add("GLacc")
        dt.Columns.add("accdesc")
        dt.Columns.add("ydr")


        Dim mm As Double

        ' Period columns are named by index ("0", "1", ...) and not by date, so the bal-to-column
        ' copies below can match them by the same index string. Only the caption holds the label.
        ' With cboMonthNo "3" and "Compare Month", the captions are the abbreviated month of
        ' ToDate, then one and two months earlier. A column is added only when cboFormat is one of
        ' these two formats.
        For mm = 0 To Val(cboMonthNo) - 1
            If cboFormat = "Compare Year" Then
                Dim year As String
                ' Goes back one whole year per period index, so index 0 is the year of ToDate
                ' itself.
                year = ToDate.AddYears(-mm).Year
                dt.Columns.add(mm.ToString()).Caption = year
            ElseIf cboFormat = "Compare Month" Then
                Dim month As String
                month = ToDate.AddMonths(-mm).ToString("MMM")
                dt.Columns.add(mm.ToString()).Caption = month
            End If

        Next

        ' Added after the period columns so it is always the last column. Nothing in this method
        ' writes to it.
        dt.Columns.add("Action")

        Dim revenuedataTable As DataTable
        Dim nr, l_nr As DataRow
        Dim balss() As Double
        Dim ydrss As Double = 0

        ' The revenue getter receives the period count as a number, while the later getters
        ' receive the raw cboMonthNo string.
        revenuedataTable = getRevenueTotal(ToDate, cboFormat, Val(cboMonthNo))

        ' ReDim gives upper bound n, so the array has n+1 zeroed slots. Only indexes 0 to n-1 are
        ' filled and read.
        ReDim balss(Val(cboMonthNo))

        For my As Integer = 0 To revenuedataTable.Rows.Count - 1
            nr = dt.NewRow()

            ' ydr comes back as Object and is added to a Double through late-bound conversion. A
            ' DBNull or non-numeric value here would throw.
            ydrss += revenuedataTable.Rows(my)("ydr")

            ' Keys the source column as "bal" plus the loop index, so bal0 feeds period column
            ' "0". The getter must supply one bal column per period or the lookup fails.
            For n As Double = 0 To Val(cboMonthNo) - 1
                balss(n) += revenuedataTable.Rows(my)("bal" + n.ToString())
            Next

            nr("GLacc") = revenuedataTable.Rows(my)("GLacc")
            nr("accdesc") = revenuedataTable.Rows(my)("accdesc")
            nr("ydr") = revenuedataTable.Rows(my)("ydr")

            For mm = 0 To Val(cboMonthNo) - 1
                nr(mm.ToString()) = revenuedataTable.Rows(my)("bal" + mm.ToString())
            Next
            dt.Rows.Add(nr)

        Next

        ' The Total Revenues row and the blank spacer row after it appear only when the section
        ' has rows. The balss and ydrss figures still feed Gross Profit either way.
        If revenuedataTable.Rows.Count > 0 Then

            l_nr = dt.NewRow()
            l_nr("GLacc") = "Total Revenues"
            l_nr("accdesc") = ""
            l_nr("ydr") = ydrss.ToString()

            For mm = 0 To Val(cboMonthNo) - 1
                l_nr(mm.ToString()) = balss(mm)
            Next

            dt.Rows.Add(l_nr)

            l_nr = dt.NewRow()
            dt.Rows.Add(l_nr)
        End If


        Dim data As DataTable
        Dim adr, l_adr As DataRow
        Dim adjss() As Double
        Dim ydradj As Double = 0

        ' Adjustment rows are copied in the same way as revenue. Their totals are later subtracted
        ' from revenue in Gross Profit and both net income rows.
        data = getAdjustmentTotal(ToDate, cboFormat, cboMonthNo)

        ' Sized like balss, so adjss(n) lines up with the same period in the later subtractions.
        ReDim adjss(Val(cboMonthNo))

        For my As Integer = 0 To data.Rows.Count - 1
            adr = dt.NewRow()

            ydradj += data.Rows(my)("ydr")

            For n As Double = 0 To Val(cboMonthNo) - 1
                adjss(n) += data.Rows(my)("bal" + n.ToString())
            Next

            adr("GLacc") = data.Rows(my)("GLacc")
            adr("accdesc") = data.Rows(my)("accdesc")
            adr("ydr") = data.Rows(my)("ydr")

            For n = 0 To Val(cboMonthNo) - 1
                adr(n.ToString()) = data.Rows(my)("bal" + n.ToString())
            Next
            dt.Rows.Add(adr)
        Next

        If data.Rows.Count > 0 Then

            l_adr = dt.NewRow()
            l_adr("GLacc") = "Total Adjustments"
            l_adr("accdesc") = ""
            l_adr("ydr") = ydradj.ToString()

            For n = 0 To Val(cboMonthNo) - 1
                l_adr(n.ToString()) = adjss(n)
            Next

            dt.Rows.Add(l_adr)


            l_adr = dt.NewRow()
            dt.Rows.Add(l_adr)
        End If

        Dim nsr, closingr As DataRow
        Dim stock_open_value As Double = 0
        Dim stock_close_value As Double = 0
        Dim stock_val As Double = 0
        Dim stock_ss() As Double
        Dim stock_array As stock_array
        Dim open_stock_value As List(Of Double)
        Dim close_stock_value As List(Of Double)
        Dim stock_total As Double = 0
        Dim stock_total_dec As Double = 0

        ' The result carries the opening and closing stock value lists (one entry per period) plus
        ' the GL account and description used to label each stock row.
        stock_array = getStock(ToDate, cboFormat, cboMonthNo)
        open_stock_value = stock_array.open_stock_value
        close_stock_value = stock_array.close_stock_value

        ReDim stock_ss(Val(cboMonthNo))

        ' If either list is Nothing, both stock rows are left out and stock adds nothing to cost
        ' of sales. Or evaluates both tests.
        If open_stock_value Is Nothing Or close_stock_value Is Nothing Then

        Else
            ' Periods beyond the end of the opening list add 0. For example, a list of 2 values
            ' with 3 periods leaves stock_ss(2) unchanged.
            For s As Double = 0 To Val(cboMonthNo) - 1
                stock_val = 0
                If open_stock_value.Count > s Then
                    stock_val = open_stock_value(s)
                End If

                stock_ss(s) += stock_val
                stock_total += stock_val
            Next
            stock_total_dec += stock_total


            If Not stock_array Is Nothing Then
                nsr = dt.NewRow()

                nsr("GLacc") = stock_array.open_stock_glacc
                nsr("accdesc") = stock_array.open_stock_accdesc
                nsr("ydr") = stock_total.ToString()


                ' stock_open_value is not reset inside this loop. A period past the end of the
                ' list therefore shows the value of the previous period, while stock_ss counted 0
                ' for it.
                For s As Double = 0 To Val(cboMonthNo) - 1
                    If stock_array.open_stock_value.Count > s Then
                        stock_open_value = stock_array.open_stock_value(s)
                    End If


                    nsr(s.ToString()) = stock_open_value

                Next
                dt.Rows.Add(nsr)

            End If
        End If

        ' Resets both running totals, so the cost-of-sales ydr starts over from the closing stock
        ' only. stock_ss keeps the opening values already added for each period.
        stock_total = 0
        stock_total_dec = 0

        If open_stock_value Is Nothing Or close_stock_value Is Nothing Then

        Else
            For s As Double = 0 To Val(cboMonthNo) - 1
                stock_val = 0
                If close_stock_value.Count > s Then
                    stock_val = close_stock_value(s)
                End If

                ' Closing stock is added, not subtracted, into the same per-period array. With
                ' opening 100, closing 40 and cost of sales 500 in period 0, stock_ss(0) ends at
                ' 640.
                stock_ss(s) += stock_val
                stock_total += stock_val
            Next
            ' After the reset, stock_total_dec holds only the closing stock total. The
            ' cost-of-sales ydr values are added to it next.
            stock_total_dec += stock_total

            If Not stock_array Is Nothing Then
                closingr = dt.NewRow()

                closingr("GLacc") = stock_array.close_stock_glacc
                closingr("accdesc") = stock_array.close_stock_accdesc
                closingr("ydr") = stock_total.ToString()

                ' As with opening stock, a period past the end of the closing list shows the last
                ' value written.
                For s As Double = 0 To Val(cboMonthNo) - 1
                    If stock_array.close_stock_value.Count > s Then
                        stock_close_value = stock_array.close_stock_value(s)
                    End If

                    closingr(s.ToString()) = stock_close_value
                Next

                dt.Rows.Add(closingr)

            End If
        End If


        Dim cogtable As DataTable
        Dim cogr, l_cogr As DataRow
        cogtable = getCOGTotal(ToDate, cboFormat, cboMonthNo)

        ' Cost-of-sales rows keep zero-ydr entries, like revenue and adjustments. The later
        ' sections skip them.
        For m = 0 To cogtable.Rows.Count - 1
            cogr = dt.NewRow()

            ' Accumulates onto the closing stock total, so Total Cost of Sales ydr is closing
            ' stock plus cost of sales ydr.
            stock_total_dec += cogtable.Rows(m)("ydr")

            For mo As Double = 0 To Val(cboMonthNo) - 1
                stock_ss(mo) += cogtable.Rows(m)("bal" + mo.ToString())
            Next

            cogr("GLacc") = cogtable.Rows(m)("GLacc")
            cogr("accdesc") = cogtable.Rows(m)("accdesc")
            cogr("ydr") = cogtable.Rows(m)("ydr")

            For mo = 0 To Val(cboMonthNo) - 1
                cogr(mo.ToString()) = cogtable.Rows(m)("bal" + mo.ToString())
            Next

            dt.Rows.Add(cogr)

        Next


        ' The total and spacer rows depend only on cogtable having rows. Stock figures still count
        ' toward Gross Profit when it is empty.
        If cogtable.Rows.Count > 0 Then

            l_cogr = dt.NewRow()
            l_cogr("GLacc") = "Total Cost of Sales"
            l_cogr("accdesc") = ""
            l_cogr("ydr") = stock_total_dec.ToString()

            For mo = 0 To Val(cboMonthNo) - 1
                l_cogr(mo.ToString()) = stock_ss(mo)
            Next

            dt.Rows.Add(l_cogr)


            l_cogr = dt.NewRow()
            dt.Rows.Add(l_cogr)
        End If

        Dim grossprofit As DataRow
        grossprofit = dt.NewRow()

        grossprofit("GLacc") = "Gross Profit"
        grossprofit("accdesc") = ""
        ' Always added, even when every section above is empty. For example, revenue 1000,
        ' adjustments 50 and cost of sales 640 give 310.
        grossprofit("ydr") = (ydrss - ydradj - stock_total_dec)

        For mo = 0 To Val(cboMonthNo) - 1
            ' The Double loop index is converted to an integer array index. Since it only takes
            ' whole values, each period reads its own slot.
            grossprofit(mo.ToString()) = balss(mo) - adjss(mo) - stock_ss(mo)
        Next
        dt.Rows.Add(grossprofit)

        ' A header row carries only the GLacc label. The same variable is reused for later headers
        ' because each NewRow call creates a separate row.
        Dim inr As DataRow
        inr = dt.NewRow()

        inr("GLacc") = "Other Incomes"

        dt.Rows.Add(inr)

        Dim oitable As DataTable
        Dim oir As DataRow
        Dim ol_oir As DataRow
        Dim oiss() As Double
        Dim other_income_total As Double = 0
        oitable = getOtherIncomeTotal(ToDate, cboFormat, cboMonthNo)

        ReDim oiss(Val(cboMonthNo))

        For io As Integer = 0 To oitable.Rows.Count - 1
            ' A zero-ydr account is dropped entirely, including its period balances. A nonzero
            ' balance in some period is lost from oiss and from the totals when the ydr is zero.
            ' The same skip applies in every section below.
            If oitable.Rows(io)("ydr") = 0 Then
                Continue For
            End If

            oir = dt.NewRow()

            other_income_total += oitable.Rows(io)("ydr")

            For ioo As Double = 0 To Val(cboMonthNo) - 1
                oiss(ioo) += oitable.Rows(io)("bal" + ioo.ToString())
            Next

            oir("GLacc") = oitable.Rows(io)("GLacc")
            oir("accdesc") = oitable.Rows(io)("accdesc")
            oir("ydr") = oitable.Rows(io)("ydr")

            For ioo = 0 To Val(cboMonthNo) - 1
                oir(ioo.ToString()) = oitable.Rows(io)("bal" + ioo.ToString())
            Next
            dt.Rows.Add(oir)
        Next

        ' The subtotal row has a blank label. It is added whenever the getter returned rows, so it
        ' shows zeros if every row was skipped.
        If oitable.Rows.Count > 0 Then
            ol_oir = dt.NewRow()
            ol_oir("GLacc") = ""
            ol_oir("accdesc") = ""
            ol_oir("ydr") = other_income_total.ToString()

            For iiod = 0 To Val(cboMonthNo) - 1
                ol_oir(iiod.ToString()) = oiss(iiod)
            Next

            dt.Rows.Add(ol_oir)

        End If


        inr = dt.NewRow()
        inr("GLacc") = "Expenses"
        dt.Rows.Add(inr)


        Dim oetable As DataTable
        Dim oer As DataRow
        Dim ol_oer As DataRow
        Dim oess() As Double
        Dim other_expenses_total As Double = 0
        oetable = getOtherExpensesTotal(ToDate, cboFormat, cboMonthNo)

        ' Each expense group keeps its own per-period array, so Net Income can subtract each group
        ' by period.
        ReDim oess(Val(cboMonthNo))

        For ox As Integer = 0 To oetable.Rows.Count - 1
            If oetable.Rows(ox)("ydr") = 0 Then
                Continue For
            End If

            oer = dt.NewRow()

            other_expenses_total += oetable.Rows(ox)("ydr")

            For ooxx As Double = 0 To Val(cboMonthNo) - 1
                oess(ooxx) += oetable.Rows(ox)("bal" + ooxx.ToString())
            Next

            oer("GLacc") = oetable.Rows(ox)("GLacc")
            oer("accdesc") = oetable.Rows(ox)("accdesc")
            oer("ydr") = oetable.Rows(ox)("ydr")

            For ooxx = 0 To Val(cboMonthNo) - 1
                oer(ooxx.ToString()) = oetable.Rows(ox)("bal" + ooxx.ToString())
            Next
            dt.Rows.Add(oer)
        Next

        If oetable.Rows.Count > 0 Then
            ol_oer = dt.NewRow()
            ol_oer("GLacc") = ""
            ol_oer("accdesc") = ""
            ol_oer("ydr") = other_expenses_total.ToString()

            For iodc = 0 To Val(cboMonthNo) - 1
                ol_oer(iodc.ToString()) = oess(iodc)
            Next

            dt.Rows.Add(ol_oer)

        End If


        inr = dt.NewRow()
        inr("GLacc") = "Fixed Overhead"
        dt.Rows.Add(inr)


        Dim fixovttable As DataTable
        Dim fixovtr As DataRow
        Dim ol_fixovtr As DataRow
        Dim fixovtss() As Double
        Dim fixovttable_total As Double = 0
        fixovttable = getFixedOverheadTotal(ToDate, cboFormat, cboMonthNo)

        ' Fixed overhead follows the same copy, skip and subtotal pattern as the sections above.
        ReDim fixovtss(Val(cboMonthNo))

        For ivt As Integer = 0 To fixovttable.Rows.Count - 1
            If fixovttable.Rows(ivt)("ydr") = 0 Then
                Continue For
            End If

            fixovtr = dt.NewRow()

            fixovttable_total += fixovttable.Rows(ivt)("ydr")

            For fivt As Double = 0 To Val(cboMonthNo) - 1
                fixovtss(fivt) += fixovttable.Rows(ivt)("bal" + fivt.ToString())
            Next

            fixovtr("GLacc") = fixovttable.Rows(ivt)("GLacc")
            fixovtr("accdesc") = fixovttable.Rows(ivt)("accdesc")
            fixovtr("ydr") = fixovttable.Rows(ivt)("ydr")

            For fivt = 0 To Val(cboMonthNo) - 1
                fixovtr(fivt.ToString()) = fixovttable.Rows(ivt)("bal" + fivt.ToString())
            Next
            dt.Rows.Add(fixovtr)
        Next

        If fixovttable.Rows.Count > 0 Then
            ol_fixovtr = dt.NewRow()
            ol_fixovtr("GLacc") = ""
            ol_fixovtr("accdesc") = ""
            ol_fixovtr("ydr") = fixovttable_total.ToString()

            For fii As Double = 0 To Val(cboMonthNo) - 1
                ol_fixovtr(fii.ToString()) = fixovtss(fii)
            Next

            dt.Rows.Add(ol_fixovtr)

        End If


        inr = dt.NewRow()
        inr("GLacc") = "General & Admin Expenses"
        dt.Rows.Add(inr)


        Dim geadtable As DataTable
        Dim geadr As DataRow
        Dim ol_geadr As DataRow
        Dim geadss() As Double
        Dim general_admin_expenses_total As Double = 0
        geadtable = getGeneralAdminExpensesTotal(ToDate, cboFormat, cboMonthNo)

        ' General and admin totals are subtracted in both net income rows.
        ReDim geadss(Val(cboMonthNo))

        For ix As Integer = 0 To geadtable.Rows.Count - 1
            If geadtable.Rows(ix)("ydr") = 0 Then
                Continue For
            End If

            geadr = dt.NewRow()

            general_admin_expenses_total += geadtable.Rows(ix)("ydr")

            For oioo As Double = 0 To Val(cboMonthNo) - 1
                geadss(oioo) += geadtable.Rows(ix)("bal" + oioo.ToString())
            Next


            geadr("GLacc") = geadtable.Rows(ix)("GLacc")
            geadr("accdesc") = geadtable.Rows(ix)("accdesc")
            geadr("ydr") = geadtable.Rows(ix)("ydr")

            For oioo = 0 To Val(cboMonthNo) - 1
                geadr(oioo.ToString()) = geadtable.Rows(ix)("bal" + oioo.ToString())
            Next
            dt.Rows.Add(geadr)
        Next

        If geadtable.Rows.Count > 0 Then
            ol_geadr = dt.NewRow()
            ol_geadr("GLacc") = ""
            ol_geadr("accdesc") = ""
            ol_geadr("ydr") = general_admin_expenses_total.ToString()

            For io As Integer = 0 To Val(cboMonthNo) - 1
                ol_geadr(io.ToString()) = geadss(io)
            Next

            dt.Rows.Add(ol_geadr)
        End If


        Dim selldisr As DataRow
        selldisr = dt.NewRow()

        selldisr("GLacc") = "Selling & Distribution Expenses"

        dt.Rows.Add(selldisr)


        Dim seldistable As DataTable
        Dim seldisr As DataRow
        Dim ol_seldisr As DataRow
        Dim adss() As Double
        Dim sales_total As Double = 0
        seldistable = getSalesDistriTotal(ToDate, cboFormat, cboMonthNo)

        ' Despite the names adss and sales_total, these hold the selling and distribution figures
        ' that Net Income subtracts.
        ReDim adss(Val(cboMonthNo))

        For x As Integer = 0 To seldistable.Rows.Count - 1
            If seldistable.Rows(x)("ydr") = 0 Then
                Continue For
            End If

            seldisr = dt.NewRow()

            sales_total += seldistable.Rows(x)("ydr")

            For oio As Double = 0 To Val(cboMonthNo) - 1
                adss(oio) += seldistable.Rows(x)("bal" + oio.ToString())
            Next


            seldisr("GLacc") = seldistable.Rows(x)("GLacc")
            seldisr("accdesc") = seldistable.Rows(x)("accdesc")
            seldisr("ydr") = seldistable.Rows(x)("ydr")

            For oio = 0 To Val(cboMonthNo) - 1
                seldisr(oio.ToString()) = seldistable.Rows(x)("bal" + oio.ToString())
            Next
            dt.Rows.Add(seldisr)
        Next

        If seldistable.Rows.Count > 0 Then
            ol_seldisr = dt.NewRow()
            ol_seldisr("GLacc") = ""
            ol_seldisr("accdesc") = ""
            ol_seldisr("ydr") = sales_total.ToString()

            For io As Integer = 0 To Val(cboMonthNo) - 1
                ol_seldisr(io.ToString()) = adss(io)
            Next

            dt.Rows.Add(ol_seldisr)
        End If


        Dim finr As DataRow
        finr = dt.NewRow()

        finr("GLacc") = "Financial Expenses"

        dt.Rows.Add(finr)


        Dim findataTable As DataTable
        Dim fr As DataRow
        Dim ol_fr As DataRow
        Dim finss() As Double
        Dim finance_total As Double = 0
        findataTable = getFinanceTotal(ToDate, cboFormat, cboMonthNo)

        ' Finance totals are the last expense group subtracted before Net Income.
        ReDim finss(Val(cboMonthNo))

        For m = 0 To findataTable.Rows.Count - 1
            If findataTable.Rows(m)("ydr") = 0 Then
                Continue For
            End If

            fr = dt.NewRow()

            finance_total += findataTable.Rows(m)("ydr")

            For mz As Double = 0 To Val(cboMonthNo) - 1
                finss(mz) += findataTable.Rows(m)("bal" + mz.ToString())
            Next

            fr("GLacc") = findataTable.Rows(m)("GLacc")
            fr("accdesc") = findataTable.Rows(m)("accdesc")
            fr("ydr") = findataTable.Rows(m)("ydr")

            For mz = 0 To Val(cboMonthNo) - 1
                fr(mz.ToString()) = findataTable.Rows(m)("bal" + mz.ToString())
            Next
            dt.Rows.Add(fr)
        Next

        If findataTable.Rows.Count > 0 Then
            ol_fr = dt.NewRow()
            ol_fr("GLacc") = ""
            ol_fr("accdesc") = ""
            ol_fr("ydr") = finance_total.ToString()

            For n = 0 To Val(cboMonthNo) - 1
                ol_fr(n.ToString()) = finss(n)
            Next

            dt.Rows.Add(ol_fr)
        End If

        Dim nisr As DataRow
        nisr = dt.NewRow()

        nisr("GLacc") = "Net Income"
        nisr("accdesc") = ""
        ' Net Income is revenue minus adjustments plus other income, minus cost of sales and every
        ' expense group. Tax and appropriation are excluded because they come after this row. For
        ' example, 1000 − 50 + 20 − 640 − 100 gives 230.
        nisr("ydr") = ydrss - ydradj + other_income_total - fixovttable_total - general_admin_expenses_total - sales_total - finance_total - stock_total_dec - other_expenses_total

        For p = 0 To Val(cboMonthNo) - 1
            ' Uses the same formula period by period, from the arrays filled above.
            nisr(p.ToString()) = balss(p) - adjss(p) + oiss(p) - fixovtss(p) - geadss(p) - adss(p) - finss(p) - stock_ss(p) - oess(p)
        Next

        dt.Rows.Add(nisr)


        Dim taxr As DataRow
        taxr = dt.NewRow()

        taxr("GLacc") = "Taxation"
        dt.Rows.Add(taxr)

        Dim taxtable As DataTable
        Dim tr As DataRow
        Dim l_tr As DataRow
        Dim taxss() As Double
        Dim tax_total As Double = 0
        taxtable = getTaxTotal(ToDate, cboFormat, cboMonthNo)

        ' Tax totals are not part of Net Income. They are subtracted only in the final row.
        ReDim taxss(Val(cboMonthNo))

        For tax = 0 To taxtable.Rows.Count - 1
            If taxtable.Rows(tax)("ydr") = 0 Then
                Continue For
            End If

            tr = dt.NewRow()

            tax_total += taxtable.Rows(tax)("ydr")

            For ot As Double = 0 To Val(cboMonthNo) - 1
                taxss(ot) += taxtable.Rows(tax)("bal" + ot.ToString())
            Next

            tr("GLacc") = taxtable.Rows(tax)("GLacc")
            tr("accdesc") = taxtable.Rows(tax)("accdesc")
            tr("ydr") = taxtable.Rows(tax)("ydr")

            For ot = 0 To Val(cboMonthNo) - 1
                tr(ot.ToString()) = taxtable.Rows(tax)("bal" + ot.ToString())
            Next
            dt.Rows.Add(tr)
        Next

        If taxtable.Rows.Count > 0 Then
            l_tr = dt.NewRow()
            l_tr("GLacc") = ""
            l_tr("accdesc") = ""
            l_tr("ydr") = tax_total.ToString()

            For z = 0 To Val(cboMonthNo) - 1
                l_tr(z.ToString()) = taxss(z)
            Next

            dt.Rows.Add(l_tr)
        End If


        Dim innr As DataRow
        innr = dt.NewRow()

        innr("GLacc") = "Appropriation A/C"

        dt.Rows.Add(innr)

        Dim appdataTable As DataTable
        Dim ar As DataRow
        Dim l_ar As DataRow
        Dim appss() As Double
        Dim appropriation_total As Double = 0
        appdataTable = getAppropriationTotal(ToDate, cboFormat, cboMonthNo)

        ' Appropriation totals are subtracted only in the final row.
        ReDim appss(Val(cboMonthNo))

        For t = 0 To appdataTable.Rows.Count - 1
            If appdataTable.Rows(t)("ydr") = 0 Then
                Continue For
            End If

            ar = dt.NewRow()

            appropriation_total += appdataTable.Rows(t)("ydr")

            For k As Double = 0 To Val(cboMonthNo) - 1
                appss(k) += appdataTable.Rows(t)("bal" + k.ToString())
            Next

            ar("GLacc") = appdataTable.Rows(t)("GLacc")
            ar("accdesc") = appdataTable.Rows(t)("accdesc")
            ar("ydr") = appdataTable.Rows(t)("ydr")

            For k = 0 To Val(cboMonthNo) - 1
                ar(k.ToString()) = appdataTable.Rows(t)("bal" + k.ToString())
            Next


            dt.Rows.Add(ar)

        Next

        If appdataTable.Rows.Count > 0 Then
            l_ar = dt.NewRow()
            l_ar("GLacc") = ""
            l_ar("accdesc") = ""
            l_ar("ydr") = appropriation_total.ToString()

            For z = 0 To Val(cboMonthNo) - 1
                l_ar(z.ToString()) = appss(z)
            Next

            dt.Rows.Add(l_ar)
        End If


        Dim yr As DataRow
        yr = dt.NewRow()

        yr("GLacc") = "Net Income After Appropriation"
        yr("accdesc") = ""
        ' Equals the Net Income figure minus appropriation and tax. With Net Income 230, tax 40
        ' and appropriation 10, the result is 180.
        yr("ydr") = ydrss - ydradj + other_income_total - fixovttable_total - general_admin_expenses_total - sales_total - finance_total - stock_total_dec - other_expenses_total - appropriation_total - tax_total

        For oio = 0 To Val(cboMonthNo) - 1
            ' Repeats the Net Income terms per period and then subtracts appss and taxss, so all
            ' eleven arrays must be sized for the same period count.
            yr(oio.ToString()) = balss(oio) - adjss(oio) + oiss(oio) - fixovtss(oio) - geadss(oio) - adss(oio) - finss(oio) - stock_ss(oio) - oess(oio) - appss(oio) - taxss(oio)
        Next

        dt.Rows.Add(yr)

        ' The caller receives rows in section order, with headers, blank spacer rows and subtotals
        ' mixed in among the account rows.
        Return dt

    End Function

End Class
