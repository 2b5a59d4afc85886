' Builds report text as one string of lines, in which directive lines wrapped in ~~ (margins,
' logo, fonts, column sizes, alignment, rules) sit among pipe-separated table rows. Both functions
' build the same header block from WELSALIXAdmin3x settings: either custom header lines one to six
' or welsalix3x.headeraddr, followed by the tax number when one is set. preparePrepaidHistory then
' adds a table taken from a DataGridView, using the contacts_cls field to look up the customer.
' prepareItemsales80WithProfitCostReport instead queries per-item sales for a date range and adds
' totals for quantity, amount, cost and profit. Neither function prints; each returns the text to
' its caller.
Imports System.Drawing.Printing
Imports System.Windows.Forms

Partial Public Class clsReportPrinter
    ''' <summary>
    ''' preparePrepaidHistory calls this only when the grid has rows, so it must refer to an object
    ''' by the time such a grid is passed in.
    ''' </summary>
    Dim contacts_cls As Contacts
    ''' <summary>
    ''' Returns A4 layout text. When the grid is empty, only the header block comes back, with no
    ''' table, no page footer and no header end marker.
    ''' </summary>
    Public Function preparePrepaidHistory(ByVal rpt_type As rptType_selection, _
                                             ByVal dgwPrepaidHistory As DataGridView, _
                                             ByVal contact As String, _
                                             ByVal title As String) As String
        ' Collects the whole output. Every directive and row ends in vbCrLf, so each one stays on
        ' its own line.
        Dim kolumn As String = ""
        'HEADER REPORT

        Dim comName As String = ""

        Dim memberCategory As String = ""

        ' Opens the header block. In this function the matching end marker is written only inside
        ' the non-empty grid branch below.
        kolumn += "~~header start~~" + vbCrLf

        'margin left and right
        kolumn += "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
        ' Uses the A4 margins, while the 80mm report further down uses the 80mm margin settings.
        kolumn += "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf


        'report logo
        If WELSALIXAdmin3x.varReportImageCustom = True Then
            ' Writes only a flag line for the logo; the image itself is not part of the string.
            kolumn += "~~corporate report logo~~" + vbCrLf
        End If

        Dim headerGST As String = ""
        ' A tax line appears only when a number is set, for example label "GST" with number "123"
        ' gives "GST :123".
        If WELSALIXAdmin3x.varGSTNo <> "" Then
            headerGST = WELSALIXAdmin3x.varTaxLabel & " :" & WELSALIXAdmin3x.varGSTNo
        End If

        ' Adds each non-empty custom header line in order, so blank settings leave no empty lines.
        ' The tax text follows straight after the last one, or becomes the first line if all six
        ' are blank.
        If WELSALIXAdmin3x.varReportHeaderCustom Then
            '2nd generation header well design
            Dim custHeader As String = ""

            If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                custHeader += WELSALIXAdmin3x.varReportHeader1 + vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                custHeader += WELSALIXAdmin3x.varReportHeader2 + vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                custHeader += WELSALIXAdmin3x.varReportHeader3 + vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                custHeader += WELSALIXAdmin3x.varReportHeader4 + vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                custHeader += WELSALIXAdmin3x.varReportHeader5 + vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                custHeader += WELSALIXAdmin3x.varReportHeader6 + vbCrLf
            End If

            kolumn += custHeader + headerGST + vbCrLf
        Else

            ' headerGST is joined directly to headeraddr, so it stays on the same line unless
            ' headeraddr ends with a line break.
            kolumn += welsalix3x.headeraddr + headerGST + vbCrLf
        End If

        'grid print
        If dgwPrepaidHistory.RowCount > 0 Then

            ' Both lookups run only when there are rows to print.
            comName = contacts_cls.getComName(contact)
            memberCategory = contacts_cls.getMemberCategory(contact)

            kolumn += "~~column size~~" + "||" + vbCrLf

            kolumn += "~~font style~~bold" + "~~font size~~" + "9" + vbCrLf

            kolumn += title + " History List - " + comName + vbCrLf
            kolumn += "Membership - " + memberCategory + vbCrLf
            kolumn += "~~line~~" + vbCrLf

            'TO GET HEADERS
            kolumn += "~~column size~~" + "60|200|90|90|90|90|90|100" + vbCrLf

            ' Eight alignment codes match the eight widths above and the eight headings below; the
            ' counts must agree, or columns will not line up.
            kolumn += "~~alignDef~~" + "C|C|C|C|C|C|C|C" + vbCrLf

            ' Starts the vertical rules with eight flags; the straightline_end at the bottom of
            ' the table uses the same eight flags.
            kolumn += "~~straightline_start~~" + "1|1|1|1|1|1|1|1" + vbCrLf
            kolumn += "No.|Time|Item|Transaction Type|Adjust By|Value|Balance|Remark" + vbCrLf

            kolumn += "~~line~~" + vbCrLf

            ' Switches back to the normal body font before the header block closes, so data rows
            ' are not printed in bold.
            kolumn += "~~font style~~default~~font size~~8" + vbCrLf

            kolumn += "~~header end~~" + vbCrLf

            ' Sets left or right alignment per body column, in the same order as the headings.
            kolumn += "~~alignDef~~L|L|R|R|L|R|R|R" + vbCrLf
            Dim count As Integer = 1
            Dim bal As Integer = 0
            ' Walks the grid from its last row to its first, so the printed order is the reverse
            ' of the grid order. With three rows, indexes 2, 1 and 0 are numbered 1, 2 and 3. Each
            ' named column must exist in the grid, and a cell whose Value is Nothing fails at
            ' ToString.
            For a As Integer = dgwPrepaidHistory.RowCount - 1 To 0 Step -1
                kolumn += count.ToString + "|" + dgwPrepaidHistory.Item("Time", a).Value.ToString + "|" + dgwPrepaidHistory.Item("Item", a).Value.ToString + "|" + dgwPrepaidHistory.Item("transtype", a).Value.ToString + "|" + dgwPrepaidHistory.Item("adjustby", a).Value.ToString + "|" + dgwPrepaidHistory.Item("value", a).Value.ToString + "|" + dgwPrepaidHistory.Item("bal", a).Value.ToString + "|" + dgwPrepaidHistory.Item("remark", a).Value.ToString + vbCrLf
                count += 1

            Next
            ' Row 0 is the last one printed, so its balance is the closing one. CInt rounds to a
            ' whole number before formatting, so 12.5 becomes 12 and 13.5 becomes 14.
            bal = CInt(dgwPrepaidHistory.Item("bal", 0).Value)
            kolumn += "~~line~~" + vbCrLf
            ' Seven pipes make eight cells, so the balance lands in the eighth column, under
            ' Remark, and the first seven cells stay blank.
            kolumn += "|||||||" + bal.ToString(WELSALIXAdmin3x.setDecimal) + vbCrLf
            kolumn += "~~line~~" + vbCrLf

            kolumn += "~~straightline_end~~" + "1|1|1|1|1|1|1|1" + vbCrLf

            ' Writes an empty page footer block.
            kolumn += "~~pagefooter_start~~" & vbCrLf
            kolumn += "~~pagefooter_end~~" & vbCrLf


        End If

        Return kolumn

    End Function
    ''' <summary>
    ''' Returns 80mm layout text. category is pasted into the SQL just before GROUP BY, so it must
    ''' be empty or a complete condition such as "AND ... " that ends with a space.
    ''' </summary>
    Public Function prepareItemsales80WithProfitCostReport(ByVal datefrom As Date, _
                                             ByVal dateto As Date, _
                                             ByVal category As String, _
                                             ByVal rpt_type As rptType_selection) As String
        ' The same formatted strings are used both as query parameters and for the From and To
        ' lines of the header.
        Dim sdate As String = datefrom.ToString("yyyy-MM-dd HH:mm:ss")
        Dim edate As String = dateto.ToString("yyyy-MM-dd HH:mm:ss")
        Dim kolumn As String = ""
        Dim headerGST As String = ""

        If WELSALIXAdmin3x.varGSTNo <> "" Then
            headerGST = WELSALIXAdmin3x.varTaxLabel & " :" & WELSALIXAdmin3x.varGSTNo
        End If

        If datefrom.ToString <> "" And dateto.ToString <> "" Then

            ' Writes a single blank line ahead of the header block.
            kolumn += " " & vbCrLf
            kolumn += "~~header start~~" + vbCrLf

            'margin left and right
            kolumn += "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
            kolumn += "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf

            'report logo
            If WELSALIXAdmin3x.varReportImageCustom = True Then
                kolumn += "~~corporate report logo~~" + vbCrLf
            End If

            If WELSALIXAdmin3x.varReportHeaderCustom Then
                '2nd generation header well design
                Dim custHeader As String = ""

                If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                    custHeader += WELSALIXAdmin3x.varReportHeader1 + vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                    custHeader += WELSALIXAdmin3x.varReportHeader2 + vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                    custHeader += WELSALIXAdmin3x.varReportHeader3 + vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                    custHeader += WELSALIXAdmin3x.varReportHeader4 + vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                    custHeader += WELSALIXAdmin3x.varReportHeader5 + vbCrLf
                End If
                If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                    custHeader += WELSALIXAdmin3x.varReportHeader6 + vbCrLf
                End If

                kolumn += custHeader + headerGST + vbCrLf
            Else

                kolumn += welsalix3x.headeraddr + headerGST + vbCrLf
            End If

            ' A column size line with no widths comes before the title lines, in contrast to the
            ' five widths set for the table below.
            kolumn += "~~column size~~" + vbCrLf
            kolumn += "~~font style~~bold" + "~~font size~~" + "8" + vbCrLf

            kolumn += "~~line~~" + vbCrLf
            kolumn += "Item Sales Report " + vbCrLf

            kolumn += "~~font style~~default" + "~~font size~~" + "8" + vbCrLf

            kolumn += "From " & sdate & vbCrLf
            kolumn += "To " & edate + vbCrLf
            kolumn += "~~line~~" + vbCrLf


            kolumn += "~~header end~~" + vbCrLf

        End If


        Dim sqlCmd As SqlClient.SqlCommand
        sqlCmd = db.getCmd
        ' The connection is opened here and closed only at the end, after the reader has been
        ' closed.
        sqlCmd.Connection.Open()

        ' Five widths, five alignment codes and five headings all describe the same columns.
        kolumn += "~~column size~~" + "200|100|180|180|180" + vbCrLf

        kolumn += "~~alignDef~~" + "L|C|R|R|R" + vbCrLf

        kolumn += "~~font style~~bold" + "~~font size~~" + "8" + vbCrLf
        kolumn += "ITEM|QTY|AMOUNT|COST|PROFIT " + vbCrLf

        kolumn += "~~font style~~default" + vbCrLf
        ' Prepaid and redemption items come from configuration and are left out of the sales
        ' figures. If(x, "") sends an empty string when a setting comes back Nothing.
        Dim PrepaidItem As String = welsalix3x.getConfigPara("PREPAID_ITEM")
        Dim RedemptionItem As String = welsalix3x.getConfigPara("REDEMPTION_ITEM")

        With sqlCmd
            ' The inner query makes one row per sale detail line, and the outer query adds these
            ' up per item. Net sales for a line are quantity times the price less line discount,
            ' minus the line's share of the bill discount, which is weighted by line value over
            ' ttlitemsales (replaced by 1 when that is zero). Then tax is taken out: a fixed
            ' amount per unit for an inclusive amount, or, for an inclusive percentage, division
            ' by both rates. Example: qty 2, price 10 and discount 2 give 18; 18/36 of a bill
            ' discount of 6 is 3, leaving 15; at 10% tax with no service charge this gives 13.64.
            .CommandText = "SELECT Max(overall.itemcode) AS itemcode," +
                            "Max(overall.transdate) AS transdate," +
                            "Max(overall.posuuid) AS posuuid," +
                            "Max(overall.itemuuid) AS itemuuid," +
                            " Sum(overall.sales) AS sales," +
                            "Sum(overall.qtySold) AS qtySold," +
                            "Sum(overall.cost) AS cost," +
                            "max(overall.unitname) AS unitname " +
                            "FROM ( " +
                            "SELECT Max(i.itemcode) as itemcode," +
                            "Max(p.transdate) AS transdate," +
                            "Max(p.posuuid) AS posuuid," +
                            "Max(posdtl.itemuuid) AS itemuuid, " +
                            "CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN " +
                            "Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount/posdtl.itemqty) - " +
                            "( posdtl.itemqty * (posdtl.price - posdtl.discount / " +
                            "posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0" & vbTab +
                            "THEN 1" & vbTab + "ELSE ttlitemsales " +
                            "END) " +
                            " * ppay.discount)) - ext.tax_amount* posdtl.itemqty) AS DEC(12, 2)) " +
                            "WHEN (max(ext.tax_type) = 'Inclusive Percentage' " +
                            "or max(ext.tax_type) = 'Inclusive Percent') and max(ext.tax_amount) > 0 " +
                            "THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) - " +
                            "( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / " +
                            "( " +
                            "CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END " +
                            ") " +
                            "* ppay.discount " +
                            ") " +
                            ") / (1 + ext.tax_amount / 100)/( 1 + ppay.s_charge_amount / 100 )) AS DEC(12, 2)) " +
                            "ELSE " +
                            "Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty))-  " +
                            "(posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / " +
                            "( " +
                            "CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END " +
                            ") " +
                            "* ppay.discount)) AS DEC(12, 2)) " +
                            "END AS sales ," +
                            "COALESCE(Sum(posdtl.itemqty),0) AS qtySold " +
                            ",Cast((Sum(posdtl.itemqty * posdtl.itemcost)) AS DEC(12, 2)) AS cost " +
                            ",max(unit.unitname) as unitname " +
                            "FROM pos p " +
                            "LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid " +
                            "LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid " +
                            "LEFT JOIN inventoryitem i ON posdtl.itemuuid = i.itemuuid " +
                            "LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid " +
                            "LEFT JOIN unit on unit.unituuid = i.usageunituuid  " +
                            "LEFT JOIN itemcategory ic ON ic.categoryuuid = i.categoryuuid " +
                            ",pos_total_sales_temp z " +
                            "WHERE z.zposuuid = p.posuuid AND p.transdate >= @sdate and " +
                            "p.transdate <= @edate " +
                            "AND ( p.void = 0 OR p.void IS NULL  OR p.void = '') " +
                            "AND posdtl.itemuuid != @prepaiditem " +
                            "AND  posdtl.itemuuid != @redemptionitem " +
                            "AND posdtl.setid != 1 " & category & "GROUP BY posdtl.posdetailuuid " +
                            ") overall " +
                            "GROUP BY overall.itemuuid ORDER BY itemcode"
            ' Both ends of the date range are inclusive. Only non-void sales (void 0, NULL or
            ' empty) count, and only those with a matching pos_total_sales_temp row; detail lines
            ' with setid 1 are left out.
            .Parameters.AddWithValue("@sdate", sdate)
            .Parameters.AddWithValue("@edate", edate)
            .Parameters.AddWithValue("@prepaiditem", If(PrepaidItem, ""))
            .Parameters.AddWithValue("@redemptionitem", If(RedemptionItem, ""))

        End With
        ' Returns one row per item, ordered by item code.
        Dim sqlRead As SqlClient.SqlDataReader = sqlCmd.ExecuteReader

        Dim itemCode As String
        Dim unitPrice As Double
        Dim cost As Double
        Dim qty As Integer = 0
        Dim lineTotal As Double
        Dim lineTotalQty As Integer = 0
        Dim lineTotalCost As Double = 0
        Dim lineTotalAmnt As Double = 0
        Dim lineTotalProfit As Double = 0

        While sqlRead.Read
            itemCode = sqlRead("itemcode").ToString
            ' Assigning to an Integer rounds any fractional quantity sum.
            qty = sqlRead("qtySold")

            ' Despite its name, this holds the item's total net sales, not a unit price.
            unitPrice = sqlRead("sales")
            cost = sqlRead("cost")
            ' Profit is sales less cost, for example 13.64 - 8.00 = 5.64.
            lineTotal = sqlRead("sales") - sqlRead("cost")


            kolumn += itemCode + "|" & qty & "|" + unitPrice.ToString("0.00") + "|" + cost.ToString("0.00") + "|" + lineTotal.ToString("0.00") + vbCrLf

            ' Running totals for the closing line of the report.
            lineTotalQty += qty
            lineTotalAmnt += unitPrice
            lineTotalCost += cost
            lineTotalProfit += lineTotal

        End While
        sqlRead.Close()

        kolumn += "~~font style~~bold" + "~~font size~~" + "8" + vbCrLf
        kolumn += "~~dashline~~" + vbCrLf
        ' The leading pipe leaves the ITEM column blank, so the totals sit under QTY, AMOUNT, COST
        ' and PROFIT.
        kolumn += "|" + lineTotalQty.ToString + "|" + lineTotalAmnt.ToString("0.00") + "|" + lineTotalCost.ToString("0.00") + "|" + lineTotalProfit.ToString("0.00") + vbCrLf
        ' Closed only after the reader is closed, since the reader uses this connection.
        sqlCmd.Connection.Close()


        Return kolumn
    End Function
End Class
