' Builds an item-sales report for an 80 mm receipt printer as one string of text lines mixed with
' "~~…~~" layout markers for a separate print routine to interpret. The function first writes a
' header from global settings and the date range. It then runs one SQL query that merges invoice
' lines and POS lines in that range, excluding prepaid and redemption items, and sums quantity and
' net sales per item. Finally it appends one row per item, optional category headings and a bold
' totals row. The connection is opened and closed inside the call, and the reader is closed before
' the connection.
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter

    ''' <summary>
    ''' Returns the marked-up report text. The category, topQ, topOrderQ and filterTerminalStr
    ''' arguments are raw SQL fragments spliced into the query as given. byCategory groups rows
    ''' under category headings.
    ''' </summary>
    Public Function prepareItemsales80ReportString(ByVal datefrom As Date, ByVal dateto As Date, ByVal category As String, _
                                                   ByVal rpt_type As rptType_selection, _
                                    Optional ByVal topQ As String = "", Optional ByVal topOrderQ As String = "", Optional ByVal filterTerminalStr As String = "", Optional ByVal byCategory As Boolean = False) As String
        ' Holds the category of the previous row, so a heading is printed only when the category
        ' changes.
        Dim lastCategory As String = ""
        Dim theDateFrom As String
        Dim theDateTo As String
        ' The same "yyyy-MM-dd HH:mm:ss" text is used as SQL date literals in every date
        ' comparison and printed as-is in the header; both bounds are inclusive.
        theDateFrom = datefrom.ToString("yyyy-MM-dd HH:mm:ss")
        theDateTo = dateto.ToString("yyyy-MM-dd HH:mm:ss")

        Dim prt_string As String
        prt_string = ""
        Dim gst_str As String = ""
        ' The tax label line, such as "<label> :<number>", is appended after the header and stays
        ' empty when no tax number is configured.
        gst_str = "" 'if by outlet, no show tax no
        If WELSALIXAdmin3x.varGSTNo <> "" Then
            gst_str = WELSALIXAdmin3x.varTaxLabel & " :" & WELSALIXAdmin3x.varGSTNo
        End If

        ' TerminalQ is spliced only into the POS half of the query, which uses alias p, so invoice
        ' lines are never filtered by terminal.
        Dim TerminalQ As String = filterTerminalStr

        Dim l_filter As String = ""
        ' In "Current Terminal Only" mode with no caller filter, the query is limited to this
        ' terminal. With a caller filter, the query uses that filter, but the label still names
        ' the current terminal.
        If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" And filterTerminalStr = "" Then
            TerminalQ &= " and p.terminal_no = '" & WELSALIXAdmin3x.varTerminalNo.ToString() & "' "

            l_filter = "Terminal: " & getTerminalName(WELSALIXAdmin3x.varTerminalNo.ToString)

        ElseIf WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" And filterTerminalStr <> "" Then
            l_filter = "Terminal: " & getTerminalName(WELSALIXAdmin3x.varTerminalNo.ToString)
        ElseIf filterTerminalStr <> "" Then 'all terminal  
            ' Takes the text between the first "(" and the first ")" of the filter and strips
            ' quotes. For " and p.terminal_no in ('T1')" that gives "T1", which is then looked up
            ' for its display name. The filter must contain a "(" before a ")".
            l_filter = "Terminal: " & getTerminalName(filterTerminalStr.Substring(filterTerminalStr.IndexOf("(") + 1, _
                                                                                 filterTerminalStr.IndexOf(")") - filterTerminalStr.IndexOf("(") - 1) _
                                                                .Replace("'", ""))
            l_filter = l_filter.Replace("  ", " ")

        End If


        ' A Date's ToString never returns an empty string, so this header block is written on
        ' every call.
        If datefrom.ToString <> "" And dateto.ToString <> "" Then
            prt_string = prt_string & " " & vbCrLf
            prt_string = prt_string & "~~header start~~" & vbCrLf
            '2mm = 1 chars
            '8mm = 2 chars for default font A
            prt_string = prt_string & "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
            prt_string = prt_string & "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
            ' With a custom header, each of the six header lines is added only if it is non-empty,
            ' so blank lines leave no gaps. Otherwise the outlet address text is used.
            If WELSALIXAdmin3x.varReportHeaderCustom = True Then
                Dim storeReportHeader As String = ""
                If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                    storeReportHeader &= WELSALIXAdmin3x.varReportHeader1 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                    storeReportHeader &= WELSALIXAdmin3x.varReportHeader2 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                    storeReportHeader &= WELSALIXAdmin3x.varReportHeader3 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                    storeReportHeader &= WELSALIXAdmin3x.varReportHeader4 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                    storeReportHeader &= WELSALIXAdmin3x.varReportHeader5 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                    storeReportHeader &= WELSALIXAdmin3x.varReportHeader6 & vbCrLf
                End If
                prt_string = prt_string & storeReportHeader & gst_str & vbCrLf
            Else
                'add outlet info
                prt_string = prt_string & welsalix3x.headeraddr & gst_str & vbCrLf
            End If

            prt_string = prt_string & "~~column size~~" & vbCrLf
            prt_string = prt_string & "~~font style~~bold~~font size~~8" & vbCrLf

            prt_string = prt_string & "~~line~~" & vbCrLf
            ' Val turns a non-numeric branch ID into 0 before CInt, so the lookup receives 0
            ' rather than throwing.
            prt_string = prt_string & "Item Sales Report for " & "" & welsalix3x.getBranchName(CInt(Val(WELSALIXAdmin3x.getBranchID()))) & " " & l_filter & vbCrLf
            prt_string = prt_string & "~~font style~~default~~font size~~8" & vbCrLf
            prt_string = prt_string & "From " & theDateFrom & vbCrLf
            prt_string = prt_string & "To " & theDateTo & vbCrLf

            prt_string = prt_string & "~~line~~" & vbCrLf

            prt_string = prt_string & "~~header end~~" & vbCrLf

        End If

        Dim cmd As SqlCommand
        cmd = db.getCmd()
        ' The connection stays open through ExecuteReader and the read loop and is closed at the
        ' end of the function.
        cmd.Connection.Open()

        '--Sub Sales Report--------------------------------------------------------------------------------

        prt_string = prt_string & "~~column size~~300|180|300" & vbCrLf
        ' The three alignments match the three pipe-separated fields (item, qty, amount) of every
        ' row that follows, including the totals row.
        prt_string = prt_string & "~~alignDef~~L|C|R" & vbCrLf
        prt_string = prt_string & "~~font style~~bold~~font size~~8" & vbCrLf
        prt_string = prt_string & "ITEM|QTY|AMOUNT " & vbCrLf
        prt_string = prt_string & "~~font style~~default" & vbCrLf


        ' These two item IDs are excluded in both halves of the union and in the invoice subquery
        ' that computes invoice totals.
        Dim prepaid_itemUUID, redemp_itemUUID As String
        prepaid_itemUUID = welsalix3x.getConfigPara("PREPAID_ITEM")
        redemp_itemUUID = welsalix3x.getConfigPara("REDEMPTION_ITEM")
        ' The inner union yields one row per invoice line and per POS line. Net sales equal
        ' quantity times (price minus line discount per unit), minus a share of the bill-level
        ' discount in proportion to the line's value over the bill total ttlitemsales. The invoice
        ' half spreads extra_disc; the POS half spreads discount, coupon_value and
        ' third_voucher_value. For example, qty 2, price 10 and discountamt 2 give 18. If
        ' ttlitemsales is 36 and extra_disc is 4, the line's share is 2, leaving 16. With
        ' "Inclusive Percentage" tax 6 and surcharge 0, the result is 16/1.06 ≈ 15.09. "Inclusive
        ' Amount" instead subtracts tax_amount×qty. Any other tax type keeps the discounted
        ' amount. A ttlitemsales of 0 and a POS itemqty of 0 are replaced by 1 as divisors. POS
        ' rows with setid 1 or a voided transaction are skipped, as are lines with offline '3'.
        ' The outer query groups by item, and ORDER BY is always emitted, so byCategory or
        ' topOrderQ must supply its terms.
        cmd.CommandText = "SELECT " & topQ & _
                " max(itemuuid) AS itemuuid,max(itemcode) AS itemcode,sum(qtySold) " & _
                "AS qtySold,sum(sales) AS sales,max(unit.unitname) AS unitname, coalesce(max(category), '') as category" & _
                " FROM (" & _
                "SELECT Max(invdtl.invdtluuid) AS invdtluuid," & _
                "Max(invdtl.itemuuid) AS itemuuid," & _
                "max(i.itemcode) AS itemcode," & _
                "(Sum(invdtl.quantity)) AS qtySold " & _
                ",CASE WHEN max(invdtl.tax_type) = 'Inclusive Amount' " & _
                "THEN Cast(Sum((invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) - (invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * inv.extra_disc)) - invdtl.tax_amount * invdtl.quantity) AS DEC(12, 2)) " & _
                  "WHEN max(invdtl.tax_type) = 'Inclusive Percentage' OR max(invdtl.tax_type) = 'Inclusive Percent' " & _
                "THEN Cast(Sum((invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) - (invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * inv.extra_disc)) / (1 + invdtl.tax_amount / 100) / (1 + inv.surcharge / 100)) AS DEC(12, 2)) " & _
                  "ELSE Cast(Sum((invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity)) - (invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * inv.extra_disc)) AS DEC(12, 2)) " & _
                  "END AS sales, max(i.usageunituuid) as usageunituuid, coalesce(max(ic.category), '') as category " & _
                    "FROM invoice inv LEFT JOIN invoicedetail invdtl ON inv.invoiceuuid = invdtl.invoiceuuid " & _
                    "LEFT JOIN inventoryitem i ON i.itemuuid = invdtl.itemuuid " & _
                "LEFT JOIN itemcategory ic ON ic.categoryuuid = i.categoryuuid " & _
                    ",(SELECT max(invdtl.invoiceuuid) AS zinvoiceuuid " & _
                    ",CASE WHEN MAX(invdtl.discounttype) = 'Percentage' THEN cast(COALESCE(Sum(invdtl.quantity * invdtl.price * (1 - (invdtl.discount / 100))), 0) AS DEC(12, 2)) ELSE cast(coalesce(sum(invdtl.quantity * (invdtl.price - invdtl.discount)), 0) AS DEC(12, 2)) END AS ttlitemsales" & _
                    ",count(invdtl.itemuuid) AS zitemuuid " & _
                    "FROM invoice inv LEFT JOIN invoicedetail invdtl ON inv.invoiceuuid = invdtl.invoiceuuid " & _
                    "WHERE invdtl.invoicedate >= '" & theDateFrom & "' AND invdtl.invoicedate <= '" & theDateTo & "' " & _
                    "AND invdtl.itemuuid != '" & prepaid_itemUUID & "' AND invdtl.itemuuid != '" & redemp_itemUUID & "' " & _
                    "AND (invdtl.offline IS NULL OR invdtl.offline != '3') " & _
                    "GROUP BY invdtl.invoiceuuid) z " & _
                    ",(SELECT invdtl.invdtluuid AS invdtluuid " & _
                    ",CASE " & _
                    " WHEN invdtl.discounttype = 'amount' THEN invdtl.discount * quantity" & _
                    " ELSE invdtl.discount / 100 * invdtl.price * invdtl.quantity" & _
                    " END AS discountamt" & _
                    " FROM invoicedetail invdtl WHERE (invdtl.offline IS NULL OR invdtl.offline != '3') AND invdtl.invoicedate >= '" & theDateFrom & "' AND invdtl.invoicedate <= '" & theDateTo & "') r" & _
                    " WHERE z.zinvoiceuuid = inv.invoiceuuid AND r.invdtluuid = invdtl.invdtluuid AND invdtl.invoicedate >= '" & theDateFrom & "' AND invdtl.invoicedate <= '" & theDateTo & "' " & _
                    " AND invdtl.itemuuid != '" & prepaid_itemUUID & "' AND invdtl.itemuuid != '" & redemp_itemUUID & "' AND " & _
                    "(invdtl.offline IS NULL OR invdtl.offline != '3') AND (inv.offline IS NULL OR inv.offline != '3') " & category & _
                    " GROUP BY invdtl.invdtluuid" & _
                    " UNION " & _
                    "SELECT Max(posdtl.posdetailuuid) AS posdetailuuid, " & _
                    "Max(posdtl.itemuuid) AS itemuuid," & _
                    "Max(posdtl.itemcode) AS itemcode," & _
                    "COALESCE(Sum(posdtl.itemqty), 0) AS qtySold " & _
                    ",CASE WHEN max(ext.tax_type) = 'Inclusive Amount' " & _
                "THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.coupon_value ) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value) ) - ext.tax_amount * posdtl.itemqty) AS DEC(12, 5)) " & _
                 "WHEN ((max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent') AND max(ext.tax_amount) > 0) " & _
                "or ((max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent') and max(ext.tax_amount) = '0' and max(ppay.s_charge_type) = 'Incl Percent') " & _
                 "THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)) / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100)) AS DEC(12, 5)) " & _
                  "ELSE Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end)) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.coupon_value) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)) AS DEC(12, 5)) " & _
                  "END AS sales, max(i.usageunituuid) as usageunituuid, coalesce(max(ic.category), '') as category " & _
                    "FROM pos p LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid " & _
                    "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " & _
                    "LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid " & _
                    "LEFT JOIN inventoryitem i ON i.itemuuid = posdtl.itemuuid  " & _
                "LEFT JOIN itemcategory ic ON ic.categoryuuid = i.categoryuuid," & _
                    "pos_total_sales_temp z WHERE z.zposuuid = p.posuuid" & _
                    " AND p.transdate >= '" & theDateFrom & "' " & _
                    "AND p.transdate <= '" & theDateTo & "' " & _
                    "AND (p.void = 0 OR p.void IS NULL OR p.void = '')" & _
                    " AND posdtl.setid != 1 AND posdtl.itemuuid != '" & prepaid_itemUUID & "' AND posdtl.itemuuid != '" & redemp_itemUUID & "' " & TerminalQ & " " & category & " GROUP BY posdtl.posdetailuuid) overall LEFT JOIN unit ON unit.unituuid = overall.usageunituuid " & _
                    "GROUP BY itemuuid ORDER BY " & If(byCategory, " category " & If(topOrderQ <> "", ",", ""), "") & topOrderQ

        Dim reader As SqlDataReader
        reader = cmd.ExecuteReader()
        Dim tot_qty As Integer = 0
        Dim tot_amount As Double = 0
        Dim itemcode As String
        Dim qty As Double
        Dim unitname As String
        Dim Amount As Double

        Do While reader.Read()
            ' Headings assume rows arrive sorted by category, which byCategory guarantees by
            ' putting category first in ORDER BY.
            If byCategory AndAlso (lastCategory = "" Or lastCategory <> reader.Item("category").ToString) Then
                prt_string &= "~~emptyline~~" & vbCrLf
                prt_string &= "~~line~~" & vbCrLf
                prt_string &= "~~font style~~bold~~font size~~8" & vbCrLf
                ' The two trailing pipes fill the qty and amount columns, so the category name
                ' prints alone in the item column.
                prt_string &= reader.Item("category").ToString & "||" & vbCrLf
                prt_string &= "~~font style~~default" & vbCrLf
                prt_string &= "~~line~~" & vbCrLf
            End If


            itemcode = reader.Item("itemcode").ToString
            ' qtySold and sales come back as decimals and are converted to Double for printing and
            ' summing.
            qty = CDbl(reader.Item("qtySold"))
            unitname = reader.Item("unitname").ToString
            Amount = CDbl(reader.Item("sales"))

            ' The qty uses the default Double format and the amount is fixed to two decimals, for
            ' example "A001|3 (pcs)|15.09".
            prt_string &= itemcode & "|" & qty & " (" & unitname & ")" & "|" & Amount.ToString("0.00") & vbCrLf
            lastCategory = reader.Item("category").ToString
            'get total amount
            tot_qty += qty
            ' tot_qty is an Integer, so after each addition the Double sum is rounded back to a
            ' whole number, for example 0 + 2.5 becomes 2. tot_amount keeps the full Double sum.
            tot_amount += Amount
        Loop
        reader.Close()

        prt_string &= "~~font style~~bold~~font size~~8" & vbCrLf
        prt_string &= "~~dashline~~" & vbCrLf
        ' The totals row leaves the item column empty so the totals sit under the QTY and AMOUNT
        ' columns.
        prt_string = prt_string & "|" & tot_qty.ToString & "|" & tot_amount.ToString("0.00") & vbCrLf

        ' The reader is already closed at this point, as the connection close requires.
        cmd.Connection.Close()
        Return prt_string

    End Function

End Class
