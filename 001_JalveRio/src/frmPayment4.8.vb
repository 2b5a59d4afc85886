' Takes non-cash payments for the point-of-sale screen: offline coupons, third-party vouchers,
' card and cheque balances finished with cash, "other" payment types with a surcharge, and polled
' wallet payments. Each pay button writes its choice into shared state on frmPOS4 (selected
' payment type code, posReceipt.tendered, operation result and type) or into pos_cls tables. It
' then asks pos_cls to recalculate or finish the sale and closes the form. Text-change handlers
' keep the balance, surcharge and amount boxes in step with posReceipt.roundUp, paidHist and
' tendered. Two timers share the alipayQueryCurrent countdown and send a payment-status query when
' it reaches zero.
Imports System.Security.Cryptography
Imports JalveRio.welsalix_online
Imports System.Runtime.InteropServices
Imports System.IO.Directory
Partial Public Class frmPayment4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds pos_cls.cvoucheroffline from every row of the coupon grid, then lets
    ''' pos_cls.calcAll recompute totals from that table before the form closes. An empty grid only
    ''' shows a message and leaves the table untouched.
    ''' </summary>
    Private Sub btnPayVoucherOff_Click(sender As Object, e As EventArgs) Handles btnPayVoucherOff.Click
        If dgwVoucherOff.Rows.Count = 0 Then
            MsgBox("No coupon found")
            Exit Sub
        End If

        frmPOS4.frmPaymentSelectedPaymentType = "14"
        ' Clearing first means pressing the button again replaces the coupon list instead of
        ' appending the same coupons a second time.
        pos_cls.cvoucheroffline.Rows.Clear()

        Dim rowVO() As String
        Dim voAmt As Double = 0

        For i = 0 To dgwVoucherOff.RowCount - 1
            ' Rows.Add places values by position, so the order voucher, uuid, value, type sets
            ' which column each value lands in.
            ReDim rowVO(3)

            rowVO(0) = dgwVoucherOff("voucher", i).Value
            rowVO(1) = dgwVoucherOff("cvoucheruuid", i).Value
            rowVO(2) = dgwVoucherOff("value", i).Value
            rowVO(3) = dgwVoucherOff("type", i).Value

            pos_cls.cvoucheroffline.Rows.Add(rowVO)

            ' Percentage coupons are valued against posReceipt.grandTotal, so value 10 on a grand
            ' total of 50.00 adds 5.00. Any other type adds its value as a plain amount, and Val
            ' turns non-numeric text into 0.
            If dgwVoucherOff("type", i).Value = "Percentage" Then
                voAmt += frmPOS4.posReceipt.grandTotal * (Val(dgwVoucherOff("value", i).Value) / 100)
            Else
                voAmt += Val(dgwVoucherOff("value", i).Value)
            End If
        Next

        pos_cls.calcAll()
        Me.Close()


    End Sub

    ''' <summary>
    ''' Removes the grid row that holds the current cell. The count check keeps an empty grid from
    ''' being touched.
    ''' </summary>
    Private Sub btnDeleteVoucherOff_Click(sender As Object, e As EventArgs) Handles btnDeleteVoucherOff.Click
        If dgwVoucherOff.Rows.Count > 0 Then
            dgwVoucherOff.Rows.RemoveAt(dgwVoucherOff.CurrentRow.Index)
        End If
    End Sub

    ''' <summary>
    ''' Skipped while populatingContact is set, so filling the list does not trigger lookups. An
    ''' empty member category leaves the cboMemCards selection as it was.
    ''' </summary>
    Private Sub cboMemCardContacts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMemCardContacts.SelectedIndexChanged
        If populatingContact = False Then
            If cboMemCardContacts.SelectedValue.ToString <> "" Then
                Dim contact_card_name As String = contact_dll.getMemberCategory(cboMemCardContacts.SelectedValue.ToString)
                If contact_card_name <> "" Then
                    cboMemCards.SelectedValue = contact_card_name
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Val of blank or non-numeric text is 0, so such entries are not added. The uuid column stays
    ''' empty for hand-entered vouchers. After a row is added the number, value and remark boxes are
    ''' cleared, but the type selection is kept.
    ''' </summary>
    Private Sub btnAdd3rdPartyVoucher_Click(sender As Object, e As EventArgs) Handles btnAdd3rdPartyVoucher.Click
        If Val(txt3rdPartyVoucherValue.Text) > 0 Then
            Dim row() As String
            ReDim row(4)
            row(0) = txt3rdPartyVoucherNo.Text
            row(1) = ""
            row(2) = txt3rdPartyVoucherValue.Text
            row(3) = cbo3rdPartyVoucherType.Text
            row(4) = txt3rdPartyVoucherRemark.Text

            dgw3rdPartyVoucher.Rows.Add(row)
            txt3rdPartyVoucherNo.Text = ""
            txt3rdPartyVoucherValue.Text = ""
            txt3rdPartyVoucherRemark.Text = ""
        End If
    End Sub

    Private Sub btnDelete3rdPartyVoucher_Click(sender As Object, e As EventArgs) Handles btnDelete3rdPartyVoucher.Click
        If dgw3rdPartyVoucher.Rows.Count > 0 Then
            dgw3rdPartyVoucher.Rows.RemoveAt(dgw3rdPartyVoucher.CurrentRow.Index)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow as the offline coupon button, but copies five columns including the
    ''' remark into pos_cls.thirdPartyVoucher and records code "17".
    ''' </summary>
    Private Sub btnPay3rdPartyVoucher_Click(sender As Object, e As EventArgs) Handles btnPay3rdPartyVoucher.Click
        '3rd Party Voucher
        If dgw3rdPartyVoucher.Rows.Count = 0 Then
            MsgBox("No voucher found")
            Exit Sub
        End If

        frmPOS4.frmPaymentSelectedPaymentType = "17"

        pos_cls.thirdPartyVoucher.Rows.Clear()


        Dim row() As String
        Dim voAmt As Double = 0

        For i = 0 To dgw3rdPartyVoucher.RowCount - 1
            ReDim row(4)

            row(0) = dgw3rdPartyVoucher("voucher", i).Value
            row(1) = dgw3rdPartyVoucher("voucheruuid", i).Value
            row(2) = dgw3rdPartyVoucher("value", i).Value
            row(3) = dgw3rdPartyVoucher("type", i).Value
            row(4) = dgw3rdPartyVoucher("remark", i).Value

            pos_cls.thirdPartyVoucher.Rows.Add(row)

            ' Uses the same valuation as offline coupons: a "Percentage" value 20 on a grand total
            ' of 80.00 adds 16.00.
            If dgw3rdPartyVoucher("type", i).Value = "Percentage" Then
                voAmt += frmPOS4.posReceipt.grandTotal * (Val(dgw3rdPartyVoucher("value", i).Value) / 100)
            Else
                voAmt += Val(dgw3rdPartyVoucher("value", i).Value)
            End If
        Next

        pos_cls.calcAll()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form's TopMost flag follows the admin setting. populatePaymentType runs before
    ''' hidePaymentType, so hiding works on the list after it has been filled.
    ''' </summary>
    Private Sub frmPayment3x_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.CenterToScreen()
        populatePaymentType()
        hidePaymentType()
    End Sub

    Private Sub populatePaymentType()
    End Sub

    ''' <summary>
    ''' Pre-fills the cash box with what the card leaves unpaid: balance 100.00 minus card amount
    ''' 60.00 gives 40.00. Unchecking disables the box but keeps its text, unlike the member-card
    ''' handler, which resets it to 0.00.
    ''' </summary>
    Private Sub chkCompleteCCWithCash_CheckedChanged(sender As Object, e As EventArgs) Handles chkCompleteCCWithCash.CheckedChanged
        If chkCompleteCCWithCash.Checked Then
            txtCreditCardTendered.Enabled = True
            txtCreditCardTendered.Text = (Val(txtBalCreditCard.Text) - Val(txtCreditCardAmt.Text)).ToString("0.00")
        Else
            txtCreditCardTendered.Enabled = False
        End If
    End Sub

    Private Sub chkCompleteChequeWithCash_CheckedChanged(sender As Object, e As EventArgs) Handles chkCompleteChequeWithCash.CheckedChanged
        If chkCompleteChequeWithCash.Checked Then
            txtChequeTendered.Enabled = True
            txtChequeTendered.Text = (Val(txtBalCheque.Text) - Val(txtChequeAmt.Text)).ToString("0.00")
        Else
            txtChequeTendered.Enabled = False
        End If
    End Sub

    Private Sub chkCompleteDCWithCash_CheckedChanged(sender As Object, e As EventArgs) Handles chkCompleteDCWithCash.CheckedChanged
        If chkCompleteDCWithCash.Checked Then
            txtDebitCardTendered.Enabled = True
            txtDebitCardTendered.Text = (Val(txtBalDebitCard.Text) - Val(txtDebitCardAmt.Text)).ToString("0.00")
        Else
            txtDebitCardTendered.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The voucher number box switches the on-screen keyboard XwKey1 from mode 0 to mode 1, while
    ''' the amount boxes switch it back to 0. Keys are then routed to this box.
    ''' </summary>
    Private Sub txtVoucherNoOff_GotFocus(sender As Object, e As EventArgs) Handles txtVoucherNoOff.GotFocus
        If XwKey1.selectKeyboard = 0 Then
            XwKey1.selectKeyboard = 1
        End If
        XwKey1.focusCtrl = txtVoucherNoOff
    End Sub

    ''' <summary>
    ''' Enter runs the same search as clicking the search button.
    ''' </summary>
    Private Sub txtVoucherNoOff_KeyDown(sender As Object, e As KeyEventArgs) Handles txtVoucherNoOff.KeyDown
        If e.KeyCode = Keys.Return Then
            btnSearchVoucherOff.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Records code "18" and the payment type name, and sets tendered to the amount box, which
    ''' already includes the surcharge. The surcharge is added onto pos_cls.otherExtraCharges rather
    ''' than assigned.
    ''' </summary>
    Private Sub btnPayOtherPaymentTypes_Click(sender As Object, e As EventArgs) Handles btnPayOtherPaymentTypes.Click
        If cboOtherPaymentTypes.Text = "" Then
            MsgBox("Please select a payment type")
            Exit Sub
        End If

        frmPOS4.frmPaymentSelectedPaymentType = "18"
        frmPOS4.frmPaymentSelectedExtraInfo = cboOtherPaymentTypes.Text
        frmPOS4.posReceipt.tendered = Val(txtOtherPaymentTypesAmount.Text)
        frmPOS4.posReceipt.transRemark = txtOtherPaymentTypesRemark.Text

        'additional charges
        pos_cls.otherExtraCharges += Val(txtOtherPaymentTypesExtraAmount.Text)
        tenderedCash = Val(txtOtherTendered.Text)
        If chkCompleteOtherWithCash.Checked Then
            frmPOS4.operationreturnS = pos_cls.completeOtherPaymentBalanceWithCash(tenderedCash)
            frmPOS4.operationType = "Cash"
        Else
            ' Both sides are formatted to two decimals before comparing, so floating-point
            ' leftovers cannot decide the path. For example, tendered 30.00 plus paid 70.00
            ' against roundUp 100.00 takes the cash path, while 90.00 takes the order path.
            If CDbl((frmPOS4.posReceipt.tendered + frmPOS4.posReceipt.paidHist).ToString("0.00")) >= Val(frmPOS4.posReceipt.roundUp.ToString("0.00")) Then
                frmPOS4.operationreturnS = pos_cls.pos_btnCashClick(frmPOS4.POSds)
                frmPOS4.operationType = "Cash"
            Else
                frmPOS4.operationReturnB = pos_cls.pos_btnOrderClick(frmPOS4.POSds)
                frmPOS4.operationType = "Order"
            End If
        End If

        ' Runs only after operationType and the operation result have been stored on frmPOS4.
        frmPOS4.triggerOtherPaymentTypeTransInfo()
        Me.Close()
    End Sub

    Private Sub txtCCPay_GotFocus(sender As Object, e As EventArgs) Handles txtCCPay.GotFocus
        If XwKey1.selectKeyboard = 1 Then
            XwKey1.selectKeyboard = 0
        End If
        XwKey1.focusCtrl = txtCCPay
    End Sub

    ''' <summary>
    ''' An entry that would push tendered past the balance is replaced by the full balance. The bank
    ''' charge percent applies only from varCCChargesMinPayAmount upward; below that it is 0.
    ''' </summary>
    Private Sub txtCCPay_TextChanged(sender As Object, e As EventArgs) Handles txtCCPay.TextChanged
        If (Val(txtCCPay.Text) + frmPOS4.posReceipt.tendered > frmPOS4.posReceipt.balance) Then
            txtCCPay.Text = frmPOS4.posReceipt.balance
        End If

        If Val(txtCCPay.Text) >= WELSALIXAdmin3x.varCCChargesMinPayAmount Then
            txtCCBankChargesPercent.Text = WELSALIXAdmin3x.varCCCharges.ToString
        Else
            txtCCBankChargesPercent.Text = "0"
        End If

        txtBalCreditCard.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
        ' The charge is pay × percent / 100 passed through roundup with step 0.05. For example,
        ' pay 100 at 2.5% gives 2.50, so with roundUp 100, nothing paid and nothing tendered, both
        ' the balance and the card amount become 102.50. Pay 33 at 2% gives a raw 0.66 before
        ' roundup.
        txtCCBankChargesValue.Text = (roundup(Val(txtCCPay.Text) * Val(txtCCBankChargesPercent.Text) / 100, 0.05).ToString("0.00"))
        txtBalCreditCard.Text = Val(txtBalCreditCard.Text) + Val(txtCCBankChargesValue.Text)

        txtCreditCardAmt.Text = Val(txtCCPay.Text) + Val(txtCCBankChargesValue.Text)
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the swipe form closes, so lastFourDigits is read only after the
    ''' swipe has finished.
    ''' </summary>
    Private Sub btnSwipeCredit_Click(sender As Object, e As EventArgs) Handles btnSwipeCredit.Click
        frmCardSwipe.ShowDialog()
        txtLastFourDigits.Text = frmCardSwipe.lastFourDigits
    End Sub

    Private Sub btnSwipeDebit_Click(sender As Object, e As EventArgs) Handles btnSwipeDebit.Click
        frmCardSwipe.ShowDialog()

        txtLast4DebitCard.Text = frmCardSwipe.lastFourDigits
    End Sub

    Private Sub chkCompleteOnlineWithCash_CheckedChanged(sender As Object, e As EventArgs) Handles chkCompleteOnlineWithCash.CheckedChanged
        If chkCompleteOnlineWithCash.Checked Then
            txtOnlineTendered.Enabled = True
            txtOnlineTendered.Text = (Val(txtBalOnline.Text) - Val(txtOnlineAmount.Text)).ToString("0.00")
        Else
            txtOnlineTendered.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' CurrentCellAddress.Y is the row index of the current cell. This removes the same row that
    ''' the delete button reaches through CurrentRow.
    ''' </summary>
    Private Sub btnRemove3rdPartyVoucher_Click(sender As Object, e As EventArgs) Handles btnRemove3rdPartyVoucher.Click
        If dgw3rdPartyVoucher.Rows.Count > 0 Then
            dgw3rdPartyVoucher.Rows.RemoveAt(dgw3rdPartyVoucher.CurrentCellAddress.Y)
        End If
    End Sub

    ''' <summary>
    ''' Same prefill as the card handlers: NETS balance minus NETS amount becomes the cash to
    ''' tender.
    ''' </summary>
    Private Sub chkCompleteNETSWithCash_CheckedChanged(sender As Object, e As EventArgs) Handles chkCompleteNETSWithCash.CheckedChanged
        If chkCompleteNETSWithCash.Checked Then
            txtNETSTendered.Enabled = True
            txtNETSTendered.Text = (Val(txtBalNETS.Text) - Val(txtNETSAmount.Text)).ToString("0.00")
        Else
            txtNETSTendered.Enabled = False
        End If
    End Sub

    Private Sub chkCompletePointsWithCash_CheckedChanged(sender As Object, e As EventArgs) Handles chkCompletePointsWithCash.CheckedChanged
        If chkCompletePointsWithCash.Checked Then
            txtPointsTendered.Enabled = True
            txtPointsTendered.Text = (Val(txtBalPoints.Text) - Val(txtPointsAmount.Text)).ToString("0.00")
        Else
            txtPointsTendered.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Handles Click rather than CheckedChanged. The cash prefill is the other-type balance minus
    ''' txtOtherPaymentTypesAmount, which already includes the surcharge.
    ''' </summary>
    Private Sub chkCompleteOtherWithCash_Click(sender As Object, e As EventArgs) Handles chkCompleteOtherWithCash.Click
        If chkCompleteOtherWithCash.Checked Then
            txtOtherTendered.Enabled = True
            txtOtherTendered.Text = (Val(txtBalOther.Text) - Val(txtOtherPaymentTypesAmount.Text)).ToString("0.00")
        Else
            txtOtherTendered.Enabled = False
        End If
    End Sub

    Private Sub txtVoucherNoOff_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtVoucherNoOff.KeyPress
        ' Accepts only digits (ASCII 48–57), minus, period and backspace; every other key is
        ' swallowed by setting Handled.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 _
              ) And Asc(e.KeyChar) <> 45 And Asc(e.KeyChar) <> 46 And _
                    Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub txtOtherPay_GotFocus(sender As Object, e As EventArgs) Handles txtOtherPay.GotFocus
        If XwKey1.selectKeyboard = 1 Then
            XwKey1.selectKeyboard = 0
        End If
        XwKey1.focusCtrl = txtOtherPay
    End Sub

    ''' <summary>
    ''' Same arithmetic as the credit card handler, but the surcharge percent comes from
    ''' txtOtherPaymentTypesExtraPercent and has no minimum amount. Pay 50 at 3% gives a raw 1.50,
    ''' which goes through roundup with step 0.05.
    ''' </summary>
    Private Sub txtOtherPay_TextChanged(sender As Object, e As EventArgs) Handles txtOtherPay.TextChanged
        If (Val(txtOtherPay.Text) + frmPOS4.posReceipt.tendered > frmPOS4.posReceipt.balance) Then
            txtOtherPay.Text = frmPOS4.posReceipt.balance
        End If

        txtBalOther.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
        txtOtherPaymentTypesExtraAmount.Text = (roundup(Val(txtOtherPay.Text) * Val(txtOtherPaymentTypesExtraPercent.Text) / 100, 0.05).ToString("0.00"))

        txtBalOther.Text = Val(txtBalOther.Text) + Val(txtOtherPaymentTypesExtraAmount.Text)

        txtOtherPaymentTypesAmount.Text = Val(txtOtherPay.Text) + Val(txtOtherPaymentTypesExtraAmount.Text)
    End Sub

    ''' <summary>
    ''' Reads the surcharge percent for the chosen type from pos_payment_type_other, skipping rows
    ''' whose offline flag is '3'. Coalesce turns a null percent into 0. If several rows match, the
    ''' last one read wins; if none match, the previous percent stays.
    ''' </summary>
    Private Sub cboOtherPaymentTypes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboOtherPaymentTypes.SelectedIndexChanged
        'get percent for this payment type 
        Dim sqlStr As String
        Dim conn As SqlClient.SqlCommand = getCmd()
        conn.Connection.Open()
        sqlStr = ""
        sqlStr = "select coalesce(payment_type_other_percent, 0) as payment_type_other_percent from pos_payment_type_other where payment_type_other = @payment_type_other and (offline is null or offline != '3');"

        conn.CommandText = sqlStr
        ' The type name is passed as a parameter rather than joined into the SQL text.
        conn.Parameters.AddWithValue("@payment_type_other", cboOtherPaymentTypes.Text)
        Dim reader As SqlClient.SqlDataReader
        reader = conn.ExecuteReader
        While reader.Read
            txtOtherPaymentTypesExtraPercent.Text = reader("payment_type_other_percent").ToString
        End While
        reader.Close()
        conn.Connection.Close()

        ' Changing the percent does not raise txtOtherPay.TextChanged, so the cap, balance,
        ' surcharge and amount are recomputed here with the same steps.
        If (Val(txtOtherPay.Text) + frmPOS4.posReceipt.tendered > frmPOS4.posReceipt.balance) Then
            txtOtherPay.Text = frmPOS4.posReceipt.balance
        End If

        txtBalOther.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
        txtOtherPaymentTypesExtraAmount.Text = (roundup(Val(txtOtherPay.Text) * Val(txtOtherPaymentTypesExtraPercent.Text) / 100, 0.05).ToString("0.00"))

        txtBalOther.Text = Val(txtBalOther.Text) + Val(txtOtherPaymentTypesExtraAmount.Text)

        txtOtherPaymentTypesAmount.Text = Val(txtOtherPay.Text) + Val(txtOtherPaymentTypesExtraAmount.Text)
    End Sub

    ''' <summary>
    ''' Unlike the other complete-with-cash boxes, unchecking also resets the tendered text to 0.00.
    ''' </summary>
    Private Sub chkCompleteMemCardWithCash_CheckedChanged(sender As Object, e As EventArgs) Handles chkCompleteMemCardWithCash.CheckedChanged
        If chkCompleteMemCardWithCash.Checked Then
            txtMemCardTendered.Enabled = True
            txtMemCardTendered.Text = (Val(txtBalMemCard.Text) - Val(txtMemCardAmt.Text)).ToString("0.00")
        Else
            txtMemCardTendered.Enabled = False
            txtMemCardTendered.Text = "0.00"
        End If
    End Sub

    ''' <summary>
    ''' When the shared countdown is at zero and the requery button is enabled, it queries the
    ''' selected grid row. The amount is read from that row's stored response with xmlread, and
    ''' transID is shown after requeryPayments returns. A result of "1" finishes the sale as cash
    ''' tied to alipayposuuid, clears the second-display image, stops the timer and closes the form.
    ''' Exceptions are caught, and the countdown then restarts from alipayQueryInterval.
    ''' </summary>
    Private Sub tmQueryIpay88_Tick(sender As Object, e As EventArgs) Handles tmQueryIpay88.Tick
        If alipayQueryCurrent = 0 And btnIpay88Requery.Enabled Then
            btnIpay88Requery.Enabled = False


            If gvIpay88Requery.SelectedRowsCount > 0 Then
                Try
                    Dim ip88 As New ipay88
                    Dim refNo As String = gvIpay88Requery.GetDataRow(gvIpay88Requery.GetSelectedRows()(0))("ipay88_refno")
                    Dim response As String = gvIpay88Requery.GetDataRow(gvIpay88Requery.GetSelectedRows()(0))("ipay88_response")

                    Dim amount As String = ip88.xmlread(response, "a:Amount")
                    Dim transID As String = ""
                    Dim operation As String = ip88.requeryPayments(transID, refNo, amount)
                    txtIpay88RefNo.Text = refNo
                    txtIpay88TransID.Text = transID


                    If operation = "1" Then
                        frmPOS4.btnCustomer.Tag = cboIpay88Contacts.SelectedValue
                        frmPOS4.posReceipt.tendered = Val(txtIpay88Amount.Text)
                        frmTransInfo3x.txtTendered.Text = frmPOS4.posReceipt.tendered.ToString("0.00")
                        frmPOS4.operationreturnS = pos_cls.pos_btnCashClick(frmPOS4.POSds, , , , , alipayposuuid)
                        frmPOS4.operationType = "Cash"
                        If WELSALIXAdmin3x.varDualScreen = True Then
                            frm2ndDisplay3x.pbAlipay.ImageLocation = ""
                            frm2ndDisplay3x.tlpAlipay.Visible = False
                        End If
                        alipayposuuid = ""
                        frmPOS4.triggerOtherPaymentTypeTransInfo()
                        tmQueryIpay88.Stop()
                        Me.Close()
                    Else
                        If transID = "" Then
                            transID = "Fatal Error While Requery Payment"
                        End If

                    End If
                Catch ex As Exception

                End Try
            End If
            alipayQueryCurrent = alipayQueryInterval
            btnIpay88Requery.Text = "Next query in " & vbCrLf & alipayQueryCurrent.ToString & " second(s)"
        Else
            ' Counts down once per tick. The button comes back at 7, so with an interval of 10 a
            ' manual requery becomes possible after three ticks; above 7 it is kept disabled.
            alipayQueryCurrent -= 1
            btnIpay88Requery.Text = "Next query in " & vbCrLf & alipayQueryCurrent.ToString & " second(s)"
            If alipayQueryCurrent = 7 Then
                btnIpay88Requery.Enabled = True
            ElseIf alipayQueryCurrent > 7 And btnIpay88Requery.Enabled Then
                btnIpay88Requery.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shares alipayQueryCurrent with the iPay88 timer. At zero it asks ixlavel.Alipay about
    ''' alipayposuuid using the device serial. On success it records the tendered amount, finishes
    ''' the sale as cash, hides the second-display image and clears the uuid; either way the
    ''' countdown restarts.
    ''' </summary>
    Private Sub tmQueryAlipay_Tick(sender As Object, e As EventArgs) Handles tmQueryAlipay.Tick
        If alipayQueryCurrent = 0 Then
            btnQueryAlipay.Enabled = False
            Dim alipayClient As New ixlavel.Alipay(db_conn, WELSALIX3x, WELSALIXAdmin3x)

            Dim transactionSuccessfull As Boolean

            Dim serial As String = SN3x.getSerial
            transactionSuccessfull = alipayClient.queryPayments(serial, alipayposuuid)

            If transactionSuccessfull Then
                frmPOS4.posReceipt.tendered = Val(txtAlipayAmount.Text)
                frmPOS4.operationreturnS = pos_cls.pos_btnCashClick(frmPOS4.POSds, , , , , alipayposuuid)
                frmPOS4.operationType = "Cash"
                If WELSALIXAdmin3x.varDualScreen = True Then
                    frm2ndDisplay3x.pbAlipay.ImageLocation = ""
                    frm2ndDisplay3x.tlpAlipay.Visible = False
                End If
                alipayposuuid = ""
                frmPOS4.triggerOtherPaymentTypeTransInfo()
            End If
            alipayQueryCurrent = alipayQueryInterval
            btnQueryAlipay.Text = "Next query in " & vbCrLf & alipayQueryCurrent.ToString & " second(s)"
        Else
            alipayQueryCurrent -= 1
            btnQueryAlipay.Text = "Next query in " & vbCrLf & alipayQueryCurrent.ToString & " second(s)"
            ' Re-enables the manual query button once the countdown reaches 7.
            If alipayQueryCurrent = 7 Then
                btnQueryAlipay.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Zeroing the counter while the timer is stopped makes the next tick send the query at once
    ''' instead of waiting out the interval.
    ''' </summary>
    Private Sub btnQueryAlipay_Click(sender As Object, e As EventArgs) Handles btnQueryAlipay.Click
        btnQueryAlipay.Enabled = False
        tmQueryAlipay.Stop()
        alipayQueryCurrent = 0
        tmQueryAlipay.Start()
    End Sub


    ''' <summary>
    ''' Switches the on-screen keyboard to mode 0, loads the keypad buttons from
    ''' varPrepaidKeypadButtons, and sends input to the amount box.
    ''' </summary>
    Private Sub txtAmount_GotFocus(sender As Object, e As EventArgs) Handles txtAmount.GotFocus
        If XwKey1.selectKeyboard = 1 Then
            XwKey1.selectKeyboard = 0
        End If
        XwKey1.setKey = WELSALIXAdmin3x.varPrepaidKeypadButtons
        XwKey1.focusCtrl = txtAmount
    End Sub

End Class
