' Builds printable report text from sales and general-ledger data: a per-customer sales summary, a
' single petty cash entry slip, and a dated petty cash listing. Each method gets a command from
' the shared db field and runs one query scoped to the current company from welsalix3x. The rows
' become lines of pipe-separated columns mixed with tilde-wrapped marker lines that set headers,
' margins, column widths, fonts and rules. Printer margins and header text come from
' WELSALIXAdmin3x, and the petty cash account names and ids come from pettycash. These fields are
' only read here, so they must be set before a report method runs, and each method opens and
' closes its own connection.
Partial Public Class clsReportPrinter
    Dim db As dbComm
    Dim welsalix3x As WelsalixOnline
    Dim WELSALIXAdmin3x As clsAdmin3x

    Dim pettycash As PettyCash

    ''' <summary>
    ''' Returns one row per customer name with sales, quantity, cost, extra discount and profit for
    ''' the current branch. Rows are filtered by date range and payment state, and also by the
    ''' person on the sale when openedBy is positive. rpt_type is not read.
    ''' </summary>
    Public Function prepareCustomerSalesString(datefrom As Date, dateto As Date,
                                           rpt_type As rptType_selection,
                                           paid_type As paid_selection,
                                           openedBy As Integer) As String

        Dim constr As String
        constr = ""
        ' The two date fragments share one parenthesis, which is opened here and closed by the
        ' dateto fragment, so they have to be added as a pair.
        If CStr(datefrom) <> "" Then
            constr &= " and (p.transdate>='" & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        End If
        If CStr(dateto) <> "" Then
            constr &= " and p.transdate<='" & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "')"
        End If

        ' Paid keeps payments whose amount is covered by paidamount (null counted as 0.00) or
        ' whose type is neither 1 nor 7. Unpaid keeps type 1 payments still short of their amount,
        ' plus every type 7 payment. Any other selection adds no payment filter.
        If paid_type = paid_selection.paid Then
            constr &= " and ((ppay.amount<=COALESCE(ppay.paidamount,0.00) or (ppay.payment_type != 1 and ppay.payment_type != 7)))"
        ElseIf paid_type = paid_selection.unpaid Then
            constr &= " and ((ppay.amount > COALESCE(ppay.paidamount,0.00) and ppay.payment_type = 1) or ppay.payment_type = 7 )"
        End If
        Dim openveradd As String = ""
        ' An openedBy of zero or less means there is no person filter and no "Opened By" line in
        ' the header.
        If openedBy > 0 Then
            constr &= " and p.personid = '" & openedBy & "'"
            openveradd = "Opened By " & welsalix3x.getAdminUserCodeFromAdminID(openedBy)
        End If

        Dim cmdd As SqlClient.SqlCommand
        cmdd = db.getCmd
        With cmdd
            ' Rows are grouped by customeruuid, so the max() columns just pick one value per
            ' customer, while sales, cost and qtySold are sums over the joined detail rows. For
            ' example, details of 2 x 5.00 with discount 1.00 and 1 x 3.00 with no discount give
            ' sales of 12.00. constr is spliced in after the fixed company, not-void and branch
            ' conditions.
            .CommandText = "Select " &
                "max(p.transno) as transno, " &
                "max(p.transdate) as transdate, " &
                "max(p.posuuid) as posuuid, " &
                "max(ppay.amount) as amount, " &
                "COALESCE(max(ppay.paidamount), 0.00), " &
                "max(ptype.payment_type) as payment_type, " &
                "COALESCE(max(ppay.discount), 0) As extra_disc, " &
                "max(p.void) as void, " &
                "max(posdtl.itemuuid) as itemuuid, " &
                "max(posdtl.discount) as discount, " &
                "max(posdtl.insertby) as insertby, " &
                "max(posdtl.price) as price, " &
                "max(posdtl.parent_itemuuid) as parent_itemuuid, " &
                "max(i.itemcode) as itemcode," &
                "max(ppay.otax_type) as otax_type, " &
                "max(ppay.otax_amount) as otax_amount, " &
                "max(ppay.s_charge_type) as s_charge_type," &
                "max(ppay.s_charge_amount) as s_charge_amount, " &
                "(sum(posdtl.itemqty * posdtl.price - posdtl.discount)) As sales," &
                "(sum(posdtl.itemqty * posdtl.itemcost)) As cost, " &
                "(sum(posdtl.itemqty)) As qtySold, max(c.comname) as comname, p.customeruuid " &
                "From pos p " &
                "Left Join pos_payment ppay " &
                "On p.posuuid = ppay.posuuid " &
                "Left Join pos_payment_type ptype " &
                "On ppay.payment_type = ptype.payment_type_id " &
                "Left Join posdetail posdtl " &
                "On p.posuuid = posdtl.posuuid " &
                "Left Join inventoryitem i " &
                "On posdtl.itemuuid = i.itemuuid " &
                "Left Join customer c " &
                "On p.customeruuid = c.customeruuid " &
                "Where p.companyid=@companyid " &
                "and (p.void=0 or p.void is null or p.void='') AND p.branchuuid=@branchuuid " &
                constr &
                " group by p.customeruuid" &
                " order by sales desc"
            .Parameters.AddWithValue("@companyid", welsalix3x.companyid)
            .Parameters.AddWithValue("@branchuuid", welsalix3x.currentBranchUUID)

            .Connection.Open()
            Dim rd As SqlClient.SqlDataReader
            rd = .ExecuteReader

            ' These are keyed by customer name, not uuid, so two customers sharing a name, or both
            ' lacking one (which reads as an empty string), are summed into one report row.
            Dim arrSales, arrQtySold, arrCost, arrExcdisc, arrProfit As New Dictionary(Of String, Decimal)

            ' Grand totals are summed from every row, independent of the name merging.
            Dim _totalCost, _totalQty, _totalSales, _totalProfit, _totalExcDisc As Double
            _totalCost = 0
            _totalSales = 0
            _totalQty = 0
            _totalProfit = 0
            _totalExcDisc = 0

            While rd.Read
                Dim getOpenedBy As Decimal = 0
                Dim thisItem As String

                thisItem = rd!comname.ToString

                Dim _sales, _cost, _qtySold, _profit, _excdisc As Double
                _sales = Val(rd!sales.ToString)
                _cost = Val(rd!cost.ToString)
                _qtySold = Val(rd!qtySold.ToString)

                _excdisc = 0
                ' The extra discount is looked up per customer with the same filter text. If the
                ' lookup throws, the row counts as having no extra discount.
                Try
                    _excdisc = getCustomerExtraDiscount(constr, rd!customeruuid.ToString)
                Catch ex As Exception

                End Try

                ' Profit subtracts the extra discount as well as cost: sales of 12.00, cost of
                ' 7.00 and an extra discount of 2.00 give a profit of 3.00.
                _profit = Val(rd!sales.ToString) - Val(rd!cost.ToString) - _excdisc

                ' getOpenedBy only receives TryGetValue's output. The first sighting of a name
                ' creates entries in all five dictionaries and later ones add to them, which keeps
                ' the dictionaries keyed alike.
                If Not arrSales.TryGetValue(thisItem, getOpenedBy) Then
                    arrSales.Add(thisItem, CDec(_sales))
                    arrQtySold.Add(thisItem, CDec(_qtySold))
                    arrCost.Add(thisItem, CDec(_cost))
                    arrProfit.Add(thisItem, CDec(_profit))
                    arrExcdisc.Add(thisItem, CDec(_excdisc))
                Else
                    arrSales.Item(thisItem) = CDec(arrSales(thisItem) + _sales)
                    arrQtySold.Item(thisItem) = CDec(arrQtySold(thisItem) + _qtySold)
                    arrCost.Item(thisItem) = CDec(arrCost(thisItem) + _cost)
                    arrProfit.Item(thisItem) = CDec(arrProfit(thisItem) + _profit)
                    arrExcdisc.Item(thisItem) = CDec(arrExcdisc(thisItem) + _excdisc)
                End If

                _totalSales += _sales
                _totalCost += _cost
                _totalQty += _qtySold
                _totalProfit += _profit
                _totalExcDisc += _excdisc
            End While

            Dim rpt_type_str As String
            rpt_type_str = ""
            ' The page header, with A4 margins, title, branch and the optional opened-by line, is
            ' written only when both dates give non-empty text.
            If Not CStr(datefrom) = "" And Not CStr(dateto) = "" Then
                rpt_type_str &= " " & vbCrLf
                rpt_type_str &= "~~header start~~" & vbCrLf
                rpt_type_str &= "~~left margin~~" & WELSALIXAdmin3x.varPrinterA4LeftMargin & vbCrLf
                rpt_type_str &= "~~right margin~~" & WELSALIXAdmin3x.varPrinterA4RightMargin & vbCrLf
                rpt_type_str &= "Customer Sales Report from " & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & " to " & dateto.ToString("yyyy-MM-dd HH:mm:ss") & " for " & welsalix3x.getBranchName(Val(WELSALIXAdmin3x.getBranchID)) & "|Page ~~page count~~" & vbCrLf
                rpt_type_str &= openveradd & vbCrLf
                rpt_type_str &= "~~line~~" & vbCrLf

                rpt_type_str &= "~~header end~~" & vbCrLf
            End If

            rpt_type_str &= "Customer|Sales|Qty|Cost|Extra Discount|profit" & vbCrLf
            rpt_type_str &= "~~line~~" & vbCrLf

            Dim havePermission As Boolean
            ' Without the cost permission the cost cells are left blank, but profit, which is
            ' computed from cost, is still printed.
            havePermission = welsalix3x.getPermission(welsalix3x.perm_Cost)

            For Each element As KeyValuePair(Of String, Decimal) In arrSales

                rpt_type_str &= element.Key.ToString & "|" &
                    element.Value.ToString("0.00") & "|" &
                    arrQtySold(element.Key).ToString("0.00") & "|" &
                    If(Not havePermission, "", arrCost(element.Key).ToString("0.00")) & "|" &
                arrExcdisc(element.Key).ToString("0.00") & "|" &
                    arrProfit(element.Key).ToString("0.00") &
                vbCrLf
            Next

            rpt_type_str &= "~~line~~" & vbCrLf
            rpt_type_str &= "Total|" &
                    _totalSales.ToString("0.00") & "|" &
                    _totalQty.ToString("0.00") & "|" &
                    If(Not havePermission, "", _totalCost.ToString("0.00")) & "|" &
                _totalExcDisc.ToString("0.00") & "|" &
                    _totalProfit.ToString("0.00") &
                vbCrLf
            ' Below the totals come the extra discount total on its own line, then the sales net
            ' of it in the second column. Totals of 500.00 sales and 20.00 extra discount print
            ' 480.00.
            rpt_type_str &= "Extra Discount|" & _totalExcDisc.ToString("0.00") & "||||" & vbCrLf
            rpt_type_str &= "|" & CDbl(_totalSales - _totalExcDisc).ToString("0.00") & "||||"

            .Connection.Close()
            Return rpt_type_str
        End With
    End Function

    ''' <summary>
    ''' Builds an 80mm slip for one general-ledger entry identified by gluuid, using the shop header
    ''' and the default petty cash account names.
    ''' </summary>
    Public Function preparePettyCashInOut(gluuid As String) As String


        Dim description As String
        Dim cashin As Double
        Dim balance As Double
        Dim insertby As String
        Dim inserton As Date
        Dim custom_type As String

        Dim rpt_type_str As String
        rpt_type_str = ""
        rpt_type_str &= "~~header start~~" & vbCrLf
        rpt_type_str &= "~~left margin~~" & WELSALIXAdmin3x.varPrinter80mmLeftMargin & vbCrLf
        rpt_type_str &= "~~right margin~~" & WELSALIXAdmin3x.varPrinter80mmRightMargin & vbCrLf
        Dim taxAdd As String
        taxAdd = ""
        If WELSALIXAdmin3x.varGSTNo <> "" Then
            taxAdd &= WELSALIXAdmin3x.varTaxLabel & " :" & WELSALIXAdmin3x.varGSTNo
        End If
        If WELSALIXAdmin3x.varReportHeaderCustom Then
            Dim h As String
            h = ""
            If WELSALIXAdmin3x.varReportHeader1 <> "" Then
                h &= WELSALIXAdmin3x.varReportHeader1 & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader2 <> "" Then
                h &= WELSALIXAdmin3x.varReportHeader2 & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader3 <> "" Then
                h &= WELSALIXAdmin3x.varReportHeader3 & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader4 <> "" Then
                h &= WELSALIXAdmin3x.varReportHeader4 & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader5 <> "" Then
                h &= WELSALIXAdmin3x.varReportHeader5 & vbCrLf
            End If
            If WELSALIXAdmin3x.varReportHeader6 <> "" Then
                h &= WELSALIXAdmin3x.varReportHeader6 & vbCrLf
            End If
            rpt_type_str &= h & taxAdd & vbCrLf
        Else
            rpt_type_str &= welsalix3x.headeraddr & taxAdd & vbCrLf
        End If
        rpt_type_str &= " " & vbCrLf
        rpt_type_str &= "~~line~~" & vbCrLf
        rpt_type_str &= "~~font style~~bold" & vbCrLf
        rpt_type_str &= "Petty Cash Operation Record" & vbCrLf
        rpt_type_str &= "~~font style~~default" & vbCrLf
        rpt_type_str &= "~~line~~" & vbCrLf

        rpt_type_str &= "~~header end~~" & vbCrLf

        Dim cmdd As SqlClient.SqlCommand
        cmdd = db.getCmd
        With cmdd
            .Connection.Open()

            Dim pettycashname, pettycashoutname As String

            pettycashname = pettycash.getDefaultPettyCashAccName()
            pettycashoutname = pettycash.getDefaultPettyCashOutAccName()

            ' Sets two columns for the label and value pairs in the body below.
            rpt_type_str &= "~~column size~~300|500" & vbCrLf

            .CommandText = "Select dr,cr, description, insertby, inserton, glaccuuid,custom_type" &
                " from generalledger " &
                " where gluuid = @gluuid and companyid=@companyid"
            .Parameters.AddWithValue("@gluuid", gluuid)
            .Parameters.AddWithValue("@companyid", welsalix3x.companyid)

            Dim rd As SqlClient.SqlDataReader
            rd = cmdd.ExecuteReader

            ' Only the first matching ledger row is read. The dr value is kept as the cash out
            ' amount and cr as the cash in amount.
            rd.Read()

            balance = rd!dr
            cashin = rd!cr
            description = rd!description
            custom_type = rd!custom_type
            insertby = welsalix3x.getAdminUserCodeFromAdminID(rd!insertby).ToString
            inserton = rd!inserton
            ' The reader is closed before the rest of the slip is built, while the connection
            ' stays open until the end.
            rd.Close()
            rpt_type_str &= "Date|: " & inserton.ToString("yyyy-MM-dd HH:mm:ss") & vbCrLf
            rpt_type_str &= "Petty Cash Account|: " & pettycashname & vbCrLf
            rpt_type_str &= "Cash Out Account|: " & pettycashoutname & vbCrLf
            rpt_type_str &= "Description|: " & description & vbCrLf

            ' Cash in wins when both sides are positive. When both are zero, neither amount line
            ' is printed.
            If cashin > 0 Then
                rpt_type_str &= "Cash In|: " & cashin.ToString("0.00") & vbCrLf
            ElseIf balance > 0 Then
                rpt_type_str &= "Cash Out|: " & balance.ToString("0.00") & vbCrLf
            End If
            If custom_type <> "" Then
                rpt_type_str &= "Custom Type|: " & custom_type & vbCrLf
            End If
            rpt_type_str &= " " & vbCrLf

            rpt_type_str &= "~~dashline~~" & vbCrLf

            ' The "Printed by" name is the user who inserted the ledger entry, while "Printed on"
            ' is the current time.
            rpt_type_str &= "|Printed by: " & insertby & vbCrLf
            rpt_type_str &= "|Printed on: " & Now.ToString("yyyy-MM-dd HH:mm:ss") & vbCrLf
            rpt_type_str &= "~~line~~" & vbCrLf

            .Connection.Close()
            Return rpt_type_str
        End With
    End Function

    ''' <summary>
    ''' Lists petty cash ledger entries in date order for the two default petty cash accounts,
    ''' optionally limited to one custom type, and ends with the net balance.
    ''' </summary>
    Public Function preparePettyCashReportString(ByVal datefrom As Date, ByVal dateto As Date, [type] As String) As String
        Dim constr As String
        constr = ""
        If CStr(datefrom) <> "" Then
            constr &= " and (gl.refdate>='" & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & "'"
        End If
        If CStr(dateto) <> "" Then
            constr &= " and gl.refdate<='" & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "')"
        End If
        ' The custom type condition and its parameter at the matching check below must stay in
        ' step, or the query refers to an undefined @custom_type.
        If CStr([type].ToString) <> "" Then
            constr &= " and gl.custom_type =@custom_type"
        End If

        Dim cmd As SqlClient.SqlCommand
        cmd = db.getCmd
        cmd.Connection.Open()

        Dim returnstring As String
        returnstring = ""
        With cmd
            ' The leading constant 0 column is not read below.
            .CommandText = "Select " &
                "0," &
                "gl.refdate," &
                "gl.description, " &
                "gl.refno, " &
                "gl.dr, " &
                "gl.cr, " &
                "gl.balance," &
                "gl.insertby, " &
                "gl.custom_type  " &
                " From generalledger gl" &
                " where (gl.glaccuuid=@pettycashacc or " &
                "gl.glaccuuid=@pettycashoutacc) and gl.companyid=@companyid" _
                & constr _
                & " order by gl.refdate asc"
            ' Both account ids are fetched with an empty argument to the pettycash lookups.
            .Parameters.AddWithValue("@pettycashacc", pettycash.getDefaultPettyCashAccuuid(""))
            .Parameters.AddWithValue("@pettycashoutacc", pettycash.getDefaultPettyCashOutAccuuid(""))
            .Parameters.AddWithValue("@companyid", welsalix3x.companyid)
            If CStr([type].ToString) <> "" Then
                .Parameters.AddWithValue("@custom_type", [type].ToString())
            End If

            Dim custom_type As String

            Dim rd As SqlClient.SqlDataReader
            rd = .ExecuteReader
            If Not CStr(datefrom) = "" And Not CStr(dateto) = "" Then
                returnstring &= " " & vbCrLf
                returnstring &= "~~header start~~" & vbCrLf
                returnstring &= "Petty Cash Report from " & datefrom.ToString("yyyy-MM-dd HH:mm:ss") & " to " & dateto.ToString("yyyy-MM-dd HH:mm:ss") & "|Page ~~page count~~" & vbCrLf
                returnstring &= "~~line~~" & vbCrLf
                returnstring &= " " & vbCrLf


                returnstring &= "~~header end~~" & vbCrLf

            End If
            ' The report has five columns: date, reference or description, amount, person code and
            ' type, with " - " shown for an empty type.
            returnstring &= "~~column size~~190|220|200|110|120" & vbCrLf
            returnstring &= "Date|Description|Amt|PIC|Type" & vbCrLf
            returnstring &= "~~line~~" & vbCrLf

            Dim total_cr, total_dr, lastbal As Double
            While rd.Read = True
                Dim rowdr, rowcr As Double
                Dim pic As String

                rowdr = Val(rd!dr.ToString)
                rowcr = Val(rd!cr.ToString)
                pic = welsalix3x.getAdminUserCodeFromAdminID(rd!insertby)
                custom_type = rd!custom_type.ToString

                ' Credit rows show the reference number and the credit amount. All other rows show
                ' the description and the debit, whose format string prints a literal minus, so 15
                ' becomes -15.00.
                If Val(rd!cr) <> 0 Then
                    returnstring &= rd!refdate.ToString & "|" & rd!refno.ToString & "|" & rowcr.ToString("0.00") & "|" & pic.ToString & "|" & If(custom_type <> "", custom_type, " - ") & vbCrLf
                Else
                    returnstring &= rd!refdate.ToString & "|" & rd!description.ToString & "|" & rowdr.ToString("-0.00") & "|" & pic.ToString & "|" & If(custom_type <> "", custom_type, " - ") & vbCrLf
                End If

                total_cr += rowcr
                total_dr += rowdr

            End While

            ' The closing figure is credits minus debits over all listed rows, printed under the
            ' amount column: credits of 100.00 and debits of 30.00 print 70.00. Both totals start
            ' at zero, as Double locals do in VB.
            lastbal = total_cr - total_dr
            returnstring &= "~~line~~" & vbCrLf
            returnstring &= "||" & (lastbal).ToString("0.00") & "||" & vbCrLf
            .Connection.Close()
        End With
        Return returnstring
    End Function
End Class
