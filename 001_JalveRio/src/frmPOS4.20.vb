' Saves the current POS cart as an order receipt and then runs the follow-up work the order needs.
' pos_btnOrderClick first validates the cart, totals, table number, receipt header and customer
' credit. It then either updates the receipt already held in posReceipt.posuuid or, after an
' optional confirmation, creates a new one. The receipt uuid it ends with, kept in ss.amc, keys
' every later step: credit and point adjustments, vouchers, appointment, job sheet, vehicle and
' pet links, petty cash, queue entry, printing, customer displays and bookkeeping. Most input
' comes from shared form state (posReceipt, rcpPayment, btnStatus.Tag, data tables such as
' ccBankCharges and cvoucheroffline, and named controls inside panelReceiptProp), and several
' steps write back into that state.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Threading

Partial Public Class frmPOS4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True once the order is saved and post-processed, and False when a validation fails
    ''' or the user cancels the new-order prompt. POSds must hold the tables "POStbl" (cart lines)
    ''' and "POStblSet". disableAllPrintJob skips the cash drawer, receipt and kitchen prints gated
    ''' on it. suppressMsgBox skips the compulsory-field stop and the confirmation prompt. splitPay
    ''' and change are passed on to the save, drawer and print calls.
    ''' </summary>
    Public Function pos_btnOrderClick(ByRef POSds As DataSet, Optional disableAllPrintJob As Boolean = False, Optional suppressMsgBox As Boolean = False, Optional splitPay As Boolean = False, Optional change As Double = 0) As Boolean
        Dim ss As New dd
        If expired Then
            MsgBox("Your online account may be expired") : Return False
        End If

        Dim POStbl As DataTable = POSds.Tables("POStbl")
        Dim POStblSet As DataTable = POSds.Tables("POStblSet")
        Dim st As Date = Now
        ' A result of 1 stops the order only when messages are not suppressed. With suppressMsgBox
        ' True, the order carries on even when fields are missing.
        Dim CompulsoryField = pos_cls.checkCompulsoryField_tbl(POStbl, suppressMsgBox)
        If CompulsoryField = 1 And suppressMsgBox = False Then
            Return False
        End If

        ' A receipt whose roundUp is zero is refused unless the admin setting allows zero-value
        ' transactions.
        If WELSALIXAdmin3x.varOrderAllowZeroTrans = False AndAlso posReceipt.roundUp = 0 Then
            Dim msg As New frmTopMsgBox : msg.showMsg("There is no value for this transaction", True, "Ok")
            Return False
        End If

        ' Compares the values as two-decimal strings so that floating-point noise does not tip the
        ' comparison. An order is meant to be an unpaid or part-paid receipt: tendered 50.00
        ' against roundUp 42.50 is refused here, while tendered 0.00 passes. A zero roundUp skips
        ' this check.
        If Val(posReceipt.tendered.ToString("0.00")) >= Val(posReceipt.roundUp.ToString("0.00")) And Val(posReceipt.roundUp.ToString("0.00")) <> 0 Then
            Dim msg As New frmTopMsgBox : msg.showMsg("Please select cash payment", True, "Ok")
            Return False
        End If

        If POStbl.Rows.Count <= 0 Then
            Dim msg As New frmTopMsgBox : msg.showMsg("No Item Selected", True, "Ok")
            Return False
        End If

        ' The setting is stored as text, so it is compared with the string "True" and not with a
        ' Boolean.
        If WELSALIXAdmin3x.varMustEnterTableNo = "True" Then
            If rcpPayment.tableNo = 0 Then
                Dim msg As New frmTopMsgBox : msg.showMsg("Please enter table number", True, "Ok")
                Return False
            End If
        End If

        ' When custom headers are on and none is selected, the current header is put into the
        ' combo. If there is no current header, the header dialog opens modally so the user can
        ' choose one before the save.
        If WELSALIXAdmin3x.varUseHeaderCustom Then
            Dim ctrl() As Control = panelReceiptProp.Controls.Find("cboReceiptHeader", True)
            If ctrl.Length > 0 Then
                Dim cbo As ComboBox = ctrl(0)
                If cbo.SelectedValue = "" Then
                    Dim currentHeader = WELSALIX3x.getCurrentHeader
                    If currentHeader = "" Then
                        frmPosHeader.ShowDialog()
                    Else
                        cbo.SelectedValue = currentHeader
                    End If
                End If
            End If
        End If

        ' Builds a quoted, comma-separated list of the cart's item uuids for later IN-style
        ' lookups. Two lines with uuids a and b give 'a','b'. Duplicate items appear twice.
        Dim inQ As String = ""
        For i As Integer = 0 To POStbl.Rows.Count - 1
            Dim t As DataRow = POStbl.Rows(i)
            If inQ = "" Then
                inQ = "'" & t("itemuuid") & "'"
            Else
                inQ = inQ & ",'" & t("itemuuid") & "'"
            End If

        Next

        ' ss.amc starts as the existing receipt uuid. An empty value sends the code down the
        ' new-receipt branch below, and saveReceipt then fills it in.
        ss.amc = posReceipt.posuuid

        Dim tendered As String = posReceipt.tendered.ToString("0.00")
        Dim count As Integer = 0
        Dim number As Decimal = 0
        Dim subtotal_Decimal As Decimal = 0
        Dim tourism_tax_type As String = 0
        Dim tourism_tax_amount As Double = 0
        ' Both arrays are sized to the row count, and the empty-cart check above guarantees at
        ' least one row.
        Dim itemArr(POStbl.Rows.Count - 1) As String
        Dim itemTag(POStbl.Rows.Count - 1) As ixlavel.item_tag

        For i As Integer = 0 To POStbl.Rows.Count - 1
            Dim row As DataRow = POStbl.Rows(i)
            ' Each row's "item_tag" column must hold an ixlavel.item_tag. The tags are passed
            ' whole to saveReceipt and updateReceipt.
            itemTag(i) = CType(row("item_tag"), ixlavel.item_tag)

            'Begin Tourism Tax
            If rcpPayment.tourismTax Then
                ' When tourism tax applies, the last qualifying item in cart order decides the
                ' type and amount. With items taxed 5 then 10, the receipt carries 10.
                If itemTag(i).tourism_tax_enabled And itemTag(i).tourism_tax_amount > 0 Then
                    tourism_tax_type = itemTag(i).tourism_tax_type
                    tourism_tax_amount = itemTag(i).tourism_tax_amount
                End If
            End If
            'End Tourism Tax
        Next
        Dim paytyp As New clsReceipt3x.recptPayment : paytyp = New clsReceipt3x.recptPayment
        ' insertpaymenttype supplies the payment type for the receipt; its payment_type value
        ' later drives credit deduction, petty cash and drawer opening.
        paytyp = pos_cls.insertpaymenttype()
        pos_cls.formatText(False)
        ' createItemArr fills itemArr from POSds and returns the subtotal. The subtotal feeds the
        ' credit-limit check below.
        subtotal_Decimal = pos_cls.createItemArr(itemArr, POSds)

        'check kitchen queue if got delete any item to print to kitchen of the deleted item 
        If WELSALIXAdmin3x.varPrintKitchenAfterVoid And ss.amc <> "" Then
            'need to send a kitchen copy
            Dim delItem As String = ""
            ' Encodes every cart line and set line that already has a posdetailuuid as "uuid~qty",
            ' joined with "^". Two such lines give "u1~2^u2~1". If none qualify, Split returns a
            ' single empty element.
            For i = 0 To POStbl.Rows.Count - 1
                Dim dr = POStbl.Rows(i)

                If dr("posdetailuuid") IsNot Nothing AndAlso dr("posdetailuuid") <> "" Then
                    If delItem = "" Then
                        delItem = dr("posdetailuuid") & "~" & dr("qty").ToString
                    Else
                        delItem = delItem & "^" & dr("posdetailuuid") & "~" & dr("qty").ToString
                    End If
                End If
            Next
            For i = 0 To POStblSet.Rows.Count - 1
                Dim dr = POStblSet.Rows(i)
                If dr("posdetailuuid") IsNot Nothing AndAlso dr("posdetailuuid") <> "" Then
                    If delItem = "" Then
                        delItem = dr("posdetailuuid") & "~" & dr("qty").ToString
                    Else
                        delItem = delItem & "^" & dr("posdetailuuid") & "~" & dr("qty").ToString
                    End If
                End If
            Next
            Dim lineItem = delItem.Split("^")
            pos_cls.checkKitchenQueueCancelledItem(ss.amc, lineItem)
        End If

        Dim custuuid As String = ""
        ' Resolves the customer uuid from the button text, not from its Tag. The order is refused
        ' if limitExceeded reports that this subtotal and tendered amount would break the
        ' customer's credit limit.
        If btnCustomer.Tag.ToString <> "" Then
            'check customer exceed credit
            If btnCustomer.Tag.ToString <> "" Then
                custuuid = contact_dll.selectContactbyname_returnuuid(btnCustomer.Text)
                If custuuid <> "" Then
                    If runningReceipt3x.limitExceeded(custuuid, subtotal_Decimal, posReceipt.tendered) Then
                        Dim msg As New frmTopMsgBox : msg.showMsg("The credit limit exceeded, please increase credits or make payment.", True, "Ok")
                        ' Return Nothing in a Boolean function yields False.
                        Return Nothing
                    End If
                End If
            End If
        End If
        Dim oriBal As Double = 0
        Dim oriDrAmt As Double = 0
        ' A positive reload value means credit to add to the selected customer. A value of -1
        ' takes the credit-deduction path checked just below. Both require a customer.
        Dim reload As String = pos_cls.checkItemReloadHaveValue(POStbl, inQ)
        If Val(reload) > 0 Or Val(reload) = -1 Then
            If custuuid = "" Then
                Dim msg As New frmTopMsgBox : msg.showMsg("Please select a customer to reload credit", True, "Ok")
                Return Nothing
            End If
        End If
        If Val(reload) = -1 And custuuid <> "" Then
            oriBal = Val(contact_dll.getMemberCreditBalance(custuuid))
            ' The deduction equals roundUp negated, so it is positive only when roundUp is
            ' negative. With roundUp -20 and a balance of 15, 15 < 20 and the order is refused.
            ' With a balance of 30, it passes and 20 is deducted after the save.
            oriDrAmt = posReceipt.roundUp * -1

            If oriBal <= 0 Or oriBal < oriDrAmt Or oriDrAmt <= 0 Then
                Dim msg As New frmTopMsgBox : msg.showMsg("Customer do not have enough credit / Transaction is 0", True, "Ok")
                Return Nothing
            End If
        End If

        ' These dates keep the default Date value unless the pickup or warranty panels exist in
        ' panelReceiptProp. Both the update and the new-receipt save receive them either way.
        Dim dt_PickUpDate_Alert1 As Date : Dim dt_Service_Alert2 As Date
        Dim dt_PickUpDate_tmp As Date : Dim dt_PickUpDate As Date
        If panelReceiptProp.Controls.Find("pDate", True).Length > 0 Then
            ' Find(...)(0) takes the first match, so every named control must exist once the pDate
            ' panel is present. The alert date is read from frmPOS25x's own picker, not from the
            ' found control.
            Dim schd_pickdate As DateTimePicker : schd_pickdate = CType(panelReceiptProp.Controls.Find("schd_pickupdate", True)(0), DateTimePicker)
            Dim done_pickdate As CheckBox : done_pickdate = CType(panelReceiptProp.Controls.Find("chk_pickupdone", True)(0), CheckBox)
            Dim actual_pickdate As DateTimePicker : actual_pickdate = CType(panelReceiptProp.Controls.Find("schd_pickupdate_done", True)(0), DateTimePicker)
            Dim alert_pickdate As DateTimePicker : alert_pickdate = CType(panelReceiptProp.Controls.Find("dtpAlert1", True)(0), DateTimePicker)
            If schd_pickdate.Value.ToString <> "" Then Date.TryParse(schd_pickdate.Value, dt_PickUpDate_tmp)
            If done_pickdate.Checked Then dt_PickUpDate = actual_pickdate.Value
            dt_PickUpDate_Alert1 = frmPOS25x.dtpAlert1.Value
        End If

        Dim dt_Warranty_tmp As Date : Dim dt_Warranty_serv As Date : Dim dt_Warranty As Date : Dim dt_Service As Date
        If panelReceiptProp.Controls.Find("pWarranty", True).Length > 0 Then
            Dim schd_warrantydate As DateTimePicker : schd_warrantydate = CType(panelReceiptProp.Controls.Find("schd_warrantydate", True)(0), DateTimePicker)
            Dim schd_serviceddate As DateTimePicker : schd_serviceddate = CType(panelReceiptProp.Controls.Find("schd_servicedate", True)(0), DateTimePicker)
            Dim done_serv As CheckBox : done_serv = CType(panelReceiptProp.Controls.Find("chk_service_done", True)(0), CheckBox)
            Dim schd_serviceddate_done_date As DateTimePicker : schd_serviceddate_done_date = CType(panelReceiptProp.Controls.Find("schd_servicedate_done", True)(0), DateTimePicker)
            Dim alert_serv As DateTimePicker : alert_serv = CType(panelReceiptProp.Controls.Find("dtpAlert2", True)(0), DateTimePicker)
            If schd_warrantydate.Value.ToString <> "" Then Date.TryParse(schd_warrantydate.Value, dt_Warranty)
            If schd_serviceddate.Value.ToString <> "" Then Date.TryParse(schd_serviceddate.Value, dt_Service)
            If done_serv.Checked Then dt_Warranty_serv = schd_serviceddate_done_date.Value
            dt_Service_Alert2 = frmPOS25x.dtpAlert2.Value
        End If

        Dim headerUuid As String = ""
        If WELSALIXAdmin3x.varUseHeaderCustom Then
            headerUuid = ""
            Dim ctrl() As Control = panelReceiptProp.Controls.Find("cboReceiptHeader", True)
            If ctrl.Length > 0 Then
                Dim cbo As ComboBox = ctrl(0)
                headerUuid = cbo.SelectedValue
            End If
        End If

        Dim transRemark As String = posReceipt.transRemark

        Dim bankAmt As Double = 0
        Dim bankValue As Double = 0
        ' bankAmt keeps the percentage of the last charge row, while bankValue adds up every row's
        ' value. Rows of 2% worth 1.00 and 3% worth 1.50 give bankAmt 3 and bankValue 2.50.
        If ccBankCharges.Rows.Count > 0 Then
            Dim item As DataRow
            For Each item In ccBankCharges.Rows
                bankAmt = CDbl(item("ccbankchargespercent"))
                bankValue += item("ccbankchargesvalue")
            Next
        End If
        Dim tableNo As Integer = 0

        Dim pax As Integer = 0
        ' Offline and third-party voucher values are computed against the grand total and stored
        ' with the receipt; the vouchers themselves are saved after the receipt uuid is known.
        Dim otherValue As Double = pos_cls.calcOfflineVoucher(cvoucheroffline, posReceipt.grandTotal)
        Dim thirdPartyValue As Double = pos_cls.calc3rdPartyVoucher(thirdPartyVoucher, posReceipt.grandTotal)
        Dim cancel_dt As Object = Nothing
        ' A non-empty ss.amc means an existing receipt is being updated; otherwise a new receipt
        ' is created in the Else branch.
        If ss.amc <> "" Then
            If posReceipt.posuuid <> "" Then ' old savetoken_new
                pax = rcpPayment.tableNo

                ' The table is looked up only when rcpPayment.tableNo is positive. tableNo and pax
                ' are later passed to the kitchen and item print calls.
                If pax > 0 Then tableNo = runningReceipt3x.getReceiptTable(ss.amc)

                'check and deduct the credit balance if any
                runningReceipt3x.deductVoidedReceiptPrepaidCredit(ss.amc)
                runningReceipt3x.deductVoidedReceiptRedeemPoint(ss.amc, "Recalculate along with an updated receipt")


                ' A blank, Pending or None status is replaced by the automatic cash status only
                ' when nothing remains to pay (roundUp <= 0).
                If btnStatus.Tag.ToString = "" Or btnStatus.Tag.ToString = "Pending" Or btnStatus.Tag.ToString = "None" Then
                    If WELSALIXAdmin3x.varAutoPosStatusCash <> "" And posReceipt.roundUp <= 0 Then
                        btnStatus.Tag = WELSALIXAdmin3x.varAutoPosStatusCash
                    End If
                End If

                Dim processed As Integer = 0
                'Add to capture if member is used then member purchase
                runningReceipt3x.updateReceipt(posReceipt.receiptno, POSds, ss.amc, itemArr, itemTag, CDec(tendered), "", "",
                                               posReceipt.extraDisc, custuuid, paytyp, number, WELSALIX3x.getAdminIDFromAdminUsercode(btnUser.Text),
                                               rcpPayment.tableNo, rcpPayment.taxAmt, dt_PickUpDate_tmp, dt_Warranty, dt_Service, posReceipt.srvcPct,
                                               posReceipt.pax_store_as_customerid, btnStatus.Tag.ToString, True, Nothing, Nothing, dt_Warranty_serv, Nothing,
                                               dt_PickUpDate_Alert1, dt_Service_Alert2, cancel_dt, headerUuid, transRemark, otherValue, bankValue, thirdPartyValue,
                                               Nothing, rcpPayment.tourismTax, tourism_tax_type, tourism_tax_amount, Val(txtTourismTax.Text), otherExtraCharges, processed, change)

                ' Reload failures are swallowed, so the order still completes when credit reload
                ' or its log entry throws.
                If Val(reload) > 0 And custuuid <> "" Then
                    Try
                        pos_cls.reloadCredit(custuuid, reload)
                        pos_cls.recordReloadCreditTrans(custuuid, POStbl, ss.amc)

                    Catch ex As Exception

                    End Try
                ElseIf Val(reload) = -1 And custuuid <> "" Then
                    If oriDrAmt > 0 Then
                        Dim contact As New clsContact3x()
                        contact.updateCreditBalance(oriDrAmt * -1, custuuid, "Deduct", "Refund Credit - " & posReceipt.receiptno)
                    End If
                End If
                ' On an update, credit and redeem deductions are first reversed for this receipt
                ' and then applied again from the current lines, so a changed cart is not charged
                ' twice. Payment type "9" always deducts credit; other types deduct only when the
                ' cart holds the item in dic_prepaid_item.
                If paytyp.payment_type = "9" Then
                    If custuuid <> "" Then
                        pos_cls.reverseDeductCustomerCreditBalance(ss.amc, custuuid)
                        pos_cls.deductCustomerCreditBalance(ss.amc, custuuid, POStbl)
                    End If
                Else
                    Dim itemActive As String = dic_prepaid_item
                    Dim flag = False

                    For Each rowx As DataRow In POStbl.Rows
                        If rowx("itemuuid") = itemActive Then
                            flag = True
                            Exit For
                        End If
                    Next

                    If flag = True Then
                        If custuuid <> "" Then
                            pos_cls.reverseDeductCustomerCreditBalance(ss.amc, custuuid)
                            pos_cls.deductCustomerCreditBalance(ss.amc, custuuid, POStbl)
                        End If
                    End If
                End If
                If custuuid <> "" Then

                    pos_cls.reverseDeductCustomerRedeemBalance(ss.amc, custuuid)
                    pos_cls.deductCustomerRedeemBalance(custuuid, ss.amc, POStbl)

                    'add comm
                    pos_cls.recordAffiliateTrans(custuuid, ss.amc, POStbl, inQ)
                End If


                ' Installment and table-occupied data is saved when the installment box is ticked,
                ' a table is held under manual clearing, a location or time slot is chosen, or
                ' header prepaid credit is on. Without the pInstallment panel, the check reads
                ' frmPOS25x's checkbox and saves no reminder frequency.
                Dim installment() As Control = panelReceiptProp.Controls.Find("pInstallment", True)
                If installment.Length > 0 Then
                    Dim chkInstallment As CheckBox : chkInstallment = CType(panelReceiptProp.Controls.Find("chkInstallment", True)(0), CheckBox)
                    Dim nuInstallment As NumericUpDown : nuInstallment = CType(panelReceiptProp.Controls.Find("nuInstallRemindFre", True)(0), NumericUpDown)
                    If chkInstallment.Checked = True Or
                    (WELSALIXAdmin3x.varManualClearTable And rcpPayment.tableNo > 0) Or
                    selectedLocation <> "" Or selectedTimeSlot <> "" Or WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                        pos_cls.saveInstallmentAndTableOccupied(ss.amc, chkInstallment.Checked, Convert.ToInt32(nuInstallment.Value), "0", contact_dll.getMemberCreditBalance(custuuid))
                    End If
                Else
                    If frmPOS25x.chkInstallment.Checked = True Or
                    (WELSALIXAdmin3x.varManualClearTable And rcpPayment.tableNo > 0) Or
                    selectedLocation <> "" Or selectedTimeSlot <> "" Or WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                        pos_cls.saveInstallmentAndTableOccupied(ss.amc, False, 0, "0", contact_dll.getMemberCreditBalance(custuuid))
                    End If
                End If

                ' Indexing (0) needs both attachment controls to exist in panelReceiptProp.
                Dim attachName As TextBox : attachName = CType(panelReceiptProp.Controls.Find("txt_searchAttachment", True)(0), TextBox)
                Dim attachdgv As DataGridView : attachdgv = CType(panelReceiptProp.Controls.Find("dgwAttach", True)(0), DataGridView)
                If attachName IsNot Nothing Then pos_cls.saveAttach(ss.amc, attachName, attachdgv)
            Else
                ' The update is skipped with only a message. The method still goes on to the
                ' post-save steps with the existing ss.amc.
                Dim msg As New frmTopMsgBox : msg.showMsg("Receipt cannot be found", True, "Ok")

            End If
        Else
            If WELSALIXAdmin3x.varDisableNewOrder = True Then
                Dim msg As New frmTopMsgBox : msg.showMsg("New order cannot be created.", True, "Ok")
                Return False
            End If
            ' The receipt number is assigned before the confirmation prompt, so
            ' posReceipt.receiptno holds the new number even if the user cancels.
            posReceipt.receiptno = WELSALIXAdmin3x.varPrefix & runningReceipt3x.getReceiptNo
            Dim dr As MsgBoxResult

            ' The prompt appears only when messages are not suppressed, no order was just created,
            ' and order confirmation is switched on; every other case counts as OK.
            If suppressMsgBox = False Then
                If justCreateOrder Then
                    dr = MsgBoxResult.Ok
                ElseIf WELSALIXAdmin3x.varOrderConfirm Then
                    dr = MsgBox("Create a new order?", MsgBoxStyle.OkCancel)
                Else
                    dr = MsgBoxResult.Ok
                End If
            Else
                dr = MsgBoxResult.Ok
            End If

            ' A missing Tag becomes "None" so the string comparisons below can run. A blank,
            ' Pending or None status takes the automatic cash status when one is set.
            If btnStatus.Tag Is Nothing Then btnStatus.Tag = "None"
            If btnStatus.Tag = "" Or btnStatus.Tag = "Pending" Or btnStatus.Tag = "None" Then
                If WELSALIXAdmin3x.varAutoPosStatusCash <> "" Then
                    btnStatus.Tag = WELSALIXAdmin3x.varAutoPosStatusCash
                End If
            End If

            If dr = MsgBoxResult.Ok Then
                ' A status still blank or None at this point (no cash status configured) gets the
                ' cash status when nothing remains to pay, otherwise the automatic order status if
                ' one is set.
                If btnStatus.Tag = "" Or btnStatus.Tag = "None" Then
                    If WELSALIXAdmin3x.varAutoPosStatusCash <> "" And posReceipt.roundUp <= 0 Then
                        btnStatus.Tag = WELSALIXAdmin3x.varAutoPosStatusCash
                    Else
                        If WELSALIXAdmin3x.varAutoPosStatusOrder <> "" Then
                            btnStatus.Tag = WELSALIXAdmin3x.varAutoPosStatusOrder
                        End If
                    End If
                End If

                Dim processed As Integer = 0
                ' saveReceipt returns the new receipt uuid. Every later step relies on ss.amc, so
                ' it is stored here and copied into posReceipt.posuuid.
                ss.amc = runningReceipt3x.saveReceipt(posReceipt.receiptno, POSds, itemTag, CDec(tendered), "", "",
                                       posReceipt.extraDisc, custuuid, paytyp, number, WELSALIX3x.getAdminIDFromAdminUsercode(btnUser.Text),
                                       rcpPayment.tableNo, rcpPayment.taxAmt, dt_PickUpDate_tmp, dt_Warranty, dt_Service, posReceipt.srvcPct,
                                       posReceipt.pax_store_as_customerid, btnStatus.Tag.ToString, False,
                                       dt_PickUpDate_Alert1, dt_Service_Alert2, cancel_dt, headerUuid, transRemark, otherValue, bankValue, thirdPartyValue,
                                       Nothing, rcpPayment.tourismTax, tourism_tax_type, tourism_tax_amount, Val(txtTourismTax.Text), otherExtraCharges, "", processed, change)
                posReceipt.posuuid = ss.amc
                justCreateOrder = False
                If Val(reload) > 0 And custuuid <> "" Then
                    Try
                        pos_cls.reloadCredit(custuuid, reload)
                        pos_cls.recordReloadCreditTrans(custuuid, POStbl, ss.amc)
                    Catch ex As Exception

                    End Try

                ElseIf Val(reload) = -1 And custuuid <> "" Then
                    If oriDrAmt > 0 Then
                        Dim contact As New clsContact3x()
                        contact.updateCreditBalance(oriDrAmt * -1, custuuid, "Deduct", "Refund Credit - " & posReceipt.receiptno)
                    End If
                End If
                ' A new receipt has no earlier deductions, so credit and redeem balances are
                ' deducted once without the reverse step used on updates.
                If paytyp.payment_type = "9" Then
                    If custuuid <> "" Then
                        pos_cls.deductCustomerCreditBalance(ss.amc, custuuid, POStbl)
                    End If
                Else
                    Dim itemActive As String = dic_prepaid_item
                    Dim flag = False

                    For Each rowx As DataRow In POStbl.Rows
                        If rowx("itemuuid") = itemActive Then
                            flag = True
                            Exit For
                        End If
                    Next

                    If flag = True Then
                        If custuuid <> "" Then
                            pos_cls.deductCustomerCreditBalance(ss.amc, custuuid, POStbl)
                        End If
                    End If
                End If

                If custuuid <> "" Then

                    pos_cls.deductCustomerRedeemBalance(custuuid, ss.amc, POStbl)
                    pos_cls.recordAffiliateTrans(custuuid, ss.amc, POStbl, inQ)
                End If

                Dim attachName As TextBox : attachName = CType(panelReceiptProp.Controls.Find("txt_searchAttachment", True)(0), TextBox)
                Dim attachdgv As DataGridView : attachdgv = CType(panelReceiptProp.Controls.Find("dgwAttach", True)(0), DataGridView)
                If attachName IsNot Nothing Then pos_cls.saveAttach(ss.amc, attachName, attachdgv)

                Dim installment() As Control = panelReceiptProp.Controls.Find("pInstallment", True)
                If installment.Length > 0 Then
                    Dim chkInstallment As CheckBox : chkInstallment = CType(panelReceiptProp.Controls.Find("chkInstallment", True)(0), CheckBox)
                    Dim nuInstallment As NumericUpDown : nuInstallment = CType(panelReceiptProp.Controls.Find("nuInstallRemindFre", True)(0), NumericUpDown)
                    If chkInstallment.Checked = True Or
                    (WELSALIXAdmin3x.varManualClearTable And rcpPayment.tableNo > 0) Or
                    selectedLocation <> "" Or selectedTimeSlot <> "" Or WELSALIXAdmin3x.varHeaderPrepaidCredit Then
                        pos_cls.saveInstallmentAndTableOccupied(ss.amc, chkInstallment.Checked, Convert.ToInt32(nuInstallment.Value), "0", contact_dll.getMemberCreditBalance(custuuid))
                    End If
                End If

                ' Order stickers print only when a copy count is set and sticker printing is
                ' enabled; disableAllPrintJob does not stop them.
                If WELSALIXAdmin3x.varOrderStickerCopy > 0 And WELSALIXAdmin3x.varPrintOrderSticker Then
                    Dim report As New clsReportPrinter3x(WELSALIXAdmin3x.varOrderStickerPrinterSetting)
                    report.printOrderSticker(ss.amc, Nothing)
                End If
            Else
                ' On cancel, the total is still shown on both customer displays, pending bank
                ' charges are dropped, and the method returns False without saving.
                pos_cls.sendToDisplay1("Total " & WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00"), "   ")

                If SerialPortDisplay2.IsOpen Then
                    pos_cls.clearStandDisplay2(SerialPortDisplay2)
                    SerialPortDisplay2.Write(pos_cls.stringStandDisplay2("Total " & WELSALIXAdmin3x.varCurrency & " " & posReceipt.roundUp.ToString("0.00")))
                    SerialPortDisplay2.Write(pos_cls.stringStandDisplay2("   "))
                End If
                ccBankCharges.Rows.Clear()
                Return False
            End If
        End If

        ' Vouchers are written only now because they are keyed by the receipt uuid held in ss.amc.
        If cvoucheroffline.Rows.Count > 0 Then
            pos_cls.saveOfflineVoucher(ss.amc, cvoucheroffline)
        End If

        'with payment done, now save terminal and voucher value
        If thirdPartyVoucher.Rows.Count > 0 Then
            pos_cls.save3rdPartyVoucher(ss.amc, thirdPartyVoucher)
        End If

        If panelReceiptProp.Controls.Find("pAppoint", True).Length > 0 Then
            Dim appt As Control : appt = panelReceiptProp.Controls.Find("pAppoint", True)(0)
            If appt.Visible = True Then
                Dim myText As Control : myText = panelReceiptProp.Controls.Find("txtAppt", True)(0)
                If myText.Tag.ToString <> "" Then
                    ' The auto-close timer is disabled so the dialog waits for the user. The
                    ' button clicked is stored with the appointment event for this receipt.
                    Dim msg As New frmTopMsgBox : msg.Label1.Text = "Is this appoiment completed?" : msg.Label1.Visible = True
                    msg.Button1.Text = "No" : msg.Button1.Visible = True
                    msg.Button2.Text = "Yes" : msg.Button2.Visible = True
                    msg.Timer_autooff.Interval = 1300
                    msg.Timer_autooff.Enabled = False
                    msg.ShowDialog()

                    Dim event3x As New ixlavel.clsEvent3x(db_conn, WELSALIX3x)
                    event3x.saveDoc_event(ss.amc, myText.Tag, msg.clicked)
                End If
            End If
        End If

        If panelReceiptProp.Controls.Find("pJobSheet", True).Length > 0 Then
            Dim appt As Control : appt = panelReceiptProp.Controls.Find("pJobSheet", True)(0)
            If appt.Visible = True Then
                Dim myText As Control : myText = panelReceiptProp.Controls.Find("txtJobSheet", True)(0)
                ' The job sheet's uuid sits in the text box Tag; a non-empty Tag links that job
                ' sheet to this receipt.
                If myText.Tag.ToString <> "" Then 'found a jobsheet that need to link to receipt
                    Dim optoJobSheet As New clsOptoJobSheet
                    optoJobSheet.updateJobSheetReceiptNo(myText.Tag, ss.amc)

                End If
            End If
        End If

        If panelReceiptProp.Controls.Find("pVehicle", True).Length > 0 Then
            Dim appt As Control : appt = panelReceiptProp.Controls.Find("pVehicle", True)(0)
            If appt.Visible = True Then
                Dim txtVNo As TextBox : txtVNo = CType(panelReceiptProp.Controls.Find("txtVehicleNo", True)(0), TextBox)
                Dim txtVMileage As TextBox : txtVMileage = CType(panelReceiptProp.Controls.Find("txtVehicleMileage", True)(0), TextBox)
                Dim dtpNextService As DateTimePicker : dtpNextService = CType(panelReceiptProp.Controls.Find("dtpVehicleNextServiceDate", True)(0), DateTimePicker)
                Dim txtRemark As TextBox : txtRemark = CType(panelReceiptProp.Controls.Find("txtRemark", True)(0), TextBox)
                Dim txtNextServiceMileage As TextBox : txtNextServiceMileage = CType(panelReceiptProp.Controls.Find("txtNextServiceMileage", True)(0), TextBox)
                Dim cboMaker As ComboBox : cboMaker = CType(panelReceiptProp.Controls.Find("cboMaker", True)(0), ComboBox)
                Dim cboModel As ComboBox : cboModel = CType(panelReceiptProp.Controls.Find("cboModel", True)(0), ComboBox)
                Dim cboColor As ComboBox : cboColor = CType(panelReceiptProp.Controls.Find("cboColor", True)(0), ComboBox)

                Dim vehllc As New clsVehicle

                ' A vehicle already chosen (uuid in the Tag) is linked directly. A typed
                ' registration number with no Tag is looked up first: an unknown number is saved
                ' as a new vehicle, a known one is partly updated, and the resulting uuid is then
                ' linked to the receipt.
                If txtVNo.Tag.ToString <> "" Then

                    vehllc.saveVehicleDoc(ss.amc, txtVNo.Tag, btnCustomer.Tag.ToString, txtVMileage.Text, dtpNextService.Value, txtRemark.Text, Val(txtNextServiceMileage.Text))

                ElseIf frmPOS25x.txtVehicleNo.Tag = "" And frmPOS25x.txtVehicleNo.Text <> "" Then 'Add new vehicle
                    Dim vehllc2 As New clsVehicle
                    Dim vehicleUuid As String = vehllc2.getVehicleuuidFromRegNo(txtVNo.Text)
                    Dim vhObj As New clsVehicle.vehicle : vhObj = pos_cls.populateVehicle(vehicleUuid, custuuid, txtVNo.Text, cboMaker.Text, cboModel.Text, cboColor.Text, Val(txtVMileage.Text))
                    If vehicleUuid = "" Then
                        vehicleUuid = vehllc2.save(vhObj)
                    Else
                        vehicleUuid = vehllc2.updatePartial(vehicleUuid, vhObj)
                    End If

                    vehllc.saveVehicleDoc(ss.amc, vehicleUuid, btnCustomer.Tag.ToString, txtVMileage.Text, dtpNextService.Value, txtRemark.Text, Val(txtNextServiceMileage.Text))

                End If
            End If
        End If

        ' All pet controls are fetched before the visibility test, so they must exist whenever the
        ' pPet panel does. The pet doc is saved only when frmPOS25x's pet box carries a Tag.
        If panelReceiptProp.Controls.Find("pPet", True).Length > 0 Then
            Dim pPet As Control : pPet = panelReceiptProp.Controls.Find("pPet", True)(0)
            Dim txtPet As Control : txtPet = panelReceiptProp.Controls.Find("txtPet", True)(0)
            Dim petRemark As Control : petRemark = panelReceiptProp.Controls.Find("txtPetRemark", True)(0)
            Dim petServiceDate As DateTimePicker : petServiceDate = CType(panelReceiptProp.Controls.Find("dtpPetNextServDate", True)(0), DateTimePicker)
            Dim txtPetJobSheet As TextBox : txtPetJobSheet = CType(panelReceiptProp.Controls.Find("txtPetJobSheet", True)(0), TextBox)
            If pPet.Visible = True Then
                If frmPOS25x.txtPet.Tag <> "" Then
                    pos_cls.savePetDoc(ss.amc, txtPet.Tag, btnCustomer.Tag.ToString, petServiceDate.Value, petRemark.Text)
                End If

                If txtPetJobSheet.Tag.ToString <> "" Then 'link petJobSheet to receipt
                    Dim petJobsheet As New ixlavel.clsPets(db_conn, WELSALIX3x)
                    petJobsheet.savePetJobSheetrefuuid(txtPetJobSheet.Tag.ToString, ss.amc)
                End If
            End If
        End If

        frmdocPIM3x.savePIM(ss.amc)

        Dim total As Double = Val(tendered) - frmPOS25x.posReceipt.roundUp

        ' Payment types 1, 14 and 17 always record petty cash, and type 18 only when its name maps
        ' to 1 in dic_payment_type_other_pettycash. The amount is tendered minus change, so
        ' tendered 50.00 with change 7.50 records 42.50.
        If paytyp.payment_type = 1 Or paytyp.payment_type = "14" Or paytyp.payment_type = "17" Or paytyp.payment_type = "18" Then
            If paytyp.payment_type = "18" Then
                If dic_payment_type_other_pettycash(paytyp.payment_type_name) = 1 Then
                    pos_cls.insertpettycash(Val(tendered) - posReceipt.change, ss.amc, posReceipt.receiptno, custuuid, True)
                End If
            Else
                pos_cls.insertpettycash(Val(tendered) - posReceipt.change, ss.amc, posReceipt.receiptno, custuuid, True)

            End If
        End If


        ' And binds tighter than Or, so the drawer condition reads (splitPay And auto-open) Or
        ' open-on-order, and it also needs a cash drawer and printing not disabled. A non-split
        ' order opens the drawer only when the open-on-order setting is on.
        If (splitPay = True And WELSALIXAdmin3x.varAutoOpenCashDrawer = True Or WELSALIXAdmin3x.varAutoOpenDrawerOrder = True) _
            And WELSALIXAdmin3x.varCashDrawer = True And disableAllPrintJob = False Then
            If WELSALIXAdmin3x.varOpenDrawerOnlyCash Then
                ' With cash-only opening, the drawer opens for payment type 1, or for types 5 and
                ' 9 when something was tendered.
                If paytyp.payment_type = 1 Or ((paytyp.payment_type = 5 Or paytyp.payment_type = 9) And CDbl(tendered) > 0) Then
                    cashDrawer3x_cls.open_cash_drawer()
                End If
            Else
                cashDrawer3x_cls.open_cash_drawer()
            End If
        End If

        Dim lzcmd As SqlCommand = DB.getlzcmd
        lzcmd.Connection.Open()
        ' COALESCE gives 0 or '' for null settings, so the comparisons below never meet DBNull.
        ' Only the first qsett row is read. A queue entry is made when queueing is enabled, set to
        ' print on "Order", and has a positive type.
        lzcmd.CommandText = "select COALESCE(receiptQtype, 0) as receiptQtype, COALESCE(receiptQenable, 0) as receiptQenable, coalesce(receiptQPrint, '') as receiptQPrint FROM qsett"

        Dim reader As SqlDataReader : reader = lzcmd.ExecuteReader
        Dim haveRows As Boolean = reader.Read
        If haveRows Then
            If reader("receiptQenable") = 1 And reader("receiptQPrint") = "Order" And (Val(reader("receiptQtype")) > 0) Then
                Dim qObj As New clsQueue
                qObj.insertQ_receiptuuid(ss.amc, posReceipt.receiptno, reader("receiptQtype"))
            End If
        End If
        reader.Close() : lzcmd.Connection.Close()

        If CBool(WELSALIXAdmin3x.varPrintItemSticker) Then
            Dim report As New clsReportPrinter3x(WELSALIXAdmin3x.varItemStickerPrinterSetting)
            report.printItemSticker(ss.amc)
        End If

        ' The copy count follows the receipt format: the 80mm count, else the A4 count, else 0. A
        ' print failure becomes a print-error alert instead of stopping the order.
        If WELSALIXAdmin3x.varPrintOrder And disableAllPrintJob = False Then
            Dim reportCopy As Integer = 0
            If WELSALIXAdmin3x.varReceipt80mm Then
                reportCopy = WELSALIXAdmin3x.varReceiptCopy
            ElseIf WELSALIXAdmin3x.varReceiptA4 Then
                reportCopy = WELSALIXAdmin3x.varReceiptCopyA4
            End If

            Try
                pos_cls.print_posuuid(ss.amc, False, reportCopy, WELSALIXAdmin3x.varReceiptless, False, "order", splitPay, "")
            Catch ex As Exception
                alert_dll.insertAlert("", "", "", "Unable to print receipt, please check printer driver.",
                                      ixlavel.clsAlert3x.alertType.PrintError,
                                      WELSALIX3x.currentAdminUUID, "", 1, False)
            End Try

        End If

        ' The split-pay receipt always prints with every section on; only the logo follows the
        ' admin setting.
        If WELSALIXAdmin3x.varPrintSplitPayInfo Then
            Dim rpt As New clsReportPrinter3x.receiptContent

            rpt.Logo = WELSALIXAdmin3x.varUseLogo
            rpt.Header = True
            rpt.TransInfo = True
            rpt.ItemDetails = True
            rpt.PaymentInfo = True
            rpt.Footer = True

            Dim report As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
            Dim dataToPrint As String = report.prepareReceiptSplitPay(ss.amc, rpt, False)
            report.g_dataToPrint = dataToPrint
            report.print()
        End If

        If WELSALIXAdmin3x.varPrintItemSeparatelyOrder = CBool("True") And disableAllPrintJob = False Then
            Dim itemContent As clsReportPrinter3x.receiptContent
            itemContent.ItemDetails = True
            itemContent.TransInfo = True
            ' pos_btnPrintItemClick receives no receipt uuid, so posReceipt.posuuid is set to this
            ' receipt first.
            posReceipt.posuuid = ss.amc
            pos_cls.pos_btnPrintItemClick(tableNo, pax, splitPay)
        End If

        If WELSALIXAdmin3x.varFullItemPrint And disableAllPrintJob = False Then
            'print to kitchen by item
            posReceipt.posuuid = ss.amc
            Dim report As New clsReportPrinter3x(WELSALIXAdmin3x.varItemPrinterSetting)
            report.prepareFullKitchenItemString(WELSALIXAdmin3x.varItemPrinterSetting, ss.amc, tableNo, pax)
        End If

        ' Unlike the item-by-item kitchen print, category printing is not gated by
        ' disableAllPrintJob.
        If CBool(WELSALIXAdmin3x.varFullCategoryPrint) Then
            'print to kitchen by category
            posReceipt.posuuid = ss.amc
            Dim report As New clsReportPrinter3x(WELSALIXAdmin3x.varItemPrinterSetting)
            report.prepareFullCategoryKitchenItemString(WELSALIXAdmin3x.varItemPrinterSetting, ss.amc, tableNo, pax, splitPay)
        End If

        ' The receipt number is read back by uuid, so it matches the stored receipt on both the
        ' update and the new-receipt paths.
        Dim receiptno As String = runningReceipt3x.getReceiptNOviaUUID(ss.amc, False)
        If WELSALIXAdmin3x.varDualScreen And WELSALIXAdmin3x.varDualScreenTranInfo Then
            frm2ndTransInfo3x.txtReceiptNo.Text = receiptno
            If btnCustomer.Tag.ToString <> "" Then
                frm2ndTransInfo3x.txtCust.Text = btnCustomer.Text
                frm2ndTransInfo3x.txtCust.Tag = btnCustomer.Tag.ToString
            Else
                frm2ndTransInfo3x.txtCust.Text = ""
                frm2ndTransInfo3x.txtCust.Tag = ""
            End If
            frm2ndTransInfo3x.txtServBy.Text = If(btnUser.Text = "User" Or btnUser.Text = "", "", btnUser.Text)
            frm2ndTransInfo3x.txtGrandTotal.Text = posReceipt.grandTotal.ToString("0.00")

            ' The second screen shows roundUp plus any bank or extra charges not yet counted in
            ' rcpPayment. With roundUp 100, bankValue 3, rcpPayment.bankValue 0 and no extra
            ' charges, it shows 103.00.
            frm2ndTransInfo3x.txtRoundUp.Text = (posReceipt.roundUp + (bankValue - rcpPayment.bankValue) + (otherExtraCharges - rcpPayment.otherValue)).ToString("0.00")

            frm2ndTransInfo3x.txtExtraDisc.Text = posReceipt.extraDisc.ToString("0.00")
            frm2ndTransInfo3x.txtSrvcAmt.Text = posReceipt.srvcPct
            frm2ndTransInfo3x.txtSrvc.Text = posReceipt.srvcValue

            frm2ndTransInfo3x.txtTaxAmt.Text = rcpPayment.taxAmt.ToString
            frm2ndTransInfo3x.txtTax.Text = posReceipt.tax.ToString("0.00")

            frm2ndTransInfo3x.txtBeforeTax.Text = posReceipt.beforeTax.ToString("0.00")

            frm2ndTransInfo3x.txtTendered.Text = posReceipt.tendered

            frm2ndTransInfo3x.txtChange.Text = posReceipt.change.ToString("0.00")

            ' Replaces the served-by text set above with the current admin's user code, unless no
            ' user is chosen.
            frm2ndTransInfo3x.txtServBy.Text = If(btnUser.Text = "User" Or btnUser.Text = "", "", WELSALIXAdmin3x_local.getUserCode_Table(WELSALIX3x.currentAdminUUID))

            ' The customer text is likewise replaced, and it is cleared when no customer uuid was
            ' resolved.
            frm2ndTransInfo3x.txtCust.Text = If(custuuid = "", "", btnCustomer.Text)

            frm2ndTransInfo3x.txtTableName.Text = If(btnTable.Tag.ToString = "", "", btnTable.Text)

            frm2ndTransInfo3x.txtPax.Text = If(btnPax.Text <> "Pax", btnPax.Text, "")

            'Bank charges
            frm2ndTransInfo3x.txtBankAmt.Text = bankAmt.ToString("0.00") & "%"
            frm2ndTransInfo3x.txtBankValue.Text = bankValue.ToString("0.00")
            frm2ndTransInfo3x.Show()

        End If

        ' A set serialportLock skips the display update once and is then cleared, so the next
        ' order updates the displays again.
        If serialportLock = False Then
            pos_cls.sendToDisplay1("Total " & WELSALIXAdmin3x.varCurrency & " " & Val(frmTransInfo3x.txtRoundUp.Text).ToString("0.00"), "   ")

            If SerialPortDisplay2.IsOpen Then
                pos_cls.clearStandDisplay2(SerialPortDisplay2)
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2("Total " & WELSALIXAdmin3x.varCurrency & " " & Val(frmTransInfo3x.txtRoundUp.Text).ToString("0.00")))
                SerialPortDisplay2.Write(pos_cls.stringStandDisplay2("   "))
            End If
        Else
            serialportLock = False
        End If

        pos_cls.resettxtfield(WELSALIXAdmin3x.varShowTransForm)

        pos_cls.updatePettyCashDisplay()
        posReceipt.posuuid = ss.amc
        lastPOSuuid = ss.amc
        ' ss.amd starts on its own thread, and the method does not wait for it to finish.
        Dim st1 As New Thread(AddressOf ss.amd)
        st1.Start()
        Dim elapsed As TimeSpan = Now.Subtract(st)

        If WELSALIXAdmin3x.varDualScreenStock And (WELSALIXAdmin3x.varBMOModule = ixlavel.clsAdmin3x.bmoModule.retail Or WELSALIXAdmin3x.varBMOModule = ixlavel.clsAdmin3x.bmoModule.f_n_b) Then
            frm2ndStockRemain.populateStockRemaining()
        End If

        ' The snapshot name defaults to the receipt number plus the time as HHmmss. With CCTV
        ' enabled, it becomes the bare receipt number, and the image goes into a per-day folder
        ' created when missing.
        receiptSnapshotLoc = SettingLoc & "receipt_snapshot"
        receiptSnapshotName = receiptno & Now.ToString("HHmmss")

        If WELSALIXAdmin3x.varCCTVEnable And SN3x.getModule("4ipcam") = 1 Then
            Dim strToday = Now.ToString("yyyy-MM-dd")
            Dim loc As String = SettingLoc & "\receipt_snapshot\\" & strToday & "\\"

            If Not Directory.Exists(loc) Then
                Directory.CreateDirectory(loc)

            End If
            receiptSnapshotName = posReceipt.receiptno
            Dim cctv As New clsCCTV
            cctv.Snapshot(WELSALIXAdmin3x.varCCTVModel, WELSALIXAdmin3x.varCCTVAdminUn, WELSALIXAdmin3x.varCCTVAdminPwd, WELSALIXAdmin3x.varCCTVIP, receiptSnapshotName, "camall", loc)
        End If

        If WELSALIXAdmin3x.varShowLayoutFirst Then
            pos_btnReceiptLayoutClick()
        End If

        If WELSALIXAdmin3x.varShowSalesAlert Then

            ' The sales alert banner runs on a separate thread so the order flow is not held up.
            Dim st2 As New Threading.Thread(AddressOf showAlertBanner)
            st2.Start()

        End If

        'update the shopping cart to remove all items after an order is processed
        pos_cls.updateShoppingCartAfterOrder(POStbl, ss.amc)

        ' Bookkeeping entries for the receipt are written only when the accounting module is
        ' enabled.
        If SN3x.getModule("accounting") = 1 Then
            Dim bookKeep As New BookKeeping(db_conn, WELSALIX3x)
            bookKeep.bookKeeping_newPOSReceipt(ss.amc)
        End If

        Return True
    End Function

End Class
