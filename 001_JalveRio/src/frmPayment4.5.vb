' Handles voucher entry, payment confirmation and replies from a network payment terminal for the
' payment dialog. Voucher entry checks a code through voucher3x_cls, tests the minimum spend
' against the POS item total, and adds a row to dgwVoucher while adding its value into
' txtTotalWithVoucher. OK reads the selected payment type, copies that type's amounts into
' frmPOS4.posReceipt.tendered and tenderedCash, and then completes the sale through pos_cls as
' cash, order, cash-balance or RFID payment before notifying frmPOS4 and closing. For the terminal
' type it opens a WebSocket and returns with the form still open. responseIpay then gathers
' incoming hex chunks in mOutData at mReadIndex and, once a complete frame passes its checks,
' either shows the terminal's error or finishes the sale in the same way.
Imports System.Data.SqlClient
Imports WebSocketSharp
Imports ixlavel.WelsalixOnline
Imports DevExpress.XtraTreeList

Partial Public Class frmPayment4
    Inherits System.Windows.Forms.Form

#Region "Voucher"

    Private Sub cboPaymentType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub cboVoucher_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Scans the first column of every dgwVoucher row, where btnEnterVoucher_Click stores the
    ''' voucher number. An empty grid, or no match, falls out of the loop and returns the Boolean
    ''' default False.
    ''' </summary>
    Private Function checkDuplicateVoucher(voucherNo As String) As Boolean
        Dim i As Integer
        For i = 0 To dgwVoucher.RowCount - 1
            ' Cell values are Objects, so this is a late-bound comparison against the typed
            ' voucher number.
            If dgwVoucher.Item(0, i).Value = voucherNo Then
                Return True
            End If
        Next
    End Function

    Private Sub btnEnterVoucher_Click(sender As Object, e As EventArgs) Handles btnEnterVoucher.Click
        'enable online compulsory use voucher for all the users, unable to enable check if online to avoid bug that happen before. Please do not modify this part.
        Dim minSpending As Decimal
        Dim grandTotal As Double
        Try
            ' In online voucher mode with no internet the entry is refused outright. Offline mode
            ' skips this guard and goes straight to the availability lookup.
            If voucher3x_cls.online = True And internet = False Then
                MsgBox("No internet for voucher verification, please use offline mode.")
                Return
            Else
                If voucher3x_cls.getVoucherAvailability(Me.txtVoucherNo.Text) Then
                    minSpending = voucher3x_cls.getVoucherMinimumUsage(Me.txtVoucherNo.Text)
                    ' A minimum of zero or less means no spending threshold. For example, a
                    ' minimum of 50 with an item-only total of 45 is rejected, while a total of 50
                    ' passes.
                    If minSpending > 0 Then
                        grandTotal = pos_cls.getGrandTotalItemOnly(frmPOS4.POStbl)
                        If grandTotal < minSpending Then
                            MsgBox("You must have a minimum purchase of " & minSpending)
                            Return
                        End If
                    End If
                    ' The duplicate test runs only after the availability and minimum-spend
                    ' checks, so a repeated code that fails either check gets those messages
                    ' first.
                    If checkDuplicateVoucher(Me.txtVoucherNo.Text) Then
                        MessageBox.Show("The voucher number has been added", "Voucher not available")
                    Else
                        Dim minutes_ As String = ""
                        Dim v_value As String
                        Dim v_valCheck As String
                        Dim rowData As String()
                        ' Val turns the returned price text into a number and yields 0 for text
                        ' that does not start with a number. The minutes_ value stored in the row
                        ' is whatever it holds after this call.
                        Dim v_price As Double = Val(voucher3x_cls.getVoucherPrice(Me.txtVoucherNo.Text, minutes_))

                        v_value = v_price.ToString("0.00")

                        ' An empty result from checkVoucher means the voucher is rejected. A
                        ' non-empty result is stored in the row's third column.
                        v_valCheck = voucher3x_cls.checkVoucher(Me.txtVoucherNo.Text)
                        If v_valCheck = "" Then
                            MsgBox("Voucher invalid or expired")
                            Return
                        Else
                            ' Column order is voucher number, blank, check result, formatted value
                            ' and minutes. checkDuplicateVoucher relies on the number staying in
                            ' column 0.
                            rowData = New String() {Me.txtVoucherNo.Text, "", v_valCheck, v_value, minutes_}
                            Me.dgwVoucher.Rows.Add(rowData)
                            ' txtVoucherValue shows only the voucher just added, while the next
                            ' line accumulates the total. For example, 10.00 already in the total
                            ' plus a 5.50 voucher gives 15.5.
                            txtVoucherValue.Text = Val(v_value)
                            txtTotalWithVoucher.Text = Val(txtTotalWithVoucher.Text) + Val(v_value)
                            txtVoucherNo.Text = ""

                        End If

                    End If
                Else
                    MessageBox.Show("The voucher number is not valid", "Voucher not available")
                End If
            End If
        Catch ex As Exception
            ' Any exception from the voucher lookups is shown to the user, and nothing is added to
            ' the grid.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Dim priamount As Double
        Dim pRowIdx As Integer
        Dim payment_type As String
        Dim cmd As SqlCommand
        ' The payment type comes from the first selected node's PaymentType value. With nothing
        ' selected it stays empty and the handler stops below.
        Dim treeListSelection As TreeListMultiSelection = treePaymentType.Selection
        payment_type = ""
        If treeListSelection.Count > 0 Then
            payment_type = treeListSelection(0).GetValue("PaymentType").ToString()
        End If

        If payment_type = "" Then
            MsgBox("Please select a payment type")
            Return
        End If
        pRowIdx = 0

        cmd = getCmd()
        cmd.CommandText = "select payment_type_id from pos_payment_type" & _
                          " where payment_type = @payment_type"
        cmd.Parameters.AddWithValue("@payment_type", payment_type)
        cmd.Connection.Open()
        pRowIdx = cmd.ExecuteScalar
        cmd.Connection.Close()

        priamount = frmPOS4.posReceipt.paidHist

        If payment_type = "Credit Card" Then
            ' The swipe reminder appears until the user ticks the checkbox once. The flag is then
            ' saved through saveSetting_Adhoc, so later credit card payments skip the dialog.
            If WELSALIXAdmin3x.varNeverShowMsgCreditCardSwiped = False Then
                Dim topMsgBox As New frmTopMsgBox
                topMsgBox.Label1.Text = "Please make sure you have swiped the credit card and the payment is successfully transacted"
                topMsgBox.Label1.Visible = True
                topMsgBox.Timer_autooff.Enabled = False
                topMsgBox.Button1.Visible = True
                topMsgBox.Button1.Text = "Ok"
                topMsgBox.chkBox1.Visible = True
                topMsgBox.chkBox1.Text = "Do not show this message again"
                topMsgBox.ShowDialog()
                If topMsgBox.chkBox1.Checked = True Then
                    WELSALIXAdmin3x.varNeverShowMsgCreditCardSwiped = True
                    WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                End If
            End If


            'enable if digit is below 4 and not empty
            If Len(Trim(txtLastFourDigits.Text)) > 0 Then
                ' The digits are optional, but when present they must pass IsNumeric on the raw
                ' text and have a trimmed length of exactly 4. For example, "12a4" fails the
                ' numeric test and " 123" trims to 3 characters and fails the length test.
                If Not IsNumeric(txtLastFourDigits.Text) = True Or Not Len(Trim(txtLastFourDigits.Text)) = 4 Then
                    clsTopMostMessageBox.Show("", "Digits must be numeric and 4 digits are required.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If

            ' Each card, cheque or transfer branch sets tendered to the amount box formatted to
            ' two decimals and puts the separate tendered box into tenderedCash. The completion
            ' code below later uses tenderedCash as the cash part.
            frmPOS4.posReceipt.tendered = Val(txtCreditCardAmt.Text).ToString("0.00")
            tenderedCash = Val(txtCreditCardTendered.Text)
            ' Credit and debit card branches both add pay amount, charge percent and charge value
            ' to the same pos_cls.ccBankCharges table.
            Dim row As String() = New String() {txtCCPay.Text, txtCCBankChargesPercent.Text, txtCCBankChargesValue.Text}
            pos_cls.ccBankCharges.Rows.Add(row)
        End If

        If payment_type = "Debit Card" Then
            clsTopMostMessageBox.Show("", "Please make sure you have swiped the debit card and the payment is successfully transacted", MessageBoxButtons.OK, MessageBoxIcon.Information)
            'enable if digit is below 4 and not empty
            If Len(Trim(txtLast4DebitCard.Text)) > 0 Then
                ' Debit card digits use the same optional four-digit rule as credit card, but
                ' report the numeric and length failures with separate messages.
                If Not IsNumeric(txtLast4DebitCard.Text) Then
                    clsTopMostMessageBox.Show("", "Last 4 Digits must be numeric", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else
                    If Not Len(Trim(txtLast4DebitCard.Text)) = 4 Then
                        clsTopMostMessageBox.Show("", "Must be 4 digits", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If
            End If
            frmPOS4.posReceipt.tendered = Val(txtDebitCardAmt.Text).ToString("0.00")
            tenderedCash = Val(txtDebitCardTendered.Text)
            Dim row As String() = New String() {txtDCPay.Text, txtDCBankChargesPercent.Text, txtDCBankChargesValue.Text}
            pos_cls.ccBankCharges.Rows.Add(row)
        End If

        If payment_type = "Cheque" Then
            frmPOS4.posReceipt.tendered = Val(txtChequeAmt.Text).ToString("0.00")
            tenderedCash = Val(txtChequeTendered.Text)
        End If

        If payment_type = "Prepaid Credit" Then
            frmPOS4.posReceipt.tendered = Val(txtAmount.Text).ToString("0.00")
        End If

        If payment_type = "Groupon" Then
            ' This type tenders exactly the rounded total, so the comparison further down always
            ' chooses cash completion.
            frmPOS4.posReceipt.tendered = frmPOS4.posReceipt.roundUp.ToString("0.00")
        End If

        If payment_type = "Member Card" Then
            ' Member card payments also set the selected card contact as the customer on the POS
            ' form through btnCustomer.Tag.
            frmPOS4.btnCustomer.Tag = cboMemCardContacts.SelectedValue
            ' Unlike the other types, the member card amount is copied as typed, without Val and
            ' two-decimal formatting.
            frmPOS4.posReceipt.tendered = txtMemCardAmt.Text
            tenderedCash = Val(txtMemCardTendered.Text)
        End If

        If payment_type = "Privilege Card" Then
            frmPOS4.posReceipt.tendered = Val(txtPriCardAmt.Text).ToString("0.00")

        End If

        If payment_type = "Online Transfer" Then
            frmPOS4.posReceipt.tendered = Val(txtOnlineAmount.Text).ToString("0.00")
            tenderedCash = Val(txtOnlineTendered.Text)
        End If

        If payment_type = "NETS" Then
            frmPOS4.posReceipt.tendered = Val(txtNETSAmount.Text).ToString("0.00")
            tenderedCash = Val(txtNETSTendered.Text)
        End If

        If payment_type = "Points" Then
            frmPOS4.posReceipt.tendered = Val(txtPointsAmount.Text).ToString("0.00")
            tenderedCash = Val(txtPointsTendered.Text)
        End If
        If payment_type = "Ipay88 Terminal" Then

            Dim Primrow As New bz
            Primrow.agn = Me
            Dim aeps As Double
            Dim priMode As Integer
            Dim IPADDRE As String
            Dim PORT As String

            aeps = frmPOS4.posReceipt.paidHist
            priMode = (Val(frmPOS4.posReceipt.roundUp) * 100)
            IPADDRE = WELSALIXAdmin3x.defaultPaymentTerminalIP
            PORT = WELSALIXAdmin3x.defaultPaymentTerminalPort

            ws = New WebSocket("ws://" + IPADDRE + ":" + PORT)
            ws.ConnectAsync()

            Primrow.agm = "00" 'default 00

            ' The value sent depends on the option buttons: card keeps "00" and scan sets "01".
            ' With neither checked the default "00" stays.
            If optCard.Checked Then
                Primrow.agm = "00"
            ElseIf optScan.Checked Then
                Primrow.agm = "01"
            End If

            AddHandler ws.OnOpen, AddressOf Primrow.ago
            AddHandler ws.OnMessage, AddressOf ms
            AddHandler ws.OnError, AddressOf mt

            ' The terminal is always charged the full rounded total, which this branch records as
            ' both tendered and tenderedCash.
            frmPOS4.posReceipt.tendered = Val(frmPOS4.posReceipt.roundUp).ToString("0.00")
            Me.pReceipt = frmPOS4.posReceipt
            tenderedCash = Val(frmPOS4.posReceipt.roundUp)

            ' Returning here keeps the dialog open and skips the completion below. Completion and
            ' closing for this type happen in the default case of responseIpay.
            Exit Sub
        End If

        ' Only these eight types can finish their remaining balance in cash, and each needs its
        ' own checkbox ticked. Prepaid credit and the voucher-style type always use the comparison
        ' in the final Else.
        If (payment_type = "Credit Card" And chkCompleteCCWithCash.Checked = True) Or (payment_type = "Cheque" And chkCompleteChequeWithCash.Checked = True) Or (payment_type = "Debit Card" And chkCompleteDCWithCash.Checked = True) Or (payment_type = "Privilege Card" And chkCompletePCWithCash.Checked = True) Or (payment_type = "Online Transfer" And chkCompleteOnlineWithCash.Checked = True) Or (payment_type = "NETS" And chkCompleteNETSWithCash.Checked = True) Or (payment_type = "Points" And chkCompletePointsWithCash.Checked = True) Or (payment_type = "Member Card" And chkCompleteMemCardWithCash.Checked = True) Then
            frmPOS4.operationreturnS = pos_cls.completeOtherPaymentBalanceWithCash(tenderedCash)
            frmPOS4.operationType = "Cash"


        ElseIf payment_type = "RFID Pay" Then
            ' RFID availability is checked only when the allowed-time setting is on and no bypass
            ' value is set. Otherwise the RFID form opens directly. Either way, the code continues
            ' to the notify-and-close steps below.
            If WELSALIXAdmin3x.varSetRFIDAllowedTime = True And WELSALIXAdmin3x.varRFIDByPassAllowedTime = "" Then
                If pos_cls.checkIsRFIDAvailable = True Then
                    frmRFIDPayment.Show()
                Else
                    clsTopMostMessageBox.Show("", "RFID Pay not available at this time.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Else
                frmRFIDPayment.Show()
            End If
        Else
            ' Both sides are rounded to two decimals before comparing. For example, tendered 30.00
            ' plus paid 20.00 against a rounded total of 50.00 completes as Cash, while 49.99 is
            ' saved as an Order instead.
            If Val((frmPOS4.posReceipt.tendered + frmPOS4.posReceipt.paidHist).ToString("0.00")) >= Val(frmPOS4.posReceipt.roundUp.ToString("0.00")) Then
                frmPOS4.operationreturnS = pos_cls.pos_btnCashClick(frmPOS4.POSds, False, False, False, False, "")
                frmPOS4.operationType = "Cash"
            Else
                frmPOS4.operationReturnB = pos_cls.pos_btnOrderClick(frmPOS4.POSds, False, False, False, 0)
                frmPOS4.operationType = "Order"
            End If
        End If

        ' Every path that reaches here tells the POS form which payment was used and then closes
        ' this dialog. Validation failures exit earlier and leave the dialog open.
        frmPOS4.triggerOtherPaymentTypeTransInfo()
        Me.Close()
    End Sub

#End Region

    ''' <summary>
    ''' Each call adds one hex chunk from the terminal to mOutData at mReadIndex. The reply is
    ''' handled only once the buffered bytes form a complete frame; otherwise the method returns and
    ''' waits for more.
    ''' </summary>
    Public Sub responseIpay(ByVal hexstr As String)
        Dim jsonOp As New JSONOperation
        Dim data As Byte()
        data = JSONOperation.HexStringToBytes(hexstr)

        Array.Copy(data, 0, mOutData, mReadIndex, data.Length)

        Dim strHEX As String = BitConverter.ToString(data)
        strHEX = strHEX.Replace("-", "")

        ' mReadIndex counts all bytes buffered so far. Every rejected frame below resets it to 0
        ' so the next chunk starts a new frame.
        mReadIndex += data.Length

        '2. check if STX = 2 -> if false let go this message
        Dim bl As Boolean = jsonOp.checkSTX(mOutData)
        ' When checkSTX returns True the method stops and keeps the buffered bytes without
        ' resetting the index.
        If bl Then
            Return
        End If

        '3. getDataLen deduce total json len to know if not complete Json

        Dim len As Integer = jsonOp.getDataLen(strHEX)
        If len <= 0 Then
            Return
        End If

        ' The buffer must hold the data length plus 5 framing bytes. For example, with a length of
        ' 20 the method waits until mReadIndex is at least 25.
        If mReadIndex - 5 < len Then
            Return
        End If

        '4. check if last second byte is ETX -> if false then let go this message and reset mReadIndex to 0

        bl = jsonOp.checkETX(mOutData, len)
        If bl Then
            mReadIndex = 0
            Return
        End If

        '5. check LRC -> if false then let go this message and reset mReadIndex to 0
        bl = jsonOp.checkLRC(mOutData, len)
        If bl Then
            mReadIndex = 0
            Return
        End If

        '6. get JSON String from mReadIndex - (len + 5)

        Dim str As String = strHEX.Substring(6, len * 2)
        mReadIndex = 0

        Dim dataByte As Byte() = JSONOperation.HexStringToBytes(str)

        ' The bytes are decoded with the system default code page before the JSON parse.
        Dim strJson As String = System.Text.Encoding.Default.GetString(dataByte)

        Dim jparse As New JSONParser
        Dim objResponse As ResponseBean = jparse.FromJson(strJson)


        Dim topMsgBox As New frmTopMsgBox
        topMsgBox.TopMost = True

        If IsNothing(objResponse) = False Then

            Dim openedForm As Form

            ' The listed result codes each show their own message in the top-most box and leave
            ' the dialog open. Any other code is treated as success and completes the sale.
            Select Case objResponse.resultCode

                Case "D03"
                    topMsgBox.showMsg("The original transaction has been VOID", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "D11"
                    topMsgBox.showMsg("Duplicate order number", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "E19"
                    topMsgBox.showMsg("The original transaction not found", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "400"
                    topMsgBox.showMsg("Unknown", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "401"
                    topMsgBox.showMsg("transaction(failed)", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "402"
                    topMsgBox.showMsg("Invalid app type", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "405"
                    topMsgBox.showMsg("Invalid original reference number", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "406"
                    topMsgBox.showMsg("Invalid original voucher number", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "407"
                    topMsgBox.showMsg("Invalid trans type", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "409"
                    topMsgBox.showMsg("Invalid(amount)", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "412"
                    topMsgBox.showMsg("Logon(failed)", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "413"
                    topMsgBox.showMsg("transaction(Timeout)", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "414"
                    topMsgBox.showMsg("SDK initialized failed", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "416"
                    topMsgBox.showMsg("Invalid original transaction date", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "417"
                    topMsgBox.showMsg("Unknown", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "418"
                    topMsgBox.showMsg("transaction(cancel)", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "421"
                    topMsgBox.showMsg("Logoff(failed)", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "425"
                    topMsgBox.showMsg("Transaction number limit", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "426"
                    topMsgBox.showMsg("Transaction function close", True, "OK", True, "No", False, "", False, 800, False, True)

                Case "427"
                    topMsgBox.showMsg("Transaction repeated call", True, "OK", True, "No", False, "", False, 800, False, True)

                Case Else
                    ' A local variable holds the open POS form found through
                    ' Application.OpenForms, instead of using the default instance that
                    ' btnOK_Click uses.
                    Dim frmPOS4 As frmPOS4
                    For Each openedForm In Application.OpenForms()
                        If TypeOf openedForm Is frmPOS4 Then  ' If Window found
                            frmPOS4 = openedForm
                            Exit For
                        End If
                    Next

                    ' This applies the same two-decimal rule as btnOK_Click to choose between Cash
                    ' and Order, calling the completion methods on the POS form itself.
                    If Val((frmPOS4.posReceipt.tendered + frmPOS4.posReceipt.paidHist).ToString("0.00")) >= Val(frmPOS4.posReceipt.roundUp.ToString("0.00")) Then
                        frmPOS4.operationreturnS = frmPOS4.pos_btnCashClick(frmPOS4.POSds, False, False, False, False, "")
                        frmPOS4.operationType = "Cash"
                    Else
                        frmPOS4.operationReturnB = frmPOS4.pos_btnOrderClick(frmPOS4.POSds, False, False, False, 0)
                        frmPOS4.operationType = "Order"
                    End If

                    frmPOS4.triggerOtherPaymentTypeTransInfo()
                    Me.Close()
            End Select

        End If
    End Sub

    Private Sub cboContactList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboContactList.SelectedIndexChanged
        ' While populatingContact is set, selection changes from filling the list are ignored, so
        ' the debt sum is fetched only for user choices.
        If populatingContact Then
        Else
            ' The debt for the selected contact is shown to two decimals.
            txtDebt.Text = runningReceipt3x.getDebitSum(cboContactList.SelectedValue).ToString("0.00")
        End If
    End Sub
End Class
