' Builds a fixed-width daily sales record for one business date from the point-of-sale tables. A
' grouped SQL query over sales, payments, line items, items and customers for the current company
' and branch yields per-day rows. For each row, tax and service charge are derived from the
' payment fields, the hourly extra discount is subtracted from sales, and a void figure is fetched
' through helper lookups. Figures accumulate in dictionaries keyed by the date-hour text, and each
' key becomes one "D" line. A zero line stands in when no row is found, and the text is then
' passed through checkRowSettings.
Imports JalveRio.modGlobals
Imports ixlavel

Partial Public Class clsReportPrinter3x


    ''' <summary>
    ''' batchID is an output parameter, set from getBatchID before any query runs. The returned
    ''' string holds one CRLF-separated line per date-hour key.
    ''' </summary>
    Public Function prepareDailyReportCapitalandString(ByVal datefrom As Date, ByVal dateto As Date, ByVal rpt_type As rptType_selection, ByRef batchID As Integer) As String

        batchID = getBatchID(datefrom, 999, "0")
        ' Fallback record used when the query returns no rows. "0.00".PadLeft(11, "0") gives
        ' "00000000.00", so the amount field is always 11 characters wide.
        Dim def_datedetail As String = "D" & WELSALIXAdmin3x.varMachineID & datefrom.ToString("yyyyMMdd") & "0.00".PadLeft(11, "0")
        Dim msgstring As String = ""
        Dim dailyHeading As String = "EID|TxnYear|TxnMonth|TxnDate|TxnAmount|TxnVoid"
        ' One "1" per heading column; it is passed to checkRowSettings with the built text.
        Dim rowSetting As String = "1|1|1|1|1|1"
        Dim catSetting As String = "|||||"
        Dim dtlSqlStr As String = ""
        Dim datecon As String = ""

        ' The two appended fragments together form one parenthesised range covering the calendar
        ' day of datefrom, from 00:00:00 to 23:59:59. The first opens the bracket and the second
        ' closes it, so they must stay paired.
        If datefrom.ToString <> "" Then
            datecon += " and (p.transdate>='" & datefrom.ToString("yyyy-MM-dd 00:00:00") & "'"
        End If

        If datefrom.ToString <> "" Then
            datecon += " and p.transdate<='" & datefrom.ToString("yyyy-MM-dd 23:59:59") & "')"
        End If

        Dim localCmd As SqlClient.SqlCommand
        localCmd = getCmd()
        ' The connection is opened here and closed only after the output loop. An exception in
        ' between leaves it open.
        localCmd.Connection.Open()

        Dim cfg_CStart As String = getColumnAndWidth("Payment Type")

        Dim scArray() As String = cfg_CStart.Split("~")

        Dim payDate As Date

        ' Aggregates are taken with max() or sum() because rows are grouped. Only sales, discount,
        ' the tax and charge fields, amount and date_hour_group are read below.
        dtlSqlStr = "Select max(p.transno) as transno, max(p.transdate) as transdate, max(p.posuuid) as posuuid, max(ppay.amount) as amount, COALESCE(max(ppay.paidamount), 0.00) as paidamount, max(ptype.payment_type) as payment_type, COALESCE(max(ppay.discount), 0) As extra_disc, max(p.void) as void, max(posdtl.itemuuid) as itemuuid, max(posdtl.discount) as discount, max(posdtl.insertby) as insertby, max(posdtl.price) as price, max(posdtl.parent_itemuuid) as parent_itemuuid, max(i.itemcode) as itemcode,"
        dtlSqlStr = dtlSqlStr & "max(ppay.otax_type) as otax_type, max(ppay.otax_amount) as otax_amount, max(ppay.s_charge_type) as s_charge_type,max(ppay.s_charge_amount) as s_charge_amount,"
        dtlSqlStr = dtlSqlStr & " (sum(posdtl.itemqty * posdtl.price - posdtl.discount)) As sales,"
        dtlSqlStr = dtlSqlStr & "(sum(posdtl.itemqty * posdtl.itemcost)) As cost," _
                    & " (sum(posdtl.itemqty)) As qtySold," & " max(c.comname) as comname,"
        dtlSqlStr = dtlSqlStr & " max(ppay.payment_type) as payment_type_id,"
        ' Style 20 renders the date as "yyyy-mm-dd hh:mi:ss", so the first 13 characters give
        ' "yyyy-mm-dd hh". Code below takes Substring(11) of this to get the two-digit hour.
        dtlSqlStr = dtlSqlStr & " substring(convert(nvarchar(50), max(p.transdate), 20), 1, 13) as date_hour_group"
        dtlSqlStr = dtlSqlStr & " From pos p"
        dtlSqlStr = dtlSqlStr & " Left Join pos_payment ppay On p.posuuid = ppay.posuuid"
        dtlSqlStr = dtlSqlStr & " Left Join pos_payment_type ptype On ppay.payment_type = ptype.payment_type_id"
        dtlSqlStr = dtlSqlStr & " Left Join posdetail posdtl On p.posuuid = posdtl.posuuid"
        dtlSqlStr = dtlSqlStr & " Left Join inventoryitem i On posdtl.itemuuid = i.itemuuid"
        dtlSqlStr = dtlSqlStr & " Left Join customer c On p.customeruuid = c.customeruuid"
        dtlSqlStr = dtlSqlStr & " Where p.companyid=" & "'" & WELSALIX3x.companyid & "' and p.branchuuid='" & WELSALIX3x.currentBranchUUID & "' "
        dtlSqlStr = dtlSqlStr & datecon

        ' Grouping is on the first 10 characters, the date only. With the single-day range in
        ' datecon, this yields at most one row.
        dtlSqlStr = dtlSqlStr & " group by substring(convert(nvarchar(50), p.transdate, 20), 1, 10) order by date_hour_group asc"

        ' The SQL is passed through tsql_mysql.t_my_select before it is executed.
        dtlSqlStr = tsql_mysql.t_my_select(dtlSqlStr)

        localCmd.CommandText = dtlSqlStr

        Dim detailRDR As SqlClient.SqlDataReader = localCmd.ExecuteReader()

        ' Every dictionary here is keyed by date_hour_group, so all of them gain keys together in
        ' the first-seen branch below.
        Dim dCollChildTax As Dictionary(Of String, Decimal)
        dCollChildTax = New Dictionary(Of String, Decimal)
        Dim dCollChildCharge As Dictionary(Of String, Decimal)
        dCollChildCharge = New Dictionary(Of String, Decimal)
        Dim dTotalAmount As Dictionary(Of String, Decimal)
        dTotalAmount = New Dictionary(Of String, Decimal)
        Dim dCollChildDisc As Dictionary(Of String, Decimal)
        dCollChildDisc = New Dictionary(Of String, Decimal)
        Dim dCollChildExtraDisc As Dictionary(Of String, Decimal)
        dCollChildExtraDisc = New Dictionary(Of String, Decimal)
        Dim dCollChildVoid As Dictionary(Of String, Decimal)
        dCollChildVoid = New Dictionary(Of String, Decimal)

        Dim extra_disc As Double
        Dim total_amount As Double = 0
        Dim total_charge As Double = 0
        Dim total_gst As Double = 0
        Dim total_extra_disc As Double = 0
        Dim total_netincome As Double = 0
        Dim total_discount As Double = 0
        Dim tempOtaxPercent, tempStaxPercent As Double
        Dim tempOtaxAmount, tempStaxAmount As String
        Dim tempVoid As String
        Dim total_void As Double = 0
        Dim tempAmount As Double


        While detailRDR.Read
            Dim tempOtaxDbl As Double = 0
            Dim tempStaxDbl As Double = 0
            tempOtaxAmount = detailRDR("otax_amount").ToString
            Dim noTax As Double = 0
            ' Without an order tax, the whole amount is treated as the pre-tax base for the
            ' service-charge calculation.
            If Val(tempOtaxAmount) = 0 Then
                noTax = Val(detailRDR("amount").ToString)
            End If

            Dim tempOtaxAmountCC As String = tempOtaxAmount.Replace("%", "")
            ' Percentage taxes are treated as included in the amount and are backed out of it. For
            ' example, with amount 107 and rate 7, noTax = 10700 / 107 = 100 and the tax is 107 -
            ' 100 = 7.
            If detailRDR("otax_type").ToString = "Percentage" Or detailRDR("otax_type").ToString = "Inclusive Percent" Then
                tempOtaxAmount = tempOtaxAmount & "%"
                If Val(tempOtaxAmountCC) > 0 Then
                    Dim amountTimes100 As Double = Val(detailRDR("amount").ToString) * 100
                    Dim otaxAmountPlush100 As Double = Val(detailRDR("otax_amount").ToString) + 100
                    noTax = amountTimes100 / otaxAmountPlush100
                    tempOtaxDbl = Val(detailRDR("amount").ToString) - (amountTimes100 / otaxAmountPlush100)
                    total_gst += tempOtaxDbl
                End If

            Else
                ' A non-percentage tax is taken as a flat amount. noTax then stays 0 whenever
                ' otax_amount is non-zero.
                If Val(tempOtaxAmountCC) > 0 Then
                    tempOtaxDbl = Val(detailRDR("otax_amount").ToString)
                    total_gst += tempOtaxDbl
                End If
            End If
            tempStaxAmount = detailRDR("s_charge_amount").ToString
            ' The service charge is backed out of noTax the same way. With noTax 110 and rate 10,
            ' the charge is 110 - 11000 / 110 = 10. When noTax is 0, the charge is 0.
            If detailRDR("s_charge_type").ToString = "Percentage" Then
                If Val(tempStaxAmount) > 0 Then
                    Dim amountTimes As Double = noTax * 100
                    Dim staxamountPlush As Double = Val(detailRDR("s_charge_amount").ToString) + 100
                    tempStaxDbl = (noTax) - (amountTimes / staxamountPlush)
                    total_charge += tempStaxDbl
                End If
                tempStaxAmount = tempStaxAmount & "%"
            Else
                If Val(tempStaxAmount) > 0 Then
                    tempStaxDbl = Val(detailRDR("s_charge_amount").ToString)
                    total_charge += tempStaxDbl
                End If
            End If

            Dim tAmount As Decimal = 0
            Dim dt As String = detailRDR("date_hour_group").ToString
            Dim itemsales As Double = Val(detailRDR("sales").ToString)
            ' This assigns the string to a Double by implicit conversion, so a non-numeric value
            ' raises an error here.
            Dim itemdiscount As Double = detailRDR("discount").ToString
            Dim total_hourly_extra_discount As Double = 0

            ' Any failure in the extra-discount lookup, including a date_hour_group shorter than
            ' 11 characters, is swallowed and leaves the discount at 0.
            Try
                total_hourly_extra_discount = getHourlyReportExtraDiscount(datecon, datefrom, detailRDR("date_hour_group").ToString.Substring(11))
            Catch ex As Exception
            End Try

            itemsales = itemsales - total_hourly_extra_discount

            ' Unlike the extra-discount call, this lookup is not guarded, so an exception here
            ' ends the method.
            Dim voidamt As Double = getDailyReportVoid(datecon, datefrom, detailRDR("date_hour_group").ToString.Substring(11))


            ' The first row for a key seeds every dictionary, and later rows with the same key add
            ' to the existing entries.
            If Not dTotalAmount.TryGetValue(dt, tAmount) Then
                dTotalAmount.Add(dt, New Decimal(itemsales))
                dCollChildTax.Add(dt, New Decimal(tempOtaxDbl))
                dCollChildCharge.Add(dt, New Decimal(tempStaxDbl))
                dCollChildDisc.Add(dt, New Decimal(itemdiscount))
                dCollChildExtraDisc.Add(dt, New Decimal(total_hourly_extra_discount))
                dCollChildVoid.Add(dt, New Decimal(voidamt))
            Else
                dTotalAmount(dt) += itemsales
                dCollChildTax(dt) += tempOtaxDbl
                dCollChildCharge(dt) += tempStaxDbl
                dCollChildDisc(dt) += total_hourly_extra_discount

                dCollChildExtraDisc(dt) += total_hourly_extra_discount
                dCollChildVoid(dt) += voidamt
            End If


            total_amount += itemsales
            total_discount += itemdiscount

            total_extra_disc += total_hourly_extra_discount
            total_void += voidamt

        End While
        detailRDR.Close()

        Dim resultout As String = ""
        Dim printPermission As Boolean = WELSALIX3x.getPermission(WELSALIX3x.perm_Cost)
        Dim allHeadArr() As String = dailyHeading.Split("|")

        Dim vText As String = ""

        ' Only dTotalAmount and dCollChildCharge feed the output; the other dictionaries and
        ' totals are not written out.
        For Each dA As KeyValuePair(Of String, Decimal) In dTotalAmount


            ' The amount is net sales plus service charge, zero-padded to 11 characters. For
            ' example, 1234.5 + 10 formats as "1244.50" and pads to "00001244.50". The date part
            ' always comes from datefrom, not from the key.
            vText += "D" & WELSALIXAdmin3x.varMachineID & datefrom.ToString("yyyyMMdd") & (dA.Value + dCollChildCharge.Item(dA.Key)).ToString("0.00").PadLeft(11, "0") & vbCrLf
        Next

        localCmd.Connection.Close()

        ' An empty result still yields one record, the zero-amount default line.
        If vText = "" Then
            vText = def_datedetail
        End If
        ' Trim removes the trailing CRLF along with any edge whitespace left after
        ' checkRowSettings.
        resultout = checkRowSettings(vText, rowSetting).Trim

        Return resultout
    End Function


End Class
