' Builds report text for a point-of-sale database: a list of the times the cash drawer was opened,
' and a per-day sales summary over a date range. Each method joins lines of plain text, ~~...~~
' layout directives (margins, column widths, alignment, fonts, rules) and pipe-separated table
' cells into one string for the caller to print. Both write a header block first. They then open
' the command's connection, run parameterised SQL Server queries, add rows from the results and
' close the connection before returning. Branch, margin, tax and header settings come from the two
' private fields, so both fields must be set before either method runs.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Partial Public Class clsReportPrinter

    ''' <summary>
    ''' Provides the branch name, configuration parameters and the default header address text used
    ''' in the reports.
    ''' </summary>
    Private bmo3x As WelsalixOnline
    ''' <summary>
    ''' Provides the printer margins, branch id, tax label and number, and the custom header
    ''' settings read while building report text.
    ''' </summary>
    Private BMOAdmin3x As clsAdmin3x

    ''' <summary>
    ''' Returns one timestamp line for each ac_notice row of type Open_Drawer whose created_on lies
    ''' between datefrom and dateto, both ends included, followed by a double rule.
    ''' </summary>
    Public Function prepareCashDrawerOpenedReportString(ByVal datefrom As DateTime, _
                                              ByVal dateto As DateTime, _
                                              ByVal rpt_type As rptType_selection) As String

        ' The same text is used in the header and as the query parameters, and seconds are kept,
        ' so a range ending at 17:45:30 still includes a notice stamped exactly then.
        Dim str_datefrom As String = datefrom.ToString("yyyy-MM-dd HH:mm:ss")
        Dim str_dateto As String = dateto.ToString("yyyy-MM-dd HH:mm:ss")
        Dim retStr As String = ""

        ' A DateTime always formats to non-empty text, so the header block is written on every
        ' call.
        If Not datefrom.ToString = "" And Not dateto.ToString = "" Then
            retStr = retStr & " " & vbCrLf
            retStr = retStr & "~~header start~~" & vbCrLf
            retStr = retStr & "~~left margin~~" & BMOAdmin3x.varPrinter80mmLeftMargin & vbCrLf
            retStr = retStr & "~~right margin~~" & BMOAdmin3x.varPrinter80mmRightMargin & vbCrLf
            retStr = retStr & "~~column size~~" & vbCrLf & vbCrLf

            retStr = retStr & "~~font style~~bold~~font size~~10" & vbCrLf
            ' Val reads the leading number of the branch id text, so "12" becomes 12 and text with
            ' no leading digits becomes 0 before CInt converts it.
            retStr = retStr & "Cash Drawer Opened for " & bmo3x.getBranchName(CInt(Val(BMOAdmin3x.getBranchID()))) & vbCrLf
            retStr = retStr & "~~font style~~default~~font size~~8" & vbCrLf
            retStr = retStr & "From " & str_datefrom & vbCrLf
            retStr = retStr & "To " & str_dateto & vbCrLf


            retStr = retStr & "~~line~~" & vbCrLf
            retStr = retStr & "~~header end~~" & vbCrLf
        End If

        ' The body table has three columns, 440, 150 and 240 wide, aligned left, centre and right.
        retStr = retStr & "~~font style~~default~~font size~~8" & vbCrLf
        retStr = retStr & "~~column size~~440|150|240" & vbCrLf
        retStr = retStr & "~~alignDef~~L|C|R" & vbCrLf
        Dim cmd As SqlCommand
        ' The connection is opened here and stays open until after the reader is closed near the
        ' end, because the reader needs it while rows are read.
        cmd = db.getCmd
        cmd.Connection.Open()

        With cmd
            ' Both bounds are inclusive, so notices stamped exactly at datefrom or dateto are
            ' listed.
            .CommandText = "select * from ac_notice where notice_type = 'Open_Drawer' and created_on >= @datefrom and created_on <= @dateto;"
            .Parameters.Clear()
            ' AddWithValue with a String sends the parameters as text, and SQL Server converts
            ' them to dates when it compares them with created_on.
            .Parameters.AddWithValue("@datefrom", str_datefrom)
            .Parameters.AddWithValue("@dateto", str_dateto)
        End With
        Dim adr As SqlDataReader
        adr = cmd.ExecuteReader
        While adr.Read
            Dim date_time As DateTime
            ' If created_on does not parse, TryParse leaves date_time at DateTime.MinValue, so
            ' that row prints as 0001-01-01 00:00:00 and does not throw.
            DateTime.TryParse(adr("created_on").ToString, date_time)
            ' The two trailing pipes fill the three-column layout: the timestamp goes in the left
            ' cell and the centre and right cells are empty.
            retStr = retStr & date_time.ToString("yyyy-MM-dd HH:mm:ss") & "||" & vbCrLf
        End While
        adr.Close()
        ' The double rule is written even when no notices match, so an empty result still ends in
        ' a complete report.
        retStr = retStr & "~~Double line~~" & vbCrLf
        ' The connection is closed only after the reader, because a connection cannot be closed
        ' while its reader is still in use.
        cmd.Connection.Close()
        Return retStr
    End Function

    ''' <summary>
    ''' Returns a header and, for daily_sales_summary, a table with one row per calendar day from
    ''' datefrom to dateto, followed by a Total row. Each row shows amount, sales, transaction
    ''' count, discount, cost, tax, service charge, card charges and rounding for non-void
    ''' transactions.
    ''' </summary>
    Public Function prepareDailySalesSummaryReportString(ByVal datefrom As DateTime, _
                                              ByVal dateto As DateTime, _
                                              ByVal rpt_type As rptType_selection) As String

        ' These are working copies: fdatefrom is advanced one day per loop pass, while the header
        ' uses the values set here.
        Dim fdatefrom As DateTime = datefrom
        Dim fdateto As DateTime = dateto

        Dim retStr As String = ""
        Dim gstStr As String = ""
        ' The tax label and number are printed only when a number is configured; otherwise gstStr
        ' stays empty and adds just a blank line under the header.
        If Not BMOAdmin3x.varGSTNo = "" Then gstStr = BMOAdmin3x.varTaxLabel & " :" & BMOAdmin3x.varGSTNo

        If Not datefrom.ToString = "" And Not dateto.ToString = "" Then
            retStr = retStr & " " & vbCrLf
            retStr = retStr & "~~header start~~" & vbCrLf
            retStr = retStr & "~~left margin~~" & BMOAdmin3x.varPrinter80mmLeftMargin & vbCrLf
            retStr = retStr & "~~right margin~~" & BMOAdmin3x.varPrinter80mmRightMargin & vbCrLf
            ' The logo directive is written only when a custom report image is enabled.
            If BMOAdmin3x.varReportImageCustom Then
                retStr = retStr & "~~corporate report logo~~" & vbCrLf
            End If
            If BMOAdmin3x.varReportHeaderCustom Then
                Dim bdhstr As String
                bdhstr = ""
                If Not BMOAdmin3x.varReportHeader1 = "" Then
                    bdhstr = bdhstr & BMOAdmin3x.varReportHeader1 & vbCrLf
                End If
                If Not BMOAdmin3x.varReportHeader2 = "" Then
                    bdhstr = bdhstr & BMOAdmin3x.varReportHeader2 & vbCrLf
                End If
                If Not BMOAdmin3x.varReportHeader3 = "" Then
                    bdhstr = bdhstr & BMOAdmin3x.varReportHeader3 & vbCrLf
                End If
                If Not BMOAdmin3x.varReportHeader4 = "" Then
                    bdhstr = bdhstr & BMOAdmin3x.varReportHeader4 & vbCrLf
                End If
                If Not BMOAdmin3x.varReportHeader5 = "" Then
                    bdhstr = bdhstr & BMOAdmin3x.varReportHeader5 & vbCrLf
                End If
                If Not BMOAdmin3x.varReportHeader6 = "" Then
                    bdhstr = bdhstr & BMOAdmin3x.varReportHeader6 & vbCrLf
                End If
                retStr = retStr & bdhstr & gstStr & vbCrLf
            Else
                retStr = retStr & bmo3x.headeraddr & gstStr & vbCrLf
            End If
            retStr = retStr & "~~column size~~" & vbCrLf & vbCrLf
            retStr = retStr & "~~font style~~bold~~font size~~10" & vbCrLf
            retStr = retStr & "Summary Report " & vbCrLf
            retStr = retStr & "~~font style~~default~~font size~~10" & vbCrLf
            ' These dates use the default DateTime-to-string conversion, so their format follows
            ' regional settings, unlike the fixed layout in the cash drawer report.
            retStr = retStr & "From " & fdatefrom & vbCrLf
            retStr = retStr & "To " & fdateto & vbCrLf


            retStr = retStr & "~~line~~" & vbCrLf
            retStr = retStr & "~~header end~~" & vbCrLf
        Else
            Return retStr
        End If
        Dim cmd As SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()
        ' Allows each daily query up to 600 seconds before SQL Server cancels it.
        cmd.CommandTimeout = 10 * 60
        ' Only the daily_sales_summary type produces the table; any other value returns just the
        ' header after the connection is opened and closed.
        If rpt_type = rptType_selection.daily_sales_summary Then
            Dim varprepaid_item, varredemption_item As String
            ' Grand totals are built by adding each day's values after that day's row is written.
            Dim total_ttl_amount As Double = 0
            Dim total_ttl_charge, total_ttl_cost, total_ttl_rounding As Double
            Dim total_ttl_sales As Double = 0
            Dim total_total_s_charged_amount, total_ttl_disc As Double
            Dim total_ttl_ttl_trans As Double = 0
            total_ttl_disc = 0
            total_ttl_cost = 0
            Dim total_ttl_taxed_amount As Double = 0
            total_total_s_charged_amount = 0
            total_ttl_charge = 0
            total_ttl_rounding = 0
            retStr = retStr & "~~font style~~bold~~font size~~10" & vbCrLf
            retStr = retStr & "Item Sales Totals" & vbCrLf
            retStr = retStr & "~~line~~" & vbCrLf
            ' Ten columns: the date is 110 wide and the nine figures are 80 each, 830 in total,
            ' with every figure right-aligned.
            retStr = retStr & "~~column size~~110|80|80|80|80|80|80|80|80|80" & vbCrLf
            retStr = retStr & "~~alignDef~~L|R|R|R|R|R|R|R|R|R" & vbCrLf
            retStr = retStr & "~~font style~~bold~~font size~~8" & vbCrLf
            retStr = retStr & "Date|Amount|Sales|Total Trans|Disc|cost|Tax|Svrc Charge|Bank Charge|Rounding " & vbCrLf
            retStr = retStr & "~~font style~~default" & vbCrLf
            varprepaid_item = bmo3x.getConfigPara("PREPAID_ITEM")
            varredemption_item = bmo3x.getConfigPara("REDEMPTION_ITEM")
            ' Per-day values are reset to zero before each day's query, so a day with no sales
            ' prints zeros and not the previous day's figures.
            Dim ttl_sales, ttl_amount, ttl_disc As Double
            Dim total_s_charged_amount, ttl_ttl_trans As Double
            Dim ttl_cost, ttl_charge, ttl_rounding As Double
            Dim ttl_taxed_amount As Double

            ' The loop compares only dates, so a range from 14:30 on one day to 09:00 two days
            ' later runs three times, and each pass covers a full day.
            While fdatefrom.Date <= fdateto.Date
                Dim datefrom1, dateto1 As String
                ' Each pass queries from midnight to 23:59:59 of the current day, whatever time of
                ' day datefrom had.
                datefrom1 = fdatefrom.ToString("yyyy-MM-dd 00:00:00")
                dateto1 = fdatefrom.ToString("yyyy-MM-dd 23:59:59")
                ' The outermost query sums the per-transaction rows of o, counts transactions by
                ' posuuid, and takes rounding as amount minus sales, tax, service charge and
                ' charges. An amount of 100.00 against 99.98 of those parts gives rounding 0.02.
                Dim stractualdate As String
                stractualdate = ""
                ' This expression removes the time of day from transdate, so all transactions of
                ' the queried day fall into one group.
                stractualdate = "DATEADD(dd, DATEDIFF(dd, 0, o.transdate), 0)"
                ' There are three nested levels. overall gives one row per detail line: cost is
                ' qty × itemcost, before_discount is price × qty, and sales, tax and service
                ' charge follow the tax type. overall1 gives one row per transaction: the payment
                ' amount plus card service amounts, the payment discount, and the service amounts
                ' as charges. o joins both to pos on posuuid. It sums the line values but takes
                ' the max of the overall1 values, because those repeat on every line. Only
                ' transactions that have a pos_total_sales_temp row reach overall.
                With cmd
                    ' A line's net is itemqty × (price − discount ÷ itemqty), with itemqty 0
                    ' treated as 1. From this the line loses its share of the payment discount,
                    ' third_voucher_value and coupon_value, where the share is the net divided by
                    ' ttlitemsales (0 treated as 1). For example, price 10, qty 2 and a line
                    ' discount of 2 give 18. With ttlitemsales 90 and a payment discount of 9 the
                    ' line loses 1.80, leaving 16.20.
                    .CommandText = "SELECT max(o.transdate) AS transdate," & _
                       "SUM(o.sales)as sales," & _
                       "SUM(o.taxed_amount)as taxed_amount," & _
                       "SUm(o.s_charged_amount)as s_charged_amount," & _
                       "SUM(o.amount)as amount," & _
                       "SUM(o.discount + o.extra_disc )as total_disc " & _
                       "    ,SUM(o.charges) as charges," & _
                       "COUNT(o.posuuid) as ttl_transaction," & _
                       "SUM(o.cost) as cost," & _
                       "SUM(o.before_discount) as before_discount," & _
                       "SUM(o.amount - o.sales - o.taxed_amount - o.s_charged_amount - o.charges) as rounding" & _
                       " FROM (" & _
                       "SELECT p.posuuid AS posuuid," & _
                       "max(p.transdate) AS transdate," & _
                       "Cast(max(overall1.amount) AS DEC(12, 2)) AS amount," & _
                       "Cast(Sum(overall.discount) AS DEC(12, 2)) AS discount," & _
                       "Cast(max(overall1.extra_disc) AS DEC(12, 2)) AS extra_disc," & _
                       "Cast(Sum(overall.sales) AS DEC(12, 2)) AS sales," & _
                       "Cast(Sum(overall.taxed_amount) AS DEC(12, 2)) AS taxed_amount," & _
                       "Cast(Sum(overall.s_charged_amount) AS DEC(12, 2)) AS s_charged_amount," & _
                       "Cast(max(overall1.charges) AS DEC(12, 2)) AS charges," & _
                       "Cast(Sum(overall.cost) AS DEC(12, 2)) AS cost," & _
                       "Cast(Sum(overall.before_discount) AS DEC(12, 2)) AS before_discount" & _
                       " FROM pos p " & _
                       ",(SELECT p.posuuid AS posuuid," & _
                       "(max(ppay.amount) + Sum(pphist.cc_service_amount)) AS amount," & _
                       "Cast(Coalesce(max(ppay.discount), 0.00) AS DEC(12, 5)) AS extra_disc," & _
                       "Sum(pphist.cc_service_amount) AS charges" & _
                       " FROM pos p" & _
                       " LEFT JOIN pos_payment_hist pphist" & _
                       " ON pphist.posuuid = p.posuuid" & _
                       " LEFT JOIN pos_payment ppay" & _
                       " ON p.posuuid = ppay.posuuid " & _
                       " WHERE p.transdate >= @datefrom1 AND p.transdate <= @dateto1 AND ( p.void = 0 OR p.void IS NULL OR p.void = '' )" & _
                       " GROUP BY p.posuuid ) overall1 " & _
                       " ,(SELECT Max(p.posuuid) AS posuuid" & _
                       " ,Cast(Sum(posdtl.discount) AS DEC(12, 5)) AS discount" & _
                       " ,Cast((Sum(posdtl.itemqty * posdtl.itemcost)) AS DEC(12, 5)) AS cost" & _
                       " ,Cast((Sum(posdtl.price * posdtl.itemqty)) AS DEC(12, 5)) AS before_discount" & _
                       " ,CASE WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - (posdtl.itemqty" & _
                       " * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       "  WHEN ttlitemsales = 0 " & _
                       " THEN 1 " & _
                       " ELSE ttlitemsales " & _
                       " END) * ppay.discount) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / (CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END) * ppay.third_voucher_value) - (posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / (CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END) * ppay.coupon_value)) - ext.tax_amount * posdtl.itemqty) AS DEC(12, 5))" & _
                       " WHEN max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent' THEN Cast(max(( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.discount ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.third_voucher_value ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.coupon_value ) ) / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100)) AS DEC(12, 5))" & _
                       " ELSE Cast(max((posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end)) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.discount ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.third_voucher_value ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.coupon_value)) AS DEC(12, 5))" & _
                       " END AS sales" & _
                       " ,CASE " & _
                       " WHEN max(ext.tax_type) = 'Inclusive Amount' THEN Cast(max(posdtl.itemqty * (ext.tax_amount)) AS DEC(12, 5))" & _
                       " WHEN max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent' THEN Cast(max(( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.discount ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.coupon_value ) ) * (1 - (1 / (1 + ext.tax_amount / 100)))) AS DEC(12, 5))" & _
                       " WHEN max(ext.tax_type) = 'Percentage' THEN Cast(max(( posdtl.itemqty" & _
                       " * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.discount ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.third_voucher_value ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.coupon_value ) ) * (1 + s_charge_amount / 100) * (ext.tax_amount / 100)) AS DEC(12, 5))" & _
                       " ELSE 0" & _
                       " END AS taxed_amount" & _
                       " ,CASE  WHEN max(ext.tax_type) = 'Percentage' OR ( max(ext.tax_type) = '' AND max(ppay.s_charge_amount) > 0 ) THEN Cast(max(( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.discount ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.third_voucher_value ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.coupon_value ) ) * (ppay.s_charge_amount / 100)) AS DEC(12, 5))" & _
                       " WHEN max(ext.tax_type) = 'Inclusive Percentage' OR max(ext.tax_type) = 'Inclusive Percent' THEN Cast(max(( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.discount ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       "      THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.third_voucher_value ) - ( posdtl.itemqty * (posdtl.price - posdtl.discount / case when posdtl.itemqty = 0 then 1 else posdtl.itemqty end) / ( CASE " & _
                       " WHEN ttlitemsales = 0" & _
                       " THEN 1" & _
                       " ELSE ttlitemsales" & _
                       " END ) * ppay.coupon_value ) ) / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100) * (ppay.s_charge_amount / 100)) AS DEC(12, 5))" & _
                       " ELSE 0" & _
                       " END AS s_charged_amount" & _
                       " FROM pos p" & _
                       " LEFT JOIN pos_payment ppay" & _
                       " ON p.posuuid = ppay.posuuid" & _
                       " LEFT JOIN posdetail posdtl" & _
                       " ON p.posuuid = posdtl.posuuid" & _
                       " LEFT JOIN pos_detail_ext ext" & _
                       " ON posdtl.posdetailuuid = ext.posdtluuid" & _
                       " ,pos_total_sales_temp z" & _
                       " WHERE z.zposuuid = p.posuuid" & _
                       " AND p.transdate >= @datefrom1 AND p.transdate <= @dateto1 AND ( p.void = 0 OR p.void IS NULL OR p.void = '')" & _
                       " GROUP BY posdtl.posdetailuuid" & _
                       " ) overall " & _
                       " WHERE overall1.posuuid = p.posuuid" & _
                       " AND overall.posuuid = p.posuuid" & _
                       " AND p.transdate >= @datefrom1 AND p.transdate <= @dateto1 AND ( p.void = 0 OR p.void IS NULL OR p.void = '' )" & _
                       " GROUP BY p.posuuid) o" & _
                       " GROUP BY " & stractualdate
                    ' With that 16.20 net: type Percentage with tax_amount 6 and s_charge_amount
                    ' 10 gives sales 16.20, service charge 1.62 and tax 16.20 × 1.10 × 0.06 ≈
                    ' 1.07. Inclusive Percentage with tax 6 and no service charge gives sales ≈
                    ' 15.28 and tax ≈ 0.92. Inclusive Amount subtracts tax_amount × qty from sales
                    ' and reports that as tax. An empty type with a service charge gives service
                    ' charge only. The parameters are cleared because the same command is reused
                    ' for every day.
                    .Parameters.Clear()
                    .Parameters.AddWithValue("@datefrom1", datefrom1)
                    .Parameters.AddWithValue("@dateto1", dateto1)
                End With
                Dim adr As SqlDataReader
                adr = cmd.ExecuteReader
                ' If the day has no rows, this fallback keeps the row labelled with the day being
                ' queried.
                Dim ddate As DateTime = fdatefrom
                ttl_amount = 0
                ttl_sales = 0
                ttl_ttl_trans = 0
                ttl_disc = 0
                ttl_cost = 0
                ttl_charge = 0
                ttl_rounding = 0
                ttl_taxed_amount = 0
                total_s_charged_amount = 0
                ' Because the query covers one day and groups by day, it returns at most one row;
                ' the loop simply copies its values.
                While adr.Read
                    ddate = adr("transdate")
                    ttl_amount = adr("amount")
                    ttl_sales = adr("sales")
                    ttl_ttl_trans = adr("ttl_transaction")
                    ttl_disc = adr("total_disc")
                    ttl_cost = adr("cost")
                    ttl_taxed_amount = adr("taxed_amount")
                    total_s_charged_amount = adr("s_charged_amount")
                    ttl_charge = adr("charges")
                    ttl_rounding = adr("rounding")
                End While
                ' Each day writes ten cells to match the ten columns. The transaction count has no
                ' format string, so 12 prints as 12.
                retStr = retStr & _
                    ddate.ToString("yyyy-MM-dd") & "|" & _
                     ttl_amount.ToString("0.00") & "|" & _
                    ttl_sales.ToString("0.00") & "|" & _
                    ttl_ttl_trans & "|" & _
                    ttl_disc.ToString("0.00") & "|" & _
                    ttl_cost.ToString("0.00") & "|" & _
                    ttl_taxed_amount.ToString("0.00") & "|" & _
                    total_s_charged_amount.ToString("0.00") & "|" & _
                    ttl_charge.ToString("0.00") & "|" & _
                    ttl_rounding.ToString("0.00") & _
                    vbCrLf
                ' A dashed rule separates each day's row from the next.
                retStr = retStr & "~~dashline~~" & vbCrLf
                adr.Close()
                ' AddDays keeps the time of day, which is harmless because only the Date part is
                ' compared and formatted into the bounds.
                fdatefrom = fdatefrom.AddDays(1)

                ' Day values are added to the grand totals after the row is written, so the Total
                ' row equals the sum of the printed daily figures.
                total_ttl_amount += ttl_amount
                total_ttl_charge += ttl_charge
                total_total_s_charged_amount += total_s_charged_amount
                total_ttl_cost += ttl_cost
                total_ttl_rounding += ttl_rounding
                total_ttl_sales += ttl_sales
                total_ttl_disc += ttl_disc
                total_ttl_ttl_trans += ttl_ttl_trans
                total_ttl_taxed_amount += ttl_taxed_amount
            End While
            retStr = retStr & "~~line~~" & vbCrLf
            ' The Total row uses the same ten-cell layout as the day rows, with "Total" in the
            ' date column.
            retStr = retStr & _
                    "Total" & "|" & _
                     total_ttl_amount.ToString("0.00") & "|" & _
                    total_ttl_sales.ToString("0.00") & "|" & _
                    total_ttl_ttl_trans & "|" & _
                    total_ttl_disc.ToString("0.00") & "|" & _
                    total_ttl_cost.ToString("0.00") & "|" & _
                    total_ttl_taxed_amount.ToString("0.00") & "|" & _
                    total_total_s_charged_amount.ToString("0.00") & "|" & _
                    total_ttl_charge.ToString("0.00") & "|" & _
                    total_ttl_rounding.ToString("0.00") & _
                    vbCrLf
            retStr = retStr & "~~line~~" & vbCrLf
        End If
        ' The connection is closed on both paths: after the day loop for the summary, and straight
        ' away for other report types.
        cmd.Connection.Close()
        Return retStr
    End Function

End Class
