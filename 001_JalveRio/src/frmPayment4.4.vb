' Switches the payment form's right-hand panel to match a chosen payment type. It hides every
' panel and stops QR polling before showing the chosen one. Most branches prefill the outstanding
' balance from the shared receipt on frmPOS4: the rounded total, minus earlier payments, minus the
' amount tendered. They then disable OK until that panel's own flow finishes. The redeem path
' clears all line discounts and recalculates before reading that balance. E-wallet paths check the
' e_wallet_payment module and merchant settings, request a QR image, show it here and on the
' second display when dual screen is on, and start a timer that polls for the result.
Imports MySql.Data.MySqlClient
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraGrid
Imports DPFP.Capture
Imports DevExpress.XtraSplashScreen
Imports ixlavel.BmoOnline

Partial Public Class frmPayment4
    Inherits Form

    ''' <summary>
    ''' Called with the payment type's display name; the name is matched as an exact string, and a
    ''' name matching no branch just leaves every panel hidden. The OK button starts out mirroring
    ''' the cash button on frmTransInfo3x, and most branches then switch it off so the panel's own
    ''' button must complete the payment.
    ''' </summary>
    Sub showGroup(ByVal groupname As String)
        If frmTransInfo3x.btnCash.Enabled Then
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False

        End If

        ' Every panel is hidden first, so at most one is visible after the call, whichever branch
        ' runs.
        grpCreditCard.Visible = False
        grpCheque.Visible = False
        grpDebitCard.Visible = False
        grpVoucher.Visible = False
        grpDebtPayment.Visible = False
        grpPrepaid.Visible = False
        grpGroupon.Visible = False
        grpAllowance.Visible = False

        grpRoomService.Visible = False
        grpVoucherOffline.Visible = False
        grpMemCard.Visible = False
        grpPrivilegeCard.Visible = False
        grp3rdPartyVoucher.Visible = False
        grpOtherPayments.Visible = False
        grpOnlineTransfer.Visible = False
        grpNETS.Visible = False
        grpPoints.Visible = False
        grpAlipay.Visible = False
        grpIPay88.Visible = False
        ' A QR image left from an earlier e-wallet attempt is cleared from the customer display as
        ' well as from this form.
        If WELSALIXAdmin3x.varDualScreen Then
            frm2ndDisplay3x.pbAlipay.ImageLocation = ""
            frm2ndDisplay3x.tlpAlipay.Visible = False
        End If
        pbAlipay.ImageLocation = ""
        pbAlipay.Visible = False
        ' Both polling timers are stopped here, so a query loop started for an earlier QR code
        ' does not keep running after the cashier switches to another payment type.
        tmQueryAlipay.Stop()
        tmQueryAlipay.Enabled = False
        tmQueryIpay88.Stop()
        tmQueryIpay88.Enabled = False
        PictureBox2.ImageLocation = ""
        PictureBox2.Visible = False
        grpIpay88Terminal.Visible = False
        ' This control is shown by default; only the customer-scan path hides it again, once its
        ' QR image is displayed.
        XwKey1.Visible = True
        ' Each branch puts its panel 20 pixels to the right of the payment tree, level with the
        ' tree's top edge.
        If groupname = "Credit Card" Then
            grpCreditCard.Parent = Me
            grpCreditCard.Visible = True
            grpCreditCard.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            ' The bank charge percent is applied only when the balance reaches the configured
            ' minimum for card charges; otherwise it is set to zero.
            If Val(txtBalCreditCard.Text) >= WELSALIXAdmin3x.varCCChargesMinPayAmount Then
                txtCCBankChargesPercent.Text = WELSALIXAdmin3x.varCCCharges.ToString
            Else
                txtCCBankChargesPercent.Text = "0"
            End If
            ' Balance due is roundUp minus paidHist minus tendered. For example, 100.00 - 30.00 -
            ' 20.00 gives "50.00". The charge amount currently in the charges box is then added on
            ' top.
            txtBalCreditCard.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
            ' Val turns the formatted text back into a number so the charge can be added, and the
            ' sum is written back as text.
            txtBalCreditCard.Text = Val(txtBalCreditCard.Text) + Val(txtCCBankChargesValue.Text)
            txtCCPay.Text = txtBalCreditCard.Text
        ElseIf groupname = "Cheque" Then
            grpCheque.Parent = Me
            grpCheque.Visible = True
            grpCheque.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            txtBalCheque.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
            txtChequeAmt.Text = txtBalCheque.Text
        ElseIf groupname = "Debit Card" Then
            grpDebitCard.Parent = Me
            grpDebitCard.Visible = True
            grpDebitCard.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            ' Unlike credit cards, the debit card charge percent is applied with no minimum amount
            ' check.
            txtDCBankChargesPercent.Text = WELSALIXAdmin3x.varDCCharges.ToString
            txtBalDebitCard.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
            txtBalDebitCard.Text = Val(txtBalDebitCard.Text) + Val(txtDCBankChargesValue.Text)
            txtDCPay.Text = txtBalDebitCard.Text
        ElseIf groupname = "Debt Payment" Then
            grpDebtPayment.Parent = Me
            btnOK.Enabled = False
            btnPayDebt.Enabled = False
            ' If a customer is already attached to the sale (the button's Tag is not empty), that
            ' customer's name is preselected for the debt lookup.
            If frmPOS4.btnCustomer.Tag.ToString <> "" Then
                cboContactList.Text = frmPOS4.btnCustomer.Text
            End If
            ' The tendered box is locked while settling debt, so no cash tender can be typed in
            ' alongside the debt payment.
            pos_cls.clearAllText(False)
            frmTransInfo3x.txtTendered.Enabled = False
            grpDebtPayment.Visible = True
            grpDebtPayment.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
        ElseIf groupname = "Voucher" Then
            grpVoucher.Parent = Me
            grpVoucher.Visible = True
            grpVoucher.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            btnOK.Enabled = False
            ' The voucher grid is emptied on each entry, so vouchers from an earlier visit to this
            ' panel do not carry over.
            dgwVoucher.Rows.Clear()
        ElseIf groupname = "Prepaid Credit" Or groupname = "Redeem" Then
            ' When prepaid credit is controlled online, the panel is not shown at all without a
            ' connection. Exit Sub also skips the form width change at the end.
            If WELSALIXAdmin3x.varPrepaidCtrlOnline And groupname = "Prepaid Credit" Then
                If Not internet Then
                    MsgBox("Prepaid credit control online enabled but no internet connection detected." & vbCrLf & "Please check your internet connection.")
                    Exit Sub
                End If
            End If

            ' Redeeming is only allowed on an undiscounted sale when this setting is on. The
            ' cashier is asked to confirm unless they chose earlier never to be asked again.
            If WELSALIXAdmin3x.varRedeemNoDiscountsAllowed And groupname = "Redeem" Then
                If Not WELSALIXAdmin3x.varNeverAskConfirmationRemoveDiscForRedeem Then
                    Dim msg As New frmTopMsgBox
                    msg.Label1.Text = "All discounts will be removed, proceed?"
                    msg.Label1.Visible = True
                    ' The auto-close timer is disabled, so the prompt stays open until a button is
                    ' pressed.
                    msg.Timer_autooff.Interval = 1500
                    msg.Timer_autooff.Enabled = False

                    msg.Button1.Visible = True
                    msg.Button1.Text = "Cancel"
                    msg.Button2.Visible = True
                    msg.Button2.Text = "Ok"
                    msg.Button2.Select()
                    msg.chkBox1.Visible = True
                    msg.chkBox1.Text = "Do not show this message again"
                    msg.ShowDialog()
                    ' Ticking the box saves the never-ask setting at once, before the answer is
                    ' checked, so it sticks even if the cashier then cancels.
                    If msg.chkBox1.Checked = True Then
                        WELSALIXAdmin3x.varNeverAskConfirmationRemoveDiscForRedeem = True
                        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                    End If
                    ' A clicked value of 1 leaves before any discount is touched, so the sale
                    ' keeps its discounts.
                    If msg.clicked = 1 Then
                        Exit Sub
                    End If
                End If


                ' Zeroes the original and applied discount fields on every row in the POS grid and
                ' resets the receipt's extra discount. calcAll then recomputes the totals, which
                ' must happen before the balance is read below, so that roundUp already reflects
                ' the undiscounted price.
                Dim rr As DataRow
                Dim i As Integer
                For i = 0 To frmPOS4.gvPOS.RowCount - 1
                    rr = frmPOS4.gvPOS.GetDataRow(i)
                    rr("disc_ori_percent") = 0
                    rr("disc_ori_value") = 0
                    rr("disc") = 0
                    rr("percentage") = 0
                Next
                frmPOS4.posReceipt.extraDisc = "0"
                pos_cls.calcAll()

            End If

            txtBalPrepaidCredit.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
            ' Points required is the balance times the ratio. At a ratio of 2, a 50.00 balance
            ' needs 100 points. The labels are shown only for ratios above 1.
            If WELSALIXAdmin3x.varRedeemRatio > 1 And groupname = "Redeem" Then
                lblRedeemPointsRequired.Visible = True
                lblRedeemRatio.Visible = True
                lblRedeemRatio.Text = "RM 1 = " & WELSALIXAdmin3x.varRedeemRatio
                lblRedeemPointsRequired.Text = (Val(txtBalPrepaidCredit.Text) * WELSALIXAdmin3x.varRedeemRatio).ToString
            End If
            grpPrepaid.Parent = Me
            ' One panel serves both Prepaid Credit and Redeem; its caption shows which one is
            ' active.
            grpPrepaid.Text = groupname
            grpPrepaid.Visible = True
            grpPrepaid.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            txtBalance.Text = "0"
            ' The contact list is filled using the payment type name, so the same helper can
            ' return different contacts for prepaid and redeem.
            populateContacttoCbo(cboContacts, groupname)
            btnOK.Enabled = False
            ' Which of the exact, all and accept buttons appear is set by separate admin settings.
            btnExact.Visible = WELSALIXAdmin3x.varPrepaidExactButton
            btnAll.Visible = WELSALIXAdmin3x.varPrepaidAllButton
            btnPayPrepaid.Visible = WELSALIXAdmin3x.varPrepaidAcceptButton
            txtAmount.Select()

        ElseIf groupname = "Groupon" Then
        ElseIf groupname = "Allowance (OC)" Or groupname = "Allowance (Entertainment)" Then
            Dim myAllowance As New clsInvoice
            Dim allowanceOK As Boolean = False


            ' Fills the employee list for the chosen allowance type.
            populateContacttoCbo(cboEmployee, groupname)

            ' Shows the default discount for the chosen allowance type, or nothing when that
            ' default is zero or below.
            If groupname = "Allowance (OC)" And WELSALIXAdmin3x.varDefaultAllowanceOCDisc > 0 Then
                lblAutoDiscount.Text = "Discount: " & WELSALIXAdmin3x.varDefaultAllowanceOCDisc & " %"
            ElseIf groupname = "Allowance (Entertainment)" And WELSALIXAdmin3x.varDefaultAllowanceEnterDisc > 0 Then
                lblAutoDiscount.Text = "Discount: " & WELSALIXAdmin3x.varDefaultAllowanceEnterDisc & " %"
            Else
                lblAutoDiscount.Text = ""
            End If

            grpAllowance.Parent = Me
            grpAllowance.Visible = True
            grpAllowance.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            btnOK.Enabled = False
        ElseIf groupname = "Room Service" Then
            grpRoomService.Parent = Me
            grpRoomService.Visible = True
            grpRoomService.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            btnOK.Enabled = False
        ElseIf groupname = "Coupon" Then
            grpVoucherOffline.Parent = Me
            ' Rows are copied in the order voucher, uuid, value, type, which has to match the
            ' column order of the offline voucher grid.
            If pos_cls.cvoucheroffline.Rows.Count > 0 Then
                dgwVoucherOff.Rows.Clear()
                Dim row As DataRow
                For Each row In pos_cls.cvoucheroffline.Rows
                    Dim couponrow As Object() = {row("voucher"), row("cvoucheruuid"), row("value"), row("type")}
                    dgwVoucherOff.Rows.Add(couponrow)
                Next
            End If
            grpVoucherOffline.Visible = True
            grpVoucherOffline.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            btnOK.Enabled = False
        ElseIf groupname = "Member Card" Then
            grpMemCard.Parent = Me
            populateContacttoCbo(cboMemCardContacts, groupname)
            ' After the member-card contact list is filled, the member card list is loaded.
            populateMemberCard()
            grpMemCard.Visible = True
            grpMemCard.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            txtBalMemCard.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
            txtMemCardAmt.Text = txtBalMemCard.Text
        ElseIf groupname = "Privilege Card" Then
            grpPrivilegeCard.Parent = Me
            txtPriCardBal.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
            txtPriCardAmt.Text = txtPriCardBal.Text

            grpPrivilegeCard.Visible = True
            grpPrivilegeCard.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
        ElseIf groupname = "3rd Party Voucher" Then
            grp3rdPartyVoucher.Parent = Me
            ' Each row is copied as voucher, uuid, value, type, remark, which has to match the 3rd
            ' party voucher grid's column order.
            If pos_cls.thirdPartyVoucher.Rows.Count > 0 Then
                dgw3rdPartyVoucher.Rows.Clear()
                Dim row As DataRow
                For Each row In pos_cls.thirdPartyVoucher.Rows
                    Dim vourow As Object() = {row("voucher"), row("voucheruuid"), row("value"), row("type"), row("remark")}
                    dgw3rdPartyVoucher.Rows.Add(vourow)
                Next
            End If
            ' New 3rd party vouchers default to the amount type.
            cbo3rdPartyVoucherType.Text = "Amount"
            grp3rdPartyVoucher.Visible = True
            grp3rdPartyVoucher.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            btnOK.Enabled = False
        ElseIf groupname = "Other" Then
            grpOtherPayments.Parent = Me
            ' The receipt's remark is carried into this panel so it can be edited alongside the
            ' amount.
            txtOtherPaymentTypesRemark.Text = frmPOS4.posReceipt.transRemark
            txtOtherPaymentTypesAmount.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
            txtBalOther.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
            txtOtherPay.Text = txtBalOther.Text
            grpOtherPayments.Visible = True
            grpOtherPayments.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            btnOK.Enabled = False
        ElseIf groupname = "Online Transfer" Then
            grpOnlineTransfer.Parent = Me
            grpOnlineTransfer.Visible = True
            grpOnlineTransfer.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            txtBalOnline.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
            txtOnlineAmount.Text = txtBalOnline.Text
        ElseIf groupname = "NETS" Then
            grpNETS.Parent = Me
            grpNETS.Visible = True
            grpNETS.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            txtBalNETS.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
            txtNETSAmount.Text = txtBalNETS.Text
        ElseIf groupname = "Points" Then
            grpPoints.Parent = Me
            grpPoints.Visible = True
            grpPoints.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            txtBalPoints.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
            txtPointsAmount.Text = txtBalPoints.Text

        ElseIf groupname = "AliPay" Then
            ' E-wallet payment needs the e_wallet_payment module. Without it, nothing is shown for
            ' this type.
            If SN3x.checkModule("e_wallet_payment", False) Then
                ' All nine Alipay merchant settings must be filled in. If any one is empty, the
                ' cashier is sent to the Alipay tab of the payment settings instead of opening the
                ' panel.
                If WELSALIXAdmin3x.varAlipayMD5Key = "" Or WELSALIXAdmin3x.varAlipaySubject = "" Or WELSALIXAdmin3x.varAlipayRequestGateway = "" Or WELSALIXAdmin3x.varAlipayMerchantID = "" Or WELSALIXAdmin3x.varAlipayMerchantIndustry = "" Or WELSALIXAdmin3x.varAlipayMerchantName = "" Or WELSALIXAdmin3x.varAlipayPartnerID = "" Or WELSALIXAdmin3x.varAlipayStoreID = "" Or WELSALIXAdmin3x.varAlipayStoreName = "" Then
                    clsTopMostMessageBox.Show("", "Please setup your Alipay merchant details before using this payment method", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    frmPaymentSetting.tabPayment.SelectTab("tAlipay")
                    frmPaymentSetting.ShowDialog()
                Else
                    grpAlipay.Parent = Me
                    grpAlipay.Visible = True
                    grpAlipay.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
                    ' Any wait form already open is closed first, passing False so no error is
                    ' raised if none is open, before a new one is shown for the remote request.
                    SplashScreenManager.CloseForm(False)
                    SplashScreenManager.ShowForm(GetType(WaitForm))

                    txtBalAlipay.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
                    txtAlipayAmount.Text = txtBalAlipay.Text
                    btnOK.Enabled = False

                    Dim ding As New ixlavel.Alipay(db_conn, WELSALIX3x, WELSALIXAdmin3x)
                    ' The receipt's own id is used as the payment reference. A sale with no id yet
                    ' gets a fresh GUID, so the request always carries a reference.
                    alipayposuuid = frmPOS4.posReceipt.posuuid
                    If alipayposuuid = "" Then alipayposuuid = Guid.NewGuid.ToString
                    Dim amount As Double
                    Dim alipayserial As String = SN3x.getSerial


                    Dim shortJSON As String
                    Dim longJSON As String

                    btnQueryAlipay.Enabled = False
                    ' The query button stays disabled and shows a countdown that starts from the
                    ' configured interval.
                    alipayQueryCurrent = alipayQueryInterval
                    btnQueryAlipay.Text = "Next query in " & alipayQueryCurrent.ToString & " second(s)"
                    longJSON = pos_cls.getPOSItemList(frmPOS4.POStbl)
                    ' The item list is sent as JSON along with the serial, reference and amount.
                    ' The returned string is either the address of a QR image or an error text.
                    shortJSON = ding.pushPayments(alipayserial, alipayposuuid, longJSON, txtAlipayAmount.Text)

                    SplashScreenManager.CloseForm()
                    ' A result containing "alipay.jpg" is taken to be the QR image address. It is
                    ' shown on this form, and on the customer display when dual screen is on, and
                    ' the polling timer then starts. Any other result is shown to the cashier as
                    ' an error.
                    If shortJSON.Contains("alipay.jpg") Then
                        If WELSALIXAdmin3x.varDualScreen Then
                            frm2ndDisplay3x.pbAlipay.ImageLocation = shortJSON
                            frm2ndDisplay3x.tlpAlipay.Dock = DockStyle.Fill
                            frm2ndDisplay3x.pbAlipay.BackColor = Color.White
                            frm2ndDisplay3x.tlpAlipay.Visible = True
                            frm2ndDisplay3x.lblPaymentFullfilled.Text = "Payment Fulfilled By Alipay"
                            frm2ndDisplay3x.lblPaymentFullfilled.BackColor = Color.White
                        End If

                        pbAlipay.Visible = True
                        pbAlipay.ImageLocation = shortJSON
                        pbAlipay.BackColor = Color.White
                        lblPaymentFullfilled.Text = "Payment Fulfilled By Alipay"
                        lblPaymentFullfilled.BackColor = Color.White
                        tmQueryAlipay.Start()
                    Else
                        clsTopMostMessageBox.Show("", shortJSON, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If


                End If
            End If
        ElseIf groupname = "Boost Merchant Scan" Or groupname = "Touch N Go Merchant Scan" Or groupname = "MCash Merchant Scan" Or
            groupname = "Wechat Merchant Scan" Or groupname = "Alipay Merchant Scan" Or groupname = "UnionPay Merchant Scan" Or
            groupname = "MBB Merchant Scan" Or groupname = "Grabpay Merchant Scan" Or groupname = "PrestoPay Merchant Scan" Or groupname = "ShopeePay Merchant Scan" Or groupname = "MyRapidTap Merchant Scan" Or
            groupname = "Unified Merchant Scan" Then
            ' Merchant-scan types share one IPay88 panel. The cashier scans the customer's code
            ' into the barcode box, so that box is shown and given focus.
            If SN3x.checkModule("e_wallet_payment", False) Then
                ' Both the IPay88 merchant key and merchant code must be set. Otherwise the
                ' cashier is sent to the IPay88 settings tab.
                If WELSALIXAdmin3x.varIpay88MerchantKey = "" Or WELSALIXAdmin3x.varIpay88MerchantCode = "" Then
                    clsTopMostMessageBox.Show("", "Please setup your IPay88 merchant details before using this payment method", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    frmPaymentSetting.tabPayment.SelectTab("tIpay88")
                    frmPaymentSetting.ShowDialog()
                Else
                    grpIPay88.Parent = Me
                    populateContacttoCbo(cboIpay88Contacts, groupname)
                    btnOK.Enabled = False
                    ' The panel caption carries the exact payment type name, so the shared panel
                    ' shows which wallet is in use.
                    grpIPay88.Text = groupname
                    grpIPay88.Visible = True
                    grpIPay88.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)

                    btnIpay88Requery.Enabled = True
                    btnIpay88Requery.Text = "Requery"
                    Label76.Visible = True
                    txtIpay88Barcode.Visible = True
                    cboIpay88Contacts.Enabled = True
                    txtIpay88Barcode.Focus()

                    alipayposuuid = frmPOS4.posReceipt.posuuid
                    If alipayposuuid = "" Then alipayposuuid = Guid.NewGuid.ToString

                    ' Loads the requery list for the current reference before the balance is
                    ' filled in.
                    populateIpay88Requery()

                    txtBalIpay88.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
                    txtIpay88Amount.Text = txtBalIpay88.Text
                End If
            End If

        ElseIf groupname = "Boost Customer Scan" Or groupname = "Touch N Go Customer Scan" Or groupname = "MCash Customer Scan" Or
            groupname = "Wechat Customer Scan" Or groupname = "Alipay Customer Scan" Or groupname = "UnionPay Customer Scan" Or
            groupname = "MBB Customer Scan" Or groupname = "Grabpay Customer Scan" Or groupname = "MyRapidTap Customer Scan" Or
            groupname = "Unified Customer Scan" Then
            ' Customer-scan types show a QR code for the customer to scan, so the barcode box and
            ' contact choice are hidden and locked.
            If SN3x.checkModule("e_wallet_payment", False) Then
                If WELSALIXAdmin3x.varIpay88MerchantKey = "" Or WELSALIXAdmin3x.varIpay88MerchantCode = "" Then
                    clsTopMostMessageBox.Show("", "Please setup your IPay88 merchant details before using this payment method", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    frmPaymentSetting.tabPayment.SelectTab("tIpay88")
                    frmPaymentSetting.ShowDialog()
                Else
                    grpIPay88.Parent = Me
                    populateContacttoCbo(cboIpay88Contacts, groupname)
                    btnOK.Enabled = False
                    grpIPay88.Text = groupname
                    grpIPay88.Visible = True
                    grpIPay88.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
                    Label76.Visible = False
                    txtIpay88Barcode.Visible = False
                    cboIpay88Contacts.Enabled = False

                    SplashScreenManager.CloseForm(False)
                    SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
                    SplashScreenManager.Default.SetWaitFormDescription("Ipay 88 processing.")
                    ' The payment tree is locked while the request runs so another type cannot be
                    ' chosen midway. It is unlocked again once the QR result has been handled.
                    treePaymentType.Enabled = False

                    txtBalIpay88.Text = (frmPOS4.posReceipt.roundUp - frmPOS4.posReceipt.paidHist - frmPOS4.posReceipt.tendered).ToString("0.00")
                    txtIpay88Amount.Text = txtBalIpay88.Text
                    btnOK.Enabled = False

                    Dim ding As New ixlavel.Alipay(db_conn, WELSALIX3x, WELSALIXAdmin3x)
                    alipayposuuid = frmPOS4.posReceipt.posuuid
                    If alipayposuuid = "" Then alipayposuuid = Guid.NewGuid.ToString
                    Dim amount As Double
                    Dim alipayserial As String = SN3x.getSerial


                    Dim shortJSON As String
                    Dim longJSON As String

                    ' The requery grid is cleared, columns included, before it is loaded again
                    ' after the QR request.
                    gcIpay88Requery.DataSource = Nothing
                    gvIpay88Requery.Columns.Clear()

                    btnIpay88Requery.Enabled = False
                    alipayQueryCurrent = alipayQueryInterval
                    btnIpay88Requery.Text = "Next query in " & alipayQueryCurrent.ToString & " second(s)"

                    Dim paymentTypeSelected As String
                    ' The service payment type comes from the first selected tree node's
                    ' PaymentType value. It stays empty when nothing is selected and is then
                    ' mapped through epaymentTypes.
                    Dim method = treePaymentType.Selection
                    paymentTypeSelected = ""
                    If method.Count > 0 Then
                        paymentTypeSelected = method(0).GetValue("PaymentType").ToString
                    End If

                    Dim qrc As New ipay88
                    Dim custpayCode As String = ""
                    ' The transaction id is "POS" followed by a 17-digit timestamp: four digits
                    ' for the year, two each for month, day, hour, minute and second, and three
                    ' for milliseconds. Two requests in the same millisecond would share an id.
                    Dim transid As String = "POS" & Date.Now.ToString("yyyyMMddHHmmssfff")
                    Dim custphone As String = ""
                    Dim custemail As String = ""
                    Dim custname As String = ""
                    ' When a contact is chosen, any of its name, email or phone that is empty is
                    ' filled from the current company's record. With no contact, all three come
                    ' from that record.
                    If cboIpay88Contacts.SelectedValue <> "" Then
                        Dim contactuuid As String = cboIpay88Contacts.SelectedValue
                        Dim contact As New ixlavel.Contacts.struct_contact
                        contact = contact_dll.selectContact(contactuuid, False)
                        custname = contact.name
                        custemail = contact.email
                        custphone = contact.phone1

                        If custname = "" Or custemail = "" Or custphone = "" Then 'try to get contact from companyinfo
                            Dim Cmd1 As SqlClient.SqlCommand = getCmd()
                            Dim reader1 As SqlClient.SqlDataReader
                            Cmd1.Connection.Open()
                            Cmd1.CommandText = "select * from companyinfo where companyid = @companyid"
                            Cmd1.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                            reader1 = Cmd1.ExecuteReader
                            If reader1.Read Then
                                ' Only the empty fields are replaced; values from the contact are
                                ' kept.
                                custname = If(custname = "", reader1("companyname").ToString, custname)
                                custphone = If(custphone = "", reader1("companyphone").ToString, custphone)
                                custemail = If(custemail = "", reader1("companyemail").ToString, custemail)
                            End If
                            reader1.Close()
                            Cmd1.Connection.Close()
                        End If 'custname = "" Or custemail = "" Or custphone = ""
                    Else
                        Dim Cmd1 As SqlClient.SqlCommand = getCmd()
                        Dim reader1 As SqlClient.SqlDataReader
                        Cmd1.Connection.Open()
                        Cmd1.CommandText = "select * from companyinfo where companyid = @companyid"
                        Cmd1.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                        reader1 = Cmd1.ExecuteReader
                        If reader1.Read Then
                            custname = reader1("companyname").ToString
                            custphone = reader1("companyphone").ToString
                            custemail = reader1("companyemail").ToString
                        End If
                        reader1.Close()
                        Cmd1.Connection.Close()
                    End If

                    ' Fallbacks ensure the request never sends an empty name, phone or email. An
                    ' email is also replaced when it fails the address check.
                    If custname = "" Then
                        custname = "Annonymous"
                    End If

                    If custphone = "" Then
                        custphone = "0123456890"
                    End If

                    If custemail <> "" Then
                        If EmailAddressCheck(custemail) = False Then
                            custemail = "annonymous@annonymous.com"
                        End If
                    End If
                    If custemail = "" Then
                        custemail = "annonymous@annonymous.com"
                    End If

                    ' custpayCode starts empty and is read after the call, both to fill the
                    ' transaction id box and as the error text. The amount is normalised to two
                    ' decimals through Val.
                    longJSON = qrc.getQRCode(custpayCode, alipayposuuid, txtIpay88Barcode.Text, pos_cls.epaymentTypes(paymentTypeSelected).ToString, transid, Val(txtIpay88Amount.Text).ToString("0.00"), "Payment From POS System", custphone, custemail, custname)
                    txtIpay88RefNo.Text = transid
                    txtIpay88TransID.Text = custpayCode
                    populateIpay88Requery()
                    ' The result is treated as a QR image address when it contains ".png" in any
                    ' letter case; anything else counts as a failure.
                    If longJSON.ToLower.Contains(".png") Then 'if qrcode exists
                        If WELSALIXAdmin3x.varDualScreen Then
                            frm2ndDisplay3x.pbAlipay.ImageLocation = longJSON
                            frm2ndDisplay3x.tlpAlipay.Dock = DockStyle.Fill
                            frm2ndDisplay3x.pbAlipay.BackColor = Color.White
                            frm2ndDisplay3x.tlpAlipay.Visible = True
                            frm2ndDisplay3x.lblPaymentFullfilled.Text = "Payment Fulfilled By IPay88"
                            frm2ndDisplay3x.lblPaymentFullfilled.BackColor = Color.White
                        End If
                        ' This control is hidden so the QR image can take its place on this form.
                        XwKey1.Visible = False
                        PictureBox2.ImageLocation = longJSON
                        PictureBox2.Visible = True
                        PictureBox2.BackColor = Color.White
                        tmQueryIpay88.Start()
                    Else
                        ' When the call left no message, a generic failure text is shown instead,
                        ' in a notice set to close by itself.
                        If custpayCode = "" Then custpayCode = "Fatal Error While Posting Payment"
                        Dim msgt31 As New frmTopMsgBox
                        msgt31.showMsg(custpayCode, 1000)
                    End If
                    treePaymentType.Enabled = True
                    SplashScreenManager.CloseForm(False)
                End If
            End If
        ElseIf groupname = "Ipay88 Terminal" Then
            grpIpay88Terminal.Parent = Me
            grpIpay88Terminal.Visible = True
            grpIpay88Terminal.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
        End If
        ' The width is set last on every path that reaches the end. The early exits in the prepaid
        ' and redeem branches skip it.
        Me.Width = 1000
    End Sub
End Class
