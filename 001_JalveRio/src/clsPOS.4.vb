' Validates the current point-of-sale cart and then either updates an existing receipt or creates
' a new order, and applies its side effects. The screen state comes from frmPOS25x and getPOSfrm,
' the cart rows come from the POStbl and POStblSet tables in POSds, and shared fields such as
' ccBankCharges, cvoucheroffline, thirdPartyVoucher and otherExtraCharges feed the receipt totals.
' Once a receipt uuid is known, the method records customer credit, redeem and affiliate entries,
' vouchers, linked appointment, job sheet, vehicle and pet records, petty cash, the cash drawer
' and the queue. It then prints, refreshes the customer displays, takes snapshots and posts
' bookkeeping.
Partial Public Class clsPOS
    ''' <summary>
    ''' Returns True only when the whole save path reaches its end. Every validation failure or
    ''' cancelled confirmation returns False before anything is written. disableAllPrintJob blocks
    ''' the drawer and most print jobs. suppressMsgBox skips the confirmation prompt and the fade
    ''' labels. splitPay is passed on to the drawer and print logic, and change is stored with the
    ''' receipt.
    ''' </summary>
    Public Function pos_btnOrderClick(ByRef POSds As DataSet, Optional ByVal disableAllPrintJob As Boolean = False, Optional ByVal suppressMsgBox As Boolean = False, Optional ByVal splitPay As Boolean = False, Optional ByVal change As Double = 0) As Boolean
        Dim dtm As DateTime = Now
        Dim POStbl As DataTable = POSds.Tables("POStbl")
        Dim POStblSet As DataTable = POSds.Tables("POStblSet")

        ' The checks below run in order, and the first one that fails shows its message and
        ' returns False, so no receipt is written.
        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return False
        End If
        Dim compulsoryFieldCheck As Integer
        ' When suppressMsgBox is True, a result of 1 does not stop the save, so silent callers go
        ' on even if compulsory fields are missing.
        compulsoryFieldCheck = checkCompulsoryField_tbl(frmPOS25x.POStbl, suppressMsgBox)
        ' Uses a non-short-circuit And, so both operands are evaluated, and the method returns
        ' only when the check failed and messages are not suppressed.
        If compulsoryFieldCheck = 1 And Not suppressMsgBox Then
            Return False
        End If

        Dim diff As TimeSpan
        ' The double negative reduces to roundUp = 0. When zero-value transactions are not
        ' allowed, a sale with no amount due is rejected.
        If WELSALIXAdmin3x.varOrderAllowZeroTrans = False AndAlso Not frmPOS25x.posReceipt.roundUp <> 0 Then

            Dim tbox As New frmTopMsgBox
            tbox.showMsg("There is no value for this transaction")
            Return False
        End If


        ' Both sides are rounded to two decimals through ToString and Val before comparing. For
        ' example, tendered 50.00 against roundUp 42.50 shows the cash-payment prompt and stops,
        ' but a roundUp of exactly 0 never triggers it.
        If Val(frmPOS25x.posReceipt.tendered.ToString("0.00")) >= Val(frmPOS25x.posReceipt.roundUp.ToString("0.00")) And
            Val(frmPOS25x.posReceipt.roundUp.ToString("0.00")) <> 0 Then
            Dim tbox As New frmTopMsgBox
            tbox.showMsg("Please select cash payment")
            Return False
        End If

        ' This guarantees at least one row, so the ReDim calls below never produce an array sized
        ' -1.
        If POStbl.Rows.Count <= 0 Then
            Dim tbox As New frmTopMsgBox
            tbox.showMsg("No Item Selected")
            Return False
        End If

        ' The table-number setting is compared as the string "True", not as a Boolean.
        If WELSALIXAdmin3x.varMustEnterTableNo = "True" AndAlso frmPOS25x.rcpPayment.tableNo = 0 Then
            Dim tbox As New frmTopMsgBox
            tbox.showMsg("Please enter table number")
            Return False
        End If

        ' When custom headers are enabled and none is picked, the current header is applied if
        ' there is one. Otherwise the header dialog is shown modally before the save continues.
        If WELSALIXAdmin3x.varUseHeaderCustom And frmPOS25x.cboReceiptHeader.SelectedValue = "" Then
            Dim getHId As String = WELSALIX3x.getCurrentHeader
            If getHId = "" Then
                frmPosHeader.ShowDialog()
            Else
                frmPOS25x.cboReceiptHeader.SelectedValue = getHId
            End If
        End If

        Dim paxStr As String = ""

        ' Builds a quoted, comma-separated list of cart item uuids. For items a and b the result
        ' is 'a','b'. It is passed to checkItemReloadHaveValue and recordAffiliateTrans.
        For Each rtbl As DataRow In POStbl.Rows
            If paxStr = "" Then
                paxStr = "'" & rtbl("itemuuid") & "'"
            Else
                paxStr = paxStr & ",'" & rtbl("itemuuid") & "'"
            End If
        Next

        Dim posuuid As String = frmPOS25x.posReceipt.posuuid


        ' tendered and tendered_t hold the same two-decimal text. tendered goes into the receipt
        ' save, and tendered_t is tested later for the petty-cash entry.
        Dim tendered As String = frmPOS25x.posReceipt.tendered.ToString("0.00")
        Dim tendered_t As String = frmPOS25x.posReceipt.tendered.ToString("0.00")
        Dim switchPayment As Integer = 0
        Dim totQty As Decimal = 0
        Dim totLbr As Decimal = 0
        ' Assigning 0 to a String stores the text "0", which is sent on when no cart item carries
        ' a tourism tax.
        Dim tourismTaxType As String = 0
        Dim tourismTaxAmount As Double = 0
        Dim fnlstr As String()
        ' Both arrays get exactly one slot per cart row. createItemArr fills fnlstr, and
        ' ItemArrStr receives each row's item_tag object in the loop below.
        ReDim fnlstr(POStbl.Rows.Count - 1)
        Dim ItemArrStr As ixlavel.item_tag()
        ReDim ItemArrStr(POStbl.Rows.Count - 1)

        ' When the receipt has tourism tax switched on, each qualifying item overwrites the type
        ' and amount. Only the last enabled item with an amount above zero is kept.
        For itmIdx As Integer = 0 To POStbl.Rows.Count - 1
            Dim itmTBL As DataRow = POStbl.Rows(itmIdx)
            ItemArrStr(itmIdx) = itmTBL("item_tag")
            If frmPOS25x.rcpPayment.tourismTax Then
                If ItemArrStr(itmIdx).tourism_tax_enabled And ItemArrStr(itmIdx).tourism_tax_amount > 0 Then
                    tourismTaxType = ItemArrStr(itmIdx).tourism_tax_type
                    tourismTaxAmount = ItemArrStr(itmIdx).tourism_tax_amount
                End If
            End If
        Next

        Dim nrecptPayments As New clsReceipt3x.recptPayment
        nrecptPayments = New clsReceipt3x.recptPayment


        ' The payment record returned here replaces the instance created above, and its
        ' payment_type chooses the credit, petty-cash and cash-drawer branches further down.
        nrecptPayments = insertpaymenttype()

        pos_cls.formatText()

        ' createItemArr fills fnlstr from POSds and returns the total quantity. That total is used
        ' only in the customer credit-limit check.
        totQty = createItemArr(fnlstr, POSds)

        ' Runs only when kitchen printing after a void is enabled and an existing receipt is being
        ' edited. The Not posuuid = "" test reads as Not (posuuid = "").
        If WELSALIXAdmin3x.varPrintKitchenAfterVoid = True And Not posuuid = "" Then
            Dim itmBuffDelete As String = ""

            ' Collects "posdetailuuid~qty" pairs joined by "^" from both the item rows and the set
            ' rows. Rows d1 qty 2 and d2 qty 1 give "d1~2^d2~1", and rows without a detail uuid
            ' are skipped.
            For b As Integer = 0 To POStbl.Rows.Count - 1
                Dim d As DataRow = POStbl.Rows(b)

                If d("posdetailuuid") IsNot Nothing Then
                    If Not d("posdetailuuid") = "" Then


                        If itmBuffDelete = "" Then
                            itmBuffDelete = d("posdetailuuid") & "~" & d("qty").ToString
                        Else

                            itmBuffDelete = itmBuffDelete & "^" & d("posdetailuuid") & "~" & d("qty").ToString
                        End If
                    End If
                End If
            Next

            For c As Integer = 0 To POStblSet.Rows.Count - 1
                Dim d As DataRow = POStblSet.Rows(c)

                If d("posdetailuuid") IsNot Nothing Then
                    If Not d("posdetailuuid") = "" Then
                        If itmBuffDelete = "" Then
                            itmBuffDelete = d("posdetailuuid") & "~" & d("qty").ToString
                        Else
                            itmBuffDelete = itmBuffDelete & "^" & d("posdetailuuid") & "~" & d("qty").ToString
                        End If
                    End If
                End If
            Next
            ' If no row had a detail uuid, the split returns a single empty entry rather than an
            ' empty array.
            Dim objectArr As String() = itmBuffDelete.Split("^")
            checkKitchenQueueCancelledItem(posuuid, objectArr)
        End If

        ' The customer uuid is looked up by the contact's display text. An empty result leaves
        ' cust as "", which turns off every customer-specific step later on.
        Dim cust As String = ""
        If Not getPOSfrm.leContacts.EditValue = "" AndAlso
            getPOSfrm.leContacts.Text <> "" Then
            cust = contact_dll.selectContactbyname_returnuuid(getPOSfrm.leContacts.Text)
            If cust <> "" Then
                ' totQty and the tendered amount go to the limit check, and an exceeded limit
                ' aborts before any write.
                If runningReceipt3x.limitExceeded(cust, totQty, frmPOS25x.posReceipt.tendered) Then
                    Dim msb As New frmTopMsgBox
                    msb.showMsg("The credit limit exceeded, please increase credits or make payment.")
                    Return False
                End If
            End If
        End If

        Dim creditBalance As Double = 0
        Dim refundRedeemPoint As Double = 0
        ' The code treats a positive result as a credit reload amount and -1 as a credit refund.
        ' Both cases require a selected customer.
        Dim balUpdateDetail As String = pos_cls.checkItemReloadHaveValue(POStbl, paxStr)

        If (Val(balUpdateDetail) > 0 Or Val(balUpdateDetail) = -1) And
            cust = "" Then
            Dim msb As New frmTopMsgBox
            msb.showMsg("Please select a customer to reload credit")
            Return False
        ElseIf Val(balUpdateDetail) = -1 And
            Not cust = "" Then
            creditBalance = Val(contact_dll.getMemberCreditBalance(cust))
            ' Negating roundUp turns a negative due amount into the refund size, so a roundUp of
            ' -20 gives 20. A balance of 15 fails the check because 15 < 20, as does any balance
            ' of 0 or less, or a refund of 0 or less.
            refundRedeemPoint = frmPOS25x.posReceipt.roundUp * -1
            If creditBalance <= 0 Or creditBalance < refundRedeemPoint Or refundRedeemPoint <= 0 Then

                Dim msb As New frmTopMsgBox
                msb.showMsg("Customer do not have enough credit / Transaction is 0")
                Return False
            End If
        End If

        ' A date that is blank or fails to parse keeps the default DateTime value, and that
        ' default is what gets saved.
        Dim dtmPickupDT As New DateTime
        If Not getPOSfrm.txtPickupDate.Value.ToString = "" Then
            DateTime.TryParse(getPOSfrm.txtPickupDate.Value, dtmPickupDT)
        End If

        Dim dtmWarrantyDT As New DateTime
        If Not getPOSfrm.txtWarrantyDt.Value.ToString = "" Then
            DateTime.TryParse(getPOSfrm.txtWarrantyDt.Value, dtmWarrantyDT)
        End If

        Dim dtmServiceDT As New DateTime
        If Not getPOSfrm.txtServiceDt.Value.ToString = "" Then
            DateTime.TryParse(getPOSfrm.txtServiceDt.Value, dtmServiceDT)
        End If

        Dim dtmPickupDoneDate As New DateTime
        Dim dtmDeliveryDate As New DateTime
        Dim dtmServiceDoneDate As New DateTime

        ' The done dates keep the default DateTime unless their check boxes are ticked.
        If getPOSfrm.chkPickupDone.Checked = True Then
            dtmPickupDoneDate = getPOSfrm.dtpPickupDoneDate.Value
        End If

        If getPOSfrm.chkServiceDone.Checked = True Then
            dtmServiceDoneDate = getPOSfrm.dtpServiceDoneDate.Value
        End If

        Dim dtAlert1 As DateTime = getPOSfrm.dtpAlert1.Value
        Dim dtAlert2 As DateTime = getPOSfrm.dtpAlert2.Value
        Dim dtAlert3 As DateTime = getPOSfrm.dtpAlert3.Value

        ' The header id is sent only when custom headers are enabled; otherwise an empty string is
        ' saved.
        Dim headerSelected As String = ""
        If WELSALIXAdmin3x.varUseHeaderCustom Then
            headerSelected = getPOSfrm.cboReceiptHeader.SelectedValue
        End If

        Dim remark As String = frmPOS25x.posReceipt.transRemark

        Dim bankChargesPercent As Double = 0
        Dim bankChargesValue As Double = 0
        ' The percent keeps only the last row's value, while the value is summed. Rows of (2%,
        ' 1.00) and (3%, 1.50) give a percent of 3 and a value of 2.50.
        If ccBankCharges.Rows.Count > 0 Then
            For Each row As DataRow In ccBankCharges.Rows
                bankChargesPercent = row("ccbankchargespercent")
                bankChargesValue = bankChargesValue + row("ccbankchargesvalue")
            Next
        End If


        switchPayment = 0
        Dim tableNo As Integer = 0
        ' Both voucher totals are computed against grandTotal before the save, so the update and
        ' create paths store the same figures.
        Dim offlineVoucherDetail As Double = calcOfflineVoucher(cvoucheroffline, frmPOS25x.posReceipt.grandTotal)
        Dim thirdPartyVoucherDetail As Double = calc3rdPartyVoucher(thirdPartyVoucher, frmPOS25x.posReceipt.grandTotal)

        ' A non-empty posuuid means an existing receipt is being edited and is updated in place.
        ' An empty one creates a new order.
        If Not posuuid = "" Then
            If Not frmPOS25x.posReceipt.posuuid = "" Then

                tableNo = frmPOS25x.rcpPayment.tableNo


                ' switchPayment stays 0 unless the receipt sits on a table. It is later passed to
                ' the item and kitchen print routines.
                If tableNo > 0 Then
                    switchPayment = runningReceipt3x.getReceiptTable(posuuid)
                End If

                ' These two calls run before updateReceipt, and before the reverse-and-deduct
                ' calls below, using the receipt's stored prepaid credit and redeem point data.
                runningReceipt3x.deductVoidedReceiptPrepaidCredit(posuuid)

                runningReceipt3x.deductVoidedReceiptRedeemPoint(posuuid, "Recalculate along with an updated receipt")
                ' A status that is blank, Pending or None is switched to the configured cash
                ' status only when nothing remains due (roundUp <= 0).
                If (getPOSfrm.btnPosStatus.Tag = "" Or getPOSfrm.btnPosStatus.Tag = "Pending" Or getPOSfrm.btnPosStatus.Tag = "None") AndAlso
                        WELSALIXAdmin3x.varAutoPosStatusCash <> "" And
                        frmPOS25x.posReceipt.roundUp <= 0 Then
                    getPOSfrm.btnPosStatus.Tag = WELSALIXAdmin3x.varAutoPosStatusCash
                End If


                ' Passes the status tag through ToString, so the tag must not be Nothing at this
                ' point.
                runningReceipt3x.updateReceipt(getPOSfrm.txtReceiptNo.Text, frmPOS25x.POSds,
                                          posuuid, fnlstr, ItemArrStr, tendered, "", "",
                                          frmPOS25x.posReceipt.extraDisc, cust, nrecptPayments,
                                          totLbr, WELSALIX3x.getAdminIDFromAdminUsercode(getPOSfrm.cboServiceBy.Text), frmPOS25x.rcpPayment.tableNo,
                                          frmPOS25x.rcpPayment.taxAmt, dtmPickupDT, dtmWarrantyDT,
                                          dtmServiceDT, frmPOS25x.posReceipt.srvcPct,
                                          Val(getPOSfrm.txtPax.Text), getPOSfrm.btnPosStatus.Tag.ToString, True, Nothing, Nothing,
                                          dtmServiceDoneDate, Nothing, dtAlert1, dtAlert2, dtAlert3, headerSelected, remark, offlineVoucherDetail, bankChargesValue, thirdPartyVoucherDetail,
                                          Nothing, frmPOS25x.rcpPayment.tourismTax, tourismTaxType, tourismTaxAmount, Val(frmPOS25x.tsLblTourismTax.Text), otherExtraCharges, Val(frmPOS25x.btnPager.Text), change)
                ' The fade label confirms the update, and the timer started here hides it again.
                If suppressMsgBox = False Then
                    frmPOS25x.lblFadeLabel.Text = "Receipt " & getPOSfrm.txtReceiptNo.Text & " updated"
                    frmPOS25x.lblFadeLabel.Visible = True
                    frmPOS25x.tmrLabelFade.Start()
                End If

                ' Errors from the reload and its transaction record are caught and ignored, so the
                ' receipt that was already updated is not rolled back.
                If Val(balUpdateDetail) > 0 And Not cust = "" Then
                    Try
                        pos_cls.reloadCredit(cust, balUpdateDetail)
                        pos_cls.recordReloadCreditTrans(cust, POStbl, posuuid)
                    Catch ex As Exception

                    End Try
                ElseIf Val(balUpdateDetail) = -1 And Not cust = "" Then
                    ' The refund is written as a negative amount with the "Deduct" action,
                    ' labelled with the receipt number.
                    If refundRedeemPoint > 0 Then
                        Dim cntObj As New clsContact3x
                        cntObj.updateCreditBalance(refundRedeemPoint * -1, cust, "Deduct", "Refund Credit - " & frmPOS25x.posReceipt.receiptno)
                    End If
                End If

                ' Reverse runs before deduct, so the customer's credit deduction is recalculated
                ' against the current cart rather than stacked on the old one.
                If nrecptPayments.payment_type = "9" Then
                    If Not cust = "" Then
                        pos_cls.reverseDeductCustomerCreditBalance(posuuid, cust)
                        pos_cls.deductCustomerCreditBalance(posuuid, cust, POStbl)
                    End If
                Else
                    'this new code block is to check whether got any prepaid item 
                    Dim prepaidItemId As String = dic_prepaid_item
                    ' dic_prepaid_item holds one item uuid, and the loop stops at the first cart
                    ' row that matches it.
                    Dim existInCart As Boolean = False
                    For Each rtbl As DataRow In POStbl.Rows
                        If rtbl("itemuuid") = prepaidItemId Then
                            existInCart = True
                            Exit For
                        End If
                    Next

                    If existInCart = True Then
                        If Not cust = "" Then
                            pos_cls.reverseDeductCustomerCreditBalance(posuuid, cust)
                            pos_cls.deductCustomerCreditBalance(posuuid, cust, POStbl)
                        End If
                    End If
                End If


                ' Redeem balance is reversed and then re-deducted for the edited receipt, and the
                ' affiliate transaction is recorded with the item uuid list.
                If Not cust = "" Then
                    pos_cls.reverseDeductCustomerRedeemBalance(posuuid, cust)
                    pos_cls.deductCustomerRedeemBalance(cust, posuuid, POStbl)
                    pos_cls.recordAffiliateTrans(cust, posuuid, POStbl, paxStr)
                End If

                ' Installment, table occupancy and location data are saved when any of these
                ' conditions holds. The optional fourth argument is left out, and the member's
                ' credit balance is passed last.
                If frmPOS25x.chkInstallment.Checked Or
                    (WELSALIXAdmin3x.varManualClearTable = True And frmPOS25x.rcpPayment.tableNo > 0) Or
                    selectedLocation <> "" Or
                    selectedTimeSlot <> "" Or
                    WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                    pos_cls.saveInstallmentAndTableOccupied(posuuid, frmPOS25x.chkInstallment.Checked, frmPOS25x.nuInstallRemindFre.Value, , contact_dll.getMemberCreditBalance(cust))
                End If
                ' Attachments are saved for the updated receipt only after all customer balance
                ' changes.
                saveAttach(posuuid, getPOSfrm.txtTag, getPOSfrm.dgwAttach)
            Else
                Dim tbox As New frmTopMsgBox
                tbox.showMsg("Receipt cannot be found")
            End If

        Else
            ' New orders can be blocked entirely by setting. The receipt number below is taken
            ' before confirmation, so it is assigned even if the cashier then cancels.
            If WELSALIXAdmin3x.varDisableNewOrder Then

                Dim tbox As New frmTopMsgBox
                tbox.showMsg("New order cannot be created.")
                Return False
            End If
            'this is to stop resume kitchen print happen after order
            frmPOS25x.posReceipt.receiptno = WELSALIXAdmin3x.varPrefix & runningReceipt3x.getReceiptNo

            ' The prompt is skipped, and the answer treated as Ok, when messages are suppressed,
            ' when justCreateOrder is set, or when order confirmation is turned off.
            Dim dialogRes As MsgBoxResult
            If suppressMsgBox = False Then
                If getPOSfrm.justCreateOrder Then
                    dialogRes = MsgBoxResult.Ok
                Else
                    If WELSALIXAdmin3x.varOrderConfirm Then
                        dialogRes = MsgBox("Create a new order?", MsgBoxStyle.OkCancel)
                    Else
                        dialogRes = MsgBoxResult.Ok
                    End If
                End If
            Else
                dialogRes = MsgBoxResult.Ok
            End If

            ' A missing tag becomes "None", so the status tests and the ToString call in
            ' saveReceipt do not hit Nothing.
            If getPOSfrm.btnPosStatus.Tag Is Nothing Then
                getPOSfrm.btnPosStatus.Tag = "None"
            End If

            If dialogRes = MsgBoxResult.Ok Then

                ' The cash status wins when nothing remains due; otherwise the configured order
                ' status is applied if there is one.
                If getPOSfrm.btnPosStatus.Tag = "" Or getPOSfrm.btnPosStatus.Tag = "None" Then
                    If WELSALIXAdmin3x.varAutoPosStatusCash <> "" And
                        frmPOS25x.posReceipt.roundUp <= 0 Then
                        getPOSfrm.btnPosStatus.Tag = WELSALIXAdmin3x.varAutoPosStatusCash
                    ElseIf WELSALIXAdmin3x.varAutoPosStatusOrder <> "" Then
                        getPOSfrm.btnPosStatus.Tag = WELSALIXAdmin3x.varAutoPosStatusOrder
                    End If

                End If

                ' saveReceipt returns the new receipt uuid, which replaces the empty posuuid and
                ' is used by every step below.
                posuuid = runningReceipt3x.saveReceipt(frmPOS25x.posReceipt.receiptno,
                                                      frmPOS25x.POSds,
                                                      ItemArrStr, tendered, "", "",
                                                      frmPOS25x.posReceipt.extraDisc,
                                                      cust, nrecptPayments,
                                                      totLbr, WELSALIX3x.getAdminIDFromAdminUsercode(getPOSfrm.cboServiceBy.Text),
                                                      frmPOS25x.rcpPayment.tableNo, frmPOS25x.rcpPayment.taxAmt,
                                                      dtmPickupDT, dtmWarrantyDT,
                                                      dtmServiceDT, frmPOS25x.posReceipt.srvcPct,
                                                      Val(getPOSfrm.txtPax.Text),
                                                      getPOSfrm.btnPosStatus.Tag.ToString,
                                                      False, dtAlert1, dtAlert2, dtAlert3, headerSelected, remark, offlineVoucherDetail, bankChargesValue, thirdPartyVoucherDetail, Nothing, frmPOS25x.rcpPayment.tourismTax, tourismTaxType, tourismTaxAmount, Val(frmPOS25x.tsLblTourismTax.Text), otherExtraCharges, "", Val(frmPOS25x.btnPager.Text), change)
                frmPOS25x.posReceipt.posuuid = posuuid
                getPOSfrm.justCreateOrder = False

                ' Same reload or refund handling as the update path, with reload errors swallowed
                ' after the receipt already exists.
                If Val(balUpdateDetail) > 0 And Not cust = "" Then
                    Try
                        pos_cls.reloadCredit(cust, balUpdateDetail)
                        pos_cls.recordReloadCreditTrans(cust, POStbl, posuuid)
                    Catch ex As Exception

                    End Try
                ElseIf Val(balUpdateDetail) = -1 And Not cust = "" Then
                    If refundRedeemPoint > 0 Then
                        Dim cntObj As New clsContact3x
                        cntObj.updateCreditBalance(refundRedeemPoint * -1, cust, "Deduct", "Refund Credit - " & frmPOS25x.posReceipt.receiptno)
                    End If
                End If

                ' A new receipt has no earlier entries, so only the deduct calls run here, without
                ' the reverse calls used when updating.
                If nrecptPayments.payment_type = "9" Then
                    If Not cust = "" Then
                        pos_cls.deductCustomerCreditBalance(posuuid, cust, POStbl)
                    End If
                Else
                    'this new code block is to check whether got any prepaid item 
                    Dim prepaidItemId As String = dic_prepaid_item
                    Dim existInCart As Boolean = False
                    For Each rtbl As DataRow In POStbl.Rows
                        If rtbl("itemuuid") = prepaidItemId Then
                            existInCart = True
                            Exit For
                        End If
                    Next

                    If existInCart = True Then
                        If Not cust = "" Then
                            pos_cls.deductCustomerCreditBalance(posuuid, cust, POStbl)
                        End If
                    End If
                End If

                ' With no customer selected, neither redeem points nor affiliate transactions are
                ' recorded.
                If Not cust = "" Then
                    pos_cls.deductCustomerRedeemBalance(cust, posuuid, POStbl)
                    pos_cls.recordAffiliateTrans(cust, posuuid, POStbl, paxStr)
                End If

                saveAttach(posuuid, getPOSfrm.txtTag, getPOSfrm.dgwAttach)

                If frmPOS25x.chkInstallment.Checked Or
                    (WELSALIXAdmin3x.varManualClearTable = True And frmPOS25x.rcpPayment.tableNo > 0) Or
                    selectedLocation <> "" Or
                    selectedTimeSlot <> "" Or
                    WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                    pos_cls.saveInstallmentAndTableOccupied(posuuid, frmPOS25x.chkInstallment.Checked, frmPOS25x.nuInstallRemindFre.Value, , contact_dll.getMemberCreditBalance(cust))
                End If

                ' Order stickers print only when both the copy count is above zero and sticker
                ' printing is on, and disableAllPrintJob does not block them.
                If WELSALIXAdmin3x.varOrderStickerCopy > 0 And WELSALIXAdmin3x.varPrintOrderSticker Then
                    Dim reportOrderSticker As New clsReportPrinter3x(WELSALIXAdmin3x.varOrderStickerPrinterSetting)
                    reportOrderSticker.printOrderSticker(posuuid)
                End If
                If suppressMsgBox = False Then
                    frmPOS25x.lblFadeLabel.Text = "Order " & frmPOS25x.posReceipt.receiptno & " created"
                    frmPOS25x.lblFadeLabel.Visible = True
                    frmPOS25x.tmrLabelFade.Start()
                End If
            Else
                ' The cashier cancelled, so the display goes back to the cart total, the pending
                ' bank charge rows are cleared, and the method returns False without saving.
                sendToDisplay1("Total " & WELSALIXAdmin3x.varCurrency & " " & (Val(getPOSfrm.tsLblTtl.Text).ToString("0.00")), "   ")
                If getPOSfrm.SerialPortDisplay2.IsOpen Then
                    clearStandDisplay2(getPOSfrm.SerialPortDisplay2)
                    getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2("Total " & WELSALIXAdmin3x.varCurrency & " " & (Val(getPOSfrm.tsLblTtl.Text).ToString("0.00"))))
                    getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2("   "))
                End If
                ccBankCharges.Rows.Clear()
                Return False
            End If


        End If


        ' From here on, both the update and create paths share the same posuuid. Voucher rows are
        ' saved only when present.
        If cvoucheroffline.Rows.Count > 0 Then
            saveOfflineVoucher(posuuid, cvoucheroffline)
        End If
        If thirdPartyVoucher.Rows.Count > 0 Then
            save3rdPartyVoucher(posuuid, thirdPartyVoucher)
        End If

        ' The cashier's Yes or No answer on appointment completion is passed with the appointment
        ' id from the tag.
        If Not getPOSfrm.txtAppt.Tag = "" Then
            Dim closeApptMsg As New frmTopMsgBox
            closeApptMsg.showMsg("Is this appoiment completed?", True, "No", True, "Yes", True)
            Dim evtObj As New ixlavel.clsEvent3x(db_conn, WELSALIX3x)
            evtObj.saveDoc_event(posuuid, getPOSfrm.txtAppt.Tag, closeApptMsg.clicked)
        End If


        ' A job sheet is linked only when its id tag is set.
        If Not getPOSfrm.txtJobSheet.Tag = "" Then
            Dim optoJobSheetObj As New clsOptoJobSheet
            optoJobSheetObj.updateJobSheetReceiptNo(getPOSfrm.txtJobSheet.Tag, posuuid)
        End If

        ' A tagged vehicle is linked directly. Otherwise a typed registration number is looked up,
        ' then saved as new when no uuid is found or partially updated when one is, before being
        ' linked to the receipt.
        Dim vehicelObj As New clsVehicle
        If Not getPOSfrm.txtVehicleNo.Tag = "" Then
            vehicelObj.saveVehicleDoc(posuuid, getPOSfrm.txtVehicleNo.Tag, getPOSfrm.leContacts.EditValue, Val(getPOSfrm.txtVehicleMileage.Text), getPOSfrm.dtpVehicleNextServiceDate.Value, getPOSfrm.txtRemark.Text, Val(getPOSfrm.txtNextServiceMileage.Text))
        ElseIf getPOSfrm.txtVehicleNo.Tag = "" And Not getPOSfrm.txtVehicleNo.Text = "" Then
            Dim vehicleUUID As String = vehicelObj.getVehicleuuidFromRegNo(getPOSfrm.txtVehicleNo.Text)
            Dim vehicle As New clsVehicle.vehicle
            vehicle = populateVehicle(vehicleUUID, cust, getPOSfrm.txtVehicleNo.Text, getPOSfrm.cboMaker.Text, getPOSfrm.cboModel.Text, getPOSfrm.cboColor.Text, Val(getPOSfrm.txtVehicleMileage.Text))

            If vehicleUUID = "" Then
                vehicleUUID = vehicelObj.save(vehicle)
            Else
                vehicleUUID = vehicelObj.updatePartial(vehicleUUID, vehicle)
            End If

            vehicelObj.saveVehicleDoc(posuuid, vehicleUUID, getPOSfrm.leContacts.EditValue, Val(getPOSfrm.txtVehicleMileage.Text), getPOSfrm.dtpVehicleNextServiceDate.Value, getPOSfrm.txtRemark.Text, Val(getPOSfrm.txtNextServiceMileage.Text))
        End If

        ' Pet records are written only when the pet tab is visible.
        If frmPOS25x.tPet.PageVisible Then
            If Not getPOSfrm.txtPet.Tag = "" Then
                savePetDoc(posuuid, getPOSfrm.txtPet.Tag, getPOSfrm.leContacts.EditValue, getPOSfrm.dtpPetNextServDate.Value, getPOSfrm.txtPetRemark.Text)
            End If
            'during order also can create new job sheet
            'for pet 
            If Not frmPOS25x.txtPetJobSheet.Tag = "" Then
                Dim pObj As New ixlavel.clsPets(modGlobals.db_conn, modGlobals.WELSALIX3x)
                pObj.savePetJobSheetrefuuid(frmPOS25x.txtPetJobSheet.Tag, posuuid)
            End If
        End If


        ' savePIM runs for every receipt that gets this far.
        frmdocPIM3x.savePIM(posuuid)

        'Prepare cashier transaction
        Dim totalDeposit As Double = 0
        totalDeposit = Val(tendered) - frmPOS25x.posReceipt.roundUp

        ' Petty cash is recorded for payment types 1, 14, 17 and 18 when the tendered amount is
        ' not zero. Type 18 also needs its payment name to map to 1, and the amount is the last
        ' payment stored for this receipt.
        If Val(tendered_t) <> 0 AndAlso (nrecptPayments.payment_type = 1 _
           Or nrecptPayments.payment_type = "14" Or nrecptPayments.payment_type = "17" Or nrecptPayments.payment_type = "18") Then
            If nrecptPayments.payment_type = "18" Then
                If Me.dic_payment_type_other_pettycash(nrecptPayments.payment_type_name) = 1 Then
                    Dim amt As Double = Me.getLastPaymentAmount(posuuid)
                    insertpettycash(amt, posuuid, frmPOS25x.posReceipt.receiptno, cust, True)
                End If
            Else
                Dim amt As Double = Me.getLastPaymentAmount(posuuid)
                insertpettycash(amt, posuuid, frmPOS25x.posReceipt.receiptno, cust, True)
            End If

        End If

        ' In VB, And binds tighter than Or, so this reads as (splitPay And auto-open) Or
        ' auto-open-on-order. The result must also have the cash drawer enabled and print jobs
        ' allowed.
        If (splitPay And WELSALIXAdmin3x.varAutoOpenCashDrawer Or
                WELSALIXAdmin3x.varAutoOpenDrawerOrder) And
                WELSALIXAdmin3x.varCashDrawer = True And
                Not disableAllPrintJob Then
            ' By precedence, payment type 1 opens the drawer regardless of amount, while types 5
            ' and 9 need tendered > 0. tendered is a string, converted implicitly for that
            ' comparison.
            If WELSALIXAdmin3x.varOpenDrawerOnlyCash Then
                If nrecptPayments.payment_type = 1 _
                   Or (nrecptPayments.payment_type = 5 Or nrecptPayments.payment_type = 9) _
                    And tendered > 0 Then
                    cashDrawer3x_cls.open_cash_drawer()
                End If
            Else
                cashDrawer3x_cls.open_cash_drawer()
            End If
        End If

        ' Only the first settings row is read. The COALESCE calls give 0 or "" when a value is
        ' null, so the comparisons below do not meet DBNull.
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()
        cmd.CommandText = "select COALESCE(receiptQtype, 0) as receiptQtype, COALESCE(receiptQenable, 0) as receiptQenable, coalesce(receiptQPrint, '') as receiptQPrint FROM qsett"
        Dim r As SqlClient.SqlDataReader = cmd.ExecuteReader
        Dim v As Boolean = r.Read
        ' A queue entry is created only when queueing is enabled, its print trigger is "Order",
        ' and the queue type is above zero.
        If v = True AndAlso
            (r("receiptQenable") = 1 And
            r("receiptQPrint") = "Order" _
            And Val(r("receiptQtype")) > 0) Then
            Dim q As New clsQueue
            q.insertQ_receiptuuid(posuuid, frmPOS25x.posReceipt.receiptno, CInt(r("receiptQtype")))
        End If
        r.Close()
        cmd.Connection.Close()


        ' Item stickers print whenever the setting is on, and disableAllPrintJob does not block
        ' them.
        If WELSALIXAdmin3x.varPrintItemSticker Then
            Dim reportItemSticker As New clsReportPrinter3x(WELSALIXAdmin3x.varItemStickerPrinterSetting)
            reportItemSticker.printItemSticker(posuuid)
        End If

        If WELSALIXAdmin3x.varPrintOrder And Not disableAllPrintJob Then
            Dim countr As Integer = 0
            ' The copy count comes from the 80mm setting first, then A4. If neither is set, countr
            ' stays 0.
            If WELSALIXAdmin3x.varReceipt80mm Then
                countr = WELSALIXAdmin3x.varReceiptCopy
            ElseIf WELSALIXAdmin3x.varReceiptA4 Then
                countr = WELSALIXAdmin3x.varReceiptCopyA4
            End If

            ' A print failure is logged as a printer alert instead of failing the order, which is
            ' already saved at this point.
            Try
                Me.print_posuuid(posuuid, False, countr, False, False, "order", splitPay, "")
            Catch ex As Exception
                alert_dll.insertAlert("", "", "", "Unable to print receipt, please check printer driver.", ixlavel.clsAlert3x.alertType.PrinterError, WELSALIX3x.currentAdminUUID, "", 1, False)
            End Try

        End If

        ' The split-pay receipt is built with every content section switched on and printed on the
        ' receipt printer.
        If WELSALIXAdmin3x.varPrintSplitPayInfo Then

            Dim recptCntSP As New clsReportPrinter3x.receiptContent
            recptCntSP.Logo = WELSALIXAdmin3x.varUseLogo
            recptCntSP.Header = True
            recptCntSP.TransInfo = True
            recptCntSP.ItemDetails = True
            recptCntSP.PaymentInfo = True
            recptCntSP.Footer = True
            Dim repSP As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
            Dim stringSP As String = repSP.prepareReceiptSplitPay(posuuid, recptCntSP, False)
            repSP.g_dataToPrint = stringSP

            repSP.print()
        End If

        ' posReceipt.posuuid is set to the saved receipt before each item or kitchen print call.
        If WELSALIXAdmin3x.varPrintItemSeparatelyOrder = "True" And Not disableAllPrintJob Then
            Dim recptCnt As clsReportPrinter3x.receiptContent
            recptCnt.ItemDetails = True
            recptCnt.TransInfo = True
            frmPOS25x.posReceipt.posuuid = posuuid
            pos_btnPrintItemClick(switchPayment, tableNo, splitPay)
        End If
        If WELSALIXAdmin3x.varFullItemPrint And Not disableAllPrintJob Then
            frmPOS25x.posReceipt.posuuid = posuuid
            Dim reportItem As New clsReportPrinter3x(WELSALIXAdmin3x.varItemPrinterSetting)
            reportItem.prepareFullKitchenItemString(WELSALIXAdmin3x.varItemPrinterSetting, posuuid, switchPayment, tableNo)
        End If

        If WELSALIXAdmin3x.varFullCategoryPrint Then
            frmPOS25x.posReceipt.posuuid = posuuid
            Dim reportItem As New clsReportPrinter3x(WELSALIXAdmin3x.varItemPrinterSetting)
            reportItem.prepareFullCategoryKitchenItemString(WELSALIXAdmin3x.varItemPrinterSetting, posuuid, switchPayment, tableNo, splitPay)
        End If


        ' The receipt number is read back by uuid, so the dual screen and the snapshot name use
        ' the stored value.
        Dim receiptno As String = runningReceipt3x.getReceiptNOviaUUID(posuuid, False)

        If WELSALIXAdmin3x.varDualScreen And WELSALIXAdmin3x.varDualScreenTranInfo Then
            frm2ndTransInfo3x.txtReceiptNo.Text = receiptno

            If Not getPOSfrm.leContacts.Text = "" Then
                frm2ndTransInfo3x.txtCust.Text = getPOSfrm.leContacts.Text
                frm2ndTransInfo3x.txtCust.Tag = getPOSfrm.leContacts.EditValue
            Else
                frm2ndTransInfo3x.txtCust.Text = ""
                frm2ndTransInfo3x.txtCust.Tag = ""
            End If

            frm2ndTransInfo3x.txtServBy.Text = getPOSfrm.cboServiceBy.Text
            frm2ndTransInfo3x.txtGrandTotal.Text = frmPOS25x.posReceipt.grandTotal.ToString("0.00")
            ' The shown amount adds bank and other charges beyond those already in rcpPayment. For
            ' example, roundUp 100 with bank charges 2.50 and bankValue 0 shows 102.50.
            frm2ndTransInfo3x.txtRoundUp.Text = (frmPOS25x.posReceipt.roundUp + (bankChargesValue - frmPOS25x.rcpPayment.bankValue) + (otherExtraCharges - frmPOS25x.rcpPayment.otherValue)).ToString("0.00")
            frm2ndTransInfo3x.txtExtraDisc.Text = frmPOS25x.posReceipt.extraDisc.ToString("0.00")
            frm2ndTransInfo3x.txtSrvcAmt.Text = frmPOS25x.posReceipt.srvcPct
            frm2ndTransInfo3x.txtSrvc.Text = frmPOS25x.posReceipt.srvcValue
            frm2ndTransInfo3x.txtTaxAmt.Text = frmPOS25x.rcpPayment.taxAmt.ToString
            frm2ndTransInfo3x.txtTax.Text = frmPOS25x.posReceipt.tax.ToString("0.00")
            frm2ndTransInfo3x.txtBeforeTax.Text = frmPOS25x.posReceipt.beforeTax.ToString("0.00")
            frm2ndTransInfo3x.txtTendered.Text = frmPOS25x.posReceipt.tendered
            frm2ndTransInfo3x.txtChange.Text = frmPOS25x.posReceipt.change.ToString("0.00")
            ' The service-by and customer fields set above are overwritten here. The current
            ' user's code is used when no one is selected, and the customer shows blank when none
            ' was resolved.
            frm2ndTransInfo3x.txtServBy.Text = If(getPOSfrm.cboServiceBy.Text = "", WELSALIXAdmin3x_local.getUserCode_Table(WELSALIX3x.currentAdminUUID), getPOSfrm.cboServiceBy.Text)
            frm2ndTransInfo3x.txtCust.Text = If(cust = "", "", getPOSfrm.leContacts.Text)
            frm2ndTransInfo3x.txtTableName.Text = getPOSfrm.txtTableName.Text
            frm2ndTransInfo3x.txtPax.Text = getPOSfrm.txtPax.Text
            frm2ndTransInfo3x.txtBankAmt.Text = bankChargesPercent.ToString("0.00") & "%"
            frm2ndTransInfo3x.txtBankValue.Text = bankChargesValue.ToString("0.00")
            frm2ndTransInfo3x.Show()
        End If


        ' When serialportLock is set, this display refresh is skipped once and the lock is cleared
        ' for the next call.
        If Not getPOSfrm.serialportLock Then
            sendToDisplay1("Total " & WELSALIXAdmin3x.varCurrency & " " & (Val(frmTransInfo3x.txtRoundUp.Text).ToString("0.00")), "   ")
            If getPOSfrm.SerialPortDisplay2.IsOpen Then
                clearStandDisplay2(getPOSfrm.SerialPortDisplay2)
                getPOSfrm.SerialPortDisplay2.Write(stringStandDisplay2("Total " & WELSALIXAdmin3x.varCurrency & " " & (Val(frmTransInfo3x.txtRoundUp.Text).ToString("0.00"))))
                getPOSfrm.SerialPortDisplay2.Write(stringStandDisplay2("   "))
            End If
        Else
            getPOSfrm.serialportLock = False

        End If


        ' The transaction fields are reset only after everything above has read them.
        resettxtfield(WELSALIXAdmin3x.varShowTransForm)
        updatePettyCashDisplay()

        ' Stores the uuid on both forms so later actions can refer to the receipt just saved.
        frmPOS25x.posReceipt.posuuid = posuuid
        getPOSfrm.lastPOSuuid = posuuid

        Dim tBG As New Threading.Thread(
            Sub()
            End Sub
            )
        tBG.Start()
        ' diff holds the time elapsed since the method started.
        diff = Now.Subtract(dtm)

        ' The stock-remaining screen is refreshed only for the clinic and sport modules.
        If WELSALIXAdmin3x.varDualScreenStock = True _
            And (WELSALIXAdmin3x.varWELSALIXModule = ixlavel.clsAdmin3x.welsalixModule.POS_clinic _
            Or WELSALIXAdmin3x.varWELSALIXModule = ixlavel.clsAdmin3x.welsalixModule.F1Sport) Then
            frm2ndStockRemain.populateStockRemaining()
        End If

        ' The snapshot name joins the receipt number and the time. Receipt R001 at 14:05:09 gives
        ' R001140509.
        receiptSnapshotLoc = SettingLoc & "receipt_snapshot"
        receiptSnapshotName = receiptno & Now().ToString("HHmmss")

        ' The webcam timer starts only if it is not already running.
        If frmPOS25x.takeSnapshot.Enabled = False And WELSALIXAdmin3x.varWebcamSnapEnabled Then
            frmPOS25x.takeSnapshot.Start()
        End If

        If WELSALIXAdmin3x.varCCTVEnable = True And _
            SN3x.getModule("4ipcam") = 1 Then
            Dim d As String = Now.ToString("yyyy-MM-dd")
            ' A dated folder under receipt_snapshot is created on first use.
            Dim pathCam As String = SettingLoc & "\receipt_snapshot\\" & d & "\\"
            If (Not System.IO.Directory.Exists(pathCam)) Then
                System.IO.Directory.CreateDirectory(pathCam)
            End If
            ' For the CCTV capture, the name becomes the bare receipt number, replacing the timed
            ' name set above.
            receiptSnapshotName = frmPOS25x.posReceipt.receiptno
            Dim cctv As New clsCCTV
            cctv.Snapshot(WELSALIXAdmin3x.varCCTVModel, WELSALIXAdmin3x.varCCTVAdminUn, WELSALIXAdmin3x.varCCTVAdminPwd, WELSALIXAdmin3x.varCCTVIP,
                          receiptSnapshotName, "camall", pathCam)
        End If

        frmPOS25x.tabLeft.SelectedPage = frmPOS25x.tItem


        ' The POS form is hidden before the layout screen opens.
        If WELSALIXAdmin3x.varShowLayoutFirst Then
            getPOSfrm.Hide()
            pos_btnReceiptLayoutClick()
        End If

        ' The sales alert runs on its own thread so the return is not delayed.
        If WELSALIXAdmin3x.varShowSalesAlert Then
            Dim tAlert As New Threading.Thread(
                Sub()
                    getPOSfrm.newNotifyAlert()
                End Sub
                )
            tAlert.Start()
        End If
        updateShoppingCartAfterOrder(POStbl, posuuid)
        ' Bookkeeping entries are posted only when the accounting module is active.
        If SN3x.getModule("accounting") = 1 Then
            Dim bookingObj As New BookKeeping(db_conn, WELSALIX3x)
            bookingObj.bookKeeping_newPOSReceipt(posuuid)
        End If
        ' Reached only after the receipt is saved and all follow-up steps have run.
        Return True

    End Function
End Class
