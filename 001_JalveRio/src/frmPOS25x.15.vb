' Handles edits in the point-of-sale grid gvPOS and a few helpers around it. A changed quantity is
' checked against permissions and the item's quantity-change rule, then the row, its set
' components and the item entry in pos_cls are repriced and stock-checked, with a serial prompt
' when needed. Price and amount edits are permission-checked and recomputed, and toggling "chk"
' recomputes the checked-row totals into the status labels. The handler relies on the form-level
' fields oriQty, oriDiscount, oldPrice, oldAmount, oldPercentage and oldTotalAmount holding the
' row's values from before the edit, and writes them back whenever a change is refused. The
' helpers number the row indicators, dispatch right-click menu choices, open frmItemInfo for the
' focused row, and show a reusable overlay message panel.
Imports DPFP.Capture
Imports DPFP

Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraEditors
Imports System.Text.RegularExpressions
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports JalveRio.welsalixItemGridLookup
Imports ixlavel

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

    ''' <summary>
    ''' Branches on the changed column's FieldName and always edits the focused row; e.RowHandle is
    ''' used only when handing the row to the serial dialog.
    ''' </summary>
    Private Sub gvPOS_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvPOS.CellValueChanged
        Dim rw As DataRow = gvPOS.GetDataRow(gvPOS.FocusedRowHandle)
        ' With no data row under focus there is nothing to validate, so the event is ignored.
        If rw Is Nothing Then
            Return
        End If
        If e.Column.FieldName = "qty" Then
            'item qty changed.
            If Val(rw("qty")) < 0 Then
                ' A negative quantity is kept only when varAllowNegativeQty is set. Even then, a
                ' user subject to perm_disable_negative_quantity must authenticate through
                ' frmPassword3x, or quantity and discount are put back.
                If WELSALIXAdmin3x.varAllowNegativeQty Then
                    If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_negative_quantity) Then
                        frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_negative_quantity
                        frmPassword3x.ShowDialog()
                    End If
                    ' Both operands are evaluated. Reverting happens only when the permission
                    ' applies and the password dialog did not authenticate.
                    If Not frmPassword3x.permission_authenticated And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_negative_quantity) Then
                        rw("qty") = oriQty
                        rw("disc") = oriDiscount
                        Exit Sub
                    End If
                Else
                    rw("qty") = oriQty
                    rw("disc") = oriDiscount
                    Exit Sub
                End If
            End If

            ' If checkQtyChangeble throws, canChangeQTY stays 0 and the edit takes the
            ' unrestricted branch. Code 3 blocks any change, 1 blocks decreases and 2 blocks
            ' increases.
            Dim canChangeQTY As Integer = 0
            Try
                canChangeQTY = pos_cls.checkQtyChangeble(rw("priceuuid"))
            Catch ex As Exception
            End Try

            If canChangeQTY = 3 Then
                Dim frmTopMsg2 As New frmTopMsgBox
                frmTopMsg2.showMsg("Quantity not changable.", True, "Ok", True, "", False, "", False, 1300, False, True)
                rw("qty") = oriQty
                rw("disc") = oriDiscount
            Else
                If canChangeQTY = 1 Then
                    ' With rule 1, oriQty 5 and a new quantity of 3, the row goes back to 5 and to
                    ' its original discount.
                    If Val(rw("qty")) < oriQty Then
                        Dim frmTopMsg2 As New frmTopMsgBox
                        frmTopMsg2.showMsg("Quantity decrease not allowed.", True, "Ok", True, "", False, "", False, 1300, False, True)
                        rw("qty") = oriQty
                        rw("disc") = oriDiscount
                    End If
                ElseIf canChangeQTY = 2 Then
                    If rw("qty") > oriQty Then
                        Dim frmTopMsg2 As New frmTopMsgBox
                        frmTopMsg2.showMsg("Quantity increase not allowed.", True, "Ok", True, "", False, "", False, 1300, False, True)
                        rw("qty") = oriQty
                        rw("disc") = oriDiscount
                    End If
                Else
                    'check stock
                    rw("amount") = rw("price") * rw("qty")
                    ' The row amount is set to price times quantity before calcAll, so the totals
                    ' include the new line value.
                    pos_cls.calcAll()
                    Dim prevQty As Double = oriQty
                    Dim newQty As Double = rw("qty")
                    Dim parentdtluuid As String = rw("posdetailuuid")
                    Dim k As Integer = 0
                    ' k counts rows in step with the loop, so ElementAtOrDefault(k) is the same
                    ' row as rwSet. Each component whose parent_dtluuid matches this line is
                    ' scaled by newQty/prevQty; for example, prev 2 and new 6 turn a component qty
                    ' of 3 into 9.
                    For Each rwSet As DataRow In POStblSet.Rows
                        If rwSet("parent_dtluuid") = parentdtluuid Then
                            POStblSet.AsEnumerable.ElementAtOrDefault(k)("qty") = (newQty / prevQty) * (rwSet("qty"))
                        End If
                        k += 1
                    Next

                    Dim itemuuid As String = rw("itemuuid")
                    Dim pos_setid As String = rw("setid")
                    Dim price As Double = rw("price")

                    ' setid 1 marks a set sub-item and 3 a combine-set item. A sub-item is refused
                    ' here, although the amount, totals and component quantities above have
                    ' already been updated.
                    Dim isSetSubItem As Boolean = pos_setid = 1
                    Dim isCombineSetItem As Boolean = pos_setid = 3
                    Dim combinePriceFound As Boolean = False

                    If isCombineSetItem Then
                        prevQty = oriQty
                        newQty = rw("qty")
                        combinePriceFound = True
                    ElseIf isSetSubItem Then
                        MsgBox("Sub item of set are unable make change.")

                        Exit Sub
                    End If

                    Dim f As frmPOS25x = getPOSfrm()
                    Dim item_tag_ = CType(rw("item_tag"), item_tag)
                    ' The stock check runs only when the quantity really differs, and it receives
                    ' both the new and the original quantity.
                    If rw("qty") <> oriQty Then
                        If (pos_cls.physicalcheckstock(itemuuid, item_tag_.physicalcheck, f.itemArr2, f.tempitemArr, _
                            f.k, rw("qty"), oriQty)) Then
                            Dim item_tag_include_oldprice As Boolean = False
                            item_tag_include_oldprice = inventory3x_cls.isOldPriceFormatExist(itemuuid)
                            Dim oldPrice As Double = 0
                            ' For combine-set and plain (setid "0") items, the option price is
                            ' removed before the item is re-added and restored afterwards with
                            ' addOptionPrice_tbl(-1). These two calls bracket
                            ' addItemByMfgCode_tbl.
                            If isCombineSetItem Or pos_setid = "0" Then
                                pos_cls.subtractOptionPrice_tbl()
                            End If

                            ' The current grid price is carried over only when the item uses the
                            ' old-price format; otherwise 0 is passed.
                            If item_tag_include_oldprice Then ' item_tag includes field oldprice
                                oldPrice = rw("price")
                            End If

                            Dim priceuuid As String = rw("priceuuid")
                            ' Re-adds the item to POStbl with the new quantity under the row's
                            ' existing priceuuid.
                            pos_cls.addItemByMfgCode_tbl(POStbl, "", itemuuid, "", rw("qty"), If(oldPrice <> 0, oldPrice, 0), "", isSetSubItem, False, combinePriceFound, False, isCombineSetItem, _
                                                         False, "", "", True, priceuuid, True, False, 0)
                            If isCombineSetItem Or pos_setid = "0" Then
                                pos_cls.addOptionPrice_tbl(-1)
                            End If
                        Else
                            ' The stock check failed, so the quantity is restored and the amount
                            ' is rebuilt with the original discount percent. For example, price
                            ' 10, qty 2 and disc_ori_percent 10 give 18, formatted with
                            ' setDecimal.
                            rw("qty") = oriQty
                            rw("amount") = (Val(rw("price")) * Val(rw("qty")) * (1 - Val(rw("disc_ori_percent")) / 100)).ToString(WELSALIXAdmin3x.setDecimal)
                        End If
                    End If
                End If
                ' A quantity equal to oriQty, including one restored above, gets its original
                ' discount back. A real change on a serial-controlled item (serial_ctrl 1) opens
                ' the serial dialog.
                If rw("qty") = oriQty Then
                    rw("disc") = oriDiscount
                Else
                    'serial
                    Dim item As item_tag = rw("item_tag")
                    If item.serial_ctrl = 1 Then
                        Dim serialcontrol As String = rw("serialuuid")

                        frmSerial3x.itemuuid = rw("itemuuid")
                        frmSerial3x.serialUUID = serialcontrol

                        ' The column handles and row handle tell frmSerial3x which serial and
                        ' serialuuid cells to write back.
                        frmSerial3x.currentCellcol = gvPOS.Columns("serial").ColumnHandle
                        frmSerial3x.currentCellrow = e.RowHandle
                        frmSerial3x.current_uuidCellcol = gvPOS.Columns("serialuuid").ColumnHandle
                        frmSerial3x.current_uuidCellrow = e.RowHandle
                        ' The dialog is aligned with the POS form's left edge, 200 pixels from the
                        ' top of the screen.
                        frmSerial3x.Location = New System.Drawing.Point(getPOSfrm.Location.X, 200)
                        frmSerial3x.ShowDialog()
                    End If
                End If
            End If
        ElseIf e.Column.FieldName = "disc" Or e.Column.FieldName = "percentage" Then
        ElseIf e.Column.FieldName = "price" Or e.Column.FieldName = "amount" Then
            ' The item-level price-change flag is checked first. If it refuses, price, disc,
            ' amount and both percentage columns are restored; oldPercentage feeds both percentage
            ' fields.
            If Not WELSALIX3x.getItemChangePricePermisssion(rw("itemuuid"), rw("priceuuid")) Then
                Dim frmTopMsg2 As New frmTopMsgBox
                frmTopMsg2.showMsg("This item doesn't allow price change.", True, "Ok", True, "", False, "", False, 1300, False, True)
                rw("price") = oldPrice
                rw("disc") = oldAmount
                rw("percentage") = oldPercentage
                rw("disc_ori_percent") = oldPercentage
                rw("amount") = oldTotalAmount
            Else
                ' Only users lacking perm_Perform_Price_Change are prompted. The edit stands if
                ' either the permission or the password check succeeds.
                If Not WELSALIX3x.getPermission(WELSALIX3x.perm_Perform_Price_Change) Then
                    frmPassword3x.permission_to_verify = WELSALIX3x.perm_Perform_Price_Change
                    frmPassword3x.ShowDialog()
                End If

                If Not frmPassword3x.permission_authenticated And Not WELSALIX3x.getPermission(WELSALIX3x.perm_Perform_Price_Change) Then
                    Dim frmTopMsg2 As New frmTopMsgBox
                    frmTopMsg2.showMsg("You do not have permission to change price.", True, "Ok", True, "", False, "", False, 1300, False, True)
                    rw("price") = oldPrice
                    rw("disc") = oldAmount
                    rw("percentage") = oldPercentage
                    rw("disc_ori_percent") = oldPercentage
                    rw("amount") = oldTotalAmount
                Else
                    ' A price edit recomputes amount as price times qty. An amount edit derives
                    ' the unit price as amount/qty, formatted with setDecimal and parsed back by
                    ' Val; for example, amount 25 with qty 2 gives 12.5.
                    If e.Column.FieldName = "price" Then
                        rw("amount") = rw("price") * rw("qty")
                    ElseIf e.Column.FieldName = "amount" Then
                        rw("price") = Val((Val(rw("amount") / rw("qty"))).ToString(WELSALIXAdmin3x.setDecimal))
                    End If
                    pos_cls.calcAll()
                End If
            End If
        ElseIf e.Column.FieldName = "chk" Then
            ' Ticking or unticking a row recomputes the totals over the checked rows only.
            Dim tax As New clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)


            ' Unticking stores the 1900 placeholder date. Ticking stamps the current time only
            ' when the stored date is before 2010, so a real completion date is kept.
            If rw("chk") = False Then
                rw("complete_date") = "1900-01-01 00:00:00"
            Else
                Dim tmpDate As Date
                tmpDate = rw("complete_date")
                If tmpDate.Year < 2010 Then
                    rw("complete_date") = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
                End If
            End If
            Dim totalAmount As Decimal = 0
            Dim chx_totalQty As Decimal = 0
            Dim chx_totalDisc As Decimal = 0
            ' The VB upper bound makes the array RowCount+1 long. Only checked rows fill slots, in
            ' order, and the remaining slots keep default values.
            Dim item_details(gvPOS.RowCount) As clsTax.itemdetail
            Dim itemdetail_idx As Integer = 0
            Dim CheckedSubitem As Boolean = False

            For idx As Integer = 0 To gvPOS.RowCount - 1
                Dim rowx As DataRow = gvPOS.GetDataRow(idx)

                If rowx("chk") = True Then

                    chx_totalQty = Val(chx_totalQty) + rowx("qty")
                    Dim itemPrice As Double = rowx("price")
                    ' The unit price is net of the row's discount percent; price 20 at 25% gives
                    ' 15. The discount_percentage field receives disc_ori_value.
                    item_details(itemdetail_idx).unitPrice = itemPrice - (itemPrice * Val(rowx("disc_ori_percent")) / 100)
                    item_details(itemdetail_idx).qty = rowx("qty")
                    item_details(itemdetail_idx).discount_percentage = Val(rowx("disc_ori_value"))
                    ' Tax details are attached only when the tax text, with "%" stripped, is
                    ' positive.
                    If Val(rowx("tax").ToString.Replace("%", "")) > 0 Then
                        Dim tax_str As String = tax.getTaxChargeString(rowx("tax_type"), rowx("tax"))
                        item_details(itemdetail_idx).tax = tax_str
                        item_details(itemdetail_idx).tax_type = rowx("tax_type")
                    End If
                    chx_totalDisc += Val(rowx("disc_ori_value"))
                    itemdetail_idx += 1
                    If rowx("parent_itemuuid").ToString() <> "" Then ' sub item of this comboitem
                        CheckedSubitem = True
                    End If
                Else
                    If rowx("parent_itemuuid").ToString <> "" Then
                        ' this is a subitem but not checked
                        CheckedSubitem = False
                    End If
                End If
                If rowx("parent_itemuuid").ToString = "" And CheckedSubitem = True Then

                ElseIf rowx("parent_itemuuid").ToString = "" And CheckedSubitem = False Then
                    ' this is not comboitem
                End If
            Next

            Dim srvcCharge As String = "", totalAmt As Double

            Dim srvc_percentage As String = posReceipt.srvcPct

            Dim destinated_servicecharge_percent As Decimal = Val(posReceipt.srvcPct.Replace("%", ""))

            ' The service charge kind comes from posReceipt.srvcPct: text with "%" is a
            ' percentage, a positive plain number is an amount, anything else means none. For
            ' example, "10%" gives Percentage with value 10.
            If srvc_percentage.Contains("%") Then
                srvcCharge = "Percentage"
            ElseIf (Val(srvc_percentage) > 0) Then
                srvcCharge = "Amount"
            Else
                srvcCharge = ""
            End If
            ' The custom tax stays "0", so totalAfterDisc equals totalAmt.
            Dim custom_tax_amt As String = "0"
            totalAmt = tax.getTotalItem(item_details)
            Dim totalAfterDisc As Double = totalAmt - Val(custom_tax_amt)

            Dim totaltaxvalue As Double
            Dim ServicecgValue As String = ""
            Dim servicechargevalue As Double

            Dim str As String = tax.getServiceChargeString(srvcCharge, destinated_servicecharge_percent.ToString) '0.1(Amount)    10%(%)    0.1% or 10% or anything
            ' srvc_add receives the discounted total, ServicecgValue and the charge string.
            ' ServicecgValue is then passed on to both tax totals.
            servicechargevalue = srvc_add(totalAfterDisc, ServicecgValue, str)

            totaltaxvalue = tax.getTotalValueIncludingTaxed(item_details, totalAmt, Val(custom_tax_amt), Val(ServicecgValue))
            Dim taxedValue As Double = tax.getTotalValueTaxed(item_details, totalAmt, Val(custom_tax_amt), Val(ServicecgValue), WELSALIXAdmin3x.varTaxAmount)

            ' The grand total adds the value including tax to the taxed value and rounds the sum
            ' with roundup to a 0.05 step.
            totalAmount = CDec(roundup(Val(totaltaxvalue + taxedValue), 0.05))

            ' The item-total label adds the discount back; a total of 95.00 with discounts of 5
            ' shows 100.00.
            getPOSfrm.tsLblItemTtl.Text = (totalAmount + chx_totalDisc).ToString("0.00")
            getPOSfrm.tsLblTtl.Text = roundup(totalAmount, 0.05).ToString("0.00")
            getPOSfrm.tsLblTtlQty.Text = chx_totalQty.ToString("0.00")
            getPOSfrm.tsLblDiscount.Text = chx_totalDisc.ToString("0.00")
        End If
    End Sub

    Private Sub gvPOS_CustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvPOS.CustomDrawRowIndicator
        ' Shows 1-based row numbers. Negative handles, which are not data rows, keep their default
        ' text.
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1)
        End If
    End Sub

    ''' <summary>
    ''' Each menu item's Tag text names the action. Focus returns to the code entry box afterwards,
    ''' whatever the choice.
    ''' </summary>
    Private Sub rightclick_menu(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim selection As String = sender.tag.ToString()
        If selection = "Item Info" Then
            pos_btnItemInfoClick()
        ElseIf selection = "Delete" Then
            btnDel3.PerformClick()
        End If
        txtMfgCode2.Focus()
    End Sub

    ''' <summary>
    ''' Builds an item_tag from the focused grid row and opens frmItemInfo with it; nothing happens
    ''' on an empty grid.
    ''' </summary>
    Sub pos_btnItemInfoClick()
        If gvPOS.RowCount > 0 Then
            Try
                Dim focused_row As Integer = gvPOS.FocusedRowHandle
                Dim frwH_ As DataRow = gvPOS.GetFocusedDataRow
                If focused_row >= 0 Then
                    Dim itemuuid As String = frwH_("itemuuid")
                    Dim selectitem As item_tag = frwH_("item_tag")
                    ' An item_tag without itemuuid is loaded fresh through invItem_dll.getItemTag.
                    If selectitem.itemuuid = Nothing Then

                        selectitem = invItem_dll.getItemTag(itemuuid, False, "", False, "")

                    End If
                    ' For recurring-priced items, the payment type name is read from the database.
                    ' When several rows match, the last one read wins.
                    If selectitem.isRecurrItem_for_this_priceuuid = 1 Then
                        Dim cmdPayType As SqlClient.SqlCommand = getCmd()
                        cmdPayType.Connection.Open()
                        ' Type ids that are null, empty, '11' or '0' are excluded. Missing
                        ' company, item or price ids are sent as empty strings.
                        cmdPayType.CommandText = "Select P.payment_type_id, P.itemuuid, P.priceuuid, T.name, s.initiate_actuuid, s.expired_actuuid,s.membercat_uuid,P.pay_alert " & _
                                                "From itemprice P " & _
                                                "Left Join payment_type T On P.payment_type_id = T.payment_type_id " & _
                                                "Left Join schedule_pay_date s On P.priceuuid = s.priceuuid And P.payment_type_id = s.payment_type_id " & _
                                                "WHERE P.companyid = @companyid " & _
                                                "AND P.itemuuid  = @itemuuid " & _
                                                "AND P.priceuuid = @priceuuid " & _
                                                "AND P.payment_type_id IS NOT NULL  " & _
                                                "AND (P.payment_type_id != '' or NOT P.payment_type_id is null ) AND P.payment_type_id != '11' AND P.payment_type_id != '0'"
                        cmdPayType.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                        cmdPayType.Parameters.AddWithValue("@itemuuid", If(selectitem.itemuuid, ""))
                        cmdPayType.Parameters.AddWithValue("@priceuuid", If(selectitem.priceuuid, ""))
                        Dim dtr As SqlClient.SqlDataReader = cmdPayType.ExecuteReader
                        Dim payment_type_id As String
                        Dim payment_type_name As String
                        While dtr.Read
                            payment_type_id = dtr("payment_type_id").ToString
                            payment_type_name = dtr("name").ToString
                            selectitem.recurrence_payment_type = payment_type_name
                        End While

                        dtr.Close()
                        cmdPayType.Connection.Close()
                    End If
                    ' The tag is overwritten with the row's current values, so the dialog reflects
                    ' edits made in the grid.
                    selectitem.pos_customeruuid = leContacts.EditValue
                    selectitem.pos_loadedrow = frwH_("loadedrow").ToString
                    selectitem.pos_itemcode = frwH_("item")
                    selectitem.pos_itemDesc = frwH_("itemDesc")
                    selectitem.price = frwH_("price")
                    selectitem.qty = frwH_("qty")
                    selectitem.pos_amount = frwH_("amount")
                    selectitem.itemuuid = frwH_("itemuuid")
                    selectitem.pos_Disc = frwH_("Disc")
                    selectitem.pos_Disc_percent = frwH_("percentage")
                    selectitem.locuuid = frwH_("locuuid").ToString
                    selectitem.unituuid = frwH_("unituuid").ToString
                    selectitem.pos_remark = frwH_("Remark").ToString
                    selectitem.pos_option = frwH_("Option").ToString
                    selectitem.pos_optionuuid = frwH_("optionuuid").ToString
                    selectitem.pos_serial = frwH_("serial").ToString
                    selectitem.pos_serialuuid = frwH_("serialuuid").ToString
                    selectitem.pos_tax = frwH_("tax")
                    selectitem.pos_chk = frwH_("chk")
                    selectitem.pos_serv_by = frwH_("Serv")
                    selectitem.pos_servbyid = frwH_("ServByid")
                    selectitem.pos_setid = frwH_("setid")
                    selectitem.priceuuid = frwH_("priceuuid").ToString
                    selectitem.unitname = frwH_("unit").ToString
                    selectitem.pos_datecreation = frwH_("datecreation")
                    selectitem.itemCost = frwH_("cost")
                    selectitem.tax_type = frwH_("tax_type").ToString
                    selectitem.tax_enabled = frwH_("tax_enabled")
                    selectitem.pos_categoryuuid = frwH_("categoryuuid").ToString
                    selectitem.pos_detailuuid = frwH_("posdetailuuid").ToString
                    selectitem.pos_tax_code = frwH_("tax_code").ToString
                    selectitem.pos_taxcodeuuid = frwH_("taxcodeuuid").ToString
                    selectitem.pos_complete_date = frwH_("complete_date")
                    ' The dialog gets the focused row handle as its index and is populated before
                    ' it is shown modally.
                    frmItemInfo.itemTag = selectitem
                    frmItemInfo.selectedItemIdx = focused_row
                    frmItemInfo.populateItem()
                    frmItemInfo.ShowDialog()
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The overlay's OK button empties the text, hides the panel and returns focus to code entry.
    ''' </summary>
    Private Sub btnokOverlay_click(ByRef rtb As RichTextBox)
        Dim fnd() As Control
        fnd = Me.Controls.Find("overMsg", True)
        If fnd.Count > 0 Then
            rtb.Text = ""
            fnd(0).Visible = False
            txtMfgCode2.Focus()
        End If

    End Sub

    ''' <summary>
    ''' The first call builds the overlay group box inside p_receiptInfo. Later calls find it and
    ''' its text box by name anywhere in the form and reuse them.
    ''' </summary>
    Sub showOverlayMessage(ByVal textToDisplay As String, ByVal clear As Boolean, ByVal show As Boolean)

        Dim grpBox As GroupBox
        Dim rtb As RichTextBox
        Dim btnok As Button
        Dim fnd() As Control
        fnd = Me.Controls.Find("overMsg", True)
        If fnd.Count > 0 Then
            grpBox = CType(fnd(0), GroupBox)
            fnd = Me.Controls.Find("rtb", True)
            rtb = CType(fnd(0), RichTextBox)
        Else
            grpBox = New GroupBox With {.Name = "overMsg", .Width = 420, .Height = 150, .Text = "", .Visible = False, .Location = New Point(50, 50)}

            rtb = New RichTextBox With {.Name = "rtb", .Width = 400, .Height = 90, .Location = New Point(10, 10)}

            btnok = New Button With {.Name = "btnOk", .Text = "OK", .Location = New Point(rtb.Location.X, rtb.Location.Y + rtb.Height + 10)}
            ' The lambda captures this rtb, so the OK handler clears the same box that was created
            ' with it.
            AddHandler btnok.Click, Sub() btnokOverlay_click(rtb)

            grpBox.Controls.Add(rtb)
            grpBox.Controls.Add(btnok)
            p_receiptInfo.Controls.Add(grpBox)
        End If


        ' With clear set the text is replaced; otherwise the new message is placed above the
        ' earlier ones.
        If clear Then
            rtb.Text = textToDisplay
        Else
            rtb.Text = textToDisplay & vbCrLf & rtb.Text
        End If
        grpBox.Visible = show
        grpBox.BringToFront()

        ' DoEvents lets the overlay paint even when the caller continues busy work on the UI
        ' thread.
        Application.DoEvents()
    End Sub
End Class
