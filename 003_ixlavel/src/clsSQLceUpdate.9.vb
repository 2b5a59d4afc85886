' Recomputes how each stored POS receipt's extra discount, service charge and tax are spread over
' its detail lines, then stamps the receipt with the current database version. updateReceipts
' picks the receipts, reads each one's header totals, and makes two passes over its posdetail
' rows. The first pass writes the discount and service shares and the subtotal, adjusts on-hand
' stock, and fills an itemdetail array for clsTax. After the receipt-level tax is computed, the
' second pass writes each taxed line's share of it. loadOfflineVoucher and load3rdPartyVoucher
' total the voucher deductions that feed that tax calculation, and the ByRef counters report
' progress to the caller.
Imports System.Data.SqlClient
Partial Public Class clsSQLceUpdate

    ''' <summary>
    ''' Progress is reported through the ByRef counters. currentCount grows by one per receipt, and
    ''' dbCounter grows by one per receipt plus one per detail row in each pass, so a receipt with 3
    ''' lines adds 1+3+3=7. cancelUpdate is read after each completed receipt.
    ''' </summary>
    Sub updateReceipts(ByRef dbCounter As Integer, ByVal posuuid_ As String, ByRef totalCount As Integer, ByRef currentCount As Integer)
        Dim sqlcmdposid As SqlCommand = db.getCmd()
        Dim sqlcmd2 As SqlCommand = db.getCmd()
        Dim sqlcmd11 As SqlCommand = db.getCmd()
        Dim sqlcmdupdtl As SqlCommand = db.getCmd()

        ' All four connections are opened before the outer reader starts, so the lookups and
        ' updates inside the loop run while that reader stays open; they are closed together after
        ' the loop.
        sqlcmdposid.Connection.Open()
        sqlcmd2.Connection.Open()
        sqlcmd11.Connection.Open()
        sqlcmdupdtl.Connection.Open()

        Dim varSQL As String
        Dim varSQLInner As String


        Dim sqlreadposid As SqlDataReader
        Dim ptax As clsTax

        Dim sqlposuuidwc As String = ""
        Dim sqlposuuidwci As String = ""
        ' With a posuuid only that receipt is selected, and the parameter is bound only to
        ' sqlcmdposid. Without one, receipts are selected by their dbver value.
        If posuuid_ <> "" Then
            sqlposuuidwc = " p.posuuid=@posuuid"
            sqlposuuidwci = " and pos.posuuid=@posuuid"
            sqlcmdposid.Parameters.AddWithValue("@posuuid", posuuid_)
        Else
            sqlposuuidwc = " (p.dbver < 10060 or p.dbver < 10107) "
        End If

        Dim varPrepaidItemUUID As String
        ' Lines for the prepaid and redemption items are left out of the per-receipt sales totals
        ' below, and the same uuids decide whether untaxed lines count as tax-free in the first
        ' pass.
        varPrepaidItemUUID = getConfigPara("PREPAID_ITEM")

        Dim varRedemptionItemUUID As String
        varRedemptionItemUUID = getConfigPara("REDEMPTION_ITEM")

        ptax = New clsTax(db, bmoadmin3x.varDecimalAllowed)

        varSQL = ""
        Dim varPosUUID As String
        Dim varDiscount As Double
        Dim varOffline As Integer
        Dim varSrvcType As String
        Dim varSrvcVal As Double
        Dim varSrvcPct As Double
        Dim varTtlItemSales As Double
        Dim sqlreadt As SqlDataReader
        Dim varItemCount As Integer
        ' When no progress has been counted yet, totalCount is simply set to 1; otherwise the
        ' matching receipts are counted first.
        If dbCounter <= 0 Then
            totalCount = 1
            varSQL = "select p.posuuid, COALESCE(ppay.amount,0) as amount, COALESCE(ttlitemsales,0) as ttlitemsales, COALESCE(zitemuuid,'') as zitemuuid, COALESCE(ppay.discount,0) as discount, COALESCE(p.offline,0) as offline, COALESCE(ppay.s_charge_type,'') as s_charge_type, COALESCE(ppay.s_charge_amount,0) as s_charge_amount, COALESCE(ppay.s_charge_value,0) as s_charge_value, COALESCE(z.itemcount,0) as itemcount " & _
                                                                 "from pos p left join (" & _
                                                                 "SELECT max(pos.posuuid) AS zposuuid " & _
                                                                 ",COALESCE(Sum(dtl.itemqty * (dtl.price - dtl.discount / case when coalesce(dtl.itemqty, 0) = 0 then 1 else dtl.itemqty end)), 0) AS ttlitemsales " & _
                                                                 ",count(dtl.itemuuid) AS zitemuuid, COALESCE(sum(dtl.itemqty),0) as itemcount  " & _
                                                                 "FROM pos LEFT JOIN posdetail dtl ON dtl.posuuid = pos.posuuid " & _
                                                                 "WHERE dtl.itemuuid != '" & varPrepaidItemUUID & "' AND dtl.itemuuid != '" & varRedemptionItemUUID & "' " & sqlposuuidwci & _
                                                                 " GROUP BY pos.posuuid" & _
                                                                 ") z on p.posuuid = z.zposuuid LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid where " & _
                                                                 sqlposuuidwc & ";"

            ' The outer reader only carries posuuid. Each receipt's header totals are read
            ' separately by the parameterised query inside the loop.
            varSQL = "select posuuid from pos p where " & _
                      sqlposuuidwc & ";"
        Else
            'get total no of records
            varSQL = "select count(posuuid) from pos p where " & _
                      sqlposuuidwc & ";"

            sqlcmdposid.CommandText = varSQL

            ' The count runs as a scalar before ExecuteReader is called, because the same command
            ' object is reused for the reader afterwards.
            totalCount = CInt(sqlcmdposid.ExecuteScalar)

            varSQL = "select p.posuuid, COALESCE(ppay.amount,0) as amount, COALESCE(ttlitemsales,0) as ttlitemsales, COALESCE(zitemuuid,'') as zitemuuid, COALESCE(ppay.discount,0) as discount, COALESCE(p.offline,0) as offline, COALESCE(ppay.s_charge_type,'') as s_charge_type, COALESCE(ppay.s_charge_amount,0) as s_charge_amount, COALESCE(ppay.s_charge_value,0) as s_charge_value, COALESCE(z.itemcount,0) as itemcount " & _
                     "from pos p left join (" & _
                                            "SELECT max(pos.posuuid) AS zposuuid " & _
                                            ",COALESCE(Sum(dtl.itemqty * (dtl.price - dtl.discount / case when coalesce(dtl.itemqty, 0) = 0 then 1 else dtl.itemqty end)), 0) AS ttlitemsales " & _
                                            ",count(dtl.itemuuid) AS zitemuuid, COALESCE(sum(dtl.itemqty),0) as itemcount  " & _
                                            "FROM pos LEFT JOIN posdetail dtl ON dtl.posuuid = pos.posuuid " & _
                                            "WHERE dtl.itemuuid != '" & varPrepaidItemUUID & "' AND dtl.itemuuid != '" & varRedemptionItemUUID & "' " & _
                                            "GROUP BY pos.posuuid" & _
                                            ") z on p.posuuid = z.zposuuid LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid where " & _
                     sqlposuuidwc & ";"

            ' As in the other branch, only posuuid is needed from the outer reader.
            varSQL = "select posuuid from pos p where " & _
                      sqlposuuidwc & ";"
        End If

        sqlcmdposid.CommandText = varSQL

        sqlreadposid = sqlcmdposid.ExecuteReader

        While sqlreadposid.Read
            dbCounter += 1
            currentCount += 1

            ' sqlcmd11 is reused for every receipt, so its parameters are cleared before they are
            ' bound again.
            sqlcmd11.Parameters.Clear()
            sqlcmd11.Parameters.AddWithValue("@prepaid", If(varPrepaidItemUUID, ""))
            sqlcmd11.Parameters.AddWithValue("@redemption", If(varRedemptionItemUUID, ""))
            sqlcmd11.Parameters.AddWithValue("@posuuid", sqlreadposid.Item("posuuid").ToString)

            ' ttlitemsales sums qty*(price - discount/qty), which is qty*price - discount, using a
            ' divisor of 1 when qty is 0. For example, qty 2, price 10 and discount 4 give
            ' 2*(10-2)=16. itemcount sums the quantities, and a receipt whose only lines are
            ' prepaid or redemption lines gets no z row, so both values become 0.
            varSQL = "select p.posuuid, COALESCE(ppay.amount,0) as amount, COALESCE(ttlitemsales,0) as ttlitemsales, COALESCE(zitemuuid,'') as zitemuuid, COALESCE(ppay.discount,0) as discount, COALESCE(p.offline,0) as offline, COALESCE(ppay.s_charge_type,'') as s_charge_type, COALESCE(ppay.s_charge_amount,0) as s_charge_amount, COALESCE(ppay.s_charge_value,0) as s_charge_value, COALESCE(z.itemcount,0) as itemcount " & _
                     "from pos p left join (" & _
                                            "SELECT max(pos.posuuid) AS zposuuid " & _
                                            ",COALESCE(Sum(dtl.itemqty * (dtl.price - dtl.discount / case when coalesce(dtl.itemqty, 0) = 0 then 1 else dtl.itemqty end)), 0) AS ttlitemsales " & _
                                            ",count(dtl.itemuuid) AS zitemuuid, COALESCE(sum(dtl.itemqty),0) as itemcount  " & _
                                            "FROM pos LEFT JOIN posdetail dtl ON dtl.posuuid = pos.posuuid " & _
                                            "WHERE dtl.itemuuid != @prepaid AND dtl.itemuuid != @redemption and pos.posuuid = @posuuid" & _
                                            " GROUP BY pos.posuuid" & _
                                            ") z on p.posuuid = z.zposuuid LEFT JOIN pos_payment ppay ON p.posuuid = ppay.posuuid where p.posuuid = @posuuid;"

            sqlcmd11.CommandText = varSQL

            sqlreadt = sqlcmd11.ExecuteReader

            ' These defaults stand if no header row comes back; varItemCount is never left at 0.
            varPosUUID = ""
            varOffline = 0
            varTtlItemSales = 0
            varItemCount = 0
            If varItemCount = 0 Then
                varItemCount = 1
            End If
            varDiscount = 0
            varSrvcType = ""
            varSrvcVal = 0
            varSrvcPct = 0

            ' Only the first joined row is used, so if a receipt has several pos_payment rows,
            ' only one supplies the discount and service figures.
            While sqlreadt.Read
                varPosUUID = sqlreadt("posuuid").ToString
                varOffline = CInt(sqlreadt("offline").ToString)
                ' A value that fails to convert is ignored, leaving the default of 0 in place.
                Try
                    varTtlItemSales = CDbl(sqlreadt("ttlitemsales"))
                Catch ex As Exception

                End Try

                Try
                    varItemCount = CInt(sqlreadt("itemcount"))
                Catch ey As Exception

                End Try

                ' An item count of 0 is stored as 1.
                If varItemCount = 0 Then
                    varItemCount = 1
                End If

                varDiscount = CDbl(sqlreadt("discount"))
                varSrvcType = sqlreadt("s_charge_type").ToString
                varSrvcVal = CDbl(sqlreadt("s_charge_amount"))
                varSrvcPct = CDbl(sqlreadt("s_charge_value"))
                Exit While
            End While

            sqlreadt.Close()

            ' A receipt with no header row is skipped entirely; nothing is written for it.
            If varPosUUID = "" Then
            Else
                Try
                    Dim varItemUUID As String
                    Dim varPerTtl As String
                    Dim varDtlUUID As String

                    Dim varTaxTypeDtl As String
                    Dim varTaxAmountDtl As Double

                    Dim varInnerQty As Double

                    Dim varPerSrvcCharge As Double
                    Dim varAdminUUID As String
                    Dim varSetId As String
                    Dim varDtlSrvcCharge As Double

                    Dim varUnitPrice As String
                    Dim varQty As String
                    Dim varDtlDiscount As String
                    Dim varPerDiscount As String
                    Dim varItemCode As String
                    Dim varDtlItemCode As String
                    Dim varItemDesc As String
                    Dim varRemark As String
                    Dim varSerialNo As String
                    Dim varUnitName As String
                    Dim varInstruction As String

                    'get no of item in details
                    Dim calItemCount As Integer
                    ' VB array bounds are inclusive, so Dim itemdet(n) holds n+1 slots; tmpCnt
                    ' fills them from 0.
                    calItemCount = ptax.getItemCountInPOSDetail(varPosUUID, "")

                    Dim itemdet(calItemCount) As clsTax.itemdetail

                    Dim tmpCnt As Integer = 0

                    ' percent is the line discount as a percentage of price*qty, rounded to 4
                    ' places, and is 0 when there is no discount. For example, discount 4, price
                    ' 10 and qty 2 give 20. Lines with an empty itemuuid are excluded, and single
                    ' quotes in posuuid are doubled before it is embedded in the SQL.
                    varSQLInner = "Select i.itemcode, i.itemdesc, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid" & _
                    ", coalesce(posdetail.serialno, '') as serialno, posdetail.discount, u.unitname,c.instruction, c.voucher" & _
                    ", posdetail.posdetailuuid, ext.adminuuid, posdetail.setid, posdetail.itemcode as dtlitemcode, ext.tax_type, ext.tax_amount" & _
                    ", case when posdetail.discount = 0 then 0 else ROUND(posdetail.discount / posdetail.price / posdetail.itemqty * 100, 4)" & _
                    " end AS [percent] " & _
                    "From posdetail as posdetail " & _
                    "Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid " & _
                    "Left Join unit u On posdetail.unituuid = u.unituuid " & _
                    "Left Join itemcategory c On i.categoryuuid = c.categoryuuid " & _
                    "Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid " & _
                    "Where posdetail.posuuid ='" & varPosUUID.Replace("'", "''") & "' and posdetail.itemuuid != '' order by posdetail.itemid_drink"

                    varSQLInner = tsql_mysql.t_my_insert(varSQLInner)

                    Dim innercounter2 As Integer = 0

                    'update existing records in posdetail & stock take
                    Dim tbdtl As DataTable
                    tbdtl = New DataTable
                    Dim sqlad As SqlDataAdapter = db.getAdp(varSQLInner)
                    ' The detail rows are loaded into a DataTable so they can be walked twice,
                    ' once here and once after the receipt tax is known.
                    sqlad.Fill(tbdtl)

                    Dim varUpdateCount As Integer = 0
                    Dim varLastTax As Double = 0
                    Dim loopc As Integer
                    For loopc = 0 To tbdtl.Rows.Count - 1
                        dbCounter += 1
                        varItemUUID = tbdtl.Rows(loopc)("itemuuid").ToString.Replace("'", "")
                        ' Val reads the leading numeric part of the text and returns 0 for text
                        ' that is not numeric.
                        Dim varPerTtlValue As Double = Val(tbdtl.Rows(loopc)("price").ToString.Replace("'", "")) * Val(tbdtl.Rows(loopc)("itemqty").ToString.Replace("'", ""))
                        varPerTtl = varPerTtlValue.ToString
                        varUnitPrice = tbdtl.Rows(loopc)("price").ToString.Replace("'", "")
                        varQty = tbdtl.Rows(loopc)("itemqty").ToString.Replace("'", "")

                        'set current and ttl for subtotal calculation
                        varDtlDiscount = tbdtl.Rows(loopc)("discount").ToString.Replace("'", "")
                        varPerDiscount = tbdtl.Rows(loopc)("percent").ToString.Replace("'", "")

                        varItemCode = CStr(tbdtl.Rows(loopc)("itemcode").ToString)
                        varDtlItemCode = CStr(tbdtl.Rows(loopc)("dtlitemcode").ToString)
                        ' An item code stored on the detail line takes precedence over the
                        ' inventory item's code.
                        If varDtlItemCode <> "" Then
                            varItemCode = varDtlItemCode
                        End If

                        varItemDesc = CStr(tbdtl.Rows(loopc)("itemdesc").ToString)
                        varRemark = CStr(tbdtl.Rows(loopc)("remark").ToString.Replace("'", ""))
                        varSerialNo = CStr(tbdtl.Rows(loopc)("serialno").ToString.Replace("'", ""))

                        varUnitName = CStr(tbdtl.Rows(loopc)("unitname").ToString.Replace("'", ""))
                        varInstruction = tbdtl.Rows(loopc)("voucher").ToString.Replace("'", "")

                        varDtlUUID = CStr(tbdtl.Rows(loopc)("posdetailuuid").ToString.Replace("'", ""))

                        varAdminUUID = tbdtl.Rows(loopc)("adminuuid").ToString.Replace("'", "")

                        varSetId = tbdtl.Rows(loopc)("setid").ToString.Replace("'", "")

                        varTaxTypeDtl = tbdtl.Rows(loopc)("tax_type").ToString.Replace("'", "")
                        varTaxAmountDtl = Val(tbdtl.Rows(loopc)("tax_amount").ToString.Replace("'", ""))

                        ' varDtlSrvcCharge is the line's net value, qty*price - line discount. It
                        ' is used as the line's weight when the receipt-level amounts are spread.
                        varDtlSrvcCharge = (Val(varQty) * Val(varUnitPrice)) - Val(varDtlDiscount)

                        varPerSrvcCharge = 0
                        ' The line's share of the receipt. For example, a net value of 16 out of
                        ' ttlitemsales 80 gives 0.2. When ttlitemsales is 0, every line takes the
                        ' full share of 1.
                        If varTtlItemSales = 0 Then
                            varPerSrvcCharge = 1
                        Else
                            varPerSrvcCharge = varDtlSrvcCharge / varTtlItemSales
                        End If

                        varInnerQty = Val(varQty)
                        If varInnerQty = 0 Then
                            varInnerQty = 1
                        End If

                        'add extra disc, itemcount
                        Dim varPerDisc As Double = varDiscount * varPerSrvcCharge 'per unit extra discount 
                        Dim varGrandDisc As Double = varDiscount
                        If varGrandDisc = 0 Then
                            varGrandDisc = 1
                        End If
                        Dim varPerDiscPer As Double = varPerDisc / varGrandDisc * 100 'per unit extra discount in percentage - can't use (varPerDisc / price) because if price=0 then value wrong 

                        'add srvc charge
                        Dim varSrvcChargeTtl As Double = varSrvcPct
                        Dim varPerSrvcCharge2 As Double = varSrvcChargeTtl * varPerSrvcCharge
                        If varSrvcChargeTtl = 0 Then
                            varSrvcChargeTtl = 1
                        End If
                        Dim varPerSrvcCharge2Pct As Double = varPerSrvcCharge2 / varSrvcChargeTtl * 100


                        'update posdetail
                        Dim varSubTtl As Double = varDtlSrvcCharge - varPerDisc + varPerSrvcCharge2
                        sqlcmdupdtl.CommandText = "Update posdetail set distri_extra_disc ='" & varPerDisc & _
                                                                  "',distri_extra_disc_pct = '" & varPerDiscPer & _
                                                                  "',distri_extra_disc_ttl = '" & varDiscount & _
                                                                  "',distri_srvc_charge = '" & varPerSrvcCharge2 & _
                                                                  "',distri_srvc_pct ='" & varPerSrvcCharge2Pct & _
                                                                  "',distri_srvc_ttl ='" & varSrvcPct & _
                                                                  "',itemcount ='" & varItemCount & _
                                                                  "', subtotal = '" & varSubTtl & _
                                                                  "' where posdetailuuid='" & varDtlUUID & "'"


                        sqlcmdupdtl.ExecuteNonQuery()

                        'update onhand stock in stock take                
                        If varOffline = 0 Then
                            ' Stock is adjusted only for receipts whose offline flag is 0, adding
                            ' the line quantity back to onhand for that item.
                            sqlcmdupdtl.CommandText = "update inventoryitem_onhand set onhand = onhand + " & varQty & " where itemuuid='" & varItemUUID & "'"
                            sqlcmdupdtl.ExecuteNonQuery()
                        End If

                        ' Any exception while building this line's itemdetail is swallowed. The
                        ' posdetail update above has already run, and tmpCnt is not advanced for
                        ' the line.
                        Try
                            Dim varHideSetDtlQuery As String = ""
                            ' Lines with setid "1" are not added to itemdet and do not advance
                            ' tmpCnt. All other lines are counted in innercounter2.
                            If varSetId = "1" Then
                                varHideSetDtlQuery = "--"
                                If bmoadmin3x.varDtlHideSetDetails = True Then
                                    Continue While
                                End If
                                GoTo AB
                            Else
                                innercounter2 += 1
                                varHideSetDtlQuery = ""
                            End If

                            Dim varPerUnitPrice1 As Double = CDbl(varUnitPrice)
                            itemdet(tmpCnt).itemuuid = varItemUUID
                            ' The unit price is reduced by the line's discount percentage. For
                            ' example, 10 with 20% becomes 8.
                            itemdet(tmpCnt).unitPrice = varPerUnitPrice1 - ((varPerUnitPrice1 * Val(varPerDiscount)) / 100)
                            itemdet(tmpCnt).qty = CDbl(varQty)
                            itemdet(tmpCnt).discount_percentage = CDbl(varPerDiscount)

                            ' Lines with a positive tax amount get a tax string from clsTax. Lines
                            ' typed "Inclusive Percentage" without an amount are marked "0% incl".
                            ' Other zero-tax lines add their discounted value to varLastTax,
                            ' except prepaid or redemption items when the matching charge-tax
                            ' setting is on.
                            If varTaxAmountDtl > 0 Then
                                Dim tmpTax2 As String
                                tmpTax2 = ptax.getTaxChargeString(varTaxTypeDtl, varTaxAmountDtl)
                                itemdet(tmpCnt).tax = tmpTax2
                                itemdet(tmpCnt).tax_type = varTaxTypeDtl
                            Else
                                'change on 4-21-2015 because pre-pay & redeem no need to charge tax
                                If varTaxTypeDtl = "Inclusive Percentage" Then
                                    itemdet(tmpCnt).tax = "0% incl"
                                ElseIf varTaxAmountDtl = 0 Then
                                    If bmoadmin3x.varPrepaidChargeTax And itemdet(tmpCnt).itemuuid = varPrepaidItemUUID Then 'prepaid charge tax
                                        GoTo AA
                                    End If
                                    If bmoadmin3x.varRedeemChargeTax And itemdet(tmpCnt).itemuuid = varRedemptionItemUUID Then 'redeem charge tax
                                        GoTo AA
                                    End If

                                    ' For example, a unit price of 8 and qty 2 add 16. varLastTax
                                    ' is later taken out of the denominator that spreads tax over
                                    ' the taxed lines.
                                    varLastTax += itemdet(tmpCnt).unitPrice * CDbl(varQty)
                                End If

                            End If
' Incrementing tmpCnt only here keeps the filled itemdet slots contiguous from 0.
AA:
                            tmpCnt += 1
                            GoTo AB


                        Catch ex As Exception

                        End Try


AB:
                        '\\ change end on 4-21-2015

                    Next

                    'calculate tax and srvc charge
                    Dim varDiscount1 As Decimal
                    Dim varSrvcChargeType1 As String
                    Dim varSrvcPercent As String
                    Dim varSrvcAmount As String
                    Dim varTaxAmount As String

                    ' The payment row is read again with a bound parameter. The @posuuid bound
                    ' here stays on sqlcmd2 for the two updates below.
                    sqlcmd2.Parameters.Clear()
                    sqlcmd2.Parameters.AddWithValue("@posuuid", varPosUUID)
                    sqlcmd2.CommandText = "Select p.paidamount, p.discount, pt.payment_type, p.cc_no, p.card_type, p.bank_name, p.check_no, p.voucher " & _
                " ,p.otax_type, p.otax_amount,p.s_charge_type, p.s_charge_amount " & _
                "From pos_payment p " & _
                "Left Join pos_payment_type pt On p.payment_type = pt.payment_type_id " & _
                " Where p.posuuid =@posuuid"

                    ' The result of Read is not checked. If no payment row exists, each Item call
                    ' throws and is caught, so the discount falls back to 0 and the other values
                    ' keep the bmoadmin3x defaults.
                    Dim sqlread10 As Object = sqlcmd2.ExecuteReader()
                    sqlread10.Read()
                    Try
                        varDiscount1 = Val(sqlread10.Item("discount").ToString.Replace("'", ""))
                    Catch ex As Exception
                        varDiscount1 = 0
                    End Try

                    varSrvcAmount = bmoadmin3x.varSrvcAmount
                    Try
                        varSrvcAmount = sqlread10.Item("s_charge_amount").ToString
                    Catch ex As Exception

                    End Try
                    varSrvcChargeType1 = bmoadmin3x.varSrvcType

                    Try
                        varSrvcChargeType1 = sqlread10.Item("s_charge_type").ToString
                    Catch ex As Exception

                    End Try
                    varTaxAmount = bmoadmin3x.varTaxAmount
                    Try

                        varTaxAmount = sqlread10.Item("otax_amount").ToString
                    Catch ex As Exception

                    End Try


                    sqlread10.Close()


                    Dim sumDtlTtl As Double

                    ' Both totals are computed from the itemdet array built in the first pass. The
                    ' vouchers below are valued against sumDtlTtl.
                    sumDtlTtl = ptax.getTotalItem(itemdet)  'orginal one

                    Dim sumDtlTtl1 As Double
                    sumDtlTtl1 = ptax.getTotalItemExcludeTax(itemdet, varSrvcChargeType1, varSrvcAmount)

                    Dim tbVchOffline As New DataTable
                    Dim varVchAmount As Double
                    varVchAmount = loadOfflineVoucher(tbVchOffline, varPosUUID, sumDtlTtl)

                    Dim tbPVch As New DataTable
                    Dim varPVchAmount As Double
                    varPVchAmount = load3rdPartyVoucher(tbPVch, varPosUUID, sumDtlTtl)

                    Dim varGrandTtlE As Double 'grandtotal exclude tax
                    ' For example, a detail total of 100 with discount 10, offline vouchers 8 and
                    ' third-party vouchers 2 gives 80 before service charge and tax.
                    varGrandTtlE = sumDtlTtl - varDiscount1 - varVchAmount - varPVchAmount 'grandtotal before add srvc & tax (sum(dtl)-disc-voucher-3rd pty)

                    Dim varPerTax1 As Double = 0 'for inclusive percentage only
                    varSrvcPercent = ptax.getServiceChargeString(varSrvcChargeType1, varSrvcAmount)

                    Dim varTaxed As Double = 0 '(srvc + tax)
                    Dim varSrvcChargeValue As Double = 0

                    ' The discount and both voucher totals are passed as one combined deduction.
                    ' varPerTax1 is later written to pos_payment.s_charge_value.
                    varSrvcChargeValue = ptax.getTotalValueInclusiveTaxAndSrvc(itemdet, sumDtlTtl, varDiscount1 + varVchAmount + varPVchAmount, varPerTax1, varSrvcPercent, varSrvcChargeType1)
                    'apply srvc & tax here (use grandtotal but it's total after minus discount included tax
                    varTaxed = ptax.getTotalValueTaxed(itemdet, sumDtlTtl, varDiscount1 + varVchAmount + varPVchAmount, varPerTax1, varTaxAmount) 'net_tax

                    ' @currency is added next to the @posuuid already bound on sqlcmd2.
                    sqlcmd2.Parameters.AddWithValue("@currency", If(bmoadmin3x.varCurrency, ""))
                    ' The receipt is stamped with the current database version and an offline
                    ' value of 2 once its totals are recomputed.
                    varSQL = "update pos set currency = @currency, dbver = '" & varDatabaseVersion & "', offline = '2' where posuuid = @posuuid;"

                    sqlcmd2.CommandText = varSQL
                    sqlcmd2.ExecuteNonQuery()

                    varSQL = "update pos_payment set otax_value = '" & varTaxed & "', s_charge_value = '" & varPerTax1 & "' where posuuid = @posuuid;"


                    sqlcmd2.CommandText = varSQL
                    sqlcmd2.ExecuteNonQuery()


                    'update tax & srvc charge into pos detail per item
                    Dim cnt1 As Integer
                    ' Second pass over the same rows. Lines with no tax amount get a distributed
                    ' tax of 0 and keep only the receipt's total tax. Taxed lines receive a share
                    ' of varTaxed, which is also added to their subtotal.
                    For cnt1 = 0 To tbdtl.Rows.Count - 1
                        dbCounter += 1
                        varDtlUUID = tbdtl.Rows(cnt1)("posdetailuuid").ToString.Replace("'", "")

                        If Val(tbdtl.Rows(cnt1)("tax_amount").ToString.Replace("'", "")) = 0 Then
                            sqlcmdupdtl.CommandText = "Update posdetail set distri_tax_ttl ='" & varTaxed & _
                                                                          "',distri_tax = '0" & _
                                                                          "',distri_tax_pct = '0" & _
                                                                          "' where posdetailuuid='" & varDtlUUID & "'"


                            sqlcmdupdtl.ExecuteNonQuery()
                        Else
                            varUnitPrice = tbdtl.Rows(cnt1)("price").ToString.Replace("'", "")
                            varQty = tbdtl.Rows(cnt1)("itemqty").ToString.Replace("'", "")
                            varDtlDiscount = tbdtl.Rows(cnt1)("discount").ToString.Replace("'", "")
                            varPerDiscount = tbdtl.Rows(cnt1)("percent").ToString.Replace("'", "")

                            'caculation for each item subtotal tax
                            'get ttl for qty*price
                            Dim varPerTtlDtl As Double = Val(varQty) * Val(varUnitPrice) - Val(varDtlDiscount)

                            Dim varTaxedPerUnit As Double = 0
                            ' The share is the line net value over (ttlitemsales - varLastTax).
                            ' For example, 16 / (80 - 16) = 0.25. When ttlitemsales is 0, each
                            ' taxed line takes the whole receipt tax.
                            If varTtlItemSales = 0 Then
                                varTaxedPerUnit = 1
                            Else
                                varTaxedPerUnit = varPerTtlDtl / (varTtlItemSales - varLastTax) 'for inclusive
                            End If

                            'get per unit of total tax
                            Dim varPerTax4 As Double
                            ' For example, a tax of 8 with a 0.25 share puts 2 on the line.
                            varPerTax4 = varTaxed * varTaxedPerUnit

                            'get per tax percentage
                            Dim varPerTax4pct As Double
                            Dim varTaxedPctDenominator As Double = varTaxed
                            If varTaxedPctDenominator = 0 Then
                                varTaxedPctDenominator = 1
                            End If

                            ' Unlike the discount and service percentages, this is stored as a
                            ' fraction rather than multiplied by 100: 2/8 = 0.25. A tax of 0 uses
                            ' a divisor of 1.
                            varPerTax4pct = varPerTax4 / varTaxedPctDenominator

                            sqlcmdupdtl.CommandText = "Update posdetail set distri_tax_ttl ='" & varTaxed & _
                                                                          "',distri_tax = '" & varPerTax4 & _
                                                                          "',distri_tax_pct = '" & varPerTax4pct & _
                                                                          "', subtotal = subtotal + '" & varPerTax4 & _
                                                                          "' where posdetailuuid='" & varDtlUUID & "'"


                            sqlcmdupdtl.ExecuteNonQuery()

                        End If
                    Next

                    'update one cancel 1 record
                    varUpdateCount += 1


                    ' Cancellation is checked only after a receipt is fully written. Leaving the
                    ' loop here still closes the connections and sets cancelUpdateComplete.
                    If cancelUpdate = True Then
                        Exit While
                    End If
                Catch ey As Exception

                    ' If processing failed, the receipt is still stamped with currency, dbver and
                    ' offline 2. Parameters are rebuilt because the failure may have happened
                    ' before or after they were bound.
                    sqlcmd2.Parameters.Clear()
                    sqlcmd2.Parameters.AddWithValue("@currency", If(bmoadmin3x.varCurrency, ""))
                    sqlcmd2.Parameters.AddWithValue("@posuuid", varPosUUID)
                    varSQL = "update pos set currency = @currency, dbver = '" & varDatabaseVersion & "', offline = '2' where posuuid = @posuuid;"

                    sqlcmd2.CommandText = varSQL
                    sqlcmd2.ExecuteNonQuery()
                End Try


            End If
        End While
        sqlreadposid.Close()


        sqlcmdposid.Connection.Close()
        sqlcmd2.Connection.Close()
        sqlcmd11.Connection.Close()
        sqlcmdupdtl.Connection.Close()

        ' cancelUpdateComplete is set only when the run was cancelled, letting the caller see that
        ' the cancel request has been handled.
        If cancelUpdate = True Then
            cancelUpdateComplete = True
        End If
    End Sub

    ''' <summary>
    ''' Adds each offline voucher row for the receipt to the caller's table and returns their total
    ''' deduction. Vouchers with offline '3' are skipped. A Percentage voucher is worth
    ''' grandTtl*value/100 and any other type is worth its face value, so 10% of 50 plus a fixed 3
    ''' returns 8. With no vouchers it returns 0.
    ''' </summary>
    Function loadOfflineVoucher(ByRef cvoucheroffline As DataTable, ByVal posuuid As String, ByVal grandTtl As Double) As Double
        ' Columns are created only on an empty table, so a table that already has its schema can
        ' be passed in again.
        If cvoucheroffline.Columns.Count = 0 Then
            cvoucheroffline.Columns.Add("voucher")
            cvoucheroffline.Columns.Add("cvoucheruuid")
            cvoucheroffline.Columns.Add("value")
            cvoucheroffline.Columns.Add("type")
        End If

        Dim varSQL As String
        ' The lookup uses its own command, opened and closed within this function.
        Dim sqlcmd11 As SqlCommand = db.getCmd()
        sqlcmd11.Connection.Open()
        varSQL = ""
        varSQL = "select cvoucherno, cv.cvoucheruuid, value, valuetype " & _
                        "from pos_payment_cvoucher ppc " & _
                        "left join customer_voucher cv on cv.cvoucheruuid = ppc.cvoucheruuid " & _
                        "where posuuid = @posuuid and (ppc.offline != '3' or ppc.offline is null);"


        sqlcmd11.CommandText = varSQL
        sqlcmd11.Parameters.AddWithValue("@posuuid", If(posuuid, ""))

        Dim sqlread11 As SqlDataReader = sqlcmd11.ExecuteReader()

        Dim tValue As Double = 0

        While sqlread11.Read
            Dim tempArr() As String = {sqlread11.Item("cvoucherno").ToString, sqlread11.Item("cvoucheruuid").ToString, sqlread11.Item("value").ToString, sqlread11.Item("valuetype").ToString}
            cvoucheroffline.Rows.Add(tempArr)

            If sqlread11.Item("valuetype").ToString = "Percentage" Then
                tValue += Val(grandTtl) * (Val(sqlread11.Item("value").ToString) / 100)
            Else
                tValue += Val(sqlread11.Item("value").ToString)
            End If

        End While

        sqlread11.Close()
        sqlcmd11.Connection.Close()

        Return tValue

    End Function

    ''' <summary>
    ''' Works like loadOfflineVoucher, but reads pos_payment_3voucher directly without a
    ''' customer_voucher join and also keeps each voucher's remark. Rows with offline '3' are
    ''' excluded. Percentage vouchers are valued against grandTtl and the rest at face value.
    ''' </summary>
    Function load3rdPartyVoucher(ByRef thirdPartyVoucher As DataTable, ByVal posuuid As String, ByVal grandTtl As Double) As Double
        If thirdPartyVoucher.Columns.Count = 0 Then
            thirdPartyVoucher.Columns.Add("voucher")
            thirdPartyVoucher.Columns.Add("cvoucheruuid")
            thirdPartyVoucher.Columns.Add("value")
            thirdPartyVoucher.Columns.Add("type")
            thirdPartyVoucher.Columns.Add("remark")
        End If

        Dim varSQL As String
        Dim sqlcmd11 As SqlCommand = db.getCmd()
        sqlcmd11.Connection.Open()
        varSQL = ""
        varSQL = "select cvoucherno, cpvoucheruuid, cvouchervalue, cvouchertype, cvoucherremark from pos_payment_3voucher ppc where posuuid = @posuuid and (ppc.offline != '3' or ppc.offline is null);"

        sqlcmd11.CommandText = varSQL
        sqlcmd11.Parameters.AddWithValue("@posuuid", If(posuuid, ""))

        Dim sqlread11 As SqlDataReader = sqlcmd11.ExecuteReader()

        Dim tValue As Double = 0

        While sqlread11.Read
            Dim tempArr() As String = {sqlread11.Item("cvoucherno").ToString, sqlread11.Item("cpvoucheruuid").ToString, sqlread11.Item("cvouchervalue").ToString, sqlread11.Item("cvouchertype").ToString,
                                       sqlread11.Item("cvoucherremark").ToString}
            thirdPartyVoucher.Rows.Add(tempArr)

            ' For example, a Percentage value of 5 on a grandTtl of 80 adds 4; any other type adds
            ' cvouchervalue as it stands.
            If sqlread11.Item("cvouchertype").ToString = "Percentage" Then
                tValue += Val(grandTtl) * (Val(sqlread11.Item("cvouchervalue").ToString) / 100)
            Else
                tValue += Val(sqlread11.Item("cvouchervalue").ToString)
            End If

        End While

        sqlread11.Close()
        sqlcmd11.Connection.Close()

        Return tValue
    End Function


End Class
