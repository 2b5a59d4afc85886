' Builds the text of a printable payment-type sales report for the current company and branch. One
' SQL query returns a row for each transaction, item and payment-history type in the date window,
' with the line's net sales, tax, service charge and cost already worked out. For each row, a
' second query counts how many payment types the transaction used. When there is more than one,
' the row's money and quantity figures are scaled by the share paid through that type. The figures
' are then added into dictionaries keyed by payment type and into grand totals, and finally
' written out as header markers and pipe-separated lines.
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter

    ''' <summary>
    ''' Returns the header block followed by the table. The date filter is built from datefrom and
    ''' dateto, paid_type adds the paid/unpaid condition, and an openedBy above zero limits rows to
    ''' that person and names them in the header.
    ''' </summary>
    Public Function preparePaymentTypeWithTaxString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByVal paid_type As paid_selection, ByVal openedBy As Integer) As String

        Dim btwhere As String = ""
        Dim soreportdata As String
        Dim rpt_criteria2 As String = ""
        ' Holds the collected amount of the row being read; it is reset before the loop and
        ' overwritten on every row.
        Dim totalCollected As Double 'admin44x
        ' Both filters open a parenthesis here that the dateto branch closes. btwhere applies to
        ' the outer alias p and rpt_criteria2 to the inner alias pos, so the per-transaction
        ' totals in subquery z cover the same window as the report rows.
        If datefrom.ToString <> "" Then
            btwhere &= " and (p.transdate>='" & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & "'"
            rpt_criteria2 &= " and (pos.transdate>='" & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        End If
        If dateto.ToString <> "" Then
            btwhere &= " and p.transdate<='" & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "')"
            rpt_criteria2 &= " and pos.transdate<='" & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "')"
        End If
        'paid,unpaid,all
        If paid_type = paid_selection.paid Then
            ' A payment row counts as paid when amount is at most paidamount (NULL read as 0) or
            ' its type is neither 1 nor 7; for example amount 50 with paidamount 50 and type 1 is
            ' paid, while paidamount 20 is not.
            btwhere &= " and ((ppay.amount<=COALESCE(ppay.paidamount,0.00) or (ppay.payment_type != 1 and ppay.payment_type != 7)))"
        ElseIf paid_type = paid_selection.unpaid Then
            ' Unpaid means a type 1 payment whose amount exceeds paidamount, or any type 7
            ' payment.
            btwhere &= " and ((ppay.amount > COALESCE(ppay.paidamount,0.00) and ppay.payment_type = 1) or ppay.payment_type = 7 )"
        End If

        Dim openedByString As String = ""
        ' Zero or a negative value means no person filter and leaves openedByString empty, which
        ' prints as a blank header line.
        If openedBy > 0 Then
            btwhere &= " and p.personid = '" & openedBy & "'"
            openedByString = "Opened By " & welsalix3x.getAdminUserCodeFromAdminID(openedBy)
        End If
        ' Lines holding the configured prepaid and redemption items are left out of the query
        ' through @prepaiditem and @redemptionitem.
        Dim prepaidItemuuid As String = welsalix3x.getConfigPara("PREPAID_ITEM")
        Dim redempItemuuid As String = welsalix3x.getConfigPara("REDEMPTION_ITEM")

        ' The connection of sqlcmd stays open while the whole result is read and is closed only
        ' after the report text is built.
        Dim sqlcmd As SqlCommand = db.getCmd()
        With sqlcmd
            ' Groups by transaction, item and payment-history type. Subquery z gives each
            ' transaction its ttlitemsales (sum of qty*(price-discount/qty)) and zitemuuid (detail
            ' row count). A line's share of the payment discount is line net / ttlitemsales *
            ' discount, with 0 replaced by 1: net 40, ttlitemsales 100, discount 10 gives 4 off,
            ' so sales 36. Inclusive Percentage then divides by (1+tax/100) and (1+service/100):
            ' 36 at 10% tax and no service charge gives 32.73. Percentage tax is
            ' net*(1+service/100)*tax/100. totalCollected spreads each paid amount over the item
            ' count, e.g. 30 over 3 items gives 10.
            .CommandText = "Select max(p.transno) as transno, max(p.transdate) as transdate, max(p.posuuid) as posuuid, " &
                "max(ppay.amount) as amount, cast(COALESCE(sum(pph.paidamount), 0.00)as dec(12, 2)) AS paidamount, " &
                "max(ptype.payment_type) as payment_type, COALESCE(max(ppay.discount), 0) As extra_disc,COALESCE(sum(pph.paidamount/zitemuuid), 0.00) AS totalCollected, " &
                "max(p.void) as void, max(posdtl.itemuuid) as itemuuid, " &
                "max(posdtl.discount) as discount, max(posdtl.insertby) as insertby, " &
                "max(posdtl.price) as price, max(posdtl.parent_itemuuid) as parent_itemuuid, " &
                "max(i.itemcode) as itemcode,max(ppay.otax_type) as otax_type, max(ppay.otax_amount) as otax_amount, max(ppay.s_charge_type) as s_charge_type,max(ppay.s_charge_amount) as s_charge_amount, " &
                "(max(posdtl.itemqty * posdtl.itemcost)) As cost, (max(posdtl.itemqty)) As qtySold, max(c.comname) as comname, " &
                "pph.payment_type as payment_type_id,  " &
                "CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount/posdtl.itemqty) " &
                "- ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0" & vbTab & "THEN 1" & vbTab & "ELSE ttlitemsales END)  * ppay.discount)) - ext.tax_amount* posdtl.itemqty) AS DEC(12, 2)) " &
                "WHEN max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent' THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) " &
                "- ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount ) ) / (1 + ext.tax_amount / 100)/( 1 + ppay.s_charge_amount / 100 )) AS DEC(12, 2)) " &
                "ELSE Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty))-  " &
                "(posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount)) AS DEC(12, 2)) " &
                "END AS sales, " &
                "Case WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(Sum(posdtl.itemqty * (ext.tax_amount)) AS DEC(12, 2)) " &
                "WHEN max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent' THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount) - ( posdtl.itemqty * (posdtl.price - posdtl.discount) / ( " &
                "CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales End ) * ppay.discount ) ) * (1 - (1 / (1 + ext.tax_amount / 100)))) AS DEC(12, 2)) " &
                "WHEN max(ext.tax_type) = 'Percentage' THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount) - ( posdtl.itemqty * (posdtl.price - posdtl.discount) / ( " &
                "CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales End ) * ppay.discount ) ) * (1 + ppay.s_charge_amount / 100) * (ext.tax_amount / 100)) AS DEC(12, 2)) " &
                "ELSE 0 END AS taxed_amount ," &
                "CASE  WHEN max(ext.tax_type) = 'Percentage' or (max(ext.tax_type)='' and max(ppay.s_charge_amount) >0) THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount) - ( posdtl.itemqty * (posdtl.price - posdtl.discount) / ( " &
                "CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales End ) * ppay.discount ) ) * (ppay.s_charge_amount / 100)) AS DEC(12, 2)) " &
                "WHEN max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent' THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount) - ( posdtl.itemqty * (posdtl.price - posdtl.discount) / ( " &
                "CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales End ) * ppay.discount ) )/(1 + ext.tax_amount / 100)/(1 + ppay.s_charge_amount / 100) * (ppay.s_charge_amount / 100)) AS DEC(12, 2)) " &
                "ELSE 0 END AS s_charged_amount " &
                "From pos p " &
                "Left Join pos_payment ppay On p.posuuid = ppay.posuuid " &
                "Left Join posdetail posdtl On p.posuuid = posdtl.posuuid " &
                "Left Join pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid " &
                "Left Join pos_payment_hist pph ON p.posuuid = pph.posuuid " &
                "LEFT JOIN  pos_payment_type ptype On pph.payment_type = ptype.payment_type_id " &
                "Left Join inventoryitem i On posdtl.itemuuid = i.itemuuid " &
                "Left Join customer c On p.customeruuid = c.customeruuid " &
                ",( SELECT max(pos.posuuid) AS zposuuid " &
                ",COALESCE(Sum(dtl.itemqty * (dtl.price - dtl.discount / dtl.itemqty)), 0) AS ttlitemsales ,count(dtl.itemuuid) AS zitemuuid " &
                "FROM pos LEFT JOIN posdetail dtl ON dtl.posuuid = pos.posuuid " &
                "WHERE 1=1 " & rpt_criteria2 & "  GROUP BY pos.posuuid) z " &
                "Where z.zposuuid = p.posuuid AND p.companyid=@companyid and (p.void=0 or p.void is null or p.void='') " &
                "and posdtl.itemuuid != @prepaiditem and posdtl.itemuuid != @redemptionitem AND i.standard_price < 1 AND p.branchuuid=@branchuuid " & btwhere &
                " group by posdtl.posuuid,posdtl.itemuuid ,pph.payment_type order by transno"
            ' Nothing is sent as an empty string. A NULL parameter would make comparisons such as
            ' posdtl.itemuuid != @prepaiditem unknown in SQL and drop every row.
            .Parameters.AddWithValue("@companyid", If(welsalix3x.companyid, ""))
            .Parameters.AddWithValue("@prepaiditem", If(prepaidItemuuid, ""))
            .Parameters.AddWithValue("@redemptionitem", If(redempItemuuid, ""))
            .Parameters.AddWithValue("@branchuuid", If(welsalix3x.currentBranchUUID, ""))
        End With
        ' The reader is consumed row by row while each iteration opens and closes its own count
        ' command.
        sqlcmd.Connection.Open()
        Dim sqlrd As SqlDataReader = sqlcmd.ExecuteReader

        ' All seven dictionaries are keyed by the payment type name and always get a key in the
        ' same branch, so any key found in pType_totalSales can be looked up in the others when
        ' printing.
        Dim pType_totalSales As New Dictionary(Of String, Decimal)
        Dim pType_totalCollected As New Dictionary(Of String, Decimal)
        Dim pType_totalItemSold As New Dictionary(Of String, Decimal)
        Dim pType_totalCost As New Dictionary(Of String, Decimal)
        Dim pType_totalProfit As New Dictionary(Of String, Decimal)
        Dim pType_servicetaxamt As New Dictionary(Of String, Decimal)
        Dim pType_taxamt As New Dictionary(Of String, Decimal)
        ' Grand totals are kept as Double and receive exactly the per-row values that go into the
        ' dictionaries.
        Dim G_totalSales As Double = 0
        Dim G_totalCollected As Double = 0
        Dim G_totalCost As Double = 0
        Dim G_totalItemSold As Double = 0
        Dim G_totalProfit As Double = 0
        Dim G_servicetaxamt As Double = 0
        Dim G_taxamt As Double = 0
        totalCollected = 0 'admin44x
        While sqlrd.Read
            Dim ptypevalue As Decimal = 0
            Dim tmppaytypeKey As String = ""
            Dim tmppTypetotalSales As Double = 0
            Dim tmppTypetotalCost As Double = 0
            Dim tmppTypetotalItemSold As Double = 0
            Dim tmppTypetotalProfit As Double = 0
            Dim temppTypetotalcogs As Double = 0
            Dim tmpservicetaxamt As Double = 0
            Dim tmptaxamt As Double = 0
            Dim posuuid As String
            Dim sqlcount As SqlCommand
            Dim readNoPaymentType As SqlDataReader
            Dim noPaymentType As Integer

            ' The transaction id of the current row drives the count of distinct payment types
            ' recorded for it.
            posuuid = sqlrd!posuuid.ToString
            sqlcount = db.getCmd()
            sqlcount.Connection.Open()
            sqlcount.CommandText = "SELECT COUNT(*) as noPaymentType FROM (SELECT DISTINCT pph.payment_type FROM pos_payment_hist pph where pph.posuuid = @posuuid) a "
            sqlcount.Parameters.AddWithValue("@posuuid", posuuid)
            readNoPaymentType = sqlcount.ExecuteReader()
            readNoPaymentType.Read()
            ' The count comes from a single aggregate row, so one Read is enough; the reader and
            ' connection are closed before the outer loop continues.
            noPaymentType = CInt(readNoPaymentType!noPaymentType)
            readNoPaymentType.Close()
            sqlcount.Connection.Close()

            ' With more than one payment type, a row's figures are scaled by paidamount/amount.
            ' For example, amount 100 with 40 paid through this type gives prorate 0.4, so sales
            ' 36 becomes 14.40 and quantity 2 becomes 0.8.
            If noPaymentType > 1 Then
                Dim prorate As Double = Val(sqlrd!paidamount.ToString) / Val(sqlrd!amount.ToString)
                ptypevalue = 0
                tmppaytypeKey = sqlrd!payment_type.ToString
                ' The collected amount is taken as returned by the query and is not scaled by
                ' prorate.
                totalCollected = CDbl(sqlrd!totalCollected) 'admin44x
                tmppTypetotalSales = 0

                tmppTypetotalSales = Val(sqlrd!sales.ToString()) * prorate
                tmppTypetotalCost = Val(sqlrd!cost.ToString) * prorate
                tmppTypetotalItemSold = Val(sqlrd!qtySold.ToString) * prorate
                temppTypetotalcogs = 0
                ' Profit is the prorated sales minus the prorated cost, computed from the raw
                ' columns rather than the temporaries above.
                tmppTypetotalProfit = (Val(sqlrd!sales.ToString) * prorate) - (Val(sqlrd!cost.ToString()) * prorate)
                tmpservicetaxamt = Val(sqlrd!s_charged_amount.ToString()) * prorate
                tmptaxamt = Val(sqlrd!taxed_amount.ToString()) * prorate
                ' A negative tax figure is clamped to zero before it is added, so no row can lower
                ' the tax totals.
                If tmptaxamt < 0 Then
                    tmptaxamt = 0
                End If

                ' TryGetValue on the sales dictionary decides whether to add a new key or
                ' accumulate. ptypevalue only receives the out value and is not otherwise read.
                If Not pType_totalSales.TryGetValue(tmppaytypeKey, ptypevalue) Then
                    pType_totalSales.Add(tmppaytypeKey, tmppTypetotalSales)
                    pType_totalCollected.Add(tmppaytypeKey, totalCollected)
                    pType_totalItemSold.Add(tmppaytypeKey, tmppTypetotalItemSold)
                    pType_totalCost.Add(tmppaytypeKey, tmppTypetotalCost)
                    pType_totalProfit.Add(tmppaytypeKey, tmppTypetotalProfit)
                    pType_servicetaxamt.Add(tmppaytypeKey, tmpservicetaxamt)
                    pType_taxamt.Add(tmppaytypeKey, tmptaxamt)

                Else
                    pType_totalSales.Item(tmppaytypeKey) += tmppTypetotalSales
                    pType_totalCollected.Item(tmppaytypeKey) += totalCollected
                    pType_totalItemSold.Item(tmppaytypeKey) += tmppTypetotalItemSold
                    pType_totalCost.Item(tmppaytypeKey) += tmppTypetotalCost

                    pType_totalProfit.Item(tmppaytypeKey) += tmppTypetotalProfit
                    pType_servicetaxamt.Item(tmppaytypeKey) += tmpservicetaxamt
                    pType_taxamt.Item(tmppaytypeKey) += tmptaxamt
                End If
            Else
                ' A single payment type means the whole row belongs to it, so the figures are used
                ' without scaling.
                posuuid = sqlrd!posuuid.ToString
                ptypevalue = 0
                tmppaytypeKey = sqlrd!payment_type.ToString
                totalCollected = CDbl(sqlrd!totalCollected)
                tmppTypetotalSales = 0

                tmppTypetotalSales = Val(sqlrd!sales.ToString())
                tmppTypetotalCost = Val(sqlrd!cost.ToString)
                tmppTypetotalItemSold = Val(sqlrd!qtySold.ToString)
                temppTypetotalcogs = 0
                tmppTypetotalProfit = Val(sqlrd!sales.ToString) - Val(sqlrd!cost.ToString())
                tmpservicetaxamt = Val(sqlrd!s_charged_amount.ToString())
                tmptaxamt = Val(sqlrd!taxed_amount.ToString())
                ' Same clamp as the prorated branch: negative tax on a row is counted as zero.
                If tmptaxamt < 0 Then
                    tmptaxamt = 0
                End If

                ' The first row for a payment type seeds all seven dictionaries; later rows add to
                ' the existing entries.
                If Not pType_totalSales.TryGetValue(tmppaytypeKey, ptypevalue) Then
                    pType_totalSales.Add(tmppaytypeKey, tmppTypetotalSales)
                    pType_totalCollected.Add(tmppaytypeKey, totalCollected)
                    pType_totalItemSold.Add(tmppaytypeKey, tmppTypetotalItemSold)
                    pType_totalCost.Add(tmppaytypeKey, tmppTypetotalCost)
                    pType_totalProfit.Add(tmppaytypeKey, tmppTypetotalProfit)
                    pType_servicetaxamt.Add(tmppaytypeKey, tmpservicetaxamt)
                    pType_taxamt.Add(tmppaytypeKey, tmptaxamt)
                Else
                    pType_totalSales.Item(tmppaytypeKey) += tmppTypetotalSales
                    pType_totalCollected.Item(tmppaytypeKey) += totalCollected
                    pType_totalItemSold.Item(tmppaytypeKey) += tmppTypetotalItemSold
                    pType_totalCost.Item(tmppaytypeKey) += tmppTypetotalCost

                    pType_totalProfit.Item(tmppaytypeKey) += tmppTypetotalProfit
                    pType_servicetaxamt.Item(tmppaytypeKey) += tmpservicetaxamt
                    pType_taxamt.Item(tmppaytypeKey) += tmptaxamt
                End If

            End If


            ' Both branches feed the same temporaries, so the Total line equals the sum of the
            ' per-type lines, apart from Double versus Decimal rounding.
            G_totalSales += tmppTypetotalSales
            G_totalCollected += totalCollected
            G_totalCost += tmppTypetotalCost
            G_totalItemSold += tmppTypetotalItemSold
            G_totalProfit += tmppTypetotalProfit
            G_servicetaxamt += tmpservicetaxamt
            G_taxamt += tmptaxamt
        End While
        sqlrd.Close()


        ' The paid label appears in the header title and follows the same selection as the SQL
        ' filter.
        Dim paid As String = ""
        If paid_type = paid_selection.paid Then
            paid = "(paid only)"
        ElseIf paid_type = paid_selection.unpaid Then
            paid = "(unpaid only)"
        Else
            paid = "(paid and unpaid)"
        End If

        Dim soreporttitle As String = ""
        ' The header block is written only when both dates give non-empty text; otherwise the
        ' report starts directly with the column line.
        If Not datefrom.ToString = "" And Not dateto.ToString = "" Then


            soreporttitle = " " & vbCrLf
            soreporttitle += "~~header start~~" & vbCrLf

            ' Margins come from the WELSALIXAdmin3x A4 printer settings; the title line carries a
            ' ~~page count~~ placeholder after the | separator.
            soreporttitle &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
            soreporttitle &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf

            soreporttitle &= "Payment Type " & paid & "|Page ~~page count~~" & vbCrLf
            soreporttitle &= "Report from " & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & " to " & dateto.ToString("yyyy-MM-dd HH:mm:ss") & vbCrLf
            soreporttitle &= openedByString & vbCrLf
            soreporttitle += "~~line~~" & vbCrLf
            soreporttitle += "~~header end~~" & vbCrLf
            soreporttitle += " " & vbCrLf


        End If


        ' Column order must match the row format below; Amount holds the collected total, not
        ' sales.
        soreportdata = "Payment Type|Amount|Srvc Tax|Tax|Sales|Qty|Cost|profit" & vbCrLf
        soreportdata &= "~~line~~" & vbCrLf


        ' Without the cost permission the Cost column is left empty in every row and in the total,
        ' while profit is still printed.
        Dim hasCostPerm As Boolean = welsalix3x.getPermission(welsalix3x.perm_Cost)

        ' Rows follow the order in which pType_totalSales enumerates its keys. Each of the other
        ' dictionaries is indexed with the same key and formatted to two decimals.
        For Each keyValPair As KeyValuePair(Of String, Decimal) In pType_totalSales
            soreportdata &= keyValPair.Key.ToString & "|" & pType_totalCollected.Item(keyValPair.Key).ToString("0.00") & "|" & pType_servicetaxamt.Item(keyValPair.Key).ToString("0.00") & "|" & pType_taxamt.Item(keyValPair.Key).ToString("0.00") & "|" & keyValPair.Value.ToString("0.00") & "|" & pType_totalItemSold.Item(keyValPair.Key).ToString("0.00") & "|" & If(hasCostPerm, pType_totalCost.Item(keyValPair.Key).ToString("0.00"), "") & "|" & pType_totalProfit.Item(keyValPair.Key).ToString("0.00") & vbCrLf
        Next

        soreportdata &= "~~line~~" & vbCrLf
        ' The Total line uses the Double grand totals in the same column order as the per-type
        ' rows.
        soreportdata &= "Total|" & G_totalCollected.ToString("0.00") & "|" & G_servicetaxamt.ToString("0.00") & "|" & G_taxamt.ToString("0.00") & "|" & G_totalSales.ToString("0.00") & "|" & G_totalItemSold.ToString("0.00") & "|" & If(hasCostPerm, G_totalCost.ToString("0.00"), "") & "|" & G_totalProfit.ToString("0.00") & vbCrLf

        ' The outer connection is closed only after all rows and the summary are built; an empty
        ' title is returned when there was no header.
        sqlcmd.Connection.Close()
        Return soreporttitle + soreportdata
    End Function

End Class
