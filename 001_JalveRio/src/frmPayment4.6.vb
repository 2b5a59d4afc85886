' Settles a sale or a customer account by routes other than cash: paying off a customer's
' outstanding debt, applying vouchers, and applying prepaid credit or redeem balance. A debt
' payment saves a receipt with payment type 9, adds a petty cash entry, then prints it, sends it
' by SMS, or both, according to the admin setting before the form closes. Vouchers and prepaid or
' redeem amounts are instead written into frmPOS4's item table as negative-priced lines, and
' frmPOS4.frmPaymentSelectedPaymentType is set so the POS form knows which route was taken.
' loadCreditOrRedeemBalance works out the default amount from the balance and from
' per-transaction, daily and monthly limits, while populatingContact stops it from running while
' the contact combo is being rebound.
Imports DevExpress.XtraEditors
Imports ixlavel.WelsalixOnline
Imports System.Data.SqlClient
Partial Public Class frmPayment4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Needs a positive typed amount and a selected contact, otherwise it only shows a prompt. The
    ''' recorded amount is capped at the absolute outstanding debt, so overpaying gives change
    ''' rather than a larger receipt: with debt -50 and 80 typed, the receipt and the petty cash
    ''' entry are both 50.
    ''' </summary>
    Private Sub btnPayDebt_Click(sender As System.Object, e As System.EventArgs) Handles btnPayDebt.Click
        If Val(txtPayDebt.Text) > 0 And cboContactList.SelectedIndex <> -1 Then
            Dim customeruuid As String = ""
            ' The typed amount formatted to two decimals; it is used only in the uncapped branch
            ' below.
            Dim amt As String = Format(Val(txtPayDebt.Text), "0.00")
            ' customeruuid stays empty when the combo text is empty, and it is passed on unchanged
            ' to the receipt, petty cash and SMS calls.
            If cboContactList.Text <> "" Then customeruuid = contact_dll.selectContactbyname_returnuuid(cboContactList.Text)
            Dim objPayment As New clsReceipt3x.recptPayment
            objPayment = Nothing
            objPayment = New clsReceipt3x.recptPayment

            '9 - Debt
            objPayment.payment_type = 9
            ' This GUID is replaced by saveReceipt's return value in both branches, so printing
            ' and SMS use the uuid that saveReceipt returns.
            Dim POSuuid As String = System.Guid.NewGuid().ToString()
            ' The receipt number is taken once and passed to both saveReceipt and insertpettycash,
            ' so both records carry the same number.
            Dim rcno As String = runningReceipt3x.getReceiptNo()
            ' Compared with the absolute value because the debt field can hold a negative figure.
            If Val(txtPayDebt.Text) > Math.Abs(Val(txtDebt.Text)) Then
                POSuuid = runningReceipt3x.saveReceipt(rcno, Nothing, Nothing, Math.Abs(Val(txtDebt.Text)), "", "", "", customeruuid, objPayment, 0D, 0, 0, "", Date.MinValue, Date.MinValue, Date.MinValue, "", 0, "", False, Date.MinValue, Date.MinValue, Date.MinValue, "", "", 0, 0, 0, Nothing, False, "", 0, 0, 0, "", 0, 0)
                pos_cls.insertpettycash(Math.Abs(Val(txtDebt.Text)), POSuuid, rcno, customeruuid, False)
            Else
                POSuuid = runningReceipt3x.saveReceipt(rcno, Nothing, Nothing, Val(txtPayDebt.Text), "", "", "", customeruuid, objPayment, 0D, 0, 0, "", Date.MinValue, Date.MinValue, Date.MinValue, "", 0, "", False, Date.MinValue, Date.MinValue, Date.MinValue, "", "", 0, 0, 0, Nothing, False, "", 0, 0, 0, "", 0, 0)
                pos_cls.insertpettycash(Val(amt), POSuuid, rcno, customeruuid, False)
            End If

            ' Keeps the uuid of the receipt just saved in lastPOSuuid.
            lastPOSuuid = POSuuid

            ' "Printer" and "Both" print the receipt; the loop runs varReceiptCopy times, so a
            ' value of 0 or less prints nothing.
            If WELSALIXAdmin3x.varPrintReceiptType = "Printer" Or WELSALIXAdmin3x.varPrintReceiptType = "Both" Then
                For x As Integer = 1 To WELSALIXAdmin3x.varReceiptCopy
                    runningReceipt3x.printReceipt(POSuuid, Nothing)
                Next
            End If
            ' "SMS" and "Both" send the receipt, so with "Both" it is printed and also sent.
            If WELSALIXAdmin3x.varPrintReceiptType = "SMS" Or WELSALIXAdmin3x.varPrintReceiptType = "Both" Then
                ismscls.sendReceiptBySMS(POSuuid, customeruuid, WELSALIXAdmin3x.variSMSUserAgreement, "")
            End If
            ' The petty cash display is refreshed after the insert and before the form closes.
            pos_cls.updatePettyCashDisplay()
            Me.Close()
        Else
            MessageBox.Show("Please insert all field")
        End If
    End Sub

    ''' <summary>
    ''' Works in two passes over the voucher grid. The first pass clears the quantity of each
    ''' voucher's item in frmPOS4.POStbl, and the second adds one negative-priced line per voucher.
    ''' Because every clear runs before any add, no clear can touch a line the second pass creates.
    ''' </summary>
    Private Sub btnvoucherpay_Click(sender As Object, e As EventArgs) Handles btnVoucherPay.Click
        Dim r As Integer
        For r = 0 To dgwVoucher.RowCount - 1
            Dim voucherNo As String = dgwVoucher.Item("Voucher", r).Value
            Dim POSitemuuid As String = voucher3x_cls.getItemuuid(voucherNo)
            pos_cls.clearItemQty(POSitemuuid, frmPOS4.POStbl)
        Next
        For r = 0 To dgwVoucher.RowCount - 1
            Dim voucherNo As String = dgwVoucher.Item("Voucher", r).Value
            ' The voucher price is negated and formatted, so a price of 10 becomes "-10.00" and
            ' lowers the sale total.
            Dim currentprice As String = (-1 * Val(dgwVoucher.Item("price", r).Value)).ToString("0.00")
            Dim priceuuid As String = dgwVoucher.Item("priceuuid", r).Value
            Dim serialuuid As String = dgwVoucher.Item("serialuuid", r).Value
            Dim POSitemuuid As String = voucher3x_cls.getItemuuid(voucherNo)
            Dim POSunituuid As String = voucher3x_cls.getUnituuid(POSitemuuid)
            Dim POSitemcode As String = voucher3x_cls.getItemcode(POSitemuuid)
            Dim objItemTag As ixlavel.item_tag = invItem_dll.getItemTag(POSitemuuid, False, "", False, "")
            ' The line carries the voucher number and the row's priceuuid and serialuuid, under
            ' the current POS customer and location.
            frmPOS4.additemtopos_tbl(frmPOS4.POStbl, frmPOS4.btnCustomer.Tag.ToString, POSitemuuid, currentprice, POSitemcode, WELSALIX3x.locuuid, POSunituuid, priceuuid, objItemTag, voucherNo, serialuuid, 1, 0, 0, "", False, False, False, False, True, False, "", "", "", "", False)
        Next
        ' "8" tells frmPOS4 that vouchers were applied. The form is hidden, not closed, so its
        ' grid and fields remain.
        frmPOS4.frmPaymentSelectedPaymentType = "8"
        Me.Hide()
    End Sub

    ''' <summary>
    ''' selCtrl tells the POS which field the on-screen keypad is serving. The keyboard switches to
    ''' the numeric layout only when it is currently type 1, and focusCtrl sends its key presses to
    ''' this box.
    ''' </summary>
    Private Sub txtPayDebt_GotFocus(sender As Object, e As System.EventArgs) Handles txtPayDebt.GotFocus
        frmPOS4.selCtrl = frmPOS4.selCtrl_enum.txtpaydebt

        If XwKey1.selectKeyboard = 1 Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.xwNum4
        End If
        XwKey1.focusCtrl = txtPayDebt
    End Sub
    ''' <summary>
    ''' The pay button is enabled only for a positive amount. The difference from the absolute debt
    ''' is split into remaining debt and change: with debt -50, paying 30 shows remain -20.00 and
    ''' change 0.00, and paying 80 shows remain 0.00 and change 30.00.
    ''' </summary>
    Private Sub txtPayDebt_TextChanged(sender As Object, e As System.EventArgs) Handles txtPayDebt.TextChanged
        If Val(txtPayDebt.Text) > 0 Then
            btnPayDebt.Enabled = 1
        Else
            btnPayDebt.Enabled = 0
        End If
        txtDebtRemain.Text = (Val(txtPayDebt.Text) - Math.Abs(Val(txtDebt.Text))).ToString("0.00")
        If Val(txtPayDebt.Text) - Math.Abs(Val(txtDebt.Text)) > 0 Then
            txtDebtRemain.Text = "0.00"
            txtDebtChange.Text = (Val(txtPayDebt.Text) - Math.Abs(Val(txtDebt.Text))).ToString("0.00")
        Else
            txtDebtChange.Text = "0.00"
        End If
    End Sub
    ''' <summary>
    ''' Same routing as the debt field, except the keyboard switches to the English layout when it
    ''' is currently type 0.
    ''' </summary>
    Private Sub txtVoucherNo_GotFocus(sender As Object, e As System.EventArgs) Handles txtVoucherNo.GotFocus
        frmPOS4.selCtrl = frmPOS4.selCtrl_enum.txtVoucherNo

        If XwKey1.selectKeyboard = 0 Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.xwEng
        End If
        XwKey1.focusCtrl = txtVoucherNo
    End Sub
    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Binds the given combo to customers counted as not deleted (datedelete is null or in a year
    ''' before 2010) whose status is empty, null or Active. populatingContact is True while binding,
    ''' so the SelectedIndexChanged events raised by DataSource and SelectedValue do not load
    ''' balances. Once it is cleared, the balance is loaded once, and only for Prepaid Credit or
    ''' Redeem when the POS already has a customer.
    ''' </summary>
    Sub populateContacttoCbo(cboContacts As ComboBox, groupName As String)
        populatingContact = True
        Dim dt As New DataTable
        Dim brand() As String
        Dim row As DataRow
        Dim sql As String = ""
        sql = "Select c.comname,c.customeruuid From customer c where (DATEPART(year, c.datedelete) < 2010 or c.datedelete is null) and " & _
            "(c.[status] = '' or c.[status] is null or c.[status] = 'Active') order by comname"
        ' The query uses T-SQL forms (DATEPART, bracketed names), and t_my_select converts the
        ' text before it runs.
        sql = ixlavel.tsql_mysql.t_my_select(sql)

        Dim cmd As SqlDataAdapter = getAdp(sql)
        cmd.Fill(dt)
        ' The two empty strings match the two selected columns, comname and customeruuid.
        ' Inserting this row at index 0 gives the combo a blank "no customer" entry.
        Dim names(1) As String
        names(0) = ""
        names(1) = ""
        brand = names
        row = dt.NewRow
        row.ItemArray = brand
        dt.Rows.InsertAt(row, 0)

        cboContacts.DataSource = dt
        cboContacts.DisplayMember = "comname"
        cboContacts.ValueMember = "customeruuid"

        ' Preselects the POS's current customer by uuid; otherwise -1 leaves nothing selected.
        If frmPOS4.btnCustomer.Tag.ToString <> "" Then
            cboContacts.SelectedValue = frmPOS4.btnCustomer.Tag.ToString
        Else
            cboContacts.SelectedIndex = -1
        End If
        populatingContact = False
        If frmPOS4.btnCustomer.Tag.ToString <> "" And (groupName = "Prepaid Credit" Or groupName = "Redeem") Then
            loadCreditOrRedeemBalance()
        End If
    End Sub

    Private Sub cboContacts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboContacts.SelectedIndexChanged
        loadCreditOrRedeemBalance()
    End Sub

    ''' <summary>
    ''' The payment type comes from the first selected node of the payment tree. If nothing is
    ''' selected, neither branch runs and only the balance box is shown. For Prepaid Credit and
    ''' Redeem, the balance is loaded and then txtAmount is capped step by step by the enabled
    ''' limits.
    ''' </summary>
    Private Sub loadCreditOrRedeemBalance()
        If populatingContact = True Then Exit Sub
        Dim rowIndexes As DevExpress.XtraTreeList.TreeListMultiSelection = treePaymentType.Selection
        Dim treePaymentYpeText As String = ""
        If rowIndexes.Count > 0 Then treePaymentYpeText = treePaymentType.Selection(0).GetValue("PaymentType").ToString
        Dim customeruuid As String = contact_dll.selectContactbyname_returnuuid(cboContacts.Text)
        If treePaymentYpeText = "Prepaid Credit" Then
            Try
                ' The sync runs only when online prepaid control is on and the internet flag is
                ' set. Any exception is ignored, so the balance below is still read.
                If WELSALIXAdmin3x.varPrepaidCtrlOnline And internet Then
                    WELSALIX3x.syncContactSingle(customeruuid, tLabel)
                End If
            Catch ex As Exception
            End Try
            txtBalance.Text = contact_dll.getMemberCreditBalance(customeruuid)

            ' Per-transaction limit. The membership category limit wins when it is above 0 and has
            ' a type; otherwise the global setting is used. Example: total 200 with a 10% limit
            ' gives 20.00, and a balance of 15 then lowers it to 15.
            If WELSALIXAdmin3x.varLimitPrepaidEachTrans = True Then ' 19/08/2017 
                Dim objContacts As ixlavel.Contacts.struct_contact = contact_dll.selectContact(cboContacts.SelectedValue, False)
                Dim maxPrepaidLimitTrans As Double = 0
                Dim maxPrepaidLimitTransType As String = ""
                pos_cls.getMembershipMaxPrepaidLimitTrans(objContacts.membership_category_uuid, maxPrepaidLimitTrans, maxPrepaidLimitTransType)

                If WELSALIXAdmin3x.varMaxPrepaidEachTrans > 0 Or maxPrepaidLimitTrans > 0 Then
                    Dim prepaidItem As String = pos_cls.dic_prepaid_item

                    ' The existing prepaid line is removed and totals are recalculated first, so
                    ' grandTotal does not already include an earlier prepaid deduction.
                    pos_cls.removeItemFromPOSByitemuuid(prepaidItem)
                    pos_cls.calcAll()
                    Dim totalAmount As Double = frmPOS4.posReceipt.grandTotal
                    Dim setPrice As Double = 0
                    If maxPrepaidLimitTrans > 0 And maxPrepaidLimitTransType <> "" Then
                        If maxPrepaidLimitTransType = "Percentage" Then
                            setPrice = Val((totalAmount * maxPrepaidLimitTrans / 100#).ToString("0.00"))
                        Else
                            setPrice = maxPrepaidLimitTrans
                        End If
                    Else
                        If WELSALIXAdmin3x.varMaxPrepaidEachTransType = "Percentage" Then
                            setPrice = Val((totalAmount * WELSALIXAdmin3x.varMaxPrepaidEachTrans / 100#).ToString("0.00"))
                        Else
                            setPrice = WELSALIXAdmin3x.varMaxPrepaidEachTrans
                        End If
                    End If
                    If Val(txtBalance.Text) < setPrice Then
                        setPrice = Val(txtBalance.Text)
                    End If
                    ' Here txtAmount is set outright, whereas the daily and monthly blocks below
                    ' can only lower it.
                    txtAmount.Text = setPrice

                End If
            End If
            ' Declared outside the daily block so the monthly block can use the daily result as a
            ' ceiling.
            Dim limitedAmount As Double = 0

            ' Daily limit: the membership day limit if it is non-zero, else the global daily value
            ' if positive. The amount already used today is subtracted, the result floored at 0,
            ' then capped by the balance and the total. Example: limit 100, used 70, balance 50,
            ' total 40 gives 30, and txtAmount is lowered to 30 only if it was at least 30.
            If WELSALIXAdmin3x.varLimitPrepaidEachDay = True Then ' 19/08/2017 
                Dim objContacts As ixlavel.Contacts.struct_contact = contact_dll.selectContact(cboContacts.SelectedValue, False)
                Dim maxPrepaidLimitDay As Double = pos_cls.getMembershipMaxPrepaidLimitDay(objContacts.membership_category_uuid)
                If maxPrepaidLimitDay <> 0 Then
                    limitedAmount = maxPrepaidLimitDay
                ElseIf WELSALIXAdmin3x.varMaxPrepaidEachDay > 0 Then
                    limitedAmount = WELSALIXAdmin3x.varMaxPrepaidEachDay
                End If


                If limitedAmount > 0 Then
                    Dim prepaidItem As String = pos_cls.dic_prepaid_item

                    pos_cls.removeItemFromPOSByitemuuid(prepaidItem)
                    pos_cls.calcAll()
                    Dim totalAmount As Double = frmPOS4.posReceipt.grandTotal
                    Dim totalPrepaidUsedToday As Double = pos_cls.getTotalPrepaidUsedToday(customeruuid)
                    limitedAmount -= totalPrepaidUsedToday
                    If limitedAmount < 0 Then limitedAmount = 0
                    If Val(txtBalance.Text) < limitedAmount Then
                        limitedAmount = Val(txtBalance.Text)
                    End If
                    If totalAmount < limitedAmount Then
                        limitedAmount = totalAmount
                    End If
                    If Val(txtAmount.Text) >= limitedAmount Then
                        txtAmount.Text = limitedAmount
                    End If

                End If
            End If
            ' Monthly limit: starts from the global monthly value and, when daily limiting is on,
            ' is held to the daily result, so a daily result of 0 skips this block. It then
            ' follows the same subtract, floor and cap steps, using this month's usage.
            If WELSALIXAdmin3x.varLimitPrepaidEachMonth = True Then ' 19/08/2017 
                Dim objContacts As ixlavel.Contacts.struct_contact = contact_dll.selectContact(cboContacts.SelectedValue, False)
                Dim maxPrepaidLimitMonth As Double = pos_cls.getMembershipMaxPrepaidLimitDay(objContacts.membership_category_uuid)
                Dim limitedMonhthAmt As Double = WELSALIXAdmin3x.varMaxPrepaidEachMonth
                If WELSALIXAdmin3x.varLimitPrepaidEachDay = True AndAlso limitedMonhthAmt > limitedAmount Then limitedMonhthAmt = limitedAmount

                If limitedMonhthAmt > 0 Then
                    Dim totalAmount As Double = frmPOS4.posReceipt.grandTotal
                    Dim totalPrepaidUsedThisMonth As Double = pos_cls.getTotalPrepaidUsedThisMonth(objContacts.customeruuid)
                    limitedMonhthAmt -= totalPrepaidUsedThisMonth
                    If limitedMonhthAmt < 0 Then limitedMonhthAmt = 0
                    If Val(txtBalance.Text) < limitedMonhthAmt Then
                        limitedMonhthAmt = Val(txtBalance.Text)
                    End If
                    If totalAmount < limitedMonhthAmt Then
                        limitedMonhthAmt = totalAmount
                    End If
                    If Val(txtAmount.Text) >= limitedMonhthAmt Then
                        txtAmount.Text = limitedMonhthAmt
                    End If

                End If
            End If

        ElseIf treePaymentYpeText = "Redeem" Then
            ' Redeem applies only a daily limit, following the same pattern with the redemption
            ' item and today's redeemed total.
            txtBalance.Text = contact_dll.getMemberRedeemBalance(customeruuid)
            If WELSALIXAdmin3x.varLimitRedeemEachDay = True And WELSALIXAdmin3x.varMaxRedeemEachDay > 0 Then
                Dim redeemItem As String = pos_cls.dic_redemption_item
                pos_cls.removeItemFromPOSByitemuuid(redeemItem)
                pos_cls.calcAll()
                Dim totalAmount As Double = frmPOS4.posReceipt.grandTotal
                Dim limitedAmount As Double = WELSALIXAdmin3x.varMaxRedeemEachDay
                Dim totalRedeemUsedToday As Double = pos_cls.getTotalRedeemUsedToday(customeruuid)
                limitedAmount -= totalRedeemUsedToday
                If limitedAmount < 0 Then limitedAmount = 0
                If Val(txtBalance.Text) < limitedAmount Then limitedAmount = Val(txtBalance.Text)
                If totalAmount < limitedAmount Then limitedAmount = totalAmount
                If Val(txtAmount.Text) >= limitedAmount Then
                    txtAmount.Text = limitedAmount
                End If
            End If
        End If
        ' The balance box is shown on every path, including when no payment type is selected.
        txtBalance.Visible = True
    End Sub


    ''' <summary>
    ''' Rounded-up total times varRedeemRatio, to two decimals: a total of 12.50 with ratio 10 gives
    ''' 125.00.
    ''' </summary>
    Private Sub btnExact_Click(sender As Object, e As EventArgs) Handles btnExact.Click
        txtAmount.Text = (frmPOS4.posReceipt.roundUp * WELSALIXAdmin3x.varRedeemRatio).ToString("0.00")
    End Sub

    ''' <summary>
    ''' Same calculation as btnExact.
    ''' </summary>
    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        txtAmount.Text = (frmPOS4.posReceipt.roundUp * WELSALIXAdmin3x.varRedeemRatio).ToString("0.00")
    End Sub


    ''' <summary>
    ''' Rejects amounts that are not positive. On the Prepaid Credit route, when partial payment is
    ''' blocked and the amount is below the value in txtBalPrepaidCredit, it refuses. Any other
    ''' selection, including none, goes to processUseRedeem. If the type is then "5" or "9" and
    ''' nothing is left to pay (roundUp is 0), the cash action runs so the sale completes.
    ''' </summary>
    Private Sub btnPayPrepaid_Click(sender As Object, e As EventArgs) Handles btnPayPrepaid.Click
        If Val(txtAmount.Text) <= 0 Then
            clsTopMostMessageBox.Show("", "Invalid amount", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim rowIndexes As DevExpress.XtraTreeList.TreeListMultiSelection = treePaymentType.Selection
        Dim treePaymentYpeText As String = ""
        If rowIndexes.Count > 0 Then treePaymentYpeText = treePaymentType.Selection(0).GetValue("PaymentType").ToString
        If treePaymentYpeText = "Prepaid Credit" Then
            If WELSALIXAdmin3x.varPrepaidBlockPartialPay = True AndAlso Val(txtAmount.Text) < Val(txtBalPrepaidCredit.Text) Then
                clsTopMostMessageBox.Show("", "Insufficient credit.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            processUsePrepaid()
        Else
            processUseRedeem()
        End If
        If frmPOS4.frmPaymentSelectedPaymentType = "5" Or frmPOS4.frmPaymentSelectedPaymentType = "9" Then
            If frmPOS4.posReceipt.roundUp = 0 Then
                frmPOS4.operationreturnS = pos_cls.pos_btnCashClick(frmPOS4.POSds, False, False, False, False, "")
                frmPOS4.operationType = "Cash"
            End If
        End If
        ' Lets the POS recalculate its balance before this form closes.
        frmPOS4.triggerOtherPaymentTypeTransInfo() ' calculate balance
        Me.lblRedeemPointsRequired.Visible = False
        Me.lblRedeemRatio.Visible = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds a quoted, comma-separated list of the grid's item uuids, such as 'a','b' (empty for
    ''' an empty grid), for the reload check. Checks then run in order, and the first failure shows
    ''' a message and adds nothing. If it passes and the amount is below the rounded total, a line
    ''' for minus that amount is added; otherwise the line cancels the whole remaining total.
    ''' </summary>
    Private Sub processUsePrepaid()
        Dim prepaidItem As String
        Dim itemuuidInput As String = ""
        For w As Integer = 0 To frmPOS4.gvPOS.RowCount - 1
            Dim row As DataRow = frmPOS4.gvPOS.GetDataRow(w)
            If itemuuidInput = "" Then
                itemuuidInput = "'" & row("itemuuid") & "'"
            Else
                itemuuidInput &= ",'" & row("itemuuid") & "'"
            End If
        Next
        Dim reloadItemuuid As String = pos_cls.checkItemReloadHaveValue(frmPOS4.POStbl, itemuuidInput)
        prepaidItem = pos_cls.dic_prepaid_item
        If Val(txtBalance.Text) = "0" Then
            MsgBox("Balance is zero or no customer selected")
        ElseIf Val(txtAmount.Text) > Val(txtBalance.Text) Then
            MsgBox("Amount must be fewer than balance")
            ' The amount is reset to the balance; no payment is applied on this call.
            txtAmount.Text = txtBalance.Text
        ElseIf Val(reloadItemuuid) > 0 And WELSALIXAdmin3x.varAllowPrepaidCreditOnReload = False Then
            MsgBox("Prepaid credit cannot be used to buy another prepaid reload")
        ElseIf prepaidItem Is Nothing Then
            MsgBox("Prepaid Item not exist.")
        ElseIf prepaidItem = "" Then
            MsgBox("Prepaid settings have not been setup, please setup first")
            ' Opens the inventory settings dialog modally; no payment is applied on this call.
            frmInvSetting.ShowDialog()
        Else

            Dim customeruuid As String = contact_dll.selectContactbyname_returnuuid(cboContacts.Text)
            ' The POS customer is set to the combo's selection, so the added line and later steps
            ' use this customer.
            frmPOS4.btnCustomer.Tag = cboContacts.SelectedValue
            Dim amount As Double = Val(txtAmount.Text)
            ' roundUp is rounded to 4 places before comparing. Example: amount 30 and roundUp
            ' 45.00 takes the partial branch and adds "-30.00".
            Dim roundUpAmount As Double = Math.Round(frmPOS4.posReceipt.roundUp, 4)
            If amount < roundUpAmount Then
                Dim minusValue As String = (-1 * Val(txtAmount.Text)).ToString("0.00")
                Dim POSserialuuid As String = ""
                Dim POSserial As String = ""
                Dim POSitemuuid As String = prepaidItem
                Dim POSunituuid As String = voucher3x_cls.getUnituuid(POSitemuuid)
                Dim POSitemcode As String = voucher3x_cls.getItemcode(POSitemuuid)
                ' "9" marks the prepaid route. It is set before the item check, so it stays set
                ' even if that check exits.
                frmPOS4.frmPaymentSelectedPaymentType = "9"
                Dim objItemTag As ixlavel.item_tag = invItem_dll.getItemTag(POSitemuuid, False, "", False, "")
                ' A missing item tag shows a modal message that does not close on its own (its
                ' timer is disabled, so the user must press OK), then exits without changing the
                ' POS table.
                If objItemTag.itemuuid Is Nothing Then
                    Dim frmMsg As New frmTopMsgBox
                    frmMsg.Label1.Visible = True
                    frmMsg.Timer_autooff.Interval = 1500
                    frmMsg.Timer_autooff.Enabled = False
                    frmMsg.Label1.Text = "Your prepaid item is missing, please reset it in setting in inventory list -> Setting -> Prepaid Credit Item tab."
                    frmMsg.Button1.Visible = True
                    frmMsg.Button1.Text = "OK"
                    frmMsg.Button1.Select()
                    frmMsg.ShowDialog()
                    Exit Sub
                End If

                ' Removes any earlier prepaid line first, so the new negative price replaces a
                ' previous deduction instead of adding to it.
                pos_cls.removeItemFromPOSByitemuuid(prepaidItem)
                frmPOS4.additemtopos_tbl(frmPOS4.POStbl, frmPOS4.btnCustomer.Tag.ToString, POSitemuuid, minusValue, POSitemcode, WELSALIX3x.locuuid, POSunituuid, POSserialuuid, objItemTag, POSserial, "", 1, "0.0", "0.0", "", False, False, True, False, True, False, "", "", "", "", False)
            Else
                ' Full-cover branch. Example: grandTotal 100, extraDisc 5, tax 6 gives -101.00
                ' when prepaid is taxed and the item's tax is not inclusive, and -95.00 otherwise.
                Dim addBackTaxPrice As String = "0"
                Dim chargeTaxOnPrepaid As String = ""
                Dim chargeExclusiveTaxOnPrepaid As Boolean = False
                ' The Inclusive check below reads whatever this call leaves in chargeTaxOnPrepaid.
                Dim itemTax As Decimal = inventory3x_cls.getItemTax(prepaidItem, chargeTaxOnPrepaid, chargeExclusiveTaxOnPrepaid)
                If WELSALIXAdmin3x.varPrepaidChargeTax = True And Not chargeTaxOnPrepaid.Contains("Inclusive") Then
                    addBackTaxPrice = (-1 * (frmPOS4.posReceipt.grandTotal - frmPOS4.posReceipt.extraDisc + frmPOS4.posReceipt.tax)).ToString("0.00")
                Else
                    addBackTaxPrice = (-1 * (frmPOS4.posReceipt.grandTotal - frmPOS4.posReceipt.extraDisc)).ToString("0.00")
                End If


                Dim POSserialuuid As String = ""
                Dim POSserial As String = ""
                Dim POSitemuuid As String = prepaidItem
                Dim POSunituuid As String = voucher3x_cls.getUnituuid(POSitemuuid)
                Dim POSitemcode As String = voucher3x_cls.getItemcode(POSitemuuid)

                frmPOS4.frmPaymentSelectedPaymentType = "9"
                Dim objItemTag As ixlavel.item_tag = invItem_dll.getItemTag(POSitemuuid, False, "", False, "")
                If objItemTag.itemuuid Is Nothing Then
                    Dim frmMsg As New frmTopMsgBox
                    frmMsg.Label1.Visible = True
                    frmMsg.Timer_autooff.Interval = 1500
                    frmMsg.Timer_autooff.Enabled = False
                    frmMsg.Label1.Text = "Your prepaid item is missing, please reset it in setting in inventory list -> Setting -> Prepaid Credit Item tab."
                    frmMsg.Button1.Visible = True
                    frmMsg.Button1.Text = "OK"
                    frmMsg.Button1.Select()
                    frmMsg.ShowDialog()
                    Exit Sub
                End If

                ' Same replace-then-add as the partial branch, but priced at the computed full
                ' amount.
                pos_cls.removeItemFromPOSByitemuuid(prepaidItem)
                frmPOS4.additemtopos_tbl(frmPOS4.POStbl, frmPOS4.btnCustomer.Tag.ToString, POSitemuuid, addBackTaxPrice, POSitemcode, WELSALIX3x.locuuid, POSunituuid, POSserialuuid, objItemTag, POSserial, "", 1, "0.0", "0.0", "", False, False, True, False, True, False, "", "", "", "", False)
            End If
        End If
    End Sub
End Class
