' Handles the non-cash payment paths of a point-of-sale payment dialog: vouchers, debt payment,
' prepaid credit and redemption points. Voucher and prepaid payments work by adding
' negative-priced lines to the main POS form's shared table (frmPOS25x.POStbl), which lowers the
' receipt total, and by setting a payment type code on the POS form. loadCreditOrRedeemBalance
' reads the customer's balance and suggests an amount capped by per-transaction, per-day and
' per-month limits. btnPayPrepaid_Click then checks that amount and calls processUsePrepaid or
' processUseRedeem. The populatingContact flag, set by populateContacttoCbo while it binds the
' combo, stops selection events from recalculating the balance partway through.
Imports DevExpress.XtraTreeList.Nodes
Imports System.Data.SqlClient
Imports ixlavel
Imports ixlavel.WelsalixOnline

Partial Public Class frmPayment3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works in two passes. The first clears the quantity of every voucher's item from the POS
    ''' table, and the second adds each voucher row back as a negative-priced line. Because of the
    ''' clearing pass, pressing the button again does not deduct the same voucher twice. The form is
    ''' hidden rather than closed, so its state stays readable.
    ''' </summary>
    Sub btnvoucherpay_Click(sender As System.Object, e As System.EventArgs) Handles btnVoucherPay.Click
        Dim i As Integer
        Dim itemuuid As String
        Dim vouchercode As String

        'clear all items
        For i = 0 To dgwVoucher.RowCount - 1
            ' The "Voucher" cell holds the voucher code, and getItemuuid maps it to the inventory
            ' item that represents that voucher.
            vouchercode = dgwVoucher.Item("Voucher", i).Value

            itemuuid = voucher3x_cls.getItemuuid(vouchercode)

            pos_cls.clearItemQty(itemuuid, frmPOS25x.POStbl)
        Next

        For i = 0 To dgwVoucher.RowCount - 1
            Dim vouchercodeuuid As String
            Dim itemcode As String
            Dim price As String
            Dim priceuuid As String
            Dim serialuuid As String
            Dim unituuid As String
            Dim tag As item_tag

            vouchercodeuuid = dgwVoucher.Item("Voucher", i).Value
            ' The price is negated so the line reduces the receipt. For example, a price of 15
            ' gives "-15.00". Val returns 0 for an empty or non-numeric cell, which gives "0.00".
            price = (-1 * Val(dgwVoucher.Item("price", i).Value)).ToString("0.00")
            priceuuid = dgwVoucher.Item("priceuuid", i).Value
            serialuuid = dgwVoucher.Item("serialuuid", i).Value
            itemuuid = voucher3x_cls.getItemuuid(vouchercodeuuid)
            unituuid = voucher3x_cls.getUnituuid(itemuuid)
            itemcode = voucher3x_cls.getItemcode(itemuuid)
            tag = invItem_dll.getItemTag(itemuuid, False, "", False, "")
            ' Each voucher row is added with quantity 1, and the voucher code and serial are
            ' passed so the line refers back to that voucher.
            frmPOS25x.additemtopos_tbl(frmPOS25x.POStbl, frmPOS25x.leContacts.EditValue, itemuuid, price, itemcode, WELSALIX3x.locuuid, unituuid, priceuuid, tag,
                          vouchercodeuuid, serialuuid, 1, 0, 0, "", False, False, False, False, True, False, "", "", "", "", False)
        Next
        ' Payment type code "8" is left on the POS form for it to read after this dialog is
        ' hidden.
        getPOSfrm.frmPaymentSelectedPaymentType = "8"
        Hide()
    End Sub

    ''' <summary>
    ''' Switches the on-screen keyboard to numeric only when it was alphabetic, and sends its key
    ''' presses to the debt field. selCtrl tells the POS form which field is active.
    ''' </summary>
    Private Sub txtPayDebt_GotFocus(sender As Object, e As System.EventArgs) Handles txtPayDebt.GotFocus
        getPOSfrm.selCtrl = frmPOS25x.selCtrl_enum.txtpaydebt
        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.Alphabet Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.Numerical
        End If
        XwKey1.focusCtrl = txtPayDebt
    End Sub

    ''' <summary>
    ''' Val returns 0 for blank or non-numeric text, so the pay button stays disabled until a
    ''' positive number is entered.
    ''' </summary>
    Private Sub txtPayDebt_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtPayDebt.TextChanged
        If Val(txtPayDebt.Text) > 0 Then
            btnPayDebt.Enabled = True
        Else
            btnPayDebt.Enabled = False
        End If

        ' Math.Abs treats the debt the same whether it is stored as positive or negative. For
        ' example, paying 30 against a debt of 50 shows "-20.00" remaining.
        txtDebtRemain.Text = (Val(txtPayDebt.Text) - Math.Abs(Val(txtDebt.Text))).ToString("0.00")

        ' When the payment exceeds the debt, the remainder is zero and the excess becomes change.
        ' For example, paying 70 against 50 shows 0.00 remaining and 20.00 change.
        If (Val(txtPayDebt.Text) - Math.Abs(Val(txtDebt.Text))) > 0 Then
            txtDebtRemain.Text = "0.00"
            txtDebtChange.Text = (Val(txtPayDebt.Text) - Math.Abs(Val(txtDebt.Text))).ToString("0.00")
        Else
            txtDebtChange.Text = "0.00"
        End If
    End Sub

    ''' <summary>
    ''' Mirrors txtPayDebt_GotFocus in reverse: voucher codes need letters, so a numeric keyboard is
    ''' switched to alphabetic.
    ''' </summary>
    Private Sub txtVoucherNo_GotFocus(sender As System.Object, e As System.EventArgs) Handles txtVoucherNo.GotFocus
        getPOSfrm.selCtrl = frmPOS25x.selCtrl_enum.txtVoucherNo
        If XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.Numerical Then
            XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.Alphabet
        End If
        XwKey1.focusCtrl = txtVoucherNo
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Binds the customer combo to active customers and preselects the POS form's current customer.
    ''' When groupName is a balance-based payment group, it also loads that customer's balance.
    ''' </summary>
    Public Sub populateContacttoCbo(ByVal cboContacts As ComboBox, ByVal groupName As String)
        ' Binding the data source and setting SelectedValue both raise SelectedIndexChanged, which
        ' calls loadCreditOrRedeemBalance. The flag makes those calls return at once.
        populatingContact = True
        Dim ds As New DataTable
        Dim sql As String = ""

        ' A customer is kept when its delete date is null or earlier than 2010, and its status is
        ' blank, null or 'Active'. Results are sorted by company name.
        sql = "Select c.comname,c.customeruuid From customer c where (DATEPART(year, c.datedelete) < 2010 or c.datedelete is null) and (c.[status] = '' or c.[status] is null or c.[status] = 'Active') order by comname"
        sql = tsql_mysql.t_my_select(sql)
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.Fill(ds)

        Dim newRow As DataRow
        Dim newRowArray As String()

        ' Inserts a blank first row with empty name and uuid, so the combo can represent "no
        ' customer".
        newRowArray = {"", ""}
        newRow = ds.NewRow
        newRow.ItemArray = newRowArray
        ds.Rows.InsertAt(newRow, 0)

        'populate varables on loads
        cboContacts.DataSource = ds
        cboContacts.DisplayMember = "comname"
        cboContacts.ValueMember = "customeruuid"
        ' With a customer already on the POS form, that customer is selected. Otherwise
        ' SelectedIndex -1 leaves the combo empty.
        If getPOSfrm.leContacts.EditValue <> "" Then
            cboContacts.SelectedValue = getPOSfrm.leContacts.EditValue
        Else
            cboContacts.SelectedIndex = -1
        End If
        ' The flag is cleared before the balance load below, otherwise that call would return
        ' immediately.
        populatingContact = False
        ' Only "Prepaid Credit" and "Redeem" have balances, so the load is skipped for other
        ' groups or when no customer is set.
        If getPOSfrm.leContacts.EditValue <> "" And (groupName = "Prepaid Credit" Or groupName = "Redeem") Then
            loadCreditOrRedeemBalance()
        End If
    End Sub

    Private Sub cboContacts_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboContacts.SelectedIndexChanged
        loadCreditOrRedeemBalance()
    End Sub

    ''' <summary>
    ''' Shows the selected customer's prepaid or redemption balance and writes a suggested amount
    ''' into txtAmount. Each enabled limit can only lower that amount, and each also caps it by the
    ''' balance and the receipt total.
    ''' </summary>
    Private Sub loadCreditOrRedeemBalance()
        If populatingContact Then Return

        Dim customeruuid As String
        Dim selectedPaymentType As String
        Dim selectedPaymentTypes As DevExpress.XtraTreeList.TreeListMultiSelection

        selectedPaymentTypes = treePaymentType.Selection
        selectedPaymentType = ""
        ' The payment type comes from the first selected tree node. With nothing selected it stays
        ' "", neither branch runs, and only the balance box is made visible.
        If selectedPaymentTypes.Count > 0 Then
            selectedPaymentType = selectedPaymentTypes(0).GetValue("PaymentType").ToString
        End If

        customeruuid = contact_dll.selectContactbyname_returnuuid(cboContacts.Text)
        If selectedPaymentType = "Prepaid Credit" Then

            ' Any error while syncing is swallowed, so the locally stored balance is still read
            ' and shown.
            Try
                'sync balance
                If WELSALIXAdmin3x.varPrepaidCtrlOnline And internet Then
                    WELSALIX3x.syncContactSingle(customeruuid, tLabel)
                End If
            Catch ex As Exception
            End Try

            txtBalance.Text = contact_dll.getMemberCreditBalance(customeruuid)

            ' If the minimum-receipt rule is on and the value in txtBalPrepaidCredit is below the
            ' threshold, the amount is forced to 0 and every limit step is skipped.
            If WELSALIXAdmin3x.varPrepaidMinReceiptTotal And Val(txtBalPrepaidCredit.Text) < WELSALIXAdmin3x.varPrepaidMinReceiptTotalValue Then
                txtAmount.Text = "0"
                txtBalance.Visible = True
                Return
            End If

            If WELSALIXAdmin3x.varLimitPrepaidEachTrans Then
                Dim contact As Contacts.struct_contact = contact_dll.selectContact(cboContacts.SelectedValue, False)
                Dim maxPrepaidLimitTrans As Double = 0
                Dim type As String = ""
                ' The membership limit and its type are returned by reference. A positive
                ' membership limit with a non-empty type takes precedence over the global
                ' per-transaction setting.
                pos_cls.getMembershipMaxPrepaidLimitTrans(contact.membership_category_uuid, maxPrepaidLimitTrans, type)

                If WELSALIXAdmin3x.varMaxPrepaidEachTrans > 0 Or maxPrepaidLimitTrans > 0 Then
                    Dim uuidPrepaidItem As String
                    Dim receiptTotal As Double
                    Dim maximumPrepaidAllow As Double

                    'remove prepaid
                    uuidPrepaidItem = pos_cls.dic_prepaid_item
                    pos_cls.removeItemFromPOSByitemuuid(uuidPrepaidItem)

                    'cal total
                    pos_cls.calcAll()
                    receiptTotal = frmPOS25x.posReceipt.grandTotal

                    maximumPrepaidAllow = 0
                    If maxPrepaidLimitTrans > 0 And type <> "" Then
                        ' A percentage limit applies to the receipt total and is rounded to two
                        ' decimals through formatting. For example, a receipt of 80 with a 25
                        ' percent limit allows 20.00.
                        If type = "Percentage" Then
                            maximumPrepaidAllow = Val((receiptTotal * maxPrepaidLimitTrans / 100).ToString("0.00"))
                        Else
                            maximumPrepaidAllow = maxPrepaidLimitTrans
                        End If
                    Else
                        If WELSALIXAdmin3x.varMaxPrepaidEachTransType = "Percentage" Then
                            maximumPrepaidAllow = Val((receiptTotal * WELSALIXAdmin3x.varMaxPrepaidEachTrans / 100).ToString("0.00"))
                        Else
                            maximumPrepaidAllow = WELSALIXAdmin3x.varMaxPrepaidEachTrans
                        End If
                    End If

                    ' The allowance never exceeds the balance. For example, with a balance of 12
                    ' and 20 allowed, the amount is 12.
                    If Val(txtBalance.Text) < maximumPrepaidAllow Then
                        maximumPrepaidAllow = Val(txtBalance.Text)
                    End If
                    txtAmount.Text = maximumPrepaidAllow

                End If

            End If

            ' This stays 0 when the daily limit is off, and the monthly step below reads it.
            Dim maximumPrepaidDay As Double = 0

            If WELSALIXAdmin3x.varLimitPrepaidEachDay Then
                Dim contact As Contacts.struct_contact = contact_dll.selectContact(cboContacts.SelectedValue, False)
                Dim membershipMaxPrepaidLimitDay As Double = pos_cls.getMembershipMaxPrepaidLimitDay(contact.membership_category_uuid)
                ' A nonzero membership daily limit takes precedence. Otherwise the global daily
                ' limit is used only when it is positive.
                If membershipMaxPrepaidLimitDay <> 0 Then
                    maximumPrepaidDay = membershipMaxPrepaidLimitDay
                Else
                    If WELSALIXAdmin3x.varMaxPrepaidEachDay > 0 Then
                        maximumPrepaidDay = WELSALIXAdmin3x.varMaxPrepaidEachDay
                    End If
                End If

                If maximumPrepaidDay > 0 Then
                    Dim uuidPrepaidItem As String
                    Dim total As Double
                    Dim totalPrepaidUsedToday As Double

                    'remove prepaid
                    uuidPrepaidItem = pos_cls.dic_prepaid_item
                    pos_cls.removeItemFromPOSByitemuuid(uuidPrepaidItem)

                    'cal total
                    pos_cls.calcAll()
                    total = frmPOS25x.posReceipt.grandTotal

                    'get total Prepaid use today and remove it from max limit
                    totalPrepaidUsedToday = pos_cls.getTotalPrepaidUsedToday(customeruuid)
                    ' The remaining daily allowance is the limit minus what was used today, never
                    ' below zero. Example: a limit of 100 with 70 used leaves 30. A balance of 50
                    ' keeps 30, and a receipt total of 25 lowers it to 25.
                    maximumPrepaidDay -= totalPrepaidUsedToday
                    If maximumPrepaidDay < 0 Then
                        maximumPrepaidDay = 0
                    End If


                    'check to see if current balance > max limit
                    If Val(txtBalance.Text) < maximumPrepaidDay Then
                        maximumPrepaidDay = Val(txtBalance.Text)
                    End If

                    If total < maximumPrepaidDay Then
                        maximumPrepaidDay = total
                    End If

                    ' The amount is only lowered here, never raised, so a smaller figure from the
                    ' per-transaction step is kept.
                    If Val(txtAmount.Text) >= maximumPrepaidDay Then
                        txtAmount.Text = maximumPrepaidDay
                    End If
                End If
            End If

            ' The monthly cap starts from the global monthly setting. When daily limits are on, it
            ' is also clipped to the remaining daily allowance worked out above.
            If WELSALIXAdmin3x.varLimitPrepaidEachMonth Then
                Dim contact As Contacts.struct_contact = contact_dll.selectContact(cboContacts.SelectedValue, False)
                Dim membershipMaxPrepaidLimitDay As Double = pos_cls.getMembershipMaxPrepaidLimitDay(contact.membership_category_uuid)
                Dim maximumPrepaidMonth As Double = WELSALIXAdmin3x.varMaxPrepaidEachMonth
                If WELSALIXAdmin3x.varLimitPrepaidEachDay Then
                    If maximumPrepaidMonth > maximumPrepaidDay Then
                        maximumPrepaidMonth = maximumPrepaidDay
                    End If
                End If

                If maximumPrepaidMonth > 0 Then
                    Dim total As Double
                    Dim totalPrepaidUsedThisMonth As Double

                    'get total Prepaid use this month and remove it from max limit
                    total = frmPOS25x.posReceipt.grandTotal
                    ' Usage for the month is looked up by the customer's uuid from the selected
                    ' contact record.
                    totalPrepaidUsedThisMonth = pos_cls.getTotalPrepaidUsedThisMonth(contact.customeruuid)
                    maximumPrepaidMonth -= totalPrepaidUsedThisMonth
                    If maximumPrepaidMonth < 0 Then
                        maximumPrepaidMonth = 0
                    End If

                    'check to see if current balance > max limit
                    If Val(txtBalance.Text) < maximumPrepaidMonth Then
                        maximumPrepaidMonth = Val(txtBalance.Text)
                    End If

                    If total < maximumPrepaidMonth Then
                        maximumPrepaidMonth = total
                    End If

                    If Val(txtAmount.Text) >= maximumPrepaidMonth Then
                        txtAmount.Text = maximumPrepaidMonth
                    End If
                End If
            End If

        ElseIf selectedPaymentType = "Redeem" Then

            ' The redemption balance replaces whatever prepaid balance was shown before.
            txtBalance.Text = contact_dll.getMemberRedeemBalance(customeruuid)

            'exit if not reach minimun amount
            If WELSALIXAdmin3x.varRedeemMinReceiptTotal And Val(txtBalPrepaidCredit.Text) < WELSALIXAdmin3x.varRedeemMinReceiptTotalValue Then
                txtAmount.Text = "0"
                txtBalance.Visible = True
                Return
            End If

            Dim maximumRedeemDay As Double = 0
            ' A percentage cap converts the receipt total with varRedeemRatio before applying the
            ' percentage. For example, a receipt of 50 with a ratio of 10 and a 20 percent limit
            ' gives 100.00, which is then capped by the balance.
            If WELSALIXAdmin3x.varLimitRedeemEachTrans Then
                If WELSALIXAdmin3x.varMaxRedeemEachTrans > 0 Then
                    Dim uuidRedemptionItem As String
                    Dim receiptTotal As Double

                    'remove redeem
                    uuidRedemptionItem = pos_cls.dic_redemption_item
                    pos_cls.removeItemFromPOSByitemuuid(uuidRedemptionItem)

                    'cal total
                    pos_cls.calcAll()
                    receiptTotal = frmPOS25x.posReceipt.grandTotal

                    maximumRedeemDay = 0
                    If WELSALIXAdmin3x.varMaxRedeemEachTransType = "Percentage" Then
                        maximumRedeemDay = Val((receiptTotal * WELSALIXAdmin3x.varRedeemRatio * WELSALIXAdmin3x.varMaxRedeemEachTrans / 100).ToString("0.00"))
                    Else
                        maximumRedeemDay = WELSALIXAdmin3x.varMaxRedeemEachTrans
                    End If

                    If Val(txtBalance.Text) < maximumRedeemDay Then
                        maximumRedeemDay = Val(txtBalance.Text)
                    End If

                    ' Unlike the later steps, this one overwrites txtAmount unconditionally.
                    txtAmount.Text = maximumRedeemDay

                End If
            End If

            ' The daily redemption cap is the global limit minus what was redeemed today (never
            ' below zero), then capped by the balance and the recalculated receipt total. It only
            ' lowers txtAmount.
            If WELSALIXAdmin3x.varLimitRedeemEachDay And WELSALIXAdmin3x.varMaxRedeemEachDay > 0 Then
                Dim uuidRedemptionItem As String
                Dim total As Double
                Dim maximumRedeem As Double
                Dim totalRedeemUsedToday As Double

                'remove redeem
                uuidRedemptionItem = pos_cls.dic_redemption_item
                pos_cls.removeItemFromPOSByitemuuid(uuidRedemptionItem)

                'cal total
                pos_cls.calcAll()
                total = frmPOS25x.posReceipt.grandTotal

                'get total Redeem use today and remove it from max limit
                maximumRedeem = WELSALIXAdmin3x.varMaxRedeemEachDay
                totalRedeemUsedToday = pos_cls.getTotalRedeemUsedToday(customeruuid)
                maximumRedeem -= totalRedeemUsedToday
                If maximumRedeem < 0 Then
                    maximumRedeem = 0
                End If

                'check to see if current balance > max limit

                If Val(txtBalance.Text) < maximumRedeem Then
                    maximumRedeem = Val(txtBalance.Text)
                End If

                If total < maximumRedeem Then
                    maximumRedeem = total
                End If

                If Val(txtAmount.Text) >= maximumRedeem Then
                    txtAmount.Text = maximumRedeem
                End If
            End If
        End If
        ' Every path except the early minimum-total returns ends here. Those returns make the
        ' balance visible themselves.
        txtBalance.Visible = True
    End Sub

    ''' <summary>
    ''' Sets the amount to the rounded amount still due, multiplied by the redemption ratio, with
    ''' two decimals.
    ''' </summary>
    Private Sub btnExact_Click(sender As System.Object, e As System.EventArgs) Handles btnExact.Click
        txtAmount.Text = (frmPOS25x.posReceipt.roundUp * WELSALIXAdmin3x.varRedeemRatio).ToString("0.00")
    End Sub

    ''' <summary>
    ''' Gives exactly the same value as btnExact_Click.
    ''' </summary>
    Private Sub btnAll_Click(sender As System.Object, e As System.EventArgs) Handles btnAll.Click
        txtAmount.Text = (frmPOS25x.posReceipt.roundUp * WELSALIXAdmin3x.varRedeemRatio).ToString("0.00")
    End Sub

    ''' <summary>
    ''' Validates the amount, applies it as prepaid or redemption, and then either finishes the sale
    ''' or leaves the dialog open for the remaining amount.
    ''' </summary>
    Private Sub btnPayPrepaid_Click(sender As System.Object, e As System.EventArgs) Handles btnPayPrepaid.Click
        ' Rejects zero, negative and non-numeric amounts, since Val turns non-numeric text into 0.
        If Val(txtAmount.Text) <= 0 Then
            clsTopMostMessageBox.Show("", "Invalid amount", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        Dim selectedPaymentType As String
        Dim selectedPaymentTypes As DevExpress.XtraTreeList.TreeListMultiSelection

        selectedPaymentTypes = treePaymentType.Selection
        selectedPaymentType = ""
        If selectedPaymentTypes.Count > 0 Then
            selectedPaymentType = selectedPaymentTypes(0).GetValue("PaymentType").ToString
        End If


        If selectedPaymentType = "Prepaid Credit" Then
            ' When partial prepaid payment is blocked, the amount must not be below the value in
            ' txtBalPrepaidCredit.
            If WELSALIXAdmin3x.varPrepaidBlockPartialPay = True AndAlso Val(txtAmount.Text) < Val(txtBalPrepaidCredit.Text) Then
                clsTopMostMessageBox.Show("", "Insufficient credit.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            processUsePrepaid()
        Else
            processUseRedeem()
        End If

        ' processUsePrepaid sets code "9". If nothing is left to pay, the sale completes as a cash
        ' operation. If an amount remains and a fallback type is configured, that type is focused
        ' instead.
        If frmPOS25x.frmPaymentSelectedPaymentType = "5" Or frmPOS25x.frmPaymentSelectedPaymentType = "9" Then
            If frmPOS25x.posReceipt.roundUp = 0 Then
                frmPOS25x.operationreturnS = pos_cls.pos_btnCashClick(frmPOS25x.POSds, False, False, False, False, "")
                frmPOS25x.operationType = "Cash"
            ElseIf frmPOS25x.posReceipt.roundUp > 0 And WELSALIXAdmin3x.varPrepaidInsufficientEnabled Then

                ' Looks for the configured fallback name among top-level nodes. scanChildNodes
                ' searches a node's children and returns True once it has found a match.
                Dim selectedValue = frmPOS25x.paymentTypeByKey(WELSALIXAdmin3x.varPrepaidInsufficient)

                For Each node As TreeListNode In treePaymentType.Nodes
                    Dim _paymentType As String = node.GetValue("PaymentType").ToString()
                    If selectedValue = _paymentType Then
                        treePaymentType.FocusedNode = node
                        Exit For
                    End If
                    If scanChildNodes(node, selectedValue) Then
                        Exit For
                    End If
                Next
                ' Exits without closing, so the cashier can settle the rest with the focused
                ' payment type.
                Exit Sub
            End If
        End If

        ' Records the other-payment information, hides the redemption labels and closes the
        ' dialog.
        frmPOS25x.triggerOtherPaymentTypeTransInfo()

        lblRedeemPointsRequired.Visible = False
        lblRedeemRatio.Visible = False

        Close()
    End Sub

    ''' <summary>
    ''' Checks the POS contents and the entered amount, then replaces any prepaid line with a new
    ''' negative line. When the amount is less than the amount due, the line carries the entered
    ''' amount. Otherwise it cancels the whole receipt.
    ''' </summary>
    Private Sub processUsePrepaid()
        Dim amount As String
        Dim grouplist As String = ""
        Dim i As Integer
        Dim selecttype As String
        Dim rowItem As DataRow
        Dim showamount As Double
        Dim roundup As Double
        Dim prepaiduuid As String
        Dim items As String

        'check all items in POS that is reload item
        Dim reloaditem As String
        Dim tag As item_tag
        Dim unituuid As String


        ' Builds a quoted, comma-separated list of POS item uuids, such as 'a','b'. An empty POS
        ' gives "".
        For i = 0 To frmPOS25x.gvPOS.RowCount - 1
            rowItem = frmPOS25x.gvPOS.GetDataRow(i)
            If grouplist = "" Then
                grouplist = "'" & rowItem.Item("itemuuid") & "'"
            Else
                grouplist = grouplist & ",'" & rowItem.Item("itemuuid") & "'"
            End If
        Next

        reloaditem = pos_cls.checkItemReloadHaveValue(frmPOS25x.POStbl, grouplist)

        prepaiduuid = pos_cls.dic_prepaid_item

        ' A zero balance or no customer stops the payment before anything is changed.
        If Val(txtBalance.Text) = "0" Then
            MsgBox("Balance is zero or no customer selected")
            Exit Sub
        ElseIf Val(txtAmount.Text) > Val(txtBalance.Text) Then
            ' An amount above the balance is reset to the balance, and the method exits so the
            ' user confirms again.
            MsgBox("Amount must be fewer than balance")
            txtAmount.Text = txtBalance.Text
            Exit Sub
        End If

        ' When any item cannot be paid with prepaid credit, the method stops here without a
        ' message of its own.
        If pos_cls.checkHaveItemCannotPayWithPrepaid(frmPOS25x.POStbl) = True Then
            Exit Sub
        End If

        ' A positive result means the POS contains reload items. Prepaid credit may not pay for
        ' them unless the setting allows it.
        If Val(reloaditem) > 0 And WELSALIXAdmin3x.varAllowPrepaidCreditOnReload = False Then
            MsgBox("Prepaid credit cannot be used to buy another prepaid reload")
            Exit Sub
        ElseIf prepaiduuid Is Nothing Then
            MsgBox("Prepaid Item not exist.")
            Exit Sub
        Else
            If prepaiduuid = "" Then
                MsgBox("Prepaid settings have not been setup, please setup first")
                frmInvSetting.ShowDialog()
                Exit Sub
            End If
        End If

        items = contact_dll.selectContactbyname_returnuuid(cboContacts.Text)
        ' The POS customer is set to the combo's selection, so the prepaid line is tied to that
        ' customer.
        getPOSfrm.leContacts.EditValue = cboContacts.SelectedValue
        showamount = Val(txtAmount.Text)
        ' roundUp is rounded to 4 places, so differences below that do not affect the comparison.
        roundup = Math.Round(frmPOS25x.posReceipt.roundUp, 4)
        ' Partial payment: the line carries the negated entered amount. For example, with 30 due
        ' and 20 entered, the line is "-20.00".
        If showamount < roundup Then
            amount = (-1 * Val(txtAmount.Text)).ToString("0.00")
            selecttype = ""
            unituuid = voucher3x_cls.getUnituuid(prepaiduuid)
            reloaditem = voucher3x_cls.getItemcode(prepaiduuid)
            getPOSfrm.frmPaymentSelectedPaymentType = "9"
            tag = invItem_dll.getItemTag(prepaiduuid, False, "", False, "")


            ' If the prepaid item has no tag, a message is shown. Its auto-off timer is disabled,
            ' so it stays open until OK is pressed, and nothing is added to the POS.
            If tag.itemuuid Is Nothing Then
                Dim frm As New frmTopMsgBox
                frm.Label1.Visible = True
                frm.Timer_autooff.Interval = 1500
                frm.Timer_autooff.Enabled = False
                frm.Label1.Text = "Your prepaid item is missing, please reset it in setting in inventory list -> Setting -> Prepaid Credit Item tab."
                frm.Button1.Visible = True
                frm.Button1.Text = "OK"
                frm.Button1.Select()
                frm.ShowDialog()
                Exit Sub
            End If

            'remove prepaid credit item in the list by uuid then add the new one in with the new amount.
            pos_cls.removeItemFromPOSByitemuuid(prepaiduuid)
            frmPOS25x.additemtopos_tbl(frmPOS25x.POStbl, frmPOS25x.leContacts.EditValue, prepaiduuid, amount, reloaditem, WELSALIX3x.locuuid, unituuid, selecttype, tag, "", "", 1, "0.0", "0.0", "",
                                   False, False, True, False, True, False, "", "", "", "", False)

        Else ' this is because if only prepaid item in pos it calcAll will gone entirely

            ' Full payment: the line cancels grandTotal minus extraDisc, plus tax when prepaid is
            ' charged tax and the item's tax is not inclusive. For example, a total of 100 with a
            ' discount of 10 and tax of 6 gives "-96.00", or "-90.00" without tax.
            Dim taxamount As String = "0"
            Dim biTaxincludeItem As Boolean = False
            Dim _taxInclusive As String = ""
            ' _taxInclusive starts as "" and is filled by reference, and the tax check below reads
            ' it.
            Dim itemTax As Decimal = inventory3x_cls.getItemTax(prepaiduuid, _taxInclusive, biTaxincludeItem)


            If WELSALIXAdmin3x.varPrepaidChargeTax And Not _taxInclusive.Contains("Inclusive") Then
                taxamount = (-1 * (frmPOS25x.posReceipt.grandTotal - frmPOS25x.posReceipt.extraDisc + frmPOS25x.posReceipt.tax)).ToString("0.00")
            Else
                taxamount = (-1 * (frmPOS25x.posReceipt.grandTotal - frmPOS25x.posReceipt.extraDisc)).ToString("0.00")
            End If

            selecttype = ""
            unituuid = voucher3x_cls.getUnituuid(prepaiduuid)
            reloaditem = voucher3x_cls.getItemcode(prepaiduuid)
            ' Uses the same code "9" as the partial-payment branch, which btnPayPrepaid_Click
            ' checks after this method returns.
            getPOSfrm.frmPaymentSelectedPaymentType = "9"
            tag = invItem_dll.getItemTag(prepaiduuid, False, "", False, "")


            If tag.itemuuid Is Nothing Then
                Dim frm As New frmTopMsgBox
                frm.Label1.Visible = True
                frm.Timer_autooff.Interval = 1500
                frm.Timer_autooff.Enabled = False
                frm.Label1.Text = "Your prepaid item is missing, please reset it in setting in inventory list -> Setting -> Prepaid Credit Item tab."
                frm.Button1.Visible = True
                frm.Button1.Text = "OK"
                frm.Button1.Select()
                frm.ShowDialog()
                Exit Sub
            End If

            'remove prepaid credit item in the list by uuid then add the new one in with the new amount.
            pos_cls.removeItemFromPOSByitemuuid(prepaiduuid)
            frmPOS25x.additemtopos_tbl(frmPOS25x.POStbl, frmPOS25x.leContacts.EditValue, prepaiduuid, taxamount, reloaditem, WELSALIX3x.locuuid, unituuid, selecttype, tag, "", "", 1, "0.0", "0.0", "",
                                   False, False, True, False, True, False, "", "", "", "", False)
        End If

    End Sub

End Class
