' Builds the text of a daily Z-report for a date range, optionally narrowed to a terminal, as one
' string of report lines mixed with ~~…~~ layout tokens and pipe-separated columns for a later
' printing step to interpret. A single SqlCommand from db.getCmd runs a long series of queries one
' after another on one open connection, and the date, company, prepaid, redemption and currency
' parameters stay bound for all of them. Each reader is closed before the next query text is set.
' The sections follow in a fixed order: item category sales, receipt sales, payment collections
' from two helper methods, taxes and service charges, bank charges, rounding, refunds and voids,
' petty cash movements, an optional float block, net and gross sales, receipt numbering, optional
' petty cash notes and the print time. Running totals from the early sections, such as the taxed
' and service amounts, feed the later net and gross lines, so the query order matters.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
Imports ixlavel.clsReportPrinter.JobQueue
Imports ixlavel.QuotationLib
Partial Public Class clsReportPrinter


#Region "printing Z Report string"
    ''' <summary>
    ''' filterTerminalStr is spliced into SQL WHERE clauses as it stands, and its parenthesised part
    ''' is also read to name the terminal; datefrom and dateto bound every query inclusively at both
    ''' ends.
    ''' </summary>
    Public Function prepareZReportString(ByVal datefrom As DateTime, ByVal dateto As DateTime, ByVal rpt_type As rptType_selection, Optional ByVal filterTerminalStr As String = "") As String
        ' The report is built by repeated concatenation, and every line ends with vbNewLine so the
        ' printing step can split it back into rows.
        Dim ZreportStr As String = ""
        ' Both bounds are formatted as 24-hour text. The same strings are bound as @datefrom and
        ' @dateto and printed in the header, so the queries compare transdate and refdate against
        ' this text.
        Dim datefromStr As String = datefrom.ToString("yyyy-MM-dd HH:mm:ss")
        Dim datetoStr As String = dateto.ToString("yyyy-MM-dd HH:mm:ss")

        Dim gst_str As String = ""
        ' When no tax number is configured the tax line stays empty, and the header then shows
        ' only the address or the custom header lines.
        If WELSALIXAdmin3x.varGSTNo <> "" Then
            gst_str = WELSALIXAdmin3x.varTaxLabelLong + ": " + WELSALIXAdmin3x.varGSTNo
        End If

        ' filterTerminal is appended verbatim to most queries below, so any caller value must be
        ' SQL that starts with "and" and refers to the pos table through the alias p.
        Dim filterTerminal As String = filterTerminalStr

        Dim terminalNo As String = ""
        ' Three cases pick the terminal filter and label. In current-terminal mode with no caller
        ' filter, a terminal_no condition is built from varTerminalNo. In that mode with a caller
        ' filter, the caller's filter is kept but the label still names the current terminal.
        ' Otherwise a caller filter supplies the label. With neither, the report spans every
        ' terminal and no label is printed.
        If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" And filterTerminalStr = "" Then
            filterTerminal &= " and p.terminal_no = '" & WELSALIXAdmin3x.varTerminalNo.ToString & "' "
            terminalNo = "Terminal: " & getTerminalName(WELSALIXAdmin3x.varTerminalNo.ToString)
        ElseIf WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" And filterTerminalStr <> "" Then
            terminalNo = "Terminal: " & getTerminalName(WELSALIXAdmin3x.varTerminalNo.ToString)
        ElseIf filterTerminalStr <> "" Then
            ' The terminal id is the text between the first "(" and the first ")" of the filter,
            ' with single quotes removed; for example " and p.terminal_no in ('7')" yields 7. The
            ' filter must therefore contain a parenthesised value.
            terminalNo = "Terminal: " & getTerminalName(filterTerminalStr.Substring(filterTerminalStr.IndexOf("(") + 1, filterTerminalStr.IndexOf(")") - filterTerminalStr.IndexOf("(") - 1).Replace("'", ""))
            terminalNo = terminalNo.Replace("  ", " ")
        End If

        If datefrom.ToString <> "" And dateto.ToString <> "" Then
            ' The header block sits between the header start and header end tokens and holds the
            ' margins, optional logo, header text, bold title and date range.
            ZreportStr &= " " & vbNewLine

            'Header
            ZreportStr &= "~~header start~~" & vbNewLine
            ' Each margin value is written right after its token on the same line, so the printing
            ' step reads the token prefix and the number that follows it.
            ZreportStr &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbNewLine
            ZreportStr &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbNewLine
            If WELSALIXAdmin3x.varReportImageCustom = True Then
                ZreportStr &= "~~corporate report logo~~" & vbNewLine
            End If
            ' Each custom header line from 1 to 6 is emitted only when it is non-empty, so blank
            ' configured lines leave no gap; the tax line follows the last of them.
            If WELSALIXAdmin3x.varReportHeaderCustom = True Then
                Dim reporHeaderStr As String = ""

                If WELSALIXAdmin3x.varReportHeader1 <> "" Then reporHeaderStr &= WELSALIXAdmin3x.varReportHeader1 & vbNewLine
                If WELSALIXAdmin3x.varReportHeader2 <> "" Then reporHeaderStr &= WELSALIXAdmin3x.varReportHeader2 & vbNewLine
                If WELSALIXAdmin3x.varReportHeader3 <> "" Then reporHeaderStr &= WELSALIXAdmin3x.varReportHeader3 & vbNewLine
                If WELSALIXAdmin3x.varReportHeader4 <> "" Then reporHeaderStr &= WELSALIXAdmin3x.varReportHeader4 & vbNewLine
                If WELSALIXAdmin3x.varReportHeader5 <> "" Then reporHeaderStr &= WELSALIXAdmin3x.varReportHeader5 & vbNewLine
                If WELSALIXAdmin3x.varReportHeader6 <> "" Then reporHeaderStr &= WELSALIXAdmin3x.varReportHeader6 & vbNewLine

                ZreportStr &= reporHeaderStr + gst_str + vbNewLine
            Else
                ' Without a custom header, welsalix3x.headeraddr supplies the address block,
                ' followed directly by the tax line.
                ZreportStr &= welsalix3x.headeraddr + gst_str + vbNewLine
            End If
            ' A column size token with no widths comes before the title, followed by one extra
            ' blank line.
            ZreportStr &= "~~column size~~" & vbNewLine & vbNewLine
            ZreportStr &= "~~font style~~bold~~font size~~10" & vbNewLine
            ' The title is printed in bold at size 10, and the next line resets the font to
            ' default size 10 for the From and To lines.
            ZreportStr &= "Z-Report (daily) for " & welsalix3x.getBranchName(Val(WELSALIXAdmin3x.getBranchID())) & " " & terminalNo & vbNewLine
            ZreportStr &= "~~font style~~default~~font size~~10" & vbNewLine
            ZreportStr &= "From " & datefromStr & vbNewLine
            ZreportStr &= "To " & datetoStr & vbNewLine

            ZreportStr &= "~~line~~" & vbNewLine
            ZreportStr &= "~~header end~~" & vbNewLine
        End If

        ' Section one lists item sales per category in three columns: category, quantity and
        ' amount. The columns are 340, 150 and 340 wide and are aligned left, left and right.
        ZreportStr &= "~~font style~~default~~font size~~8" & vbNewLine
        ZreportStr &= "Item Category: " & vbNewLine
        ZreportStr &= "~~column size~~340|150|340" & vbNewLine
        ZreportStr &= "~~alignDef~~L|L|R" & vbNewLine
        '1st Section Sales
        Dim category As String = ""
        Dim sales As String = ""
        Dim distriTax As String = ""

        Dim cmd As SqlCommand
        ' Every query in this method reuses this one command object. The parameters added below
        ' therefore stay attached, and each later CommandText can refer to them without adding
        ' them again.
        cmd = db.getCmd()

        Dim dr As SqlDataReader
        Dim dr_2 As SqlDataReader

        Dim qty As String = ""


        ' The connection stays open until the end of the method, and each reader must be closed
        ' before the next ExecuteReader on the same connection.
        cmd.Connection.Open()
        ' The limit is six hundred seconds, because the aggregate queries below join and scan
        ' every receipt in the range.
        cmd.CommandTimeout = 600

        ' Prepaid and redemption item ids come from configuration. The first query leaves out
        ' lines for these items, and the receipt query drops the payment discount share for them.
        Dim prepaid_itemuuid As String = welsalix3x.getConfigPara("PREPAID_ITEM")

        Dim redemption_itemuuid As String = welsalix3x.getConfigPara("REDEMPTION_ITEM")

        cmd.Parameters.AddWithValue("@datefrom", datefromStr)
        cmd.Parameters.AddWithValue("@dateto", datetoStr)
        ' If(value, "") turns a Nothing setting into an empty string, so each parameter is bound
        ' with a value.
        cmd.Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
        cmd.Parameters.AddWithValue("@prepaid_item", If(prepaid_itemuuid, ""))
        cmd.Parameters.AddWithValue("@redemption_item", If(redemption_itemuuid, ""))
        cmd.Parameters.AddWithValue("@currency", If(welsalix3x.varCurrency, ""))

        ' Each row is one receipt line, because the query groups by category, line id and item.
        ' The line net is itemqty*(price - discount/itemqty), which equals qty*price - discount; a
        ' quantity of zero is treated as 1 in the divisor. The line's share of the receipt
        ' discount, coupon and third-party voucher is then taken off, where share = line net /
        ' ttlitemsales. Inclusive Amount tax subtracts tax_amount per unit, inclusive percentage
        ' divides by (1+tax/100)(1+service/100), and every other type keeps the net.
        cmd.CommandText = "SELECT  ic.categoryuuid, coalesce(CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0" & vbTab & "THEN 1" & vbTab & "ELSE ttlitemsales END)  * ppay.discount) " &
               "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) " &
               "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) - ext.tax_amount * posdtl.itemqty) AS DEC(12, 5)) " &
               "WHEN ((max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent') and max(ext.tax_amount) > '0') " &
               "or ((max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent') and max(ext.tax_amount) = '0' and max(ppay.s_charge_type) = 'Incl Percent') " &
               "THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) " &
               "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) " &
               "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) / (1 + ext.tax_amount / 100)/( 1 + ppay.s_charge_amount / 100 )) AS DEC(12, 5)) " &
               "ELSE Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end))-  (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount) " &
               "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) " &
               "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )  ) AS DEC(12, 5)) " &
               "END, 0) AS sales ,(Sum(posdtl.itemqty)) AS qtySold " & _
               ",Max(ic.category) as category " & _
               ",sum(posdtl.distri_tax) as distri_tax " &
               "FROM pos p " & _
               "LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid " & _
               "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " & _
               "LEFT JOIN inventoryitem i ON posdtl.itemuuid = i.itemuuid " & _
               "LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid " & _
               "LEFT JOIN itemcategory ic ON ic.categoryuuid = i.categoryuuid " & _
               "LEFT JOIN admin On p.personid = admin.admin_id " &
               "left join pos_total_sales_temp z on z.zposuuid = p.posuuid " &
               "WHERE p.transdate >= @datefrom and p.transdate <=@dateto and p.companyid = @companyid AND ( p.void = 0 OR p.void IS NULL  OR p.void = '') and posdtl.itemuuid != @prepaid_item and posdtl.itemuuid != @redemption_item   " & filterTerminal &
               "GROUP BY ic.categoryuuid,posdtl.posdetailuuid, posdtl.itemuuid ORDER BY category"

        ' Void receipts and the prepaid and redemption lines are excluded. For example, qty 2,
        ' price 10 and line discount 2 give 2*(10-1)=18. With ttlitemsales 36 and a receipt
        ' discount of 6 the share is 18/36*6=3, leaving 15. Under Inclusive Percentage 6 with no
        ' service charge the row reports 15/1.06=14.15094 after the DEC(12,5) cast.
        dr = cmd.ExecuteReader


        ' Running totals for section one: positive-quantity rows feed total_item and
        ' totalItemSales, and negative rows feed the Negative Quantity line. Service Charges rows
        ' can be diverted to the service charge totals used later.
        Dim total_item As Integer = 0
        Dim totalNegativeQty As Double = 0
        Dim totalItemSales As Double = 0
        Dim totalNegItemSale As Double = 0
        Dim strip_2 As String = ""
        Dim totalItemSaleByCat As Double = 0
        Dim totalQtyByCat As Integer = 0
        Dim flagnew As Boolean = True

        Dim totalServiceChargeSales As Double = 0.0
        Dim totalServiceChargeTax As Double = 0.0

        ' These per-category accumulators are keyed by category text. A line whose item has no
        ' category reads back as an empty key, so all such lines are grouped under a blank label.
        Dim itemSalesDic As New Dictionary(Of String, Double)
        Dim itemQtyDic As New Dictionary(Of String, Double)

        While dr.Read
            category = dr("category").ToString
            qty = dr("qtySold").ToString
            sales = dr("sales").ToString
            distriTax = dr("distri_tax").ToString

            ' qty is text here and is compared as a number. A zero-quantity row takes the positive
            ' branch, so it lands in the category tables with its sales.
            If qty >= 0 Then
                ' When the footer service charge option is set, rows of the category named Service
                ' Charges are kept out of item sales. Their sales are added later to Total Service
                ' Charge, and their distri_tax becomes Total Service Tax, which is taken out of
                ' Total Tax and Net Sales.
                If WELSALIXAdmin3x.varFooterServiceCharge = True And category = "Service Charges" Then
                    totalServiceChargeSales += Val(sales)
                    totalServiceChargeTax += Val(distriTax)
                Else
                    If Not itemSalesDic.ContainsKey(category) Then
                        itemQtyDic.Add(category, Val(qty))
                        ' With varZReportTaxInSales set, the line's distri_tax is added to its
                        ' sales. The same choice is applied to totalItemSales below, so the total
                        ' equals the sum of the category amounts.
                        itemSalesDic.Add(category, Val(sales) + If(WELSALIXAdmin3x.varZReportTaxInSales, Val(distriTax), 0))
                    Else
                        itemQtyDic(category) += Val(qty)
                        itemSalesDic(category) += Val(sales) + If(WELSALIXAdmin3x.varZReportTaxInSales, Val(distriTax), 0)
                    End If

                    total_item += qty
                    totalItemSales = totalItemSales + Val(sales) + If(WELSALIXAdmin3x.varZReportTaxInSales, Val(distriTax), 0)
                End If

            Else
                ' Rows with a negative quantity bypass both the category handling and the service
                ' charge handling. They are summed only for the Negative Quantity line.
                totalNegativeQty += qty
                totalNegItemSale += Val(sales)
            End If

        End While

        ' Each category gets one row with its name, summed quantity and amount. The amount is
        ' rounded to two places by ToString("0.00"), turned back into a number by Val, then
        ' formatted by FormatNumber with default digits and grouping; the same chain is used for
        ' every amount below.
        For Each kvp In itemQtyDic
            ZreportStr &= kvp.Key & "|" & kvp.Value.ToString & "|" & FormatNumber(Val((itemSalesDic(kvp.Key)).ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        Next

        dr.Close()
        ' Total Item Sales matches the sum of the category rows, so it excludes diverted Service
        ' Charges rows and negative-quantity rows.
        ZreportStr &= "Total Item Sales" & "|" & total_item.ToString & "|" & FormatNumber(Val(totalItemSales.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        ' The Negative Quantity line appears only when the negative rows sum to a negative amount.
        ' Negative quantities whose sales total zero or more are counted but not printed.
        If totalNegItemSale < 0 Then
            ZreportStr &= "Negative Quantity|" & totalNegativeQty.ToString & "|" & FormatNumber(Val(totalNegItemSale.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        End If


        ZreportStr &= "~~dottedline~~" & vbNewLine
        Dim main_str As String = ""

        'Sections II. Receipt Sales
        Dim receipt_total As Integer = 0
        Dim totalReceiptSales As Double = 0

        Dim totalOutletTaxed As Double = 0
        Dim totalOutletService As Double = 0

        ' The inner query works per receipt line with positive quantity. It uses the section-one
        ' net formula but drops the payment discount share for prepaid and redemption items. Tax
        ' depends on the type: Inclusive Amount gives tax_amount*qty, and inclusive percentage
        ' gives net*(1-1/(1+t/100)). Exclusive Percentage gives net*(1+service/100)*t/100, so tax
        ' is charged on the service charge too. With item tax 0 and a service charge, tax is
        ' net*service/100*otax/100.
        cmd.CommandText = "SELECT Cast(max(rounding_adjustment) AS DEC(12, 5)) AS rounding_adjustment, Max(p.transdate) AS transdate ,max(p.transno) AS transno ,max(p.posuuid) AS posuuid, Cast(Sum(overall.discount) AS DEC(12, 2)) AS discount ,Cast(Sum(overall.sales) AS DEC(12, 5)) AS sales , Count(p.posuuid) as noReceipt, Cast(Sum(overall.taxed_amount) AS DEC(12, 2)) AS taxed_amount ,Cast(Sum(overall.s_charged_amount) AS DEC(12, 2)) AS s_charged_amount " & _
               "FROM pos p, ( SELECT max(ppay.rounding_adjustment) as rounding_adjustment, Max(p.posuuid) AS posuuid ,Cast(Sum(posdtl.discount) AS DEC(12, 5)) AS discount, " &
               "CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0" & vbTab & "THEN 1" & vbTab & "ELSE ttlitemsales END)  * (case when posdtl.itemuuid != @prepaid_item and posdtl.itemuuid != @redemption_item then ppay.discount else 0 end)) " &
               "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) " &
               "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) - ext.tax_amount* posdtl.itemqty) AS DEC(12, 5)) " &
               "WHEN ((max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent') and max(ext.tax_amount) > '0') " &
               "or ((max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent') and max(ext.tax_amount) = '0' and max(ppay.s_charge_type) = 'Incl Percent') " &
               "THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * (case when posdtl.itemuuid != @prepaid_item and posdtl.itemuuid != @redemption_item then ppay.discount else 0 end) ) " &
               "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) " &
               "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) / (1 + ext.tax_amount / 100)/( 1 + ppay.s_charge_amount / 100 )) AS DEC(12, 5)) " &
               "ELSE Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end))-  (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * (case when posdtl.itemuuid != @prepaid_item and posdtl.itemuuid != @redemption_item then ppay.discount else 0 end)) " &
               "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) " &
               "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )  ) AS DEC(12, 5)) " &
               "END AS sales,CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(Sum(posdtl.itemqty * (ext.tax_amount)) AS DEC(12, 5)) " &
               "WHEN (max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent') and max(ext.tax_amount) > '0'" & vbTab & "THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) " &
               " * (1 - (1 / (1 + ext.tax_amount / 100)))) AS DEC(12, 5)) WHEN max(ext.tax_type) = 'Percentage' and max(ext.tax_amount) > '0' THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) * " &
               "(1 + s_charge_amount / 100) * (ext.tax_amount / 100)) AS DEC(12, 5)) WHEN (max(ext.tax_type) = 'Percentage' AND max(ppay.s_charge_amount) > 0 " &
               "AND max(ext.tax_amount) = '0') OR ((max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent') " &
               "AND max(ppay.s_charge_amount) > 0 AND max(ext.tax_amount) = '0') THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) * " &
               "(s_charge_amount / 100) * (ppay.otax_amount / 100)) AS DEC(12, 5)) ELSE 0 END AS taxed_amount, Max(ppay.otax_amount) AS otax_amount , Max(ppay.s_charge_type) AS s_charge_type, Max(ppay.s_charge_amount) AS s_charge_amount, CASE WHEN max(ext.tax_type) = 'Percentage' or (max(ext.tax_type)='' and max(ppay.s_charge_amount) > 0) OR ((max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent') " &
               "AND max(ext.tax_amount) = '0' and max(ppay.s_charge_type) != 'Incl Percent') THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) " &
               " * (ppay.s_charge_amount / 100)) AS DEC(12, 5)) WHEN ((max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent') and max(ext.tax_amount) > '0') or ((max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent') and max(ext.tax_amount) = '0' and max(ppay.s_charge_type) = 'Incl Percent') THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE  WHEN ttlitemsales = 0  THEN 1 ELSE ttlitemsales END ) * ppay.discount ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) ) / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100) * " &
               "(ppay.s_charge_amount / 100))   AS DEC(12, 5)) ELSE 0 END AS s_charged_amount " & _
               "FROM pos p LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid " &
               "left join pos_total_sales_temp z on z.zposuuid = p.posuuid " &
               "WHERE posdtl.itemqty > '0' and p.transdate >= @datefrom and p.transdate <=@dateto and p.companyid = @companyid  GROUP BY posdtl.posdetailuuid ) overall WHERE overall.posuuid = p.posuuid AND  p.transdate >= @datefrom and p.transdate <=@dateto and p.companyid = @companyid and (p.void is null or p.void = '' or p.void=0) " & filterTerminal & " GROUP BY p.posuuid "
        ' Exclusive cases take the service charge as net*service/100. Inclusive cases first back
        ' out tax and service, then take service/100 of the remainder. The outer query groups the
        ' line rows per receipt and applies the void and terminal filters. For example, net 100
        ' under exclusive Percentage tax 6 with service 10 gives a service charge of 10 and tax of
        ' 100*1.1*0.06=6.6.
        dr = cmd.ExecuteReader


        Dim noReceipt As String = ""
        Dim taxedAmount As String = ""
        Dim serviceChargedAmount As String = ""
        While dr.Read

            noReceipt = dr("noReceipt").ToString

            ' Receipt sales include the receipt's rounding adjustment. The outer query reads it as
            ' the maximum over the receipt's lines, so it is added once per receipt.
            sales = (Val(dr("sales").ToString) + Val(dr("rounding_adjustment").ToString)).ToString

            taxedAmount = dr("taxed_amount").ToString
            serviceChargedAmount = dr("s_charged_amount").ToString



            ' Only totalOutletTaxed and totalOutletService survive from this loop, because the
            ' next query replaces receipt_total and totalReceiptSales.
            receipt_total = receipt_total + Val(noReceipt)
            totalReceiptSales = totalReceiptSales + Val(sales)
            totalOutletTaxed += Val(taxedAmount)
            totalOutletService += Val(serviceChargedAmount)

        End While

        dr.Close()

        ' This query reads the receipt count and sales straight from pos_payment: the summed
        ' amount, the summed rounding adjustment and the row count of receipts joined to payments.
        cmd.CommandText = "SELECT COALESCE(sum(pp.rounding_adjustment),0) as rounding, COALESCE(sum(pp.amount),0) as amount, count(p.posuuid) as noReceipt FROM pos p " &
                                    "left join pos_payment pp on pp.posuuid = p.posuuid " &
            "where ( p.transdate >= @datefrom AND p.transdate <= @dateto ) " &
        "and p.companyid = @companyid and (p.void IS NULL or p.void <> '1') " & filterTerminal & ";"

        dr_2 = cmd.ExecuteReader

        Dim roundingAmount As Double = 0.0
        While dr_2.Read
            ' The aggregate has no GROUP BY, so it returns one row even for an empty range, and
            ' COALESCE gives 0 instead of NULL for these direct assignments.
            roundingAmount = dr_2("rounding")
            totalReceiptSales = dr_2("amount")
            receipt_total = dr_2("noReceipt")
        End While

        dr_2.Close()

        ' The Receipt Sales line closes section two, and a dotted line separates it from the
        ' payment collections.
        ZreportStr &= "Receipt Sales" & "|" & receipt_total.ToString & "|" & FormatNumber(Val(totalReceiptSales.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        ZreportStr &= "~~dottedline~~" & vbNewLine
        '2nd Section Payment Summary
        Dim dicPayCategories As New Dictionary(Of String, String)

        ' Either helper, or both, may run: one groups collections by insert date and the other by
        ' receipt date. Each returns text to append and shares dicPayCategories. Below, each value
        ' in that dictionary is split at "|", with the first part printed in the middle column and
        ' the second part as the amount.
        If WELSALIXAdmin3x.varZReportCollectedInsertDate Then
            ZreportStr &= prepareZreportStringCollectedInsertDate(datefromStr, datetoStr, filterTerminal, dicPayCategories)
        End If

        If WELSALIXAdmin3x.varZReportCollectedReceiptDate Then
            ZreportStr &= prepareZreportStringCollectedReceiptDate(datefromStr, datetoStr, filterTerminal, dicPayCategories)
        End If

        ' Uncollected sums amount minus paidamount over non-void receipts whose payment falls
        ' short of the bill. With no such receipt the sum is NULL, which is printed as 0.
        cmd.CommandText = "Select sum(COALESCE(coalesce(pos_payment.amount, 0) - pos_payment.paidamount, 0)) as uncollected " &
                            " From pos p Left Join  pos_payment On p.posuuid = pos_payment.posuuid " &
                            " Where p.companyid=@companyid and (p.void is null or p.void = '' or p.void=0) " &
                            "and pos_payment.paidamount < pos_payment.amount and p.transdate >= @datefrom " &
                            "and p.transdate <=@dateto " & filterTerminal

        dr = cmd.ExecuteReader
        Dim totalNotCollected As Double = 0
        While dr.Read
            totalNotCollected = Val(dr("uncollected").ToString)
        End While
        dr.Close()

        ZreportStr &= "Uncollected" & "||" & FormatNumber(Val(totalNotCollected.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        ' With varZReportVirtualInCollected off, the dictionary lines from the helpers are printed
        ' after Uncollected. With it on, these lines and the redemption block are skipped, and Net
        ' Sales uses item sales instead of receipt sales.
        If Not WELSALIXAdmin3x.varZReportVirtualInCollected Then

            For Each kvp In dicPayCategories
                Dim tmp = kvp.Value.Split("|")

                ZreportStr &= kvp.Key & "| " & tmp(0) & "|" & FormatNumber(Val(Val(tmp(1)).ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
            Next

        End If


        ZreportStr &= "~~dottedline~~" & vbNewLine

        'Coupon
        Dim amountCoupon As Double = 0.0
        Dim thirdVoucherValue As Double = 0.0
        Dim totalTourismTax As Double = 0.0

        ' A single aggregate row over non-void receipts gives the coupon value, the third-party
        ' voucher value and the tourism tax, each COALESCEd to 0. The single Read below therefore
        ' always finds a row with numbers.
        cmd.CommandText = "select Coalesce (SUM(pp.coupon_value),0.00) AS coupon_value, " &
                        "Coalesce (Sum(pp.third_voucher_value),0.00) AS thirdVoucherValue, Coalesce (Sum(pp.tourism_tax_value),0.00) AS tourism_tax_value " &
                "FROM pos p LEFT JOIN pos_payment pp ON pp.posuuid = p.posuuid " &
                "WHERE ( p.void = 0 OR p.void IS NULL OR p.void = '' ) AND p.transdate >= @datefrom and p.transdate <=@dateto and p.companyid = @companyid " & filterTerminal


        dr = cmd.ExecuteReader
        dr.Read()
        amountCoupon = dr("coupon_value")
        thirdVoucherValue = dr("thirdVoucherValue")
        totalTourismTax = dr("tourism_tax_value")
        ' The coupon and voucher lines are printed only when their values are positive, while
        ' tourism tax is held for the totals block.
        If amountCoupon > 0 Then
            ZreportStr &= "Coupon" & "| " & "|" & FormatNumber(Val(amountCoupon.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
            ZreportStr &= "~~dottedline~~" & vbNewLine
        End If

        If thirdVoucherValue > 0 Then
            ZreportStr &= "Third Party Voucher" & "| " & "|" & FormatNumber(Val(thirdVoucherValue.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
            ZreportStr &= "~~dottedline~~" & vbNewLine
        End If

        dr.Close()

        'Redemption
        Dim amountRedemption As Double = 0.0

        If Not WELSALIXAdmin3x.varZReportVirtualInCollected Then

            ' This sums the price of lines whose itemcode is Redemption over non-void receipts.
            ' Only a negative total is printed, and it is shown as its absolute value.
            cmd.CommandText = "select itemcode,Coalesce(Sum(price),0) as redeem_value from pos p " &
                    "LEFT JOIN posdetail pd ON pd.posuuid = p.posuuid " &
                    "WHERE ( p.void = 0 OR p.void IS NULL OR p.void = '' ) AND p.transdate >= @datefrom AND p.transdate <= @dateto and p.companyid = @companyid AND itemcode = 'Redemption' " & filterTerminal & "group by itemcode "
            dr = cmd.ExecuteReader
            amountRedemption = 0.0
            While dr.Read
                amountRedemption = dr("redeem_value")
            End While
            If amountRedemption < 0 Then
                ZreportStr &= "Redeem" & "| " & "|" & FormatNumber(Val(Math.Abs(amountRedemption).ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
                ZreportStr &= "~~dottedline~~" & vbNewLine
            End If
            dr.Close()

        End If


        'add service charges sales
        totalOutletService += totalServiceChargeSales

        ' Total Tax leaves out the tax on diverted Service Charges rows, which appears separately
        ' as Total Service Tax when positive. Total Service Charge already includes those rows'
        ' sales, added just above.
        ZreportStr &= "Total Tax" & "||" & FormatNumber(Val((totalOutletTaxed - totalServiceChargeTax).ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        ZreportStr &= "Total Service Charge" & "||" & FormatNumber(Val(totalOutletService.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine

        If totalServiceChargeTax > 0 Then
            ZreportStr &= "Total Service Tax" & "||" & FormatNumber(Val(totalServiceChargeTax.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        End If

        If totalTourismTax > 0 Then
            ZreportStr &= "Total Tourism Tax" & "||" & FormatNumber(Val(totalTourismTax.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        End If

        ' Total Collected adds the taxed amount, the service charge and the tourism tax, rounding
        ' the first two to two places before adding. It uses the full totalOutletTaxed, so service
        ' tax is counted in it.
        ZreportStr &= "Total Collected" & "||" & FormatNumber(Val((Val(totalOutletTaxed.ToString("0.00")) + Val(totalOutletService.ToString("0.00")) + totalTourismTax).ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine

        ZreportStr &= "~~dottedline~~" & vbNewLine

        ' For each non-void receipt, charges is the summed cc_service_amount from payment history,
        ' and amount is the payment total plus those charges.
        cmd.CommandText = "SELECT p.posuuid AS posuuid,coalesce((max(ppay.amount) + Sum(pphist.cc_service_amount)), 0) AS amount,coalesce(Sum(pphist.cc_service_amount), 0) AS charges FROM pos p " &
                          "LEFT JOIN pos_payment pp ON pp.posuuid = p.posuuid " &
                          "LEFT JOIN pos_payment_hist pphist ON pphist.posuuid = p.posuuid " &
                          "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " &
                          "WHERE ( p.void = 0 OR p.void IS NULL OR p.void = '' ) " &
                          "AND ( p.transdate >= @datefrom AND p.transdate <= @dateto ) and p.companyid = @companyid " & filterTerminal & "GROUP BY p.posuuid "

        dr = cmd.ExecuteReader


        Dim totalCharges As Double = 0.0
        Dim amount As Double = 0.0
        Dim charges As Double = 0.0
        Dim totalPayAmt As Double = 0.0

        While dr.Read
            amount = dr("amount")
            charges = dr("charges")
            totalCharges += charges
            totalPayAmt += amount

        End While

        dr.Close()

        ' Bank Charges is printed only when card service charges exist in the range.
        If totalCharges > 0 Then
            ZreportStr &= "Bank Charges" & "||" & FormatNumber(Val(totalCharges.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
            ZreportStr &= "~~dottedline~~" & vbNewLine
        End If

        ' Rounding comes from the pos_payment totals read after the receipt query, and it is
        ' printed even when it is zero.
        ZreportStr &= "Rounding" & "||" & FormatNumber(Val(roundingAmount.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        ZreportStr &= "~~dottedline~~" & vbNewLine

        ' Refund Total covers receipts flagged as both void and refund. For each receipt, amount
        ' is the sum of price*qty plus the distributed tax and service charge. Those two are left
        ' out when the receipt's maximum tax_type is an inclusive type. The outer query adds the
        ' rounding adjustment and sums the receipts. For example, lines of 10 x 1 and 5 x 2 with
        ' tax 1.2 and service 2 give 20+3.2=23.2 before rounding.
        cmd.CommandText = "select cast(sum(amount + rounding_adjustment) AS DEC(12, 2)) as amount, sum(qty) as qty from (SELECT sum(posdtl.price*posdtl.itemqty) +  (CASE WHEN max(tax_type) = 'Inclusive Percent' or max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Amount' THEN 0 ELSE (sum(distri_tax) + sum(distri_srvc_charge)) END) AS amount, sum(posdtl.itemqty) AS qty, max(rounding_adjustment) as rounding_adjustment " &
            "FROM pos p " &
            "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " &
            "LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid " &
            "LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid " &
            "WHERE p.transdate >= @datefrom and p.transdate <=@dateto and p.companyid = @companyid " & filterTerminal & "AND (p.void = 1) and (p.refund = 1) group by p.posuuid) a;"

        dr = cmd.ExecuteReader

        ' With no matching receipts the outer SUM returns one NULL row, read as empty text, which
        ' is replaced by zero values for printing.
        dr.Read()
        Dim refund As String = dr("amount").ToString
        Dim totalRefund As String = dr("qty").ToString

        If refund = "" Then
            refund = "0.00"
            totalRefund = "0"
        End If
        ' The quantity is printed with an "x" prefix in the middle column.
        ZreportStr &= "Refund Total" & "|x " & totalRefund & "|" & FormatNumber(Val(refund), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        dr.Close()

        'Sections Void
        cmd.CommandText = "select cast(sum(amount + rounding_adjustment) AS DEC(12, 2)) as amount, sum(qty) as qty,cast(sum(tax) AS DEC(12, 2)) as tax from (SELECT sum(posdtl.price*posdtl.itemqty) +  (CASE WHEN max(tax_type) = 'Inclusive Percent' or max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Amount' THEN 0 ELSE (sum(distri_tax) + sum(distri_srvc_charge)) END) AS amount, sum(posdtl.itemqty) AS qty, sum(distri_tax) as tax, max(rounding_adjustment) as rounding_adjustment " &
                            "FROM pos p " &
            "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " &
            "LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid " &
            "LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid " &
            "WHERE p.transdate >= @datefrom and p.transdate <=@dateto and p.companyid = @companyid " & filterTerminal & "AND (p.void = 1) group by p.posuuid) a;"

        dr = cmd.ExecuteReader

        dr.Read()

        Dim voidAmount As String = dr("amount").ToString
        Dim totalVoid As String = dr("qty").ToString
        Dim voidTaxAmount As String = dr("tax").ToString
        If voidAmount = "" Then
            voidAmount = "0.00"
            totalVoid = "0"
        End If
        ZreportStr &= "Void Items" & "|x " & totalVoid & "|" & FormatNumber(Val(voidAmount), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        ZreportStr &= "Void Tax" & "||" & FormatNumber(Val(voidTaxAmount), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        dr.Close()

        '2.2 Void Receipt
        cmd.CommandText = "SELECT Cast(Sum(ppay.amount) As DEC(12,2)) As amount, count(p.transno) as totalNo " &
            "FROM pos p " &
            "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " &
            "WHERE p.transdate >= @datefrom and p.transdate <=@dateto and p.companyid = @companyid AND (p.void = 1) " & filterTerminal & "; "

        dr = cmd.ExecuteReader
        dr.Read()
        Dim voidReceipt As String = dr("amount").ToString
        Dim totalVoidRecipt As String = dr("totalNo").ToString
        If voidReceipt = "" Then
            voidReceipt = "0.00"
            totalVoidRecipt = "0"
        End If
        ZreportStr &= "Void Receipt" & "|x " & totalVoidRecipt & "|" & FormatNumber(Val(voidReceipt), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        ZreportStr &= "~~dottedline~~" & vbNewLine

        dr.Close()

        ' The three-column layout is sent again before the cash section.
        ZreportStr &= "~~column size~~340|150|340" & vbNewLine
        ZreportStr &= "~~alignDef~~L|L|R" & vbNewLine

        'total clash out z-report start
        cmd.CommandText = "Select cast(sum(dr) AS DEC(12, 2)) AS dr,cast(sum(cr) AS DEC(12, 2)) AS cr FROM generalledger where (glaccuuid in ('" & pettycash.getDefaultPettyCashAccuuid(filterTerminalStr).Replace(",", "','") & "') or glaccuuid in ('" & pettycash.getDefaultPettyCashOutAccuuid(filterTerminalStr).Replace(",", "','") & "')) and companyid=@companyid and (refdate>= @datefrom and refdate <= @dateto );"

        dr = cmd.ExecuteReader

        Dim cliDR As String = Nothing
        Dim cliCR As String = Nothing

        dr.Read()
        cliDR = dr("dr").ToString
        cliCR = dr("cr").ToString

        ' Cash in drawer is credits minus debits, so 300 credited and 120 debited show 180. Debits
        ' print as Total Cash Out and credits as Total Cash In.
        Dim cashInDrawer As Double = Val(cliCR) - Val(cliDR)

        dr.Close()
        ZreportStr &= "Total Cash Out" & "||" & FormatNumber(Val(Val(cliDR).ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        ZreportStr &= "Total Cash In" & "||" & FormatNumber(Val(Val(cliCR).ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        ZreportStr &= "Cash in drawer" & "||" & FormatNumber(Val(cashInDrawer.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        ZreportStr &= "~~dottedline~~" & vbNewLine


        ' The float block runs only when varZReportFloat is set. It reads the float from ledger
        ' entries and derives the change from tendered and billed amounts.
        If WELSALIXAdmin3x.varZReportFloat Then 'float
            'float = drawer +/- sale balance
            '-> drawer= cash in drawer (float + sales - cash taken out)
            '-> itemssales, subsales : sales or tax are not supposed add in, subsales = sales - tax
            cmd.CommandText = "SELECT coalesce(sum(dr), 0) as dr, coalesce(sum(cr), 0) as cr from generalledger gl " &
                " WHERE  (glaccuuid in ('" & pettycash.getDefaultPettyCashAccuuid(filterTerminalStr).Replace(",", "','") & "')" &
                " or glaccuuid in ('" & pettycash.getDefaultPettyCashOutAccuuid(filterTerminalStr).Replace(",", "','") & "') )" &
                " and refuuid = '' and refno = '' and refdate >= @datefrom" &
                " AND refdate <= @dateto "

            ' floatAmount is the credit sum of petty cash entries whose refuuid and refno are both
            ' empty, and it is the float used in the balance below.
            dr = cmd.ExecuteReader

            dr.Read()
            Dim floatAmount As Double = dr("cr")
            Dim debitAmount As Double = dr("dr")

            dr.Close()

            ' Rows are per receipt and payment type name, over non-void receipts with tendered >
            ' 0. Each row's bill is the payment amount plus card charges, divided by the receipt's
            ' count of payment history rows. A receipt paid in two types therefore splits its bill
            ' in half. ttltendered and ttlbillamount sum these rows.
            cmd.CommandText = "SELECT coalesce(sum(amount), 0) AS ttlbillamount, coalesce(sum(tendered), 0) AS ttltendered" &
                               " FROM ( SELECT max(ppay.amount + charges.cc_service_amount) / max(noPaymentType) AS amount, SUM(pphist.tendered) AS tendered " &
                               "FROM pos p " &
                               "LEFT JOIN pos_payment_hist pphist ON pphist.posuuid = p.posuuid " &
                               "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " &
                               ",(SELECT max(p.posuuid) AS posuuid, COALESCE(SUM(pphist.cc_service_amount), 0.00) AS cc_service_amount, count(pphist.payment_type) AS noPaymentType" &
                               " FROM pos p LEFT JOIN pos_payment_hist pphist ON pphist.posuuid = p.posuuid" &
                               " WHERE p.transdate >= @datefrom AND p.transdate <= @dateto and p.companyid = @companyid" &
                               " AND ( p.void = 0 OR p.void IS NULL OR p.void = '') and tendered > 0 GROUP BY p.posuuid) charges" &
                               " WHERE charges.posuuid = p.posuuid AND p.transdate >= @datefrom AND p.transdate <= @dateto and p.companyid = @companyid AND ( p.void = 0 OR p.void IS NULL OR p.void = '' ) " & filterTerminal & "and tendered > 0" &
                               " GROUP BY p.posuuid ,pphist.payment_type_name ) q "
            dr = cmd.ExecuteReader

            dr.Read()
            Dim totalTenderAmt As Double = dr("ttltendered")
            Dim totalExcludeChanges As Double = dr("ttlbillamount")

            dr.Close()

            ' The same rows are regrouped per receipt and kept only where the bill exceeds the
            ' tendered amount.
            cmd.CommandText = "select coalesce(sum(ttlbillamount), 0) AS ttlbillamount, coalesce(sum(ttltendered), 0) AS ttltendered from (SELECT coalesce(sum(amount), 0) AS ttlbillamount, coalesce(sum(tendered), 0) AS ttltendered" &
                            " FROM ( SELECT max(ppay.amount + charges.cc_service_amount) / max(noPaymentType) AS amount, SUM(pphist.tendered) AS tendered, p.posuuid" &
                            " FROM pos p" &
                            " LEFT JOIN pos_payment_hist pphist ON pphist.posuuid = p.posuuid" &
                            " LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid" &
                            " ,(SELECT max(p.posuuid) AS posuuid, COALESCE(SUM(pphist.cc_service_amount), 0.00) AS cc_service_amount, count(pphist.payment_type) AS noPaymentType" &
                            " FROM pos p LEFT JOIN pos_payment_hist pphist ON pphist.posuuid = p.posuuid" &
                            " WHERE p.transdate >= @datefrom AND p.transdate <= @dateto and p.companyid = @companyid AND ( p.void = 0 OR p.void IS NULL OR p.void = '') and tendered > 0" &
                            " GROUP BY p.posuuid) charges" &
                            " WHERE charges.posuuid = p.posuuid AND p.transdate >= @datefrom AND p.transdate <= @dateto and p.companyid = @companyid AND ( p.void = 0 OR p.void IS NULL OR p.void = '' )  " & filterTerminal & "and tendered > 0" &
                            " GROUP BY p.posuuid ,pphist.payment_type_name ) q group by posuuid) qq where ttlbillamount > ttltendered  "

            dr = cmd.ExecuteReader

            dr.Read()
            Dim totalChangesAmt As Double = dr("ttlbillamount")
            Dim tendered As Double = dr("ttltendered")
            ' Change = (all tendered - all billed) + (billed - tendered on short receipts). The
            ' second term cancels the short receipts and leaves the overpayment of the rest. For
            ' example, 150 tendered and 120 billed overall, with one receipt billed 20 and
            ' tendered 10, give 30 + 10 = 40.
            Dim totalChanges As Double = (totalTenderAmt - totalExcludeChanges + totalChangesAmt - tendered).ToString("0.00")

            dr.Close()

            ' Float Balance takes the excess of tendered over billed away from the float; for
            ' example, a float of 200 with 150 tendered against 120 billed gives 170.
            Dim drawerBalance As Double = floatAmount - (totalTenderAmt - totalExcludeChanges)

            ZreportStr &= "Change" & "||" & FormatNumber(Val(totalChanges.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
            ZreportStr &= "Float Balance" & "||" & FormatNumber(Val(drawerBalance.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
            ZreportStr &= "~~dottedline~~" & vbNewLine
        End If

        ' With varZReportVirtualInCollected set, Net Sales starts from the section-one item sales
        ' instead of the receipt sales read from pos_payment.
        If WELSALIXAdmin3x.varZReportVirtualInCollected Then
            totalReceiptSales = totalItemSales
        End If

        ' Net Sales is sales minus tax, where the tax excludes the diverted service tax; for
        ' example, 1000 sales with 60 tax, of which 5 is service tax, give 945.
        ZreportStr &= "Net Sales" & "||" & FormatNumber(Val((totalReceiptSales - (totalOutletTaxed - totalServiceChargeTax)).ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine

        ' Total discount adds each non-void receipt's line discounts to its receipt-level discount
        ' and sums over the range. COALESCE keeps a zero for an empty range.
        cmd.CommandText = "SELECT coalesce(CAST(SUM(z.total_disc) AS DEC(12, 2)), 0) AS discount " &
                   "FROM ( " &
                   "Select Cast(Sum(posdtl.discount) + Coalesce(max(ppay.discount), 0.00) AS DEC(12, 4)) AS total_disc " &
                    "FROM pos p " &
                    "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " &
                    "LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid " &
                    "WHERE p.transdate >= @datefrom and p.transdate <=@dateto and p.companyid = @companyid AND ( p.void = 0 OR p.void IS NULL  OR p.void = '') " & filterTerminal & " GROUP BY p.posuuid  )z ; "

        dr = cmd.ExecuteReader

        Dim totalDiscDis As String = Nothing

        dr.Read()
        totalDiscDis = dr("discount").ToString
        If totalDiscDis = "" Then
            totalDiscDis = "0.00"
        End If

        ' The discount line is always printed, though it enters Gross Sales only when
        ' varZReportGrossIncDiscount is set.
        ZreportStr &= "+ Total Item Discount" & "||" & FormatNumber(Val(totalDiscDis), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine

        dr.Close()

        ' Gross Sales is built from the parts switched on in settings: net sales, tax, service
        ' charge and discount. Tax and service also get their own "+" lines when included. For
        ' example, with all four on, net 945, tax 60, service 50 and discount 20 give 1075.
        Dim grossSales As Double = 0.0
        If WELSALIXAdmin3x.varZReportGrossIncNet Then
            grossSales += Val(totalReceiptSales - (totalOutletTaxed - totalServiceChargeTax))
        End If

        If WELSALIXAdmin3x.varZReportGrossIncTax Then
            grossSales += Val(totalOutletTaxed.ToString("0.00"))
            ZreportStr &= "+ Total Tax" & "||" & FormatNumber(Val(totalOutletTaxed.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        End If

        If WELSALIXAdmin3x.varZReportGrossIncService Then
            grossSales += Val(totalOutletService.ToString("0.00"))
            ZreportStr &= "+ Total Service Charge" & "||" & FormatNumber(Val(totalOutletService.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
        End If


        If WELSALIXAdmin3x.varZReportGrossIncDiscount Then
            grossSales += Val(totalDiscDis)
        End If


        ZreportStr &= "~~dottedline~~" & vbNewLine
        ZreportStr &= "Gross Sales" & "||" & FormatNumber(Val(grossSales.ToString("0.00")), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine

        ZreportStr &= "~~dottedline~~" & vbNewLine
        ' The receipt count has no void filter, so voided receipts are included. The query text is
        ' set here but runs only after the layout lines below.
        cmd.CommandText = "Select count(transno) as total FROM pos p WHERE transdate >= @datefrom and transdate <=@dateto and p.companyid = @companyid " & filterTerminal & "; "

        ' An empty column size line and blank lines separate the totals from the receipt numbering
        ' block, which switches to two columns of 500 and 300.
        ZreportStr &= "~~column size~~|" & vbNewLine & vbNewLine & vbNewLine
        ZreportStr &= "~~column size~~500|300" & vbNewLine
        ZreportStr &= "~~alignDef~~L|R" & vbNewLine
        ZreportStr &= "~~font style~~default~~font size~~8" & vbNewLine
        dr = cmd.ExecuteReader
        Dim totalNoReceipt As String = "0"
        While dr.Read
            totalNoReceipt = dr("total").ToString
        End While

        dr.Close()

        ' The last receipt number is the transno with the latest transdate in range. The query
        ' passes through tsql_mysql.t_my_select before it runs, and the result stays 0 when there
        ' are no receipts.
        cmd.CommandText = "Select top(1) transno as lastReceipt FROM pos p WHERE transdate >= @datefrom and transdate <=@dateto and p.companyid = @companyid " & filterTerminal & " order by transdate desc "
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)

        dr = cmd.ExecuteReader
        Dim lastReceipt As String = "0"

        While dr.Read
            lastReceipt = dr("lastReceipt").ToString
        End While
        dr.Close()

        ' The first receipt number mirrors the last, ordered by ascending transdate, and it also
        ' defaults to 0.
        cmd.CommandText = "Select top(1) transno as firstReceipt FROM pos p WHERE transdate >= @datefrom and transdate <=@dateto and p.companyid = @companyid " & filterTerminal & " order by transdate asc "
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)

        dr = cmd.ExecuteReader

        Dim firstReceipt As String = "0"

        While dr.Read
            firstReceipt = dr("firstReceipt").ToString
        End While
        dr.Close()

        ZreportStr &= "Total No. Receipt : " & "|" & totalNoReceipt & vbNewLine
        ZreportStr &= "First Receipt No. : " & "|" & firstReceipt & vbNewLine
        ZreportStr &= "Last Receipt No. : " & "|" & lastReceipt & vbNewLine
        ZreportStr &= "~~dottedline~~" & vbNewLine


        ' The petty cash notes block lists each note preset of the report currency, with counts
        ' taken from Close Account ledger entries in range. A preset with no matching entry shows
        ' a count of 0.
        If WELSALIXAdmin3x.varCloseShiftPettyCashNote Then
            ZreportStr &= "~~column size~~200|100|340" & vbNewLine
            ZreportStr &= "~~alignDef~~L|L|L" & vbNewLine

            cmd.CommandText = "SELECT petty_cash_notes_preset_value, coalesce(n.petty_cash_notes_count,0) as petty_cash_notes_count, currencies_code FROM petty_cash_notes_preset np " &
                        "LEFT JOIN ( Select g.gluuid ,coalesce(n.petty_cash_notes_count,0) as petty_cash_notes_count ,n.petty_cash_notes_preset_uuid " &
                        "FROM petty_cash_notes n " &
                        "LEFT JOIN generalledger g ON g.gluuid = n.gluuid " &
                        "WHERE companyid = @companyid  AND custom_type = 'Close Account' AND ( refdate >= @datefrom AND refdate <= @dateto ) AND ( glaccuuid in ('" & pettycash.getDefaultPettyCashAccuuid(filterTerminalStr).Replace(",", "','") & "') " &
                        "OR glaccuuid in ('" & pettycash.getDefaultPettyCashOutAccuuid(filterTerminalStr).Replace(",", "','") & "') ) ) n ON n.petty_cash_notes_preset_uuid = np.petty_cash_notes_preset_uuid where np.currencies_code = @currency order by petty_cash_notes_preset_value; "
            dr = cmd.ExecuteReader

            Dim arr As New Hashtable

            ZreportStr &= "Petty Cash Notes||" & vbNewLine
            ZreportStr &= "~~line~~" & vbNewLine
            ZreportStr &= "Petty Cash Note Value|Count|Amount" & vbNewLine

            Dim total_amount As Double = 0.0

            While dr.Read()
                ' Each line's amount is the preset value times its count; for example, 50 x 3 =
                ' 150, which is summed into Total Cashed Out.
                Dim pcnTotal As Double = dr("petty_cash_notes_preset_value") * dr("petty_cash_notes_count")
                total_amount += pcnTotal
                arr(dr("petty_cash_notes_preset_value")) = dr("petty_cash_notes_count")
                ZreportStr &= dr("petty_cash_notes_preset_value").ToString & "|" & dr("petty_cash_notes_count").ToString & "|" & FormatNumber(Val(pcnTotal.ToString), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
            End While
            ZreportStr &= "~~line~~" & vbNewLine
            ZreportStr &= "Total Cashed Out||" & FormatNumber(Val(total_amount.ToString), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
            ZreportStr &= "~~line~~" & vbNewLine

            dr.Close()

            ' Disparity entries in range add their debit and subtract their credit, and the net is
            ' added to Total Cashed Out to give Total Amount.
            cmd.CommandText = "select cr, dr from generalledger where ( refdate >= @datefrom AND refdate <= @dateto ) and custom_type = 'Disparity';"

            dr = cmd.ExecuteReader
            Dim disparity As Double = 0.0

            While dr.Read()
                disparity -= Val(dr("cr").ToString)
                disparity += Val(dr("dr").ToString)
            End While

            dr.Close()

            ZreportStr &= "Total Amount||" & FormatNumber(Val((total_amount + disparity).ToString), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & vbNewLine
            ' A positive disparity is reported as cashed out and a negative one as cashed in,
            ' shown as a positive figure. For example, notes of 500 with a disparity of -20 print
            ' Total Amount 480 and Difference 20 automatically cashed in.
            If disparity > 0 Then
                ZreportStr &= "Difference||" & FormatNumber(Val((disparity).ToString), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & " automatically cashed out" & vbNewLine
            ElseIf disparity < 0 Then
                ZreportStr &= "Difference||" & FormatNumber(Val((disparity * -1).ToString), , TriState.UseDefault, TriState.UseDefault, TriState.UseDefault).ToString & " automatically cashed in" & vbNewLine
            End If

            ZreportStr &= "~~line~~" & vbNewLine

        End If


        ZreportStr &= "~~column size~~350|450" & vbNewLine
        ZreportStr &= "~~alignDef~~L|R" & vbNewLine
        ' The print time uses 12-hour hours with an AM/PM marker, unlike the 24-hour range in the
        ' header.
        ZreportStr &= "Report Printed On : " & "|" & Date.Now.ToString("yyyy-MM-dd hh:mm:ss tt") & vbNewLine
        ZreportStr &= "~~dottedline~~" & vbNewLine


        cmd.Connection.Close()

        ' The returned text always holds the category, receipt, collection, tax, cash and receipt
        ' numbering sections, while the float and petty cash note blocks depend on settings.
        Return ZreportStr


    End Function

#End Region

End Class
