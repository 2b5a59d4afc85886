' Records a sale's payment on the POS form through several routes: offline coupons, third-party
' vouchers, "other" payment types with a percentage surcharge, card and cheque style tenders that
' can be completed with cash, and polling of iPay88 and Alipay payments. Voucher grids are copied
' into pos_cls tables, their total is written to frmPOS25x's coupon label, and pos_cls.calcAll
' recalculates before the form closes. Amount handlers read and write the shared receipt on
' frmPOS25x.posReceipt (tendered, paidHist, roundUp, balance). A payment code is set on
' getPOSfrm() before the POS form is told to complete. Both polling timers share one countdown
' counter, alipayQueryCurrent.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports Ionic.Zip
Imports Zen.Barcode
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports System.IO.Ports
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTreeList.Repository
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.BarCode
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Menu
Imports DevExpress.XtraTreeList.Nodes.Operations
Imports DevExpress.XtraGrid.Views.Base


Partial Public Class frmPayment3x
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds pos_cls.cvoucheroffline from every grid row and sums the coupons. For example, with a
    ''' grand total of 200, a 10 "Percentage" row plus a fixed 15 row gives 20 + 15, so the label
    ''' shows "35.00".
    ''' </summary>
    Private Sub btnPayVoucherOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPayVoucherOff.Click
        If dgwVoucherOff.Rows.Count = 0 Then
            MsgBox("No coupon found")
            Exit Sub
        End If

        getPOSfrm().frmPaymentSelectedPaymentType = "14"

        Dim row As String()

        ' The table is cleared first so each press rebuilds it from the grid rather than adding to
        ' rows from an earlier press.
        pos_cls.cvoucheroffline.Rows.Clear()

        Dim totalVoucherAmount As Double = 0

        For row_idx As Integer = 0 To dgwVoucherOff.RowCount - 1
            ' The array is positional, so the order voucher, cvoucheruuid, value, type must match
            ' the column order of cvoucheroffline.
            row = New String() {dgwVoucherOff.Item("voucher", row_idx).Value, dgwVoucherOff.Item("cvoucheruuid", row_idx).Value, dgwVoucherOff.Item("value", row_idx).Value, dgwVoucherOff.Item("type", row_idx).Value}
            pos_cls.cvoucheroffline.Rows.Add(row)

            ' Only the exact text "Percentage" is treated as a percent; any other type is a fixed
            ' amount. Each percent applies to the full grand total, not to what remains after
            ' earlier coupons.
            If dgwVoucherOff.Item("type", row_idx).Value = "Percentage" Then
                totalVoucherAmount += (frmPOS25x.posReceipt.grandTotal * (Val(dgwVoucherOff.Item("value", row_idx).Value) / 100))
            Else
                ' Val returns 0 for blank or non-numeric text, so such a row adds nothing to the
                ' total.
                totalVoucherAmount += Val(dgwVoucherOff.Item("value", row_idx).Value)
            End If
        Next row_idx

        frmPOS25x.tsLblCoupon.Text = totalVoucherAmount.ToString("0.00")

        ' The recalculation runs only after the voucher table and the coupon label have both been
        ' refilled.
        pos_cls.calcAll()


        Me.Close()
    End Sub

    Private Sub btnDeleteVoucherOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteVoucherOff.Click
        If dgwVoucherOff.Rows.Count > 0 Then
            dgwVoucherOff.Rows.RemoveAt(dgwVoucherOff.CurrentRow.Index)
        End If
    End Sub


    ''' <summary>
    ''' The populatingContact flag stops this from reacting while the combo is being filled, and an
    ''' empty selection is ignored.
    ''' </summary>
    Private Sub cboMemCardContacts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMemCardContacts.SelectedIndexChanged
        If populatingContact = True Then Exit Sub
        If cboMemCardContacts.SelectedValue.ToString = "" Then Exit Sub
        'changing contact forces the category of card type to change
        Dim category As String = contact_dll.getMemberCategory(cboMemCardContacts.SelectedValue.ToString)
        ' An empty category leaves the current card type selection as it is.
        If category <> "" Then
            cboMemCards.SelectedValue = category
        End If
    End Sub

    ''' <summary>
    ''' Val gives 0 for zero, negative or non-numeric amounts, so those are rejected without a
    ''' message. The type combo is not cleared, so the same type carries over to the next entry.
    ''' </summary>
    Private Sub btnAdd3rdPartyVoucher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd3rdPartyVoucher.Click
        If Val(txt3rdPartyVoucherValue.Text) <= 0 Then Exit Sub

        Dim row As String()
        ' The uuid slot is an empty string because manually entered vouchers come from no lookup.
        ' The five values must follow the grid's column order.
        row = New String() {txt3rdPartyVoucherNo.Text, "", txt3rdPartyVoucherValue.Text, cbo3rdPartyVoucherType.Text, txt3rdPartyVoucherRemark.Text}
        dgw3rdPartyVoucher.Rows.Add(row)

        txt3rdPartyVoucherNo.Text = ""
        txt3rdPartyVoucherValue.Text = ""
        txt3rdPartyVoucherRemark.Text = ""
    End Sub

    Private Sub btnDelete3rdPartyVoucher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete3rdPartyVoucher.Click
        If dgw3rdPartyVoucher.Rows.Count > 0 Then
            dgw3rdPartyVoucher.Rows.RemoveAt(dgw3rdPartyVoucher.CurrentRow.Index)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same pattern as the offline coupon payment, but with code "17", the
    ''' thirdPartyVoucher table and an extra remark column.
    ''' </summary>
    Private Sub btnPay3rdPartyVoucher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPay3rdPartyVoucher.Click
        If dgw3rdPartyVoucher.Rows.Count = 0 Then
            MsgBox("No voucher found")
            Exit Sub
        End If

        getPOSfrm().frmPaymentSelectedPaymentType = "17"

        Dim row As String()

        pos_cls.thirdPartyVoucher.Rows.Clear()

        Dim totalVoucherAmount As Double = 0

        For row_idx As Integer = 0 To dgw3rdPartyVoucher.RowCount - 1
            ' Rows added by hand carry an empty voucheruuid into the table.
            row = New String() {dgw3rdPartyVoucher.Item("voucher", row_idx).Value, dgw3rdPartyVoucher.Item("voucheruuid", row_idx).Value, dgw3rdPartyVoucher.Item("value", row_idx).Value, dgw3rdPartyVoucher.Item("type", row_idx).Value, dgw3rdPartyVoucher.Item("remark", row_idx).Value}
            pos_cls.thirdPartyVoucher.Rows.Add(row)

            If dgw3rdPartyVoucher.Item("type", row_idx).Value = "Percentage" Then
                totalVoucherAmount += (frmPOS25x.posReceipt.grandTotal * (Val(dgw3rdPartyVoucher.Item("value", row_idx).Value) / 100))
            Else
                totalVoucherAmount += Val(dgw3rdPartyVoucher.Item("value", row_idx).Value)
            End If
        Next row_idx

        frmPOS25x.tsLblCoupon.Text = totalVoucherAmount.ToString("0.00")

        pos_cls.calcAll()

        Me.Close()
    End Sub

    ''' <summary>
    ''' The window's topmost setting comes from the admin configuration. populatePaymentType runs
    ''' before hidePaymentType.
    ''' </summary>
    Private Sub frmPayment3x_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.CenterToScreen()

        populatePaymentType()

        hidePaymentType()

    End Sub

    Private Sub populatePaymentType()

    End Sub

    ''' <summary>
    ''' When checked, the cash field is enabled and filled with what the card amount leaves unpaid.
    ''' For example, a balance of 100.00 and a card amount of 60 gives "40.00". Unchecking disables
    ''' the field but keeps its text.
    ''' </summary>
    Private Sub chkCompleteCCWithCash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCompleteCCWithCash.CheckedChanged
        If chkCompleteCCWithCash.Checked = True Then
            txtCreditCardTendered.Enabled = True
            txtCreditCardTendered.Text = (Val(txtBalCreditCard.Text) - Val(txtCreditCardAmt.Text)).ToString("0.00")
        Else
            txtCreditCardTendered.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the credit card option, using the cheque balance and amount.
    ''' </summary>
    Private Sub chkCompleteChequeWithCash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCompleteChequeWithCash.CheckedChanged
        If chkCompleteChequeWithCash.Checked = True Then
            txtChequeTendered.Enabled = True
            txtChequeTendered.Text = (Val(txtBalCheque.Text) - Val(txtChequeAmt.Text)).ToString("0.00")
        Else
            txtChequeTendered.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the credit card option, using the debit card fields.
    ''' </summary>
    Private Sub chkCompleteDCWithCash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCompleteDCWithCash.CheckedChanged
        If chkCompleteDCWithCash.Checked = True Then
            txtDebitCardTendered.Enabled = True
            txtDebitCardTendered.Text = (Val(txtBalDebitCard.Text) - Val(txtDebitCardAmt.Text)).ToString("0.00")
        Else
            txtDebitCardTendered.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Switches the on-screen keyboard from Numeric to Qwerty for voucher numbers; any other
    ''' keyboard type is left unchanged. focusCtrl sends its keys to this box.
    ''' </summary>
    Private Sub txtVoucherNoOff_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVoucherNoOff.GotFocus
        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.Numeric Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.Qwerty
        End If
        XwKey1.focusCtrl = txtVoucherNoOff
    End Sub

    ''' <summary>
    ''' Enter runs the voucher search, so a scan or typed number can be searched without pressing
    ''' the button.
    ''' </summary>
    Private Sub txtVoucherNoOff_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtVoucherNoOff.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnSearchVoucherOff.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Completes a payment of the chosen "other" type using code "18", with the type name as extra
    ''' info. The amount field already includes the surcharge. The surcharge is also added to
    ''' otherExtraCharges with +=.
    ''' </summary>
    Private Sub btnPayOtherPaymentTypes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPayOtherPaymentTypes.Click
        If cboOtherPaymentTypes.Text = "" Then
            MsgBox("Please select a payment type")
            Exit Sub
        End If

        getPOSfrm().frmPaymentSelectedPaymentType = "18"
        getPOSfrm().frmPaymentSelectedExtraInfo = cboOtherPaymentTypes.Text

        frmPOS25x.posReceipt.tendered = Val(txtOtherPaymentTypesAmount.Text)
        frmPOS25x.posReceipt.transRemark = (txtOtherPaymentTypesRemark.Text)

        pos_cls.otherExtraCharges += Val(txtOtherPaymentTypesExtraAmount.Text)

        ' tenderedCash is read before the branch, but only the complete-with-cash path passes it
        ' on.
        tenderedCash = Val(txtOtherTendered.Text)

        If chkCompleteOtherWithCash.Checked = True Then
            frmPOS25x.operationreturnS = pos_cls.completeOtherPaymentBalanceWithCash(tenderedCash)
            frmPOS25x.operationType = "Cash"
        Else
            ' The left side is a "0.00" string, and VB converts it to Double for the comparison,
            ' so both sides are compared rounded to 2 decimals. For example, tendered 30 plus
            ' paidHist 20 against roundUp 50 gives 50.00 >= 50, which takes the cash path.
            If (frmPOS25x.posReceipt.tendered + frmPOS25x.posReceipt.paidHist).ToString("0.00") >= Val(frmPOS25x.posReceipt.roundUp.ToString("0.00")) Then
                frmPOS25x.operationreturnS = pos_cls.pos_btnCashClick(frmPOS25x.POSds, False, False, False, False, "")
                frmPOS25x.operationType = "Cash"
            Else
                ' If the payment does not reach roundUp, the sale is saved as an order instead,
                ' and operationType records which path ran.
                frmPOS25x.operationReturnB = pos_cls.pos_btnOrderClick(frmPOS25x.POSds, False, False, False, 0)
                frmPOS25x.operationType = "Order"
            End If
        End If

        ' Called after operationType is set, so the POS form sees the result of this payment.
        frmPOS25x.triggerOtherPaymentTypeTransInfo()


        Me.Close()
    End Sub

    ''' <summary>
    ''' Amount fields use the Numeric keyboard; only a Qwerty keyboard is switched.
    ''' </summary>
    Private Sub txtCCPay_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCCPay.GotFocus
        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.Qwerty Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.Numeric
        End If
        XwKey1.focusCtrl = txtCCPay
    End Sub

    ''' <summary>
    ''' Caps the card payment so that it plus the amount already tendered cannot exceed the balance.
    ''' The bank charge percent applies only when the payment reaches the configured minimum. The
    ''' charge is added to both the balance and the card amount. For example, a pay of 100 at 2%
    ''' gives a raw charge of 2.00 before roundup, so the card amount becomes 102.
    ''' </summary>
    Private Sub txtCCPay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCCPay.TextChanged
        If Val(txtCCPay.Text) + frmPOS25x.posReceipt.tendered > frmPOS25x.posReceipt.balance Then
            ' Setting Text inside TextChanged raises this handler again. The second pass no longer
            ' exceeds the balance, so it does not recurse further.
            txtCCPay.Text = frmPOS25x.posReceipt.balance
        End If

        If Val(txtCCPay.Text) >= WELSALIXAdmin3x.varCCChargesMinPayAmount Then
            txtCCBankChargesPercent.Text = WELSALIXAdmin3x.varCCCharges.ToString
        Else
            txtCCBankChargesPercent.Text = "0"
        End If

        ' The balance is recomputed from the receipt on every change rather than from the previous
        ' text, so repeated edits do not stack charges.
        txtBalCreditCard.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")

        txtCCBankChargesValue.Text = roundup((Val(txtCCPay.Text) * Val(txtCCBankChargesPercent.Text) / 100), 0.05).ToString("0.00")
        ' A Double assigned to Text is converted without the "0.00" format.
        txtBalCreditCard.Text = Val(txtBalCreditCard.Text) + Val(txtCCBankChargesValue.Text)

        txtCreditCardAmt.Text = Val(txtCCPay.Text) + Val(txtCCBankChargesValue.Text)
    End Sub

    ''' <summary>
    ''' Shows the swipe dialog modally, then reads lastFourDigits from its default instance once it
    ''' closes.
    ''' </summary>
    Private Sub btnSwipeCredit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSwipeCredit.Click
        frmCardSwipe.ShowDialog()
        txtLastFourDigits.Text = frmCardSwipe.lastFourDigits
    End Sub

    Private Sub btnSwipeDebit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSwipeDebit.Click
        frmCardSwipe.ShowDialog()
        txtLast4DebitCard.Text = frmCardSwipe.lastFourDigits
    End Sub

    Private Sub chkCompleteOnlineWithCash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCompleteOnlineWithCash.CheckedChanged
        If chkCompleteOnlineWithCash.Checked = True Then
            txtOnlineTendered.Enabled = True
            txtOnlineTendered.Text = (Val(txtBalOnline.Text) - Val(txtOnlineAmount.Text)).ToString("0.00")
        Else
            txtOnlineTendered.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Removes the row holding the current cell, found through CurrentCellAddress.Y.
    ''' </summary>
    Private Sub btnRemove3rdPartyVoucher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove3rdPartyVoucher.Click
        If dgw3rdPartyVoucher.Rows.Count > 0 Then
            dgw3rdPartyVoucher.Rows.RemoveAt(dgw3rdPartyVoucher.CurrentCellAddress.Y)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the credit card option, using the NETS fields.
    ''' </summary>
    Private Sub chkCompleteNETSWithCash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCompleteNETSWithCash.CheckedChanged
        If chkCompleteNETSWithCash.Checked = True Then
            txtNETSTendered.Enabled = True
            txtNETSTendered.Text = (Val(txtBalNETS.Text) - Val(txtNETSAmount.Text)).ToString("0.00")
        Else
            txtNETSTendered.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the credit card option, using the points fields.
    ''' </summary>
    Private Sub chkCompletePointsWithCash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCompletePointsWithCash.CheckedChanged
        If chkCompletePointsWithCash.Checked = True Then
            txtPointsTendered.Enabled = True
            txtPointsTendered.Text = (Val(txtBalPoints.Text) - Val(txtPointsAmount.Text)).ToString("0.00")
        Else
            txtPointsTendered.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Uses Click rather than CheckedChanged, so it runs only on user clicks. A CheckBox has
    ''' already toggled Checked when Click is raised.
    ''' </summary>
    Private Sub chkCompleteOtherWithCash_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCompleteOtherWithCash.Click
        If chkCompleteOtherWithCash.Checked = True Then
            txtOtherTendered.Enabled = True
            txtOtherTendered.Text = (Val(txtBalOther.Text) - Val(txtOtherPaymentTypesAmount.Text)).ToString("0.00")
        Else
            txtOtherTendered.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Lets through only the ASCII codes for digits 0-9 (48-57), '-' (45), '.' (46) and backspace
    ''' (8); any other key is swallowed.
    ''' </summary>
    Private Sub txtVoucherNoOff_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtVoucherNoOff.KeyPress
        If ((Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 45 And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8) Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Same keyboard switch as the card amount field.
    ''' </summary>
    Private Sub txtOtherPay_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherPay.GotFocus
        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.Qwerty Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.Numeric
        End If
        XwKey1.focusCtrl = txtOtherPay
    End Sub

    ''' <summary>
    ''' Same capping and balance steps as the card amount, but the surcharge percent comes from the
    ''' selected type and has no minimum payment threshold.
    ''' </summary>
    Private Sub txtOtherPay_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOtherPay.TextChanged
        If Val(txtOtherPay.Text) + frmPOS25x.posReceipt.tendered > frmPOS25x.posReceipt.balance Then
            txtOtherPay.Text = (frmPOS25x.posReceipt.balance)
        End If
        txtBalOther.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")

        txtOtherPaymentTypesExtraAmount.Text = roundup((Val(txtOtherPay.Text) * Val(txtOtherPaymentTypesExtraPercent.Text) / 100), 0.05).ToString("0.00")
        txtBalOther.Text = Val(txtBalOther.Text) + Val(txtOtherPaymentTypesExtraAmount.Text)
        txtOtherPaymentTypesAmount.Text = Val(txtOtherPay.Text) + Val(txtOtherPaymentTypesExtraAmount.Text)
    End Sub

    ''' <summary>
    ''' Looks up the surcharge percent for the chosen type, excluding rows whose offline flag is
    ''' '3'. coalesce turns a null percent into 0. If no row matches, the percent box keeps its
    ''' previous value; if several rows match, the last one read wins.
    ''' </summary>
    Private Sub cboOtherPaymentTypes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboOtherPaymentTypes.SelectedIndexChanged
        Dim companyCmd As SqlCommand = getCmd()
        companyCmd.Connection.Open()
        Dim companyReader As SqlDataReader
        Dim fetchCompanyQuery As String = ""
        fetchCompanyQuery = "select coalesce(payment_type_other_percent, 0) as payment_type_other_percent from pos_payment_type_other where payment_type_other = @paymentTypeOther and (offline is null or offline != '3');"
        companyCmd.CommandText = fetchCompanyQuery
        ' The type name is passed as a parameter rather than concatenated into the SQL text.
        companyCmd.Parameters.AddWithValue("@paymentTypeOther", cboOtherPaymentTypes.Text)
        companyReader = companyCmd.ExecuteReader()

        While companyReader.Read
            txtOtherPaymentTypesExtraPercent.Text = companyReader("payment_type_other_percent").ToString

        End While
        companyReader.Close()
        companyCmd.Connection.Close()


        ' Repeats the txtOtherPay_TextChanged steps so the new percent is applied without the
        ' amount being edited.
        If Val(txtOtherPay.Text) + frmPOS25x.posReceipt.tendered > frmPOS25x.posReceipt.balance Then
            txtOtherPay.Text = (frmPOS25x.posReceipt.balance)
        End If
        txtBalOther.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")

        txtOtherPaymentTypesExtraAmount.Text = roundup((Val(txtOtherPay.Text) * Val(txtOtherPaymentTypesExtraPercent.Text) / 100), 0.05).ToString("0.00")
        txtBalOther.Text = Val(txtBalOther.Text) + Val(txtOtherPaymentTypesExtraAmount.Text)
        txtOtherPaymentTypesAmount.Text = Val(txtOtherPay.Text) + Val(txtOtherPaymentTypesExtraAmount.Text)
    End Sub

    ''' <summary>
    ''' Unlike the other complete-with-cash options, unchecking also resets the cash field to
    ''' "0.00".
    ''' </summary>
    Private Sub chkCompleteMemCardWithCash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCompleteMemCardWithCash.CheckedChanged
        If chkCompleteMemCardWithCash.Checked = True Then
            txtMemCardTendered.Enabled = True
            txtMemCardTendered.Text = (Val(txtBalMemCard.Text) - Val(txtMemCardAmt.Text)).ToString("0.00")
        Else
            txtMemCardTendered.Enabled = False
            txtMemCardTendered.Text = "0.00"
        End If
    End Sub


    ''' <summary>
    ''' Each tick counts alipayQueryCurrent down. When it reaches 0 with the button enabled, the
    ''' selected row's refno and the amount read from its stored XML response are requeried. A
    ''' return code of "1" completes the sale as cash with alipayposuuid, stops the timer and closes
    ''' the form. Exceptions are caught and ignored, so polling continues.
    ''' </summary>
    Private Sub tmQueryIpay88_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmQueryIpay88.Tick
        If alipayQueryCurrent = 0 And btnIpay88Requery.Enabled = True Then
            btnIpay88Requery.Enabled = False

            If gvIpay88Requery.SelectedRowsCount > 0 Then
                Try
                    Dim ipay As New ipay88
                    Dim refno As String = gvIpay88Requery.GetDataRow(gvIpay88Requery.GetSelectedRows(0))("ipay88_refno")
                    Dim xmlresp As String = gvIpay88Requery.GetDataRow(gvIpay88Requery.GetSelectedRows(0))("ipay88_response")
                    Dim returncd As String
                    Dim transid As String = ""
                    Dim amount As String = ipay.xmlread(xmlresp, "a:Amount")
                    ' transid starts empty, and whatever it holds after the call is shown in the
                    ' transaction ID box.
                    returncd = ipay.requeryPayments(transid, refno, amount)
                    Me.txtIpay88RefNo.Text = refno
                    Me.txtIpay88TransID.Text = transid
                    If returncd = "1" Then
                        getPOSfrm().leContacts.EditValue = cboIpay88Contacts.SelectedValue
                        frmPOS25x.posReceipt.tendered = Val(txtIpay88Amount.Text)
                        frmTransInfo3x.txtTendered.Text = frmPOS25x.posReceipt.tendered.ToString("0.00")
                        frmPOS25x.operationreturnS = pos_cls.pos_btnCashClick(frmPOS25x.POSds, False, False, False, False, alipayposuuid)
                        frmPOS25x.operationType = "Cash"
                        If (WELSALIXAdmin3x.varDualScreen = True) Then
                            frm2ndDisplay3x.pbAlipay.ImageLocation = ""
                            frm2ndDisplay3x.tlpAlipay.Visible = False
                        End If
                        alipayposuuid = ""
                        frmPOS25x.triggerOtherPaymentTypeTransInfo()
                        tmQueryIpay88.Stop()
                        Me.Close()
                        ' Exit Try leaves only the Try block, so the counter reset below still
                        ' runs after Close.
                        Exit Try
                    Else
                        If transid = "" Then
                            transid = "Fatal Error While Requery Payment"
                        End If
                    End If
                Catch ex As Exception

                End Try
            End If

            ' alipayQueryCurrent is shared with the Alipay timer, so resetting it here also
            ' affects that countdown.
            alipayQueryCurrent = alipayQueryInterval
            btnIpay88Requery.Text = "Next query in " & vbCrLf & alipayQueryCurrent.ToString & " second(s)"
        Else
            alipayQueryCurrent -= 1
            btnIpay88Requery.Text = "Next query in " & vbCrLf & alipayQueryCurrent.ToString & " second(s)"
            ' The requery button is enabled exactly when 7 seconds remain, which allows a manual
            ' requery only in the final stretch of the countdown.
            If alipayQueryCurrent = 7 Then
                btnIpay88Requery.Enabled = True
            ElseIf alipayQueryCurrent > 7 And btnIpay88Requery.Enabled = True Then
                btnIpay88Requery.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' At 0 the Alipay API is queried with this terminal's serial and alipayposuuid. On success,
    ''' the Alipay amount is tendered, the sale completes as cash and the second display's QR area
    ''' is hidden. The counter then resets and the timer keeps running; this handler does not close
    ''' the form.
    ''' </summary>
    Private Sub tmQueryAlipay_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmQueryAlipay.Tick
        If alipayQueryCurrent = 0 Then
            btnQueryAlipay.Enabled = False

            Dim alipayApi As New ixlavel.Alipay(db_conn, WELSALIX3x, WELSALIXAdmin3x)
            Dim payment3x As Boolean
            Dim serialNo As String = SN3x.getSerial()
            payment3x = alipayApi.queryPayments(serialNo, alipayposuuid)

            If payment3x Then
                frmPOS25x.posReceipt.tendered = Val(txtAlipayAmount.Text)
                frmPOS25x.operationreturnS = pos_cls.pos_btnCashClick(frmPOS25x.POSds, False, False, False, False, alipayposuuid)
                frmPOS25x.operationType = "Cash"
                If (WELSALIXAdmin3x.varDualScreen = True) Then
                    frm2ndDisplay3x.pbAlipay.ImageLocation = ""
                    frm2ndDisplay3x.tlpAlipay.Visible = False
                End If
                ' alipayposuuid is cleared only after it has been passed to the cash click.
                alipayposuuid = ""
                frmPOS25x.triggerOtherPaymentTypeTransInfo()
            End If

            alipayQueryCurrent = alipayQueryInterval
            btnQueryAlipay.Text = "Next query in " & vbCrLf & alipayQueryCurrent.ToString & " second(s)"
        Else
            alipayQueryCurrent -= 1
            btnQueryAlipay.Text = "Next query in " & vbCrLf & alipayQueryCurrent.ToString & " second(s)"
            ' The query button is re-enabled when 7 seconds remain in the countdown.
            If alipayQueryCurrent = 7 Then
                btnQueryAlipay.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restarts the timer with the counter at 0, so the next tick queries at once instead of
    ''' waiting out the rest of the countdown.
    ''' </summary>
    Private Sub btnQueryAlipay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQueryAlipay.Click
        btnQueryAlipay.Enabled = False
        tmQueryAlipay.Stop()
        alipayQueryCurrent = 0
        tmQueryAlipay.Start()
    End Sub

    ''' <summary>
    ''' Besides the Numeric switch, the key layout is set from the admin prepaid keypad setting
    ''' before this field receives keys.
    ''' </summary>
    Private Sub txtAmount_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount.GotFocus
        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.Qwerty Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.Numeric
        End If
        XwKey1.setKey = WELSALIXAdmin3x.varPrepaidKeypadButtons
        XwKey1.focusCtrl = txtAmount
    End Sub

End Class
