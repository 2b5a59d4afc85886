' Builds a tagged text report of sales by customer and by item from the dummy POS tables over a
' date range; tilde directives set margins, fonts, lines and column layout, and pipes separate the
' columns. One inner query gives one row per item and customer, and an outer query wrapped around
' it sums those rows per customer. For each customer row, a second command reruns the inner query
' limited to that customer to list the items. Each customer's totals are kept in a Hashtable and
' printed as a summary with grand totals at the end. The prepaid and redemption items read from
' configuration are left out of every figure.
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Partial Public Class clsReportPrinter3x

    ''' <summary>
    ''' category is added to the SQL as written, right before the GROUP BY, so it must be empty or a
    ''' fragment that starts with AND. order is added as written after "order by".
    ''' </summary>
    Public Function prepareDummySaleByCustomerReportString(ByVal datefrom As Date, ByVal dateto As Date, ByVal category As String, ByVal order As String, ByVal rpt_type As rptType_selection) As String
        ' Both bounds go into the SQL as quoted literals in this format and are compared with >=
        ' and <=, so the range includes both ends.
        Dim datefromStr As String = datefrom.ToString("yyyy-MM-dd HH:mm:ss")
        Dim datetoStr As String = dateto.ToString("yyyy-MM-dd HH:mm:ss")
        Dim subtitled As String
        Dim reportString As String = ""
        reportString &= " " & vbCrLf
        reportString &= "~~header start~~" & vbCrLf
        reportString &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        reportString &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
        reportString &= "~~column size~~" & vbCrLf
        reportString &= "~~font style~~bold~~font size~~8" & vbCrLf
        reportString &= "~~line~~" & vbCrLf
        reportString &= "Sales by Customer Dummy Report " & vbCrLf
        reportString &= "~~font style~~default~~font size~~8" & vbCrLf
        reportString &= "From " & datefromStr & vbCrLf
        reportString &= "To " & datetoStr & vbCrLf
        reportString &= "~~line~~" & vbCrLf
        ' Nine widths and alignments match the nine pipe fields of each item row: a left-aligned
        ' item code followed by eight right-aligned figures.
        reportString &= "~~column size~~180|80|80|80|80|80|80|80|80" & vbCrLf
        reportString &= "~~alignDef~~L|R|R|R|R|R|R|R|R" & vbCrLf
        reportString &= "~~font style~~bold~~font size~~8" & vbCrLf

        reportString &= "~~header end~~" & vbCrLf

        Dim strSQL As String
        ' The outer reader keeps this connection busy until the end of the customer loop, so each
        ' customer's item query opens its own command and connection.
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim PREPAID_ITEM As String
        Dim REDEMPTION_ITEM As String
        Dim rdr As SqlDataReader

        ' Nothing from configuration becomes an empty string when the parameters are bound.
        PREPAID_ITEM = WELSALIX3x.getConfigPara("PREPAID_ITEM")
        REDEMPTION_ITEM = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")

        ' sgroup is empty here, so the base query has no customer filter. The comma-joined
        ' subquery z adds up, per transaction, the net of its lines that are not prepaid or
        ' redemption items within the same dates; this is the ttlitemsales base used to share out
        ' the transaction discount.
        Dim sgroup As String = ""
        ' Besides grouping, this text is the anchor that the per-customer query uses to insert its
        ' customer filter just before the GROUP BY.
        subtitled = " GROUP BY posdtl.itemuuid ,customer.customeruuid "
        ' A line's net is qty*price minus its discount. The transaction's ppay.discount is shared
        ' out in proportion to net/ttlitemsales, with 0 treated as 1. Example: net 30,
        ' ttlitemsales 100 and discount 10 give 3 distributed, leaving 27. Inclusive Amount
        ' subtracts qty*tax_amount. Inclusive percentage with 6% tax and 10% service gives sales
        ' 27/1.06/1.1 ≈ 23.16, tax 27*(1-1/1.06) ≈ 1.53 and service 23.16*0.1 ≈ 2.32. Plain
        ' Percentage keeps 27 as sales, with tax 27*1.1*0.06 ≈ 1.78 and service 2.70.
        strSQL = "SELECT max(customer.customeruuid) as customeruuid, " &
            "Max(customer.comname) AS comname," &
            "max(i.itemcode) AS itemcode, " &
            "CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount)) - ext.tax_amount * posdtl.itemqty) AS DEC(12, 2)) WHEN max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent'  THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount)) / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100)) AS DEC(12, 2)) ELSE Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount)) AS DEC(12, 2)) END AS sales, " &
            "Cast(Sum(posdtl.discount) AS DEC(12, 2)) AS discount, " &
            " CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(Sum(posdtl.itemqty * (ext.tax_amount)) AS DEC(12, 2)) " &
            " WHEN max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent'  THEN Cast(Sum(" &
            "( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (  CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) ) * (1 - (1 / (1 + ext.tax_amount / 100)))) AS DEC(12, 2))" &
            "  WHEN max(ext.tax_type) = 'Percentage'  THEN Cast(Sum(" &
            "( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (  CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) ) * (1 + s_charge_amount / 100) * (ext.tax_amount / 100)) AS DEC(12, 2)) ELSE 0 END AS taxed_amount, " &
            "Max(ppay.otax_amount) AS otax_amount, " &
            " CASE WHEN max(ext.tax_type) = 'Percentage' OR ( max(ext.tax_type) = '' AND max(ppay.s_charge_amount) > 0 ) THEN Cast(Sum(" &
            "( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) ) * (ppay.s_charge_amount / 100)) AS DEC(12, 2))" &
            " WHEN max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent' THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount)) / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100) * (ppay.s_charge_amount / 100)) AS DEC(12, 2)) ELSE 0 END AS s_charged_amount, " &
            "Cast((Sum(posdtl.itemqty * posdtl.itemcost)) AS DEC(12, 2)) AS cost, " &
            " (Sum(posdtl.itemqty)) AS qtySold, " &
            "Cast((Sum(posdtl.price * posdtl.itemqty)) AS DEC(12, 2)) AS before_discount, max(tc.taxcode) AS taxcode, max(ttlitemsales) AS ttlitemsales, " &
            " SUM(posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE " &
            " WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount) AS distributed_extra_disc" &
            " FROM pos_dummy p" &
            " LEFT JOIN pos_payment_dummy ppay ON p.posuuid = ppay.posuuid" &
            " LEFT JOIN pos_payment_type ptype ON ppay.payment_type = ptype.payment_type_id" &
            " LEFT JOIN posdetail_dummy posdtl ON p.posuuid = posdtl.posuuid" &
            " LEFT JOIN inventoryitem i ON posdtl.itemuuid = i.itemuuid" &
            " LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid" &
            " LEFT JOIN admin a ON ext.adminuuid = a.adminuuid" &
            " LEFT JOIN itemprice ip ON ip.priceuuid = ext.priceuuid" &
            " LEFT JOIN itemcategory ic ON ic.categoryuuid = i.categoryuuid" &
            " LEFT JOIN customer ON p.customeruuid = customer.customeruuid" &
            " LEFT JOIN taxcode tc ON tc.taxcodeuuid = i.tax_code," &
            " (SELECT max(p.posuuid) AS zposuuid " &
            ",COALESCE(Sum(dtl.itemqty * (dtl.price - dtl.discount / dtl.itemqty)), 0) AS ttlitemsales " &
            ",count(dtl.itemuuid) AS zitemuuid " &
            "FROM pos_dummy p " &
            "LEFT JOIN posdetail_dummy dtl ON dtl.posuuid = p.posuuid " &
            "WHERE p.transdate >= '" & datefromStr & "' " &
            "AND p.transdate <= '" & datetoStr & "' " &
            "AND dtl.itemuuid != @prepaidItem " &
            "AND dtl.itemuuid != @redemptionItem " &
            "GROUP BY p.posuuid) z " &
            "WHERE z.zposuuid = p.posuuid " &
            "AND p.transdate >= '" & datefromStr & "' AND p.transdate <= '" & datetoStr & "' " &
            "AND ( p.void = 0 OR p.void IS NULL OR p.void = '' ) " &
            "AND posdtl.itemuuid != @prepaidItem " &
            "AND posdtl.itemuuid != @redemptionItem " &
            category & "  " & sgroup & subtitled

        Dim orderSQL As String = ""
        ' With an empty order, no ORDER BY is added and customers come back in whatever order the
        ' database returns them.
        If order <> "" Then
            orderSQL = " order by " & order
        End If
        ' Sums the item rows per customer. COALESCE turns the NULL customer from the left join
        ' into '' so that rows without a customer group together, and the CStr calls below never
        ' see DBNull.
        cmd.CommandText = "select COALESCE(customeruuid,'') as customeruuid, COALESCE(comname,'') as comname, sum(sales) AS totalsales, sum(discount) AS totaldiscount, sum(taxed_amount) AS totaltax, sum(otax_amount) AS totalotax, sum(s_charged_amount) AS totalscharge, sum(distributed_extra_disc) AS totalexdisc, " &
            " Cast((Sum(cost)) AS DEC(12, 2)) AS totalcost, (Sum(qtySold)) AS totalqtySold, Cast((Sum(before_discount)) AS DEC(12, 2)) AS before_discount, max(taxcode) AS taxcode, max(ttlitemsales) AS ttlitemsales" &
            " from (" & strSQL & ") z group by customeruuid, comname " & orderSQL
        ' The outer command binds both parameters because both the z subquery and the outer WHERE
        ' refer to them.
        cmd.Parameters.AddWithValue("@prepaidItem", If(PREPAID_ITEM, ""))
        cmd.Parameters.AddWithValue("@redemptionItem", If(REDEMPTION_ITEM, ""))
        ' Maps a customer key to an ArrayList of name and six totals. Hashtable enumeration does
        ' not follow insertion order, so the summary may list customers in a different order than
        ' the detail sections.
        Dim hash As New Hashtable
        rdr = cmd.ExecuteReader
        While rdr.Read
            Dim ar As New ArrayList
            Dim customeruuid As String = CStr(rdr("customeruuid"))
            Dim comname As String = CStr(rdr("comname"))
            reportString &= "~~line~~" & vbCrLf
            ' Eight pipes fill the remaining columns so the name row has nine fields like the item
            ' rows.
            reportString &= comname & "||||||||" & vbCrLf
            reportString &= "~~line~~" & vbCrLf

            ' A connection with an open SqlDataReader cannot run another command unless MARS is
            ' enabled, so this command gets its own connection.
            Dim cmd2 As SqlCommand = getCmd()
            cmd2.Connection.Open()
            sgroup = " and p.customeruuid = @customeruuid"
            ' Inserts the customer filter after the category fragment and before the GROUP BY. The
            ' rebuilt query keeps the @prepaidItem and @redemptionItem references, so they are
            ' bound again below.
            cmd2.CommandText = strSQL.Replace(subtitled, sgroup & subtitled)
            cmd2.Parameters.AddWithValue("@prepaidItem", If(PREPAID_ITEM, ""))
            cmd2.Parameters.AddWithValue("@redemptionItem", If(REDEMPTION_ITEM, ""))
            cmd2.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))

            Dim rdr2 As SqlDataReader = cmd2.ExecuteReader

            reportString &= "ITEM|Qty Sold|Sales|Cost|Profit|Disc|Tax|Srvc Tax|Tax Code" & vbCrLf
            Dim ttlns As Double = 0.0
            Dim ttlcst As Double = 0.0
            Dim ttlprft As Double = 0.0
            Dim ttldisc As Double = 0.0
            Dim ttltx As Double = 0.0
            Dim ttlsv As Double = 0.0
            Dim ns As Double
            Dim sales As Double
            Dim cst As Double
            Dim dic As Double
            Dim prfit As Double
            Dim tx As Double
            Dim sv As Double
            While rdr2.Read
                ' Each item row adds a placeholder after itself. When the next row starts, the
                ' pending placeholder becomes a real dashline, and after the loop the last one is
                ' removed. Separators therefore appear only between rows.
                reportString = reportString.Replace("~~dashline~~replace", "~~dashline~~")
                ns = 0.0
                sales = 0.0
                cst = 0.0
                prfit = 0.0
                dic = 0.0
                tx = 0.0
                sv = 0.0
                ' ns is the quantity sold. The fields are converted to Double when assigned.
                ns = rdr2("qtysold")
                sales = rdr2("sales")
                cst = rdr2("cost")
                ' Profit is sales after the shared discount and any included tax or service are
                ' taken out, minus qty*itemcost.
                prfit = sales - cst
                dic = rdr2("discount")
                tx = rdr2("taxed_amount")
                sv = rdr2("s_charged_amount")

                reportString &= rdr2("itemcode").ToString & "|" & ns.ToString("0.00") & "|" & sales.ToString("0.00") & "|" & cst.ToString("0.00") & "|" & prfit.ToString("0.00") & "|" & dic.ToString("0.00") & "|" & tx.ToString("0.00") & "|" & sv.ToString("0.00") & "|" & rdr2("taxcode") & vbCrLf
                reportString &= "~~dashline~~replace" & vbCrLf
                ' ttlns adds up sales, not quantity. The totals row puts it in the Sales column
                ' and leaves Qty Sold blank.
                ttlns += sales
                ttlcst += cst
                ttlprft += prfit
                ttldisc += dic
                ttltx += tx
                ttlsv += sv
            End While
            reportString = reportString.Replace("~~dashline~~replace", "")
            reportString &= "~~line~~" & vbCrLf
            ' Starts with two empty fields so the totals line up under Sales through Srvc Tax. The
            ' Tax Code column stays empty.
            reportString &= "||" & ttlns.ToString("0.00") & "|" & ttlcst.ToString("0.00") & "|" & ttlprft.ToString("0.00") & "|" & ttldisc.ToString("0.00") & "|" & ttltx.ToString("0.00") & "|" & ttlsv.ToString("0.00") & "|" & vbCrLf
            reportString &= "~~line~~" & vbCrLf
            ' A row printed in white appears blank on paper and gives spacing between customer
            ' sections.
            reportString &= "~~font color~~white" & vbCrLf
            reportString &= "1||||||||" & vbCrLf
            reportString &= "~~font color~~default" & vbCrLf
            ' Indices 0 to 6 (name, sales, cost, profit, discount, tax, service) are what the
            ' summary loop reads by position.
            ar.Add(If(Not comname = "", comname, "anonymous"))
            ar.Add(ttlns)
            ar.Add(ttlcst)
            ar.Add(ttlprft)
            ar.Add(ttldisc)
            ar.Add(ttltx)
            ar.Add(ttlsv)
            ' In VB, comparing a String with Nothing is also true for "", so the empty key from
            ' COALESCE goes under "anonymous".
            If Not customeruuid = Nothing Then
                hash(customeruuid) = ar
            Else
                hash("anonymous") = ar
            End If
            ' The per-customer reader and its connection are closed before the outer reader moves
            ' to the next customer.
            rdr2.Close()
            cmd2.Connection.Close()
        End While
        rdr.Close()
        cmd.Connection.Close()
        Dim ttlSales As Double = 0.0
        Dim ttlCosts As Double = 0.0
        Dim ttlProfits As Double = 0.0
        Dim ttlDiscounts As Double = 0.0
        Dim ttlTaxes As Double = 0.0
        Dim ttlSvcs As Double = 0.0

        ' Two white rows put blank space between the last customer section and the summary.
        reportString &= "~~font color~~white" & vbCrLf
        reportString &= "1||||||||" & vbCrLf
        reportString &= "1||||||||" & vbCrLf
        reportString &= "~~font color~~default" & vbCrLf
        reportString &= "Summary||||||||" & vbCrLf
        reportString &= "~~line~~" & vbCrLf
        reportString &= "Customer||Sales|Cost|Profit|Disc|Tax|Srvc Tax|" & vbCrLf
        reportString &= "~~line~~" & vbCrLf
        For Each dr As DictionaryEntry In hash
            ' The second column stays empty to match the "Customer||" header. Val turns each
            ' late-bound total back into a Double for formatting.
            reportString &= dr.Value(0) & "||" & Val(dr.Value(1)).ToString("0.00") & "|" & Val(dr.Value(2)).ToString("0.00") & "|" & Val(dr.Value(3)).ToString("0.00") & "|" & Val(dr.Value(4)).ToString("0.00") & "|" & Val(dr.Value(5)).ToString("0.00") & "|" & Val(dr.Value(6)).ToString("0.00") & "|" & vbCrLf
            ' The grand totals add up the per-customer totals, so they cover only what the item
            ' queries returned.
            ttlSales += dr.Value(1)
            ttlCosts += dr.Value(2)
            ttlProfits += dr.Value(3)
            ttlDiscounts += dr.Value(4)
            ttlTaxes += dr.Value(5)
            ttlSvcs += dr.Value(6)
        Next

        reportString &= "~~line~~" & vbCrLf
        ' The grand totals row uses the same layout as each customer's totals row.
        reportString &= "||" & ttlSales.ToString("0.00") & "|" & ttlCosts.ToString("0.00") & "|" & ttlProfits.ToString("0.00") & "|" & ttlDiscounts.ToString("0.00") & "|" & ttlTaxes.ToString("0.00") & "|" & ttlSvcs.ToString("0.00") & "|" & vbCrLf

        reportString &= "~~line~~" & vbCrLf

        ' The finished tagged string is handed back to the caller, which does the printing.
        Return reportString
    End Function

End Class
