' Code-behind for the payment form. It caps what a cashier may tender, keeps the debit-card totals
' and bank charge in step with the amount typed, and tells XwKey1 which box has focus. It also
' pushes barcode payments through the ipay88 class and lists the logged responses for the current
' transaction. Amounts are read from frmPOS4.posReceipt, and a successful push writes the tendered
' amount back there before calling pos_cls.pos_btnCashClick. Limits come from WELSALIXAdmin3x
' settings, membership-category values and usage totals from pos_cls.
Imports DevExpress.XtraBars
Imports DevExpress.XtraTreeList.Nodes
Imports XwKeyboard
Imports System.Data.SqlClient
Imports System.Management
Imports ixlavel

Partial Public Class frmPayment4
    Inherits System.Windows.Forms.Form

    'set tendered amount for each limit - for credit tab
    Private Sub txtAmount_TextChanged(sender As Object, e As EventArgs) Handles txtAmount.TextChanged
        'For Prepaid Credit
        Dim selectedrows = treePaymentType.Selection
        ' Runs on every edit of txtAmount and caps it according to the payment type selected in
        ' treePaymentType. For "Prepaid Credit", the per-transaction, per-day and per-month caps
        ' run in that order, and each can lower the amount left by the one before. For "Redeem", a
        ' daily cap or the balance applies. Any other type is left alone.
        Dim paytype As String = ""
        If selectedrows.Count > 0 Then
            paytype = selectedrows.Item(0).GetValue("PaymentType").ToString
        End If
        If paytype = "Prepaid Credit" Then
            ' Each limit block fetches the contact again from cboContacts.SelectedValue, because
            ' the blocks are enabled independently.
            If WELSALIXAdmin3x.varLimitPrepaidEachTrans Then
                Dim selectedcontact As ixlavel.Contacts.struct_contact = contact_dll.selectContact(cboContacts.SelectedValue, False)
                'input amount plus paid and compare to grand total
                Dim max_prepaid_total As Double = 0
                Dim max_prepaid_type As String = ""
                ' max_prepaid_total and max_prepaid_type are passed in as zero and empty and read
                ' back afterwards as the membership category's per-transaction limit.
                pos_cls.getMembershipMaxPrepaidLimitTrans(selectedcontact.membership_category_uuid, max_prepaid_total, max_prepaid_type)
                ' The cap applies only if the category limit or the global setting is positive.
                ' Otherwise the typed amount is kept, apart from the later day and month checks.
                If WELSALIXAdmin3x.varMaxPrepaidEachTrans > 0 Or max_prepaid_total > 0 Then
                    'get received total
                    Dim receivedTotal As Double = frmPOS4.posReceipt.grandTotal ' reday to deduct the paid and tendered                         
                    Dim maxValueToSet As Double = 0
                    ' A category limit with a type overrides the global setting.
                    If max_prepaid_total > 0 And max_prepaid_type <> "" Then
                        'if got value in table, use table value instead even if value = 0
                        If max_prepaid_type = "Percentage" Then
                            ' A percentage is taken of the receipt grand total and rounded to two
                            ' decimals through the string. For example, 20 percent of 85.50 gives
                            ' "17.10", and Val returns 17.1.
                            maxValueToSet = Val((receivedTotal * max_prepaid_total / 100).ToString("0.00"))
                        Else
                            ' Any non-percentage type is treated as a fixed amount.
                            maxValueToSet = max_prepaid_total
                        End If
                    Else
                        If WELSALIXAdmin3x.varMaxPrepaidEachTransType = "Percentage" Then
                            maxValueToSet = Val((receivedTotal * WELSALIXAdmin3x.varMaxPrepaidEachTrans / 100).ToString("0.00"))
                        Else
                            maxValueToSet = WELSALIXAdmin3x.varMaxPrepaidEachTrans
                        End If
                    End If
                    'compare whether balance enough
                    If Val(txtBalance.Text) < maxValueToSet Then
                        ' The cap can never exceed the prepaid balance shown in txtBalance.
                        maxValueToSet = Val(txtBalance.Text)
                    End If
                    'if value already more than max value, set to max value
                    If Val(txtAmount.Text) >= maxValueToSet Then
                        ' Only amounts at or above the cap are rewritten, so a smaller typed
                        ' amount stays as entered.
                        txtAmount.Text = maxValueToSet
                    End If
                End If
            End If

            ' maxDayLimit is declared outside the day block because the month block reads it. It
            ' stays 0 when the day limit is disabled.
            Dim maxDayLimit As Double = 0
            If WELSALIXAdmin3x.varLimitPrepaidEachDay Then
                Dim selectedcontact As ixlavel.Contacts.struct_contact = contact_dll.selectContact(cboContacts.SelectedValue, False)
                ' total receive - total paid = char
                ' can't use char plus input amount compare to total receive - paid
                ' need to take total receive - paid - used amount to get the left amount
                ' then char plus input amount compare to left amount
                ' if more than left amount then char amount = left amount - paid
                Dim max_prepaid_total As Double = pos_cls.getMembershipMaxPrepaidLimitDay(selectedcontact.membership_category_uuid)
                ' A non-zero category day limit wins over the global daily setting.
                If max_prepaid_total <> 0 Then
                    maxDayLimit = max_prepaid_total
                Else
                    If WELSALIXAdmin3x.varMaxPrepaidEachDay > 0 Then
                        maxDayLimit = WELSALIXAdmin3x.varMaxPrepaidEachDay
                    End If
                End If
                If maxDayLimit > 0 Then
                    Dim receivedTotal As Double = frmPOS4.posReceipt.grandTotal ' reday to deduct the paid and tendered
                    ' Today's prepaid usage for the customer is subtracted, and the result is
                    ' floored at 0. For example, a limit of 100 with 70 used leaves 30. With a
                    ' balance of 50 it stays 30, and with a grand total of 25 it becomes 25, so a
                    ' typed 40 is cut to 25.
                    Dim prepaidTodayUsed As Double = pos_cls.getTotalPrepaidUsedToday(selectedcontact.customeruuid)
                    maxDayLimit = maxDayLimit - prepaidTodayUsed
                    If maxDayLimit < 0 Then maxDayLimit = 0
                    'compare whether balance enough
                    If Val(txtBalance.Text) < maxDayLimit Then
                        maxDayLimit = Val(txtBalance.Text)
                    End If
                    'compare whether received enough
                    If receivedTotal < maxDayLimit Then
                        ' The amount may not exceed the receipt grand total either.
                        maxDayLimit = receivedTotal
                    End If
                    If Val(txtAmount.Text) >= maxDayLimit Then
                        txtAmount.Text = maxDayLimit
                    End If
                End If
            End If

            If WELSALIXAdmin3x.varLimitPrepaidEachMonth Then
                Dim selectedcontact As ixlavel.Contacts.struct_contact = contact_dll.selectContact(cboContacts.SelectedValue, False)
                ' The month cap starts from the global monthly setting only; no category value is
                ' looked up here.
                Dim maxMonthLimit As Double = WELSALIXAdmin3x.varMaxPrepaidEachMonth
                If WELSALIXAdmin3x.varLimitPrepaidEachDay Then
                    ' When the day limit is on, the month cap is first lowered to the day cap
                    ' already computed. That value is already net of today's usage, the balance
                    ' and the grand total. If that day cap is 0, the month cap becomes 0 and the
                    ' month block skips its checks.
                    If maxMonthLimit > maxDayLimit Then
                        maxMonthLimit = maxDayLimit
                    End If
                End If

                If maxMonthLimit > 0 Then
                    Dim receivedTotal As Double = frmPOS4.posReceipt.grandTotal ' reday to deduct the paid and tendered
                    ' This month's usage is then subtracted, floored at 0, and clamped by the
                    ' balance and the grand total, the same way as the day cap.
                    Dim prepaidMonthUsed As Double = pos_cls.getTotalPrepaidUsedThisMonth(selectedcontact.customeruuid)
                    maxMonthLimit = maxMonthLimit - prepaidMonthUsed
                    If maxMonthLimit < 0 Then maxMonthLimit = 0
                    'compare whether balance enough
                    If Val(txtBalance.Text) < maxMonthLimit Then
                        maxMonthLimit = Val(txtBalance.Text)
                    End If
                    'compare whether received enough
                    If receivedTotal < maxMonthLimit Then
                        maxMonthLimit = receivedTotal
                    End If
                    If Val(txtAmount.Text) >= maxMonthLimit Then
                        txtAmount.Text = maxMonthLimit
                    End If
                End If
            End If

            ' With no prepaid limit enabled, the only ceiling is the prepaid balance.
            If WELSALIXAdmin3x.varLimitPrepaidEachTrans = False And WELSALIXAdmin3x.varLimitPrepaidEachDay = False And WELSALIXAdmin3x.varLimitPrepaidEachMonth = False Then
                ' PREPAID can be autofill up by balance
                Dim maxBalance As Double = Val(txtBalance.Text)
                If Val(txtAmount.Text) >= maxBalance Then
                    txtAmount.Text = maxBalance
                End If
            End If

        ElseIf paytype = "Redeem" Then
            ' The daily redeem cap applies only when it is enabled and positive. Otherwise the
            ' else branch caps the amount at txtBalance.
            If WELSALIXAdmin3x.varLimitRedeemEachDay = True And WELSALIXAdmin3x.varMaxRedeemEachDay > 0 Then
                Dim item_uuid As String = pos_cls.dic_redemption_item
                ' The item keyed by pos_cls.dic_redemption_item is removed and the receipt is
                ' recalculated before grandTotal is read, so the total compared below excludes
                ' that item.
                pos_cls.removeItemFromPOSByitemuuid(item_uuid)
                pos_cls.calcAll()
                Dim receivedTotal As Double = frmPOS4.posReceipt.grandTotal
                Dim maxLimit As Double = WELSALIXAdmin3x.varMaxRedeemEachDay
                ' Today's redeem usage is looked up by the customer uuid resolved from the contact
                ' name in cboContacts.Text, then subtracted from the daily cap with a floor of 0.
                Dim usedLimit As Double = pos_cls.getTotalRedeemUsedToday(contact_dll.selectContactbyname_returnuuid(cboContacts.Text))
                maxLimit = maxLimit - usedLimit
                If maxLimit < 0 Then maxLimit = 0
                'compare whether balance enough
                If Val(txtBalance.Text) < maxLimit Then
                    maxLimit = Val(txtBalance.Text)
                End If
                'compare whether received enough
                If receivedTotal < maxLimit Then
                    maxLimit = receivedTotal
                End If
                If Val(txtAmount.Text) >= maxLimit Then
                    txtAmount.Text = maxLimit
                End If
            Else
                Dim maxLimit As Double = Val(txtBalance.Text)
                If Val(txtAmount.Text) >= maxLimit Then
                    txtAmount.Text = maxLimit
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each GotFocus handler below sets XwKey1.selectKeyboard to a fixed value for that box (0 or
    ''' 1), changing it only if it holds the other value. It then records the box in
    ''' XwKey1.focusCtrl.
    ''' </summary>
    Private Sub txtDCPay_GotFocus(sender As Object, e As EventArgs) Handles txtDCPay.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtDCPay
    End Sub

    Private Sub txtDCPay_TextChanged(sender As Object, e As EventArgs) Handles txtDCPay.TextChanged
        ' The check adds what has already been tendered to the debit-card amount. If the sum
        ' exceeds the receipt balance, the box is reset to the balance value.
        If (Val(txtDCPay.Text) + frmPOS4.posReceipt.tendered) > frmPOS4.posReceipt.balance Then
            txtDCPay.Text = frmPOS4.posReceipt.balance   'using balance will not exceed the balanceable amount
        End If
        ' The remaining balance is rebuilt from the receipt as roundUp minus paid history minus
        ' tendered, before the bank charge is added below.
        txtBalDebitCard.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")  'just for viewing the changes

        ' The bank charge is the pay amount times the percentage in txtDCBankChargesPercent,
        ' passed through roundup with 0.05 and shown to two decimals. For example, 100 at 1.5
        ' percent gives 1.5 before rounding.
        txtDCBankChargesValue.Text = roundup(Val(txtDCPay.Text) * Val(txtDCBankChargesPercent.Text) / 100, 0.05).ToString("0.00")
        ' The charge is added both to the displayed balance and to the card total, so the card
        ' total is the pay amount plus the charge.
        txtBalDebitCard.Text = Val(txtBalDebitCard.Text) + Val(txtDCBankChargesValue.Text)
        txtDebitCardAmt.Text = Val(txtDCPay.Text) + Val(txtDCBankChargesValue.Text)
    End Sub

    Private Sub txt3rdPartyVoucherNo_GotFocus(sender As Object, e As EventArgs) Handles txt3rdPartyVoucherNo.GotFocus
        If XwKey1.selectKeyboard = 0 Then XwKey1.selectKeyboard = 1
        XwKey1.focusCtrl = txt3rdPartyVoucherNo
    End Sub

    Private Sub txt3rdPartyVoucherRemark_GotFocus(sender As Object, e As EventArgs) Handles txt3rdPartyVoucherRemark.GotFocus
        If XwKey1.selectKeyboard = 0 Then XwKey1.selectKeyboard = 1
        XwKey1.focusCtrl = txt3rdPartyVoucherRemark
    End Sub

    Private Sub txt3rdPartyVoucherValue_GotFocus(sender As Object, e As EventArgs) Handles txt3rdPartyVoucherValue.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txt3rdPartyVoucherValue
    End Sub

    Private Sub txtCCAppCode_GotFocus(sender As Object, e As EventArgs) Handles txtCCAppCode.GotFocus
        If XwKey1.selectKeyboard = 0 Then XwKey1.selectKeyboard = 1
        XwKey1.focusCtrl = txtCCAppCode
    End Sub

    Private Sub txtCCTraceNo_GotFocus(sender As Object, e As EventArgs) Handles txtCCTraceNo.GotFocus
        If XwKey1.selectKeyboard = 0 Then XwKey1.selectKeyboard = 1
        XwKey1.focusCtrl = txtCCTraceNo
    End Sub

    Private Sub txtCheckNo_GotFocus(sender As Object, e As EventArgs) Handles txtCheckNo.GotFocus
        If XwKey1.selectKeyboard = 0 Then XwKey1.selectKeyboard = 1
        XwKey1.focusCtrl = txtCheckNo
    End Sub

    Private Sub txtChequeTendered_GotFocus(sender As Object, e As EventArgs) Handles txtChequeTendered.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtChequeTendered
    End Sub

    Private Sub txtCreditCardTendered_GotFocus(sender As Object, e As EventArgs) Handles txtCreditCardTendered.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtCreditCardTendered
    End Sub

    Private Sub txtDCAppCode_GotFocus(sender As Object, e As EventArgs) Handles txtDCAppCode.GotFocus
        If XwKey1.selectKeyboard = 0 Then XwKey1.selectKeyboard = 1
        XwKey1.focusCtrl = txtDCAppCode
    End Sub

    Private Sub txtDCTraceNo_GotFocus(sender As Object, e As EventArgs) Handles txtDCTraceNo.GotFocus
        If XwKey1.selectKeyboard = 0 Then XwKey1.selectKeyboard = 1
        XwKey1.focusCtrl = txtDCTraceNo
    End Sub

    Private Sub txtDebitCardTendered_GotFocus(sender As Object, e As EventArgs) Handles txtDebitCardTendered.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtDebitCardTendered
    End Sub

    Private Sub txtDebt_GotFocus(sender As Object, e As EventArgs) Handles txtDebt.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtDebt
    End Sub

    Private Sub txtLast4DebitCard_GotFocus(sender As Object, e As EventArgs) Handles txtLast4DebitCard.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtLast4DebitCard
    End Sub

    Private Sub txtLastFourDigits_GotFocus(sender As Object, e As EventArgs) Handles txtLastFourDigits.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtLastFourDigits
    End Sub

    Private Sub txtMemCardTendered_GotFocus(sender As Object, e As EventArgs) Handles txtMemCardTendered.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtMemCardTendered
    End Sub

    Private Sub txtNETSTendered_GotFocus(sender As Object, e As EventArgs) Handles txtNETSTendered.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtNETSTendered
    End Sub

    Private Sub txtOnlineTendered_GotFocus(sender As Object, e As EventArgs) Handles txtOnlineTendered.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtOnlineTendered
    End Sub

    Private Sub txtOtherPaymentTypesRemark_GotFocus(sender As Object, e As EventArgs) Handles txtOtherPaymentTypesRemark.GotFocus
        If XwKey1.selectKeyboard = 0 Then XwKey1.selectKeyboard = 1
        XwKey1.focusCtrl = txtOtherPaymentTypesRemark
    End Sub

    Private Sub txtOtherTendered_GotFocus(sender As Object, e As EventArgs) Handles txtOtherTendered.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtOtherTendered
    End Sub

    Private Sub txtPointsTendered_GotFocus(sender As Object, e As EventArgs) Handles txtPointsTendered.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtPointsTendered
    End Sub

    Private Sub txtPriCardNo_GotFocus(sender As Object, e As EventArgs) Handles txtPriCardNo.GotFocus
        If XwKey1.selectKeyboard = 0 Then XwKey1.selectKeyboard = 1
        XwKey1.focusCtrl = txtPriCardNo
    End Sub

    Private Sub txtPriCardRemark_GotFocus(sender As Object, e As EventArgs) Handles txtPriCardRemark.GotFocus
        If XwKey1.selectKeyboard = 0 Then XwKey1.selectKeyboard = 1
        XwKey1.focusCtrl = txtPriCardRemark
    End Sub

    Private Sub txtRoom_GotFocus(sender As Object, e As EventArgs) Handles txtRoom.GotFocus
        If XwKey1.selectKeyboard = 0 Then XwKey1.selectKeyboard = 1
        XwKey1.focusCtrl = txtRoom
    End Sub


    Private Sub txtMemCardAmt_GotFocus(sender As Object, e As EventArgs) Handles txtMemCardAmt.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtMemCardAmt
    End Sub

    Private Sub txtNETSAmount_GotFocus(sender As Object, e As EventArgs) Handles txtNETSAmount.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtNETSAmount
    End Sub

    Private Sub txtOnlineAmount_GotFocus(sender As Object, e As EventArgs) Handles txtOnlineAmount.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtOnlineAmount
    End Sub

    Private Sub txtPointsAmount_GotFocus(sender As Object, e As EventArgs) Handles txtPointsAmount.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtPointsAmount
    End Sub

    Private Sub txtPriCardAmt_GotFocus(sender As Object, e As EventArgs) Handles txtPriCardAmt.GotFocus
        If XwKey1.selectKeyboard = 1 Then XwKey1.selectKeyboard = 0
        XwKey1.focusCtrl = txtPriCardAmt
    End Sub

    Private Sub txtOnlineTransferRemark_GotFocus(sender As Object, e As EventArgs) Handles txtOnlineTransferRemark.GotFocus
        If XwKey1.selectKeyboard = 0 Then XwKey1.selectKeyboard = 1
        XwKey1.focusCtrl = txtOnlineTransferRemark
    End Sub


    ''' <summary>
    ''' Enter in the barcode box starts an ipay88 push for the selected payment type.
    ''' </summary>
    Private Sub txtIpay88Barcode_KeyDown(sender As Object, e As KeyEventArgs) Handles txtIpay88Barcode.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' A wait form is shown during the push and closed before the result is handled, so the
            ' message box and the form close are not hidden behind it.
            DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Ipay 88 processing.")
            Dim selectedrows = treePaymentType.Selection
            Dim paytype As String = ""
            If selectedrows.Count > 0 Then
                paytype = selectedrows.Item(0).GetValue("PaymentType").ToString
            End If


            Dim ipay88_cls As New ipay88
            Dim status As String
            Dim transid As String
            transid = "" 'do not wait for transid
            ' The reference is "POS" followed by a 17-digit timestamp down to milliseconds. It is
            ' shown in txtIpay88RefNo after the push.
            Dim refno As String = "POS" & DateTime.Now.ToString("yyyyMMddHHmmssfff")
            Dim contact_phone As String = ""
            Dim contact_email As String = ""
            Dim contact_name As String = ""
            Dim epaymentType As String = ""

            ' A chosen contact supplies name, email and phone. Only the fields it leaves empty are
            ' filled from the companyinfo row for WELSALIX3x.companyid.
            If cboIpay88Contacts.SelectedValue <> "" Then
                Dim u As String = cboIpay88Contacts.SelectedValue
                Dim ipaycontact As Contacts.struct_contact = contact_dll.selectContact(u, False)
                contact_name = ipaycontact.name
                contact_email = ipaycontact.email
                contact_phone = ipaycontact.phone1
                ' if contact invalid, take company info
                If contact_name = "" Or contact_email = "" Or contact_phone = "" Then
                    Dim cmd As SqlCommand = getCmd()
                    cmd.Connection.Open()
                    cmd.CommandText = "select * from companyinfo where companyid = @companyid"
                    cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                    Dim rst As SqlDataReader = cmd.ExecuteReader
                    If rst.Read Then
                        ' Each company value is used only where the contact's own value is empty.
                        contact_name = If(contact_name = "", rst.Item("companyname").ToString, contact_name)
                        contact_phone = If(contact_phone = "", rst.Item("companyphone").ToString, contact_phone)
                        contact_email = If(contact_email = "", rst.Item("companyemail").ToString, contact_email)
                    End If
                    rst.Close()
                    cmd.Connection.Close()
                End If
            Else
                ' With no contact chosen, all three values come from the company row. If no row is
                ' found, they stay empty.
                Dim cmd As SqlCommand = getCmd()
                cmd.Connection.Open()
                cmd.CommandText = "select * from companyinfo where companyid = @companyid"
                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                Dim rst As SqlDataReader = cmd.ExecuteReader
                If rst.Read Then
                    contact_name = rst.Item("companyname").ToString
                    contact_phone = rst.Item("companyphone").ToString
                    contact_email = rst.Item("companyemail").ToString
                End If
                rst.Close()
                cmd.Connection.Close()
            End If
            ' Whatever is still empty after the contact and company lookups gets the placeholder
            ' values below.
            If contact_name = "" Then contact_name = "Annonymous" 'the api dn allow null value so need placeholder
            If contact_phone = "" Then contact_phone = "0123456890" 'the api dn allow null value so need placeholder
            If contact_email = "" Then contact_email = "annonymous@annonymous.com" 'the api dn allow null value so need placeholder

            ' The payment type name is mapped through pos_cls.epaymentTypes before sending.
            ' transid and epaymentType are read after this call.
            status = ipay88_cls.pushPayments(transid, alipayposuuid, txtIpay88Barcode.Text, pos_cls.epaymentTypes(paytype).ToString, refno, Val(txtIpay88Amount.Text).ToString("0.00"), "Payment From POS System", contact_phone, contact_email, contact_name, epaymentType)

            txtIpay88RefNo.Text = refno
            txtIpay88TransID.Text = transid
            ' This is a reverse lookup: the first key whose value equals the returned epaymentType
            ' becomes returnPaymentType. If nothing matches, returnPaymentType keeps its previous
            ' value.
            For Each itm As KeyValuePair(Of String, String) In pos_cls.epaymentTypes
                If itm.Value = epaymentType Then
                    returnPaymentType = itm.Key
                    Exit For
                End If
            Next
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
            ' Only a status of "1" counts as success. The push is then settled like a cash payment
            ' with alipayposuuid, and the form closes.
            If status = "1" Then
                frmPOS4.btnCustomer.Tag = cboIpay88Contacts.SelectedValue
                ' The tendered amount is written to the receipt first, so pos_btnCashClick and
                ' frmTransInfo3x see the ipay88 amount.
                frmPOS4.posReceipt.tendered = Val(txtIpay88Amount.Text)
                frmTransInfo3x.txtTendered.Text = frmPOS4.posReceipt.tendered.ToString("0.00")
                frmPOS4.operationreturnS = pos_cls.pos_btnCashClick(frmPOS4.POSds, False, False, False, False, alipayposuuid)
                frmPOS4.operationType = "Cash"
                frmPOS4.triggerOtherPaymentTypeTransInfo()

                Me.Close()
            Else
                ' On failure, the message shows the returned transid, or a fixed text when none
                ' came back.
                If transid = "" Then
                    transid = "Fatal Error While Posting Payment"
                End If

                Dim trmb As frmTopMsgBox = New frmTopMsgBox
                trmb.showMsg(transid, 1000)
            End If
            ' The response list is reloaded after both success and failure, so the attempt just
            ' logged appears.
            populateIpay88Requery()
        End If
    End Sub

    ''' <summary>
    ''' Loads the ipay88 log rows whose transno matches alipayposuuid into the grid. An empty string
    ''' is used when alipayposuuid is Nothing.
    ''' </summary>
    Private Sub populateIpay88Requery()
        ' The data source and columns are cleared first so the grid builds its columns again from
        ' the new table. The column setup below depends on those regenerated columns.
        gcIpay88Requery.DataSource = Nothing
        gvIpay88Requery.Columns.Clear()

        Dim sql As String = ""
        ' ipay88_error is selected as an empty column. Its text is filled in per cell by
        ' gvIpay88Requery_CustomDrawCell from the stored response.
        sql = "select ipay88_uuid, ipay88_refno, ipay88_response, '' as ipay88_error, created_on from ipay88 where ipay88_transno = @transno;"
        Dim eway_da As SqlDataAdapter = DB.getlzadp()
        eway_da.SelectCommand.CommandText = sql
        eway_da.SelectCommand.Parameters.Clear()
        eway_da.SelectCommand.Parameters.AddWithValue("@transno", If(alipayposuuid, ""))
        Dim eway_ds As New DataTable
        eway_da.Fill(eway_ds)

        gcIpay88Requery.DataSource = eway_ds.DefaultView
        gcIpay88Requery.RefreshDataSource()
        gvIpay88Requery.RefreshData()

        gvIpay88Requery.Columns("ipay88_uuid").Visible = False
        gvIpay88Requery.Columns("ipay88_uuid").OptionsColumn.ShowInCustomizationForm = False

        gvIpay88Requery.Columns("ipay88_refno").Caption = "Ref. Number"

        gvIpay88Requery.Columns("ipay88_error").Caption = "Error"

        ' The raw response is hidden but kept in the data so the error text can be read from it
        ' when cells are drawn.
        gvIpay88Requery.Columns("ipay88_response").Visible = False
        gvIpay88Requery.Columns("ipay88_response").OptionsColumn.ShowInCustomizationForm = False


        gvIpay88Requery.Columns("created_on").Caption = "Created On"
        gvIpay88Requery.Columns("created_on").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvIpay88Requery.Columns("created_on").DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"

    End Sub

    ''' <summary>
    ''' Fills the Error column at draw time by parsing the hidden response of each row.
    ''' </summary>
    Private Sub gvIpay88Requery_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvIpay88Requery.CustomDrawCell
        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = DirectCast(sender, DevExpress.XtraGrid.Views.Grid.GridView)
        ' Negative row handles are skipped because only data rows have a response to read.
        If e.RowHandle < 0 Then Return
        Select Case e.Column.Name
            Case "colipay88_error"
                Dim ipay88_cls As New ipay88
                ' The response is taken from the row's display text and parsed as XML for the
                ' "a:ErrDesc" element. A new ipay88 instance is created for every cell drawn.
                Dim xmlretcode As String = gv.GetRowCellDisplayText(e.RowHandle, gv.Columns("ipay88_response"))
                Try
                    ' Any failure to read the response shows the fixed failure text instead of
                    ' stopping the grid from drawing.
                    e.DisplayText = ipay88_cls.xmlread(xmlretcode, "a:ErrDesc")
                Catch ex As Exception
                    e.DisplayText = "Fatal Error While Posting Payment"
                End Try
        End Select
    End Sub
End Class
