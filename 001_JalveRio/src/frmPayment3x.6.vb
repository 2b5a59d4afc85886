' Handles the loyalty-redemption, allowance, room-service and offline-coupon parts of the payment
' form. Redemption and the two account-style payments change the shared frmPOS25x receipt and POS
' table, then set a payment type code through getPOSfrm(). Allowance and room-service payments go
' on to pos_btnExactClick, show frmTransInfo3x and close this form. frmPayment_Shown fills the
' combos, focuses a default payment type with the recursive scanChildNodes search, and rebuilds
' the voucher grids from scratch. btnSetting_Click runs frmPayment_Shown again after settings
' change, which also empties any vouchers already entered in those grids.
Imports ixlavel

Partial Public Class frmPayment3x
    Inherits System.Windows.Forms.Form



#Region "Redeem"

    ''' <summary>
    ''' Converts the typed amount into a negative-priced redemption line on the POS table. The
    ''' ElseIf chain is ordered, so only the first failed check shows its message and nothing is
    ''' added. A line is added only when every check passes and the redemption item resolves to a
    ''' tag.
    ''' </summary>
    Private Sub processUseRedeem()

        ' Val returns 0 for empty or non-numeric text, so a blank balance box also stops here. The
        ' string "0" is converted to the number 0 for the comparison.
        If Val(txtBalance.Text) = "0" Then

            MsgBox("Balance is zero or no customer selected", MsgBoxStyle.OkOnly)

        ElseIf Val(txtAmount.Text) > Val(txtBalance.Text) Then
            ' The amount is clamped to the balance, but the method still returns, so the user must
            ' run the redemption again with the corrected value.
            MsgBox("Amount must be fewer than balance", MsgBoxStyle.OkOnly)
            txtAmount.Text = txtBalance.Text
        ElseIf (Val(txtAmount.Text) / WELSALIXAdmin3x.varRedeemRatio < frmPOS25x.posReceipt.grandTotal Or Val(txtBalance.Text) / WELSALIXAdmin3x.varRedeemRatio < frmPOS25x.posReceipt.grandTotal) And
               Not WELSALIXAdmin3x.varPartialRedemption Then
            ' Points convert to money by dividing by varRedeemRatio. With a ratio of 10 and a
            ' grandTotal of 80, an amount of 500 is worth 50. That is short of the total, so
            ' unless varPartialRedemption is on it is refused. A balance worth less than the total
            ' is refused the same way, because the two tests are joined by Or.
            MsgBox("Not enough to redeem item", MsgBoxStyle.OkOnly)
        ElseIf Not pos_cls.checkItemRedeemable(frmPOS25x.POStbl) Then
            MsgBox("One or more of your items selected cannot be redeemed", MsgBoxStyle.OkOnly)
        ElseIf WELSALIX3x.getConfigPara("REDEMPTION_ITEM") = "" Then
            MsgBox("Redemption settings have not been setup, please setup first", MsgBoxStyle.OkOnly)
            ' After the warning, the settings dialog opens and the method ends without redeeming,
            ' even if the setting is filled in there.
            frmAffiliateSettings3x.ShowDialog()
        Else
            Dim custoomeruuid = contact_dll.selectContactbyname_returnuuid(cboContacts.Text)
            ' Copies the selected customer onto the POS form before the line is added, because
            ' additemtopos_tbl below reads frmPOS25x.leContacts.EditValue.
            getPOSfrm().leContacts.EditValue = cboContacts.SelectedValue

            ' Partial case: the redeemed value is below the receipt's roundUp, so the line is
            ' worth only the points. Otherwise the Else branch prices the line to cancel the whole
            ' receipt, whatever amount was typed.
            If Val(txtAmount.Text) / WELSALIXAdmin3x.varRedeemRatio < frmPOS25x.posReceipt.roundUp Then
                Dim itemuuid As String
                Dim itemprice As String
                Dim qty As String
                Dim unit As String
                Dim pkg As String
                Dim itemtax As Double

                Dim uom As String
                Dim itemcode As String
                Dim tax_code As String

                ' An amount of 500 with a ratio of 10 gives the string "-50.00", always formatted
                ' to two decimals.
                itemprice = (-1 * Val(txtAmount.Text) / WELSALIXAdmin3x.varRedeemRatio).ToString("0.00")
                pkg = ""

                itemuuid = pos_cls.dic_redemption_item
                unit = voucher3x_cls.getUnituuid(itemuuid)
                itemcode = voucher3x_cls.getItemcode(itemuuid)

                getPOSfrm().frmPaymentSelectedPaymentType = "5"

                Dim itemTag = invItem_dll.getItemTag(itemuuid, False, "", False, "")
                ' If no tag resolves for the configured item, a modal notice is shown with its
                ' auto-off timer disabled, so it waits for OK. The method then exits before the
                ' POS table is touched.
                If itemTag.itemuuid Is Nothing Then
                    Dim fTopMsgBox = New frmTopMsgBox
                    fTopMsgBox.Label1.Visible = True
                    fTopMsgBox.Timer_autooff.Interval = 1500
                    fTopMsgBox.Timer_autooff.Enabled = False
                    fTopMsgBox.Label1.Text = "Your redemption item is missing, please reset it."
                    fTopMsgBox.Button1.Visible = True
                    fTopMsgBox.Button1.Text = "OK"
                    fTopMsgBox.Button1.Select()
                    fTopMsgBox.ShowDialog()
                    Exit Sub

                End If

                ' Any earlier redemption line for the same item is removed first, so redeeming
                ' again replaces the line instead of stacking discounts.
                pos_cls.removeItemFromPOSByitemuuid(itemuuid)
                frmPOS25x.additemtopos_tbl(frmPOS25x.POStbl, frmPOS25x.leContacts.EditValue, itemuuid, itemprice, itemcode, WELSALIX3x.locuuid, unit, pkg, itemTag, "", "", 1.0, 0.0, 0.0, "", False, False, True, False, True, False, "", "", "", "", False)

            Else
                Dim itemuuid As String
                Dim itemprice As String
                Dim qty As String
                Dim unit As String
                Dim pkg As String
                Dim itemtax As Decimal
                Dim taxInclusive As Boolean

                Dim uom As String
                Dim itemcode As String
                Dim tax_code As String

                itemuuid = pos_cls.dic_redemption_item
                ' tax_code starts empty and taxInclusive False, and both are passed to getItemTax
                ' before tax_code is tested below.
                itemprice = "0"
                tax_code = ""
                taxInclusive = False
                itemtax = inventory3x_cls.getItemTax(itemuuid, tax_code, taxInclusive)
                ' With tax charging on and a non-inclusive tax code, the line also cancels the
                ' tax. For grandTotal 100, extraDisc 10 and tax 6, the price is "-96.00"; without
                ' that option it is "-90.00".
                If WELSALIXAdmin3x.varRedeemChargeTax And Not tax_code.Contains("Inclusive") Then
                    itemprice = (-1 * (frmPOS25x.posReceipt.grandTotal - frmPOS25x.posReceipt.extraDisc + frmPOS25x.posReceipt.tax)).ToString("0.00")
                Else
                    itemprice = (-1 * (frmPOS25x.posReceipt.grandTotal - frmPOS25x.posReceipt.extraDisc)).ToString("0.00")
                End If

                pkg = ""
                unit = voucher3x_cls.getUnituuid(itemuuid)
                itemcode = voucher3x_cls.getItemcode(itemuuid)

                getPOSfrm().frmPaymentSelectedPaymentType = "5"

                Dim itemTag = invItem_dll.getItemTag(itemuuid, False, "", False, "")
                If itemTag.itemuuid Is Nothing Then
                    Dim fTopMsgBox = New frmTopMsgBox
                    fTopMsgBox.Label1.Visible = True
                    fTopMsgBox.Timer_autooff.Interval = 1500
                    fTopMsgBox.Timer_autooff.Enabled = False
                    fTopMsgBox.Label1.Text = "Your redemption item is missing, please reset it."
                    fTopMsgBox.Button1.Visible = True
                    fTopMsgBox.Button1.Text = "OK"
                    fTopMsgBox.Button1.Select()
                    fTopMsgBox.ShowDialog()
                    Exit Sub

                End If

                pos_cls.removeItemFromPOSByitemuuid(itemuuid)
                frmPOS25x.additemtopos_tbl(frmPOS25x.POStbl, frmPOS25x.leContacts.EditValue, itemuuid, itemprice, itemcode, WELSALIX3x.locuuid, unit, pkg, itemTag, "", "", 1.0, 0.0, 0.0, "", False, False, True, False, True, False, "", "", "", "", False)

            End If
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Returns the itemuuid from the first row the database yields among items with a positive
    ''' standard_price; the query has no ordering. If there are no rows, ExecuteScalar returns
    ''' Nothing rather than the COALESCE empty string.
    ''' </summary>
    Private Function getPrepaidItem() As String
        Dim itemuuid As String
        Dim cmd = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(itemuuid,'') from inventoryitem Where standard_price > 0;"
        itemuuid = cmd.ExecuteScalar
        cmd.Connection.Close()

        Return itemuuid
    End Function

    ''' <summary>
    ''' Hides payment-type tree nodes listed in pos_payment_type_hide with hide = '1' whose offline
    ''' flag is not '3' or is null. Only top-level nodes and their direct children are examined;
    ''' deeper levels are not visited.
    ''' </summary>
    Private Function hidePaymentType()

        Dim sql = "Select b.payment_type_id, coalesce(p.payment_type, '') as payment_type from pos_payment_type_hide b left join pos_payment_type p " &
            "on b.payment_type_id = p.payment_type_id where (b.offline != '3' or b.offline is null) and hide = '1' order by p.payment_type"
        Dim adp = getAdp(sql)
        Dim dtb As New DataTable
        adp.Fill(dtb)

        For Each dr As DataRow In dtb.Rows
            For Each node As DevExpress.XtraTreeList.Nodes.TreeListNode In treePaymentType.Nodes
                ' check stays True only while every child seen so far is invisible, including
                ' children hidden on earlier rows. i counts the children.
                Dim check = True
                Dim i = 0
                For Each childnode As DevExpress.XtraTreeList.Nodes.TreeListNode In node.Nodes
                    Dim childnode_text = childnode.GetDisplayText("PaymentType")
                    If childnode_text = dr("payment_type") Then
                        childnode.Visible = False
                    End If
                    If childnode.Visible = True Then
                        check = False
                    End If
                    i = i + 1
                Next
                Dim node_text = node.GetDisplayText("PaymentType")
                ' A parent is hidden if its own name matches, or if it has children and all of
                ' them are now hidden. For example, a parent with two children, one hidden earlier
                ' and one matched now, ends with i = 2 and check True, so it is hidden.
                If node_text = dr("payment_type") Or (i > 0 And check) Then
                    node.Visible = False
                End If
            Next
        Next


    End Function
    ''' <summary>
    ''' Runs when the form first appears and again from btnSetting_Click, so everything here must
    ''' tolerate repeated runs. Combos are refilled and grids rebuilt each time.
    ''' </summary>
    Private Sub frmPayment_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        populateCCTypeCbo()
        populateCCBankCbo()
        populateRoomCbo()
        populateOtherPaymentTypes()

        ' A new Isms instance replaces any previous one on each run, picking up current admin
        ' settings.
        ismscls = New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)

        ' populatingContact is True only while the customer list is bound and its selection
        ' cleared.
        populatingContact = True
        Dim dtb As New DataTable
        Dim sql = ""
        sql = "Select c.comname,c.customeruuid From customer c order by comname"

        Dim adp = getAdp(sql)
        adp.Fill(dtb)

        cboContactList.DataSource = dtb
        cboContactList.DisplayMember = "comname"
        cboContactList.ValueMember = "customeruuid"
        ' Index -1 leaves no customer selected after binding, so no customer is picked by default.
        cboContactList.SelectedIndex = -1
        cboContactList.AutoCompleteSource = AutoCompleteSource.ListItems

        populatingContact = False

        ' The OK button's enabled state mirrors the cash button on frmTransInfo3x at the moment
        ' this runs.
        If frmTransInfo3x.btnCash.Enabled Then
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If

        ' The configured default key is mapped to a display name. Top-level nodes are tried first,
        ' then each subtree through scanChildNodes. Focus goes to the first match in tree order.
        If WELSALIXAdmin3x.varDefaultPaymentType > 0 Then
            Dim text = frmPOS25x.paymentTypeByKey(WELSALIXAdmin3x.varDefaultPaymentType)
            For Each node As DevExpress.XtraTreeList.Nodes.TreeListNode In treePaymentType.Nodes
                Dim node_text = node.GetValue("PaymentType").ToString
                If text = node_text Then
                    treePaymentType.FocusedNode = node
                    Exit For
                Else
                    If scanChildNodes(node, text) Then Exit For
                End If
            Next
        End If

        ' For default key 18, the other-payment combo is preset to the stored default name, but
        ' only if one is stored.
        If WELSALIXAdmin3x.varDefaultPaymentType = 18 And Not pos_cls.defaultOtherPaymentType = "" Then
            cboOtherPaymentTypes.Text = pos_cls.defaultOtherPaymentType
        End If

        ' Columns are added in a fixed order and addressed by index afterwards, so a new column
        ' must go at the end or the index-based settings below shift.
        dgwVoucher.Rows.Clear()
        dgwVoucher.Columns.Clear()

        dgwVoucher.Columns.Add("Voucher", "Voucher")
        dgwVoucher.Columns(0).Width = 220
        dgwVoucher.Columns(0).ReadOnly = True

        dgwVoucher.Columns.Add("categoryuuid", "categoryuuid")
        dgwVoucher.Columns(1).Width = 40
        dgwVoucher.Columns(1).ReadOnly = True
        dgwVoucher.Columns(1).Visible = False

        dgwVoucher.Columns.Add("serialuuid", "serialuuid")
        dgwVoucher.Columns(2).Width = 40
        dgwVoucher.Columns(2).ReadOnly = True
        dgwVoucher.Columns(2).Visible = False

        dgwVoucher.Columns.Add("price", "price")
        dgwVoucher.Columns(3).Width = 80
        dgwVoucher.Columns(3).ReadOnly = True
        dgwVoucher.Columns(3).Visible = True

        dgwVoucher.Columns.Add("priceuuid", "priceuuid")
        dgwVoucher.Columns(4).Width = 80
        dgwVoucher.Columns(4).ReadOnly = True
        dgwVoucher.Columns(4).Visible = False


        ' Column order must match the row array built in btnSearchVoucherOff_Click: number,
        ' cvoucheruuid, value, type. Column 0 is also what checkDuplicateVoucherOffline compares.
        dgwVoucherOff.Rows.Clear()
        dgwVoucherOff.Columns.Clear()

        dgwVoucherOff.Columns.Add("voucher", "Coupon")
        dgwVoucherOff.Columns(0).Width = 80
        dgwVoucherOff.Columns(0).ReadOnly = True

        dgwVoucherOff.Columns.Add("cvoucheruuid", "cvoucheruuid")
        dgwVoucherOff.Columns(1).ReadOnly = True
        dgwVoucherOff.Columns(1).Visible = False

        dgwVoucherOff.Columns.Add("value", "Value")
        dgwVoucherOff.Columns(2).Width = 80
        dgwVoucherOff.Columns(2).ReadOnly = True
        dgwVoucherOff.Columns(2).Visible = True

        dgwVoucherOff.Columns.Add("type", "Type")
        dgwVoucherOff.Columns(3).Width = 100
        dgwVoucherOff.Columns(3).ReadOnly = True
        dgwVoucherOff.Columns(3).Visible = True

        dgw3rdPartyVoucher.Rows.Clear()
        dgw3rdPartyVoucher.Columns.Clear()

        dgw3rdPartyVoucher.Columns.Add("voucher", "Voucher")
        dgw3rdPartyVoucher.Columns(0).Width = 80
        dgw3rdPartyVoucher.Columns(0).ReadOnly = True

        dgw3rdPartyVoucher.Columns.Add("voucheruuid", "voucheruuid")
        dgw3rdPartyVoucher.Columns(1).ReadOnly = True
        dgw3rdPartyVoucher.Columns(1).Visible = False

        dgw3rdPartyVoucher.Columns.Add("value", "Value")
        dgw3rdPartyVoucher.Columns(2).Width = 80
        dgw3rdPartyVoucher.Columns(2).ReadOnly = True
        dgw3rdPartyVoucher.Columns(2).Visible = True

        dgw3rdPartyVoucher.Columns.Add("type", "Type")
        dgw3rdPartyVoucher.Columns(3).Width = 100
        dgw3rdPartyVoucher.Columns(3).ReadOnly = True
        dgw3rdPartyVoucher.Columns(3).Visible = True

        dgw3rdPartyVoucher.Columns.Add("remark", "Remark")
        dgw3rdPartyVoucher.Columns(4).Width = 100
        dgw3rdPartyVoucher.Columns(4).ReadOnly = True
        dgw3rdPartyVoucher.Columns(4).Visible = True

    End Sub

    ''' <summary>
    ''' Depth-first search for a node whose PaymentType equals the given text. Each parent is
    ''' expanded before its children are scanned, so a found node sits in an expanded path. A parent
    ''' is collapsed again when nothing beneath it matches.
    ''' </summary>
    Private Function scanChildNodes(ByVal nd As DevExpress.XtraTreeList.Nodes.TreeListNode, ByVal paymentType As String) As Boolean
        If nd.HasChildren Then
            nd.Expand()
            For Each node As DevExpress.XtraTreeList.Nodes.TreeListNode In nd.Nodes
                Dim node_text = node.GetValue("PaymentType").ToString
                If paymentType = node_text Then
                    treePaymentType.FocusedNode = node
                    ' Returning True on the first match stops every enclosing loop, including the
                    ' caller's loop in frmPayment_Shown.
                    Return True
                Else
                    If scanChildNodes(node, paymentType) Then Return True
                End If
            Next
            nd.Collapse()
        End If
        Return False
    End Function


    Private Sub txtVoucherNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtVoucherNo.KeyPress
        ' Enter (code 13) submits the voucher as if the button had been pressed, passing the key
        ' event through as the event argument.
        If e.KeyChar = Chr(13) Then
            btnEnterVoucher_Click(sender, e)
        End If
    End Sub

    Private Sub txtCreditCardAmt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCreditCardAmt.KeyPress
        ' Only digits (48 to 57), the decimal point (46) and backspace (8) get through. Setting
        ' Handled swallows every other key, including Enter.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And (Asc(e.KeyChar) <> 46) And (Asc(e.KeyChar) <> 8) Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub txtCreditCardAmt_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCreditCardAmt.TextChanged

    End Sub

    Private Sub txtDebitCardAmt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDebitCardAmt.KeyPress
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And (Asc(e.KeyChar) <> 46) And (Asc(e.KeyChar) <> 8) Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub txtDebitCardAmt_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDebitCardAmt.KeyUp

    End Sub

    Private Sub txtChequeAmt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtChequeAmt.GotFocus
        ' The on-screen keyboard switches to Flexible only when none is chosen, keeping any other
        ' type. It is then directed at the cheque box.
        If Me.XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.None Then
            Me.XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.Flexible
        End If
        XwKey1.focusCtrl = txtChequeAmt
    End Sub

    Private Sub txtChequeAmt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtChequeAmt.KeyPress
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And (Asc(e.KeyChar) <> 46) And (Asc(e.KeyChar) <> 8) Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub txtChequeAmt_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtChequeAmt.KeyUp
        ' The cheque is capped so tendered plus cheque does not pass roundUp. With roundUp 120 and
        ' 50 already tendered, typing 100 becomes 70.
        If Val(txtChequeAmt.Text) + frmPOS25x.posReceipt.tendered > frmPOS25x.posReceipt.roundUp Then
            txtChequeAmt.Text = frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.tendered
        End If
    End Sub


    Private Sub btnSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetting.Click
        ' An expired online account blocks settings before any permission check runs.
        If expired Then
            MsgBox("Your online account may be expired", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        ' Without the setting permission, a password dialog must authenticate it. Any exception
        ' during the check aborts as if access were refused.
        Try
            If Not WELSALIX3x.getPermission(WELSALIX3x.perm_Setting) Then
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_Setting
                frmPassword3x.ShowDialog()
                If Not frmPassword3x.permission_authenticated Then Exit Sub
            End If
        Catch ex As Exception
            Exit Sub
        End Try
        frmPaymentSetting.ShowDialog()

        ' Reloading after the settings dialog refreshes combos and grids, and also clears vouchers
        ' entered so far.
        frmPayment_Shown(sender, e)
    End Sub


    Private Sub btnItemSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemSetting.Click
        ' Disposing the default instance before Show makes a fresh settings form open. The "Item"
        ' node is focused and its page loaded only if it exists; exceptions are swallowed.
        frmSetting3x.Dispose()
        Try
            frmSetting3x.Show()
            Dim node = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Item")
            If node IsNot Nothing Then
                frmSetting3x.SettingList.FocusedNode = node
                frmSetting3x.Inventory_Item()
            End If
        Catch ex As Exception

        End Try


    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Clearing customeruuid and the text boxes makes the edit dialog open for a new contact.
        frmContactEdit.customeruuid = ""
        frmContactEdit.clearTextBox()
        frmContactEdit.ShowDialog()

    End Sub

    Private Sub btnPayAllowance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPayAllowance.Click
        ' An empty value and no selection at all both stop here.
        If cboEmployee.SelectedValue = "" Then
            MsgBox("Please select an employee", MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        Dim nodelist = treePaymentType.Selection
        Dim paymentType As String = ""
        If nodelist.Count > 0 Then
            paymentType = nodelist.Item(0).GetValue("PaymentType").ToString
        End If

        ' Only the first selected node is read. If it is neither allowance type, no code or
        ' discount is set, but payment still goes ahead.
        If paymentType = "Allowance (OC)" Then
            getPOSfrm().frmPaymentSelectedPaymentType = "11"
            ' The discount is rounded to two decimals through formatting. A grandTotal of 85.50 at
            ' 10 percent gives 8.55.
            frmPOS25x.posReceipt.extraDisc = Val((frmPOS25x.posReceipt.grandTotal * WELSALIXAdmin3x.varDefaultAllowanceOCDisc / 100).ToString("0.00"))
        ElseIf paymentType = "Allowance (Entertainment)" Then
            getPOSfrm().frmPaymentSelectedPaymentType = "12"
            frmPOS25x.posReceipt.extraDisc = Val((frmPOS25x.posReceipt.grandTotal * WELSALIXAdmin3x.varDefaultAllowanceEnterDisc / 100).ToString("0.00"))
        End If
        getPOSfrm().frmPaymentSelectedExtraInfo = cboEmployee.SelectedValue

        ' calcAll recomputes the receipt so the new extraDisc is in the totals before the
        ' exact-payment step.
        pos_cls.calcAll()

        frmPOS25x.posReceipt.receiptno = frmPOS25x.txtReceiptNo.Text
        pos_cls.pos_btnExactClick(False, False)

        frmTransInfo3x.dontClear = False
        frmTransInfo3x.pReceipt = frmPOS25x.posReceipt

        frmTransInfo3x.ShowDialog()
        Me.Close()
    End Sub

    Private Sub btnPayRoomService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPayRoomService.Click
        If cboRoom.Text = "" And txtRoom.Text = "" Then
            MsgBox("Please select a room or type in room no", MsgBoxStyle.OkOnly)
            Exit Sub
        End If
        ' A typed room number takes precedence over the combo selection. Unlike the allowance
        ' path, no recalculation happens before the exact-payment step.
        getPOSfrm().frmPaymentSelectedPaymentType = "13"
        getPOSfrm().frmPaymentSelectedExtraInfo = If(Not txtRoom.Text = "", txtRoom.Text, cboRoom.Text)
        frmPOS25x.posReceipt.receiptno = frmPOS25x.txtReceiptNo.Text
        pos_cls.pos_btnExactClick(False, False)
        frmTransInfo3x.dontClear = False
        frmTransInfo3x.pReceipt = frmPOS25x.posReceipt
        frmTransInfo3x.ShowDialog()
        Me.Close()
    End Sub

    Private Sub btnSearchVoucherOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchVoucherOff.Click
        Dim dtb = New DataTable
        ' The number must fall in exactly one coupon range. Zero rows or several rows both count
        ' as invalid.
        dtb = voucher3x_cls.checkVoucherInRange(CInt(Val(txtVoucherNoOff.Text)))
        If dtb.Rows.Count = 1 Then
            Dim duplicate = checkDuplicateVoucherOffline(CInt(txtVoucherNoOff.Text))
            Dim used = voucher3x_cls.checkUsedVoucherOffline(CInt(txtVoucherNoOff.Text))
            Dim valid = voucher3x_cls.checkValidVoucherOffline(CInt(txtVoucherNoOff.Text))
            ' A coupon is added only if it is not already in the grid, not already used and still
            ' valid. Every failure shows the same message.
            If duplicate = False And used = False And valid = True Then

                Dim row() As Object = {Val(txtVoucherNoOff.Text), dtb(0)("cvoucheruuid"), dtb(0)("value"), dtb(0)("valuetype")}
                dgwVoucherOff.Rows.Add(row)
                txtVoucherNoOff.Text = ""
            Else
                MsgBox("Coupon invalid/used/expired", MsgBoxStyle.OkOnly)
            End If
        Else
            MsgBox("Coupon invalid/used/expired", MsgBoxStyle.OkOnly)
        End If
    End Sub

    ''' <summary>
    ''' Compares numerically through Val, so an entry stored as "0012" matches 12. Returns on the
    ''' first match.
    ''' </summary>
    Private Function checkDuplicateVoucherOffline(ByVal voucherNo As Integer) As Boolean
        Dim found = False
        For i = 0 To dgwVoucherOff.RowCount - 1
            If Val(dgwVoucherOff.Item(0, i).Value) = voucherNo Then
                found = True
                Exit For
            End If
        Next
        Return found
    End Function

End Class
