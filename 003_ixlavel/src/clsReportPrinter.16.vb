' Builds a text report of payments for a date range, grouped by payment type and card brand, with
' each group's share of sales, tax, service charge and bank charges. The single function first
' writes header lines, made of "~~...~~" layout directives and pipe-separated column text. It then
' runs one aggregate SQL query on a command from db and turns its rows into detail lines and
' running totals. A second query, filled into a DataTable through db.getAdp, adds a section for
' vouchers, coupons, prepaid credit and redemption items. The connection opened on the command
' stays open until just before the string is returned.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Imaging


Partial Public Class clsReportPrinter



    ''' <summary>
    ''' Returns the finished report text and does not print it. The date bounds are inclusive, since
    ''' every query compares transdate with &gt;= and &lt;=. When filterTerminalStr is not empty, it
    ''' is a raw SQL fragment appended to the outer WHERE clause, so it must begin with " and ". It
    ''' must also hold a parenthesised terminal number for the title.
    ''' </summary>
    Public Function preparePaymentTypeSalesString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, Optional ByVal filterTerminalStr As String = "") As String
        Dim strReturn As String = ""
        ' Both bounds become literal text in this fixed format. The same two strings are pasted
        ' into every date comparison of both queries, so the main table and the special payment
        ' section always cover the same period.
        Dim datefromstr As String = datefrom.ToString("yyyy-MM-dd HH:mm:ss")
        Dim datetotstr As String = dateto.ToString("yyyy-MM-dd HH:mm:ss")

        ' These configured item identifiers pick out the posdetail lines that the prepaid credit
        ' and redemption parts of the second query sum.
        Dim rptPrepaidItem As String = welsalix3x.getConfigPara("PREPAID_ITEM")
        Dim rptVoucherSubItem As String
        Dim rptRedemptionItem As String = welsalix3x.getConfigPara("REDEMPTION_ITEM")

        Dim comm As SqlCommand
        Dim adp As SqlDataAdapter
        Dim rd As SqlDataReader

        ' By default the caller's fragment is used unchanged and the title carries no terminal
        ' name.
        Dim filterTerminalNo As String = filterTerminalStr
        Dim filterTerminalName As String = ""
        ' In "Current Terminal Only" mode with no fragment given, a filter on this terminal's
        ' number is built and the title names this terminal.
        If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" And filterTerminalStr = "" Then
            filterTerminalNo = filterTerminalNo & " and p.terminal_no = '" & WELSALIXAdmin3x.varTerminalNo.ToString() & "' "
            filterTerminalName = "Terminal: " & getTerminalName(WELSALIXAdmin3x.varTerminalNo.ToString())

        ElseIf WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" And filterTerminalStr <> "" Then
            filterTerminalName = "Terminal: " & getTerminalName(WELSALIXAdmin3x.varTerminalNo.ToString())
        ElseIf filterTerminalStr <> "" Then
            ' Takes the text between the first "(" and the first ")" and strips quotes, so " and
            ' p.terminal_no in ('05') " looks up terminal "05". The code depends on both brackets
            ' being present, in that order.
            filterTerminalName = "Terminal: " & getTerminalName(filterTerminalStr.Substring(filterTerminalStr.IndexOf("(") + 1, filterTerminalStr.IndexOf(")") - filterTerminalStr.IndexOf("(") - 1).Replace("'", ""))
            ' Replaces each pair of spaces in the title with one space.
            filterTerminalName = filterTerminalName.Replace("  ", " ")
        End If

        ' A Date value always formats to non-empty text, so the header block is written on every
        ' call.
        If datefrom.ToString() <> "" And dateto.ToString() <> "" Then

            strReturn = strReturn + " " + vbCrLf

            ' The header block is made of directive lines between the header start and header end
            ' markers. The left and right margins come from the A4 printer settings.
            strReturn = strReturn + "~~header start~~" & vbCrLf
            strReturn = strReturn & "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
            strReturn = strReturn & "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
            Dim gstmessage As String = ""

            ' The tax label line appears only when a GST number is configured. Otherwise an empty
            ' line is written in its place.
            If WELSALIXAdmin3x.varGSTNo <> "" Then
                gstmessage = WELSALIXAdmin3x.varTaxLabel & " :" + WELSALIXAdmin3x.varGSTNo
            End If
            ' With a custom header, only the non-empty lines among the six configured header lines
            ' are written, each ending in CRLF. Without one, the stored header address is used.
            If WELSALIXAdmin3x.varReportHeaderCustom = True Then
                Dim headerAddress As String = ""
                If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                    headerAddress = headerAddress & WELSALIXAdmin3x.varReportHeader1 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                    headerAddress = headerAddress & WELSALIXAdmin3x.varReportHeader2 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                    headerAddress = headerAddress & WELSALIXAdmin3x.varReportHeader3 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                    headerAddress = headerAddress & WELSALIXAdmin3x.varReportHeader4 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                    headerAddress = headerAddress & WELSALIXAdmin3x.varReportHeader5 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                    headerAddress = headerAddress & WELSALIXAdmin3x.varReportHeader6 & vbCrLf
                End If
                strReturn = strReturn & headerAddress & gstmessage & vbCrLf
            Else
                strReturn = strReturn & welsalix3x.headeraddr & gstmessage & vbCrLf
            End If

            strReturn = strReturn + "~~line~~" & vbCrLf
            ' The branch ID goes through Val before the name lookup, so text that is not numeric
            ' resolves as branch 0.
            strReturn = strReturn + "Payment Type with Sales Report for " & welsalix3x.getBranchName(Val(WELSALIXAdmin3x.getBranchID())) & " " & filterTerminalName & vbCrLf
            strReturn = strReturn + "Report from " + datefrom.ToString("yyyy-MM-dd HH:mm:ss") + " to " + dateto.ToString("yyyy-MM-dd HH:mm:ss") + vbCrLf

            strReturn = strReturn + " " + vbCrLf
            strReturn = strReturn + "~~line~~" & vbCrLf
            ' Six widths and six alignments match the six pipe-separated fields of every row
            ' below. Any new column needs another width, another alignment and another field in
            ' each row, including the totals and special-section rows.
            strReturn = strReturn + "~~column size~~150|150|140|130|130|120" & vbCrLf
            strReturn = strReturn + "~~font size~~6" & "~~font style~~bold" & vbCrLf

            strReturn = strReturn + "~~alignDef~~L|R|R|R|R|R" & vbCrLf

            strReturn = strReturn + "Payment Types|Total Collected|Sales|Tax|Srvc|B.Charges" & vbCrLf
            strReturn = strReturn + "~~font size~~5" & "~~font style~~default" & vbCrLf
            strReturn = strReturn + "~~line~~" & vbCrLf
            strReturn = strReturn + "~~header end~~" & vbCrLf
        End If

        ' The connection opened here is shared by the data reader and is closed only at the end of
        ' the function, after the second query has also run.
        comm = db.getCmd()
        comm.Connection.Open()
        ' The query splits each transaction's sales, tax and service charge across its payments.
        ' Each payment row gets its net amount (paidamount minus the card service amount), divided
        ' by the transaction's pos_payment amount, times the transaction totals. A payment amount
        ' of 0 is replaced by 1 so the division cannot fail.
        With comm
            ' The inner query prices each detail line net of its share of the order discount,
            ' third-party voucher and coupon, pro-rated by line value over ttlitemsales. Tax and
            ' service charge then follow the tax type. "Inclusive Amount" subtracts a fixed tax
            ' per unit. Inclusive percentages divide out tax and service. "Percentage" adds tax on
            ' top of net plus service. Only transactions listed in pos_total_sales_temp, not
            ' voided and within the dates are used. The outer query groups by payment name and
            ' card type, and appends " - Cash " to voucher-like names.
            .CommandText = "" _
            & "SELECT max(p.posuuid) AS posuuid,CASE " _
            & "WHEN pphist.payment_type_name = '3rd Party Voucher' " _
            & "OR pphist.payment_type_name = 'Coupon' " _
            & "OR pphist.payment_type_name = 'Prepaid Credit' " _
            & "OR pphist.payment_type_name = 'Redemption' THEN pphist.payment_type_name + ' - Cash ' " _
            & "ELSE pphist.payment_type_name END AS payment_type" _
            & " ,pphist.card_type as card_type" _
            & ", SUM(pphist.paidamount - pphist.cc_service_amount) AS paidamount " _
            & ",SUM(pphist.cc_service_amount) AS bank_charges" _
            & ",SUM(pphist.paidamount) AS total_paidamount" _
            & ",CAST(SUM((pphist.paidamount - pphist.cc_service_amount) / ( " _
            & "CASE " _
            & "WHEN ppay.amount = 0 THEN 1 ELSE ppay.amount END) * overall.sales) AS DEC(12, 2)) AS sales " _
            & ",CAST(SUM((pphist.paidamount - pphist.cc_service_amount) / (" _
            & "CASE " _
            & "WHEN ppay.amount = 0 THEN 1 ELSE ppay.amount END " _
            & ") * overall.taxed_amount) AS DEC(12, 2)) AS taxed_amount " _
            & ",CAST(SUM((pphist.paidamount - pphist.cc_service_amount) / (CASE " _
            & "WHEN ppay.amount = 0 THEN 1 ELSE ppay.amount END " _
            & "	) * overall.s_charged_amount) AS DEC(12, 2)) AS s_charged_amount" _
            & " FROM pos_payment_hist pphist" _
            & " LEFT JOIN pos p ON p.posuuid = pphist.posuuid" _
            & " LEFT JOIN pos_payment ppay " _
            & " ON ppay.posuuid = p.posuuid" _
            & " ,(SELECT p.posuuid AS posuuid" _
            & "	,max(p.transdate) AS transdate" _
            & ",Cast(Sum(o.sales) AS DEC(12, 2)) AS sales " _
            & ",Cast(Sum(o.taxed_amount) AS DEC(12, 2)) AS taxed_amount" _
            & ",Cast(Sum(o.s_charged_amount) AS DEC(12, 2)) AS s_charged_amount" _
            & " FROM pos p " _
            & ",(SELECT Max(p.posuuid) AS posuuid, CASE " _
            & "WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount/posdtl.itemqty)" _
            & " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0	THEN 1	ELSE ttlitemsales END)  * ppay.discount)" _
            & " - (posdtl.itemqty *" _
            & " (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" _
            & " - (posdtl.itemqty *" _
            & " (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0	THEN 1 " _
            & " ELSE ttlitemsales END) * ppay.coupon_value)" _
            & " )- ext.tax_amount* posdtl.itemqty) AS DEC(12, 5)) " _
            & "WHEN max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent' THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)" _
            & " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1" _
            & " ELSE ttlitemsales END ) * ppay.discount" _
            & " )- (posdtl.itemqty *" _
            & " (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" _
            & " - (posdtl.itemqty *" _
            & " (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0	THEN 1 " _
            & " ELSE ttlitemsales END) * ppay.coupon_value)" _
            & " ) / (1 + ext.tax_amount / 100)/( 1 + ppay.s_charge_amount / 100 )) AS DEC(12, 5))" _
            & " ELSE Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty))- " _
            & " (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1" _
            & " ELSE ttlitemsales END ) * ppay.discount)" _
            & "- (posdtl.itemqty *" _
            & " (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" _
            & " - (posdtl.itemqty *" _
            & " (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0	THEN 1 " _
            & " ELSE ttlitemsales END) * ppay.coupon_value)" _
            & " ) AS DEC(12, 5))" _
            & "END AS sales," _
            & " CASE WHEN max(ext.tax_type) = 'Inclusive Amount'	" _
            & "THEN Cast(Sum(posdtl.itemqty * (ext.tax_amount)) AS DEC(12, 5))" _
            & " WHEN max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent'	" _
            & "THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) " _
            & "- (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1" _
            & " ELSE ttlitemsales END ) * ppay.discount ) " _
            & "- (posdtl.itemqty *" _
            & " (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" _
            & " - (posdtl.itemqty *" _
            & " (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0	THEN 1 " _
            & " ELSE ttlitemsales END) * ppay.coupon_value)" _
            & " ) * (1 - (1 / (1 + ext.tax_amount / 100)))) AS DEC(12, 5))" _
            & " WHEN max(ext.tax_type) = 'Percentage' " _
            & "THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) " _
            & "- ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE " _
            & " WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" _
            & " - (posdtl.itemqty *" _
            & " (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" _
            & " - (posdtl.itemqty *" _
            & " (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0	THEN 1 " _
            & " ELSE ttlitemsales END) * ppay.coupon_value)" _
            & " ) * (1 + s_charge_amount / 100) * (ext.tax_amount / 100)) AS DEC(12, 5))" _
            & " ELSE 0 END AS taxed_amount , CASE " _
            & " WHEN max(ext.tax_type) = 'Percentage' or (max(ext.tax_type)='' and max(ppay.s_charge_amount) >0)" _
            & " THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) " _
            & "- ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE " _
            & " WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" _
            & " - (posdtl.itemqty *" _
            & " (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" _
            & " - (posdtl.itemqty *" _
            & " (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0	THEN 1 " _
            & " ELSE ttlitemsales END) * ppay.coupon_value)" _
            & " )* (ppay.s_charge_amount / 100)) AS DEC(12, 5))" _
            & " WHEN max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent' " _
            & "THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) " _
            & "- ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE " _
            & " WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" _
            & " - (posdtl.itemqty *" _
            & " (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" _
            & " - (posdtl.itemqty *" _
            & " (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0	THEN 1 " _
            & " ELSE ttlitemsales END) * ppay.coupon_value)" _
            & " ) / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100) * (ppay.s_charge_amount / 100)) " _
            & " AS DEC(12, 5))" _
            & " ELSE 0 END AS s_charged_amount" _
            & " FROM pos p" _
            & " LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid" _
            & " LEFT JOIN posdetail posdtl" _
            & " ON p.posuuid = posdtl.posuuid LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid ,pos_total_sales_temp z WHERE" _
            & " z.zposuuid = p.posuuid AND p.transdate >= '" _
            & datefromstr _
            & "' AND p.transdate <= '" _
            & datetotstr _
            & "' AND ( p.void = 0	OR p.void IS NULL OR p.void = '' )GROUP BY posdtl.posdetailuuid" _
            & ")o WHERE o.posuuid = p.posuuid AND ( p.transdate >= '" _
            & datefromstr _
            & "' AND p.transdate <= '" _
            & datetotstr _
            & "' ) AND ( p.void = 0 OR p.void IS NULL OR" _
            & " p.void = '' )" _
            & " GROUP BY p.posuuid) overall" _
            & " WHERE overall.posuuid = p.posuuid AND (" _
            & " p.void = 0 OR p.void IS NULL OR p.void = '' ) " _
            & " AND ( p.transdate >= '" _
            & datefromstr _
            & "' AND p.transdate <= '" _
            & datetotstr _
            & "' ) " _
            & filterTerminalNo _
            & " GROUP BY pphist.payment_type_name,pphist.card_type "
        End With
        ' Worked allocation: a transaction with sales 100 and tax 6 has a payment amount of 106.
        ' It is paid 50 in cash and 56 by card, including a card charge of 1. Cash gets 50/106×100
        ' = 47.17 sales and 2.83 tax. Card gets 55/106×100 = 51.89 sales and 3.11 tax, plus 1.00
        ' in bank charges and 56.00 collected.
        rd = comm.ExecuteReader()

        ' Each total adds the value after rounding it to two places as text and converting it back
        ' with Val. The total row therefore equals the sum of the printed figures: two rows of
        ' 0.005 print as 0.01 each and total 0.02.
        Dim TotalsalesAmount As Decimal = 0.0
        Dim TotalTaxAmount As Decimal = 0.0
        Dim TotalServiceChargeAmount As Decimal = 0.0
        Dim TotalBankCharges As Decimal = 0.0
        Dim TotalAmount As Decimal = 0.0
        ' Each row is one payment type and card brand pair from the GROUP BY.
        While rd.Read
            Dim cardtype As String = rd("payment_type").ToString
            Dim salesAmount As Decimal = rd("sales")
            Dim TaxAmount As Decimal = rd("taxed_amount")
            Dim ServiceChargeAmount As Decimal = rd("s_charged_amount")
            Dim paidAmount As Decimal = rd("paidamount")
            Dim bank_charges As Decimal = rd("bank_charges")
            Dim totalpaidAmount As Decimal = rd("total_paidamount")
            Dim cardbrand As String = rd("card_type").ToString
            ' A non-empty card brand is appended in brackets, so a payment type "Card" with brand
            ' "X" prints as "Card (X)". Without a brand, the type name stands alone.
            If cardbrand <> "" Then
                cardtype = cardtype + " (" + cardbrand + ")"
            End If

            ' The fields follow the heading order: total collected including bank charges,
            ' allocated sales, tax, service charge, then bank charges.
            strReturn = strReturn + cardtype + "|" + totalpaidAmount.ToString("0.00") + "|" + salesAmount.ToString("0.00") + "|" + TaxAmount.ToString("0.00") + "|" + ServiceChargeAmount.ToString("0.00") + "|" + bank_charges.ToString("0.00") + vbCrLf

            strReturn = strReturn + "~~dashline~~" & vbCrLf
            TotalsalesAmount = TotalsalesAmount + Val(salesAmount.ToString("0.00"))
            TotalTaxAmount = TotalTaxAmount + Val(TaxAmount.ToString("0.00"))
            TotalServiceChargeAmount = TotalServiceChargeAmount + Val(ServiceChargeAmount.ToString("0.00"))
            TotalAmount = TotalAmount + Val(totalpaidAmount.ToString("0.00"))
            TotalBankCharges = TotalBankCharges + Val(bank_charges.ToString("0.00"))

        End While
        ' The reader must be closed before the connection is used again. The connection itself
        ' stays open.
        rd.Close()

        strReturn = strReturn + "~~line~~" & vbCrLf
        strReturn = strReturn + "~~font size~~6" & "~~font style~~bold" & vbCrLf
        ' The totals row uses the bold size 6 font and the same six-column layout as the detail
        ' rows.
        strReturn = strReturn + "Total" + "|" + TotalAmount.ToString("0.00") + "|" + TotalsalesAmount.ToString("0.00") + "|" + TotalTaxAmount.ToString("0.00") + "|" + TotalServiceChargeAmount.ToString("0.00") + "|" + TotalBankCharges.ToString("0.00") & vbCrLf
        strReturn = strReturn + "~~line~~" & vbCrLf

        strReturn = strReturn + "" & vbCrLf

        ' There are four UNION parts, each giving a label, a receipt count and a value. Voucher
        ' and coupon values come from pos_payment rows where the amount is above 0. Prepaid credit
        ' and redemption sum the negated price of the configured item, so a line priced -20 counts
        ' as 20. A part with no matching rows adds no row.
        rptVoucherSubItem = "" _
            & "SELECT '' AS posuuid,'3rd Party Voucher' AS payment_type,Count(p.posuuid) AS noReceipt " _
            & ",Coalesce(Sum(pp.third_voucher_value), 0.00) AS value " _
            & "FROM pos_payment pp LEFT JOIN pos p ON pp.posuuid = p.posuuid " _
            & "WHERE (p.void = 0	OR p.void IS NULL OR p.void = '') AND pp.third_voucher_value > 0	" _
            & "AND p.transdate >= '" _
            & datefromstr _
            & "'	AND p.transdate <= '" _
            & datetotstr _
            & "' GROUP BY payment_type" _
            & " UNION " _
            & "SELECT '' AS posuuid,'Coupon' AS payment_type,Count(p.posuuid) AS noReceipt," _
            & " Coalesce(SUM(pp.coupon_value), 0.00) AS value " _
            & "FROM pos_payment pp LEFT JOIN pos p ON pp.posuuid = p.posuuid " _
            & "WHERE (p.void = 0	OR p.void IS NULL OR p.void = '') AND pp.coupon_value > 0	" _
            & "AND p.transdate >= '" _
            & datefromstr _
            & "'	AND p.transdate <= '" _
            & datetotstr _
            & "' GROUP BY payment_type" _
            & " UNION " _
            & "SELECT '' AS posuuid,'Prepaid Credit' AS payment_type,Count(p.posuuid) AS noReceipt," _
            & " Coalesce(SUM(- posdtl.price), 0.00) AS value " _
            & "FROM pos p LEFT JOIN posdetail posdtl " _
            & "ON p.posuuid = posdtl.posuuid " _
            & "WHERE posdtl.itemuuid = '" _
            & rptPrepaidItem _
            & "' AND p.transdate >= '" _
            & datefromstr _
            & "'	AND p.transdate <= '" _
            & datetotstr _
            & "' " _
            & "AND (	p.void = 0	OR p.void IS NULL OR p.void = ''	) " _
            & "GROUP BY posdtl.itemuuid " _
            & "UNION " _
            & "SELECT '' AS posuuid,'Redemption' AS payment_type,Count(p.posuuid) AS noReceipt," _
            & "Coalesce(SUM(- posdtl.price), 0.00) AS value " _
            & "FROM pos p LEFT JOIN posdetail posdtl " _
            & "ON p.posuuid = posdtl.posuuid " _
            & "WHERE posdtl.itemuuid = '" _
            & rptRedemptionItem _
            & "' AND p.transdate >= '" _
            & datefromstr _
            & "'	AND p.transdate <= '" _
            & datetotstr _
            & "'	" _
            & "AND (p.void = 0	OR p.void IS NULL OR p.void = ''	) " _
            & "GROUP BY posdtl.itemuuid "


        Dim otherSubSaleTotalValue As Decimal = 0
        Dim dtOtherSubSale As DataTable = New DataTable()
        ' This query runs through an adapter from db.getAdp, not through the command opened above.
        adp = db.getAdp(rptVoucherSubItem)
        adp.Fill(dtOtherSubSale)
        ' The section heading and rows are written only when at least one part returned a row.
        If dtOtherSubSale.Rows.Count > 0 Then
            strReturn = strReturn + "~~font size~~6" & "~~font style~~bold" & vbCrLf
            strReturn = strReturn + "Other Special Payment Types|||||" & vbCrLf
            strReturn = strReturn + "~~font size~~5" & "~~font style~~default" & vbCrLf
            For i As Integer = 0 To dtOtherSubSale.Rows.Count - 1
                ' Each value is placed in the second column, under "Total Collected", and the
                ' other four columns are left empty.
                Dim subvalue As Double = dtOtherSubSale.Rows(i).Item("value")
                strReturn = strReturn & dtOtherSubSale.Rows(i).Item("payment_type") & "|" & subvalue.ToString("0.00") & "||||" & vbCrLf
                ' Unlike the main totals, this sum adds the raw values without rounding them
                ' first.
                otherSubSaleTotalValue += dtOtherSubSale.Rows(i).Item("value")
            Next
        End If

        ' The section total is printed only when the sum is above zero. Rows that net to zero or
        ' less print no total line.
        If otherSubSaleTotalValue > 0 Then
            strReturn = strReturn + "~~font size~~6" & "~~font style~~bold" & vbCrLf
            strReturn = strReturn + "~~line~~" & vbCrLf
            ' The total row has an empty label and the sum in the second column, matching the rows
            ' above.
            strReturn = strReturn + "|" + otherSubSaleTotalValue.ToString("0.00") + "||||" + vbCrLf
            strReturn = strReturn + "~~line~~" & vbCrLf

        End If
        ' Closes the connection opened at the start of the first query. This is the only close on
        ' the path through the function.
        comm.Connection.Close()
        Return strReturn
    End Function
End Class
