' Code for a payment form that works on the sale held by frmPOS4. It turns a customer balance into
' a negative-priced redemption line, hides configured payment types in the DevExpress payment
' tree, and builds combos and voucher grids when the form is shown. It also filters keystrokes in
' the amount boxes and settles allowance and room-service payments by handing the receipt to
' frmTransInfo3x. State is shared through frmPOS4.posReceipt,
' frmPOS4.frmPaymentSelectedPaymentType and frmPOS4.frmPaymentSelectedExtraInfo, which are set
' before pos_btnExactClick or additemtopos_tbl reads them. The voucher grids have no columns until
' frmPayment_Shown runs, and btnSetting_Click runs that handler again to rebuild them.
Imports ixlavel
Imports System.Data.SqlClient


Partial Public Class frmPayment4
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Checks run in a fixed order, and each failure shows a message and leaves the sale unchanged:
    ''' zero balance, amount above balance, shortfall when partial redemption is off, unredeemable
    ''' items, then missing REDEMPTION_ITEM config. Only after all of them pass is one redemption
    ''' line written to frmPOS4.POStbl.
    ''' </summary>
    Private Sub processUseRedeem()


        ' Val returns a Double, and the string "0" is converted to a number for this test, so
        ' empty or non-numeric balance text also counts as zero.
        If Val(txtBalance.Text) = "0" Then
            MsgBox("Balance is zero or no customer selected")
            Exit Sub
        Else
            If Val(txtAmount.Text) > Val(txtBalance.Text) Then
                MsgBox("Amount must be fewer than balance")
                ' The amount is clamped to the balance, but the sub still exits, so the user must
                ' trigger the redemption again.
                txtAmount.Text = txtBalance.Text
                Exit Sub
            Else

                ' Amount and balance are turned into money by dividing by varRedeemRatio. With a
                ' ratio of 10, an amount of 500 is worth 50, so a grandTotal of 60 is rejected
                ' when varPartialRedemption is False. If either value falls short, the redemption
                ' is refused.
                If (Val(txtAmount.Text) / WELSALIXAdmin3x.varRedeemRatio < frmPOS4.posReceipt.grandTotal Or Val(txtBalance.Text) / WELSALIXAdmin3x.varRedeemRatio < frmPOS4.posReceipt.grandTotal) And WELSALIXAdmin3x.varPartialRedemption = False Then
                    MsgBox("Not enough to redeem item")
                    Exit Sub
                Else
                    Dim canRedeem As Boolean = pos_cls.checkItemRedeemable(frmPOS4.POStbl)
                    If canRedeem = False Then
                        MsgBox("One or more of your items selected cannot be redeemed")
                        Exit Sub
                    End If
                    If WELSALIX3x.getConfigPara("REDEMPTION_ITEM") = "" Then
                        MsgBox("Redemption settings have not been setup, please setup first")
                        ' The settings dialog opens, but the redemption is not retried afterwards.
                        frmAffiliateSettings3x.ShowDialog()
                        Exit Sub
                    End If

                    Dim ruuid As String = contact_dll.selectContactbyname_returnuuid(cboContacts.Text)
                    ' The selected contact is copied to frmPOS4's customer button. Its Tag is
                    ' passed below as the customer of the new line, so a contact must be selected
                    ' or Tag.ToString fails.
                    frmPOS4.btnCustomer.Text = cboContacts.Text
                    frmPOS4.btnCustomer.Tag = cboContacts.SelectedValue

                    Dim redeemitemuuid As String
                    Dim redeemitemcode As String
                    Dim price As String
                    Dim redeemdesc As String
                    ' The first branch is taken when the redeemed value does not cover roundUp,
                    ' and the line then carries only the redeemed value. Otherwise the line
                    ' cancels the whole bill.
                    If Val(txtAmount.Text) / WELSALIXAdmin3x.varRedeemRatio < frmPOS4.posReceipt.roundUp Then
                        ' Example: an amount of 500 with a ratio of 10 gives the price "-50.00".
                        ' The negative price lowers the receipt total.
                        price = (-1 * Val(txtAmount.Text) / WELSALIXAdmin3x.varRedeemRatio).ToString("0.00")

                        redeemdesc = ""
                        redeemitemuuid = pos_cls.dic_redemption_item
                        Dim unituuid As String = voucher3x_cls.getUnituuid(redeemitemuuid)
                        redeemitemcode = voucher3x_cls.getItemcode(redeemitemuuid)

                        ' Payment type "5" is recorded on frmPOS4 before the line is added, and
                        ' the same value is set in the other branch.
                        frmPOS4.frmPaymentSelectedPaymentType = "5"
                        Dim itemTag As item_tag = invItem_dll.getItemTag(redeemitemuuid, False, "", False, "")
                        If itemTag.itemuuid Is Nothing Then
                            Dim frmTopMsgBox1 As New frmTopMsgBox
                            frmTopMsgBox1.Label1.Visible = True
                            ' Timer_autooff is disabled after its interval is set, so the box
                            ' stays open until OK is pressed.
                            frmTopMsgBox1.Timer_autooff.Interval = 1500
                            frmTopMsgBox1.Timer_autooff.Enabled = False
                            frmTopMsgBox1.Label1.Text = "Your redemption item is missing, please reset it."
                            frmTopMsgBox1.Button1.Visible = True
                            frmTopMsgBox1.Button1.Text = "OK"
                            frmTopMsgBox1.Button1.Select()


                            frmTopMsgBox1.ShowDialog()
                            Exit Sub

                        End If
                        ' Any existing line for the redemption item is removed before the new one
                        ' is added, and the full-bill branch does the same.
                        pos_cls.removeItemFromPOSByitemuuid(redeemitemuuid)
                        frmPOS4.additemtopos_tbl(frmPOS4.POStbl, frmPOS4.btnCustomer.Tag.ToString, redeemitemuuid, price, redeemitemcode, WELSALIX3x.locuuid, unituuid, redeemdesc, itemTag, "", "", 1, "0.0", "0.0", "", False, False, True, False, True, False, "", "", "", "", False)
                    Else
                        Dim redeemitem2uuid As String
                        price = "0"
                        Dim redeemitem2desc As String
                        Dim redeemitem2tax As Decimal
                        Dim redeemitem2taxcode As String = ""
                        Dim taxinclusive As Boolean = False
                        redeemitem2uuid = pos_cls.dic_redemption_item
                        ' The tax code starts as an empty string and is passed into getItemTax
                        ' together with taxinclusive; only the tax code is read afterwards.
                        redeemitem2tax = inventory3x_cls.getItemTax(redeemitem2uuid, redeemitem2taxcode, taxinclusive)
                        If WELSALIXAdmin3x.varRedeemChargeTax = True And redeemitem2taxcode.Contains("Inclusive") = False Then

                            ' The tax is added only when varRedeemChargeTax is on and the tax code
                            ' does not contain "Inclusive". Example: grandTotal 100, extraDisc 10
                            ' and tax 6 give "-96.00", and without the tax the price is "-90.00".
                            price = (-1 * (frmPOS4.posReceipt.grandTotal - frmPOS4.posReceipt.extraDisc + frmPOS4.posReceipt.tax)).ToString("0.00")

                        Else
                            price = (-1 * (frmPOS4.posReceipt.grandTotal - frmPOS4.posReceipt.extraDisc)).ToString("0.00")
                        End If

                        redeemitem2desc = ""

                        Dim unituuid As String = voucher3x_cls.getUnituuid(redeemitem2uuid)
                        redeemitemcode = voucher3x_cls.getItemcode(redeemitem2uuid)

                        frmPOS4.frmPaymentSelectedPaymentType = "5"
                        Dim itemTag As item_tag = invItem_dll.getItemTag(redeemitem2uuid, False, "", False, "")
                        If itemTag.itemuuid Is Nothing Then
                            Dim frmTopMsgBox1 As New frmTopMsgBox
                            frmTopMsgBox1.Label1.Visible = True
                            frmTopMsgBox1.Timer_autooff.Interval = 1500
                            frmTopMsgBox1.Timer_autooff.Enabled = False
                            frmTopMsgBox1.Label1.Text = "Your redemption item is missing, please reset it."
                            frmTopMsgBox1.Button1.Visible = True
                            frmTopMsgBox1.Button1.Text = "OK"
                            frmTopMsgBox1.Button1.Select()


                            frmTopMsgBox1.ShowDialog()
                            Exit Sub

                        End If
                        pos_cls.removeItemFromPOSByitemuuid(redeemitem2uuid)

                        frmPOS4.additemtopos_tbl(frmPOS4.POStbl, frmPOS4.btnCustomer.Tag.ToString, redeemitem2uuid, price, redeemitemcode, WELSALIX3x.locuuid, unituuid, redeemitem2desc, itemTag, "", "", 1, "0.0", "0.0", "", False, False, True, False, True, False, "", "", "", "", False)
                    End If

                End If


            End If



        End If


    End Sub

    ''' <summary>
    ''' ExecuteScalar returns the first column of the first row. COALESCE turns a NULL itemuuid into
    ''' an empty string, and with no matching row the result is Nothing. With no ORDER BY, the
    ''' database decides which row comes first when several items have a standard_price above 0.
    ''' </summary>
    Private Function getPrepaidItem() As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(itemuuid,'') from inventoryitem Where standard_price > 0;"
        Dim itemuuid As String = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return itemuuid
    End Function


    ''' <summary>
    ''' Only the top-level nodes and their direct children are examined. A child is hidden when its
    ''' PaymentType text matches a hidden row. A parent is hidden when its own text matches, or when
    ''' it has children and none of them is visible any more.
    ''' </summary>
    Private Function hidePaymentType()
        ' The query selects rows flagged hide = '1' whose offline value is anything but '3',
        ' including NULL. The left join with coalesce gives '' when no payment_type name exists.
        Dim qry = "Select b.payment_type_id, coalesce(p.payment_type, '') as payment_type from pos_payment_type_hide b left join pos_payment_type p on b.payment_type_id = p.payment_type_id where (b.offline != '3' or b.offline is null) and hide = '1' order by p.payment_type"

        Dim adp = getAdp(qry)
        Dim dt As New DataTable
        adp.Fill(dt)

        Dim found As Boolean

        For Each hideRow As DataRow In dt.Rows
            For Each nd As DevExpress.XtraTreeList.Nodes.TreeListNode In treePaymentType.Nodes
                ' found stays True only if every child of this node is invisible after this pass.
                ' Example: with children Visa and Master hidden by two separate rows, the parent
                ' is hidden on the second row, once both are invisible.
                found = True
                Dim cnt As Integer = 0
                For Each cnd As DevExpress.XtraTreeList.Nodes.TreeListNode In nd.Nodes
                    Dim val As String = cnd.GetDisplayText("PaymentType")
                    If val = hideRow.Item("payment_type") Then
                        cnd.Visible = False
                    End If
                    If cnd.Visible = True Then
                        found = False
                    End If
                    cnt = cnt + 1
                Next
                Dim txt = nd.GetDisplayText("PaymentType")
                If txt = hideRow.Item("payment_type") Or (cnt > 0 And found = True) Then
                    nd.Visible = False
                End If
            Next
        Next

    End Function

    ''' <summary>
    ''' The handler loads lookups, rebuilds the contact list, enables or disables OK, focuses the
    ''' default payment type and recreates the voucher grid columns. btnSetting_Click calls it
    ''' again.
    ''' </summary>
    Private Sub frmPayment_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Call populateCCTypeCbo()
        Call populateCCBankCbo()
        Call populateRoomCbo()
        Call populateOtherPaymentTypes()

        ismscls = New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)

        ' populatingContact is True only while the contact combo is being bound and its selection
        ' reset to -1.
        populatingContact = True

        Dim contactDTb As New DataTable
        Dim contactsql As String = ""

        contactsql = "Select c.comname,c.customeruuid From customer c order by comname"

        Dim contacdta As SqlClient.SqlDataAdapter = getAdp(contactsql)

        contacdta.Fill(contactDTb)

        cboContactList.DataSource = contactDTb
        cboContactList.DisplayMember = "comname"
        cboContactList.ValueMember = "customeruuid"
        cboContactList.SelectedIndex = -1
        cboContactList.AutoCompleteSource = AutoCompleteSource.ListItems
        populatingContact = False

        ' OK is enabled exactly when frmTransInfo3x's cash button is enabled.
        If frmTransInfo3x.btnCash.Enabled Then
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If

        ' The default payment key is matched first against top-level nodes, then depth-first
        ' through their children. The first match gets focus and the search stops.
        If WELSALIXAdmin3x.varDefaultPaymentType > 0 Then
            Dim key As String = frmPOS4.paymentTypeByKey(WELSALIXAdmin3x.varDefaultPaymentType)
            For Each nd As DevExpress.XtraTreeList.Nodes.TreeListNode In treePaymentType.Nodes
                Dim ndVal As String = nd.GetValue("PaymentType").ToString

                If key = ndVal Then
                    treePaymentType.FocusedNode = nd
                    Exit For
                Else
                    If scanChildNodes(nd, key) = True Then
                        Exit For
                    End If
                End If

            Next
        End If

        ' The default-other-payment text is used only when the default payment type is 18.
        If WELSALIXAdmin3x.varDefaultPaymentType = 18 And pos_cls.defaultOtherPaymentType <> "" Then
            cboOtherPaymentTypes.Text = pos_cls.defaultOtherPaymentType
        End If

        ' Rows and columns are both cleared first, so running this handler again does not
        ' duplicate columns. It also discards any vouchers already entered.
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

        dgwVoucherOff.Rows.Clear()
        dgwVoucherOff.Columns.Clear()

        ' Column 0 of dgwVoucherOff holds the coupon number that checkDuplicateVoucherOffline
        ' compares against. The column order matches the row array built in
        ' btnSearchVoucherOff_Click.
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
    ''' The search is recursive and depth-first. Each node with children is expanded before its
    ''' children are searched, so a match is shown, and it is collapsed again if nothing in its
    ''' subtree matched. On a match, its ancestors stay expanded and True propagates up to stop the
    ''' callers' loops.
    ''' </summary>
    Private Function scanChildNodes(ByVal nd As DevExpress.XtraTreeList.Nodes.TreeListNode, ByVal paymentType As String) As Boolean
        If nd.HasChildren Then
            nd.Expand()
            For Each cnd As DevExpress.XtraTreeList.Nodes.TreeListNode In nd.Nodes

                Dim ndVal As String = cnd.GetValue("PaymentType").ToString
                If paymentType = ndVal Then
                    treePaymentType.FocusedNode = cnd
                    Return True
                Else
                    If scanChildNodes(cnd, paymentType) = True Then
                        Return True
                    End If
                End If

            Next
            nd.Collapse()
        End If
        Return False
    End Function


    Private Sub txtVoucherNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtVoucherNo.KeyPress
        ' Chr(13) is Enter, which submits the voucher as if the Enter button had been clicked.
        If e.KeyChar = Chr(13) Then
            btnEnterVoucher_Click(sender, e)
        End If
    End Sub

    Private Sub txtCreditCardAmt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCreditCardAmt.KeyPress
        ' Only the keys 0–9 (48–57), '.' (46) and Backspace (8) get through. Every other key is
        ' marked handled, so it never reaches the text box.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub txtCreditCardAmt_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCreditCardAmt.TextChanged

    End Sub

    Private Sub txtDebitCardAmt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDebitCardAmt.KeyPress
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub
    Private Sub txtDebitCardAmt_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDebitCardAmt.KeyUp

    End Sub

    Private Sub txtChequeAmt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtChequeAmt.GotFocus
        ' The on-screen keyboard is switched to numeric only when it is showing ENG; any other
        ' layout is left as it is.
        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.ENG Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUM
        End If
        XwKey1.focusCtrl = txtChequeAmt
    End Sub
    Private Sub txtChequeAmt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtChequeAmt.KeyPress
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If

    End Sub

    Private Sub txtChequeAmt_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtChequeAmt.KeyUp
        ' The cheque amount is capped so that tendered plus cheque does not exceed roundUp.
        ' Example: roundUp 100, tendered 30 and 80 typed gives 110, so the text is replaced by 70.
        If Val(txtChequeAmt.Text) + frmPOS4.posReceipt.tendered > frmPOS4.posReceipt.roundUp Then
            txtChequeAmt.Text = frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.tendered
        End If

    End Sub

    Private Sub btnSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetting.Click
        ' When expired is True, the handler stops before any permission check.
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        ' The password dialog appears only when the current user lacks perm_Setting. Any exception
        ' from the check is caught and execution continues to the settings dialog.
        Try
            If WELSALIX3x.getPermission(WELSALIX3x.perm_Setting) = False Then
                With frmPassword3x
                    .permission_to_verify = WELSALIX3x.perm_Setting
                    .ShowDialog()
                End With

                If frmPassword3x.permission_authenticated = False Then
                    Exit Sub
                End If
            End If
        Catch ex As Exception

        End Try

        frmPaymentSetting.ShowDialog()

        ' Re-running the Shown handler reloads the combos and payment defaults after the settings
        ' change, and it also rebuilds the voucher grids empty.
        Call frmPayment_Shown(sender, e)
    End Sub
    Private Sub btnItemSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemSetting.Click
        ' The default instance is disposed first, so the Show that follows works on a freshly
        ' created form.
        frmSetting3x.Dispose()
        Try

            frmSetting3x.Show()


            Dim nd As DevExpress.XtraTreeList.Nodes.TreeListNode
            ' The node whose Setting field is "Item" is focused and Inventory_Item is called, so
            ' the item settings open directly. Errors here are ignored.
            nd = frmSetting3x.SettingList.FindNodeByFieldValue("Setting", "Item")
            If Not nd Is Nothing Then
                frmSetting3x.SettingList.FocusedNode = nd
                frmSetting3x.Inventory_Item()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' An empty customeruuid and cleared text boxes make the edit form open for a new contact.
        frmContactEdit.customeruuid = ""
        frmContactEdit.clearTextBox()
        frmContactEdit.ShowDialog()
    End Sub

    Private Sub btnPayAllowance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPayAllowance.Click
        If cboEmployee.SelectedValue = "" Then
            MsgBox("Please select an employee")
            Exit Sub
        End If

        Dim nds As DevExpress.XtraTreeList.TreeListMultiSelection = treePaymentType.Selection
        Dim ndVal As String = ""
        If nds.Count > 0 Then
            ' Only the first selected node is read. If nothing is selected, ndVal stays "" and
            ' neither allowance branch runs.
            ndVal = nds(0).GetValue("PaymentType").ToString
        End If

        If ndVal = "Allowance (OC)" Then
            frmPOS4.frmPaymentSelectedPaymentType = "11"
            ' The discount is a percentage of grandTotal, rounded to two decimals through
            ' ToString("0.00") and then read back with Val. Example: grandTotal 80 at 15% gives
            ' 12.00.
            frmPOS4.posReceipt.extraDisc = Val((frmPOS4.posReceipt.grandTotal * WELSALIXAdmin3x.varDefaultAllowanceOCDisc / 100).ToString("0.00"))
        ElseIf ndVal = "Allowance (Entertainment)" Then
            frmPOS4.frmPaymentSelectedPaymentType = "12"
            frmPOS4.posReceipt.extraDisc = Val((frmPOS4.posReceipt.grandTotal * WELSALIXAdmin3x.varDefaultAllowanceEnterDisc / 100).ToString("0.00"))
        End If
        ' The employee is stored as extra info even when neither allowance type matched, and in
        ' that case the payment type and extraDisc keep their earlier values.
        frmPOS4.frmPaymentSelectedExtraInfo = cboEmployee.SelectedValue

        ' calcAll runs after extraDisc is set, so the totals include the allowance before
        ' pos_btnExactClick.
        pos_cls.calcAll()

        frmPOS4.posReceipt.receiptno = frmPOS4.btnReceiptNo.Text
        pos_cls.pos_btnExactClick(False, False)

        frmTransInfo3x.dontClear = False
        frmTransInfo3x.pReceipt = frmPOS4.posReceipt
        frmTransInfo3x.ShowDialog()

        Close()
    End Sub

    Private Sub btnPayRoomService_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPayRoomService.Click

        If cboRoom.Text = "" And txtRoom.Text = "" Then
            MsgBox("Please select a room or type in room no")
            Exit Sub
        End If

        frmPOS4.frmPaymentSelectedPaymentType = "13"

        ' A typed room number takes precedence over the room chosen in the combo.
        frmPOS4.frmPaymentSelectedExtraInfo = If(txtRoom.Text <> "", txtRoom.Text, cboRoom.Text)

        frmPOS4.posReceipt.receiptno = frmPOS4.btnReceiptNo.Text
        pos_cls.pos_btnExactClick(False, False)

        frmTransInfo3x.dontClear = False
        frmTransInfo3x.pReceipt = frmPOS4.posReceipt
        frmTransInfo3x.ShowDialog()

        Close()
    End Sub

    Private Sub btnSearchVoucherOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearchVoucherOff.Click
        Dim dt As New DataTable
        dt = voucher3x_cls.checkVoucherInRange(Val(txtVoucherNoOff.Text))
        ' Exactly one matching range row is required. Zero or several rows give the same message
        ' as an invalid coupon.
        If dt.Rows.Count = 1 Then
            Dim dup As Boolean = checkDuplicateVoucherOffline(txtVoucherNoOff.Text)
            Dim usedup As Boolean = voucher3x_cls.checkUsedVoucherOffline(txtVoucherNoOff.Text)
            Dim validup As Boolean = voucher3x_cls.checkValidVoucherOffline(txtVoucherNoOff.Text)
            ' A coupon is added only if it is not already in the grid, is not used and is valid;
            ' the three checks are all run before the test.
            If dup = False And usedup = False And validup = True Then
                Dim row() As Object = {Val(txtVoucherNoOff.Text), dt(0).Item("cvoucheruuid"), dt(0).Item("value"), dt(0).Item("valuetype")}
                dgwVoucherOff.Rows.Add(row)
                txtVoucherNoOff.Text = ""
            Else
                MsgBox("Coupon invalid/used/expired")
            End If
        Else
            MsgBox("Coupon invalid/used/expired")
        End If
    End Sub
    ''' <summary>
    ''' The scan is linear over column 0 and compares numerically through Val. It stops at the first
    ''' row that equals voucherNo.
    ''' </summary>
    Private Function checkDuplicateVoucherOffline(ByVal voucherNo As Integer) As Boolean
        Dim result As Boolean = False
        For v = 0 To dgwVoucherOff.RowCount - 1
            If Val(dgwVoucherOff.Item(0, v).Value) = voucherNo Then
                result = True
                Exit For
            End If
        Next
        Return result
    End Function




End Class
