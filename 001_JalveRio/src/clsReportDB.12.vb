' Builds an inventory report as a DataTable with one column per compared year or month, filled
' from several report queries. Rows run in sections: inventory account rows and their total,
' opening and closing stock rows matched to columns by fiscal month, an adjusted stock total,
' cost-of-sales rows and their total, and a final gross row that combines all three sets of
' per-column totals. A second function returns the stock value stored for the first day of the
' month before a given date, or zero when no row exists.
Imports JalveRio.modGlobals
Partial Public Class clsReportDB
    Public Function inventories(ToDate As Date, cboFormat As String, cboMonthNo As String) As DataTable
        Dim inventory_total As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("GLacc")
        dt.Columns.Add("accdesc")
        dt.Columns.Add("ydr")
        dt.Columns("ydr").Caption = "YTD"
        Dim ytd As Double
        Dim open_stock_value_ytd As Double
        Dim inventory_total_ytd As Double
        ' The loop is inclusive, so a month count of "2" adds period columns "0", "1" and "2";
        ' later rows address these columns by i.ToString, and each caption holds the year or month
        ' name that is i years or months before ToDate.
        For i = 0 To Val(cboMonthNo)
            If cboFormat = "Compare Year" Then
                Dim yr As String = ToDate.AddYears(i * -1).Year
                Dim d As DataColumn = dt.Columns.Add(i.ToString)
                d.Caption = yr
            ElseIf cboFormat = "Compare Month" Then
                Dim mth As String = ToDate.AddMonths(i * -1).ToString("MMM")
                Dim d As DataColumn = dt.Columns.Add(i.ToString)
                d.Caption = mth
            End If
        Next
        dt.Columns.Add("Action")

        Dim dr As DataRow = dt.NewRow
        dr("GLacc") = "Inventories"
        dt.Rows.Add(dr)
        inventory_total = getAccInventoryTotal(ToDate, cboFormat, Val(cboMonthNo))
        ' The bound is Val(cboMonthNo), so the array has n+1 slots, one for each period column;
        ' the source rows must supply matching columns "bal0" to "baln".
        Dim total_monthly(Val(cboMonthNo)) As Double
        For row = 0 To inventory_total.Rows.Count - 1
            Dim dr_total As DataRow = dt.NewRow
            ' Each account row adds its YTD figure and each of its period balances into running
            ' totals that feed both the "Total Inventories" row and the final gross row.
            inventory_total_ytd += inventory_total.Rows(row)("ydr")
            For i = 0 To Val(cboMonthNo)
                total_monthly(i) += inventory_total.Rows(row)("bal" & i.ToString)
            Next
            dr_total("GLacc") = inventory_total.Rows(row)("GLacc")
            dr_total("accdesc") = inventory_total.Rows(row)("accdesc")
            dr_total("ydr") = inventory_total.Rows(row)("ydr")

            For i = 0 To Val(cboMonthNo)
                dr_total(i.ToString) = inventory_total.Rows(row)("bal" & i.ToString)
            Next
            dt.Rows.Add(dr_total)
        Next
        ' The total row and its blank spacer are added only when inventory accounts were returned;
        ' the running totals stay zero otherwise.
        If inventory_total.Rows.Count > 0 Then
            Dim total_row As DataRow = dt.NewRow
            total_row("GLacc") = "Total Inventories"
            total_row("accdesc") = ""
            total_row("ydr") = inventory_total_ytd.ToString
            For i = 0 To Val(cboMonthNo)
                total_row(i.ToString) = total_monthly(i)
            Next
            dt.Rows.Add(total_row)
            Dim blank_row As DataRow = dt.NewRow
            dt.Rows.Add(blank_row)
        End If
        ' getStock returns opening values, closing values and fiscal months, read here as lists
        ' indexed by the same position m.
        Dim s_open As stock_array = getStock(ToDate, cboFormat, cboMonthNo)

        Dim open_stock_value As List(Of Double) = s_open.open_stock_value
        Dim close_stock_value As List(Of Double) = s_open.close_stock_value
        Dim monthly_total(Val(cboMonthNo)) As Double
        Dim close_stock_monthly_total(Val(cboMonthNo)) As Double
        ' Both stock lists must be present, or the opening, closing and adjusted stock figures all
        ' stay zero.
        If Not open_stock_value Is Nothing And Not close_stock_value Is Nothing Then

            For i = 0 To CInt(cboMonthNo)

                ' Column i targets the calendar month i months before ToDate; each entry m whose
                ' fiscal month matches adds its opening value into that column's adjusted total.
                ' For example, if ToDate falls in month 5 and n is 2, columns 0, 1 and 2 target
                ' months 5, 4 and 3.
                Dim fiscal_month As Integer = ToDate.AddMonths(i * -1).Month
                If open_stock_value.Count >= i + 1 Then
                    For m = 0 To CInt(cboMonthNo)
                        If open_stock_value.Count >= m + 1 Then
                            If s_open.fiscal_month(m) = fiscal_month Then
                                close_stock_monthly_total(i) += s_open.open_stock_value(m)
                            End If
                        End If
                    Next
                End If


            Next
            ytd += open_stock_value_ytd
            If Not s_open Is Nothing Then
                ' Each period cell takes the opening value of the last matching entry; columns
                ' with no matching fiscal month are left empty.
                Dim s_open_row As DataRow = dt.NewRow
                s_open_row("GLacc") = s_open.open_stock_glacc
                s_open_row("accdesc") = s_open.open_stock_accdesc
                s_open_row("ydr") = open_stock_value_ytd.ToString
                For i = 0 To Val(cboMonthNo)
                    Dim fiscal_month As Integer = ToDate.AddMonths(i * -1).Month
                    If Not open_stock_value Is Nothing Then
                        If open_stock_value.Count < i + 1 Then
                            Continue For
                        End If
                        For m = 0 To CInt(cboMonthNo)
                            If open_stock_value.Count >= m + 1 Then
                                If s_open.fiscal_month(m) = fiscal_month Then
                                    s_open_row(i.ToString) = s_open.open_stock_value(m)
                                End If
                            End If
                        Next
                    End If


                Next

                dt.Rows.Add(s_open_row)
            End If
        End If
        ' These accumulators are cleared so the closing-stock section and the cost-of-sales YTD
        ' start again from zero.
        open_stock_value_ytd = 0
        ytd = 0
        If Not open_stock_value Is Nothing And Not close_stock_value Is Nothing Then
            For i = 0 To Val(cboMonthNo)
                ' Closing stock for column i is looked up one month later than the column's own
                ' month. With ToDate in month 5, column 0 matches the entry for month 6, and that
                ' entry's closing value is added to the same adjusted total as the opening value.
                Dim open_month As Integer = ToDate.AddMonths((i * -1) + 1).Month
                If close_stock_value.Count < i + 1 Then
                    Continue For
                End If
                For m = 0 To CInt(cboMonthNo)
                    If open_stock_value.Count >= m + 1 Then
                        If s_open.fiscal_month(m) = open_month Then
                            close_stock_monthly_total(i) += s_open.close_stock_value(m)
                        End If
                    End If
                Next

            Next
            ytd += open_stock_value_ytd
            If Not s_open Is Nothing Then
                Dim s_open_row As DataRow = dt.NewRow
                s_open_row("GLacc") = s_open.close_stock_glacc
                s_open_row("accdesc") = s_open.close_stock_accdesc
                s_open_row("ydr") = open_stock_value_ytd.ToString
                For i = 0 To Val(cboMonthNo)
                    Dim fiscal_month As Integer = ToDate.AddMonths((i * -1) + 1).Month
                    If Not close_stock_value Is Nothing Then
                        If close_stock_value.Count < i + 1 Then
                            Continue For
                        End If
                        For m = 0 To CInt(cboMonthNo)
                            If close_stock_value.Count >= m + 1 Then
                                If s_open.fiscal_month(m) = fiscal_month Then
                                    s_open_row(i.ToString) = s_open.close_stock_value(m)
                                End If
                            End If
                        Next
                    End If
                Next


                dt.Rows.Add(s_open_row)
            End If
        End If

        ' Each period cell of the adjusted row is the opening plus closing amount built up in
        ' close_stock_monthly_total.
        Dim total_adjusted_inventory As DataRow = dt.NewRow
        total_adjusted_inventory("GLacc") = "Total Adjusted Inventories"
        total_adjusted_inventory("accdesc") = ""
        total_adjusted_inventory("ydr") = ytd.ToString
        For i = 0 To Val(cboMonthNo)
            total_adjusted_inventory(i.ToString) = close_stock_monthly_total(i)
        Next
        dt.Rows.Add(total_adjusted_inventory)

        Dim empty_row As DataRow = dt.NewRow
        dt.Rows.Add(empty_row)

        ' An extra empty row sits before the "Sold" heading, below the spacer added just above.
        dr = dt.NewRow
        dt.Rows.Add(dr)
        dr = dt.NewRow
        dr("GLacc") = "Sold"
        dt.Rows.Add(dr)
        ' The cost-of-sales result is read the same way as the inventory result: one row per
        ' account, with "ydr" and "bal0" to "baln" columns.
        Dim cog_total As DataTable = getCOGTotal(ToDate, cboFormat, CInt(cboMonthNo))
        For row = 0 To cog_total.Rows.Count - 1
            Dim dr_total As DataRow = dt.NewRow
            ytd += cog_total.Rows(row)("ydr")
            For i = 0 To Val(cboMonthNo)
                monthly_total(i) += cog_total.Rows(row)("bal" & i.ToString)
            Next
            dr_total("GLacc") = cog_total.Rows(row)("GLacc")
            dr_total("accdesc") = cog_total.Rows(row)("accdesc")
            dr_total("ydr") = cog_total.Rows(row)("ydr")

            For i = 0 To Val(cboMonthNo)
                dr_total(i.ToString) = cog_total.Rows(row)("bal" & i.ToString)
            Next
            dt.Rows.Add(dr_total)
        Next
        ' The YTD total here is ytd, which gathered each cost-of-sales row's YTD figure after the
        ' reset above.
        If cog_total.Rows.Count > 0 Then
            Dim total_row As DataRow = dt.NewRow
            total_row("GLacc") = "Total Cost of Sales"
            total_row("accdesc") = ""
            total_row("ydr") = ytd.ToString
            For i = 0 To Val(cboMonthNo)
                total_row(i.ToString) = monthly_total(i)
            Next
            dt.Rows.Add(total_row)
            Dim blank_row As DataRow = dt.NewRow
            dt.Rows.Add(blank_row)
        End If
        Dim gross_inventories As DataRow = dt.NewRow
        gross_inventories("GLacc") = "Gross Inventories"
        gross_inventories("accdesc") = ""
        ' Per column the gross value is the inventory total, minus cost of sales, plus adjusted
        ' stock. For example, 1000 - 400 + 250 gives 850.
        gross_inventories("ydr") = inventory_total_ytd - ytd
        For i = 0 To Val(cboMonthNo)
            gross_inventories(i.ToString) = total_monthly(i) - monthly_total(i) + close_stock_monthly_total(i)
        Next
        dt.Rows.Add(gross_inventories)

        Return dt


    End Function
    ''' <summary>
    ''' Looks up the stock_value row whose fiscal_date is the first day of the month before
    ''' firstday_dt, with the date written into the SQL text as yyyy-MM-01. It returns the first
    ''' row's value, or 0 when no row matches.
    ''' </summary>
    Public Function profit_n_loss_last_month_closing(firstday_dt As Date) As Double
        Dim closing_dt As String = firstday_dt.AddMonths(-1).ToString("yyyy-MM-01")
        Dim sql As String = "select stock_value from stock_value where fiscal_date = '" & closing_dt & "';"
        Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
        Dim dt As New DataTable
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            Return dt(0)("stock_value")
        Else
            Return 0
        End If
    End Function
End Class
