' Handles the front of the point-of-sale form: the payment buttons, the tendered-amount box, the
' customer pole displays, a webcam snapshot of the receipt, and menu items that open other forms.
' Most payment handlers follow the same pattern. They copy receipt number, tendered and change
' from the text boxes into posReceipt, hand the work to pos_cls, and show frmTransInfo3x with that
' receipt only if pos_cls reports success. Guarded buttons check WELSALIX3x.getPermission for
' their flag first. When it returns True, frmPassword3x is shown, and the action is refused unless
' permission_authenticated is True afterwards. Several handlers end by pointing selCtrl and XwKey1
' back at txtMfgCode2, so scanning and the on-screen keyboard target the code box again.
Imports JalveRio.clsRoles
Imports JalveRio.ReportingCloudService
Imports ixlavel.clsAPI
Imports System.IO.Ports
Imports JalveRio.modThreads
Imports System.Drawing.Imaging
Imports JalveRio.NumEntClass
Imports Winsoft.Ocr
Imports JalveRio.welsalixFcm
Imports ixlavel.WelsalixOnline
Imports System.Runtime.InteropServices
Imports JalveRio.frmClock3x
Imports System.IO
Imports ReportingCloudViewer
Imports ReportingCloudSdk
Imports DevExpress.XtraPrinting
Imports JalveRio.frmRFIDPayment
Imports JalveRio.F6.SqlHelpersNavisionData
Imports JalveRio.WELSALIXAdmin3x
Imports JalveRio.clsPOS25x
Imports DPFP
Imports JalveRio.modWhatsapp

Partial Public Class frmPOS25x
    Inherits System.Windows.Forms.Form

    ' ============================================= Left Cart Non-Graphic =============================================
    Public Function refreshDisplay()
        ' All amounts are written with two decimals. Tendered is skipped while it has focus,
        ' because its TextChanged handler calls this method, and rewriting the box would reformat
        ' what the cashier is typing.
        txtFront_RoundUp.Text = posReceipt.roundUp.ToString("0.00")
        txtFront_Balance.Text = posReceipt.balance.ToString("0.00")

        If txtFront_Tendered.Focused = False Then
            txtFront_Tendered.Text = posReceipt.tendered.ToString("0.00")
        End If
        txtFront_Change.Text = posReceipt.change.ToString("0.00")
    End Function


    ''' <summary>
    ''' Each entry in dic_cateuuid_uuid_all is split on "|" and then on ",", and the first item is
    ''' returned; for example "a,b|c" gives "a". An empty or unknown category uuid gives "".
    ''' </summary>
    Function returnMainParentuuid(categoryuuid As String) As String
        If categoryuuid = "" Then
            Return ""
        End If

        If pos_cls.dic_cateuuid_uuid_all.ContainsKey(categoryuuid) Then
            Return pos_cls.dic_cateuuid_uuid_all(categoryuuid).Split("|"c)(0).Split(","c)(0)
        Else

            Return ""
        End If
    End Function

    Private Sub SplitPOS_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitPOS.SplitterMoved
        ' Each splitter move re-runs layout so the panels are resized to the new split.
        layout(L)
    End Sub

    Private Sub splitItems_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splitItems.SplitterMoved
        layout(L)
    End Sub

    Function paymentTypeByKey(key As Integer) As String
        ' Scans paymentTypes for the first name whose number equals key. If none matches, the loop
        ' ends and the function returns Nothing, the default for String.
        For Each pair As KeyValuePair(Of String, Integer) In pos_cls.paymentTypes
            If pair.Value = key Then
                Return pair.Key
            End If
        Next
    End Function

    Private Sub btnKeyBoard_Click(sender As Object, e As EventArgs) Handles btnKeyBoard.Click
        ' Numeric fields open the number-pad layout and the rest open the default keyboard. A
        ' selCtrl value not listed opens nothing.
        Select Case selCtrl
            Case selCtrl_enum.numTableNo : showOSK()
            Case selCtrl_enum.txtPax : showOSK(xwKeyBoard.xwKey.keyBrdType.numPad)
            Case selCtrl_enum.cboServiceBy : showOSK()
            Case selCtrl_enum.txtReceiptNo : showOSK() 'no need, barcode
            Case selCtrl_enum.txtMfgCode2 : showOSK() 'no need, barcode
            Case selCtrl_enum.cboContacts : showOSK()
            Case selCtrl_enum.txtExtraDisc : showOSK(xwKeyBoard.xwKey.keyBrdType.numPad)
            Case selCtrl_enum.txtSrvc : showOSK()
            Case selCtrl_enum.txtTax : showOSK(xwKeyBoard.xwKey.keyBrdType.numPad)
            Case selCtrl_enum.txtBalance : showOSK()
            Case selCtrl_enum.txtTendered : showOSK(xwKeyBoard.xwKey.keyBrdType.numPad)
            Case selCtrl_enum.cboItemName_suggest_devE : showOSK()
        End Select
    End Sub

#Region "Front Button Panel"

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles btnFront_Order.Click
        txtMfgCode2.Focus()
        ' When the flag is not set, the dialog is skipped and the If below passes, because its
        ' second operand is False.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_order_button) Then frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_order_button : frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_order_button) Then
            MsgBox("You do not have permission to create new orders.", , "XW POS")
        Else
            '-----------------------------------------------------------------------
            posReceipt.receiptno = txtReceiptNo.Text
            ' Val reads the leading number of the text and gives 0 for non-numeric text, so an
            ' empty box sets tendered to 0.
            posReceipt.tendered = Val(txtFront_Tendered.Text)
            posReceipt.change = Val(txtFront_Change.Text)
            Dim showTransInfoForm As Boolean = False
            ' Returns True only when the order went through and the transaction summary should be
            ' shown.
            showTransInfoForm = pos_cls.pos_btnOrderClick(POSds, False, False, False, 0)
            If showTransInfoForm Then
                frmTransInfo3x.dontClear = False
                frmTransInfo3x.pReceipt = posReceipt
                frmTransInfo3x.ShowDialog()
            End If
        End If
        ' Focus and the on-screen keyboard target return to the code box whether or not the order
        ' was created.
        selCtrl = selCtrl_enum.txtMfgCode2
        XwKey1.focusCtrl = txtMfgCode2
    End Sub


    Private Sub btnFront_Cash_Click(sender As Object, e As EventArgs) Handles btnFront_Cash.Click
        txtMfgCode2.Focus()
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_cash_button) Then frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_cash_button : frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_cash_button) Then
            MsgBox("You do not have permission to make payments.", , "")
        Else
            '------------
            posReceipt.receiptno = txtReceiptNo.Text
            posReceipt.tendered = Val(txtFront_Tendered.Text)
            posReceipt.change = Val(txtFront_Change.Text)
            '---------------------------- cash ------------
            Dim showTransInfoForm As String = ""
            ' pos_btnCashClick returns a string, and any value other than "False" counts as
            ' success.
            showTransInfoForm = pos_cls.pos_btnCashClick(POSds, False, False, False, False, "")
            If showTransInfoForm <> "False" Then
                frmTransInfo3x.dontClear = False
                frmTransInfo3x.pReceipt = posReceipt
                frmTransInfo3x.ShowDialog()
            End If
        End If

        selCtrl = selCtrl_enum.txtMfgCode2
        XwKey1.focusCtrl = txtMfgCode2
    End Sub

    Private Sub btnFront_Exact_Click(sender As Object, e As EventArgs) Handles btnFront_Exact.Click
        txtMfgCode2.Focus()
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_exact_button) Then frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_exact_button : frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_exact_button) Then
            MsgBox("You do not have permission to make payments.", , "") : Exit Sub
        End If
        '-------------------------------------
        posReceipt.receiptno = txtReceiptNo.Text
        posReceipt.tendered = Val(txtFront_Tendered.Text)
        posReceipt.change = Val(txtFront_Change.Text)
        ' A vbNo result means no summary is shown. Unlike Order and Cash, this handler does not
        ' reset selCtrl or XwKey1.focusCtrl.
        Dim showTransinfo As MsgBoxResult = pos_cls.pos_btnExactClick(False, False)
        If showTransinfo = vbNo Then Exit Sub
        '------------------------------------
        frmTransInfo3x.dontClear = False
        frmTransInfo3x.pReceipt = posReceipt
        frmTransInfo3x.ShowDialog()
    End Sub

    Private Sub btnFront_Other_Click(sender As Object, e As EventArgs) Handles btnFront_Other.Click
        btnFrontOtherTrigger()
    End Sub

    ''' <summary>
    ''' Public so the default-payment buttons can reuse the same checks before the payment form
    ''' opens.
    ''' </summary>
    Public Sub btnFrontOtherTrigger()
        txtMfgCode2.Focus()
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_other_button) Then frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_other_button : frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_other_button) Then
            MsgBox("You do not have permission to make payments.", , "") : Exit Sub
        End If
        '-------------------------------------------------------------------------------------------
        Dim exist As Boolean = pos_cls.checkIsPaymentTypeExist()
        If exist = False Then
            Dim topMsg As New frmTopMsgBox
            topMsg.showMsg("No payment type found, please sync to download", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        If gvPOS.RowCount <= 0 Then
            Dim topMsg As New frmTopMsgBox : topMsg.showMsg("No Item Selected", True, "Ok", True, "", False, "", False, 1300, False, True) : Exit Sub
        End If

        ' Resetting the text raises TextChanged, which sets tendered to 0 and recalculates the
        ' receipt before the payment dialog opens.
        txtFront_Tendered.Text = "0.00"

        posReceipt.receiptno = txtReceiptNo.Text
        '====================================================
        frmPayment3x.ShowDialog()
    End Sub

    Sub triggerOtherPaymentTypeTransInfo()
        ' And binds tighter than Or, so this reads (Cash and operationreturnS is not "False") or
        ' (Order and operationReturnB is True).
        If operationType = "Cash" And operationreturnS <> "False" Or operationType = "Order" And operationReturnB = True Then

            ' operationType is cleared first so a repeated call does not show the summary twice.
            ' The method also exits if a frmTransInfo3x is already open.
            operationType = ""
            frmTransInfo3x.dontClear = False
            For Each frm As Form In Application.OpenForms
                If TypeOf frm Is frmTransInfo3x Then : Exit Sub : End If
            Next
            frmTransInfo3x.pReceipt = posReceipt
            frmTransInfo3x.ShowDialog()
        End If
    End Sub

    Private Sub RecurrenceToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles RecurrenceToolStripMenuItem1.Click
        frmRecurrence.ShowDialog()
    End Sub

    Private Sub txtFront_Tendered_Click(sender As Object, e As EventArgs) Handles txtFront_Tendered.Click
        txtFront_Tendered.SelectAll()
    End Sub

    Private Sub txtFront_Tendered_GotFocus(sender As Object, e As EventArgs) Handles txtFront_Tendered.GotFocus
        txtFront_Tendered.SelectAll()
    End Sub

    Private Sub txtFront_Tendered_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFront_Tendered.KeyPress
        'Only allow numeric, don't allow other character
        If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) And Asc(e.KeyChar) <> 46 And Asc(e.KeyChar) <> 8 Then
            ' Enter acts as a Cash click only when the cash button is enabled and the input is not
            ' coming from the scanner.
            If Asc(e.KeyChar) = 13 And btnFront_Cash.Enabled = True Then
                If Not pos_cls.isScanner Then
                    ' If tendered is over varTenderedLimit and the limit action is "Requires
                    ' Manual Click Cash", Enter does nothing, and the cashier must press Cash.
                    If posReceipt.tendered > WELSALIXAdmin3x.varTenderedLimit And WELSALIXAdmin3x.varTenderedLimitAction = "Requires Manual Click Cash" Then
                        'do nothing
                    Else
                        btnFront_Cash.PerformClick()
                    End If

                End If
            End If

            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub txtFront_Tendered_TextChanged(sender As Object, e As EventArgs) Handles txtFront_Tendered.TextChanged
        ' Recalculates on every keystroke, so change and balance follow the typed amount live.
        ' refreshDisplay leaves this box alone while it is focused.
        posReceipt.tendered = Val(txtFront_Tendered.Text)
        pos_cls.calcAll() : refreshDisplay()
    End Sub

    Private Sub btnFront_DefaultPayment2_Click(sender As Object, e As EventArgs) Handles btnFront_DefaultPayment2.Click
        txtMfgCode2.Focus()
        ' Code 100 selects RFID payment and 101 dummy cash, and any other code goes through the
        ' Other payment flow.
        If WELSALIXAdmin3x.varDefaultPaymentType2 = 100 Then
            ' The RFID time window is checked only when allowed-time is on and no bypass value is
            ' set. In every other case the RFID form opens directly.
            If WELSALIXAdmin3x.varSetRFIDAllowedTime = True And WELSALIXAdmin3x.varRFIDByPassAllowedTime = "" Then
                If pos_cls.checkIsRFIDAvailable() Then
                    frmRFIDPayment.Show()
                Else
                    clsTopMostMessageBox.Show("", "RFID Pay not available at this time.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
            Else
                frmRFIDPayment.Show()
            End If

        ElseIf WELSALIXAdmin3x.varDefaultPaymentType2 = 101 Then ' dummy cash
            If Not SN3x.checkModule("dummy_cash", False) Then Exit Sub
            pos_cls.pos_btnCashClick(POSds, True, False, Not WELSALIXAdmin3x.varDummyPrint, False, "")
        Else
            ' The default payment type is swapped for the second slot so that btnFrontOtherTrigger
            ' and the modal payment form use it. It is restored once the dialog closes, and other
            ' code reading varDefaultPaymentType during the dialog sees the swapped value.
            Dim orinalvalue = WELSALIXAdmin3x.varDefaultPaymentType
            WELSALIXAdmin3x.varDefaultPaymentType = WELSALIXAdmin3x.varDefaultPaymentType2
            btnFrontOtherTrigger()
            WELSALIXAdmin3x.varDefaultPaymentType = orinalvalue
        End If
    End Sub

    Private Sub btnFront_DefaultPayment1_Click(sender As Object, e As EventArgs) Handles btnFront_DefaultPayment1.Click
        txtMfgCode2.Focus()
        If WELSALIXAdmin3x.varDefaultPaymentType = 100 Then
            If WELSALIXAdmin3x.varSetRFIDAllowedTime = True And WELSALIXAdmin3x.varRFIDByPassAllowedTime = "" Then
                If pos_cls.checkIsRFIDAvailable() Then
                    frmRFIDPayment.Show()
                Else
                    clsTopMostMessageBox.Show("", "RFID Pay not available at this time.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
            Else
                frmRFIDPayment.Show()
            End If
        ElseIf WELSALIXAdmin3x.varDefaultPaymentType = 101 Then ' dummy cash
            If Not SN3x.checkModule("dummy_cash", False) Then Exit Sub
            ' Here Not varDummyPrint goes in the third argument, and the summary form is shown
            ' after the dummy cash sale.
            pos_cls.pos_btnCashClick(POSds, True, Not WELSALIXAdmin3x.varDummyPrint, False, False, "")
            frmTransInfo3x.pReceipt = posReceipt
            frmTransInfo3x.ShowDialog()
        Else
            btnFrontOtherTrigger()
        End If
    End Sub

#End Region

    Private Sub splitFrontButtons_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splitFrontButtons.SplitterMoved
        layout(L)
    End Sub

    Private Sub btnFrontTendered_Click(sender As Object, e As EventArgs) Handles btnFrontTendered.Click
        ' The balance goes to the first customer display. The second serial display is cleared and
        ' written only when its port is open.
        pos_cls.sendToDisplay1("Balance " & WELSALIXAdmin3x.varCurrency & " " & posReceipt.balance.ToString("0.00"), "   ")
        If SerialPortDisplay2.IsOpen Then
            pos_cls.clearStandDisplay2(SerialPortDisplay2)
            SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(("Balance " & WELSALIXAdmin3x.varCurrency & " " & posReceipt.balance.ToString("0.00"))))
            SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(("   ")))
        End If

        frmTenderedCalc3x.txtTender.Text = ""
        frmTenderedCalc3x.txtChange.Text = ""
        frmTenderedCalc3x.loadPOS(posReceipt.posuuid, True)
        frmTenderedCalc3x.ShowDialog()
        ' The calculator leaves its choice in pos_cls.tenderedCalcAction. "Cash" and "Order" run
        ' the same flows as the front buttons, and anything else switches the left tab back to the
        ' item page.
        If pos_cls.tenderedCalcAction = "Cash" Then
            '-----------------------------------------------------------------
            Dim showTransInfoForm As String = ""
            showTransInfoForm = pos_cls.pos_btnCashClick(POSds, False, False, False, False, "")
            If showTransInfoForm <> "False" Then
                frmTransInfo3x.dontClear = False
                frmTransInfo3x.pReceipt = posReceipt
                frmTransInfo3x.ShowDialog()
            End If

        ElseIf pos_cls.tenderedCalcAction = "Order" Then
            Dim showTransInfoForm As Boolean = False
            showTransInfoForm = pos_cls.pos_btnOrderClick(POSds, False, False, False, 0)
            If showTransInfoForm Then
                frmTransInfo3x.dontClear = False
                frmTransInfo3x.pReceipt = posReceipt
                frmTransInfo3x.ShowDialog()
            End If

        Else
            tabLeft.SelectedPage = tItem
        End If
        ' Cleared so the next calculator session starts with no pending action.
        pos_cls.tenderedCalcAction = ""
        txtMfgCode2.Focus()
    End Sub

    Private Sub takeSnapshot_Tick(sender As Object, e As EventArgs) Handles takeSnapshot.Tick
        Try
            ' Snapshots go into one folder per day, named yyyy-MM-dd under receiptSnapshotLoc,
            ' created on first use.
            Dim path As String = pos_cls.receiptSnapshotLoc & "\" & Now.ToString("yyyy-MM-dd")
            If System.IO.Directory.Exists(path) = False Then
                System.IO.Directory.CreateDirectory(path)
            End If
            Dim delay As Integer = 1000
            ' Waits one second on the UI thread before grabbing the frame, so the form is
            ' unresponsive for that second.
            Threading.Thread.Sleep(delay)

            ' Retrieve image from webcam and add to our picture box on the form
            Dim img As New PictureBox()
            ' The file name comes from pos_cls.receiptSnapshotName, so the caller must set it
            ' before starting the timer.
            img.Image = CameraControl1.TakeSnapshot()
            img.Image.Save(path & "\" & pos_cls.receiptSnapshotName & ".png", Imaging.ImageFormat.Png)

            'stop the timer
            takeSnapshot.Stop()
        Catch ex As Exception
            ' The timer is stopped on success and on failure alike, so each start yields at most
            ' one snapshot attempt.
            takeSnapshot.Stop()
            clsTopMostMessageBox.Show("", "Error saving receipt snapshot, please make sure a webcam is connected and permission to use is allowed.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try

    End Sub

#Region "Extra Discount"

    Private Sub btnFront_ExtraDiscount_Click(sender As Object, e As EventArgs) Handles btnFront_ExtraDiscount.Click
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_extra_discount_edit) Then frmPassword3x.permission_to_verify = WELSALIX3x.perm_disable_extra_discount_edit : frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated = False And WELSALIX3x.getPermission(WELSALIX3x.perm_disable_extra_discount_edit) Then
            MsgBox("You do not have permission to give extra discount.", , "") : Exit Sub
        End If
        ' The discount dialog is placed at this form's left edge, 20 pixels from the top of the
        ' screen. Totals are recalculated after it closes.
        frmExtraDiscCalc3x.Location = New Point(Me.Location.X, 20)
        frmExtraDiscCalc3x.ShowDialog()
        pos_cls.calcAll()
    End Sub

#End Region

    Private Sub DesignToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DesignToolStripMenuItem.Click
        frmReportDesigner.Show()
    End Sub

    Private Sub ListToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ListToolStripMenuItem1.Click
        frmReportDevList.Show()
    End Sub

    Private Sub btnCheckOrder_Click(sender As Object, e As EventArgs) Handles btnCheckOrder.Click
        ' A contact must be chosen first. After the status dialog closes, the current sale is
        ' cleared through pos_btnClearClick.
        If leContacts.EditValue = "" Then
            clsTopMostMessageBox.Show("", "Please select contact first", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
        End If

        frmReceiptStatusCust.txtCustomer.Text = leContacts.Text
        frmReceiptStatusCust.customeruuid = leContacts.EditValue
        frmReceiptStatusCust.ShowDialog()
        pos_cls.pos_btnClearClick(False, False)
    End Sub

    Private Sub btnTransRemarkTop_Click(sender As Object, e As EventArgs) Handles btnTransRemarkTop.Click
        ' The remark travels to the dialog and back through frmTransRemark.remark, so cancelling
        ' depends on that form leaving the field unchanged.
        frmTransRemark.remark = posReceipt.transRemark
        frmTransRemark.ShowDialog()
        posReceipt.transRemark = frmTransRemark.remark
        txtMfgCode2.Focus()
    End Sub

    Private Sub btnPager_Click(sender As Object, e As EventArgs) Handles btnPager.Click
        frmPagerNumber.ShowDialog()
        ' The chosen pager number is shown on the button, and the dialog's value is reset to 0 so
        ' the next open starts empty.
        btnPager.Text = frmPagerNumber.pagerNo.ToString()
        frmPagerNumber.pagerNo = 0
    End Sub

#Region "Pet JobSheet"
    Private Sub PetJobSheetToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PetJobSheetToolStripMenuItem.Click
        frmPetJobSheetOpen.Show()
    End Sub

    ''' <summary>
    ''' open the job sheet, and fill in the particular info, so that it easy for sales
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnOpenPetJobSheet_Click(sender As Object, e As EventArgs) Handles btnOpenPetJobSheet.Click
        If Not SN3x.checkModule("pet", False) Then Exit Sub

        ' The values picked in the job-sheet dialog fill the pet, contact and job-sheet boxes, and
        ' the uuids are kept in the Tag properties.
        frmPetJobSheetOpen.ShowDialog()
        txtPet.Text = frmPetJobSheetOpen.petName
        txtPet.Tag = frmPetJobSheetOpen.petuuid
        leContacts.EditValue = frmPetJobSheetOpen.customeruuid
        txtPetJobSheet.Text = frmPetJobSheetOpen.jobno
        txtPetJobSheet.Tag = frmPetJobSheetOpen.pet_jobsheetuuid
        'clear the value , so that no lefty 
        frmPetJobSheetOpen.petName = ""
        frmPetJobSheetOpen.petuuid = ""
        frmPetJobSheetOpen.customeruuid = ""
        frmPetJobSheetOpen.jobno = ""
        frmPetJobSheetOpen.pet_jobsheetuuid = ""

    End Sub

#End Region

    Private Sub Timer_time_Tick(sender As Object, e As EventArgs) Handles Timer_time.Tick
        ' Keeps the new-receipt date on the current time at every tick.
        dtpNewReceiptDate.Value = Now
    End Sub

#Region "Payment Detail"

    Private Sub btnPaymentDetail_Click(sender As Object, e As EventArgs) Handles btnPaymentDetail.Click
        ' Shows the rounded total rather than the balance, and writes through getPOSfrm's serial
        ' port instead of this form's own.
        pos_cls.sendToDisplay1("Total " & WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00"), "   ")
        If getPOSfrm.SerialPortDisplay2.IsOpen Then
            pos_cls.clearStandDisplay2(getPOSfrm.SerialPortDisplay2)
            getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(("Total " & WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00"))))
            getPOSfrm.SerialPortDisplay2.Write(pos_cls.stringStandDisplay2(("   ")))
        End If

        posReceipt.receiptno = txtReceiptNo.Text
        posReceipt.tendered = Val(txtFront_Tendered.Text)
        posReceipt.change = Val(txtFront_Change.Text)
        '=============================================================================

        frmTransInfo3x.txtTendered.Focus()
        ' The summary opens in view-only mode without clearing the sale. checkingOnly is set back
        ' to False after it closes, so later opens behave normally.
        frmTransInfo3x.dontClear = True
        frmTransInfo3x.checkingOnly = True

        frmTransInfo3x.pReceipt = posReceipt
        frmTransInfo3x.ShowDialog()
        frmTransInfo3x.checkingOnly = False
        txtMfgCode2.Focus()
    End Sub

#End Region

    Private Sub PrintSelItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PrintSelItemToolStripMenuItem.Click
        ' Recent-print mode is turned off just for this selected-item print, then set to True
        ' again whatever its earlier value was.
        WELSALIXAdmin3x.varPrintRecent = False
        pos_cls.printItem(posReceipt.posuuid, txtReceiptNo, 0, 0, True)
        WELSALIXAdmin3x.varPrintRecent = True
    End Sub

    Private Sub btnPriceChecker_Click(sender As Object, e As EventArgs) Handles btnPriceChecker.Click
        ' When the online account is flagged expired, the price checker does not open.
        If expired Then
            MsgBox("Your online account may be expired") : Exit Sub
        End If
        frmItemScanner3x.ShowDialog()
    End Sub

    Private Sub btnDetail_Click(sender As Object, e As EventArgs) Handles btnDetail.Click
        txtMfgCode2.Focus()
        ' A new contact editor is opened, without blocking, for the selected contact. Nothing
        ' happens when no contact is selected.
        If leContacts.EditValue <> "" Then
            Dim customeruuid As String
            'get customeruuid
            Dim bm As New frmContactEdit

            customeruuid = (leContacts.EditValue)
            bm.customeruuid = customeruuid
            bm.clearTextBox()
            bm.Show()
        End If
    End Sub

    Private Sub QueueNumberToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles QueueNumberToolStripMenuItem.Click
        ' If the queue module check fails, this form is shown and nothing else happens. An open
        ' frmQnum is brought to the front instead of opening a second one.
        If Not SN3x.checkModule("queue_management", False) Then Me.Show() : Exit Sub
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmQnum Then : frm.Activate() : Exit Sub : End If
        Next
        frmQnum.Show()

    End Sub

    Private Sub ListToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ListToolStripMenuItem2.Click
        ' Only one event list is kept open; an existing one is activated instead of a new one
        ' being created.
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmEventList Then : frm.Activate() : Exit Sub : End If
        Next

        Dim eventList As New frmEventList
        eventList.Show()
    End Sub

    Private Sub CategoryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CategoryToolStripMenuItem.Click
        If expired Then
            MsgBox("Your online account may be expired") : Exit Sub
        End If
        ' Opens the general table editor on the event category table, except when the online
        ' account is flagged expired.
        Dim frm As New frmGeneralTable(frmGeneralTable.table_available.event_category)
        frm.ShowDialog()
    End Sub
End Class
