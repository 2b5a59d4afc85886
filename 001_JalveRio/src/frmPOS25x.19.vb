' Handles cell clicks on the POS line-item grid, sending each clicked column to its own editing
' dialog or inline toggle and then checking what the dialog wrote back. The dialogs get row and
' column handles through public fields and edit the grid row themselves. After each ShowDialog the
' handler rereads the row, compares it with values captured beforehand, and restores them when a
' limit or cost check fails, calling pos_cls.calcAll to refresh totals. Finally the clicked row is
' refocused and its price or amount is sent to the customer pole displays.
Imports JalveRio.modGlobals
Imports ixlavel

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A right click ends the handler at once, so only other buttons start an edit.
    ''' </summary>
    Public Sub gvPOS_RowCellClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles gvPOS.RowCellClick
        If e.Button = MouseButtons.Right Then
            Exit Sub
        End If

        ' Every branch below reads and writes this focused row, while the dialogs are given
        ' e.RowHandle and e.Column handles to locate the cell they update.
        Dim datarow As DataRow = gvPOS.GetFocusedDataRow()
        Dim thevalue As Double
        ' objTax is used only by the checkbox branch to rebuild totals, with its decimal setting
        ' taken from varDecimalAllowed.
        Dim objTax As New clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)

        'check footer service charge
        If WELSALIXAdmin3x.varFooterServiceCharge And datarow.Item("item") = "Service Charges" Then
            ' When the footer owns a charge, clicks on that charge's row are swallowed so it
            ' cannot be edited like an item.
            Exit Sub
        End If

        If WELSALIXAdmin3x.varFooterDeliveryCharge And datarow.Item("item") = "Delivery Charges" Then
            Exit Sub
        End If

        ' The two permission checks are exclusive: perm_disable_modify_order blocks edits to
        ' marked rows outright, and only when it is not set does perm_disable_modify_ordered_item
        ' allow an override through the password dialog. RowCount > 0 skips both on an empty grid.
        If (WELSALIX3x.getPermission(WELSALIX3x.perm_disable_modify_order)) And gvPOS.RowCount > 0 Then
            'implement different validation
            If datarow.Item("loadedrow") IsNot DBNull.Value Then
                ' Only a "*" in loadedrow triggers the block; DBNull or any other value leaves the
                ' row editable.
                If datarow.Item("loadedrow") = "*" Then 'loaded row from current sales not from order, so have no access to edit current transaction
                    MsgBox("You do not have permission to edit orders that have been placed")
                    Exit Sub
                End If
            End If
        ElseIf WELSALIX3x.getPermission(WELSALIX3x.perm_disable_modify_ordered_item) And gvPOS.RowCount > 0 Then
            'disabled editing of current order list but without order yet received.
            If Not datarow.Item("loadedrow") Is DBNull.Value Then
                If datarow.Item("loadedrow") = "*" Then
                    ' frmPassword3x is told which permission to verify before it is shown, and
                    ' permission_authenticated is read afterwards to decide whether to continue.
                    frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_modify_ordered_item
                    frmPassword3x.ShowDialog()
                    If Not frmPassword3x.permission_authenticated Then
                        MsgBox("You do not have permission to edit orders that have been placed")
                        Exit Sub
                    End If
                End If
            End If
        End If

        Dim description As String = ""
        Dim qty As Double = 0
        Dim amount As Double = 0

        'either priceuuid, qty or amount has changed
        Dim price As Double = 0
        ' If any of these cells fails conversion, for example a DBNull price, the handler ends
        ' without doing anything. description receives the itemuuid, not the item text, and is
        ' passed as such to later lookups.
        Try
            price = datarow.Item("price")
            description = datarow.Item("itemuuid")
            qty = datarow.Item("qty")
            amount = datarow.Item("amount")
        Catch ex As Exception
            Exit Sub
        End Try

        Dim itemuuid As String = ""

        ''remove service charge when click on other record
        If (WELSALIXAdmin3x.varFooterServiceCharge) And (e.Column.Name = "coldisc" Or e.Column.Name = "colpercentage" Or e.Column.Name = "colprice" Or e.Column.Name = "colamount") Then
            ' The service-charge line is looked up by its item code and removed before discount or
            ' price edits. It is added back at the end of the handler only when the lookup found
            ' it.
            itemuuid = inventory3x_cls.getItemUUIDviaItemCode("Service Charges")
            If itemuuid = "" Then
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "No service charges item found, please create one.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Dim result As Boolean = pos_cls.removeItemFromPOSByitemuuid(itemuuid)
            End If
        End If

        ' Clicking the item column changes nothing here but still runs the refocus and display
        ' updates below.
        If e.Column.Name = "colitem" Then

        ElseIf e.Column.Name = "coldisc" Or e.Column.Name = "colpercentage" Then
            Dim amt As Double = 0

            ' Original discount value, percentage and amount are captured before any dialog so a
            ' refused or rejected discount can be rolled back.
            Dim ori_disc = datarow.Item("disc_ori_value")
            Dim ori_perc = datarow.Item("disc_ori_percent")
            Dim ori_amt = datarow.Item("amount")

            ' An empty percentage is turned into "0" so Val and the formatting below yield zero.
            If ori_perc.ToString = "" Then
                ori_perc = "0"
            End If

            ' Clearing disc and percentage lets the code after the discount dialog tell whether
            ' the dialog wrote a value: if disc is still DBNull afterwards, the originals are put
            ' back.
            datarow.Item("disc") = DBNull.Value
            datarow.Item("percentage") = DBNull.Value
            ' Users without the discount permission get a password prompt; the test below lets
            ' them through if either their own permission or the prompt succeeds.
            If (Not WELSALIX3x.getPermission(WELSALIX3x.perm_Perform_Discount)) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_Perform_Discount
                frmPassword3x.ShowDialog()
            End If

            If (Not frmPassword3x.permission_authenticated) And (Not WELSALIX3x.getPermission(WELSALIX3x.perm_Perform_Discount)) Then
                MsgBox("You do not have permission to perform discount.", MsgBoxStyle.OkOnly, "")
                datarow.Item("disc_ori_percent") = ori_perc.ToString
                datarow.Item("disc_ori_value") = ori_disc.ToString
                ' On refusal the cleared cells are refilled from the captured originals, formatted
                ' with setDecimal.
                datarow.Item("disc") = Val(ori_disc).ToString(WELSALIXAdmin3x.setDecimal)
                datarow.Item("percentage") = Val(ori_perc).ToString(WELSALIXAdmin3x.setDecimal)
            Else
                ' frmDiscount3x writes the new discount into the grid at these handles and exposes
                ' the limits it used in max_allowed_disc and max_allowed_disc_auth.
                frmDiscount3x.currentCellcol = e.Column.ColumnHandle
                frmDiscount3x.currentCellrow = e.RowHandle
                frmDiscount3x.Location = New Point(getPOSfrm.Location.X, 200)
                frmDiscount3x.ShowDialog()

                Dim max_disc_allow As Decimal = frmDiscount3x.max_allowed_disc
                Dim max_disc_allow_auth As Decimal = frmDiscount3x.max_allowed_disc_auth

                If datarow.Item("disc") Is DBNull.Value Then
                    datarow.Item("disc_ori_percent") = Val(ori_perc)
                    datarow.Item("disc_ori_value") = Val(ori_disc)
                    datarow.Item("disc") = Val(ori_disc)
                    datarow.Item("percentage") = Val(ori_perc)
                ElseIf Val(datarow.Item("percentage")) > Convert.ToDouble(max_disc_allow) Then
                    If max_disc_allow_auth = 0 Then
                        frmPassword3x.ShowDialog()
                        If Not frmPassword3x.permission_authenticated Then
                        Else
                            max_disc_allow_auth = pos_cls.getAdminMaxAllowedGiveDisc(WELSALIX3x.getAdminUUID(WELSALIX3x.getAdminIDFromAdminUsercode(frmPassword3x.verified_admin)))
                        End If
                    End If
                    ' If no admin was verified, max_disc_allow_auth stays 0, so any percentage
                    ' above zero is rolled back here.
                    If Val(datarow.Item("percentage")) > Convert.ToDouble(max_disc_allow_auth) Then
                        MsgBox("Authenticated admin is not allowed to give discount of more than " & max_disc_allow_auth & "%")
                        datarow.Item("disc_ori_percent") = ori_perc
                        datarow.Item("disc_ori_value") = ori_disc
                        datarow.Item("disc") = Val(ori_disc)
                        datarow.Item("percentage") = Val(ori_perc)
                        datarow.Item("amount") = ori_amt
                    ElseIf max_disc_allow_auth < max_disc_allow Then
                        MsgBox("You are not allowed to give discount of more than " & max_disc_allow & "%")
                        datarow.Item("disc_ori_percent") = ori_perc
                        datarow.Item("disc_ori_value") = ori_disc
                        datarow.Item("disc") = Val(ori_disc)
                        datarow.Item("percentage") = Val(ori_perc)
                        datarow.Item("amount") = ori_amt
                    End If
                End If

                amt = Val(datarow.Item("amount"))

                ' The effective unit price is amount divided by qty, for example amount 45 over
                ' qty 3 gives 15, checked against cost for this itemuuid.
                Dim alertprice As Integer = pos_cls.checkAlertPriceLessThanCost(description, amt / qty)
                ' A result of 1 restores every captured original and calls calcAll so totals match
                ' the restored row.
                If alertprice = 1 Then
                    datarow.Item("disc_ori_percent") = ori_perc.ToString
                    datarow.Item("disc_ori_value") = ori_disc.ToString
                    datarow.Item("disc") = ori_disc
                    datarow.Item("percentage") = ori_perc
                    datarow.Item("amount") = ori_amt
                    pos_cls.calcAll()
                End If
            End If

        ElseIf e.Column.Name = "colqty" Then

            ' The code reads checkQtyChangeble's result this way: 3 blocks any change, 1 forbids
            ' decreases, 2 forbids increases, and other values allow any change. A lookup failure
            ' leaves it 0.
            Dim qtyChangeble As Integer = 0
            Try
                qtyChangeble = pos_cls.checkQtyChangeble(datarow.Item("priceuuid"))
            Catch ex As Exception

            End Try

            ' frmChangePrice3x serves both quantity and price edits, so its captions, handles,
            ' item and enabled state are set each time before it is shown.
            frmChangePrice3x.currentCellcol = e.Column.ColumnHandle
            frmChangePrice3x.currentCellrow = e.RowHandle
            frmChangePrice3x.Location = New Point(getPOSfrm.Location.X, 200)

            frmChangePrice3x.Text = "Quantity"
            frmChangePrice3x.gbochange.Text = "Quantity"
            frmChangePrice3x.currentItemuuid = datarow.Item("itemuuid")

            frmChangePrice3x.gbochange.Enabled = True

            If qtyChangeble = 3 Then
                MsgBox("Quantity not changable.")
                ' With the group box disabled the dialog still opens, but nothing in the change
                ' group can be used.
                frmChangePrice3x.gbochange.Enabled = False
                frmChangePrice3x.ShowDialog()
            Else

                ' Quantity and discount are captured together and both are written back when a
                ' change breaks the rule.
                Dim ori_qty As Decimal
                Dim ori_disc As Decimal
                ori_qty = datarow.Item("qty")
                ori_disc = datarow.Item("disc") '** get back disc if qty change not allow

                ' oriQty hands the starting quantity to the dialog.
                frmChangePrice3x.oriQty = ori_qty
                frmChangePrice3x.ShowDialog()

                ' Example: with rule 1 and ori_qty 5, entering 3 is rejected and the row goes back
                ' to 5, while entering 7 is kept.
                If qtyChangeble = 1 Then
                    If Val(datarow.Item("qty")) < Convert.ToDouble(ori_qty) Then
                        MsgBox("Quantity decrease not allowed.")
                        datarow.Item("qty") = ori_qty
                        datarow.Item("disc") = ori_disc
                        pos_cls.calcAll()
                    End If
                ElseIf qtyChangeble = 2 Then
                    If datarow.Item("qty") > ori_qty Then
                        MsgBox("Quantity increase not allowed.")
                        datarow.Item("qty") = ori_qty
                        datarow.Item("disc") = ori_disc
                        pos_cls.calcAll()
                    End If
                End If


                Try
                    ' Only when the quantity really changed and item_tag has serial_ctrl = 1 does
                    ' the serial dialog open straight away. A missing item_tag or serialuuid makes
                    ' the cast throw, and the empty Catch skips this step.
                    If datarow.Item("qty") = ori_qty Then
                    Else
                        Dim mytag As item_tag
                        mytag = datarow.Item("item_tag")
                        If mytag.serial_ctrl = 1 Then 'save serial uuid immediately
                            Dim serialuuid As String = datarow.Item("serialuuid")
                            frmSerial3x.itemuuid = description
                            frmSerial3x.serialUUID = serialuuid
                            frmSerial3x.currentCellcol = gvPOS.Columns("serial").ColumnHandle
                            frmSerial3x.currentCellrow = e.RowHandle
                            frmSerial3x.current_uuidCellcol = gvPOS.Columns("serialuuid").ColumnHandle
                            frmSerial3x.current_uuidCellrow = e.RowHandle
                            frmSerial3x.Location = New Point(getPOSfrm.Location.X, 200)
                            frmSerial3x.ShowDialog()
                        End If
                    End If
                Catch ex As Exception

                End Try

            End If

        ElseIf e.Column.Name = "colremark" Then
            ' The remark dialog writes to the remark column handle rather than the clicked one,
            ' and is seeded with the row's current item name and remark.
            frmRemark.currentCellcol = gvPOS.Columns("remark").ColumnHandle
            frmRemark.currentCellrow = e.RowHandle
            frmRemark.lblItemName.Text = datarow.Item("item")
            frmRemark.txtRemark.Text = datarow.Item("remark")
            frmRemark.Location = New Point(getPOSfrm.Location.X, 200)
            frmRemark.ShowDialog()
        ElseIf e.Column.Name = "coloption" Then
            ' item_tag supplies the per-item options limit passed to the dialog as optionsLimit.
            Dim tags As item_tag
            tags = datarow.Item("item_tag")
            frmOption3x.currentCellcol = e.Column.ColumnHandle
            frmOption3x.currentCellrow = e.RowHandle
            frmOption3x.optionuuid_Cellcol = gvPOS.Columns("optionuuid").ColumnHandle
            frmOption3x.optionuuid_Cellrow = e.RowHandle
            frmOption3x.selectMode = True
            frmOption3x.optionsLimit = tags.options_limit '--added 27/9/16
            Dim optionItemuuid As String = datarow.Item("itemuuid")
            frmOption3x.lblItemName.Text = datarow.Item("item")
            frmOption3x.currentOptionUUID = datarow.Item("optionuuid")
            frmOption3x.currentItemUUID = optionItemuuid
            frmOption3x.isSet = False
            frmOption3x.currentDatarow = datarow
            ' optionuuid holds selected options joined by "|~|". Wrapping it in quotes and
            ' replacing each separator with "','" gives a quoted list for loadOption, so a|~|b
            ' becomes 'a','b'.
            Dim stringtobase As String = datarow.Item("optionuuid")
            stringtobase = "'" & stringtobase & "'"
            stringtobase = Replace(stringtobase, "|~|", "','")
            frmOption3x.loadOption(optionItemuuid, stringtobase, "")
            ' loadSelectedOption receives the raw joined string, while loadOption above receives
            ' the quoted list.
            frmOption3x.loadSelectedOption(datarow.Item("optionuuid"))
            frmOption3x.ShowDialog()
        ElseIf e.Column.Name = "colserial" Then
            ' Only serial-controlled items open the serial dialog; description holds the itemuuid
            ' here.
            If inventory3x_cls.isSerialControl(description) Then
                Dim serialuuid As String = datarow.Item("serialuuid")
                frmSerial3x.itemuuid = description
                frmSerial3x.serialUUID = serialuuid
                frmSerial3x.currentCellcol = e.Column.ColumnHandle
                frmSerial3x.currentCellrow = e.RowHandle
                frmSerial3x.current_uuidCellcol = gvPOS.Columns("serialuuid").ColumnHandle
                frmSerial3x.current_uuidCellrow = e.RowHandle
                frmSerial3x.Location = New Point(getPOSfrm.Location.X, 200)
                frmSerial3x.ShowDialog()
            End If
        ElseIf e.Column.Name = "colgoodsexchange" Then
            'changed to goods exchange
            frmGoodsExhange.currentCellcol = e.Column.ColumnHandle
            frmGoodsExhange.currentCellrow = e.RowHandle
            ' The dialog writes the selection to the goodsexchangeuuid column, and
            ' loadSelectedPosDetail receives the raw stored value.
            frmGoodsExhange.optionuuid_Cellcol = gvPOS.Columns("goodsexchangeuuid").ColumnHandle
            frmGoodsExhange.optionuuid_Cellrow = e.RowHandle
            frmGoodsExhange.selectMode = True
            Dim exchangeItemuuid As String = datarow.Item("itemuuid")
            frmGoodsExhange.lblItemName.Text = datarow.Item("item")
            frmGoodsExhange.currentOptionUUID = datarow.Item("goodsexchangeuuid")
            frmGoodsExhange.currentItemUUID = exchangeItemuuid
            Dim stringtobase As String = datarow.Item("goodsexchangeuuid")
            stringtobase = "'" & stringtobase & "'"
            stringtobase = Replace(stringtobase, "~~", "','")
            frmGoodsExhange.loadSelectedPosDetail(datarow.Item("goodsexchangeuuid"))
            frmGoodsExhange.ShowDialog()
        ElseIf e.Column.Name = "colprice" Or e.Column.Name = "colamount" Then
            ' Price, discount, percentage and amount are saved first so a below-cost result can be
            ' rolled back after the dialog.
            Dim tmp_price = datarow.Item("price")
            Dim tmp_disc = datarow.Item("disc")
            Dim tmp_perc = datarow.Item("percentage").ToString
            Dim tmp_amt = datarow.Item("amount")

            If (Not WELSALIX3x.getPermission(WELSALIX3x.perm_Perform_Price_Change)) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_Perform_Price_Change
                frmPassword3x.ShowDialog()
            End If

            If (Not frmPassword3x.permission_authenticated) And (Not WELSALIX3x.getPermission(WELSALIX3x.perm_Perform_Price_Change)) Then
                MsgBox("You do not have permission to change price.", MsgBoxStyle.OkOnly, "")
            Else
                ' Besides the user permission, each item and price entry can itself forbid price
                ' changes.
                If Not WELSALIX3x.getItemChangePricePermisssion(datarow.Item("itemuuid"), datarow.Item("priceuuid")) Then
                    MsgBox("This item doesn't allow price change.", MsgBoxStyle.OkOnly, "")
                Else
                    ' currentClickedcol tells the dialog whether price or amount was clicked,
                    ' while the target cell is always the price column. It is set back to 0 once
                    ' the dialog closes.
                    frmChangePrice3x.currentClickedcol = e.Column.ColumnHandle
                    frmChangePrice3x.currentCellcol = gvPOS.Columns("price").ColumnHandle
                    frmChangePrice3x.currentCellrow = e.RowHandle
                    frmChangePrice3x.Location = New Point(getPOSfrm.Location.X, 200)

                    frmChangePrice3x.gbochange.Text = "Price Change"
                    frmChangePrice3x.Text = "Price"
                    frmChangePrice3x.currentItemuuid = datarow.Item("itemuuid")
                    frmChangePrice3x.ShowDialog()
                    frmChangePrice3x.currentClickedcol = 0

                    thevalue = datarow.Item("price")
                    amount = datarow.Item("amount")

                    ' This check uses the unit price directly, unlike the discount branch, which
                    ' divides amount by qty.
                    Dim alertprice As Integer = pos_cls.checkAlertPriceLessThanCost(description, thevalue)
                    If alertprice = 1 Then
                        datarow.Item("price") = tmp_price
                        datarow.Item("disc") = tmp_disc
                        datarow.Item("percentage") = tmp_perc
                        datarow.Item("disc_ori_percent") = tmp_perc
                        datarow.Item("amount") = tmp_amt
                        pos_cls.calcAll()
                    End If

                End If
            End If

        ElseIf e.Column.Name = "colchk" Then
            ' Unchecking writes a fixed sentinel completion date. Checking stamps the current time
            ' only when the stored year is below the threshold, so a completion time already
            ' present is kept.
            If (datarow.Item("chk") = True) Then
                datarow.Item("chk") = False
                datarow.Item("complete_date") = "1900-01-01 00:00:00"
            Else
                datarow.Item("chk") = True
                Dim cmpdate As Date = datarow.Item("complete_date")
                If cmpdate.Year < 2010 Then
                    datarow.Item("complete_date") = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
                End If

            End If

            'merge from footer
            Dim sumTotal As Decimal = 0
            Dim sumTotal1 As Decimal = 0
            Dim ttlItemPriceDisc As Decimal = 0

            Dim i As Integer

            ' A VB array bound is the upper index, so the array has RowCount + 1 slots; only the
            ' first arrObjTax_idx entries are filled.
            Dim arrObjTax(gvPOS.RowCount) As clsTax.itemdetail
            Dim arrObjTax_idx As Integer = 0
            ' The flag records whether the last row with a parent_itemuuid was checked. Rows
            ' without a parent are then set to match it.
            Dim is_set_chil_till_no_parent As Boolean = False

            For i = 0 To gvPOS.RowCount - 1
                'total item qty
                If datarow.Item("chk") = True Then
                    sumTotal = Val(sumTotal) + datarow.Item("qty")

                    Dim ori_value As Double
                    ori_value = datarow.Item("price")

                    ' The unit price is net of disc_ori_percent, so price 20 with 10 percent gives
                    ' 20 - 20*10/100 = 18.
                    arrObjTax(arrObjTax_idx).unitPrice = ori_value - ori_value * Val(datarow.Item("disc_ori_percent")) / 100
                    arrObjTax(arrObjTax_idx).qty = datarow.Item("qty")
                    arrObjTax(arrObjTax_idx).discount_percentage = Val(datarow.Item("disc_ori_percent"))

                    ' Tax is attached only when the tax cell, with % removed, is positive;
                    ' otherwise the entry keeps empty tax fields.
                    If Val(datarow.Item("tax").ToString.Replace("%", "")) > 0 Then
                        Dim taxstring As String
                        taxstring = objTax.getTaxChargeString(datarow.Item("tax_type"), datarow.Item("tax"))
                        arrObjTax(arrObjTax_idx).tax = taxstring
                        arrObjTax(arrObjTax_idx).tax_type = datarow.Item("tax_type")
                    End If

                    ttlItemPriceDisc = ttlItemPriceDisc + Val(datarow.Item("disc_ori_value"))

                    arrObjTax_idx = arrObjTax_idx + 1

                    If datarow.Item("parent_itemuuid").ToString <> "" Then
                        is_set_chil_till_no_parent = True
                    End If

                Else
                    If datarow.Item("parent_itemuuid").ToString <> "" Then
                        is_set_chil_till_no_parent = False
                    End If
                End If
                If (datarow.Item("parent_itemuuid").ToString = "") And (is_set_chil_till_no_parent = True) Then
                    datarow.Item("chk") = True
                ElseIf (datarow.Item("parent_itemuuid").ToString = "") And (is_set_chil_till_no_parent = False) Then
                    datarow.Item("chk") = False
                End If
            Next

            ' srvcPct decides the service-charge mode: text containing % means Percentage, a plain
            ' positive number means Amount, and anything else means none. So "10%" gives
            ' Percentage with SrvcAmt 10.
            Dim SrvcUN As String = ""
            Dim SrvcPct As String = posReceipt.srvcPct
            Dim SrvcAmt As Decimal = Val(posReceipt.srvcPct.Replace("%", ""))

            If SrvcPct.Contains("%") Then
                SrvcUN = "Percentage"
            ElseIf Val(SrvcPct) > 0 Then
                SrvcUN = "Amount"
            Else
                SrvcUN = ""
            End If
            Dim dblTtlTemp As Double
            'items subtotal
            Dim ttlItem As Double = 0

            ' No bill-level discount is applied in this recalculation, so sdiscVal stays "0" in
            ' every total below.
            Dim sdiscVal As String = "0"

            ttlItem = CDbl(objTax.getTotalItem(arrObjTax))
            dblTtlTemp = ttlItem - Val(sdiscVal)

            Dim UNexist As String = ""
            Dim addSrvc As String = objTax.getServiceChargeString(SrvcUN, SrvcAmt.ToString)
            ' The service-charge string and subtotal go to srvc_add, and UNexist is passed through
            ' Val to both tax totals as the service value.
            Dim dblSrvcAmt As Double = srvc_add(dblTtlTemp, UNexist, addSrvc)

            Dim total As Double = objTax.getTotalValueIncludingTaxed(arrObjTax, ttlItem, _
                                                                Val(sdiscVal), Val(UNexist))
            Dim totalTaxed As Double = objTax.getTotalValueTaxed(arrObjTax, ttlItem, _
                                                                 Val(sdiscVal), Val(UNexist), _
                                                                 WELSALIXAdmin3x.varTaxAmount)

            Dim dblGT As Decimal
            ' The grand total is the untaxed total plus the tax amount, rounded by roundup with a
            ' 0.05 step. The total label applies the same step again.
            dblGT = roundup(Val(total + totalTaxed), 0.05)

            Dim ttlItemAfterDisc As Decimal = 0
            ttlItemAfterDisc = dblGT

            sumTotal1 = ttlItemAfterDisc

            ' The item-total label adds the summed line discount values back onto the grand total.
            ' Quantity and discount labels use two decimals.
            getPOSfrm.tsLblItemTtl.Text = (sumTotal1 + ttlItemPriceDisc).ToString("0.00")
            getPOSfrm.tsLblTtl.Text = roundup(sumTotal1, 0.05).ToString("0.00")
            getPOSfrm.tsLblTtlQty.Text = sumTotal.ToString("0.00")
            getPOSfrm.tsLblDiscount.Text = ttlItemPriceDisc.ToString("0.00")

        ElseIf e.Column.Name = "colserv" Then
            ' frmServiceBy3x is told which row and column to write, which item it concerns, and
            ' that it was opened from the POS grid.
            frmServiceBy3x.Location = New Point(getPOSfrm.Location.X, 200)
            frmServiceBy3x.currentSrvcUNrow = e.RowHandle
            frmServiceBy3x.currentSrvcUNcol = e.Column.ColumnHandle
            frmServiceBy3x.currentSrvcIDrow = e.RowHandle
            frmServiceBy3x.sel_itemuuid = description
            frmServiceBy3x.source = frmServiceBy3x.fromFrom.pos
            frmServiceBy3x.ShowDialog()
        ElseIf e.Column.Name = "colhide_from_receipt" Then
            ' Each click flips hide_from_receipt between True and False.
            If (datarow.Item("hide_from_receipt") = True) Then
                datarow.Item("hide_from_receipt") = False
            Else
                datarow.Item("hide_from_receipt") = True
            End If
        End If

        ' Only when the service-charge item was found above is it re-added here, after calcAll
        ' refreshes totals, through addItemByMfgCode_tbl with that itemuuid.
        If (WELSALIXAdmin3x.varFooterServiceCharge) And (itemuuid <> "") And (e.Column.Name = "coldisc" Or e.Column.Name = "colpercentage" Or e.Column.Name = "colprice" Or e.Column.Name = "colamount") Then
            pos_cls.calcAll()
            pos_cls.addItemByMfgCode_tbl(POStbl, "", _
                             itemuuid, "", "", "", "", _
                             False, False, False, False, False, False, "", "", False, "", False, True, 0)
        End If

        ' Reselecting and refocusing e.RowHandle keeps the clicked row current after dialogs or
        ' recalculation; any failure here is ignored.
        Try
            gvPOS.SelectRows(e.RowHandle, e.RowHandle)
            gvPOS.FocusedRowHandle = e.RowHandle
        Catch ex As Exception

        End Try

        ' Display 1 shows either item name and value or, in roundup mode, the line value and
        ' posReceipt.roundUp. varSt1ShowDiscPrice chooses amount over unit price.
        If WELSALIXAdmin3x.varEnableStandDisplay Then
            Dim strAmt As String = 0
            If WELSALIXAdmin3x.varSt1ShowDiscPrice Then strAmt = Val(datarow.Item("amount")).ToString("0.00") Else strAmt = Val(datarow.Item("price")).ToString("0.00")
            If WELSALIXAdmin3x.varStandDisplay1Display = "roundup" Then
                pos_cls.sendToDisplay1(WELSALIXAdmin3x.varCurrency & " " & strAmt, WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00"))
            Else
                pos_cls.sendToDisplay1(gvPOS.GetFocusedDataRow().Item("item"), WELSALIXAdmin3x.varCurrency & " " & strAmt)
            End If
        End If

        ' The second display rereads the focused row and is driven only while its serial port is
        ' open. Each update clears the display and writes two lines, with the layout chosen by
        ' varStandDisplay1Display.
        Dim datarowCheck As DataRow = gvPOS.GetFocusedDataRow()
        If SerialPortDisplay2.IsOpen Then
            Dim strAmt As String = 0

            If WELSALIXAdmin3x.varSt2ShowDiscPrice Then strAmt = Val(datarowCheck.Item("amount")).ToString("0.00") Else strAmt = Val(datarowCheck.Item("price")).ToString("0.00")
            If WELSALIXAdmin3x.varStandDisplay1Display = "roundup" Then
                pos_cls.clearStandDisplay2(SerialPortDisplay2)
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & strAmt))
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00")))
            Else
                pos_cls.clearStandDisplay2(SerialPortDisplay2)
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(datarow.Item("item")))
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(WELSALIXAdmin3x.varCurrency & " " & strAmt))
            End If
        End If

    End Sub

End Class
