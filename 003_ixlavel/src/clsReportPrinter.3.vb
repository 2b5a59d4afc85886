' Builds a plain-text sales report in which lines starting with "~~tag~~" are layout directives
' and ordinary lines are pipe-separated cells, plus two helpers that read item set definitions.
' The report method writes a header from the admin settings, then runs one aggregated query per
' meal period (breakfast, lunch, dinner), each over invoice lines and pos lines, and appends item
' rows and a totals row for each period. isItemCodeInSet and getItemCodeInSet each take their own
' command from db.getCmd and open and close its connection. getItemCodeInSet adds a set's
' component lines to a string the caller passes by reference.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Math

Partial Public Class clsReportPrinter
    ''' <summary>
    ''' The result is the whole report string. A command is opened once, the loop body runs once for
    ''' each of the three periods, and then the connection is closed. The time parameters default to
    ''' Nothing, which for a DateTime is DateTime.MinValue. An omitted window therefore formats as
    ''' "00:00:00 - 00:00:00" and only matches pos rows stamped exactly at midnight.
    ''' </summary>
    Function prepareItemsalesBLDReportString(ByVal datefrom As Date, ByVal dateto As Date, ByVal category As String, ByVal rpt_type As rptType_selection, Optional ByVal topQ As String = "", Optional ByVal topOrderQ As String = "", Optional ByVal filterTerminalStr As String = "", Optional ByVal btimef As DateTime = Nothing, Optional ByVal btimet As DateTime = Nothing, Optional ByVal ltimef As DateTime = Nothing, Optional ByVal ltimet As DateTime = Nothing, Optional ByVal dtimef As DateTime = Nothing, Optional ByVal dtimet As DateTime = Nothing) As String
        ' These strings are spliced into the SQL as quoted literals and compared with
        ' invdtl.invoicedate and p.transdate, so both ends of the range are inclusive.
        Dim strdtf As String = datefrom.ToString("yyyy-MM-dd HH:mm:ss")
        Dim strdtt As String = dateto.ToString("yyyy-MM-dd HH:mm:ss")
        Dim printstr As String = ""
        Dim strTaxRegNo As String = ""
        ' When no tax number is configured, strTaxRegNo stays empty, but its trailing newline is
        ' still written after the header lines.
        If WELSALIXAdmin3x.varGSTNo <> "" Then
            strTaxRegNo = WELSALIXAdmin3x.varTaxLabel & " :" & WELSALIXAdmin3x.varGSTNo
        End If
        Dim cmd As SqlCommand
        ' Only the pos half of the query uses this copy of the terminal filter. The invoice half
        ' is never restricted by terminal.
        Dim filterTerminalNoPos As String = filterTerminalStr
        Dim rptTitleTerminal As String = ""
        ' There are three cases. In current-terminal mode with no caller filter, a condition on
        ' @terminalno is added. In current-terminal mode with a caller filter, the caller's filter
        ' is kept but the title names the current terminal. Otherwise the title is taken from the
        ' caller's filter. With no filter outside current-terminal mode, there is no title and no
        ' restriction.
        If WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" And filterTerminalStr = "" Then
            filterTerminalNoPos += " and p.terminal_no = @terminalno "
            rptTitleTerminal = "Terminal: " & getTerminalName(WELSALIXAdmin3x.varTerminalNo.ToString())
        ElseIf WELSALIXAdmin3x.varTerminalClientServer = "Current Terminal Only" And filterTerminalStr <> "" Then
            rptTitleTerminal = "Terminal: " & getTerminalName(WELSALIXAdmin3x.varTerminalNo.ToString())
        ElseIf filterTerminalStr <> "" Then
            ' The filter must contain "(" before ")". The text between them, with quotes removed,
            ' is the terminal id. For example, " and p.terminal_no in ('3') " gives "'3'" and then
            ' "3".
            rptTitleTerminal = "Terminal: " & getTerminalName(filterTerminalStr.Substring(filterTerminalStr.IndexOf("(") + 1, filterTerminalStr.IndexOf(")") - filterTerminalStr.IndexOf("(") - 1).Replace("'", ""))
            ' Removes the double space that can appear inside the terminal name when it is placed
            ' in the title.
            rptTitleTerminal = rptTitleTerminal.Replace("  ", " ")
        End If
        If datefrom.ToString <> "" And dateto.ToString <> "" Then
            'Header Information
            printstr += " " & vbNewLine
            ' The header block is fenced by start and end markers, and the margins come from the
            ' 80mm printer settings.
            printstr += "~~header start~~" & vbCrLf
            printstr &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
            printstr &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
            ' Custom mode writes up to six configured header lines and skips blank ones. Otherwise
            ' welsalix3x.headeraddr is used as the header text.
            If WELSALIXAdmin3x.varReportHeaderCustom Then
                Dim strHeaderRpt As String = ""
                If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                    strHeaderRpt &= WELSALIXAdmin3x.varReportHeader1 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                    strHeaderRpt &= WELSALIXAdmin3x.varReportHeader2 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                    strHeaderRpt &= WELSALIXAdmin3x.varReportHeader3 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                    strHeaderRpt &= WELSALIXAdmin3x.varReportHeader4 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                    strHeaderRpt &= WELSALIXAdmin3x.varReportHeader5 & vbNewLine
                End If
                If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                    strHeaderRpt &= WELSALIXAdmin3x.varReportHeader6 & vbNewLine
                End If
                printstr &= strHeaderRpt & strTaxRegNo & vbNewLine
            Else
                printstr &= welsalix3x.headeraddr & strTaxRegNo & vbNewLine
            End If
            printstr &= "~~column size~~" & vbCrLf
            printstr &= "~~font style~~bold~~font size~~8" & vbCrLf
            printstr &= "~~line~~" & vbCrLf
            ' Val returns 0 for a non-numeric branch id, so CInt never fails here. getBranchName
            ' then receives 0.
            printstr = printstr & "Breakfast, Lunch And Dinner Item Sales Report for " & welsalix3x.getBranchName(CInt(Val(WELSALIXAdmin3x.getBranchID()))) & " " & rptTitleTerminal & vbNewLine
            printstr &= "~~font style~~default~~font size~~8" & vbCrLf
            printstr &= "From " & strdtf & vbNewLine
            printstr &= "To " & strdtt & vbNewLine
            printstr &= "~~line~~" & vbCrLf
            printstr &= "~~header end~~" & vbCrLf
        End If

        ' One command and one connection serve all three queries. Each reader is closed before the
        ' next ExecuteReader, because a connection can only serve one open reader at a time.
        cmd = db.getCmd()
        cmd.Connection.Open()

        ' key 0, 1 and 2 select the breakfast, lunch and dinner windows. Each section opens with a
        ' two-column (600|180) title row showing the period name and its time range.
        For key As Integer = 0 To 2
            Dim strQ As String = ""
            If (key = 0) Then
                printstr &= "~~line~~" & vbCrLf
                printstr &= "~~column size~~600|180" & vbCrLf
                printstr &= "~~alignDef~~L|C" & vbCrLf
                printstr &= "~~font style~~bold~~font size~~8" & vbCrLf
                printstr &= "Breakfast|" & vbCrLf
                printstr = printstr & btimef.ToString("HH:mm:ss") & " - " & btimet.ToString("HH:mm:ss") & "|" & vbCrLf
                ' Style 20 converts transdate to "yyyy-mm-dd hh:mi:ss". Taking from character 12
                ' leaves "hh:mi:ss", which compares correctly as text because it is zero-padded
                ' 24-hour time. For example, 07:45:10 lies within 06:00:00-10:59:59. A window
                ' whose start is later than its end matches nothing.
                strQ = " and (substring(convert(nvarchar(50), p.transdate, 20), 12, 9) >= '" & btimef.ToString("HH:mm:ss") & "' " & vbCrLf & " and substring(convert(nvarchar(50), p.transdate, 20), 12, 9) <= '" & btimet.ToString("HH:mm:ss") & "') " & vbCrLf
            ElseIf (key = 1) Then
                printstr &= "~~line~~" & vbCrLf
                printstr &= "~~column size~~600|180" & vbCrLf
                printstr &= "~~alignDef~~L|C" & vbCrLf
                printstr &= "~~font style~~bold~~font size~~8" & vbCrLf
                printstr &= "Lunch|" & vbCrLf
                printstr = printstr & ltimef.ToString("HH:mm:ss") & " - " & ltimet.ToString("HH:mm:ss") & "|" & vbCrLf
                ' The lunch window uses the same text comparison, with ltimef and ltimet as
                ' inclusive bounds.
                strQ = " and (substring(convert(nvarchar(50), p.transdate, 20), 12, 9) >= '" & ltimef.ToString("HH:mm:ss") & "' " & vbCrLf & " and substring(convert(nvarchar(50), p.transdate, 20), 12, 9) <= '" & ltimet.ToString("HH:mm:ss") & "') " & vbCrLf
            ElseIf (key = 2) Then
                printstr &= "~~line~~" & vbCrLf
                printstr &= "~~column size~~600|180" & vbCrLf
                printstr &= "~~alignDef~~L|C" & vbCrLf
                printstr &= "~~font style~~bold~~font size~~8" & vbCrLf
                printstr &= "Dinner|" & vbCrLf
                printstr = printstr & dtimef.ToString("HH:mm:ss") & " - " & dtimet.ToString("HH:mm:ss") & "|" & vbCrLf
                ' The dinner window is built the same way. strQ is spliced only into the pos half
                ' of the UNION, so invoice lines are selected by date, category and item alone.
                strQ = " and (substring(convert(nvarchar(50), p.transdate, 20), 12, 9) >= '" & dtimef.ToString("HH:mm:ss") & "' " & vbCrLf & " and substring(convert(nvarchar(50), p.transdate, 20), 12, 9) <= '" & dtimet.ToString("HH:mm:ss") & "') " & vbCrLf
            End If
            ' The item table has three cells per row, and the widths and alignments here apply to
            ' the rows, including the totals row, written for this period.
            printstr &= "~~column size~~300|180|300" & vbCrLf
            printstr &= "~~alignDef~~L|C|R" & vbCrLf
            printstr &= "~~font style~~bold~~font size~~8" & vbCrLf
            printstr &= "ITEM|QTY|AMOUNT " & vbCrLf
            printstr &= "~~font style~~default" & vbCrLf
            ' Both configured item ids are excluded from both halves of the query through
            ' parameters. They are read again on each pass of the loop.
            Dim PREPAID_ITEM = welsalix3x.getConfigPara("PREPAID_ITEM")
            Dim REDEMPTION_ITEM = welsalix3x.getConfigPara("REDEMPTION_ITEM")
            ' The same command is reused on each pass, so its parameters must be cleared, or the
            ' same names would be added again.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@prepaiditem", Convert.ToString(PREPAID_ITEM))
            cmd.Parameters.AddWithValue("@redemptionitem", Convert.ToString(REDEMPTION_ITEM))
            ' @terminalno is always supplied, but it is referenced only when filterTerminalNoPos
            ' contains the condition added above.
            cmd.Parameters.AddWithValue("@terminalno", WELSALIXAdmin3x.varTerminalNo.ToString())
            ' Each half is grouped per detail line, and "overall" is grouped by item. Invoice
            ' sales prorate invoice.extra_disc by the line's share of ttlitemsales. For example,
            ' qty 2, price 10 and discountamt 2 give 18; 18/36 of an extra_disc of 4 is 2, leaving
            ' 16. An inclusive 6% tax then gives 16/1.06, about 15.09. The pos half prorates
            ' ppay.discount, coupon_value and third_voucher_value against pos_total_sales_temp,
            ' guarding against zero itemqty. topOrderQ must not be empty, because ORDER BY ends
            ' the statement, and category must be empty or start with "and".
            cmd.CommandText = "SELECT " & topQ & " max(itemuuid) AS itemuuid," &
                    "max(itemcode) AS itemcode," &
                    "sum(qtySold) AS qtySold," &
                    "sum(sales) AS sales," &
                    "max(unit.unitname) AS unitname " &
                    "FROM (SELECT Max(invdtl.invdtluuid) AS invdtluuid," &
                    "Max(invdtl.itemuuid) AS itemuuid," &
                    "max(i.itemcode) AS itemcode," &
                    "(Sum(invdtl.quantity)) AS qtySold " &
                    ",CASE WHEN max(invdtl.tax_type) = 'Inclusive Amount' " &
                    "THEN Cast(Sum((invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) " &
                    "- (invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * inv.extra_disc)) " &
                    "- invdtl.tax_amount * invdtl.quantity) AS DEC(12, 2)) " &
                    "WHEN max(invdtl.tax_type) = 'Inclusive Percentage' OR max(invdtl.tax_type) = 'Inclusive Percent' " &
                    "THEN Cast(Sum((invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) " &
                    "- (invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * inv.extra_disc)) / (1 + invdtl.tax_amount / 100) / (1 + inv.surcharge / 100)) AS DEC(12, 2)) " &
                    "ELSE Cast(Sum((invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity)) " &
                    "- (invdtl.quantity * (invdtl.price - discountamt / invdtl.quantity) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * inv.extra_disc)) AS DEC(12, 2)) " &
                        "END AS sales, max(i.usageunituuid) as usageunituuid " &
                    "FROM invoice inv LEFT JOIN invoicedetail invdtl ON inv.invoiceuuid = invdtl.invoiceuuid LEFT JOIN inventoryitem i ON i.itemuuid = invdtl.itemuuid LEFT JOIN itemcategory ic ON ic.categoryuuid = i.categoryuuid " &
                    ",(SELECT max(invdtl.invoiceuuid) AS zinvoiceuuid " &
                        ",CASE WHEN MAX(invdtl.discounttype) = 'Percentage' " &
                            "THEN cast(COALESCE(Sum(invdtl.quantity * invdtl.price * (1 - (invdtl.discount / 100))), 0) AS DEC(12, 2)) " &
                            "ELSE cast(coalesce(sum(invdtl.quantity * (invdtl.price - invdtl.discount)), 0) AS DEC(12, 2)) END AS ttlitemsales" &
                        ",count(invdtl.itemuuid) AS zitemuuid " &
                    "FROM invoice inv LEFT JOIN invoicedetail invdtl ON inv.invoiceuuid = invdtl.invoiceuuid " &
                    "WHERE invdtl.invoicedate >= '" & strdtf & "' " &
                    "AND invdtl.invoicedate <= '" & strdtt & "' " &
                    "AND invdtl.itemuuid != @prepaiditem " &
                    "AND invdtl.itemuuid != @redemptionitem " &
                    "AND (invdtl.offline IS NULL OR invdtl.offline != '3') " &
                    "GROUP BY invdtl.invoiceuuid) z " &
                    ",(SELECT invdtl.invdtluuid AS invdtluuid " &
                        ",CASE  " &
                            "WHEN invdtl.discounttype = 'amount' THEN invdtl.discount * quantity " &
                            "ELSE invdtl.discount / 100 * invdtl.price * invdtl.quantity " &
                        "END AS discountamt " &
                    "FROM invoicedetail invdtl WHERE (invdtl.offline IS NULL OR invdtl.offline != '3') AND invdtl.invoicedate >= '" & strdtf & "' " &
                    "AND invdtl.invoicedate <= '" & strdtt & "') r " &
                    "WHERE z.zinvoiceuuid = inv.invoiceuuid " &
                    "AND r.invdtluuid = invdtl.invdtluuid " &
                    "AND invdtl.invoicedate >= '" & strdtf & "' " &
                    "AND invdtl.invoicedate <= '" & strdtt & "' " &
                    " AND invdtl.itemuuid != @prepaiditem " &
                    "AND invdtl.itemuuid != @redemptionitem " &
                    "AND (invdtl.offline IS NULL OR invdtl.offline != '3') " &
                    "AND (inv.offline IS NULL OR inv.offline != '3') " &
                        category & " " &
                    "GROUP BY invdtl.invdtluuid " &
                    "UNION " &
                    "SELECT Max(posdtl.posdetailuuid) AS posdetailuuid, " &
                    "Max(posdtl.itemuuid) AS itemuuid," &
                    "Max(posdtl.itemcode) AS itemcode," &
                    "COALESCE(Sum(posdtl.itemqty), 0) AS qtySold " &
                    ",CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount) " &
                   "- ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.coupon_value ) " &
                   "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value) " &
                   ") " &
                   "- ext.tax_amount * posdtl.itemqty) AS DEC(12, 5)) " &
                   "WHEN (max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent') AND max(ext.tax_amount) > 0 THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount) " &
                  "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value) " &
                  "- (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" &
                  ") " &
                  "/ (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100)) AS DEC(12, 5)) " &
                  "ELSE Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end)) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.discount) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.coupon_value) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)) AS DEC(12, 5)) " &
                        "END " &
                        "AS sales, max(i.usageunituuid) as usageunituuid " &
                    "FROM pos p LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid LEFT JOIN inventoryitem i ON i.itemuuid = posdtl.itemuuid  " &
                    "LEFT JOIN itemcategory ic ON ic.categoryuuid = i.categoryuuid,pos_total_sales_temp z " &
                    "WHERE z.zposuuid = p.posuuid " &
                    "AND p.transdate >= '" & strdtf & "' " &
                    "AND p.transdate <= " & "'" & strdtt & "' " &
                    "AND (p.void = 0 OR p.void IS NULL OR p.void = '') " &
                    "AND posdtl.setid != 1 " &
                    "AND posdtl.itemuuid != @prepaiditem " &
                    "AND posdtl.itemuuid != @redemptionitem " &
                        filterTerminalNoPos & " " &
                        category & " " &
                        strQ &
                    " GROUP BY posdtl.posdetailuuid) overall LEFT JOIN unit ON unit.unituuid = overall.usageunituuid " &
                    "GROUP BY itemuuid ORDER BY " & topOrderQ
            ' The finished statement text is passed through tsql_mysql.t_my_select, and the
            ' returned text replaces CommandText before execution.
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            Dim reader As SqlDataReader = cmd.ExecuteReader()
            Dim itemc As String
            Dim itemid As Integer
            Dim unit As String
            ' The period totals are reset on each pass, so each totals row covers only its own
            ' period.
            Dim ttlqty As Integer = 0
            Dim ttlAmount As Double = 0
            Dim itemAmount As Double
            While reader.Read()
                itemc = reader("itemcode").ToString
                ' itemid holds the summed quantity, and CInt rounds fractional quantities to whole
                ' numbers. The rounded values are what ttlqty adds up.
                itemid = CInt(reader("qtySold"))
                unit = reader("unitname").ToString
                itemAmount = CDbl(reader("sales"))
                ' A row such as "A01|3 (pcs)|12.50" fills the ITEM, QTY and AMOUNT cells, with the
                ' unit name in brackets after the quantity.
                printstr = printstr & itemc & "|" & CStr(itemid) & " (" & unit & ")" & "|" & itemAmount.ToString("0.00") & vbNewLine
                ttlqty += itemid
                ttlAmount += itemAmount
            End While
            reader.Close()
            printstr &= "~~font style~~bold~~font size~~8" & vbCrLf
            printstr &= "~~dashline~~" & vbCrLf
            ' The first cell is left empty so that the totals line up under the QTY and AMOUNT
            ' columns.
            printstr = printstr & "|" & ttlqty.ToString & "|" & ttlAmount.ToString("0.00") & vbNewLine
            printstr &= "~~line~~" & vbCrLf
        Next key

        ' The single connection is closed only after all three periods have been appended.
        cmd.Connection.Close()
        Return printstr
    End Function
    ''' <summary>
    ''' Returns True when item_set has at least one row for this company and item. A null itemuuid
    ''' is sent as an empty string rather than as DBNull.
    ''' </summary>
    Function isItemCodeInSet(ByVal itemuuid As String) As Boolean
        Dim cmd As SqlCommand = db.getCmd()
        Dim reader As SqlDataReader
        cmd.Connection.Open()
        cmd.CommandText = "SELECT * From item_set where companyid=@companyid and item_set.itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@companyid", welsalix3x.companyid)
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        reader = cmd.ExecuteReader()
        ' The reader is never read. HasRows alone answers the question, and closing the connection
        ' ends the reader.
        If reader.HasRows Then
            cmd.Connection.Close()
            Return True
        End If
        cmd.Connection.Close()
        Return False
    End Function
    ''' <summary>
    ''' Appends one indented line for each component of the set whose item_set.itemuuid is itemuuid,
    ''' multiplying the component quantity by qtySet. itemsale is changed in place through ByRef and
    ''' is also returned.
    ''' </summary>
    Function getItemCodeInSet(ByRef itemsale As String, ByVal itemuuid As String, ByVal qtySet As Integer) As String
        Dim cmd As SqlCommand = db.getCmd()
        Dim reader As SqlDataReader
        Dim setItemcode As String
        Dim setItemqty As Integer
        Dim setUnit As String
        cmd.Connection.Open()
        ' Filtering on i.companyid drops component rows that have no matching inventoryitem, even
        ' though that table is left-joined.
        cmd.CommandText = "SELECT COALESCE(itemcode, '') as itemcode, " &
               "qty, i.itemuuid as itemuuid , item_set.itemuuid as setuuid,COALESCE(unit.unitname, '') AS unit " &
               "From item_set_item LEFT JOIN item_set ON item_set.itemsetuuid = item_set_item.itemsetuuid " &
               "LEFT JOIN inventoryitem i ON item_set_item.itemuuid = i.itemuuid " &
               "LEFT JOIN unit ON i.usageunituuid = unit.unituuid " &
               "where i.companyid=@companyid" &
               " AND (item_set_item.offline IS NULL OR item_set_item.offline != '3') " &
               "AND item_set.itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@companyid", welsalix3x.companyid)
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        reader = cmd.ExecuteReader()
        While reader.Read()
            setItemcode = reader("itemcode").ToString
            setItemqty = CInt(reader("qty"))
            ' COALESCE in the query turns a missing unit name into '', so this cast never receives
            ' DBNull.
            setUnit = CStr(reader("unit"))
            ' Rows whose component uuid contains the set's own uuid as a substring are skipped, so
            ' the set is not listed among its own components.
            If Not reader("itemuuid").ToString.Contains(reader("setuuid").ToString) Then
                ' For example, a qty of 2, qtySet 3, unit "pcs" and code "A01" give "      6x pcs
                ' A01||". The two trailing pipes leave the QTY and AMOUNT cells empty.
                itemsale &= "      " & setItemqty * qtySet & "x " & setUnit & " " & setItemcode & "||" & vbCrLf
            End If
        End While
        cmd.Connection.Close()
        Return itemsale
    End Function
End Class
