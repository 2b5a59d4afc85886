' Builds a printable summary report for a date range as one string of text lines mixed with
' "~~...~~" layout directives such as font, column size, alignment, line and header markers, with
' table rows separated by "|". The single function writes a header, then opens one SqlCommand
' connection and runs a fixed sequence of queries: item categories, per-receipt sales and tax,
' per-person totals, payment types overall and per person, coupons and vouchers, aging, bank
' charges and rounding. After each query it appends the formatted rows. The date strings and the
' terminal fragment tmp_filter are spliced into most queries, and the three parameters added once
' stay on the command throughout. Totals gathered in earlier sections feed the closing Summary
' block, so the sections must keep their order.
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter

    ''' <summary>
    ''' rpt_type controls which sections and labels appear: summarycat and summarycust add item
    ''' totals, and summarycat adds the Sales Totals block. taxCalculation "by Total Sales" switches
    ''' the tax columns to a quantity-weighted average rate. filterTerminalStr is raw SQL appended
    ''' to WHERE clauses. It must begin with " and " and keep the terminal value inside parentheses,
    ''' as in " and p.terminal_no in ('5')", because the label code reads the text between "(" and
    ''' ")".
    ''' </summary>
    Public Function prepareSummaryReportString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByVal taxCalculation As String, Optional ByVal filterTerminalStr As String = "") As String
        ' Both bounds use a 24-hour, year-first format and are embedded as SQL string literals.
        ' The filters compare with >= and <=, so rows stamped exactly at either bound are
        ' included.
        Dim str_dts As String = datefrom.ToString("yyyy-MM-dd HH:mm:ss")
        Dim str_dte As String = dateto.ToString("yyyy-MM-dd HH:mm:ss")
        Dim str_comp As String = ""
        Dim str As String = ""
        ' The tax registration line is built only when a number is configured. Otherwise str_comp
        ' stays empty and the header still gets its trailing newline.
        If WELSALIXAdmin3x.varGSTNo <> "" Then
            str_comp = WELSALIXAdmin3x.varTaxLabel & " :" & WELSALIXAdmin3x.varGSTNo
        End If
        Dim tmp_filter As String = filterTerminalStr
        Dim terminalStr As String = ""
        ' Four cases. "Current Terminal Only" with no caller filter adds this terminal's own
        ' clause and label. That setting with a caller filter keeps the caller's filter but labels
        ' the report with this terminal. A caller filter alone takes its label from the filter
        ' text. With neither, there is no terminal filter and the label is empty.
        If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" And filterTerminalStr = "" Then
            ' The terminal number is quoted as a string literal, so it is compared as text against
            ' p.terminal_no.
            tmp_filter = tmp_filter & " and p.terminal_no = '" & WELSALIXAdmin3x.varTerminalNo.ToString & "' "
            terminalStr = "Terminal: " & getTerminalName(WELSALIXAdmin3x.varTerminalNo.ToString)
        ElseIf WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" And filterTerminalStr <> "" Then
            terminalStr = "Terminal: " & getTerminalName(WELSALIXAdmin3x.varTerminalNo.ToString)
        ElseIf filterTerminalStr <> "" Then
            ' This takes the text between the first "(" and the first ")" and strips the single
            ' quotes. For " and p.terminal_no in ('5')" the substring is "'5'", which becomes "5"
            ' before the name lookup.
            terminalStr = "Terminal: " & getTerminalName(filterTerminalStr.Substring(filterTerminalStr.IndexOf("(") + 1, filterTerminalStr.IndexOf(")") - filterTerminalStr.IndexOf("(") - 1).Replace("'", ""))
            ' Replace works on non-overlapping pairs, so two spaces become one and three spaces
            ' become two.
            terminalStr = terminalStr.Replace("  ", " ")
        End If

        'prepare header
        If CStr(datefrom.ToString) <> "" And CStr(dateto.ToString) <> "" Then
            str = str & " " & vbNewLine
            ' The header block is bracketed by start and end markers, and the margins come from
            ' the 80mm printer settings.
            str = str & "~~header start~~" & vbNewLine
            str = str & "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbNewLine
            str = str & "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbNewLine
            ' Only a directive is emitted here; the image itself is not part of the string.
            If WELSALIXAdmin3x.varReportImageCustom = True Then
                str = str & "~~corporate report logo~~" & vbNewLine
            End If
            ' With custom headers on, each of the six configured lines is added only when it is
            ' non-empty, so unused slots leave no blank lines. Without custom headers, the single
            ' headeraddr value is used instead.
            If WELSALIXAdmin3x.varReportHeaderCustom = True Then
                Dim custfield As String = ""
                If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                    custfield = custfield & WELSALIXAdmin3x.varReportHeader1 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                    custfield = custfield & WELSALIXAdmin3x.varReportHeader2 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                    custfield = custfield & WELSALIXAdmin3x.varReportHeader3 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                    custfield = custfield & WELSALIXAdmin3x.varReportHeader4 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                    custfield = custfield & WELSALIXAdmin3x.varReportHeader5 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                    custfield = custfield & WELSALIXAdmin3x.varReportHeader6 & vbNewLine
                End If
                str = str & custfield & str_comp & vbNewLine
            Else
                str = str & welsalix3x.headeraddr & str_comp & vbNewLine
            End If

            ' A bare "~~column size~~" or "~~column size~~||" comes before single-column text,
            ' while "350|140|330" comes before the three-column pipe-separated rows that follow.
            str = str & "~~column size~~" & vbNewLine
            str = str & vbNewLine
            str = str & "~~font style~~bold~~font size~~10" & vbNewLine
            str = str & "Summary Report " & terminalStr & vbNewLine
            str = str & "~~font style~~default~~font size~~10" & vbNewLine
            str = str & "From " & str_dts & vbNewLine
            str = str & "To " & str_dte & vbNewLine
            str = str & "~~line~~" & vbNewLine
            str = str & "~~header end~~" & vbNewLine

        Else
            ' This return happens before the connection is opened, so nothing needs closing.
            Return str
        End If

        'single variable resue
        Dim itemuuid_prepaid_str As String
        Dim itemuuid_redeem_str As String
        Dim cmd As SqlCommand
        ' Every later query reuses this one command and its open connection. Each SqlDataReader
        ' therefore has to be closed before the next ExecuteReader, because a SqlClient connection
        ' allows one open reader at a time by default. The 600-second timeout applies to each of
        ' the large aggregate queries below.
        cmd = db.getCmd
        cmd.Connection.Open()
        cmd.CommandTimeout = 600

        ' The configured prepaid and redemption item ids are excluded from the item and receipt
        ' sales queries through the != comparisons on @prepaid_item and @redeem_item.
        itemuuid_prepaid_str = welsalix3x.getConfigPara("PREPAID_ITEM")
        itemuuid_redeem_str = welsalix3x.getConfigPara("REDEMPTION_ITEM")
        cmd.Parameters.Clear()
        ' If(x, "") replaces a Nothing result with an empty string, so both parameters always
        ' carry a value when bound.
        cmd.Parameters.AddWithValue("@prepaid_item", If(itemuuid_prepaid_str, ""))
        cmd.Parameters.AddWithValue("@redeem_item", If(itemuuid_redeem_str, ""))
        ' @personid is added once with an empty value, and each per-person loop overwrites it.
        ' Parameters.Clear runs only here, so all three parameters stay attached to every later
        ' command text, including texts that do not reference them.
        cmd.Parameters.AddWithValue("@personid", "")

        ''------------------Start Item Category---------------

        If rpt_type = rptType_selection.summarycat Or rpt_type = rptType_selection.summarycust Then
            str = str & "~~font style~~bold~~font size~~10" & vbNewLine
            str = str & "Item Sales Totals" & vbNewLine
            str = str & "~~line~~" & vbNewLine
            ' Widths and L|C|R alignment apply to the following name, quantity and amount rows.
            str = str & "~~column size~~350|140|330" & vbNewLine
            str = str & "~~alignDef~~L|C|R" & vbNewLine
            str = str & "~~font style~~bold~~font size~~8" & vbNewLine
            str = str & "Item Sales|QTY|AMOUNT " & vbNewLine
            str = str & "~~font style~~default" & vbNewLine

            ' One row comes back per (category, item). The sales figure is the line value
            ' qty*(price - discount/qty) minus that line's share of the receipt's discount, coupon
            ' and third-party voucher, where the share is line value / ttlitemsales. For example,
            ' qty 2, price 10 and discount 2 give a line value of 18; with ttlitemsales 90 and a
            ' receipt discount of 9 the share is 1.8, leaving 16.2. Inclusive Amount then
            ' subtracts tax_amount per unit, and Inclusive Percentage at 10% with no service
            ' charge gives 16.2/1.1 ≈ 14.72727. ORDER BY category keeps same-category rows
            ' adjacent for the loop below.
            cmd.CommandText = "SELECT  ic.categoryuuid, coalesce(CASE " _
                        & "WHEN max(ext.tax_type) = 'Inclusive Amount' " _
                            & "THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount/posdtl.itemqty) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0	THEN 1	ELSE ttlitemsales END)  * ppay.discount) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) - ext.tax_amount* posdtl.itemqty) AS DEC(12, 5)) " _
                        & "WHEN (max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent') and max(ext.tax_amount) > '0' " _
                            & "THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) / (1 + ext.tax_amount / 100)/( 1 + ppay.s_charge_amount / 100 )) AS DEC(12, 5)) " _
                        & "ELSE " _
                            & "Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end))-  (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )  ) AS DEC(12, 5)) " _
                        & "END, 0) AS sales," _
                        & "(Sum(posdtl.itemqty)) AS qtySold " _
                        & ",Max(ic.category) as category " _
                        & "FROM pos p " _
                        & "LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid " _
                        & "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " _
                        & "LEFT JOIN inventoryitem i ON posdtl.itemuuid = i.itemuuid " _
                        & "LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid " _
                        & "LEFT JOIN itemcategory ic ON ic.categoryuuid = i.categoryuuid " _
                        & "LEFT JOIN admin On p.personid = admin.admin_id " _
                        & "left join pos_total_sales_temp z on z.zposuuid = p.posuuid " _
                        & "WHERE p.transdate >= '" & str_dts & "' and p.transdate <='" & str_dte & "' AND ( p.void = 0 OR p.void IS NULL  OR p.void = '') and posdtl.itemuuid != @prepaid_item and posdtl.itemuuid != @redeem_item " & tmp_filter & "  " _
                        & "GROUP BY ic.categoryuuid, posdtl.itemuuid " _
                        & "ORDER BY category"
            Dim rdr As SqlDataReader = cmd.ExecuteReader

            ' ttlQtyCate and ttlAmountCate are grand totals over every row. The current_*
            ' variables hold the category being merged, and no_category counts the printed groups.
            Dim ttlQtyCate As Integer = 0
            Dim ttlAmountCate As Double = 0
            Dim current_category As String
            Dim current_category_qty As Integer
            Dim current_category_amount As Double
            Dim tmp_category As String
            Dim tmp_qtySold As String
            Dim tmp_sales As String
            Dim tmp_firstRec As Boolean = True
            Dim no_category As Integer = 0

            current_category = ""
            current_category_qty = 0
            current_category_amount = 0
            ' The rows are one per item, so consecutive rows with the same category are merged.
            ' For example, (Drinks,2,5.00), (Drinks,1,3.00), (Food,4,20.00) prints "Drinks|3|8.00"
            ' when Food arrives, and Food is printed after the loop.
            While rdr.Read
                tmp_category = rdr.Item("category").ToString
                tmp_qtySold = rdr.Item("qtySold").ToString
                tmp_sales = rdr.Item("sales").ToString

                ' An empty current_category means no group has started yet. A row whose category
                ' text is empty, such as a NULL from the left join, leaves that state unchanged,
                ' so its quantity and amount are added into the next non-empty category's line.
                If current_category = "" Then
                    current_category = tmp_category
                    current_category_qty = current_category_qty + Val(tmp_qtySold)
                    current_category_amount = current_category_amount + Val(tmp_sales)
                ElseIf tmp_category = current_category Then
                    current_category_qty = current_category_qty + Val(tmp_qtySold)
                    current_category_amount = current_category_amount + Val(tmp_sales)
                Else
                    ' The finished group is flushed before the new one starts. Each group flushed
                    ' here is counted without further checks.
                    str = str & current_category & "|" & current_category_qty.ToString & "|" & current_category_amount.ToString("0.00") & vbNewLine
                    no_category = no_category + 1
                    current_category = tmp_category
                    current_category_qty = Val(tmp_qtySold)
                    current_category_amount = Val(tmp_sales)
                End If

                ' A String is added to the Integer and Double totals, which relies on VB's
                ' implicit string-to-number conversion. These totals include rows from every
                ' category, empty ones too.
                ttlQtyCate = ttlQtyCate + tmp_qtySold
                ttlAmountCate = ttlAmountCate + tmp_sales
            End While
            ' The last group is flushed after the loop. With no rows at all this prints "|0|0.00".
            str = str & current_category & "|" & current_category_qty.ToString & "|" & current_category_amount.ToString("0.00") & vbNewLine

            ' The last group is counted only when it has a name and a non-zero quantity, so an
            ' empty result keeps the count at 0.
            If current_category_qty <> 0 And current_category <> "" Then
                no_category = no_category + 1
            End If

            rdr.Close()

            str = str & "~~font style~~bold~~font size~~8" & vbNewLine
            str = str & "~~dashline~~" & vbNewLine
            ' Only the footer label differs between the two report types; the figures are the
            ' same.
            If rpt_type = rptType_selection.summarycat Then
                str = str & "All Item Categories (" & no_category & " category(ies) )|" & ttlQtyCate.ToString & "|" & ttlAmountCate.ToString("0.00") & vbNewLine
            ElseIf rpt_type = rptType_selection.summarycust Then
                str = str & "All Item Sales (" & no_category & " category(ies) )|" & ttlQtyCate.ToString & "|" & ttlAmountCate.ToString("0.00") & vbNewLine
            End If
        End If

        ''------------------Start Tax Summary etc---------------
        Dim str_total As String = ""
        ' These totals are filled from the per-receipt query. ttlTaxItem sums receipt sales,
        ' ttlTaxAmount sums tax, ttlItemSCharge sums service charge, totalTaxItem sums noReceipt,
        ' and ttlchargesAmount sums item quantity, which stays 0 unless the mode is "by Total
        ' Sales".
        Dim ttlchargesAmount As Double = 0
        Dim ttlTaxAmount As Double = 0
        Dim ttlTaxItem As Double = 0    ' all items values
        Dim ttlItemSCharge As Double = 0
        Dim totalTaxItem As Integer = 0

        Dim sql_txByTotalSale As String
        Dim sql_txByTaxRate As String
        ' The default fragments compute tax per detail line. Inclusive Amount gives
        ' qty*tax_amount. Inclusive Percentage gives net*(1-1/(1+r/100)), so net 110 at 10% gives
        ' 10. Percentage gives net*(1+s_charge/100)*(r/100), so net 100 with a 10% charge and 7%
        ' tax gives 7.7. Any other type gives 0.
        sql_txByTotalSale = " Cast(Sum(overall.taxed_amount) AS DEC(12, 2)) AS taxed_amount ,"
        sql_txByTaxRate = "CASE " _
                                 & "WHEN max(ext.tax_type) = 'Inclusive Amount'	" _
                                    & "THEN Cast(Sum(posdtl.itemqty * (ext.tax_amount)) AS DEC(12, 5)) " _
                                 & "WHEN (max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent') and max(ext.tax_amount) > '0'	" _
                                    & "THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) )  * (1 - (1 / (1 + ext.tax_amount / 100)))) AS DEC(12, 5)) " _
                                 & "WHEN max(ext.tax_type) = 'Percentage' THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) * (1 + s_charge_amount / 100) * (ext.tax_amount / 100)) AS DEC(12, 5)) " _
                                 & "ELSE " _
                                    & "0 END AS taxed_amount, "
        ' "by Total Sales" swaps both fragments. Per line they yield qty and qty*tax_amount, and
        ' per receipt their sums as qty and tax_value. These are turned into an average rate
        ' later.
        If taxCalculation = "by Total Sales" Then
            sql_txByTotalSale = " sum(tax_value) as tax_value, sum(qty) as qty ,"
            sql_txByTaxRate = "  sum(posdtl.itemqty) as qty , sum(posdtl.itemqty * ext.tax_amount) as tax_value ,"
        End If

        ' str_total is a per-receipt outer query over "overall", an inner query grouped per detail
        ' line. The inner part computes net sales with the same allocation as the category query,
        ' the chosen tax fragment, and the service charge. That charge is net*s_charge/100 for
        ' Percentage, for an empty type with a positive charge, or for a 0% inclusive rate. For a
        ' positive inclusive rate it is net/(1+r/100)/(1+s/100)*s/100, so 121 at 10% tax and 10%
        ' charge gives 10. The text ends after tmp_filter with no GROUP BY, so callers can append
        ' a person clause first.
        str_total = "SELECT Max(p.transdate) AS transdate ," _
                     & "max(p.transno) AS transno ," _
                     & "max(p.posuuid) AS posuuid, Cast(Sum(overall.discount) AS DEC(12, 2)) AS discount ,Cast(Sum(overall.sales) AS DEC(12, 2)) AS sales , Count(p.posuuid) as noReceipt," _
                     & sql_txByTotalSale _
                     & "Cast(Sum(overall.s_charged_amount) AS DEC(12, 2)) AS s_charged_amount FROM pos p, ( " _
                        & "SELECT Max(p.posuuid) AS posuuid ,Cast(Sum(posdtl.discount) AS DEC(12, 5)) AS discount, " _
                        & "CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount/case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0	THEN 1	ELSE ttlitemsales END)  * ppay.discount) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) - ext.tax_amount* posdtl.itemqty) AS DEC(12, 5)) " _
                              & "WHEN (max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent') and max(ext.tax_amount) > '0' THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) / (1 + ext.tax_amount / 100)/( 1 + ppay.s_charge_amount / 100 )) AS DEC(12, 5)) ELSE Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end))-  (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )  ) AS DEC(12, 5)) END AS sales," _
                              & sql_txByTaxRate _
                              & " Max(ppay.otax_amount) AS otax_amount ,Max(ppay.s_charge_type) AS s_charge_type ,Max(ppay.s_charge_amount) AS s_charge_amount, " _
                              & "CASE WHEN max(ext.tax_type) = 'Percentage' or (max(ext.tax_type)='' and max(ppay.s_charge_amount) >0) or ((max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent') AND max(ext.tax_amount) = '0') THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) )  * (ppay.s_charge_amount / 100)) AS DEC(12, 5)) WHEN (max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent') and max(ext.tax_amount) > '0' THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE  WHEN ttlitemsales = 0  THEN 1 ELSE ttlitemsales END ) * ppay.discount ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100) * (ppay.s_charge_amount / 100))   AS DEC(12, 5)) ELSE 0 END AS s_charged_amount " _
                               & "FROM pos p " _
                               & "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " _
                               & "LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid " _
                               & "LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid " _
                                & "left join pos_total_sales_temp z on z.zposuuid = p.posuuid " _
                                & "WHERE p.transdate >= '" & str_dts & "' and p.transdate <='" & str_dte & "'" _
                                & " AND ( p.void = 0 OR p.void IS NULL  OR p.void = '') and posdtl.itemuuid != @prepaid_item and posdtl.itemuuid != @redeem_item GROUP BY posdtl.posdetailuuid " _
                         & ") overall WHERE overall.posuuid = p.posuuid AND  p.transdate >= '" & str_dts & "' and p.transdate <='" & str_dte & "' AND ( p.void = 0 OR p.void IS NULL  OR p.void = '') " & tmp_filter & " "

        ' Across all persons, one row per receipt. Count(p.posuuid) in each group counts that
        ' receipt's matching detail-line rows from "overall".
        cmd.CommandText = str_total & " " & "GROUP BY p.posuuid "
        Dim rdr_txCal As SqlDataReader = cmd.ExecuteReader
        Dim tmp_noReceipt As String
        Dim tmp_taxItem2 As String
        Dim tmp_charges As String
        Dim tmp_salesAmt As String
        ' The column names read here must match the fragment chosen by taxCalculation. tax_value
        ' and qty exist only in "by Total Sales" mode, and taxed_amount only in the other mode.
        ' Val turns empty (NULL) values into 0.
        While rdr_txCal.Read
            tmp_noReceipt = rdr_txCal.Item("noReceipt").ToString
            tmp_salesAmt = rdr_txCal.Item("sales").ToString
            tmp_taxItem2 = If(taxCalculation = "by Total Sales", rdr_txCal.Item("tax_value").ToString, rdr_txCal.Item("taxed_amount").ToString)
            tmp_charges = rdr_txCal.Item("s_charged_amount").ToString
            Dim tmp_itemSold As String = If(taxCalculation = "by Total Sales", rdr_txCal.Item("qty").ToString, "0")

            totalTaxItem = totalTaxItem + Val(tmp_noReceipt)
            ttlTaxItem = ttlTaxItem + Val(tmp_salesAmt)
            ttlTaxAmount = ttlTaxAmount + Val(tmp_taxItem2)
            ttlItemSCharge = ttlItemSCharge + Val(tmp_charges)
            ttlchargesAmount = ttlchargesAmount + Val(tmp_itemSold)
        End While
        rdr_txCal.Close()

        ' The receipt count and sales line is shown only for summarycat.
        If rpt_type = rptType_selection.summarycat Then
            str = str & "~~column size~~||" & vbNewLine
            str = str & vbNewLine
            str = str & "~~font style~~bold~~font size~~10" & vbNewLine
            str = str & "Sales Totals" & vbNewLine
            str = str & "~~line~~" & vbNewLine
            str = str & "~~column size~~350|140|330" & vbNewLine
            str = str & "~~alignDef~~L|C|R" & vbNewLine
            str = str & "~~font style~~bold~~font size~~8" & vbNewLine
            str = str & "Sales|COUNT|AMOUNT " & vbNewLine
            str = str & "~~line~~" & vbNewLine
            str = str & "~~font style~~default~~font size~~8" & vbNewLine
            str = str & "Receipt Sales|" & totalTaxItem & "|" & ttlTaxItem.ToString("0.00") & vbNewLine
        End If

        ' This section header is shared by both report types; only its title text changes with
        ' rpt_type.
        str = str & "~~column size~~||" & vbNewLine
        str = str & vbNewLine
        str = str & "~~font style~~bold~~font size~~10" & vbNewLine
        str = str & "~~line~~" & vbNewLine
        If rpt_type = rptType_selection.summarycust Then
            str = str & "Item Quantity Sold By" & vbNewLine
        Else
            str = str & "Cashier Totals" & vbNewLine
        End If
        str = str & "~~line~~" & vbNewLine
        str = str & "~~column size~~350|140|330" & vbNewLine
        str = str & "~~alignDef~~L|C|R" & vbNewLine
        str = str & "~~font style~~bold~~font size~~8" & vbNewLine
        str = str & "ACTIVITY|COUNT|AMOUNT " & vbNewLine
        str = str & "~~font style~~default~~font size~~8" & vbNewLine

        ' tmp_list maps personid to usercode, one entry per distinct person under the same date,
        ' void and terminal filters used by the later per-person queries. The query groups by
        ' personid, so each key comes back once, and an empty key stands for receipts without a
        ' person. Both per-person loops walk this same list.
        Dim tmp_list As New Dictionary(Of String, String)
        cmd.CommandText = "Select max(a.usercode) as usercode,p.personid " & _
                    "From pos p " & _
                    "Left Join admin a On p.personid = a.admin_id " & _
                    "Where p.transdate >= '" & str_dts & "' And p.transdate <= '" & str_dte & "' " & _
                    "And(p.void = 0 Or p.void Is Null Or p.void = '') " & tmp_filter & _
                    " Group By p.personid ; "
        Dim rdr_cus As SqlDataReader = cmd.ExecuteReader
        While rdr_cus.Read
            ' usercode goes through ToString, so a person with no admin match gets an empty
            ' heading.
            tmp_list.Add(rdr_cus.Item("personid"), rdr_cus.Item("usercode").ToString)
        End While
        rdr_cus.Close()

        Dim ttl_Amount As Double = 0
        Dim tmp_Posuuid As Integer = 0
        Dim tmp_ttlAmount As Double = 0
        Dim tmp_otal_amount As Double = 0

        ' For each person this prints a heading, then reruns str_total restricted to that person.
        ' It then sums that person's payment history and their prepaid and redeem values for the
        ' "Pos Finalised" line.
        For Each pair As KeyValuePair(Of String, String) In tmp_list
            str = str & "~~column size~~||" & vbNewLine
            str = str & "~~font style~~underline~~font size~~8" & vbNewLine
            str = str & pair.Value & vbNewLine
            str = str & "~~column size~~350|140|330" & vbNewLine
            str = str & "~~alignDef~~L|C|R" & vbNewLine
            str = str & "~~font style~~default~~font size~~8" & vbNewLine

            Dim current_filterPerson As String = ""
            If pair.Key <> "" Then
                ' The shared @personid parameter is rebound for each person. A key-less entry uses
                ' IS NULL instead, because "= @personid" never matches a NULL personid.
                cmd.Parameters("@personid").Value = pair.Key
                current_filterPerson = " and p.personid = @personid "
            Else
                current_filterPerson = " and p.personid is null "
            End If

            ' The person clause lands in the outer WHERE, after tmp_filter and before GROUP BY.
            cmd.CommandText = str_total & current_filterPerson & " group by p.posuuid "
            Dim rdr_total As SqlDataReader = cmd.ExecuteReader

            Dim tmp_currentReceipt As Integer = 0
            Dim tmp_currentAmount As Double = 0
            Dim tmp_str_sales As String
            Dim tmp_str_qty As String

            While rdr_total.Read

                tmp_str_sales = rdr_total.Item("sales").ToString
                tmp_str_qty = rdr_total.Item("noReceipt").ToString
                ' These are per-person receipt-row counts and sales. ttl_Amount collects sales
                ' across all persons for "All Sales".
                tmp_currentReceipt = tmp_currentReceipt + Val(tmp_str_qty)
                tmp_currentAmount = tmp_currentAmount + Val(tmp_str_sales)
                ttl_Amount = ttl_Amount + Val(tmp_str_sales)
            End While
            str = str & "Pos Sales |" & tmp_currentReceipt.ToString & "|" & tmp_currentAmount.ToString("0.00") & vbNewLine
            rdr_total.Close()

            ' This query is grouped by personid but already limited to one person, so at most one
            ' row comes back, and Read takes it. tmp_list was built with the same date, void and
            ' terminal filters, so each listed person has at least one receipt row here.
            cmd.CommandText = "SELECT cast(sum(pphist.paidamount) AS DEC(12, 2))" _
                                & " AS paidamount" _
                                & " From pos p Left Join pos_payment_hist pphist On p.posuuid = pphist.posuuid" _
                                & " Left Join admin On p.personid = admin.admin_id" _
                                & " WHERE p.transdate >= '" & str_dts & "' and p.transdate <='" & str_dte & "'" _
                                & " AND (p.void = 0 Or p.void Is Null Or p.void = '') " & tmp_filter & " " & current_filterPerson _
                                & " Group By p.personid;"
            Dim rdr_payhis As SqlDataReader = cmd.ExecuteReader
            rdr_payhis.Read()

            Dim str_pay As String = rdr_payhis.Item("paidamount").ToString
            rdr_payhis.Close()

            cmd.CommandText = "SELECT sum(pp.prepaid_value) as prepaid_value, sum(pp.redeem_value) as redeem_value" _
                                & " From pos p Left Join pos_payment pp On p.posuuid = pp.posuuid" _
                                & " Left Join admin On p.personid = admin.admin_id" _
                                & " WHERE p.transdate >= '" & str_dts & "' and p.transdate <='" & str_dte & "'" _
                                & " AND (p.void = 0 Or p.void Is Null Or p.void = '') " & tmp_filter & " " & current_filterPerson _
                                & " Group By p.personid;"

            rdr_payhis = cmd.ExecuteReader
            rdr_payhis.Read()

            Dim str_sum_pay As Double
            ' Val of an empty string is 0, so NULL sums count as nothing. Paid 50, prepaid NULL
            ' and redeem 20 give 70.00.
            str_sum_pay = CDbl(Val(str_pay) + Val(rdr_payhis.Item("prepaid_value").ToString) + Val(rdr_payhis.Item("redeem_value").ToString))
            str_pay = str_sum_pay.ToString("0.00")


            ' Prepaid and redeem values are also collected across all persons; the Summary block
            ' adds them back when working out Unpaid.
            tmp_otal_amount = tmp_otal_amount + Val(rdr_payhis.Item("prepaid_value").ToString) + Val(rdr_payhis.Item("redeem_value").ToString)


            str = str & "Pos Finalised ||" & str_pay & vbNewLine
            ' The finalised total is summed from the two-decimal string just formatted, so each
            ' person's figure is rounded before being added.
            tmp_ttlAmount = tmp_ttlAmount + Val(str_pay)
            rdr_payhis.Close()
        Next

        str = str & "~~font style~~bold~~font size~~8" & vbNewLine
        str = str & "~~dashline~~" & vbNewLine
        str = str & "All Sales||" & ttl_Amount.ToString("0.00") & vbNewLine
        str = str & "All Finalised||" & tmp_ttlAmount.ToString("0.00") & vbNewLine

        str = str & "~~column size~~||" & vbNewLine
        str = str & vbNewLine
        str = str & "~~font style~~bold~~font size~~10" & vbNewLine
        str = str & "~~line~~" & vbNewLine
        str = str & "Payment Types Totals" & vbNewLine
        str = str & "~~line~~" & vbNewLine
        str = str & "~~column size~~350|140|330" & vbNewLine
        str = str & "~~alignDef~~L|C|R" & vbNewLine
        str = str & "~~font style~~bold~~font size~~8" & vbNewLine
        str = str & "PAYMENT TYPES|COUNT|AMOUNT " & vbNewLine
        str = str & "~~font style~~default~~font size~~8" & vbNewLine

        'actual payment received
        Dim strPayment As String = ""
        Dim cashPayment As String = ""

        ' Voucher and coupon rows are relabelled by appending " - Cash", so "Coupon" prints as
        ' "Coupon - Cash".
        cashPayment = "pphist.payment_type_name + ' - Cash '"
        ' strPayment groups by payment type name and card type. paidamount excludes the card
        ' service amount, which is reported separately as bank_charges. total_paidamount for
        ' Redeem and Prepaid Credit comes from pos_payment's redeem and prepaid values instead of
        ' the history amounts. Every amount is wrapped in coalesce, so the reader casts below
        ' never see NULL. The text is left open for an optional person clause before GROUP BY.
        strPayment = "SELECT max(p.posuuid) AS posuuid,case when pphist.payment_type_name = '3rd Party Voucher' or  pphist.payment_type_name = 'Coupon' then  " & cashPayment & " else pphist.payment_type_name END AS payment_type , coalesce(SUM(pphist.paidamount - pphist.cc_service_amount), 0) AS paidamount, coalesce(SUM(pphist.cc_service_amount), 0) AS bank_charges, CASE WHEN pphist.payment_type_name = 'Redeem' THEN Coalesce(SUM(ppay.redeem_value), 0) WHEN pphist.payment_type_name = 'Prepaid Credit' THEN Coalesce(SUM(ppay.prepaid_value), 0) ELSE coalesce(SUM(pphist.paidamount), 0) END AS total_paidamount, pphist.card_type AS card_type,count(p.posuuid) as noReceipt " _
                    & "FROM pos p " _
                    & "LEFT JOIN pos_payment_hist pphist ON pphist.posuuid = p.posuuid " _
                    & "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " _
                    & "WHERE ( p.void = 0 OR p.void IS NULL OR p.void = '' ) AND p.transdate >= '" & str_dts & "' and p.transdate <='" & str_dte & "' " & tmp_filter & " "
        cmd.CommandText = strPayment & " GROUP BY pphist.payment_type_name,pphist.card_type "
        Dim rdr_payment As SqlDataReader = cmd.ExecuteReader

        Dim ttlPaymentReceipt As Integer = 0
        Dim ttlPaymentAmount As Double = 0
        Dim tmpPaymentName As String
        Dim tmpAmount_2 As Double
        Dim tmpAmount_1 As Double
        Dim tmpReceipt As Integer
        Dim tmpCardType As String
        While rdr_payment.Read

            tmpPaymentName = rdr_payment.Item("payment_type").ToString
            ' Item returns Object; assigning it to Double and Integer relies on implicit
            ' conversion.
            tmpAmount_1 = rdr_payment.Item("total_paidamount")
            tmpReceipt = rdr_payment.Item("noReceipt")
            tmpCardType = rdr_payment.Item("card_type").ToString

            ' A card type is appended in parentheses, so payment "Card" with card type "A" prints
            ' as "Card (A)".
            If tmpCardType <> "" Then
                tmpPaymentName = tmpPaymentName & " (" & tmpCardType & ")"
            End If

            str = str & tmpPaymentName & "|" & tmpReceipt.ToString & "|" & tmpAmount_1.ToString("0.00") & vbNewLine
            tmpAmount_2 = rdr_payment.Item("paidamount")
            ' The Redeem test runs on the name after any card suffix, so it matches only rows with
            ' an empty card type. When it matches with a positive cash part, an extra " - Cash"
            ' row is printed and that cash part is added to ttlPaymentAmount along with
            ' total_paidamount.
            If tmpPaymentName = "Redeem" And tmpAmount_2 > 0 Then
                str = str & tmpPaymentName & " - Cash|" & tmpReceipt.ToString & "|" & tmpAmount_2.ToString("0.00") & vbNewLine
                ttlPaymentAmount = ttlPaymentAmount + Val(rdr_payment.Item("paidamount").ToString)
            End If
            ttlPaymentReceipt = ttlPaymentReceipt + tmpReceipt
            ttlPaymentAmount = ttlPaymentAmount + tmpAmount_1
        End While
        rdr_payment.Close()

        str = str & "~~font style~~bold~~font size~~8" & vbNewLine
        str = str & "~~dashline~~" & vbNewLine
        ' Only the footer label differs between the report types; ttlPaymentAmount also feeds the
        ' Summary block.
        If rpt_type = rptType_selection.summarycust Then
            str = str & "Receipt Sales|" & ttlPaymentReceipt.ToString & "|" & ttlPaymentAmount.ToString("0.00") & vbNewLine
        Else
            str = str & "All Payment Types|" & ttlPaymentReceipt.ToString & "|" & ttlPaymentAmount.ToString("0.00") & vbNewLine
        End If

        '--------------- Start Payment Types by Salesperson
        str = str & "~~column size~~||" & vbNewLine
        str = str & vbNewLine
        str = str & "~~font style~~bold~~font size~~10" & vbNewLine
        str = str & "~~line~~" & vbNewLine
        If rpt_type = rptType_selection.summarycust Then
            str = str & "Receipt Opened By" & vbNewLine
        Else
            str = str & "Payment Types" & vbNewLine
        End If
        str = str & "~~line~~" & vbNewLine
        str = str & "~~column size~~350|140|330" & vbNewLine
        str = str & "~~alignDef~~L|C|R" & vbNewLine
        str = str & "~~font style~~bold~~font size~~8" & vbNewLine
        str = str & "PAYMENT TYPES|COUNT|AMOUNT " & vbNewLine

        Dim ttlSalesmanReceipt As Integer = 0
        Dim ttlSalesmanAmount As Decimal = 0

        ' This repeats the payment-type breakdown once per person using strPayment with the same
        ' person clause as before. Totals across all persons accumulate in the Decimal
        ' ttlSalesmanAmount. Here the Redeem " - Cash" row is printed even when its cash amount is
        ' 0.
        For Each pair As KeyValuePair(Of String, String) In tmp_list
            str = str & "~~column size~~||" & vbNewLine
            str = str & "~~font style~~underline~~font size~~8" & vbNewLine
            str = str & pair.Value & vbNewLine
            str = str & "~~column size~~350|140|330" & vbNewLine
            str = str & "~~alignDef~~L|C|R" & vbNewLine
            str = str & "~~font style~~default~~font size~~8" & vbNewLine

            Dim current_filterPerson As String = ""
            If pair.Key <> "" Then
                cmd.Parameters("@personid").Value = pair.Key
                current_filterPerson = " and p.personid = @personid "
            Else
                current_filterPerson = " and p.personid is null "
            End If

            cmd.CommandText = strPayment & current_filterPerson & " GROUP BY pphist.payment_type_name,pphist.card_type "
            Dim rdr_salesman As SqlDataReader = cmd.ExecuteReader

            While rdr_salesman.Read
                Dim tmp_payment As String
                Dim tmp_amount_1 As Double
                Dim tmp_receipt As Integer
                Dim tmp_cardtype As String
                Dim tmp_tatalSum As Double
                tmp_payment = rdr_salesman.Item("payment_type").ToString
                tmp_amount_1 = rdr_salesman.Item("total_paidamount")
                tmp_receipt = rdr_salesman.Item("noReceipt")
                tmp_cardtype = rdr_salesman.Item("card_type").ToString

                If tmp_cardtype <> "" Then
                    tmp_payment = tmp_payment & " (" & tmp_cardtype & ")"
                End If
                str = str & tmp_payment & "|" & tmp_receipt.ToString & "|" & tmp_amount_1.ToString("0.00") & vbNewLine
                tmp_tatalSum = rdr_salesman.Item("paidamount")
                If tmp_payment = "Redeem" Then
                    str = str & tmp_payment & " - Cash|" & tmp_receipt.ToString & "|" & tmp_tatalSum.ToString("0.00") & vbNewLine
                    ' Val returns a Double, which is implicitly converted when added to the
                    ' Decimal total.
                    ttlSalesmanAmount = ttlSalesmanAmount + Val(rdr_salesman.Item("paidamount").ToString)
                End If
                ttlSalesmanReceipt = ttlSalesmanReceipt + tmp_receipt
                ttlSalesmanAmount = ttlSalesmanAmount + tmp_amount_1
            End While
            rdr_salesman.Close()
        Next

        str = str & "~~font style~~bold~~font size~~8" & vbNewLine
        str = str & "~~dashline~~" & vbNewLine
        str = str & "All Payment Types|" & ttlSalesmanReceipt.ToString & "|" & ttlSalesmanAmount.ToString("0.00") & vbNewLine
        '-------------End Payment Types by Salesperson


        Dim str_coupon As String
        Dim ttlDiscounValue As Double
        Dim ttlThirdVoucherValue As Double

        'Coupon Value
        str_coupon = "select " _
                        & "Coalesce (SUM(pp.coupon_value),0.00) " _
                        & "AS coupon_value, " _
                        & "Coalesce (Sum(pp.third_voucher_value),0.00) " _
                        & "AS thirdVoucherValue " _
                            & "FROM pos p LEFT JOIN pos_payment pp ON pp.posuuid = p.posuuid " _
                        & "WHERE ( p.void = 0 OR p.void IS NULL OR p.void = '' ) AND p.transdate >= '" & str_dts & "' and p.transdate <='" & str_dte & "' " & tmp_filter & " "

        cmd.CommandText = str_coupon
        Dim rdr_discount As SqlDataReader = cmd.ExecuteReader
        rdr_discount.Read()
        ttlDiscounValue = CDbl(rdr_discount.Item("coupon_value"))
        ttlThirdVoucherValue = CDbl(rdr_discount.Item("thirdVoucherValue"))

        ' The "Other" heading appears only when at least one of the two amounts is positive, and
        ' each amount line has its own check.
        If ttlDiscounValue > 0 Or ttlThirdVoucherValue > 0 Then
            str = str & "~~column size~~||" & vbNewLine
            str = str & vbNewLine
            str = str & "~~font style~~bold~~font size~~10" & vbNewLine
            str = str & "~~line~~" & vbNewLine
            str = str & "Other" & vbNewLine
            str = str & "~~line~~" & vbNewLine
            str = str & "~~font style~~default~~font size~~8" & vbNewLine
            str = str & "~~column size~~350|140|330" & vbNewLine
            str = str & "~~alignDef~~L|C|R" & vbNewLine
        End If

        If ttlDiscounValue > 0 Then
            str = str & "Coupon| |" & ttlDiscounValue.ToString("0.00") & vbNewLine
            str = str & "~~dashline~~" & vbNewLine
        End If

        If ttlThirdVoucherValue > 0 Then
            str = str & "Third Party Voucher| |" & ttlThirdVoucherValue.ToString("0.00") & vbNewLine
            str = str & "~~dashline~~" & vbNewLine
        End If
        rdr_discount.Close()


        str = str & "~~column size~~||" & vbNewLine
        str = str & vbNewLine
        str = str & "~~font style~~bold~~font size~~10" & vbNewLine
        str = str & "~~line~~" & vbNewLine
        str = str & "Aging Totals" & vbNewLine
        str = str & "~~line~~" & vbNewLine
        str = str & "~~column size~~350|140|330" & vbNewLine
        str = str & "~~alignDef~~L|C|R" & vbNewLine
        str = str & "~~font style~~bold~~font size~~8" & vbNewLine
        str = str & "AGING||AMOUNT " & vbNewLine
        str = str & "~~font style~~default~~font size~~8" & vbNewLine

        ' The aging query joins two outstanding-balance sources with UNION ALL. The first half
        ' works from receipts in range: an inner query per payment-history row, kept where the
        ' receipt's zpaidamount is below its amount, then grouped per receipt. There Price1 is the
        ' amount plus summed bank charges and Paid1 is the summed paid amount. The second half
        ' takes invoices in range with offline not equal to 3 and paidamount below totalamount.
        ' Aging is the day count from the latest date to getdate().
        cmd.CommandText = "SELECT Max(t1.Cus) AS Cus1," _
                            & "Max(t1.Rec) AS RecInv1," _
                            & "coalesce(Max(t1.Price) + Sum(t1.BankCharge), 0) AS Price1," _
                            & "coalesce(Sum(t1.Paid), 0) AS Paid1," _
                            & "DATEDIFF(day, Max(t1.IDate), getdate()) AS Aging " _
                                & "FROM (SELECT Max(p.posuuid) AS pos," _
                                & "Max(c.customeruuid) AS Cusuuid," _
                                & "Max(c.comname) AS Cus," _
                                & "Max(p.transno) AS Rec," _
                                & "Max(p.transdate) AS IDate," _
                                & "Max(ppay.amount) AS Price, " _
                                & "Max(pphist.cc_service_amount) AS BankCharge," _
                                & "Max(pphist.paidamount) AS Paid," _
                                & "Max(z.zpaidamount) AS ZPaid " _
                                & "FROM pos p " _
                                & "LEFT JOIN customer c ON c.customeruuid = p.customeruuid " _
                                & "LEFT JOIN pos_payment ppay ON ppay.posuuid = p.posuuid " _
                                & "LEFT JOIN pos_payment_hist pphist ON pphist.posuuid = p.posuuid " _
                                & "left join pos_total_sales_temp z on z.zposuuid = p.posuuid " _
                                & "WHERE (p.void = 0 OR p.void IS NULL OR p.void = '') AND p.transdate >= '" & str_dts & "' and p.transdate <='" & str_dte & "' " & tmp_filter & " " _
                                & "GROUP BY pphist.pos_payment_hist_uuid" _
                                & ") t1 " _
                                & "WHERE t1.ZPaid < t1.Price " _
                                & "GROUP BY t1.pos " _
                        & "UNION ALL SELECT Max(t1.Cus) AS Cus1," _
                        & "Max(t1.invoiceno) AS RecInv1," _
                        & "Max(t1.TotalAmount) AS Price1," _
                        & "Sum(t1.PaidAmount) AS Paid1," _
                        & "DATEDIFF(day, Max(t1.IDate), getdate()) AS Aging " _
                            & "FROM (SELECT Max(inv.invoiceuuid) AS inv," _
                            & "Max(c.customeruuid) AS Cusuuid," _
                            & "Max(c.comname) AS Cus," _
                            & "Max(inv.invoicedate) AS IDate," _
                            & "Max(inv.invoiceno) AS invoiceno," _
                            & "Max(coalesce(inv.paidamount, 0)) AS PaidAmount, " _
                            & "max(inv.totalamount) AS TotalAmount " _
                            & "FROM invoice inv " _
                            & "LEFT JOIN customer c ON c.customeruuid = inv.customeruuid," _
                            & "(SELECT Max(invoice.invoiceuuid) AS zinvoiceuuid, Sum(coalesce(invoice.paidamount, 0)) AS zpaidamount " _
                            & "FROM invoice" _
                            & " GROUP BY invoice.invoiceuuid) z " _
                            & "WHERE z.zinvoiceuuid = inv.invoiceuuid AND inv.invoicedate >= '" & str_dts & "' and inv.invoicedate <='" & str_dte & "' AND (inv.offline IS NULL OR inv.offline <> 3) GROUP BY inv.invoiceuuid) " _
                            & "t1 WHERE t1.PaidAmount < t1.TotalAmount " _
                            & "GROUP BY t1.inv ORDER BY RecInv1 "
        ' The command text is passed through tsql_mysql.t_my_select, and its return value is what
        ' actually executes.
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        Dim rdrAging As SqlDataReader = cmd.ExecuteReader
        Dim priceAging As Double
        Dim paidAging As Double
        Dim fromPOS As Double
        Dim totalAgingDue As Double = 0
        Dim tmpAging As Integer
        ' Each row adds Price1 - Paid1 to the total due, so Price1 105 with Paid1 60 contributes
        ' 45.
        While rdrAging.Read
            Dim tmp_recInv As String
            tmp_recInv = rdrAging.Item("RecInv1").ToString
            paidAging = rdrAging.Item("Paid1")
            priceAging = rdrAging.Item("Price1")
            fromPOS = priceAging - paidAging
            tmpAging = rdrAging.Item("Aging")
            totalAgingDue = totalAgingDue + fromPOS
        End While
        rdrAging.Close()

        str = str & "~~font style~~bold~~font size~~8" & vbNewLine
        str = str & "~~dashline~~" & vbNewLine
        str = str & "Total Aging||" & totalAgingDue.ToString("0.00") & vbNewLine

        Dim ttlPercent As Double
        ttlPercent = 0
        ' The average rate is the summed qty*tax_amount divided by the summed quantity and by 100,
        ' rounded to five places, then applied to receipt sales. A sum of 700 over 100 units gives
        ' 0.07; with sales of 1000 the tax becomes 70, and the label shows 7%.
        If taxCalculation = "by Total Sales" Then
            ttlPercent = Math.Round(ttlTaxAmount / ttlchargesAmount / 100, 5)
            ttlTaxAmount = ttlTaxItem * (ttlPercent)
        End If


        str = str & "~~column size~~||" & vbNewLine
        str = str & vbNewLine
        str = str & "~~font style~~bold~~font size~~10" & vbNewLine
        str = str & "~~line~~" & vbNewLine
        str = str & "Tax Totals " & vbNewLine
        str = str & "~~line~~" & vbNewLine
        str = str & "~~column size~~330|490" & vbNewLine
        str = str & "~~alignDef~~L|R" & vbNewLine
        str = str & "~~font style~~bold~~font size~~8" & vbNewLine
        str = str & "TAX|AMOUNT " & vbNewLine
        str = str & "~~font style~~default~~font size~~8" & vbNewLine
        str = str & "Serv Charge Tax|" & ttlItemSCharge.ToString("0.00") & vbNewLine
        ' The average-rate suffix appears only in "by Total Sales" mode; otherwise Nothing
        ' concatenates as an empty string.
        str = str & WELSALIXAdmin3x.varTaxLabel & If(taxCalculation = "by Total Sales", "(Avr Tax " & (ttlPercent * 100) & "%)", Nothing) & "|" & ttlTaxAmount.ToString("0.00") & vbNewLine
        str = str & "~~dashline~~" & vbNewLine
        Dim totalTax As Double
        ' Total tax is service charge plus item tax. It is reused on the "+ All Taxes" summary
        ' line.
        totalTax = ttlItemSCharge + ttlTaxAmount
        str = str & "~~font style~~bold~~font size~~8" & vbNewLine
        str = str & "Total Tax|" & totalTax.ToString("0.00") & vbNewLine

        ' This runs once per receipt. amount is the receipt's pos_payment amount plus its summed
        ' card service amounts, and charges is those service amounts alone. The two totals feed
        ' Unpaid and the optional Bank Charges line.
        cmd.CommandText = "SELECT p.posuuid AS posuuid," _
                            & "coalesce((max(ppay.amount) + Sum(pphist.cc_service_amount)), 0) AS amount," _
                            & "coalesce(Sum(pphist.cc_service_amount), 0) AS charges " _
                            & "FROM pos p " _
                            & "LEFT JOIN pos_payment pp ON pp.posuuid = p.posuuid " _
                            & "LEFT JOIN pos_payment_hist pphist ON pphist.posuuid = p.posuuid " _
                            & "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " _
                            & "WHERE ( p.void = 0 OR p.void IS NULL OR p.void = '' ) AND ( p.transdate >= '" & str_dts & "' AND p.transdate <= '" & str_dte & "' ) " & tmp_filter & " " _
                            & "GROUP BY p.posuuid "
        Dim rdrTest As SqlDataReader = cmd.ExecuteReader
        Dim amountTest As Double = 0
        Dim amountCharges As Double = 0
        Dim tmpTestAmmount As Double
        Dim tmpCharges As Double
        While rdrTest.Read
            tmpTestAmmount = rdrTest.Item("amount")
            tmpCharges = rdrTest.Item("charges")

            amountCharges = amountCharges + tmpCharges
            amountTest = amountTest + tmpTestAmmount
        End While
        rdrTest.Close()

        Dim ttlRounding As Double
        ' Rounding adjustments are selected by datecreation between the bounds, both inclusive,
        ' rather than by transdate. coalesce makes ExecuteScalar return 0 instead of NULL when
        ' nothing matches, so the CType conversion always has a number.
        cmd.CommandText = "SELECT COALESCE(sum(rounding_adjustment),0) as rounding FROM pos_payment pp, pos p" _
                            & " where datecreation between '" & str_dts & "' and '" & str_dte & "'" _
                            & " and pp.posuuid = p.posuuid" _
                            & " and (p.void IS NULL or p.void <> '1') " & tmp_filter & ";"
        ttlRounding = CType(cmd.ExecuteScalar, Double)

        str = str & "~~column size~~||" & vbNewLine
        str = str & vbNewLine
        str = str & "~~font style~~bold~~font size~~10" & vbNewLine
        str = str & "~~line~~" & vbNewLine
        str = str & "Summary" & vbNewLine
        str = str & "~~line~~" & vbNewLine
        str = str & "~~column size~~380|440" & vbNewLine
        str = str & "~~alignDef~~L|R" & vbNewLine
        str = str & "~~font style~~bold~~font size~~8" & vbNewLine
        str = str & "ACTIVITY|AMOUNT " & vbNewLine
        str = str & "~~font style~~default~~font size~~8" & vbNewLine
        ' The summary lines reuse totals computed above: ttlTaxItem from the per-receipt query,
        ' totalTax, bank charges, rounding, and the person and payment-type totals.
        str = str & "All Group Sales|" & ttlTaxItem.ToString("0.00") & vbNewLine
        str = str & "+ All Taxes|" & totalTax.ToString("0.00") & vbNewLine
        If amountCharges > 0 Then str = str & "+ Bank Charges|" & amountCharges.ToString("0.00") & vbNewLine
        Dim totalUnpaid As Double
        ' Unpaid is billed amounts plus prepaid and redeem values, minus the payment-type total.
        ' For example, 500 billed, 30 prepaid or redeemed and 480 paid gives 50.
        totalUnpaid = amountTest + tmp_otal_amount - ttlPaymentAmount
        str = str & "+/- Rounding|" & ttlRounding.ToString("0.00") & vbNewLine
        str = str & "- Unpaid|" & totalUnpaid.ToString("0.00") & vbNewLine
        str = str & "= All Person Finalised|" & tmp_ttlAmount.ToString("0.00") & vbNewLine
        str = str & "= All Payment Types|" & ttlPaymentAmount.ToString("0.00") & vbNewLine

        ' The connection opened before the first query is closed only here, after every reader has
        ' been closed.
        cmd.Connection.Close()
        Return str
    End Function

End Class
