' Collects payment details for a point-of-sale sale and hands the result back to the main POS form
' through shared fields on frmPOS25x such as posReceipt, operationType and the operation return
' values. Vouchers are checked and collected in dgwVoucher before payment. btnOK_Click turns the
' selected payment type into a tendered amount and then either completes the sale as cash, opens
' RFID payment, or saves it as an order. For an Ipay88 terminal it opens a WebSocket and leaves
' the outcome to responseIpay, which reassembles framed terminal replies in mOutData/mReadIndex. A
' separate path settles a contact's outstanding debt with its own receipt and petty-cash entry.
Imports System.Data.SqlClient
Imports ixlavel
Imports WebSocketSharp

Partial Public Class frmPayment3x
    Inherits System.Windows.Forms.Form

    Private Sub cboPaymentType_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub cboVoucher_SelectedIndexChanged(sender As Object, e As EventArgs)
    End Sub


    ''' <summary>
    ''' Scans column 0 of every voucher row for an exact match and stops at the first hit; an empty
    ''' grid returns False.
    ''' </summary>
    Private Function checkDuplicateVoucher(ByVal voucherNo As String) As Boolean
        Dim found As Boolean

        For i = 0 To Me.dgwVoucher.RowCount - 1
            If Me.dgwVoucher.Item(0, i).Value = voucherNo Then
                found = True
                Exit For
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' Adds a voucher only after a set order of checks: connectivity in online mode, then
    ''' availability, then minimum spend, then duplicates, then a non-empty discount. Any failure
    ''' shows a message and leaves the grid and totals unchanged.
    ''' </summary>
    Private Sub btnEnterVoucher_Click(sender As Object, e As EventArgs) Handles btnEnterVoucher.Click
        Dim voucherPrice As Double
        Dim grandTotal As Double
        Dim VoucherRow As String()
        Dim strprice As String
        Dim minimumTotal As Decimal
        Dim voucherType As String

        Try
            ' Online voucher mode needs the internet flag; without it the user is sent to offline
            ' mode before any lookup runs.
            If voucher3x_cls.online And internet = False Then
                MsgBox("No internet for voucher verification, please use offline mode.")
                Exit Sub
            End If

            If voucher3x_cls.getVoucherAvailability(txtVoucherNo.Text) Then
                'CHECK IF NEED MINIMUM PURCHASE TO USE VOUCHER
                minimumTotal = voucher3x_cls.getVoucherMinimumUsage(txtVoucherNo.Text)

                ' A minimum of 0 means no minimum. The check uses only the item total from the POS
                ' table; for example, a 50 minimum with a 42.00 item total is rejected.
                If minimumTotal > 0 Then
                    grandTotal = pos_cls.getGrandTotalItemOnly(frmPOS25x.POStbl)
                    If grandTotal < minimumTotal Then
                        MsgBox("You must have a minimum purchase of " & minimumTotal)
                        Exit Sub
                    End If
                End If
                If checkDuplicateVoucher(txtVoucherNo.Text) = False Then
                    Dim discountPercent As String
                    ' voucherType is reset before the price lookup, and whatever it holds
                    ' afterwards goes into the row's last column.
                    voucherType = ""
                    voucherPrice = Val(voucher3x_cls.getVoucherPrice(txtVoucherNo.Text, voucherType))

                    ' Formatting to two decimals means the grid and the running total both use the
                    ' same rounded price.
                    strprice = voucherPrice.ToString("0.00")

                    'store the discount to the record if after use voucher the v % disappear
                    'therefor store the value before use the voucher
                    discountPercent = voucher3x_cls.checkVoucher(txtVoucherNo.Text)

                    ' An empty discount string is the only signal of an invalid or expired voucher
                    ' here, and it stops the add even though availability passed.
                    If discountPercent = "" Then
                        MsgBox("Voucher invalid or expired")
                        Exit Sub

                    End If

                    ' Row layout is voucher number, an empty column, discount percent, price and
                    ' type. Column 0 is what checkDuplicateVoucher compares against.
                    VoucherRow = {txtVoucherNo.Text, "", discountPercent, strprice, voucherType}

                    dgwVoucher.Rows.Add(VoucherRow)
                    txtVoucherValue.Text = Val(strprice)
                    ' Adds to the running voucher total rather than replacing it; for example, an
                    ' existing 10 plus a 5.00 voucher shows 15.
                    txtTotalWithVoucher.Text = Val(txtTotalWithVoucher.Text) + Val(strprice)
                    ' Clearing the box lets the next voucher be typed straight away.
                    txtVoucherNo.Text = ""
                Else
                    MessageBox.Show("The voucher number has been added", "Voucher not available")
                End If

            Else
                MessageBox.Show("The voucher number is not valid", "Voucher not available")
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub


    ''' <summary>
    ''' Reads the first selected node's PaymentType. Each type's own block sets posReceipt.tendered
    ''' and, for most types, tenderedCash. A single completion branch then decides how the sale
    ''' finishes before the main POS form is told and this form closes. The Ipay88 terminal path
    ''' leaves early instead.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim select_item_nodes As DevExpress.XtraTreeList.TreeListMultiSelection
        select_item_nodes = Me.treePaymentType.Selection
        Dim paymentType As String = ""
        Dim paymentTypeInt As Integer = 0
        Dim paidHist As Double

        If select_item_nodes.Count > 0 Then
            paymentType = select_item_nodes(0).GetValue("PaymentType").ToString()
        End If

        ' An empty selection or an empty PaymentType value stops here before any database work.
        If paymentType = "" Then
            MsgBox("Please select a payment type")
            Exit Sub
        End If

        'find out payment type id
        paymentTypeInt = 0
        ' Opens and closes the command's connection around the scalar lookup of the id for the
        ' selected payment type name.
        Dim cmd2 As SqlCommand = getCmd()
        cmd2.CommandText = "select payment_type_id from pos_payment_type where payment_type = @paymentType"
        cmd2.Parameters.AddWithValue("@paymentType", paymentType)
        cmd2.Connection.Open()
        paymentTypeInt = cmd2.ExecuteScalar()
        cmd2.Connection.Close()

        'Show Payment forms according to payment selected
        paidHist = frmPOS25x.posReceipt.paidHist

        If paymentType = "Credit Card" Then
            ' The swipe reminder is skipped once the admin setting is set. Ticking the box sets it
            ' and saves it immediately, so the setting lasts beyond this form.
            If Not WELSALIXAdmin3x.varNeverShowMsgCreditCardSwiped Then
                Dim msg = New frmTopMsgBox
                msg.Label1.Text = "Please make sure you have swiped the credit card and the payment is successfully transacted"
                msg.Label1.Visible = True
                msg.Timer_autooff.Enabled = False
                msg.Button1.Visible = True
                msg.Button1.Text = "Ok"
                msg.chkBox1.Visible = True
                msg.chkBox1.Text = "Do not show this message again"
                msg.ShowDialog()
                If msg.chkBox1.Checked Then
                    WELSALIXAdmin3x.varNeverShowMsgCreditCardSwiped = True
                    WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                End If
            End If

            ' Last four digits are optional. A blank box passes, but any entry must be numeric and
            ' exactly 4 characters after trimming.
            If (Len(Trim(txtLastFourDigits.Text)) > 0) Then
                If Not IsNumeric(txtLastFourDigits.Text) Or Not Len(Trim(txtLastFourDigits.Text)) = 4 Then

                    WelsalixOnline.clsTopMostMessageBox.Show("", "Digits must be numeric and 4 digits are required.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                End If
            End If

            ' tendered holds the card amount as a two-decimal string, while tenderedCash takes the
            ' separate tendered box used when cash completes the balance.
            frmPOS25x.posReceipt.tendered = Val(Me.txtCreditCardAmt.Text).ToString("0.00")
            tenderedCash = Val(Me.txtCreditCardTendered.Text)

            Dim fullData As String()
            fullData = {txtCCPay.Text, txtCCBankChargesPercent.Text, txtCCBankChargesValue.Text}

            ' Bank-charge rows are added for both credit and debit cards to the same ccBankCharges
            ' table.
            pos_cls.ccBankCharges.Rows.Add(fullData)
        End If

        If paymentType = "Debit Card" Then
            WelsalixOnline.clsTopMostMessageBox.Show("", "Please make sure you have swiped the debit card and the payment is successfully transacted", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            If (Len(Trim(txtLast4DebitCard.Text)) > 0) Then
                If Not IsNumeric(txtLast4DebitCard.Text) Then
                    WelsalixOnline.clsTopMostMessageBox.Show("", "Last 4 Digits must be numeric", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                End If

                If Not Len(Trim(txtLast4DebitCard.Text)) = 4 Then
                    WelsalixOnline.clsTopMostMessageBox.Show("", "Must be 4 digits", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Exit Sub
                End If
            End If
            frmPOS25x.posReceipt.tendered = Val(Me.txtDebitCardAmt.Text).ToString("0.00")
            tenderedCash = Val(Me.txtDebitCardTendered.Text)
            Dim fullData As String()
            fullData = {txtDCPay.Text, txtDCBankChargesPercent.Text, txtDCBankChargesValue.Text}

            pos_cls.ccBankCharges.Rows.Add(fullData)
        End If

        If paymentType = "Cheque" Then
            frmPOS25x.posReceipt.tendered = Val(Me.txtChequeAmt.Text).ToString("0.00")
            tenderedCash = Val(Me.txtChequeTendered.Text)
        End If

        If paymentType = "Prepaid Credit" Then
            frmPOS25x.posReceipt.tendered = Val(Me.txtAmount.Text).ToString("0.00")
        End If

        If paymentType = "Groupon" Then
            frmPOS25x.posReceipt.tendered = frmPOS25x.posReceipt.roundUp.ToString("0.00")

        End If

        If paymentType = "Member Card" Then
            getPOSfrm.leContacts.EditValue = Me.cboMemCardContacts.SelectedValue
            ' Unlike the other types, the member card amount is copied as typed, without Val or
            ' two-decimal formatting.
            frmPOS25x.posReceipt.tendered = Me.txtMemCardAmt.Text
            tenderedCash = Val(Me.txtMemCardTendered.Text)
        End If

        If paymentType = "Privilege Card" Then
            frmPOS25x.posReceipt.tendered = Val(Me.txtPriCardAmt.Text).ToString("0.00")
        End If

        If paymentType = "Online Transfer" Then
            frmPOS25x.posReceipt.tendered = Val(Me.txtOnlineAmount.Text).ToString("0.00")
            tenderedCash = Val(Me.txtOnlineTendered.Text)
        End If

        If paymentType = "NETS" Then
            frmPOS25x.posReceipt.tendered = Val(Me.txtNETSAmount.Text).ToString("0.00")
            tenderedCash = Val(Me.txtNETSTendered.Text)
        End If

        If paymentType = "Points" Then
            frmPOS25x.posReceipt.tendered = Val(Me.txtPointsAmount.Text).ToString("0.00")
            tenderedCash = Val(Me.txtPointsTendered.Text)
        End If


        ' The terminal path does not reach the completion branch below. It connects, starts the
        ' query timer, records the receipt in pReceipt and exits, so the sale outcome depends on
        ' the terminal's reply.
        If paymentType = "Ipay88 Terminal" Then
            Dim aPOSfrm = Me

            Dim optType As String = "00"
            Dim tenderedCentValue As Integer
            Dim ipadr As String
            Dim ipPort As String

            paidHist = frmPOS25x.posReceipt.paidHist

            ' The amount is converted to cents and rounded on assignment to Integer; for example,
            ' a roundUp of 12.34 gives 1234.
            tenderedCentValue = Val(frmPOS25x.posReceipt.roundUp) * 100
            ipadr = WELSALIXAdmin3x.defaultPaymentTerminalIP
            ipPort = WELSALIXAdmin3x.defaultPaymentTerminalPort
            ws = New WebSocket("ws://" & ipadr & ":" & ipPort)
            ws.ConnectAsync()

            optType = "00"
            ' optType stays 00 unless the scan option is checked, in which case it is 01.
            If optCard.Checked Then
                optType = "00"
            ElseIf optScan.Checked Then
                optType = "01"
            End If

            tmQueryIpay88Terminal.Start()

            ' Each handler is removed before it is added, so pressing OK again does not attach the
            ' same handler twice to the WebSocket.
            RemoveHandler ws.OnOpen, AddressOf onOpen
            AddHandler ws.OnOpen, AddressOf onOpen

            RemoveHandler ws.OnMessage, AddressOf onMessage
            AddHandler ws.OnMessage, AddressOf onMessage

            RemoveHandler ws.OnError, AddressOf onError
            AddHandler ws.OnError, AddressOf onError

            frmPOS25x.posReceipt.tendered = Val(frmPOS25x.posReceipt.roundUp).ToString("0.00")
            pReceipt = frmPOS25x.posReceipt

            tenderedCash = Val(frmPOS25x.posReceipt.roundUp)
            Exit Sub
        End If


        ' VB's And binds tighter than Or, so each payment type is paired only with its own
        ' complete-with-cash checkbox. Only the remaining balance is settled as cash, using
        ' tenderedCash.
        If (paymentType = "Credit Card" And chkCompleteCCWithCash.Checked) Or paymentType = "Cheque" And chkCompleteChequeWithCash.Checked Or
            paymentType = "Debit Card" And chkCompleteDCWithCash.Checked Or paymentType = "Privilege Card" And chkCompletePCWithCash.Checked Or
            paymentType = "Online Transfer" And chkCompleteOnlineWithCash.Checked Or paymentType = "NETS" And chkCompleteNETSWithCash.Checked Or
            paymentType = "Points" And chkCompletePointsWithCash.Checked Or paymentType = "Member Card" And chkCompleteMemCardWithCash.Checked Then
            frmPOS25x.operationreturnS = pos_cls.completeOtherPaymentBalanceWithCash(tenderedCash)
            frmPOS25x.operationType = "Cash"
        ElseIf paymentType = "RFID Pay" Then
            ' The availability check applies only when allowed times are enabled and no bypass
            ' value is set. Otherwise RFID payment opens directly.
            If WELSALIXAdmin3x.varSetRFIDAllowedTime And WELSALIXAdmin3x.varRFIDByPassAllowedTime = "" Then
                If pos_cls.checkIsRFIDAvailable() Then
                    frmRFIDPayment.Show()
                Else
                    WelsalixOnline.clsTopMostMessageBox.Show("", "RFID Pay not available at this time.", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
            Else
                frmRFIDPayment.Show()
            End If
        Else
            'Check if current balance tendered is enough, then process cash listing
            paidHist = frmPOS25x.posReceipt.tendered + frmPOS25x.posReceipt.paidHist

            ' Both sides are rounded to two decimals before comparing, which avoids floating-point
            ' near misses. For example, 30.00 tendered plus 20.00 already paid against a 50.00
            ' roundUp completes as Cash, while 49.99 falls to Order.
            If Val(paidHist.ToString("0.00")) >= Val(frmPOS25x.posReceipt.roundUp.ToString("0.00")) Then
                frmPOS25x.operationreturnS = pos_cls.pos_btnCashClick(frmPOS25x.POSds)
                frmPOS25x.operationType = "Cash"
            Else
                frmPOS25x.operationReturnB = pos_cls.pos_btnOrderClick(frmPOS25x.POSds)
                frmPOS25x.operationType = "Order"
            End If

        End If

        ' Runs on every path except those that exit early, so the main POS form can act on
        ' operationType and the return values set above.
        frmPOS25x.triggerOtherPaymentTypeTransInfo()
        Me.Close()

    End Sub


    ''' <summary>
    ''' Chunks from the terminal may arrive split, so each chunk is appended to mOutData at
    ''' mReadIndex until a full frame is present. A failed ETX or LRC check discards the buffer by
    ''' resetting mReadIndex. A failed STX check or a non-positive length only returns, keeping what
    ''' was read.
    ''' </summary>
    Sub responseIpay(hexstr As String)

        Dim jsonOp As New JSONOperation
        Dim inData() As Byte = JSONOperation.HexStringToBytes(hexstr)

        Array.Copy(inData, 0, mOutData, mReadIndex, inData.Length)

        Dim b As String = BitConverter.ToString(inData)

        b = b.Replace("-", "")

        mReadIndex = mReadIndex + inData.Length

        Dim isErr As Boolean = jsonOp.checkSTX(mOutData)

        If isErr Then
            Exit Sub
        End If

        Dim dataLen As Integer = jsonOp.getDataLen(b)

        If dataLen <= 0 Then
            Exit Sub
        End If

        ' Waits for more chunks until the buffer holds at least dataLen + 5 bytes. The index is
        ' left as is so the next chunk appends after this one.
        If mReadIndex - 5 < dataLen Then
            'do nothing if d
            'hexastring doesn't have the total needed bytes
            Exit Sub
        End If

        isErr = jsonOp.checkETX(mOutData, dataLen)

        If isErr Then
            mReadIndex = 0
            Exit Sub
        End If

        isErr = jsonOp.checkLRC(mOutData, dataLen)

        If isErr Then
            mReadIndex = 0
            Exit Sub
        End If

        ' The payload is dataLen bytes read as hex, taken from the current chunk's hex string
        ' starting after its first three bytes.
        Dim hexa As String = b.Substring(6, dataLen * 2)

        ' A complete frame has been taken, so the next reply starts a fresh buffer.
        mReadIndex = 0

        Dim jsonBytes() As Byte = JSONOperation.HexStringToBytes(hexa)
        ' The payload is decoded with the system default code page before being parsed as JSON.
        Dim jsonStr As String = System.Text.Encoding.Default.GetString(jsonBytes)

        Dim parser = New JSONParser
        Dim returnData As ResponseBean
        returnData = parser.FromJson(jsonStr)

        Dim msg = New frmTopMsgBox
        msg.TopMost = True

        If Not IsNothing(returnData) Then
            ' Each listed result code only shows a message and leaves ipay88TerminalSuccess
            ' unchanged. Any code not listed sets the flag, and a reply that fails to parse sets
            ' nothing.
            Select Case returnData.resultCode

                Case "D03"
                    msg.showMsg("The original transaction has been VOID", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "D11"
                    msg.showMsg("Duplicate order number", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "E19"
                    msg.showMsg("The original transaction not found", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "400"
                    msg.showMsg("Unknown", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "401"
                    msg.showMsg("transaction(failed)", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "402"
                    msg.showMsg("Invalid app type", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "405"
                    msg.showMsg("Invalid original reference number", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "406"
                    msg.showMsg("Invalid original voucher number", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "407"
                    msg.showMsg("Invalid trans type", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "409"
                    msg.showMsg("Invalid(amount)", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "412"
                    msg.showMsg("Logon(failed)", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "413"
                    msg.showMsg("transaction(Timeout)", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "414"
                    msg.showMsg("SDK initialized failed", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "416"
                    msg.showMsg("Invalid original transaction date", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "417"
                    msg.showMsg("Unknown", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "418"
                    msg.showMsg("transaction(cancel)", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "421"
                    msg.showMsg("Logoff(failed)", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "425"
                    msg.showMsg("Transaction number limit", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "426"
                    msg.showMsg("Transaction function close", True, "OK", True, "No", False, "", False, 800, False, True)
                Case "427"
                    msg.showMsg("Transaction repeated call", True, "OK", True, "No", False, "", False, 800, False, True)
                Case Else
                    ipay88TerminalSuccess = True
            End Select
        End If

    End Sub

    Private Sub cboContactList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboContactList.SelectedIndexChanged
        ' The guard stops a debt lookup for every item while the contact list is being filled.
        If populatingContact Then Return
        Me.txtDebt.Text = runningReceipt3x.getDebitSum(Me.cboContactList.SelectedValue).ToString("0.00")

    End Sub

    ''' <summary>
    ''' Needs a positive amount and a selected contact. It saves a receipt with payment type 9,
    ''' records a matching petty-cash entry, prints or sends the receipt depending on settings, and
    ''' closes the form.
    ''' </summary>
    Private Sub btnPayDebt_Click(sender As Object, e As EventArgs) Handles btnPayDebt.Click
        Dim contactUUID As String = ""
        Dim paidAmt As String
        Dim receiptNo As String
        Dim payment As clsReceipt3x.recptPayment
        Dim receiptUUID As String

        'Check if all field filled before processing
        If Val(Me.txtPayDebt.Text) > 0 And Not Me.cboContactList.SelectedIndex = -1 Then

            If Me.cboContactList.Text <> "" Then
                ' The contact UUID is looked up by the displayed name, not by SelectedValue.
                contactUUID = contact_dll.selectContactbyname_returnuuid(Me.cboContactList.Text)
            End If

            paidAmt = Format(Val(txtPayDebt.Text), "0.00")

            payment = New clsReceipt3x.recptPayment
            payment.payment_type = 9
            ' The generated GUID is replaced by the value saveReceipt returns, and that value is
            ' what printing, SMS and lastPOSuuid use.
            receiptUUID = Guid.NewGuid.ToString

            receiptNo = runningReceipt3x.getReceiptNo

            'If payment is more than debt
            If Val(Me.txtPayDebt.Text) > Math.Abs(Val(txtDebt.Text)) Then

                receiptUUID = runningReceipt3x.saveReceipt(receiptNo, Nothing, Nothing, Math.Abs(Val(txtDebt.Text)), "", "", "", contactUUID, payment, 0, 0, 0, "", Nothing, Nothing, Nothing, "", 0, "", False, Nothing, Nothing, Nothing, "", "")

                pos_cls.insertpettycash(Math.Abs(Val(txtDebt.Text)), receiptUUID, receiptNo, contactUUID, False)
            Else
                receiptUUID = runningReceipt3x.saveReceipt(receiptNo, Nothing, Nothing, Val(Me.txtPayDebt.Text), "", "", "", contactUUID, payment, 0, 0, 0, "", Nothing, Nothing, Nothing, "", 0, "", False, Nothing, Nothing, Nothing, "", "")
                pos_cls.insertpettycash(Val(paidAmt), receiptUUID, receiptNo, contactUUID, False)
            End If
            lastPOSuuid = receiptUUID

            If WELSALIXAdmin3x.varPrintReceiptType = "Printer" Or WELSALIXAdmin3x.varPrintReceiptType = "Both" Then
                ' Prints one copy per configured receipt count. A count below 1 prints nothing.
                For i = 1 To WELSALIXAdmin3x.varReceiptCopy

                    runningReceipt3x.printReceipt(receiptUUID)
                Next
            End If

            ' With the setting at Both, the receipt is both printed and sent by SMS.
            If WELSALIXAdmin3x.varPrintReceiptType = "SMS" Or WELSALIXAdmin3x.varPrintReceiptType = "Both" Then
                ismscls.sendReceiptBySMS(receiptUUID, contactUUID, WELSALIXAdmin3x.variSMSUserAgreement)
            End If

            ' The petty-cash display is refreshed after the entry is inserted, so it includes this
            ' payment.
            pos_cls.updatePettyCashDisplay()

            Me.Close()

        Else
            MessageBox.Show("Please insert all field")
        End If
    End Sub


End Class
