Partial Public Class frmTransInfo3x
    Inherits System.Windows.Forms.Form

#Region "Form"

    ''' <summary>Shows the sale's figures and customer, and the buttons the interface setting turns on.</summary>
    Private Sub frmTransInfo3x_Load(sender As Object, e As EventArgs) Handles Me.Load
        loadingForm = True
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        posuuid = pReceipt.posuuid
        Second = 0
        showFigures()
        With pReceipt
            vCustDtl.SetCellValue(vcCustomer, 0, .customername)
            vCustDtl.SetCellValue(vcEmail, 0, .email)
            vCustDtl.SetCellValue(vcMobile, 0, .mobile)
            vCustDtl.SetCellValue(vcCreditLimit, 0, .cust_credit_limit.ToString("0.00"))
            vCustDtl.SetCellValue(vcMemCategory, 0, .memberCategory)
            vCustDtl.SetCellValue(vcMemberStatus, 0, .memberStatus)
            vCustDtl.SetCellValue(vcMember_prepaid_limit_per_day, 0, .member_limit_prepaid_limit_day.ToString("0.00"))
            If .isMember Then
                vCustDtl.SetCellValue(vcMemberFr, 0, .memberActiveFr.ToString("dd MMM yyyy"))
                vCustDtl.SetCellValue(vcMemberTo, 0, .memberActiveTo.ToString("dd MMM yyyy"))
            End If
        End With
        With WELSALIXInterface
            btnPrintItem.Visible = .varTransInfoPrintItem : btnPrintFullItem.Visible = .varTransInfoFullItem
            btnPrintFull.Visible = .varTransInfoDefault : btnPrintA4.Visible = .varTransInfoPrintA4
            btnPrint80mm.Visible = .varTransInfo80mm : btnPrintItemSticker.Visible = .varTransInfoItemSticker
            btnPrintCategory.Visible = .varTransInfoCategory : btnSplitPay.Visible = .varTransInfoSplitPay
            btnOpenDrawer.Visible = .varTransInfoDrawer : btnContinue.Visible = .varTransInfoContinue
            btnEmail.Visible = .varTransInfoEmail : gbEmailSMS.Visible = .varTransInfoShowEmailSMS
        End With
        ' The key of each bound button is shown under it.
        For Each bind As String In WELSALIXInterface.varTransInfoKeyBind.Split(","c)
            Dim pair() As String = bind.Split("|"c)
            If pair.Length < 2 Then Continue For
            Dim lbl As Label = keyLabel(pair(0))
            If lbl IsNot Nothing Then lbl.Text = pair(1)
        Next
        chkSaveTransContactIfNotExists.Checked = WELSALIXAdmin3x.varSaveTransContactIfNotExists
        lblTimerLeft.Text = ""
        If WELSALIXAdmin3x.varTransInfoCloseTimer > 0 And Not checkingOnly Then timerClose.Interval = 1000 : timerClose.Start()
        loadingForm = False
    End Sub

    Private Sub showFigures()
        With pReceipt
            vPyDtl.SetCellValue(vTransNo, 0, .receiptno)
            vPyDtl.SetCellValue(vOpenedBy, 0, WELSALIX3x.currentUsername)
            vPyDtl.SetCellValue(vCustomer, 0, .customername)
            vPyDtl.SetCellValue(vTableOrder, 0, .tableNo)
            vPyDtl.SetCellValue(vPax, 0, .pax_store_as_customerid)
            vPyDtl.SetCellValue(vSrvcChargeType, 0, .srvcPct)
            vPyDtl.SetCellValue(vServiceCharge, 0, .srvcValue.ToString("0.00"))
            vPyDtl.SetCellValue(vBeforeTax, 0, .beforeTax.ToString("0.00"))
            vPyDtl.SetCellValue(vTaxType, 0, .taxPct)
            vPyDtl.SetCellValue(vTax, 0, .tax.ToString("0.00"))
            vPyDtl.SetCellValue(vExtraDisc, 0, .extraDisc.ToString("0.00"))
            vPyDtl.SetCellValue(vBankCharge, 0, .bankValue.ToString("0.00"))
            vPyDtl.SetCellValue(vGrandTtl, 0, .grandTotal.ToString("0.00"))
            vPyDtl.SetCellValue(vPaidHist, 0, .paidHist.ToString("0.00"))
            vPyDtl.SetCellValue(vBalance, 0, .balance.ToString("0.00"))
            vPyDtl.SetCellValue(vRoundUp, 0, .roundUp.ToString("0.00"))
            vPyDtl.SetCellValue(vTendered, 0, .tendered.ToString("0.00"))
            vPyDtl.SetCellValue(vChange, 0, .change.ToString("0.00"))
            If Not txtTendered.Focused Then txtTendered.Text = .tendered.ToString("0.00")
            txtChange.Text = .change.ToString("0.00")
            If Not txtExtraDisc.Focused Then txtExtraDisc.Text = .extraDisc.ToString("0.00")
            txtRoundUp.Text = .roundUp.ToString("0.00")
        End With
    End Sub

    Private Function keyLabel(ByVal name As String) As Label
        Select Case name
            Case "Print Item" : Return lblPrintItemKey
            Case "Full Item" : Return lblFullItemKey
            Case "Continue" : Return lblContinueKey
            Case "Drawer" : Return lblDrawerKey
            Case "Split Pay" : Return lblSplitPayKey
            Case "Category" : Return lblCategoryKey
            Case "Item Sticker" : Return lblItemStickerKey
            Case "80mm" : Return lbl80mmKey
            Case "Print A4" : Return lblPrintA4Key
            Case "Default" : Return lblDefaultKey
            Case "Email" : Return lblEmailKey
        End Select
        Return Nothing
    End Function

    Private Function keyButton(ByVal name As String) As Button
        Select Case name
            Case "Print Item" : Return btnPrintItem
            Case "Full Item" : Return btnPrintFullItem
            Case "Continue" : Return btnContinue
            Case "Drawer" : Return btnOpenDrawer
            Case "Split Pay" : Return btnSplitPay
            Case "Category" : Return btnPrintCategory
            Case "Item Sticker" : Return btnPrintItemSticker
            Case "80mm" : Return btnPrint80mm
            Case "Print A4" : Return btnPrintA4
            Case "Default" : Return btnPrintFull
            Case "Email" : Return btnEmail
        End Select
        Return Nothing
    End Function

    Private Sub frmTransInfo3x_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If checkingOnly Then txtTendered.Focus() Else btnContinue.Focus()
    End Sub

    ''' <summary>A key bound in the interface setting presses its button; Escape cancels.</summary>
    Private Sub frmTransInfo3x_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick() : Exit Sub
        For Each bind As String In WELSALIXInterface.varTransInfoKeyBind.Split(","c)
            Dim pair() As String = bind.Split("|"c)
            If pair.Length < 2 OrElse pair(1) = "" Then Continue For
            If String.Equals(e.KeyCode.ToString, pair(1), StringComparison.OrdinalIgnoreCase) Then
                Dim btn As Button = keyButton(pair(0))
                If btn IsNot Nothing AndAlso btn.Visible AndAlso btn.Enabled Then btn.PerformClick() : e.Handled = True
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>After a payment the sales screen is cleared for the next sale, unless asked to keep it.</summary>
    Private Sub frmTransInfo3x_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        timerClose.Stop()
        If Not dontClear And Not checkingOnly And posuuid <> "" Then pos_cls.pos_btnClearClick(False, False)
        ' A payment made here turned the payment buttons off; the next sale gets them back as the settings give them.
        If paidHere Then paidHere = False : getPOSfrm.checkBtn() : btnNewTendered.Enabled = True : txtTendered.Enabled = True
        pos_cls.sendToDisplay1(WELSALIXAdmin3x.varDisplayLine1, WELSALIXAdmin3x.varDisplayLine2)
    End Sub

    Private Sub timerClose_Tick(sender As Object, e As EventArgs) Handles timerClose.Tick
        Second += 1
        lblTimerLeft.Text = (WELSALIXAdmin3x.varTransInfoCloseTimer - Second).ToString
        If Second >= WELSALIXAdmin3x.varTransInfoCloseTimer Then btnContinue.PerformClick()
    End Sub

    Private Sub btnContinue_Click(sender As Object, e As EventArgs) Handles btnContinue.Click
        timerClose.Stop()
        btncont = True
        Me.Close()
    End Sub

#End Region

#Region "Payment"

    Dim paidHere As Boolean = False

    ''' <summary>After a payment the receipt is kept and the payment buttons are closed; the sale is over, so closing clears the sales screen.</summary>
    Private Sub paymentDone(ByVal newposuuid As String)
        If newposuuid <> "" And newposuuid <> "False" And newposuuid <> "True" Then pReceipt.posuuid = newposuuid
        posuuid = pReceipt.posuuid
        checkingOnly = False
        dontClear = False
        paidHere = True
        disabledBtn()
        showFigures()
    End Sub

    Private Sub disabledBtn()
        btnCash.Enabled = False : btnExact.Enabled = False : btnOrder.Enabled = False
        btnOther.Enabled = False : btnNewTendered.Enabled = False : txtTendered.Enabled = False
    End Sub

    Private Sub btnCash_Click(sender As Object, e As EventArgs) Handles btnCash.Click
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_cash_button) Then frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_cash_button : frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_cash_button) Then
            MsgBox("You do not have permission to make payments.", , "") : Exit Sub
        End If
        pReceipt.tendered = Val(txtTendered.Text)
        Dim result As String = pos_cls.pos_btnCashClick(frmPOS25x.POSds, dummy_source, False, False, False, "")
        If result <> "False" Then paymentDone(result)
    End Sub

    Private Sub btnExact_Click(sender As Object, e As EventArgs) Handles btnExact.Click
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_exact_button) Then frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_exact_button : frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_exact_button) Then
            MsgBox("You do not have permission to make payments.", , "") : Exit Sub
        End If
        If pos_cls.pos_btnExactClick(False, False) <> vbNo Then paymentDone("")
    End Sub

    Private Sub btnOrder_Click(sender As Object, e As EventArgs) Handles btnOrder.Click
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_order_button) Then frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_order_button : frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_order_button) Then
            MsgBox("You do not have permission to create new orders.", , "XW POS") : Exit Sub
        End If
        If pos_cls.pos_btnOrderClick(frmPOS25x.POSds, False, False, False, 0) Then paymentDone("")
    End Sub

    Private Sub btnOther_Click(sender As Object, e As EventArgs) Handles btnOther.Click
        getPOSfrm.btnFrontOtherTrigger()
        showFigures()
    End Sub

    Private Sub btnDefaultPaymentType_Click(sender As Object, e As EventArgs) Handles btnDefaultPaymentType.Click
        getPOSfrm.btnFrontOtherTrigger()
        showFigures()
    End Sub

    Private Sub btnDefaultPaymentType2_Click(sender As Object, e As EventArgs) Handles btnDefaultPaymentType2.Click
        ' The second default type stands in for the first while the payment window is open.
        Dim orinalvalue = WELSALIXAdmin3x.varDefaultPaymentType
        WELSALIXAdmin3x.varDefaultPaymentType = WELSALIXAdmin3x.varDefaultPaymentType2
        getPOSfrm.btnFrontOtherTrigger()
        WELSALIXAdmin3x.varDefaultPaymentType = orinalvalue
        showFigures()
    End Sub

    Private Sub btnSplitPay_Click(sender As Object, e As EventArgs) Handles btnSplitPay.Click
        pos_cls.pos_btnItemTotalCalcClick()
        showFigures()
    End Sub

    Private Sub btnNewTendered_Click(sender As Object, e As EventArgs) Handles btnNewTendered.Click
        txtTendered.Enabled = True
        txtTendered.Focus()
        txtTendered.SelectAll()
    End Sub

    Private Sub tenderedEdit_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles tenderedEdit.ButtonClick
        If btnNewTendered.Enabled Then btnNewTendered.PerformClick()
    End Sub

    Private Sub btnClearAll_Click(sender As Object, e As EventArgs) Handles btnClearAll.Click
        txtTendered.Text = ""
        txtExtraDisc.Text = ""
    End Sub

    Private Sub btnNewExtraDisc_Click(sender As Object, e As EventArgs) Handles btnNewExtraDisc.Click
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_extra_discount_edit) Then frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_extra_discount_edit : frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_extra_discount_edit) Then
            MsgBox("You do not have permission to give extra discount.", , "") : Exit Sub
        End If
        frmExtraDiscCalc3x.ShowDialog()
        pos_cls.calcAll()
        showFigures()
    End Sub

    Private Sub extraDiscEdit_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles extraDiscEdit.ButtonClick
        btnNewExtraDisc.PerformClick()
    End Sub

    Private Sub btnPaymentHist_Click(sender As Object, e As EventArgs) Handles btnPaymentHist.Click
        frmPaymentHistory.posuuid = posuuid
        frmPaymentHistory.receiptNo = pReceipt.receiptno
        frmPaymentHistory.ShowDialog()
    End Sub

    Private Sub paidHistEdit_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles paidHistEdit.ButtonClick
        btnPaymentHist.PerformClick()
    End Sub

    Private Sub btnOpenDrawer_Click(sender As Object, e As EventArgs) Handles btnOpenDrawer.Click
        pos_cls.pos_btnOpenDrawerClick()
    End Sub

    Private Sub btnUpdateReceipt_Click(sender As Object, e As EventArgs) Handles btnUpdateReceipt.Click
        pos_cls.pos_btnUpdateReceiptClick(frmPOS25x.POSds)
        showFigures()
    End Sub

    Private Sub btnTransRemark_Click(sender As Object, e As EventArgs) Handles btnTransRemark.Click
        frmTransRemark.remark = pReceipt.transRemark
        frmTransRemark.ShowDialog()
        pReceipt.transRemark = frmTransRemark.remark
    End Sub

#End Region

#Region "Tendered and extra discount boxes"

    Private Sub txtTendered_GotFocus(sender As Object, e As EventArgs) Handles txtTendered.GotFocus
        selCtrl = frmPOS25x.selCtrl_enum.txtTendered
        XwKey1.focusCtrl = txtTendered
        txtTendered.SelectAll()
    End Sub

    Private Sub txtTendered_TextChanged(sender As Object, e As EventArgs) Handles txtTendered.TextChanged
        If loadingForm Then Exit Sub
        pReceipt.tendered = Val(txtTendered.Text)
        pos_cls.calcAll()
        showFigures()
    End Sub

    Private Sub txtChange_TextChanged(sender As Object, e As EventArgs) Handles txtChange.TextChanged
        ' The change goes to the customer display.
        If loadingForm Or Val(txtChange.Text) <= 0 Then Exit Sub
        pos_cls.sendToDisplay1("Change " & WELSALIXAdmin3x.varCurrency & " " & txtChange.Text, "   ")
    End Sub

    Private Sub txtExtraDisc_GotFocus(sender As Object, e As EventArgs) Handles txtExtraDisc.GotFocus
        selCtrl = frmPOS25x.selCtrl_enum.txtExtraDisc
        XwKey1.focusCtrl = txtExtraDisc
        txtExtraDisc.SelectAll()
    End Sub

    Private Sub txtExtraDisc_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtExtraDisc.KeyPress
        ' Digits, the point and backspace only.
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then e.Handled = True
    End Sub

    Private Sub txtExtraDisc_KeyDown(sender As Object, e As KeyEventArgs) Handles txtExtraDisc.KeyDown
        If e.KeyCode = Keys.Enter Then applyExtraDisc() : e.Handled = True
    End Sub

    Private Sub txtExtraDisc_TextChanged(sender As Object, e As EventArgs) Handles txtExtraDisc.TextChanged
        If Not loadingForm Then extraDiscountKeyPress = True
    End Sub

    Private Sub txtExtraDisc_Leave(sender As Object, e As EventArgs) Handles txtExtraDisc.Leave
        applyExtraDisc()
    End Sub

    Private Sub applyExtraDisc()
        If Not extraDiscountKeyPress Then Exit Sub
        extraDiscountKeyPress = False
        Dim maxDisc As Double = pos_cls.getAdminMaxAllowedExtraDisc(WELSALIX3x.currentAdminUUID)
        If maxDisc > 0 And Val(txtExtraDisc.Text) > maxDisc Then
            MsgBox("Maximum extra discount allowed is " & maxDisc.ToString("0.00")) : Exit Sub
        End If
        pReceipt.extraDisc = Val(txtExtraDisc.Text)
        pos_cls.calcAll()
        showFigures()
    End Sub

#End Region

#Region "Print, e-mail and customer"

    Private Sub btnPrint80mm_Click(sender As Object, e As EventArgs) Handles btnPrint80mm.Click
        frmPOS25x.printReceipt80mm(posuuid, dummy_source)
    End Sub

    Private Sub btnPrintA4_Click(sender As Object, e As EventArgs) Handles btnPrintA4.Click
        frmPOS25x.printReceiptA4(posuuid, dummy_source)
    End Sub

    Private Sub btnPrintFull_Click(sender As Object, e As EventArgs) Handles btnPrintFull.Click
        If posuuid = "" Then MsgBox("Please create order first.") : Exit Sub
        pos_cls.print_posuuid(posuuid, dummy_source, 1, False, False, "cash", False, "")
    End Sub

    Private Sub btnPrintFullItem_Click(sender As Object, e As EventArgs) Handles btnPrintFullItem.Click
        ' Every item of the order, not only the recently added ones.
        Dim printRecent As Boolean = WELSALIXAdmin3x.varPrintRecent
        WELSALIXAdmin3x.varPrintRecent = False
        btnPrintItem_Click(sender, e)
        WELSALIXAdmin3x.varPrintRecent = printRecent
    End Sub

    Private Sub btnPrintCategory_Click(sender As Object, e As EventArgs) Handles btnPrintCategory.Click
        frmPrintCategory.posuuid = posuuid
        frmPrintCategory.ShowDialog()
    End Sub

    Private Sub btnPrintItemSticker_Click(sender As Object, e As EventArgs) Handles btnPrintItemSticker.Click
        Dim sticker As New clsReportPrinter3x(WELSALIXAdmin3x.varItemStickerPrinterSetting)
        sticker.printItemSticker(posuuid)
    End Sub

    Private Sub printTemp_Click(sender As Object, e As EventArgs) Handles printTemp.Click
        ' A bill of the order before payment, on the receipt printer.
        frmPOS25x.printReceipt80mm(posuuid, dummy_source)
    End Sub

    Private Sub btnEmail_Click(sender As Object, e As EventArgs) Handles btnEmail.Click
        If posuuid = "" Then MsgBox("Please create order first.") : Exit Sub
        pos_cls.emailReceipt(posuuid, dummy_source)
    End Sub

    Private Sub btnEmailReceipt_Click(sender As Object, e As EventArgs) Handles btnEmailReceipt.Click
        If posuuid = "" Then MsgBox("Please create order first.") : Exit Sub
        pos_cls.emailReceipt(posuuid, dummy_source, vCustDtl.GetCellValue(vcEmail, 0) & "")
    End Sub

    Private Sub btnSMSReceipt_Click(sender As Object, e As EventArgs) Handles btnSMSReceipt.Click
        frmiSMS3x.txtPhoneNo.Text = vCustDtl.GetCellValue(vcMobile, 0) & ""
        frmiSMS3x.txtMsg.Text = "Receipt " & pReceipt.receiptno & " " & WELSALIXAdmin3x.varCurrency & " " & pReceipt.grandTotal.ToString("0.00") & ". Thank you."
        frmiSMS3x.chkLongMsg.Checked = False
        frmiSMS3x.ShowDialog()
    End Sub

    Private Sub btnQRCode_Click(sender As Object, e As EventArgs) Handles btnQRCode.Click
        ' The receipt as a QR code on the customer's screen.
        If posuuid = "" Then MsgBox("Please create order first.") : Exit Sub
        pos_cls.showQR(pReceipt.receiptno, posuuid, "")
    End Sub

    Private Sub chkSaveTransContactIfNotExists_CheckedChanged(sender As Object, e As EventArgs) Handles chkSaveTransContactIfNotExists.CheckedChanged
        If loadingForm Then Exit Sub
        WELSALIXAdmin3x.varSaveTransContactIfNotExists = chkSaveTransContactIfNotExists.Checked
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
    End Sub

    ' The customer row's button (the DevExpress stand-in has no Click on repository items yet).
    Private Sub vcCustomerEdit_Click(sender As Object, e As EventArgs) Handles vcCustomerEdit.ButtonClick
        If pReceipt.customeruuid = "" Then Exit Sub
        Dim bm As New frmContactEdit
        bm.customeruuid = pReceipt.customeruuid
        bm.clearTextBox()
        bm.ShowDialog()
    End Sub

#End Region

End Class
