' Switches the payment form to the panel for the payment method the user picked, and fills that
' panel with the amount still owed on the current receipt. Each call first hides every method
' panel, stops the Alipay and IPay88 polling timers and clears any QR images, so only the chosen
' panel is visible afterwards. The chosen panel is then docked to the right of treePaymentType,
' and most branches take the outstanding balance from frmPOS25x.posReceipt. The Alipay and IPay88
' customer-scan branches also send a payment request, show the returned QR image here and on the
' second display when dual screen is on, and start a timer that polls for the result.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils.Drawing
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraPrinting
Imports DevExpress.Data
Imports DevExpress.XtraGrid.Menu
Imports DevExpress.Utils.Controls
Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraReports
Imports DevExpress.XtraReports.UI
Imports ReportingCloud.Viewer
Imports DevExpress.XtraGrid
Imports Zen.Barcode
Imports DevExpress.XtraEditors.Controls
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports ixlavel
Imports ixlavel.WelsalixOnline

Partial Public Class frmPayment3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' groupname is the payment type text chosen in treePaymentType and is matched exactly,
    ''' including case and spacing. A name that matches no branch, including Groupon, leaves every
    ''' panel hidden but still widens the form.
    ''' </summary>
    Public Sub showGroup(ByVal groupname As String)
        ' OK starts in the same enabled state as the Cash button on frmTransInfo3x. Many branches
        ' below then disable it, so that the method's own accept step has to complete first.
        If frmTransInfo3x.btnCash.Enabled = True Then
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If

        ' Every panel is hidden before one is shown, so switching methods never leaves two panels
        ' stacked on top of each other.
        grpCreditCard.Visible = False
        grpCheque.Visible = False
        grpDebitCard.Visible = False
        grpVoucher.Visible = False
        grpDebtPayment.Visible = False
        grpPrepaid.Visible = False

        ' Reset for every method because only the Prepaid Credit / Redeem branch makes the amount
        ' box read-only; without this reset, that setting would carry over to the next method.
        txtAmount.ReadOnly = False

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
        grpIpay88Terminal.Visible = False
        grpQRPayment.Visible = False
        ' Clears the QR code that a previous Alipay or IPay88 attempt may have put on the
        ' customer-facing screen.
        If WELSALIXAdmin3x.varDualScreen = True Then
            frm2ndDisplay3x.pbAlipay.ImageLocation = ""
            frm2ndDisplay3x.tlpAlipay.Visible = False
        End If
        pbAlipay.ImageLocation = ""
        pbAlipay.Visible = False
        ' Stopping all three query timers ensures that polling for an earlier e-wallet request
        ' does not keep running after the user switches to another method.
        tmQueryAlipay.Stop()
        tmQueryAlipay.Enabled = False

        tmQueryIpay88.Stop()
        tmQueryIpay88.Enabled = False
        tmQueryIpay88Terminal.Stop()
        tmQueryIpay88Terminal.Enabled = False

        PictureBox2.ImageLocation = ""
        PictureBox2.Visible = False
        btnReloadQR.Visible = False
        ' The keypad is shown by default and is hidden again only when an IPay88 QR image takes
        ' its place.
        XwKey1.Visible = True


        If groupname = "Credit Card" Then
            grpCreditCard.Parent = Me
            grpCreditCard.Visible = True
            ' Every panel uses the same placement: 20 pixels to the right of the payment tree's
            ' right edge, aligned with its top.
            grpCreditCard.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            ' The charge threshold is tested against whatever the balance box holds at this
            ' moment, which is before the box is recomputed two lines below.
            If Val(txtBalCreditCard.Text) >= WELSALIXAdmin3x.varCCChargesMinPayAmount Then
                txtCCBankChargesPercent.Text = WELSALIXAdmin3x.varCCCharges.ToString
            Else
                txtCCBankChargesPercent.Text = "0"
            End If
            ' Balance owed is the rounded total minus earlier payments minus the amount tendered
            ' so far, with two decimals; for example, 100.00 - 30.00 - 20.00 gives "50.00".
            txtBalCreditCard.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")
            ' Adds the bank charge value as numbers through Val. A balance of 50.00 plus a charge
            ' of 1.50 gives 51.5, stored without two-decimal formatting, and that figure is also
            ' put into the pay box.
            txtBalCreditCard.Text = Val(txtBalCreditCard.Text) + Val(txtCCBankChargesValue.Text)
            txtCCPay.Text = txtBalCreditCard.Text

        ElseIf groupname = "Cheque" Then
            grpCheque.Parent = Me
            grpCheque.Visible = True
            grpCheque.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            txtBalCheque.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")
            txtChequeAmt.Text = txtBalCheque.Text
        ElseIf groupname = "Debit Card" Then
            grpDebitCard.Parent = Me
            grpDebitCard.Visible = True
            grpDebitCard.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            ' Unlike the credit card branch, the debit card charge percent is applied with no
            ' minimum amount test.
            txtDCBankChargesPercent.Text = WELSALIXAdmin3x.varDCCharges.ToString
            txtBalDebitCard.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")
            txtBalDebitCard.Text = Val(txtBalDebitCard.Text) + Val(txtDCBankChargesValue.Text)
            txtDCPay.Text = txtBalDebitCard.Text

        ElseIf groupname = "Debt Payment" Then
            grpDebtPayment.Parent = Me
            ' Both OK and the debt payment button start disabled, so no debt settlement can be
            ' accepted before the panel's own steps run.
            btnOK.Enabled = False
            btnPayDebt.Enabled = False

            ' Carries the contact already chosen on the POS screen into the debt contact list, so
            ' the cashier does not have to pick it again.
            If getPOSfrm().leContacts.Text <> "" Then
                cboContactList.Text = getPOSfrm().leContacts.Text
            End If

            ' Clears the POS text fields and locks the tendered box on frmTransInfo3x, so no cash
            ' amount can be typed in while a debt is being paid.
            pos_cls.clearAllText(False)
            frmTransInfo3x.txtTendered.Enabled = False
            grpDebtPayment.Visible = True
            grpDebtPayment.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
        ElseIf groupname = "Voucher" Then
            grpVoucher.Parent = Me
            grpVoucher.Visible = True
            grpVoucher.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            btnOK.Enabled = False

            ' The voucher grid is emptied each time the voucher panel opens, so vouchers entered
            ' during an earlier visit are not reused.
            dgwVoucher.Rows.Clear()
        ElseIf groupname = "Prepaid Credit" Or groupname = "Redeem" Then
            ' When online prepaid control is on and there is no connection, the method returns at
            ' this point. All panels are already hidden, and the form width is left unchanged.
            If WELSALIXAdmin3x.varPrepaidCtrlOnline = True And groupname = "Prepaid Credit" Then
                If internet = False Then
                    MsgBox("Prepaid credit control online enabled but no internet connection detected." & vbCrLf & "Please check your internet connection.")
                    Exit Sub
                End If
            ElseIf WELSALIXAdmin3x.varRedeemNoDiscountsAllowed = True And groupname = "Redeem" Then
                If WELSALIXAdmin3x.varNeverAskConfirmationRemoveDiscForRedeem = False Then
                    Dim f As New frmTopMsgBox
                    f.Label1.Text = "All discounts will be removed, proceed?"
                    f.Label1.Visible = True
                    ' The auto-close timer is given 1500 ms but left disabled, so the prompt stays
                    ' open until a button is clicked.
                    f.Timer_autooff.Interval = 1500
                    f.Timer_autooff.Enabled = False
                    f.Button1.Visible = True
                    f.Button1.Text = "Cancel"
                    f.Button2.Visible = True
                    f.Button2.Text = "Ok"
                    f.Button2.Select()
                    f.chkBox1.Visible = True
                    f.chkBox1.Text = "Do not show this message again"
                    f.ShowDialog()

                    ' Ticking the checkbox saves the setting at once, whichever button is pressed
                    ' afterwards, so later redeems skip the prompt.
                    If f.chkBox1.Checked Then
                        WELSALIXAdmin3x.varNeverAskConfirmationRemoveDiscForRedeem = True
                        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                    End If

                    ' A clicked value of 1 leaves the method before any discount is cleared; all
                    ' panels stay hidden.
                    If f.clicked = 1 Then
                        Exit Sub
                    End If
                End If

                ' Resets the original percent, the original value, the discount and the percentage
                ' on every POS row, so no row-level discount remains.
                For i As Integer = 0 To frmPOS25x.gvPOS.RowCount - 1
                    Dim row As DataRow = frmPOS25x.gvPOS.GetDataRow(i)
                    row("disc_ori_percent") = 0
                    row("disc_ori_value") = 0
                    row("disc") = 0
                    row("percentage") = 0
                Next

                ' The extra discount is cleared and calcAll is called before the balance is read
                ' below. This order makes the redeem balance reflect the sale without discounts.
                frmPOS25x.posReceipt.extraDisc = "0"
                pos_cls.calcAll()

            End If
            ' Prepaid Credit and Redeem share one panel and one balance box, which uses the same
            ' roundUp - paidHist - tendered formula as the other methods.
            txtBalPrepaidCredit.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")
            ' The points figure is shown only when the ratio is above 1. For example, a balance of
            ' 25.00 with a ratio of 10 shows "RM 1 = 10" and 250 points required.
            If WELSALIXAdmin3x.varRedeemRatio > 1 And groupname = "Redeem" Then
                lblRedeemPointsRequired.Visible = True
                lblRedeemRatio.Visible = True
                lblRedeemRatio.Text = "RM 1 = " & WELSALIXAdmin3x.varRedeemRatio
                lblRedeemPointsRequired.Text = (Val(txtBalPrepaidCredit.Text) * WELSALIXAdmin3x.varRedeemRatio).ToString
            End If
            grpPrepaid.Parent = Me
            ' The shared panel's caption is set to the chosen name, which is how the user can tell
            ' whether Prepaid Credit or Redeem is active.
            grpPrepaid.Text = groupname
            grpPrepaid.Visible = True
            grpPrepaid.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            ' When the block-insert setting is on, the amount cannot be typed in by hand; the
            ' other branches keep the False set earlier.
            txtAmount.ReadOnly = WELSALIXAdmin3x.varPrepaidBlockInsertAmt
            ' The balance box starts at "0"; the amount the user enters is taken from txtAmount
            ' instead.
            txtBalance.Text = "0"

            populateContacttoCbo(cboContacts, groupname)
            btnOK.Enabled = False

            ' The Exact, All and Accept buttons are each shown or hidden by their own admin
            ' setting.
            btnExact.Visible = WELSALIXAdmin3x.varPrepaidExactButton
            btnAll.Visible = WELSALIXAdmin3x.varPrepaidAllButton
            btnPayPrepaid.Visible = WELSALIXAdmin3x.varPrepaidAcceptButton


            ' Focus goes to the amount box so the cashier can type the amount straight away.
            txtAmount.Select()
        ElseIf groupname = "Groupon" Then

        ElseIf groupname = "Allowance (OC)" Or groupname = "Allowance (Entertainment)" Then
            Dim objAllowance As New clsInvoice
            Dim IsHTML As Boolean = False

            ' Both allowance types share one panel and load their employee list according to the
            ' chosen name.
            populateContacttoCbo(cboEmployee, groupname)

            ' The default discount percent for the chosen allowance type is shown only when it is
            ' above zero; otherwise the label is cleared.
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

            ' Copies the offline coupons already held in pos_cls into the grid, one row each with
            ' four columns. The grid is cleared only when there is at least one such coupon, so
            ' with none held, rows from an earlier visit stay in the grid.
            If pos_cls.cvoucheroffline.Rows.Count > 0 Then
                dgwVoucherOff.Rows.Clear()

                For Each dr As Object In pos_cls.cvoucheroffline.Rows
                    Dim row() As Object = {dr("voucher"), dr("cvoucheruuid"), dr("value"), dr("type")}
                    dgwVoucherOff.Rows.Add(row)
                Next
            End If

            grpVoucherOffline.Visible = True
            grpVoucherOffline.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            btnOK.Enabled = False
        ElseIf groupname = "Member Card" Then
            grpMemCard.Parent = Me

            ' Loads the contact list before the member card data, then pre-fills the amount with
            ' the full outstanding balance.
            populateContacttoCbo(cboMemCardContacts, groupname)
            populateMemberCard()
            grpMemCard.Visible = True
            grpMemCard.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            txtBalMemCard.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")
            txtMemCardAmt.Text = txtBalMemCard.Text
        ElseIf groupname = "Privilege Card" Then
            grpPrivilegeCard.Parent = Me
            ' As in most branches, the pay amount starts equal to the full balance owed, so the
            ' whole sum is paid unless the user changes it.
            txtPriCardBal.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")
            txtPriCardAmt.Text = txtPriCardBal.Text
            grpPrivilegeCard.Visible = True
            grpPrivilegeCard.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
        ElseIf groupname = "3rd Party Voucher" Then
            grp3rdPartyVoucher.Parent = Me

            ' Fills the grid from pos_cls.thirdPartyVoucher, including the remark column, on the
            ' same rule as coupons: it is cleared only when there are rows to add.
            If pos_cls.thirdPartyVoucher.Rows.Count > 0 Then
                dgw3rdPartyVoucher.Rows.Clear()

                For Each dr As Object In pos_cls.thirdPartyVoucher.Rows
                    Dim row() As Object = {dr("voucher"), dr("voucheruuid"), dr("value"), dr("type"), dr("remark")}
                    dgw3rdPartyVoucher.Rows.Add(row)
                Next
            End If
            ' The voucher type starts as "Amount" each time the panel opens.
            cbo3rdPartyVoucherType.Text = "Amount"
            grp3rdPartyVoucher.Visible = True
            grp3rdPartyVoucher.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            btnOK.Enabled = False
        ElseIf groupname = "Other" Then
            grpOtherPayments.Parent = Me
            ' The remark box is pre-filled with the receipt's current transaction remark, so an
            ' earlier note is kept and can be edited.
            txtOtherPaymentTypesRemark.Text = frmPOS25x.posReceipt.transRemark
            ' The amount box and the balance box both get the same formatted balance; the pay box
            ' then copies the balance.
            txtOtherPaymentTypesAmount.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")
            txtBalOther.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")
            txtOtherPay.Text = txtBalOther.Text

            grpOtherPayments.Visible = True
            grpOtherPayments.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            btnOK.Enabled = False
        ElseIf groupname = "Online Transfer" Then
            grpOnlineTransfer.Parent = Me

            grpOnlineTransfer.Visible = True
            grpOnlineTransfer.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            txtBalOnline.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")
            txtOnlineAmount.Text = txtBalOnline.Text
        ElseIf groupname = "NETS" Then
            grpNETS.Parent = Me

            grpNETS.Visible = True
            grpNETS.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            txtBalNETS.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")
            txtNETSAmount.Text = txtBalNETS.Text
        ElseIf groupname = "Points" Then
            grpPoints.Parent = Me

            grpPoints.Visible = True
            grpPoints.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
            txtBalPoints.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")
            txtPointsAmount.Text = txtBalPoints.Text
        ElseIf groupname = "AliPay" Then
            ' The Alipay flow runs only when the e-wallet module check passes; otherwise no panel
            ' is shown.
            If SN3x.checkModule("e_wallet_payment", False) = True Then


                ' All nine Alipay merchant settings must be non-empty. If any one is blank, the
                ' payment settings dialog opens on the Alipay tab and no request is sent.
                If WELSALIXAdmin3x.varAlipayMD5Key = "" Or
                   WELSALIXAdmin3x.varAlipaySubject = "" Or
                   WELSALIXAdmin3x.varAlipayRequestGateway = "" Or
                   WELSALIXAdmin3x.varAlipayMerchantID = "" Or
                   WELSALIXAdmin3x.varAlipayMerchantIndustry = "" Or
                   WELSALIXAdmin3x.varAlipayMerchantName = "" Or
                   WELSALIXAdmin3x.varAlipayPartnerID = "" Or
                   WELSALIXAdmin3x.varAlipayStoreID = "" Or
                   WELSALIXAdmin3x.varAlipayStoreName = "" Then
                    clsTopMostMessageBox.Show("", "Please setup your Alipay merchant details before using this payment method",
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                    frmPaymentSetting.tabPayment.SelectTab("tAlipay")

                    frmPaymentSetting.ShowDialog()
                Else
                    grpAlipay.Parent = Me

                    grpAlipay.Visible = True
                    grpAlipay.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)
                    ' Any open splash form is closed before the wait form is shown, so only one is
                    ' open while the request runs.
                    DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
                    DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(GetType(WaitForm))

                    txtBalAlipay.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")
                    txtAlipayAmount.Text = txtBalAlipay.Text
                    btnOK.Enabled = False

                    Dim objA As New Alipay(db_conn, WELSALIX3x, WELSALIXAdmin3x)
                    Dim postable As String
                    Dim strReturn As String
                    Dim storeID As String
                    ' The POS receipt id is used as the payment id. A new GUID is made only when
                    ' the receipt has none yet, for example for a sale that has not been saved.
                    alipayposuuid = frmPOS25x.posReceipt.posuuid
                    If alipayposuuid = "" Then
                        alipayposuuid = Guid.NewGuid.ToString
                    End If

                    ' The device serial from SN3x is used as the store id in the push request.
                    storeID = SN3x.getSerial()

                    ' The query button stays disabled and shows a countdown that starts from
                    ' alipayQueryInterval seconds. The countdown value is shared with the IPay88
                    ' customer scan branch.
                    btnQueryAlipay.Enabled = False
                    alipayQueryCurrent = alipayQueryInterval
                    btnQueryAlipay.Text = "Next query in " & alipayQueryCurrent.ToString & " second(s)"
                    ' The POS item table is converted to the item list sent with the payment push,
                    ' together with the amount from the Alipay amount box.
                    postable = pos_cls.getPOSItemList(frmPOS25x.POStbl)
                    strReturn = objA.pushPayments(storeID, alipayposuuid, postable, txtAlipayAmount.Text)
                    DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm()

                    ' A result containing "alipay.jpg" is treated as the location of the QR image;
                    ' any other text is treated as an error message and shown to the user.
                    If strReturn.Contains("alipay.jpg") Then

                        ' With dual screen on, the QR image also fills the customer display so the
                        ' customer can scan it there.
                        If WELSALIXAdmin3x.varDualScreen = True Then


                            frm2ndDisplay3x.pbAlipay.ImageLocation = strReturn
                            frm2ndDisplay3x.tlpAlipay.Dock = DockStyle.Fill
                            frm2ndDisplay3x.pbAlipay.BackColor = Color.White
                            frm2ndDisplay3x.tlpAlipay.Visible = True
                            frm2ndDisplay3x.lblPaymentFullfilled.Text = "Payment Fulfilled By Alipay"
                            frm2ndDisplay3x.lblPaymentFullfilled.BackColor = Color.White
                        End If

                        pbAlipay.Visible = True

                        pbAlipay.ImageLocation = strReturn
                        pbAlipay.BackColor = Color.White
                        lblPaymentFullfilled.Text = "Payment Fulfilled By Alipay"
                        lblPaymentFullfilled.BackColor = Color.White
                        ' Polling starts only after the QR image is shown; the timer is stopped
                        ' again the next time this method runs.
                        tmQueryAlipay.Start()
                    Else
                        clsTopMostMessageBox.Show("", strReturn,
                        MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If
            End If

        ElseIf groupname = "Boost Merchant Scan" Or
               groupname = "Touch N Go Merchant Scan" Or
               groupname = "MCash Merchant Scan" Or
               groupname = "Wechat Merchant Scan" Or
               groupname = "Alipay Merchant Scan" Or
               groupname = "UnionPay Merchant Scan" Or
               groupname = "MBB Merchant Scan" Or
               groupname = "Grabpay Merchant Scan" Or
               groupname = "PrestoPay Merchant Scan" Or
               groupname = "ShopeePay Merchant Scan" Or
               groupname = "MyRapidTap Merchant Scan" Or
               groupname = "Unified Merchant Scan" Then

            ' Merchant-scan names only prepare the panel: the barcode box is shown for the
            ' customer's code, and no request is sent here.
            If SN3x.checkModule("e_wallet_payment", False) = True Then
                ' IPay88 needs both the merchant key and the merchant code. If either is blank,
                ' the settings dialog opens on the IPay88 tab.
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


                    ' The requery button is reset to its normal state because the customer-scan
                    ' branch leaves it disabled with a countdown text.
                    btnIpay88Requery.Enabled = True
                    btnIpay88Requery.Text = "Requery"

                    Label76.Visible = True
                    txtIpay88Barcode.Visible = True
                    cboIpay88Contacts.Enabled = True

                    txtIpay88Barcode.Focus()

                    ' Same receipt id or new GUID rule as in the Alipay branch; this id goes with
                    ' the payment reference.
                    alipayposuuid = frmPOS25x.posReceipt.posuuid
                    If alipayposuuid = "" Then
                        alipayposuuid = Guid.NewGuid.ToString
                    End If

                    ' Refreshes the requery grid, then pre-fills the amount with the full balance.
                    populateIpay88Requery()
                    txtBalIpay88.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")
                    txtIpay88Amount.Text = txtBalIpay88.Text
                End If
            End If

        ElseIf groupname = "Boost Customer Scan" Or
               groupname = "Touch N Go Customer Scan" Or
               groupname = "MCash Customer Scan" Or
               groupname = "Wechat Customer Scan" Or
               groupname = "Alipay Customer Scan" Or
               groupname = "UnionPay Customer Scan" Or
               groupname = "MBB Customer Scan" Or
               groupname = "Grabpay Customer Scan" Or
               groupname = "MyRapidTap Customer Scan" Or
               groupname = "Unified Customer Scan" Then

            If SN3x.checkModule("e_wallet_payment", False) = True Then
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

                    ' In customer-scan mode the customer scans a QR code shown by the POS, so the
                    ' barcode entry is hidden and the contact list is locked.
                    Label76.Visible = False
                    txtIpay88Barcode.Visible = False
                    cboIpay88Contacts.Enabled = False

                    DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
                    ' A wait form is shown over this form, and the payment tree is disabled until
                    ' the request finishes, so no other method can be picked meanwhile.
                    DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
                    DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription("Ipay 88 processing.")

                    treePaymentType.Enabled = False


                    txtBalIpay88.Text = (frmPOS25x.posReceipt.roundUp - frmPOS25x.posReceipt.paidHist - frmPOS25x.posReceipt.tendered).ToString("0.00")
                    txtIpay88Amount.Text = txtBalIpay88.Text
                    btnOK.Enabled = False

                    Dim objA As New Alipay(db_conn, WELSALIX3x, WELSALIXAdmin3x)
                    Dim strReturn As String
                    Dim storeID As String
                    alipayposuuid = frmPOS25x.posReceipt.posuuid
                    If alipayposuuid = "" Then
                        alipayposuuid = Guid.NewGuid.ToString
                    End If
                    storeID = SN3x.getSerial()
                    ' The requery grid's data and columns are cleared before the request and
                    ' filled again after it.
                    gcIpay88Requery.DataSource = Nothing
                    gvIpay88Requery.Columns.Clear()

                    btnIpay88Requery.Enabled = False
                    alipayQueryCurrent = alipayQueryInterval
                    btnIpay88Requery.Text = "Next query in " & alipayQueryCurrent.ToString & " second(s)"

                    ' The payment type code comes from the first selected tree node's PaymentType
                    ' column. If nothing is selected it stays empty, and that empty string is the
                    ' key used in pos_cls.epaymentTypes.
                    Dim selectedpayType As DevExpress.XtraTreeList.TreeListMultiSelection = treePaymentType.Selection
                    Dim pt As String = ""
                    If selectedpayType.Count > 0 Then
                        pt = selectedpayType(0).GetValue("PaymentType").ToString
                    End If


                    Dim strTransID As String
                    Dim objMD5 As New ipay88
                    Dim strReferenceNo As String
                    strTransID = ""
                    ' The reference number is "POS" followed by the current time to the
                    ' millisecond, 17 digits in all, so each request within the same millisecond
                    ' shares a reference.
                    strReferenceNo = "POS" + Date.Now.ToString("yyyyMMddHHmmssfff")

                    Dim strCustName As String
                    Dim strCustEmail As String
                    Dim strCustPhone As String

                    strCustName = ""
                    strCustEmail = ""
                    strCustPhone = ""

                    ' Customer details come from the selected contact. Any of name, email or phone
                    ' that is blank is filled from the companyinfo row for the current company.
                    If cboIpay88Contacts.SelectedValue <> "" Then
                        Dim selContactuuid As String = cboIpay88Contacts.SelectedValue
                        Dim c As Contacts.struct_contact
                        c = contact_dll.selectContact(selContactuuid, False)



                        strCustName = c.name
                        strCustEmail = c.email
                        strCustPhone = c.phone1

                        If strCustName = "" Or strCustEmail = "" Or strCustPhone = "" Then
                            Dim cmd As SqlCommand = getCmd()
                            Dim dr As SqlDataReader
                            cmd.Connection.Open()
                            cmd.CommandText = "select * from companyinfo where companyid = @companyid"
                            cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                            dr = cmd.ExecuteReader

                            If dr.Read Then
                                strCustName = If(strCustName = "", dr("companyname").ToString, strCustName)
                                strCustPhone = If(strCustPhone = "", dr("companyphone").ToString, strCustPhone)
                                strCustEmail = If(strCustEmail = "", dr("companyemail").ToString, strCustEmail)
                            End If
                            dr.Close()
                            cmd.Connection.Close()
                        End If


                    Else
                        ' With no contact selected, all three details come from the company
                        ' record. If that row is missing, the fixed fallbacks below apply.
                        Dim cmd As SqlCommand = getCmd()
                        Dim dr As SqlDataReader
                        cmd.Connection.Open()
                        cmd.CommandText = "select * from companyinfo where companyid = @companyid"
                        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                        dr = cmd.ExecuteReader

                        If dr.Read Then
                            strCustName = dr("companyname").ToString
                            strCustPhone = dr("companyphone").ToString
                            strCustEmail = dr("companyemail").ToString
                        End If
                        dr.Close()
                        cmd.Connection.Close()
                    End If


                    ' Fallbacks ensure the request always carries a name, a phone and an email. An
                    ' email that fails EmailAddressCheck is replaced with the fixed address, the
                    ' same as a blank one.
                    If strCustName = "" Then strCustName = "Annonymous"
                    If strCustPhone = "" Then strCustPhone = "0123456890"
                    If strCustEmail <> "" Then
                        If EmailAddressCheck(strCustEmail) = False Then strCustEmail = "annonymous@annonymous.com"
                    End If
                    If strCustEmail = "" Then strCustEmail = "annonymous@annonymous.com"


                    ' The amount is re-formatted with Val to two decimals, so "12.5" is sent as
                    ' "12.50". The barcode box is passed even though it is hidden in this mode.
                    strReturn = objMD5.getQRCode(strTransID, alipayposuuid, txtIpay88Barcode.Text, pos_cls.epaymentTypes(pt).ToString, strReferenceNo,
                                                 Val(txtIpay88Amount.Text).ToString("0.00"), "Payment From POS System", strCustPhone, strCustEmail, strCustName)
                    ' The reference and the transaction id are shown in the panel for the later
                    ' requery.
                    txtIpay88RefNo.Text = strReferenceNo
                    txtIpay88TransID.Text = strTransID

                    populateIpay88Requery()

                    ' A result containing ".png", in any letter case, is treated as the QR image
                    ' location; any other result counts as a failure.
                    If strReturn.ToLower.Contains(".png") Then

                        If WELSALIXAdmin3x.varDualScreen = True Then
                            frm2ndDisplay3x.pbAlipay.ImageLocation = strReturn
                            frm2ndDisplay3x.tlpAlipay.Dock = DockStyle.Fill
                            frm2ndDisplay3x.pbAlipay.BackColor = Color.White
                            frm2ndDisplay3x.tlpAlipay.Visible = True
                            frm2ndDisplay3x.lblPaymentFullfilled.Text = "Payment Fulfilled By IPay88"
                            frm2ndDisplay3x.lblPaymentFullfilled.BackColor = Color.White
                        End If

                        ' The QR image takes the keypad's place. Its location is kept in
                        ' btnReloadQR.Tag so the same image can be loaded again.
                        XwKey1.Visible = False
                        PictureBox2.ImageLocation = strReturn
                        btnReloadQR.Tag = strReturn


                        PictureBox2.Visible = True
                        btnReloadQR.Visible = True
                        PictureBox2.BackColor = Color.White
                        tmQueryIpay88.Start()
                    Else
                        ' If no transaction id is available, a generic error text is shown in a
                        ' message that closes on a timer.
                        If strTransID = "" Then strTransID = "Fatal Error While Posting Payment"
                        Dim f As New frmTopMsgBox
                        f.showMsg(strTransID, 1000)
                    End If
                    ' The tree is enabled again and the wait form closed on both the success and
                    ' the failure path.
                    treePaymentType.Enabled = True
                    DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
                End If

            End If

        ElseIf groupname = "Ipay88 Terminal" Then
            ' The terminal and QR Payment panels are only shown here; their amounts and actions
            ' are handled elsewhere on the form.
            grpIpay88Terminal.Parent = Me

            grpIpay88Terminal.Visible = True
            grpIpay88Terminal.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)

        ElseIf groupname = "QR Payment" Then
            grpQRPayment.Parent = Me

            grpQRPayment.Visible = True
            grpQRPayment.Location = New Point(treePaymentType.Location.X + treePaymentType.Width + 20, treePaymentType.Location.Y)

            btnOK.Enabled = False

        Else

        End If


        ' Every path that reaches the end sets the form width to 1000, including names that match
        ' no branch. Branches that leave early keep the previous width.
        Me.Width = 1000

    End Sub

End Class
