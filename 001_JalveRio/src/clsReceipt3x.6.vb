' Saves one receipt line and everything that hangs off it. It reads the line's fields from a
' DataRow and fills the named parameters of the prepared detail insert passed in as sc_2nd. All
' other SQL goes through executePosDtlCommand, which borrows the text, connection and transaction
' of sc_1st. For non-dummy, physically checked items it takes stock from one or more balance rows,
' logs each deduction as an inventory transaction and updates the on-hand cache. It then writes
' extension, cost, recurrence, locker, option, goods-exchange, serial and use-later records, and
' folds the line into the running totals the caller passes by reference. The order counter comes
' back incremented, so the caller must feed the returned value into the next call.
Partial Public Class clsReceipt3x

    ''' <summary>
    ''' The result is iorder plus one. As side effects, total gains the line's net amount, and
    ''' prepaid or redeem change when the item matches the configured prepaid or redemption item.
    ''' onHandCacheList is replaced by the appended cache, and dr's posdetailuuid and percentage
    ''' columns may be rewritten. sc_1st and sc_2nd arrive as Object but are assigned to SqlCommand
    ''' variables, so they must hold SqlCommand instances.
    ''' </summary>
    Public Function savePosDtl_single(ByVal dr As DataRow,
                                      ByVal dr_parent As DataRow,
                                      ByRef sc_1st As Object,
                                      ByRef sc_2nd As Object,
                                      ByVal POSds As DataSet,
                                      ByVal POStblSet As DataTable,
                                      ByVal this_itemTag As ixlavel.item_tag,
                                      ByVal receiptno As String,
                                      ByVal posuuid As String,
                                      ByVal customeruuid As String,
                                      ByVal iorder As Integer,
                                      ByVal dummy As Boolean,
                                      ByVal transdate As Date,
                                      ByRef total As Double,
                                      ByRef prepaid As Double,
                                      ByRef redeem As Double,
                                      ByVal uselater As Integer,
                                      ByRef onHandCacheList() As ixlavel.onHandCacheList,
                                      ByRef agent_commissions_record As Hashtable,
                                      ByRef autoPettyCashOutStore As Stack(Of String),
                                      ByVal isUpdate As Boolean,
                                      ByVal oldposdetailuuiditemqty As Dictionary(Of String, Decimal)) As Integer

        Dim dummy_suffix As String = ""
        Dim cmd As SqlClient.SqlCommand
        Dim cmd2 As SqlClient.SqlCommand

        ' When dummy is True, the stock deduction, recurrence, reorder alert, locker and serial
        ' steps are skipped. The detail row, extension, item_cost, option, goods-exchange and
        ' use-later records are still written.
        If dummy = True Then dummy_suffix = "_dummy"

        Dim posdtl_qty As String
        Dim posdtl_price As String
        Dim posdtl_conUUID As String
        Dim posdtl_itemcode As String
        Dim posdtl_taxCode As String
        Dim doc_service_by As String
        Dim posdtl_completeDate As String
        Dim posdtl_itemcost As String
        Dim posdtl_reorderlevel As Integer
        Dim posdtl_addtolocker As Integer
        Dim posdtl_uuid As String
        Dim posdtl_goodsExchangeUUID As String
        Dim posdtl_serialuuid As String
        Dim posdtl_serialid As String
        Dim posdtl_itembalanceuuid As String
        Dim posdtl_itembalance_FIFO As String
        Dim posdtl_itemqty As Decimal
        Dim posdtl_locid As Integer
        Dim posdtl_uselater As Integer
        Dim posdtl_datecreation As String
        Dim posDiscountValue As String


        ' cmd2 is the caller's prepared detail insert, and its named parameters are overwritten on
        ' every call. cmd is used only as a carrier: each statement sets its CommandText and
        ' executePosDtlCommand copies it, so cmd's own Parameters collection is never filled here.
        cmd2 = sc_2nd
        cmd = sc_1st

        posdtl_price = dr.Item("price")
        posdtl_qty = dr.Item("qty")
        posdtl_itemcode = dr.Item("item")
        posDiscountValue = dr.Item("disc")
        ' A blank discount becomes "0" so the arithmetic below works and so the zero-discount test
        ' on the percentage column matches.
        If posDiscountValue = "" Then posDiscountValue = "0"
        posdtl_conUUID = dr.Item("optionuuid")
        posdtl_serialid = dr.Item("serial")
        posdtl_serialuuid = dr.Item("serialuuid")
        doc_service_by = dr.Item("servByid").ToString

        Dim itemTag As ixlavel.item_tag = dr("item_tag")


        ' A missing pos_setid becomes "" so the use-later condition near the end can compare it as
        ' a string against "1" and "2".
        Dim posdtl_pos_setid As String = If(itemTag.pos_setid Is Nothing, "", itemTag.pos_setid.ToString)

        Dim posdtl_tax_type As String = dr("tax_type").ToString
        ' The "%" is stripped first so Val reads the number, e.g. "6%" gives 6, stored as the
        ' string "6".
        Dim posdtl_tax_amount As String = Val(dr("tax").ToString.Replace("%", ""))
        If posdtl_tax_amount = "" Then posdtl_tax_amount = 0
        Dim posdtl_taxuuid As String = itemTag.pos_taxcodeuuid


        posdtl_completeDate = parseDateTime(dr("complete_date").ToString, "1949-01-01 00:00:01")


        posdtl_itemcost = itemTag.itemCost.ToString
        ' If the cost type is neither of the two handled here, the tag's itemCost is used
        ' unchanged as the unit cost.
        If itemTag.cost_type = "Percent Cost" Then
            'face the issue, before discount vs after discount will effect the calculation
            'ideally is by after discount
            'but now for one client, they need for OLD POS "Percent cost" is calculate-ed by before discount
            'now for NEW POS, as client already use to OLD pos, so need to follow the convention
            If WELSALIXAdmin3x.varPercentCostSalePriceBefDisc Then
                ' Example: price 100 with itemCost 40 gives 100 * 40 / 100 = 40, ignoring the
                ' discount.
                posdtl_itemcost = (Val(posdtl_price) * Val(itemTag.itemCost) / 100).ToString

            ElseIf WELSALIXAdmin3x.varPercentCostSalePriceAfterDisc Then
                ' The line discount is spread per unit before the percentage is applied. Example:
                ' price 100, qty 2, disc 20, itemCost 40 gives (100 - 20 / 2) * 40 / 100 = 36.
                posdtl_itemcost = ((Val(posdtl_price) - Val(posDiscountValue) / Val(posdtl_qty)) * Val(itemTag.itemCost) / 100).ToString

            Else
                ' With neither setting on, the percentage is taken from the tag's list price
                ' rather than the price on the line.
                posdtl_itemcost = (Val(itemTag.price) * Val(itemTag.itemCost) / 100).ToString
            End If

        ElseIf itemTag.cost_type = "Fix Profit" Then
            ' Fix Profit treats itemCost as the margin, e.g. price 100 with itemCost 30 gives a
            ' cost of 70.
            posdtl_itemcost = (Val(posdtl_price) - Val(itemTag.itemCost)).ToString

        End If

        posdtl_reorderlevel = itemTag.reorderlevel
        posdtl_addtolocker = itemTag.add_to_locker
        posdtl_goodsExchangeUUID = dr.Item("goodsexchangeuuid").ToString
        posdtl_itemqty = dr.Item("qty")

        posdtl_locid = 0

        ' On an update, the line keeps its stored creation date when that date parses to a year
        ' after 2010. Otherwise it takes the transaction date.
        Dim newDate As Date = transdate
        If isUpdate = True Then
            Dim oldDate As Date = parseDateTime(dr.Item("datecreation"), "1949-01-01 00:00:01")
            If oldDate.Year > 2010 Then
                newDate = oldDate
            End If
        End If

        posdtl_datecreation = newDate.ToString("yyyy-MM-dd HH:mm:ss")


        ' This writes back into the caller's row, clearing the percentage whenever the discount is
        ' zero.
        If posDiscountValue = "0" Then dr.Item("percentage") = 0


        ' @itemqty_pre carries the quantity before an edit. On an update it comes from
        ' oldposdetailuuiditemqty keyed by the line's posdetailuuid; otherwise it equals the
        ' current qty. Example: a line edited from 3 to 5 sends itemqty 5 and itemqty_pre 3.
        Dim posdtl_oldUnit As Decimal
        posdtl_oldUnit = dr.Item("qty")

        If isUpdate = True Then
            If oldposdetailuuiditemqty.ContainsKey(dr.Item("posdetailuuid")) Then
                posdtl_oldUnit = oldposdetailuuiditemqty(dr.Item("posdetailuuid"))
            End If
        End If

        ' Location id, element list, balance uuid, serial id and service charge are always sent as
        ' fixed values. The rest comes from the row, the session globals or the values computed
        ' above.
        cmd2.Parameters("@companyid").Value = CInt(WELSALIX3x.companyid)
        cmd2.Parameters("@locid").Value = posdtl_locid
        cmd2.Parameters("@locuuid").Value = WELSALIX3x.locuuid
        cmd2.Parameters("@posuuid").Value = posuuid
        cmd2.Parameters("@itemuuid").Value = dr.Item("itemuuid")
        cmd2.Parameters("@elementlist").Value = ""
        cmd2.Parameters("@price").Value = dr.Item("price")
        cmd2.Parameters("@itemqty").Value = posdtl_itemqty
        cmd2.Parameters("@transno").Value = receiptno
        cmd2.Parameters("@insertby").Value = CInt(WELSALIX3x.currentAdminID)
        cmd2.Parameters("@balanceuuid").Value = ""

        cmd2.Parameters("@remark").Value = dr.Item("remark")
        cmd2.Parameters("@serial_id").Value = 0
        cmd2.Parameters("@service_charge_enable").Value = ""
        cmd2.Parameters("@service_charge_by").Value = ""
        cmd2.Parameters("@service_charge").Value = 0
        cmd2.Parameters("@datecreation").Value = posdtl_datecreation
        cmd2.Parameters("@discount").Value = dr.Item("disc_ori_value")
        cmd2.Parameters("@parent_itemuuid").Value = dr.Item("parent_itemuuid").ToString
        cmd2.Parameters("@parent_dtluuid").Value = dr.Item("parent_dtluuid").ToString
        cmd2.Parameters("@posdetailuuid").Value = dr.Item("posdetailuuid")
        cmd2.Parameters("@itemcost").Value = posdtl_itemcost
        cmd2.Parameters("@unituuid").Value = dr.Item("unituuid")
        cmd2.Parameters("@chk").Value = dr.Item("chk")
        ' iorder serves as the line's sequence number within the receipt.
        cmd2.Parameters("@itemid_drink").Value = iorder
        cmd2.Parameters("@setid").Value = dr.Item("setid")
        cmd2.Parameters("@itemcode").Value = dr.Item("item")
        cmd2.Parameters("@sequence").Value = dr.Item("hide_from_receipt")
        cmd2.Parameters("@itemqty_pre").Value = posdtl_oldUnit

        ' Only child lines inherit the use-later flag, from the parent row's item tag. Top-level
        ' lines get 0.
        If dr_parent Is Nothing Then
            posdtl_uselater = 0
        Else
            posdtl_uselater = dr_parent("item_tag").uselater
        End If


        Dim balanceselected() As String
        ' A serial-controlled line may carry several serial/balance ids joined by "|~|". The loop
        ' below picks entry Floor(tmpCounter), so when each picked balance holds one unit, unit 0
        ' uses the first id, unit 1 the second, and so on.
        balanceselected = Split(posdtl_serialuuid, "|~|")

        posdtl_itembalanceuuid = ""
        posdtl_itembalance_FIFO = ""


        If dummy = False Then

            If itemTag.physicalcheck = 1 Then


                Dim ItemBatchMethod As String = inventory3x_cls.getItemBatchFifo(dr.Item("itemuuid"))

                Dim tmpCounter As Double = 0
                Dim posdtl_itembalance_batch As String = ""

                ' VB's And binds tighter than Or. The test therefore reads (method is neither
                ' "Ignore" nor blank) Or serial-controlled.
                If ItemBatchMethod <> "Ignore" And ItemBatchMethod <> "" Or itemTag.serial_ctrl = 1 Then


                    ' Each pass asks getBalanceuuid for one balance row and gets back its quantity
                    ' and vendor by reference. It then deducts the smaller of that quantity and
                    ' what is still needed. Example: qty 5 with balance A holding 3 and B holding
                    ' 10 deducts 3 from A (counter 3), then 2 from B (counter 5), and the loop
                    ' ends. A negative qty never enters the loop.
                    While tmpCounter < posdtl_itemqty

                        Dim posdtl_itembalanceQty As Double = 0
                        Dim posdtl_vendoruuid As String = ""


                        '----untuk setiap iteration akan select 1 balance stock
                        '----kalau did retreved balance left balance, then da deduct from tat balance left
                        '----after that when still not complete yet, then only proceed to takeout from other balance
                        '----this is to eliminate neg balance issue.
                        posdtl_itembalanceuuid = inventory3x_cls.getBalanceuuid(dr.Item("itemuuid"), posdtl_itembalanceQty, posdtl_vendoruuid, If(itemTag.serial_ctrl = 1, balanceselected(Math.Floor(tmpCounter)), ""))
                        Dim posdtl_itembalance_selected_server As String = If(itemTag.serial_ctrl = 1, balanceselected(Math.Floor(tmpCounter)), "")

                        Dim balance_to_reduce As Double = 0

                        ' No balance row found ends the deduction early, leaving the quantity only
                        ' partly taken from stock.
                        If posdtl_itembalanceuuid = "" Then Exit While


                        ' posdtl_qty is a string here and is converted implicitly to Double for
                        ' the subtraction.
                        Dim remaining_balacne As Double = posdtl_qty - tmpCounter
                        Dim minus_qty As Double = 0
                        If posdtl_itembalanceQty > 0 Then

                            minus_qty = posdtl_itembalanceQty - remaining_balacne
                            If minus_qty >= 0 Then

                                tmpCounter = tmpCounter + remaining_balacne
                                balance_to_reduce = remaining_balacne
                            Else

                                tmpCounter = tmpCounter + posdtl_itembalanceQty
                                balance_to_reduce = posdtl_itembalanceQty

                            End If


                            cmd.CommandText = "UPDATE inventoryitem_balance SET balance=balance+ (-1 * @p0), offline =2 WHERE balanceuuid=@p1;"

                            executePosDtlCommand(cmd, False, CDec(balance_to_reduce), posdtl_itembalanceuuid)

                        Else
                            ' A balance row with zero or negative quantity ends the loop at once.
                            ' The row is still recorded in the FIFO string, with 0 deducted.
                            tmpCounter = posdtl_itemqty
                        End If

                        ' Each FIFO entry is balanceuuid|deducted|balance quantity when
                        ' picked|vendor|selected serial. Entries are comma-separated and parsed
                        ' back field by field in the cut-stock loop below.
                        If posdtl_itembalance_FIFO = "" Then
                            '-- multiple balance device when this item has different batch (was cause by batch control changes)
                            posdtl_itembalance_FIFO = posdtl_itembalanceuuid & "|" & balance_to_reduce.ToString & "|" & posdtl_itembalanceQty & "|" & posdtl_vendoruuid & "|" & posdtl_itembalance_selected_server
                        Else
                            posdtl_itembalance_FIFO = posdtl_itembalance_FIFO & "," & posdtl_itembalanceuuid & "|" & balance_to_reduce.ToString & "|" & posdtl_itembalanceQty & "|" & posdtl_vendoruuid & "|" & posdtl_itembalance_selected_server
                        End If
                    End While


                    ' A negative quantity is a return. Unless the line is serial-controlled with a
                    ' serial given, the user picks the batch in frmBatchSelect, and the balance is
                    ' raised, e.g. qty -2 adds 2.
                    If posdtl_itemqty < 0 Then

                        Dim itemcost As String = ""
                        Dim itempriceuuid As String = ""

                        If itemTag.serial_ctrl = 1 And posdtl_serialuuid <> "" Then

                        Else
                            frmBatchSelect.itemuuid = dr.Item("itemuuid")
                            frmBatchSelect.ShowDialog()


                            posdtl_itembalanceuuid = frmBatchSelect.balanceuuid
                            cmd.CommandText = "UPDATE inventoryitem_balance SET balance=balance+ (-1 * @p0), offline =2 WHERE balanceuuid=@p1;"

                            executePosDtlCommand(cmd, False, posdtl_itemqty, posdtl_itembalanceuuid)

                            'get balance vendor uuid

                            cmd.CommandText = "select coalesce(vendoruuid, '') as vendoruuid from inventoryitem_balance where balanceuuid = @p0 and (offline is null or offline != '3');"
                            Try
                                ' The vendor lookup's result lands in itemcost and becomes the
                                ' vendor field of the entry. A failed lookup is swallowed and
                                ' leaves it blank.
                                itemcost = executePosDtlCommand(cmd, True, posdtl_itembalanceuuid)

                            Catch ex As Exception

                            End Try

                            If posdtl_itembalance_FIFO = "" Then

                                posdtl_itembalance_FIFO = posdtl_itembalanceuuid & "|" & CStr(posdtl_itemqty) & "|" & CStr(posdtl_itemqty) & "|" & itemcost & "|" & itempriceuuid

                            End If
                        End If
                    End If
                End If

                '-- below serve the purpose for cutstock-ing, above purpose is idk
                '-- MULTIPLE BALANCE TRANSACTION
                If posdtl_itembalance_FIFO <> "" Then

                    ' Each FIFO entry becomes one inventoryitem_transaction row. The quantity sign
                    ' is flipped, so sales post negative quantities and returns post positive
                    ' ones. The third field, a balance quantity rather than a price, goes into
                    ' currentqty.
                    Dim posdtl_itembalance_array() As String = Split(posdtl_itembalance_FIFO, ",")


                    For Each eachItemBalance As String In posdtl_itembalance_array

                        Dim posdtl_itembalance_arr() As String = Split(eachItemBalance, "|")
                        Dim loc As String = posdtl_itembalance_arr(0)
                        Dim qty As String = posdtl_itembalance_arr(1) * -1
                        Dim cost As String = posdtl_itembalance_arr(2)
                        Dim vendor As String = posdtl_itembalance_arr(3)
                        Dim selected_serial As String = posdtl_itembalance_arr(4)

                        Dim posdtl_transuuid As String = System.Guid.NewGuid.ToString


                        ' Positional mapping: @p11 to refuuid (posuuid), @p12 to refuuid1
                        ' (posdetailuuid), @p13 to refuuid2 (selected serial) and @p14 to
                        ' vendoruuid. refuuid3 and currency are written as empty strings.
                        cmd.CommandText = "Insert into inventoryitem_transaction (transactionuuid, customeruuid, locuuid, balanceuuid, itemuuid, priceuuid," &
                            " itemqty, currentqty, transactiondate, companyid, itemprice, description, currency, refuuid, refuuid1, refuuid2, refuuid3, vendoruuid, offline) " &
                            "values (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, 'POS', '', @p11, @p12, @p13, '', @p14, 1)"

                        executePosDtlCommand(cmd, False, posdtl_transuuid, customeruuid, WELSALIX3x.locuuid, loc, dr.Item("itemuuid"),
                            dr.Item("priceuuid"), qty, cost, transdate.ToString("yyyy-MM-dd HH:mm:ss"), WELSALIX3x.companyid, posdtl_price,
                            posuuid, dr.Item("posdetailuuid"), selected_serial, vendor)

                    Next

                End If


                ' The cache receives the negated quantity for this location, e.g. selling 5
                ' appends "-5". This runs for every physically checked, non-dummy line,
                ' batch-tracked or not.
                onHandCacheList = invItem_dll.appendOnHandCache(onHandCacheList, dr.Item("itemuuid"), (posdtl_itemqty * -1).ToString, WELSALIX3x.locuuid)
            End If

        End If

        If posdtl_itembalanceuuid <> "" Then

            ' A positive cost derived from the picked balance rows replaces the computed cost on
            ' the detail insert. The item_cost row written later still uses posdtl_itemcost.
            Dim item_cost_override As Double = getItemCostBalanceuuidList(posdtl_itembalance_FIFO, dr.Item("itemuuid"))
            If item_cost_override > 0 Then
                cmd2.Parameters("@itemcost").Value = item_cost_override
            End If

        End If

        ' If the insert throws for any reason, the line gets a fresh GUID in both the row and the
        ' parameter and is inserted once more. A second failure propagates. Later statements read
        ' the new id from dr.
        Try
            Dim cmd_result As Integer = cmd2.ExecuteNonQuery

        Catch ex As Exception
            'this error usually is because dup posdetailuuid was fired
            '                   30/6/2016 above note to indicate that posdetailuuid should not stay constant
            'as the idea of solving conflict of stock in dummy was reversed, POSDTLuuid is not retain but new UUID
            Dim posdtl_uuid_old As String = System.Guid.NewGuid.ToString
            dr.Item("posdetailuuid") = posdtl_uuid_old
            cmd2.Parameters("@posdetailuuid").Value = posdtl_uuid_old
            Dim cmd_result As Integer = cmd2.ExecuteNonQuery
        End Try

        posdtl_taxCode = "0"
        Dim posdtl_tax_enabled As Boolean = WELSALIXAdmin3x.varTaxEnabled


        If posdtl_tax_enabled = True Then

            If posdtl_tax_type = "Percentage" Or posdtl_tax_type = "Inclusive Percentage" Or posdtl_tax_type = "Inclusive Percent" Then
                posdtl_taxCode = posdtl_tax_amount & "%"
            Else
                posdtl_taxCode = posdtl_tax_amount.ToString
            End If

        End If


        ' Only the "Amount" tourism tax type yields a value, amount times quantity, e.g. 10 * 3 =
        ' 30. Any other type records 0.
        Dim posdtl_tourism_tax_total As Double = 0
        If itemTag.tourism_tax_enabled = 1 Then
            If itemTag.tourism_tax_enabled = 1 And itemTag.tourism_tax_amount > 0 Then
                'in WELSALIX pos, tourism tax was calculate-d under taxtype "Amount only"
                If itemTag.tourism_tax_type = "Amount" Then
                    posdtl_tourism_tax_total = itemTag.tourism_tax_amount * posdtl_qty
                End If
            End If
        End If

        ' The staff list is comma-separated, and only its first id goes into adminuuid. The full
        ' list is handed to saveDoc_Service_By.
        If doc_service_by <> "" Then
            Dim user_arr() As String = doc_service_by.Split(",")

            cmd.CommandText = "Insert into pos_detail_ext(companyid,posdtluuid,adminuuid,priceuuid,tax_type,tax_amount,tax_code,complete_date," &
                    "tourism_tax_type,tourism_tax_amount,tourism_tax_value) values (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10)"
            ' Parameters: tax_amount receives the numeric rate, tax_code receives the tax code
            ' uuid from the item tag, and the three tourism values are passed as strings.
            executePosDtlCommand(cmd, False, WELSALIX3x.companyid, dr.Item("posdetailuuid"), user_arr(0), dr.Item("priceuuid"), posdtl_tax_type, posdtl_tax_amount,
                    posdtl_taxuuid, posdtl_completeDate, itemTag.tourism_tax_type, CStr(itemTag.tourism_tax_amount), CStr(posdtl_tourism_tax_total))
            Dim posdtl_max_commission_value As Double = itemTag.max_commission

            If itemTag.max_commission_type = "Amount" Then
                ' An Amount cap is turned into a percentage of the net line value. Example: cap 5,
                ' price 50, qty 2, no discount gives 5 / 100 * 100 = 5. A net value of zero makes
                ' the division non-finite.
                posdtl_max_commission_value = Math.Round((itemTag.max_commission / ((dr.Item("price") * posdtl_itemqty) - dr.Item("disc_ori_value"))) * 100, 6, MidpointRounding.AwayFromZero)
            End If

            saveDoc_Service_By(dr.Item("posdetailuuid"), doc_service_by, itemTag.sales_agent_comm_entitle, agent_commissions_record, posdtl_max_commission_value, False)


        Else
            ' Without staff, adminuuid is written as a literal '', so every later placeholder
            ' shifts down by one compared with the branch above.
            cmd.CommandText = "Insert into pos_detail_ext(companyid,posdtluuid,adminuuid,priceuuid,tax_type,tax_amount,tax_code,complete_date," &
                    "tourism_tax_type,tourism_tax_amount,tourism_tax_value) values (@p0, @p1, '', @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9)"
            executePosDtlCommand(cmd, False, WELSALIX3x.companyid, dr.Item("posdetailuuid"), dr.Item("priceuuid"), posdtl_tax_type, posdtl_tax_amount,
                    posdtl_taxuuid, posdtl_completeDate, itemTag.tourism_tax_type, CStr(itemTag.tourism_tax_amount), CStr(posdtl_tourism_tax_total))
        End If

        posdtl_uuid = System.Guid.NewGuid.ToString
        ' Mapping: refuuid1 gets posuuid, refuuid2 gets posdetailuuid and ref gets the order
        ' number. cost_price is the Val of the computed cost, and datecreation uses the current
        ' clock rather than the transaction date.
        cmd.CommandText = "Insert into item_cost(item_cost_uuid, companyid, refuuid1, refuuid2, ref, itemuuid, cost_price, costtypeuuid," &
                " description, datecreation, created_by, offline) values (@p0, @p1, @p2, @p3, @p4, @p5, @p6, '', '', @p7, @p8, '1')"
        executePosDtlCommand(cmd, False, posdtl_uuid, WELSALIX3x.companyid, posuuid, dr.Item("posdetailuuid"), iorder.ToString, dr.Item("itemuuid"),
                CStr(Val(posdtl_itemcost)), Now.ToString("yyyy-MM-dd HH:mm:ss"), CStr(CInt(WELSALIX3x.currentAdminID)))

        '------------dummy_: skip counter for qty


        If dummy = False Then

            ' Both branches make identical calls, so the result depends only on
            ' isRecurrItem_for_this_priceuuid.
            If dr.Item("priceuuid") = itemTag.priceuuid Then

                If itemTag.isRecurrItem_for_this_priceuuid = 1 Then
                    If Not itemTag Is Nothing Then

                        'a default 1 qty bomb was fired in addMultiItem function in invclass
                        'so below routine will handle the qty by passing the exact qty.
                        inventory3x_cls.setRecurrItem("", dr.Item("itemuuid"), customeruuid, dr.Item("priceuuid"), posuuid, dr.Item("posdetailuuid"), itemTag.recurrence_startDate, itemTag.recurrence_stopdate, False, itemTag.qty, 1)
                    Else
                        ' Without a tag, the recurrence is registered from now to now with
                        ' quantity 1 and the flag True.
                        inventory3x_cls.setRecurrItem("", dr.Item("itemuuid"), customeruuid, dr.Item("priceuuid"), posuuid, dr.Item("posdetailuuid"), Now, Now, True, 1, 1)
                    End If

                End If
            Else
                If itemTag.isRecurrItem_for_this_priceuuid = 1 Then
                    If Not itemTag Is Nothing Then

                        'a default 1 qty bomb was fired in addMultiItem function in invclass
                        'so below routine will handle the qty by passing the exact qty.
                        inventory3x_cls.setRecurrItem("", dr.Item("itemuuid"), customeruuid, dr.Item("priceuuid"), posuuid, dr.Item("posdetailuuid"), itemTag.recurrence_startDate, itemTag.recurrence_stopdate, False, itemTag.qty, 1)

                    Else
                        inventory3x_cls.setRecurrItem("", dr.Item("itemuuid"), customeruuid, dr.Item("priceuuid"), posuuid, dr.Item("posdetailuuid"), Now, Now, True, 1, 1)
                    End If

                End If
            End If


            If itemTag.physicalcheck = 1 Then

                ' The reorder level and the sold quantity are passed so the on-hand check can
                ' raise its alert.
                inventory3x_cls.alertCheck_onhand(dr.Item("itemuuid"), posdtl_reorderlevel, True, posdtl_itemqty)
            End If

            'from pos, updates (red/blue/printer)
            'which one IDC

            If posdtl_addtolocker = 1 And customeruuid <> "" Then
                Dim lock_cls As New clsContactLocker3x(generalImgPath)


                Dim lock As New clsContactLocker3x.custLocker
                lock.customeruuid = customeruuid
                lock.itemuuid = dr.Item("itemuuid")
                lock.refuuid = posuuid
                lock.qty = posdtl_itemqty
                lock.date_start = Date.Now.ToString("yyyy-MM-dd HH:mm:00")


                lock.remark = ""

                Dim lockDayDefault As Integer = 0
                ' The expiry period in days comes from the item's entry in the dictionary, with a
                ' stored 0 taken as 365. An item with no entry gets 0 days, so it expires at the
                ' moment it is created. Example: 30 days on a sale at 10:15 expires 30 days later
                ' at 10:15.
                If pos_cls.dic_itemuuid_locker_days.ContainsKey(dr.Item("itemuuid")) Then
                    lockDayDefault = pos_cls.dic_itemuuid_locker_days(dr.Item("itemuuid"))
                    If lockDayDefault = 0 Then
                        lockDayDefault = 365
                    End If
                End If
                Dim lockExpiryTimeSpan As New TimeSpan(lockDayDefault, 0, 0, 0)
                Dim lockExpiryDate As DateTime = Date.Now.Add(lockExpiryTimeSpan)
                lock.date_expiry = lockExpiryDate.ToString("yyyy-MM-dd HH:mm:00")

                lock.insert_by = WELSALIX3x.currentAdminID
                lock.adminuuid = WELSALIX3x.currentAdminUUID
                lock.locker_no = ""
                lock.amount = CDec(posdtl_price * posdtl_qty - posDiscountValue)
                lock.imgPath = ""

                Dim proceedInsertion As Boolean = False

                ' On an update, checkItemInLocker is consulted, and the insert happens only when
                ' it returns False. New sales always insert.
                If isUpdate = True Then proceedInsertion = lock_cls.checkItemInLocker(lock)

                If proceedInsertion = False Then

                    Dim result As String = lock_cls.insertCustLocker(lock)


                End If

            End If

        End If

        ' The string price, quantity and discount convert implicitly. Example: 12.5 * 2 - 5 adds
        ' 20 to total.
        total = CDec(total + posdtl_price * posdtl_qty - posDiscountValue)

        If posdtl_conUUID <> "" Then
            saveDoc_Option(dr.Item("posdetailuuid"), posdtl_conUUID, dummy)
        End If


        If posdtl_goodsExchangeUUID <> "" Then
            saveDoc_goodsExchange(posuuid, dr.Item("posdetailuuid"), posdtl_goodsExchangeUUID, dummy)
        End If

        If Not dummy Then

            'serial validator
            Try
                ' Serial bookkeeping failures are swallowed so the rest of the line still saves.
                If posdtl_serialuuid <> "" Then inventory3x_cls.saveSerial_used(customeruuid, posdtl_serialuuid, dr.Item("posdetailuuid"))
            Catch ex As Exception

            End Try
        End If

        If WELSALIXAdmin3x.varPosCompulQtyNotZero Then
            If Val(posdtl_qty) = 0 Then
                posdtl_qty = "1"
            End If
        End If


        ' And binds tighter than Or. The condition reads: tag use-later, or parent use-later, or
        ' (set id "1" or "2" And the uselater argument is 1).
        If itemTag.uselater Or posdtl_uselater = 1 Or (posdtl_pos_setid = "1" Or posdtl_pos_setid = "2") And uselater = 1 Then

            'if use_later or in pos set then do as use later

            Dim posdtl_qty_counter As Double = Convert.ToDouble(posdtl_itemqty)

            ' One customer_item row is written per whole unit, plus one row for any fractional
            ' remainder. Example: 2.5 gives rows of 1, 1 and 0.5. Zero or negative quantities
            ' write none.
            While posdtl_qty_counter > 0

                Dim posdtl_qty_minus As Double = 1
                If posdtl_qty_counter > 0 And posdtl_qty_counter < 1 Then
                    posdtl_qty_minus = posdtl_qty_counter

                End If

                Dim posdtl_customeritemuuid As String = System.Guid.NewGuid.ToString
                Dim cmdText As String = "Insert into customer_item (custitemuuid, customeruuid, itemuuid, qty, refuuid, refno, used, companyid, offline) values (" &
                    "@p0, @p1, @p2, @p3, @p4, @p5, '0', @p6, 1)"

                cmd.CommandText = cmdText
                executePosDtlCommand(cmd, False, posdtl_customeritemuuid, customeruuid, dr.Item("itemuuid"), CStr(posdtl_qty_minus), posuuid, receiptno, WELSALIX3x.companyid)


                posdtl_qty_counter = posdtl_qty_counter - posdtl_qty_minus
            End While
        End If

        ' iorder is ByVal, so the incremented value reaches the caller only through the return
        ' value.
        iorder = iorder + 1

        If dr.Item("itemuuid") = pos_cls.dic_prepaid_item Then
            ' The negated price is accumulated, so a prepaid line priced -50 adds 50 to prepaid.
            ' Redemption lines work the same way into redeem.
            prepaid = prepaid + (posdtl_price * -1)
        End If
        If dr.Item("itemuuid") = pos_cls.dic_redemption_item Then
            redeem = redeem + (posdtl_price * -1)
        End If


        Return iorder


    End Function

    Private Shared Function executePosDtlCommand(ByVal cmd As SqlClient.SqlCommand, ByVal scalar As Boolean, ByVal ParamArray values() As Object) As Object
        Using safeCmd As New SqlClient.SqlCommand(cmd.CommandText, cmd.Connection, cmd.Transaction)
            safeCmd.CommandTimeout = cmd.CommandTimeout
            For index As Integer = 0 To values.Length - 1
                Dim value As Object = values(index)
                ' Nothing and DBNull are both sent as empty strings, so the statements built here
                ' store "" rather than NULL.
                If value Is Nothing OrElse IsDBNull(value) Then value = ""
                safeCmd.Parameters.AddWithValue("@p" & index, value)
            Next
            If scalar Then Return safeCmd.ExecuteScalar()
            Return safeCmd.ExecuteNonQuery()
        End Using
    End Function


End Class
