' Caps the amount a cashier can take as prepaid credit or as a redeem payment, checking the
' configured per-transaction, per-day and per-month limits and the remaining balance. It also
' switches the on-screen keyboard between numeric and text modes as input boxes gain focus, and
' recalculates debit card totals and bank charges. For barcode payments it calls the ipay88 object
' and, on success, records the amount on the shared POS receipt and closes the form. Most handlers
' read or write shared state: frmPOS25x.posReceipt, the WELSALIXAdmin3x settings, pos_cls helpers
' and the alipayposuuid transaction key, which also filters the requery grid.
Imports ixlavel

Partial Public Class frmPayment3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on every change to txtAmount and rebuilds the cap from scratch each time. When it
    ''' assigns a lower value to txtAmount.Text, TextChanged fires again and the checks run on the
    ''' capped value. Doubles are assigned straight to Text, so they convert implicitly: 12.5
    ''' becomes "12.5".
    ''' </summary>
    Private Sub txtAmount_TextChanged(sender As Object, e As EventArgs) Handles txtAmount.TextChanged

        ' Only the first selected node's PaymentType decides the branch. With no selection the
        ' type stays empty, so neither the prepaid nor the redeem branch runs and the amount is
        ' left as typed.
        Dim itmSelection As DevExpress.XtraTreeList.TreeListMultiSelection = treePaymentType.Selection
        Dim varPayType As String = ""
        If itmSelection.Count > 0 Then
            varPayType = itmSelection(0).GetValue("PaymentType").ToString
        End If

        ' The transaction, day and month checks run in that order, and each compares against the
        ' current txtAmount value. Each check can only lower the amount, so whichever limit is
        ' strictest ends up in the box.
        If varPayType = "Prepaid Credit" Then

            ' When the minimum rule is enabled and txtBalPrepaidCredit is below the configured
            ' minimum, the amount is forced to 0. The handler then returns before any limit is
            ' evaluated.
            If WELSALIXAdmin3x.varPrepaidMinReceiptTotal = True And Val(txtBalPrepaidCredit.Text) < WELSALIXAdmin3x.varPrepaidMinReceiptTotalValue Then
                txtAmount.Text = "0"
                Exit Sub
            End If

            If WELSALIXAdmin3x.varLimitPrepaidEachTrans = True Then

                ' The contact comes from cboContacts.SelectedValue. Its membership category
                ' supplies a member-specific limit, which getMembershipMaxPrepaidLimitTrans fills
                ' into the two variables passed to it.
                Dim varContact As Contacts.struct_contact = contact_dll.selectContact(cboContacts.SelectedValue, False)
                Dim varMbrPrepaidLimitValue As Double = 0
                Dim varMbrPrepaidLimitType As String = ""
                pos_cls.getMembershipMaxPrepaidLimitTrans(varContact.membership_category_uuid, varMbrPrepaidLimitValue, varMbrPrepaidLimitType)
                ' A membership limit is used only when both its value is above 0 and its type is
                ' non-empty; otherwise the global per-transaction setting applies. With a
                ' percentage type, for example a grand total of 200 at 10, the limit is 20.00.
                ' Formatting to "0.00" and passing through Val rounds the result to two decimals.
                If WELSALIXAdmin3x.varMaxPrepaidEachTrans > 0 Or varMbrPrepaidLimitValue > 0 Then
                    Dim varGrandTotal As Double = frmPOS25x.posReceipt.grandTotal
                    Dim varLimitCalculated As Double = 0
                    If varMbrPrepaidLimitValue > 0 And varMbrPrepaidLimitType <> "" Then
                        If varMbrPrepaidLimitType = "Percentage" Then
                            varLimitCalculated = Val((varGrandTotal * varMbrPrepaidLimitValue / 100).ToString("0.00"))
                        Else
                            varLimitCalculated = varMbrPrepaidLimitValue
                        End If
                    Else
                        If WELSALIXAdmin3x.varMaxPrepaidEachTransType = "Percentage" Then
                            varLimitCalculated = Val((varGrandTotal * WELSALIXAdmin3x.varMaxPrepaidEachTrans / 100).ToString("0.00"))
                        Else
                            varLimitCalculated = WELSALIXAdmin3x.varMaxPrepaidEachTrans
                        End If
                    End If

                    ' The limit can never exceed the balance still owed. For example, with a
                    ' balance of 15 and a limit of 20, the cap becomes 15.
                    If Val(txtBalance.Text) < varLimitCalculated Then
                        varLimitCalculated = Val(txtBalance.Text)
                    End If

                    ' The test is >=, so an amount exactly equal to the limit is rewritten with
                    ' the same value.
                    If Val(txtAmount.Text) >= varLimitCalculated Then
                        txtAmount.Text = varLimitCalculated
                    End If

                End If

            End If

            ' This is declared outside the daily block so the monthly block can reuse the
            ' remaining daily allowance. It stays 0 when the daily limit is off or no daily
            ' maximum is configured.
            Dim varMbrPrepaidLimitDay As Double = 0
            If WELSALIXAdmin3x.varLimitPrepaidEachDay = True Then

                Dim varContact As Contacts.struct_contact = contact_dll.selectContact(cboContacts.SelectedValue, False)
                ' A nonzero membership daily limit takes priority. The global daily maximum is
                ' used only when the membership value is 0 and the global one is above 0.
                Dim varMbrPrepaidLimitValue As Double = pos_cls.getMembershipMaxPrepaidLimitDay(varContact.membership_category_uuid)
                If varMbrPrepaidLimitValue <> 0 Then
                    varMbrPrepaidLimitDay = varMbrPrepaidLimitValue
                ElseIf WELSALIXAdmin3x.varMaxPrepaidEachDay > 0 Then
                    varMbrPrepaidLimitDay = WELSALIXAdmin3x.varMaxPrepaidEachDay
                End If

                If varMbrPrepaidLimitDay > 0 Then
                    Dim varGrandTotal As Double = frmPOS25x.posReceipt.grandTotal
                    ' The remaining allowance is the daily limit minus what the customer has used
                    ' today, floored at 0, then capped by the balance and by the grand total. For
                    ' example, with a limit of 100, 70 used today, a balance of 50 and a grand
                    ' total of 25, the result is 30, then stays 30, then becomes 25.
                    Dim varTotalSoFarToday As Double = pos_cls.getTotalPrepaidUsedToday(varContact.customeruuid)
                    varMbrPrepaidLimitDay = varMbrPrepaidLimitDay - varTotalSoFarToday
                    If varMbrPrepaidLimitDay < 0 Then
                        varMbrPrepaidLimitDay = 0
                    End If

                    If Val(txtBalance.Text) < varMbrPrepaidLimitDay Then
                        varMbrPrepaidLimitDay = Val(txtBalance.Text)
                    End If

                    If varGrandTotal < varMbrPrepaidLimitDay Then
                        varMbrPrepaidLimitDay = varGrandTotal
                    End If

                    If Val(txtAmount.Text) >= varMbrPrepaidLimitDay Then
                        txtAmount.Text = varMbrPrepaidLimitDay
                    End If
                End If

            End If

            If WELSALIXAdmin3x.varLimitPrepaidEachMonth = True Then

                Dim varContact As Contacts.struct_contact = contact_dll.selectContact(cboContacts.SelectedValue, False)
                ' The monthly figure starts from the global monthly maximum only; no membership
                ' lookup happens here. If the daily limit is also on, the figure is lowered to the
                ' daily allowance computed above. If that allowance came out 0, the figure becomes
                ' 0 and the > 0 test skips the monthly cap.
                Dim varLimitCalculated As Double = WELSALIXAdmin3x.varMaxPrepaidEachMonth

                If WELSALIXAdmin3x.varLimitPrepaidEachDay = True Then
                    If varLimitCalculated > varMbrPrepaidLimitDay Then
                        varLimitCalculated = varMbrPrepaidLimitDay
                    End If
                End If

                If varLimitCalculated > 0 Then
                    Dim varGrandTotal As Double = frmPOS25x.posReceipt.grandTotal
                    ' The amount already used this month is subtracted, and the result is floored
                    ' at 0 and capped by the balance and grand total. For example, a monthly
                    ' maximum of 500 with 480 used leaves 20.
                    Dim varTotalSoFarMonth As Double = pos_cls.getTotalPrepaidUsedThisMonth(varContact.customeruuid)
                    varLimitCalculated = varLimitCalculated - varTotalSoFarMonth
                    If varLimitCalculated < 0 Then
                        varLimitCalculated = 0
                    End If

                    If Val(txtBalance.Text) < varLimitCalculated Then
                        varLimitCalculated = Val(txtBalance.Text)
                    End If

                    If varGrandTotal < varLimitCalculated Then
                        varLimitCalculated = varGrandTotal
                    End If

                    If Val(txtAmount.Text) >= varLimitCalculated Then
                        txtAmount.Text = varLimitCalculated
                    End If
                End If

            End If

            ' When no prepaid limit is enabled, only the outstanding balance bounds the amount.
            If WELSALIXAdmin3x.varLimitPrepaidEachTrans = False And WELSALIXAdmin3x.varLimitPrepaidEachDay = False And WELSALIXAdmin3x.varLimitPrepaidEachMonth = False Then
                Dim varQualifyingAmount As Double = Val(txtBalance.Text)
                If Val(txtAmount.Text) >= varQualifyingAmount Then
                    txtAmount.Text = varQualifyingAmount
                End If
            End If

        ElseIf varPayType = "Redeem" Then

            ' This mirrors the prepaid minimum rule, using the redeem settings against the same
            ' txtBalPrepaidCredit figure.
            If WELSALIXAdmin3x.varRedeemMinReceiptTotal = True And Val(txtBalPrepaidCredit.Text) < WELSALIXAdmin3x.varRedeemMinReceiptTotalValue Then
                txtAmount.Text = "0"
                Exit Sub
            End If

            If WELSALIXAdmin3x.varLimitRedeemEachTrans = True Then
                If WELSALIXAdmin3x.varMaxRedeemEachTrans > 0 Then
                    ' The redemption item already on the receipt, keyed by dic_redemption_item, is
                    ' removed and calcAll runs before grandTotal is read. This way the limit is
                    ' based on the receipt without that earlier redemption line; reading
                    ' grandTotal before calcAll would still include it.
                    Dim varPrevPOSItm As String = pos_cls.dic_redemption_item
                    pos_cls.removeItemFromPOSByitemuuid(varPrevPOSItm)
                    pos_cls.calcAll()
                    Dim varGrandTotal As Double = frmPOS25x.posReceipt.grandTotal
                    Dim varLimitCalculated As Double = 0
                    If WELSALIXAdmin3x.varMaxRedeemEachTransType = "Percentage" Then
                        ' A percentage limit multiplies the grand total by the redeem ratio and
                        ' the percentage. For example, a total of 100, a ratio of 10 and 20
                        ' percent give 200.00 before the balance cap.
                        varLimitCalculated = Val((varGrandTotal * WELSALIXAdmin3x.varRedeemRatio * WELSALIXAdmin3x.varMaxRedeemEachTrans / 100).ToString("0.00"))
                    Else
                        varLimitCalculated = WELSALIXAdmin3x.varMaxRedeemEachTrans
                    End If

                    If Val(txtBalance.Text) < varLimitCalculated Then
                        varLimitCalculated = Val(txtBalance.Text)
                    End If

                    If Val(txtAmount.Text) >= varLimitCalculated Then
                        txtAmount.Text = varLimitCalculated
                    End If
                End If
            End If

            ' The daily redeem cap needs both the flag and a maximum above 0. Otherwise the Else
            ' branch applies the plain balance cap, even when the per-transaction redeem limit
            ' already ran.
            If WELSALIXAdmin3x.varLimitRedeemEachDay = True And WELSALIXAdmin3x.varMaxRedeemEachDay > 0 Then

                Dim varPrevPOSItm As String = pos_cls.dic_redemption_item
                pos_cls.removeItemFromPOSByitemuuid(varPrevPOSItm)
                pos_cls.calcAll()

                Dim varGrandTotal As Double = frmPOS25x.posReceipt.grandTotal
                Dim varLimitCalculated As Double = WELSALIXAdmin3x.varMaxRedeemEachDay
                ' Here the customer uuid is looked up from the combo's displayed text rather than
                ' from its SelectedValue.
                Dim varTotalSoFarToday As Double = pos_cls.getTotalRedeemUsedToday(contact_dll.selectContactbyname_returnuuid(cboContacts.Text))
                varLimitCalculated = varLimitCalculated - varTotalSoFarToday
                If varLimitCalculated < 0 Then
                    varLimitCalculated = 0
                End If

                If Val(txtBalance.Text) < varLimitCalculated Then
                    varLimitCalculated = Val(txtBalance.Text)
                End If

                ' The daily cap cannot exceed the receipt's grand total, which was recalculated
                ' just above after removing the earlier redemption item.
                If varGrandTotal < varLimitCalculated Then
                    varLimitCalculated = varGrandTotal
                End If

                If Val(txtAmount.Text) >= varLimitCalculated Then
                    txtAmount.Text = varLimitCalculated
                End If
            Else
                Dim varQualifyingAmount As Double = Val(txtBalance.Text)
                If Val(txtAmount.Text) >= varQualifyingAmount Then
                    txtAmount.Text = varQualifyingAmount
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each GotFocus handler points the on-screen keyboard at the focused box through focusCtrl, so
    ''' its keys type into that box. Amount fields such as this one need digits.
    ''' </summary>
    Private Sub txtDCPay_GotFocus(sender As Object, e As EventArgs) Handles txtDCPay.GotFocus

        ' The mode is switched only from TEXT to NUMPAD; any other keyboard type already selected
        ' is left alone.
        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtDCPay

    End Sub

    ''' <summary>
    ''' Keeps the debit card payment from pushing the total tendered past the receipt balance, then
    ''' refreshes the dependent totals. Overwriting the text re-raises this event with the capped
    ''' value.
    ''' </summary>
    Private Sub txtDCPay_TextChanged(sender As Object, e As EventArgs) Handles txtDCPay.TextChanged

        If Val(txtDCPay.Text) + frmPOS25x.posReceipt.tendered > frmPOS25x.posReceipt.balance Then
            txtDCPay.Text = frmPOS25x.posReceipt.balance
        End If

        ' The shown balance is rebuilt each time from the receipt as roundUp minus paidHist minus
        ' tendered. This keeps repeated edits from piling up charges on an already adjusted
        ' figure.
        txtBalDebitCard.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")

        ' The bank charge is the payment times the charge percentage divided by 100, passed to
        ' roundup with a step of 0.05. For example, 100 at 2.33 percent gives 2.33 before
        ' rounding.
        txtDCBankChargesValue.Text = roundup(Val(txtDCPay.Text) * Val(txtDCBankChargesPercent.Text) / 100, 0.05).ToString("0.00")
        ' The charge is added both to the displayed balance and to the card amount. For example, a
        ' payment of 100 with a charge of 2 gives a card amount of 102.
        txtBalDebitCard.Text = Val(txtBalDebitCard.Text) + Val(txtDCBankChargesValue.Text)
        txtDebitCardAmt.Text = Val(txtDCPay.Text) + Val(txtDCBankChargesValue.Text)

    End Sub

    ''' <summary>
    ''' Free-text fields such as card numbers and remarks do the reverse, moving the keyboard from
    ''' NUMPAD to TEXT only.
    ''' </summary>
    Private Sub txtPriCardNo_GotFocus(sender As Object, e As EventArgs) Handles txtPriCardNo.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT
        End If
        XwKey1.focusCtrl = txtPriCardNo

    End Sub

    Private Sub txtPriCardRemark_GotFocus(sender As Object, e As EventArgs) Handles txtPriCardRemark.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT
        End If
        XwKey1.focusCtrl = txtPriCardRemark

    End Sub

    Private Sub txtPriCardAmt_GotFocus(sender As Object, e As EventArgs) Handles txtPriCardAmt.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtPriCardAmt

    End Sub

    Private Sub txtOtherTendered_GotFocus(sender As Object, e As EventArgs) Handles txtOtherTendered.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtOtherTendered

    End Sub

    ''' <summary>
    ''' For third-party vouchers, the number and remark take text while the voucher value uses the
    ''' numpad.
    ''' </summary>
    Private Sub txt3rdPartyVoucherNo_GotFocus(sender As Object, e As EventArgs) Handles txt3rdPartyVoucherNo.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT
        End If
        XwKey1.focusCtrl = txt3rdPartyVoucherNo

    End Sub

    Private Sub txt3rdPartyVoucherRemark_GotFocus(sender As Object, e As EventArgs) Handles txt3rdPartyVoucherRemark.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT
        End If
        XwKey1.focusCtrl = txt3rdPartyVoucherRemark

    End Sub

    Private Sub txt3rdPartyVoucherValue_GotFocus(sender As Object, e As EventArgs) Handles txt3rdPartyVoucherValue.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txt3rdPartyVoucherValue

    End Sub

    ''' <summary>
    ''' The cheque number takes text and the cheque tendered amount uses the numpad.
    ''' </summary>
    Private Sub txtCheckNo_GotFocus(sender As Object, e As EventArgs) Handles txtCheckNo.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT
        End If
        XwKey1.focusCtrl = txtCheckNo

    End Sub

    Private Sub txtChequeTendered_GotFocus(sender As Object, e As EventArgs) Handles txtChequeTendered.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtChequeTendered

    End Sub

    ''' <summary>
    ''' Card trace numbers and approval codes are treated as text fields for both credit and debit
    ''' cards.
    ''' </summary>
    Private Sub txtCCTraceNo_GotFocus(sender As Object, e As EventArgs) Handles txtCCTraceNo.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT
        End If
        XwKey1.focusCtrl = txtCCTraceNo

    End Sub

    Private Sub txtCCAppCode_GotFocus(sender As Object, e As EventArgs) Handles txtCCAppCode.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT
        End If
        XwKey1.focusCtrl = txtCCAppCode

    End Sub

    Private Sub txtCreditCardTendered_GotFocus(sender As Object, e As EventArgs) Handles txtCreditCardTendered.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtCreditCardTendered

    End Sub

    Private Sub txtDCAppCode_GotFocus(sender As Object, e As EventArgs) Handles txtDCAppCode.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT
        End If
        XwKey1.focusCtrl = txtDCAppCode

    End Sub

    Private Sub txtDCTraceNo_GotFocus(sender As Object, e As EventArgs) Handles txtDCTraceNo.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT
        End If
        XwKey1.focusCtrl = txtDCTraceNo

    End Sub

    Private Sub txtDebitCardTendered_GotFocus(sender As Object, e As EventArgs) Handles txtDebitCardTendered.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtDebitCardTendered

    End Sub

    ''' <summary>
    ''' Last-four-digit boxes use the numpad, like the amount fields.
    ''' </summary>
    Private Sub txtLast4DebitCard_GotFocus(sender As Object, e As EventArgs) Handles txtLast4DebitCard.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtLast4DebitCard

    End Sub

    Private Sub txtLastFourDigits_GotFocus(sender As Object, e As EventArgs) Handles txtLastFourDigits.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtLastFourDigits

    End Sub

    ''' <summary>
    ''' The room field takes text; the debt, points, member card, NETS and online amount fields
    ''' below all switch to the numpad.
    ''' </summary>
    Private Sub txtRoom_GotFocus(sender As Object, e As EventArgs) Handles txtRoom.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT
        End If
        XwKey1.focusCtrl = txtRoom

    End Sub

    Private Sub txtDebt_GotFocus(sender As Object, e As EventArgs) Handles txtDebt.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtDebt

    End Sub

    Private Sub txtPointsTendered_GotFocus(sender As Object, e As EventArgs) Handles txtPointsTendered.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtPointsTendered

    End Sub

    Private Sub txtMemCardTendered_GotFocus(sender As Object, e As EventArgs) Handles txtMemCardTendered.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtMemCardTendered

    End Sub

    Private Sub txtMemCardAmt_GotFocus(sender As Object, e As EventArgs) Handles txtMemCardAmt.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtMemCardAmt

    End Sub

    Private Sub txtNETSTendered_GotFocus(sender As Object, e As EventArgs) Handles txtNETSTendered.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtNETSTendered

    End Sub

    Private Sub txtNETSAmount_GotFocus(sender As Object, e As EventArgs) Handles txtNETSAmount.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtNETSAmount

    End Sub

    Private Sub txtOnlineTendered_GotFocus(sender As Object, e As EventArgs) Handles txtOnlineTendered.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtOnlineTendered

    End Sub

    Private Sub txtOnlineAmount_GotFocus(sender As Object, e As EventArgs) Handles txtOnlineAmount.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtOnlineAmount

    End Sub

    Private Sub txtPointsAmount_GotFocus(sender As Object, e As EventArgs) Handles txtPointsAmount.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD
        End If
        XwKey1.focusCtrl = txtPointsAmount

    End Sub

    ''' <summary>
    ''' Both remark fields below switch the keyboard to text.
    ''' </summary>
    Private Sub txtOtherPaymentTypesRemark_GotFocus(sender As Object, e As EventArgs) Handles txtOtherPaymentTypesRemark.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT
        End If
        XwKey1.focusCtrl = txtOtherPaymentTypesRemark

    End Sub

    Private Sub txtOnlineTransferRemark_GotFocus(sender As Object, e As EventArgs) Handles txtOnlineTransferRemark.GotFocus

        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.NUMPAD Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.TEXT
        End If
        XwKey1.focusCtrl = txtOnlineTransferRemark

    End Sub

    ''' <summary>
    ''' The payment is submitted only when Enter is pressed in the barcode box. The barcode text is
    ''' sent as scanned, with no further checks.
    ''' </summary>
    Private Sub txtIpay88Barcode_KeyDown(sender As Object, e As KeyEventArgs) Handles txtIpay88Barcode.KeyDown

        If e.KeyCode = Keys.Enter Then

            Dim command As SqlClient.SqlCommand

            ' The wait form is shown before the blocking payment call and closed again before any
            ' result message appears or the form closes.
            DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)

            ' A method on the current instance of the Splash Screen 
            DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Ipay 88 processing.")

            Dim itmSelection As DevExpress.XtraTreeList.TreeListMultiSelection = treePaymentType.Selection
            Dim varPayType As String = ""
            If itmSelection.Count > 0 Then
                varPayType = itmSelection(0).GetValue("PaymentType").ToString
            End If

            Dim objIpay88 As New ipay88
            Dim varReply As String
            Dim varTransID As String = ""
            ' The reference is "POS" followed by a timestamp down to milliseconds. The same value
            ' is shown in txtIpay88RefNo after the call.
            Dim varRefId As String = "POS" & DateTime.Now.ToString("yyyyMMddHHmmssfff")

            Dim varEmail As String = ""
            Dim varCustName As String = ""
            Dim varContactNumber As String = ""
            Dim varPayTypeReturn As String = ""

            ' With a contact selected, name, email and phone come from that contact, and only the
            ' missing ones are filled from the companyinfo row. Without a contact, all three come
            ' from the company row.
            If cboIpay88Contacts.SelectedValue <> "" Then
                Dim varContactuuid As String = cboIpay88Contacts.SelectedValue
                Dim varContact As Contacts.struct_contact = contact_dll.selectContact(varContactuuid, False)
                varCustName = varContact.name
                varEmail = varContact.email
                varContactNumber = varContact.phone1

                If varCustName = "" Or _
                varEmail = "" Or _
                varContactNumber = "" Then
                    command = getCmd()
                    command.Connection.Open()
                    command.CommandText = "select * from companyinfo where companyid = @companyid"
                    command.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                    Dim reader As SqlClient.SqlDataReader = command.ExecuteReader()
                    If reader.Read Then
                        varCustName = If(varCustName = "", reader("companyname").ToString, varCustName)
                        varContactNumber = If(varContactNumber = "", reader("companyphone").ToString, varContactNumber)
                        varEmail = If(varEmail = "", reader("companyemail").ToString, varEmail)
                    End If
                    reader.Close()
                    command.Connection.Close()
                End If

            Else
                command = getCmd()
                command.Connection.Open()
                command.CommandText = "select * from companyinfo where companyid = @companyid"
                command.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim reader As SqlClient.SqlDataReader = command.ExecuteReader()
                If reader.Read Then
                    varCustName = reader("companyname").ToString
                    varContactNumber = reader("companyphone").ToString
                    varEmail = reader("companyemail").ToString
                End If
                reader.Close()
                command.Connection.Close()
            End If

            ' Any field still empty after both sources gets a fixed placeholder, so pushPayments
            ' never receives an empty name, phone or email.
            If varCustName = "" Then
                varCustName = "Annonymous"
            End If

            If varContactNumber = "" Then
                varContactNumber = "0123456890"
            End If

            If varEmail = "" Then
                varEmail = "annonymous@annonymous.com"
            End If

            ' The selected payment type is mapped through epaymentTypes to the code string sent,
            ' and the amount is sent with two decimals. After the call, varTransID and
            ' varPayTypeReturn are read as the transaction id and the returned type code.
            varReply = objIpay88.pushPayments(varTransID, alipayposuuid, txtIpay88Barcode.Text, pos_cls.epaymentTypes(varPayType).ToString, varRefId, Val(txtIpay88Amount.Text).ToString("0.00"), "Payment From POS System", varContactNumber, varEmail, varCustName, varPayTypeReturn)

            txtIpay88RefNo.Text = varRefId
            txtIpay88TransID.Text = varTransID

            Dim payTypeItm As KeyValuePair(Of String, String)
            ' This is a reverse lookup: the first key whose value equals the returned code becomes
            ' returnPaymentType. If nothing matches, returnPaymentType keeps its previous value.
            For Each payTypeItm In pos_cls.epaymentTypes
                If payTypeItm.Value = varPayTypeReturn Then
                    returnPaymentType = payTypeItm.Key
                    Exit For
                End If
            Next

            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)

            ' A reply of exactly "1" counts as success. The customer, tendered amount and
            ' transaction info are pushed to the POS before the cash routine runs under
            ' alipayposuuid, and then this form closes.
            If varReply = "1" Then

                getPOSfrm.leContacts.EditValue = cboIpay88Contacts.SelectedValue
                frmPOS25x.posReceipt.tendered = Val(txtIpay88Amount.Text)
                frmTransInfo3x.txtTendered.Text = frmPOS25x.posReceipt.tendered.ToString("0.00")
                frmPOS25x.operationreturnS = pos_cls.pos_btnCashClick(frmPOS25x.POSds, False, False, False, False, alipayposuuid)
                frmPOS25x.operationType = "Cash"
                frmPOS25x.triggerOtherPaymentTypeTransInfo()
                Me.Close()
            Else
                ' On failure, the text left in varTransID is what the message box shows; a generic
                ' message is used when it is empty.
                If varTransID = "" Then
                    varTransID = "Fatal Error While Posting Payment"
                End If
                Dim dlg As New frmTopMsgBox
                dlg.showMsg(varTransID, 1000)
            End If

            ' The requery grid is rebuilt after every attempt, whether it succeeded or failed.
            populateIpay88Requery()

        End If

    End Sub

    ''' <summary>
    ''' Lists the stored ipay88 records whose transno equals alipayposuuid, so earlier attempts for
    ''' this sale can be reviewed.
    ''' </summary>
    Private Sub populateIpay88Requery()

        ' The data source and columns are cleared so the grid regenerates its columns from the new
        ' table instead of keeping the old layout.
        gcIpay88Requery.DataSource = Nothing
        gvIpay88Requery.Columns.Clear()

        Dim varSQL As String = ""
        ' The query returns an empty ipay88_error column only so the grid has an Error column to
        ' display.
        varSQL = "select ipay88_uuid, ipay88_refno, ipay88_response, '' as ipay88_error, created_on from ipay88 where ipay88_transno = @transno;"

        Dim sqlAdap As SqlClient.SqlDataAdapter = DB.getlzadp()
        sqlAdap.SelectCommand.CommandText = varSQL
        sqlAdap.SelectCommand.Parameters.AddWithValue("@transno", alipayposuuid)

        Dim sqlDT As New DataTable
        sqlAdap.Fill(sqlDT)

        gcIpay88Requery.DataSource = sqlDT.DefaultView
        gcIpay88Requery.RefreshDataSource()

        gvIpay88Requery.RefreshData()

        ' The columns are fetched by name, so these names must match the select list above. The
        ' uuid and raw response columns stay in the data but are hidden, including from the
        ' customization form.
        gvIpay88Requery.Columns("ipay88_uuid").Visible = False
        gvIpay88Requery.Columns("ipay88_uuid").OptionsColumn.ShowInCustomizationForm = False
        gvIpay88Requery.Columns("ipay88_refno").Caption = "Ref. Number"
        gvIpay88Requery.Columns("ipay88_error").Caption = "Error"
        gvIpay88Requery.Columns("ipay88_response").Visible = False
        gvIpay88Requery.Columns("ipay88_response").OptionsColumn.ShowInCustomizationForm = False
        gvIpay88Requery.Columns("created_on").Caption = "Created On"
        ' Creation times are displayed as year-month-day and 24-hour time, down to seconds.
        gvIpay88Requery.Columns("created_on").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvIpay88Requery.Columns("created_on").DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"

    End Sub

End Class
