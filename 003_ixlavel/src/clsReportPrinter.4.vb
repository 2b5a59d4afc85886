' Builds plain-text print jobs for an 80 mm receipt printer. In these jobs, lines carrying ~~tag~~
' markers set margins, column widths, alignment and fonts, and pipe characters separate the
' columns. The item-sales report writes a header block, then runs one SQL query that merges
' invoice lines and POS lines into per-item quantity and net sales. It prints one row per item,
' followed by that item's set components when it is a set, and ends with a bold totals row. Shop
' settings come from WELSALIXAdmin3x fields, and config values are looked up through welsalix3x.
' The credit-note entry point only routes to a builder chosen by the configured layout.
Partial Public Class clsReportPrinter

    ''' <summary>
    ''' category, topQ and topOrderQ are pasted into the SQL text as they stand, not bound as
    ''' parameters. category is appended to both WHERE clauses, so it must be empty or begin with "
    ''' AND". topQ goes straight after SELECT, for example "TOP 10". The query text ends with "ORDER
    ''' BY " followed by topOrderQ, so that argument must hold a column list such as "sales DESC".
    ''' </summary>
    Public Function prepareItemsales80WithSetReportString(ByVal datefrom As Date, ByVal dateto As Date, ByVal category As String, ByVal rpt_type As rptType_selection, Optional ByVal topQ As String = "", Optional ByVal topOrderQ As String = "") As String
        ' The same second-precision strings are printed in the header and bound as the date
        ' parameters, and both bounds are inclusive (>= and <=).
        Dim datfrom As String = datefrom.ToString("yyyy-MM-dd HH:mm:ss")
        Dim datto As String = dateto.ToString("yyyy-MM-dd HH:mm:ss")
        Dim gstLabel As String
        Dim returnString As String = ""
        gstLabel = ""
        ' The tax line appears only when a GST number is configured; for example, label "GST" and
        ' number N give "GST :N".
        If WELSALIXAdmin3x.varGSTNo <> "" Then
            gstLabel = WELSALIXAdmin3x.varTaxLabel & " :" & WELSALIXAdmin3x.varGSTNo
        End If

        Dim itmUnknown As String

        ' Both strings are non-empty for any Date value, so the header block is written on every
        ' call.
        If datefrom.ToString <> "" And dateto.ToString <> "" Then
            returnString = returnString & " " & vbCrLf
            returnString = returnString & "~~header start~~" & vbCrLf
            returnString = returnString & "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
            returnString = returnString & "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
            ' The custom header joins up to six lines, skips blank ones and puts the tax label on
            ' a line of its own; the default header appends the tax label directly after the
            ' stored address text.
            If WELSALIXAdmin3x.varReportHeaderCustom = True Then
                Dim strHeader As String = ""
                If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                    strHeader = strHeader + WELSALIXAdmin3x.varReportHeader1 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                    strHeader = strHeader + WELSALIXAdmin3x.varReportHeader2 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                    strHeader = strHeader + WELSALIXAdmin3x.varReportHeader3 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                    strHeader = strHeader + WELSALIXAdmin3x.varReportHeader4 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                    strHeader = strHeader + WELSALIXAdmin3x.varReportHeader5 & vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                    strHeader = strHeader + WELSALIXAdmin3x.varReportHeader6 & vbCrLf
                End If
                returnString = returnString & strHeader & gstLabel & vbCrLf
            Else
                returnString = returnString & welsalix3x.headeraddr & gstLabel & vbCrLf
            End If
            returnString = returnString & "~~column size~~" & vbCrLf
            returnString = returnString & "~~font style~~bold~~font size~~8" & vbCrLf
            returnString = returnString & "~~line~~" & vbCrLf
            returnString = returnString & "Item Sales Report (With Set)" & vbCrLf
            returnString = returnString & "~~font style~~default~~font size~~8" & vbCrLf
            returnString = returnString & "From " & datfrom & vbCrLf
            returnString = returnString & "To " & datto & vbCrLf
            returnString = returnString & "~~line~~" & vbCrLf
            returnString = returnString & "~~header end~~" & vbCrLf
        End If
        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd
        Dim reader As SqlClient.SqlDataReader
        ' The connection stays open while the reader is drained and is closed only after the
        ' totals are written.
        cmd.Connection.Open()

        ' This sets three columns: item left-aligned at width 300, quantity centred at 180 and
        ' amount right-aligned at 300. Every row below must therefore contain exactly two pipes.
        returnString = returnString & "~~column size~~" & "300|180|300" & vbCrLf
        returnString = returnString & "~~alignDef~~" & "L|C|R" & vbCrLf
        returnString = returnString & "~~font style~~bold~~font size~~8" & vbCrLf
        returnString = returnString & "ITEM|QTY|AMOUNT " & vbCrLf
        returnString = returnString & "~~font style~~default" & vbCrLf

        ' The prepaid and redemption item ids are left out of both halves of the query. If(x, "")
        ' turns Nothing into an empty string, so each parameter always has a value to bind.
        itmUnknown = welsalix3x.getConfigPara("PREPAID_ITEM")
        Dim itmUnknown2 As String = welsalix3x.getConfigPara("REDEMPTION_ITEM")

        Dim terminalFilt As String = ""
        ' This filter refers to alias p, so it narrows only the POS half; invoice lines are
        ' counted from every terminal.
        If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" Then
            terminalFilt = terminalFilt & " and p.terminal_no = @terminalNo "
        End If

        ' Each half of the UNION groups by detail-line id. The outer SELECT then groups by
        ' itemuuid to sum quantity and sales per item, and it takes the unit name from the item's
        ' usage unit. Net line value is qty*(price - discount/qty), minus a share of the
        ' whole-document discounts proportional to value/ttlitemsales; the zero check avoids
        ' dividing by zero. Inclusive-amount tax subtracts tax*qty. Inclusive-percent tax divides
        ' by (1+tax/100) and by (1+surcharge/100). POS lines also subtract coupon and
        ' third-voucher shares, skip voided sales and rows with setid 1, and round to 5 decimals
        ' instead of 2.
        cmd.CommandText = "SELECT " & topQ & " max(itemuuid) AS itemuuid,max(itemcode) AS itemcode,sum(qtySold) AS qtySold,sum(sales) AS sales,max(unit.unitname) AS unitname " & _
                "FROM " & _
               "(SELECT Max(invdtl.invdtluuid) " & _
               "AS invdtluuid,Max(invdtl.itemuuid) AS itemuuid,max(i.itemcode) AS itemcode,(Sum(invdtl.quantity)) AS qtySold " & _
                            ",CASE WHEN max(invdtl.tax_type) = 'Inclusive Amount' THEN " & _
                            "Cast(Sum((invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) - " & _
                                    "(invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) / " & _
                                    "( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * inv.extra_disc)) " & _
                                    "- invdtl.tax_amount * invdtl.quantity) " & _
                            "AS DEC(12, 2)) " & _
                            "WHEN max(invdtl.tax_type) = 'Inclusive Percentage' OR max(invdtl.tax_type) = 'Inclusive Percent' THEN " & _
                            "Cast(Sum((invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) - " & _
                                    "(invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) / " & _
                                    "( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * inv.extra_disc)) " & _
                                    "/ (1 + invdtl.tax_amount / 100) / (1 + inv.surcharge / 100)) " & _
                            "AS DEC(12, 2)) ELSE " & _
                            "Cast(Sum((invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity)) - " & _
                                    "(invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) / " & _
                                    "( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * inv.extra_disc)) " & _
                            "" & _
                            "AS DEC(12, 2)) " & _
                            "END " & _
                            "" & _
                            "AS sales, max(i.usageunituuid) as usageunituuid " & _
                "FROM invoice inv LEFT JOIN invoicedetail invdtl " & _
                "ON inv.invoiceuuid = invdtl.invoiceuuid " & _
                "LEFT JOIN inventoryitem i ON i.itemuuid = invdtl.itemuuid " & _
                "LEFT JOIN itemcategory ic ON ic.categoryuuid = i.categoryuuid " & _
                ",(SELECT max(invdtl.invoiceuuid) AS zinvoiceuuid " & _
                              ",CASE WHEN MAX(invdtl.discounttype) = 'Percentage'" & _
                            " THEN cast(COALESCE(Sum(invdtl.quantity * invdtl.price * (1 - (invdtl.discount / 100))), 0)" & _
                            " AS DEC(12, 2))" & _
                            " ELSE cast(coalesce(sum(invdtl.quantity * (invdtl.price - invdtl.discount)), 0) AS DEC(12, 2))" & _
                            " END AS ttlitemsales" & _
                              ",count(invdtl.itemuuid) AS zitemuuid " & _
                        "FROM invoice inv LEFT JOIN invoicedetail invdtl " & _
                        "ON inv.invoiceuuid = invdtl.invoiceuuid " & _
                        "WHERE invdtl.invoicedate >= @datfrom AND invdtl.invoicedate <= @datto AND invdtl.itemuuid != @itmUnknown AND invdtl.itemuuid != @itmUnknown2 AND (invdtl.offline IS NULL OR invdtl.offline != '3') " & _
                        "GROUP BY invdtl.invoiceuuid) z " & _
                            ",(SELECT invdtl.invdtluuid AS invdtluuid " & _
                                    ",CASE " & _
                                        " WHEN invdtl.discounttype = 'amount' THEN invdtl.discount * quantity" & _
                                        " ELSE invdtl.discount / 100 * invdtl.price * invdtl.quantity" & _
                                        " END AS discountamt " & _
                                    "FROM invoicedetail invdtl " & _
                                    "WHERE (invdtl.offline IS NULL OR invdtl.offline != '3') AND invdtl.invoicedate >= @datfrom AND invdtl.invoicedate <= @datto) r" & _
                "" & _
                "" & _
                " WHERE z.zinvoiceuuid = inv.invoiceuuid AND r.invdtluuid = invdtl.invdtluuid AND invdtl.invoicedate >= @datfrom AND invdtl.invoicedate <= @datto " & _
                " AND invdtl.itemuuid != @itmUnknown AND invdtl.itemuuid != @itmUnknown2 AND (invdtl.offline IS NULL OR invdtl.offline != '3') AND (inv.offline IS NULL OR inv.offline != '3') " & _
                category & _
                " GROUP BY invdtl.invdtluuid " & _
                "UNION " & _
                "SELECT Max(posdtl.posdetailuuid) AS posdetailuuid, Max(posdtl.itemuuid) AS itemuuid,Max(posdtl.itemcode) AS itemcode,COALESCE(Sum(posdtl.itemqty), 0) " & _
                "AS qtySold " & _
                            ",CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN " & _
                                "Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - " & _
                        "( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / " & _
                        "(CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount) - " & _
                        "( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / " & _
                        "(CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.coupon_value ) " & _
                        "- (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / " & _
                       "(CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value) " & _
                        ") - ext.tax_amount * posdtl.itemqty) " & _
                            "AS DEC(12, 5)) " & _
                            "WHEN (max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent') AND max(ext.tax_amount) > 0 THEN" & _
                            " Cast(Sum((posdtl.itemqty * " & _
                                "(posdtl.price - posdtl.discount / posdtl.itemqty) - " & _
                                "(posdtl.itemqty * " & _
                                    "(posdtl.price - posdtl.discount / posdtl.itemqty) / " & _
                                    "( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount) - " & _
                                "(posdtl.itemqty * " & _
                                    "(posdtl.price - posdtl.discount / posdtl.itemqty) /" & _
                                " ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END" & _
                                " ) * ppay.coupon_value) - (posdtl.itemqty * " & _
                                "(posdtl.price - posdtl.discount / posdtl.itemqty) / " & _
                                "( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value))" & _
                                " / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100)) " & _
                                "AS DEC(12, 5)) ELSE " & _
                            "Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)) - " & _
                            "(posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / " & _
                            "( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount) - " & _
                            "(posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / " & _
                            "( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.coupon_value) -" & _
                            " (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / " & _
                            "( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)) " & _
                            "" & _
                            "AS DEC(12, 5)) " & _
                            "END " & _
                            "" & _
                            "AS sales, max(i.usageunituuid) as usageunituuid " & _
                "FROM pos p LEFT JOIN posdetail posdtl " & _
                "ON p.posuuid = posdtl.posuuid LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid LEFT JOIN inventoryitem i ON i.itemuuid = posdtl.itemuuid " & _
                " LEFT JOIN itemcategory ic ON ic.categoryuuid = i.categoryuuid" & _
                ",pos_total_sales_temp z " & _
                "WHERE z.zposuuid = p.posuuid AND p.transdate >= @datfrom AND p.transdate <= @datto AND (p.void = 0 OR p.void IS NULL OR p.void = '') AND posdtl.setid != 1 AND posdtl.itemuuid != @itmUnknown AND posdtl.itemuuid != @itmUnknown2 " & terminalFilt & " " & category & " GROUP BY posdtl.posdetailuuid" & _
                ") overall " & _
                "LEFT JOIN unit ON unit.unituuid = overall.usageunituuid" & _
                " GROUP BY itemuuid " & _
                "ORDER BY " & topOrderQ
        ' Clearing first leaves exactly the parameters this query uses. @terminalNo is added only
        ' when the filter text that references it was appended.
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@datfrom", datfrom)
        cmd.Parameters.AddWithValue("@datto", datto)
        cmd.Parameters.AddWithValue("@itmUnknown", If(itmUnknown, ""))
        cmd.Parameters.AddWithValue("@itmUnknown2", If(itmUnknown2, ""))
        If terminalFilt <> "" Then
            cmd.Parameters.AddWithValue("@terminalNo", WELSALIXAdmin3x.varTerminalNo.ToString)
        End If
        reader = cmd.ExecuteReader

        Dim totalite As Integer = 0
        Dim totalsal As Double = 0
        ' Each row prints the item code, then the quantity with its unit in parentheses, then the
        ' amount to two decimals.
        While reader.Read
            Dim itc As String = reader.Item("itemcode").ToString
            ' qtySold is converted to Integer, so a fractional total is rounded to a whole number
            ' before it is printed and added to the total.
            Dim qty As Integer = reader.Item("qtySold")
            Dim ukMS As String = reader.Item("unitname").ToString
            ' Worked example for an invoice line: qty 2, price 10 and line discount 2 give
            ' 2*(10-1)=18. With ttlitemsales 40 and extra_disc 4, the share is 18/40*4=1.8,
            ' leaving 16.2. With 10% inclusive tax and no surcharge, 16.2/1.1 gives 14.73.
            Dim sal As Double = reader.Item("sales")

            returnString = returnString & itc & "|" & qty & " (" & ukMS & ")" & "|" & sal.ToString("0.00") & vbCrLf
            ' For a set item, its component lines are written straight after the set's own row,
            ' using the set's quantity.
            If isItemCodeInSet(reader.Item("itemuuid").ToString) = True Then
                getItemCodeInSet(returnString, reader.Item("itemuuid").ToString(), qty)
            End If

            ' Totals add the rounded quantities and the unrounded sales of every row, so the grand
            ' total can differ slightly from the sum of the printed amounts.
            totalite = totalite + qty
            totalsal = totalsal + sal
        End While
        reader.Close()
        returnString = returnString & "~~font style~~bold~~font size~~8" & vbCrLf
        returnString = returnString & "~~dashline~~" & vbCrLf
        ' The item column is left empty so the totals sit under the QTY and AMOUNT columns.
        returnString = returnString & "|" & totalite.ToString & "|" & totalsal.ToString("0.00") & vbCrLf
        cmd.Connection.Close()

        Return returnString
    End Function

    ''' <summary>
    ''' Only "Layout 1" produces output; any other layout setting returns an empty string.
    ''' </summary>
    Public Function prepareCreditNoteStringReport(ByVal cnuuid As String, ByVal rpt_type As rptType_selection) As String
        Dim returnString As String = ""
        If WELSALIXAdmin3x.varCNLayout = "Layout 1" Then
            returnString = prepareCreditNoteStringReport1(cnuuid, rpt_type)
        End If
        Return returnString
    End Function
End Class
