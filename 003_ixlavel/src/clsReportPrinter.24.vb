' Builds the text of a daily sales-by-tax-type report from point-of-sale tables and returns it
' through ByRef parameters, so a caller can follow its progress. One main query gives one row per
' transaction per day, with sales, net sales, a column for each selected tax code, and tax. For
' each of those rows, a second query fetches the transaction's payments, and its amounts are split
' across payment types in proportion to what each paid. The per-day figures build up in
' dictionaries keyed by payment type plus column name, and a change of date writes them out as
' payment lines and a sub total. After the last day is written from the same dictionaries, a grand
' total is read by wrapping the main query once more.
Imports System.Data.SqlClient

Partial Public Class clsReportPrinter

    ''' <summary>
    ''' Rows are written as pipe-separated fields, and lines that start with "~~" carry layout
    ''' directives rather than data. taxcodeuuidQ is SQL text appended verbatim both to the tax-code
    ''' list query and to the tax-code join in the main query, so it must be valid in both places.
    ''' reportProgress is only incremented here, never reset, and reportData is assigned once at the
    ''' very end.
    ''' </summary>
    Public Sub prepareSalesByTaxTypeString(dateFrom As Date, dateTo As Date, rpt_type As rptType_selection, taxcodeuuidQ As String, ByRef reportRunning As Boolean, ByRef reportData As String, ByRef reportTotal As Integer, ByRef reportProgress As Integer)
        Dim headers As String
        Dim columnSize As String
        Dim header As String

        ' The command's connection stays open for the whole method and is reused for the count,
        ' the tax-code list, the main query and the grand total. Each reader on it is closed
        ' before the next query runs, since an open SqlDataReader blocks other commands on its
        ' connection unless multiple active result sets are enabled. The 600-second timeout covers
        ' the heavy main query.
        Dim cmd As SqlCommand = db.getCmd
        cmd.Connection.Open()
        cmd.CommandTimeout = 600

        Dim data As String = ""

        ' Both bounds are formatted with seconds and embedded as string literals. Every transdate
        ' filter below uses >= and <=, so a transaction stamped exactly at dateTo is included.
        Dim dt_f As String = dateFrom.ToString("yyyy-MM-dd HH:mm:ss")
        Dim dt_t As String = dateTo.ToString("yyyy-MM-dd HH:mm:ss")

        Dim prepaid_item As String = welsalix3x.getConfigPara("PREPAID_ITEM")
        Dim redemption_item As String = welsalix3x.getConfigPara("REDEMPTION_ITEM")

        data += "~~header start~~" & vbNewLine
        data += "~~column size~~750|3" & vbNewLine 'first column sets the total width, must be set when the report is landscape
        data += "~~alignDef~~L|L" & vbNewLine
        data += "Sales By Tax Type from " & dt_f & " to " & dt_t & "|" & vbNewLine
        data += "*Reminder: please save it as .csv to view the report, if select too many type of tax code. |" & vbNewLine

        data += "~~line~~" & vbNewLine
        ' The two "1|" rows sit between white and default font directives, giving two spacer rows
        ' whose content prints in white.
        data += "~~font color~~white" & vbNewLine
        data += "1|" & vbNewLine
        data += "1|" & vbNewLine
        data += "~~font color~~default" & vbNewLine

        ' reportTotal is the number of transactions in the range, counted without the void filter
        ' used later; CInt converts the scalar count.
        cmd.CommandText = "select count(p.posuuid) from pos p where p.transdate >= '" & dt_f & "' AND p.transdate <= '" & dt_t & "';"
        reportTotal = CInt(cmd.ExecuteScalar)

        Dim dictTaxcode As New Dictionary(Of String, String)
        ' Blank tax codes are reported under the name 'blank', and codes whose offline flag is 3
        ' are left out. The display code becomes a column header, a SQL column alias and a reader
        ' column name, while the uuid is the dictionary key, so a repeated uuid would make Add
        ' throw.
        cmd.CommandText = "Select taxcodeuuid,case when taxcode = '' then 'blank' else taxcode end as taxcode from taxcode tc where (offline is null or offline != 3) " & taxcodeuuidQ

        Dim reader As SqlDataReader = cmd.ExecuteReader

        While reader.Read
            dictTaxcode.Add(reader("taxcodeuuid").ToString, reader("taxcode").ToString)
        End While
        reader.Close()

        ' Spacer row with one field per report column. "|1|||" gives five fields (Date, Payment,
        ' Sales, Net sales, Tax), and each tax code adds a pipe, so with three codes it is
        ' "|1||||||", eight fields for eight columns.
        Dim blankRow As String = "|1|||"
        For i As Integer = 0 To dictTaxcode.Count - 1
            blankRow &= "|"
        Next

        Dim str As String = ""
        Dim query_select As String = ""

        ' headers, header and columnSize grow in step, so widths, titles and alignments always
        ' have the same count: four fixed columns, one per tax code, then Tax.
        headers = "~~column size~~100|100|100|100"
        header = "Date|Payment|Sales|Net sales"
        columnSize = "~~alignDef~~L|L|R|R"

        ' The tax-code columns share 320 width units: four codes get 80 each, and three get
        ' 106.666666666667 as the Double prints. With no codes, VB's / does floating division, so
        ' the width becomes infinity rather than raising an error.
        Dim colWidth As String = "|" & (320 / dictTaxcode.Count).ToString
        ' QuoteIdentifier brackets the code for use as a column alias and doubles any "]" inside
        ' it, while the string comparison below doubles single quotes; for example, code GST gives
        ' the alias [GST].
        Dim identifierBuilder As New SqlCommandBuilder
        For Each kv In dictTaxcode
            Dim taxColumn As String = identifierBuilder.QuoteIdentifier(kv.Value)
            ' For lines whose tax code matches this one, the column holds the line's pre-tax
            ' amount, else 0. The line amount is itemqty*(price - discount/itemqty), reduced by
            ' its share of the transaction's discount, third voucher value and coupon value. That
            ' share is line amount / ttlitemsales, with 1 used when ttlitemsales is 0. Example:
            ' qty 2, price 10 and discount 2 give 18, and with ttlitemsales 90 and a transaction
            ' discount of 9 the share is 1.8, leaving 16.2. Inclusive Amount then subtracts
            ' tax_amount*qty (1 gives 14.2), Inclusive Percentage divides by 1.06 and 1.1 for 6%
            ' tax and 10% service charge (about 13.89), and other types keep 16.2.
            str &= ",CASE WHEN (tc.[taxcode]) = '" & kv.Value.Replace("'", "''") & "'" &
                " THEN ( CASE WHEN (ext.tax_type) = 'Inclusive Amount'" &
                " THEN Cast(( ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) )" &
                " - ext.tax_amount * posdtl.itemqty ) AS DEC(12, 5))" &
                " WHEN (ext.tax_type) = 'Inclusive Percentage' OR (ext.tax_type) = 'Inclusive Percent'" &
                " THEN Cast(( ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) )" &
                " / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100)) AS DEC(12, 5))" &
                " ELSE Cast(( (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty))" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) )" &
                " AS DEC(12, 5))" &
                " end )" &
                " ELSE 0 END AS " & taxColumn & " "
            ' Each tax column is summed again in the outer queries by its alias, with 0 when a day
            ' has no matching lines.
            query_select &= ", coalesce(sum(" & taxColumn & "),0) AS " & taxColumn

            headers &= colWidth
            header &= "|" & kv.Value & " Sales"
            columnSize &= "|R"
        Next

        headers &= "|100"
        header &= "|Tax"
        columnSize &= "|R"

        ' The width, alignment and title lines are written in that order after the heading.
        data &= headers & vbNewLine
        data &= columnSize & vbNewLine
        data &= header & vbNewLine

        data &= "~~line~~" & vbNewLine
        data &= "~~header end~~" & vbNewLine

        Dim transdate As String = ""

        ' DATEADD over DATEDIFF from day 0 drops the time part, so all of a day's transactions
        ' share the same midnight value, which is what the report groups and breaks on.
        transdate = "DATEADD(dd, DATEDIFF(dd, 0, p.transdate), 0)"

        ' The inner query o produces one row per detail line: its day, sales, netsales, one column
        ' per tax code, tax and posuuid, with voided transactions (void 0, NULL or empty)
        ' excluded. sales differs from netsales only for inclusive taxes: Inclusive Amount keeps
        ' the tax in sales, and Inclusive Percentage divides sales by the service-charge factor
        ' alone. tax is qty*tax_amount for Inclusive Amount; for Inclusive Percentage it is the
        ' reduced amount times 1 - 1/(1+rate/100), so 16.2 at 6% gives about 0.92. For Percentage
        ' it is amount*(1+service/100)*(rate/100), so 16.2 at 6% and 10% gives about 1.07, and it
        ' is 0 otherwise.
        Dim mainQuery As String = "SELECT date, coalesce(sum(sales), 0) AS sales, coalesce(sum(netsales), 0) AS netsales, coalesce(sum(tax), 0) AS tax " & query_select & " FROM (" &
                "SELECT " & transdate & " AS date " &
                ",CASE WHEN (ext.tax_type) = 'Inclusive Amount' THEN" &
                " Cast((( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value )" &
                ")) AS DEC(12, 5))" &
                " WHEN (ext.tax_type) = 'Inclusive Percentage' OR (ext.tax_type) = 'Inclusive Percent'" &
                " THEN Cast(( ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) )" &
                " / (1 + ppay.s_charge_amount / 100) ) AS DEC(12, 5))" &
                " ELSE Cast(((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty))" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) )" &
                " AS DEC(12, 5)) END AS sales " &
                ",CASE WHEN (ext.tax_type) = 'Inclusive Amount' THEN" &
                " Cast(( ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) )" &
                " - ext.tax_amount * posdtl.itemqty ) AS DEC(12, 5))" &
                " WHEN (ext.tax_type) = 'Inclusive Percentage' OR (ext.tax_type) = 'Inclusive Percent'" &
                " THEN Cast(( ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) )" &
                " / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100)) AS DEC(12, 5))" &
                " ELSE Cast(( (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty))" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) )" &
                " AS DEC(12, 5)) END AS netsales " &
                str &
                ",CASE WHEN (ext.tax_type) = 'Inclusive Amount' THEN" &
                " Cast((posdtl.itemqty * (ext.tax_amount)) AS DEC(12, 5))" &
                " WHEN (ext.tax_type) = 'Inclusive Percentage' OR (ext.tax_type) = 'Inclusive Percent'" &
                " THEN Cast(( ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) )" &
                " * (1 - (1 / (1 + ext.tax_amount / 100))) ) AS DEC(12, 5))" &
                " WHEN (ext.tax_type) = 'Percentage'" &
                " THEN Cast(( ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.third_voucher_value )" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.coupon_value ) )" &
                " * (1 + s_charge_amount / 100) * (ext.tax_amount / 100) ) AS DEC(12, 5))" &
                " ELSE 0 END AS tax" &
                ", p.posuuid" &
                " FROM pos p" &
                " LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid" &
                " LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid" &
                " LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid" &
                " left join pos_total_sales_temp z on z.zposuuid = p.posuuid" &
                " LEFT JOIN (select taxcodeuuid, case when taxcode = '' then 'blank' else taxcode end as taxcode from taxcode) tc ON tc.taxcodeuuid = ext.tax_code " & taxcodeuuidQ &
                " WHERE p.transdate >= '" & dt_f & "'" &
                " AND p.transdate <= '" & dt_t & "'" &
                " AND ( p.void = 0 OR p.void IS NULL OR p.void = '' )) o" &
                " GROUP BY date"

        ' Replace is case-sensitive, so only the outer "SELECT date" gains o.posuuid, not the
        ' inner "SELECT DATEADD". The appended text extends "GROUP BY date" to date and posuuid,
        ' giving one row per transaction per day. Ordering by date keeps each day's rows together,
        ' which the date-change test below depends on. mainQuery itself stays unchanged for the
        ' grand total.
        cmd.CommandText = mainQuery.Replace("SELECT date", "SELECT o.posuuid, date") & ", o.posuuid order by date"
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        reader = cmd.ExecuteReader
        ' lastDate holds the previous row's date, and an empty value means no row has been handled
        ' yet, so no subtotal is written before the first day.
        Dim lastDate As String = ""
        Dim lastDate2 As String = ""
        ' row keys join a payment key with a column name, for example "Cash" & "netsales" or
        ' "Cash" & a tax code, and hold that payment's running total for the current day.
        ' rowPayment lists the payment keys seen that day, and its values are only markers.
        Dim row As New Dictionary(Of String, Double)
        Dim rowPayment As New Dictionary(Of String, Double)
        While reader.Read
            ' One step for each transaction row of the main query.
            reportProgress += 1
            lastDate2 = reader("date").ToString
            ' A new date means the previous day is complete, so its payment lines and sub total
            ' are written from row and rowPayment before this row adds to them.
            If lastDate2 <> lastDate And lastDate <> "" Then
                Dim subtotal As String = ""
                Dim subtotal_sales As Double = 0
                Dim subtotal_netsales As Double = 0
                Dim subtotal_tax As Double = 0
                Dim dictionaryTaxSales As New Dictionary(Of String, Double)

                For Each kv2 In rowPayment
                    ' Each payment line is Date|Payment|Sales|Net sales|tax codes...|Tax. Every
                    ' key looked up here was added together with its payment key in the
                    ' accumulation loop below, so these lookups find a value.
                    subtotal = System.DateTime.Parse(lastDate).ToString("yyyy-MM-dd") & "|" & kv2.Key & "|" & row(kv2.Key & "sales").ToString("0.00") & "|" & row(kv2.Key & "netsales").ToString("0.00")
                    subtotal_sales += row(kv2.Key & "sales")
                    subtotal_netsales += row(kv2.Key & "netsales")

                    For Each kvTax In dictTaxcode
                        subtotal &= "|" & row(kv2.Key & kvTax.Value).ToString("0.00")

                        ' dictionaryTaxSales sums each tax code over the day's payment lines for
                        ' the sub total.
                        If Not dictionaryTaxSales.ContainsKey(kvTax.Value) Then
                            'Create New key if not exist
                            dictionaryTaxSales.Add(kvTax.Value, row(kv2.Key & kvTax.Value))
                        Else
                            dictionaryTaxSales(kvTax.Value) += row(kv2.Key & kvTax.Value)
                        End If
                    Next
                    subtotal &= "|" & row(kv2.Key & "tax").ToString("0.00")
                    subtotal_tax += row(kv2.Key & "tax")
                    data &= subtotal & vbNewLine
                Next

                data &= "~~line~~" & vbNewLine
                ' The sub total leaves the Payment field empty. Its figures are sums of the
                ' unrounded payment amounts, so they can differ by a cent from adding the printed
                ' two-decimal lines.
                subtotal = "Sub Total||" & subtotal_sales.ToString("0.00") & "|" & subtotal_netsales.ToString("0.00")
                For Each kvTax In dictTaxcode
                    subtotal &= "|" & dictionaryTaxSales(kvTax.Value).ToString("0.00")
                Next
                subtotal &= "|" & subtotal_tax.ToString("0.00")
                data &= subtotal & vbNewLine
                data &= "~~line~~" & vbNewLine

                ' Two white spacer rows separate one day from the next.
                data &= "~~font color~~white" & vbNewLine
                data &= blankRow & vbNewLine
                data &= blankRow & vbNewLine
                data &= "~~font color~~default" & vbNewLine


                ' Clearing here, before the current row is added, starts the new day from zero.
                row.Clear()
                rowPayment.Clear()
            End If

            ' dtF and dtT bound the current row's day for the payment query, from midnight to
            ' 23:59:59.
            Dim dtF As String = System.DateTime.Parse(CStr(reader("date"))).ToString("yyyy-MM-dd 00:00:00")
            Dim dtT As String = System.DateTime.Parse(CStr(reader("date"))).ToString("yyyy-MM-dd 23:59:59")
            Dim posuuid As String = reader("posuuid").ToString
            ' A separate command with its own connection is used because the main reader is still
            ' open on cmd. Its connection is opened here and closed again for every transaction
            ' row.
            Dim cmd2 As SqlCommand = db.getCmd
            cmd2.Connection.Open()
            cmd2.CommandTimeout = 600
            ' Fetches the payments of the single transaction bound to @posuuid, grouped by payment
            ' type name and card type; 3rd Party Voucher, Coupon, Prepaid Credit and Redemption
            ' get " - Cash " appended to their names. The loop below reads only payment_type,
            ' card_type and total_paidamount, which is the full paidamount including
            ' cc_service_amount. The derived table overall computes per-transaction sales, tax and
            ' service-charge totals from detail lines, reusing the same line formulas aggregated
            ' with Sum.
            cmd2.CommandText = "SELECT max(p.posuuid) AS posuuid,CASE WHEN pphist.payment_type_name = '3rd Party Voucher'" &
                " OR pphist.payment_type_name = 'Coupon'" &
                " OR pphist.payment_type_name = 'Prepaid Credit'" &
                " OR pphist.payment_type_name = 'Redemption'" &
                " THEN pphist.payment_type_name + ' - Cash '" &
                " ELSE pphist.payment_type_name END AS payment_type" &
                " ,pphist.card_type as card_type" &
                ", coalesce(SUM(pphist.paidamount - pphist.cc_service_amount), 0) AS paidamount" &
                " ,coalesce(SUM(pphist.cc_service_amount), 0) AS bank_charges" &
                ",coalesce(SUM(pphist.paidamount), 0) AS total_paidamount" &
                ",CAST(SUM((pphist.paidamount - pphist.cc_service_amount) / ( CASE WHEN ppay.amount = 0 THEN 1 ELSE ppay.amount END) * overall.sales) AS DEC(12, 2)) AS sales" &
                " ,CAST(SUM((pphist.paidamount - pphist.cc_service_amount) / (CASE WHEN ppay.amount = 0 THEN 1 ELSE ppay.amount END ) * overall.taxed_amount) AS DEC(12, 2)) AS taxed_amount" &
                " ,CAST(SUM((pphist.paidamount - pphist.cc_service_amount) / (CASE WHEN ppay.amount = 0 THEN 1 ELSE ppay.amount END " & vbTab & ") * overall.s_charged_amount) AS DEC(12, 2)) AS s_charged_amount" &
                " FROM pos p" &
                " LEFT JOIN pos_payment_hist pphist ON p.posuuid = pphist.posuuid" &
                " LEFT JOIN pos_payment ppay  ON ppay.posuuid = p.posuuid" &
                " ,(SELECT p.posuuid AS posuuid" & vbTab & ",max(p.transdate) AS transdate,Cast(Sum(o.sales) AS DEC(12, 2)) AS sales" &
                " ,Cast(Sum(o.taxed_amount) AS DEC(12, 2)) AS taxed_amount,Cast(Sum(o.s_charged_amount) AS DEC(12, 2)) AS s_charged_amount" &
                " FROM pos p" &
                " ,(SELECT Max(p.posuuid) AS posuuid" &
                ", CASE WHEN max(ext.tax_type) = 'Inclusive Amount'" &
                " THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount/posdtl.itemqty)" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0" & vbTab & "THEN 1" & vbTab & "ELSE ttlitemsales END)  * ppay.discount)" &
                " - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" &
                " - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0" & vbTab & "THEN 1  ELSE ttlitemsales END) * ppay.coupon_value) )" &
                "- ext.tax_amount* posdtl.itemqty) AS DEC(12, 5))" &
                " WHEN max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent'" &
                " THEN Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                "- (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" &
                " - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0" & vbTab & "THEN 1  ELSE ttlitemsales END) * ppay.coupon_value)" &
                " ) / (1 + ext.tax_amount / 100)/( 1 + ppay.s_charge_amount / 100 )) AS DEC(12, 5))" &
                " ELSE Cast(Sum((posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty))-  (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount)" &
                "- (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" &
                " - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0" & vbTab & "THEN 1  ELSE ttlitemsales END) * ppay.coupon_value)" &
                " ) AS DEC(12, 5))END AS sales," &
                " CASE WHEN max(ext.tax_type) = 'Inclusive Amount'" & vbTab & "THEN Cast(Sum(posdtl.itemqty * (ext.tax_amount)) AS DEC(12, 5))" &
                " WHEN max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent'" & vbTab & "THEN Cast(Sum((" &
                " posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)" &
                " - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" &
                " - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0" & vbTab & "THEN 1  ELSE ttlitemsales END) * ppay.coupon_value)" &
                " ) * (1 - (1 / (1 + ext.tax_amount / 100)))) AS DEC(12, 5))" &
                " WHEN max(ext.tax_type) = 'Percentage'" &
                " THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" &
                " - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0" & vbTab & "THEN 1  ELSE ttlitemsales END) * ppay.coupon_value)" &
                " ) * (1 + s_charge_amount / 100) * (ext.tax_amount / 100)) AS DEC(12, 5))" &
                " ELSE 0 END AS taxed_amount ," &
                " CASE  WHEN max(ext.tax_type) = 'Percentage' or (max(ext.tax_type)='' and max(ppay.s_charge_amount) >0)" &
                " THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" &
                " - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0" & vbTab & "THEN 1  ELSE ttlitemsales END) * ppay.coupon_value)" &
                " )* (ppay.s_charge_amount / 100)) AS DEC(12, 5))" &
                " WHEN max(ext.tax_type) = 'Inclusive Percentage' or max(ext.tax_type) = 'Inclusive Percent'" &
                " THEN Cast(Sum(( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty)" &
                " - ( posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / ( CASE  WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END ) * ppay.discount )" &
                " - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0 THEN 1 ELSE ttlitemsales END) * ppay.third_voucher_value)" &
                " - (posdtl.itemqty * (posdtl.price - posdtl.discount / posdtl.itemqty) / (CASE WHEN ttlitemsales = 0" & vbTab & "THEN 1  ELSE ttlitemsales END) * ppay.coupon_value)" &
                " ) / (1 + ext.tax_amount / 100) / (1 + ppay.s_charge_amount / 100) * (ppay.s_charge_amount / 100))  AS DEC(12, 5))" &
                " ELSE 0 END AS s_charged_amount" &
                " FROM pos p" &
                " LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid" &
                " LEFT JOIN posdetail posdtl ON p.posuuid = posdtl.posuuid" &
                " LEFT JOIN pos_detail_ext ext ON posdtl.posdetailuuid = ext.posdtluuid" &
                " left join pos_total_sales_temp z on z.zposuuid = p.posuuid" &
                " WHERE p.transdate >= '" & dtF & "' AND p.transdate <= '" & dt_t & "'" &
                " AND ( p.void = 0" & vbTab & "OR p.void IS NULL OR p.void = '' )" &
                "GROUP BY posdtl.posdetailuuid)o" &
                " WHERE o.posuuid = p.posuuid" &
                " AND ( p.transdate >= '" & dtF & "'" &
                " AND p.transdate <= '" & dt_t & "' ) AND ( p.void = 0 OR p.void IS NULL OR p.void = '' )" &
                " GROUP BY p.posuuid) overall" &
                " WHERE overall.posuuid = p.posuuid" &
                " AND ( p.void = 0 OR p.void IS NULL OR p.void = '' ) " &
                " AND ( p.transdate >= '" & dtF & "'" &
                " AND p.transdate <= '" & dtT & "'" &
                " and p.posuuid = @posuuid)" &
                " GROUP BY pphist.payment_type_name,pphist.card_type,overall.posuuid "
            ' The transaction id is passed as a parameter, while the date bounds are embedded as
            ' text.
            cmd2.Parameters.AddWithValue("@posuuid", posuuid)

            Dim reader2 As SqlDataReader = cmd2.ExecuteReader
            Dim pphist As Hashtable = New Hashtable
            Dim paidtotal As Double = 0
            ' paidtotal is the transaction's total paid across all groups and is the denominator
            ' for the split below.
            While reader2.Read
                paidtotal += Val(reader2("total_paidamount"))
                ' The payment key is the type name, plus the card type in parentheses when the
                ' name contains "card" in any case, for example "Credit Card(X)". Item assignment
                ' replaces an existing entry, so two groups with the same key keep only the last
                ' amount, while paidtotal counts both.
                pphist.Item(reader2("payment_type") + If(reader2("payment_type").ToString.ToLower.Contains("card"), "(" + reader2("card_type") + ")", "")) = reader2("total_paidamount")
            End While
            reader2.Close()
            cmd2.Connection.Close()

            ' Each payment key gets the share of this transaction that it paid. With 60 paid in
            ' cash and 40 by card, cash takes 0.6 and card 0.4 of the transaction's sales, net
            ' sales, tax-code amounts and tax. When paidtotal is 0 the share is 0, so that
            ' transaction adds nothing to the day.
            For Each phist As DictionaryEntry In pphist
                Dim paymentpercentage As Double = 0.00
                If paidtotal <> 0 Then
                    paymentpercentage = phist.Value / paidtotal
                End If
                ' reader still points at the main query's current transaction row, so these are
                ' that transaction's totals for the day.
                Dim paymentSales As Double = Val(reader("sales")) * paymentpercentage
                Dim paymentNetsales As Double = Val(reader("netsales")) * paymentpercentage
                Dim paymentTax As Double = Val(reader("tax")) * paymentpercentage

                ' Each column is created on the first transaction for a payment key that day and
                ' added to on later ones.
                If Not row.ContainsKey(phist.Key & "sales") Then
                    'Create New key if not exist
                    row.Add(phist.Key & "sales", paymentSales)
                Else
                    row(phist.Key & "sales") += paymentSales
                End If

                If Not row.ContainsKey(phist.Key & "netsales") Then
                    'Create New key if not exist
                    row.Add(phist.Key & "netsales", paymentNetsales)
                Else
                    row(phist.Key & "netsales") += paymentNetsales
                End If

                ' Tax-code columns are read by their display code, which is the alias given in
                ' query_select.
                For Each kvTax In dictTaxcode
                    If Not row.ContainsKey(phist.Key & kvTax.Value) Then
                        'Create New key if not exist
                        row.Add(phist.Key & kvTax.Value, Val(reader(kvTax.Value)) * paymentpercentage)
                    Else
                        row(phist.Key & kvTax.Value) += Val(reader(kvTax.Value)) * paymentpercentage
                    End If
                Next

                If Not row.ContainsKey(phist.Key & "tax") Then
                    'Create New key if not exist
                    row.Add(phist.Key & "tax", paymentTax)
                Else
                    row(phist.Key & "tax") += paymentTax
                End If
                ' The key is recorded after all its columns exist, which the lookups made when the
                ' day is written rely on.
                If Not rowPayment.ContainsKey(phist.Key) Then
                    'Create New key if not exist
                    rowPayment.Add(phist.Key, 1)
                End If
            Next

            ' lastDate is updated last, so the next row compares against this row's date.
            lastDate = reader("date").ToString
        End While
        reader.Close()

        ' The last day never sees a date change inside the loop, so its lines and sub total are
        ' written here from the same dictionaries. With no rows at all, rowPayment is empty, no
        ' line is written and the sub total shows zeros.
        Dim lastDate_ As String = ""
        Dim sales As Double = 0
        Dim netsales As Double = 0
        Dim tax As Double = 0

        Dim rowTotal As New Dictionary(Of String, Double)
        For Each kv2 In rowPayment
            lastDate_ = System.DateTime.Parse(lastDate).ToString("yyyy-MM-dd") & "|" & kv2.Key & "|" & row(kv2.Key & "sales").ToString("0.00") & "|" & row(kv2.Key & "netsales").ToString("0.00")
            sales += row(kv2.Key & "sales")
            netsales += row(kv2.Key & "netsales")

            For Each kv As KeyValuePair(Of String, String) In dictTaxcode
                lastDate_ = lastDate_ & "|" & row(kv2.Key & kv.Value).ToString("0.00")
                If Not rowTotal.ContainsKey(kv.Value) Then
                    'Create New key if not exist
                    rowTotal.Add(kv.Value, row(kv2.Key & kv.Value))
                Else
                    rowTotal(kv.Value) = rowTotal(kv.Value) + row(kv2.Key & kv.Value)
                End If
            Next
            lastDate_ = lastDate_ & "|" & row(kv2.Key & "tax").ToString("0.00")
            tax += row(kv2.Key & "tax")

            data &= lastDate_ & vbNewLine
        Next

        'Write the last day's sub total
        data &= "~~line~~" & vbNewLine
        ' rowTotal lacks every code when no payment line was written, so missing codes print 0.00.
        lastDate_ = "Sub Total||" & sales.ToString("0.00") & "|" & netsales.ToString("0.00")
        For Each kv As KeyValuePair(Of String, String) In dictTaxcode
            If rowTotal.ContainsKey(kv.Value) Then
                lastDate_ = lastDate_ & "|" & rowTotal(kv.Value).ToString("0.00")
            Else
                lastDate_ = lastDate_ & "|0.00"
            End If
        Next

        lastDate_ = lastDate_ & "|" & tax.ToString("0.00")
        data &= lastDate_ & vbNewLine
        data &= "~~line~~" & vbNewLine
        data &= "~~font color~~white" & vbNewLine
        data &= blankRow & vbNewLine
        data &= blankRow & vbNewLine
        data &= "~~font color~~default" & vbNewLine
        data &= "~~line~~" & vbNewLine


        'Final row with the grand total
        cmd.CommandText = "SELECT coalesce(sum(sales), 0) AS sales, coalesce(sum(netsales), 0) AS netsales, coalesce(sum(tax), 0) AS tax " & query_select & " from (" & mainQuery & ") z"
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)

        reader = cmd.ExecuteReader

        ' The outer query has no GROUP BY, so it returns a single row.
        While reader.Read
            Dim line As String = "Total||" & Val(reader("sales")).ToString("0.00") & "|" & Val(reader("netsales")).ToString("0.00")
            For Each kv2 In dictTaxcode
                line = line & "|" & Val(reader(kv2.Value)).ToString("0.00")
            Next
            line = line & "|" & Val(reader("tax")).ToString("0.00")
            data &= line & vbNewLine
        End While
        data &= "~~line~~" & vbNewLine

        reader.Close()
        ' The footer section is opened and closed with nothing between.
        data &= "~~pagefooter_start~~" & vbNewLine

        data &= "~~pagefooter_end~~" & vbNewLine

        ' reportRunning is cleared and reportData assigned only after everything has been written.
        cmd.Connection.Close()
        reportRunning = False
        reportData = data
    End Sub

End Class
