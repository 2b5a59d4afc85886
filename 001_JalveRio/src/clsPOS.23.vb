' Saves edits to an existing point-of-sale receipt and offers two per-customer purchase lookups
' for one item. The update routine first checks the stored receipt and its payment in the
' database. It then gathers the item rows, the customer, dates, charges and vouchers from the POS
' form and passes them to runningReceipt3x.updateReceipt. After that it reapplies credit, redeem
' and affiliate effects, saves linked appointment, job sheet, vehicle, pet and PIM records, and
' writes petty cash. Last, it clears the form, starts a background task and posts accounting
' entries.
Imports System.Math
Imports System.Data
Imports System.Data.SqlClient
Imports JalveRio.clsReceipt3x
Imports System.Threading

Partial Public Class clsPOS

    Sub pos_btnUpdateReceiptClick(ByRef POSds As DataSet)
        Dim POStbl As DataTable = POSds.Tables("POStbl")
        Dim posuuid As String = frmPOS25x.posReceipt.posuuid
        Dim chkPosPayment As DataTable
        ' The left join keeps a row for a receipt that has no payment rows, with coalesce turning
        ' the missing payment columns into 0 or an empty string; if several payment rows exist,
        ' only the first one is examined below.
        Dim retStr As String = "select coalesce(p.offline, 0) as offline, coalesce(pp.paidamount, 0) as paidamount, coalesce(pp.amount, 0) as amount, coalesce(pp.payment_type, 0) as payment_type, coalesce(p.void, 0) as void, coalesce(pp.cc_no, '') as cc_no, coalesce(pp.card_type, '') as card_type, coalesce(pp.bank_name, '') as bank_name, coalesce(pp.check_no, '') as check_no from pos p left join pos_payment pp on pp.posuuid = p.posuuid where p.posuuid = @posuuid"
        Dim adp As SqlDataAdapter = modGlobals.getAdp(retStr)
        adp.SelectCommand.Parameters.Clear()
        adp.SelectCommand.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        chkPosPayment = New DataTable
        adp.Fill(chkPosPayment)
        ' No row means the posuuid matched no receipt, including the case where posuuid was
        ' Nothing and an empty string was sent.
        If chkPosPayment.Rows.Count > 0 Then
            If Val(chkPosPayment.Rows(0)("void")) = 1 Then
                MsgBox("Voided receipt cannot be edited")
                Exit Sub
            End If

            ' A payment_type of 1 with paidamount below amount is sent to pos_btnOrderClick and
            ' skips the rest of this update.
            If Val(chkPosPayment.Rows(0)("payment_type")) = 1 And Val(chkPosPayment.Rows(0)("paidamount")) < Val(chkPosPayment.Rows(0)("amount")) Then
                pos_btnOrderClick(POSds, True, False, False, 0)
                Exit Sub
            Else
                ' The list of payment_type codes is only enforced for receipts flagged offline;
                ' online receipts pass with any code.
                If Val(chkPosPayment.Rows(0)("offline")) <> 0 Then
                    ' Codes 0, 1, 2, 3, 4, 5, 6, 9, 18 and 19 may be edited; any other code stops
                    ' the edit with the message below.
                    If Val(chkPosPayment.Rows(0)("payment_type")) <> 1 And Val(chkPosPayment.Rows(0)("payment_type")) <> 2 And Val(chkPosPayment.Rows(0)("payment_type")) <> 3 And Val(chkPosPayment.Rows(0)("payment_type")) <> 4 And Val(chkPosPayment.Rows(0)("payment_type")) <> 0 And Val(chkPosPayment.Rows(0)("payment_type")) <> 6 And Val(chkPosPayment.Rows(0)("payment_type")) <> 19 And Val(chkPosPayment.Rows(0)("payment_type")) <> 5 And Val(chkPosPayment.Rows(0)("payment_type")) <> 9 And Val(chkPosPayment.Rows(0)("payment_type")) <> 18 Then
                        MsgBox("Only cash / credit/debit card / cheque / Online Transfer/ Nets / Other payment can be edited at this time")
                        Exit Sub
                    End If
                End If
            End If
        Else
            MsgBox("Receipt cannot be edited")
            Exit Sub
        End If

        If POStbl.Rows.Count <= 0 Then
            MsgBox("No Item Selected")
            Exit Sub
        End If

        Dim i As Integer

        Dim strItemuuid As String = ""
        ' Builds a quoted, comma-separated list of the rows' itemuuid values, e.g. two rows give
        ' 'a1','b2', which checkItemReloadHaveValue and recordAffiliateTrans receive.
        For i = 0 To POStbl.Rows.Count - 1
            With POStbl.Rows(i)
                If strItemuuid = "" Then
                    strItemuuid = "'" & .Item("itemuuid") & "'"
                Else
                    strItemuuid &= ",'" & .Item("itemuuid") & "'"
                End If
            End With
        Next

        Dim transRemark As String
        Dim vitems() As String
        Dim an_item_tag() As ixlavel.item_tag
        Dim Thread1 As System.Threading.Thread

        Dim receiptno As String = ""
        ' Tendered is kept as a two-decimal string and turned back into a number with Val or CDbl
        ' when petty cash is computed.
        Dim tendered As String = frmPOS25x.posReceipt.tendered.ToString("0.00")
        Dim payment_type As Integer = 0
        Dim myservicecharge As Decimal = 0
        Dim totalAmount As Decimal = 0

        Dim z As Integer

        Dim tourism_tax_type As String = 0
        Dim tourism_tax_amount As Double = 0
        Dim myrow As DataRow
        ' Both arrays are sized to match the item rows so that index z lines up with row z;
        ' createItemArr fills vitems further down.
        vitems = New String(POStbl.Rows.Count - 1) {}
        ReDim an_item_tag(POStbl.Rows.Count - 1)
        For z = 0 To POStbl.Rows.Count - 1
            myrow = POStbl.Rows(z)
            an_item_tag(z) = myrow("item_tag")
            ' When tourism tax is on, each qualifying item overwrites the type and amount, so the
            ' last qualifying row wins, e.g. rows with amounts 5 then 8 leave 8.
            If frmPOS25x.rcpPayment.tourismTax AndAlso (an_item_tag(z).tourism_tax_enabled And an_item_tag(z).tourism_tax_amount > 0) Then
                tourism_tax_type = an_item_tag(z).tourism_tax_type
                tourism_tax_amount = an_item_tag(z).tourism_tax_amount
            End If
        Next

        Dim paymentvar As New clsReceipt3x.recptPayment
        paymentvar = insertpaymenttype()
        ' The payment fields returned by insertpaymenttype are replaced with the stored payment's
        ' type, card, bank and cheque details, so the edit keeps the original payment method.
        paymentvar.payment_type = chkPosPayment.Rows(0)("payment_type")
        paymentvar.cc_no = chkPosPayment.Rows(0)("cc_no")
        paymentvar.bank_name = chkPosPayment.Rows(0)("bank_name")
        paymentvar.card_type = chkPosPayment.Rows(0)("card_type")
        paymentvar.check_no = chkPosPayment.Rows(0)("check_no")

        'validate entries
        pos_cls.formatText(False)

        'CREATE ITEM ARRAY
        totalAmount = CDec(createItemArr(vitems, POSds))

        'cehck if customer selected
        Dim custUUid As String = ""
        ' A customer is used only when the lookup has both a value and visible text; otherwise
        ' custUUid stays empty.
        If getPOSfrm.leContacts.EditValue <> "" AndAlso getPOSfrm.leContacts.Text <> "" Then
            custUUid = CStr(frmPOS25x.leContacts.EditValue)
        End If

        'check reload credit
        Dim customerOutstandingCreditBalance As Double = 0
        Dim transactionAmount As Double = 0
        Dim hasReload As String
        hasReload = modGlobals.pos_cls.checkItemReloadHaveValue(POStbl, strItemuuid)
        ' A reload result above 0 or equal to -1 needs a customer; without one the edit stops
        ' before anything is written.
        If (Val(hasReload) > 0 Or Val(hasReload) = -1) And custUUid = "" Then
            MsgBox("Please select a customer to reload credit")
            Exit Sub
        ElseIf Val(hasReload) = -1 And Not custUUid = "" Then

            customerOutstandingCreditBalance = Val(contact_dll.getMemberCreditBalance(custUUid))
            ' roundUp is negated, e.g. a roundUp of -25.00 gives 25; the edit goes on only if the
            ' balance is positive and at least 25, and 25 is above 0.
            transactionAmount = frmPOS25x.posReceipt.roundUp * -1

            If customerOutstandingCreditBalance <= 0 Or customerOutstandingCreditBalance < transactionAmount Or transactionAmount <= 0 Then
                MsgBox("Customer do not have enough credit / Transaction is 0")
                Exit Sub
            End If
        End If


        Dim pickupdate As Date
        ' When the field is empty or TryParse fails, the variable keeps the default Date value,
        ' and that value is passed to updateReceipt.
        If getPOSfrm.txtPickupDate.Value.ToString <> "" Then
            Date.TryParse(getPOSfrm.txtPickupDate.Value, pickupdate)
        End If

        Dim warrantyendDt As Date
        If getPOSfrm.txtWarrantyDt.Value.ToString <> "" Then
            Date.TryParse(getPOSfrm.txtWarrantyDt.Value, warrantyendDt)
        End If

        Dim serviceDt As Date
        If getPOSfrm.txtServiceDt.Value.ToString <> "" Then
            Date.TryParse(getPOSfrm.txtServiceDt.Value, serviceDt)
        End If

        ' These dates stay at Nothing, the default Date, unless their done box is ticked;
        ' warrantyStartDt is never set here.
        Dim pickupDone As Date = Nothing
        Dim warrantyStartDt As Date = Nothing
        Dim serviceDone As Date = Nothing
        If getPOSfrm.chkPickupDone.Checked = True Then
            pickupDone = getPOSfrm.dtpPickupDoneDate.Value
        End If

        If getPOSfrm.chkServiceDone.Checked = True Then
            serviceDone = getPOSfrm.dtpServiceDoneDate.Value
        End If

        Dim newReceiptDate As Date = Nothing
        newReceiptDate = getPOSfrm.dtpNewReceiptDate.Value

        Dim alert1 As Date = Nothing
        Dim alert2 As Date = Nothing
        Dim alert3 As Date = Nothing
        alert1 = getPOSfrm.dtpAlert1.Value
        alert2 = getPOSfrm.dtpAlert2.Value
        alert3 = getPOSfrm.dtpAlert3.Value


        Dim receipt_header As String = ""
        If WELSALIXAdmin3x.varUseHeaderCustom Then receipt_header = getPOSfrm.cboReceiptHeader.SelectedValue

        transRemark = frmPOS25x.posReceipt.transRemark

        'get credit card bank charges %
        Dim cc_bank_charges_percentage As Double = 0
        Dim cc_bank_charges_value As Double = 0

        ' The values from every bank charge row are added up into one amount for updateReceipt,
        ' while the percentage keeps only the last row's figure.
        If ccBankCharges.Rows.Count > 0 Then
            For Each row As DataRow In ccBankCharges.Rows
                cc_bank_charges_percentage = row("ccbankchargespercent")
                cc_bank_charges_value = cc_bank_charges_value + row("ccbankchargesvalue")
            Next
        End If

        Dim offlineVouchervalue As Double
        offlineVouchervalue = calcOfflineVoucher(cvoucheroffline, frmPOS25x.posReceipt.grandTotal)

        Dim t3rdPartyVoucher As Double
        t3rdPartyVoucher = calc3rdPartyVoucher(thirdPartyVoucher, frmPOS25x.posReceipt.grandTotal)

        receiptno = runningReceipt3x.getReceiptNo()

        'update receipt
        If posuuid <> "" Then
            frmPOS25x.posReceipt.receiptno = getPOSfrm.txtReceiptNo.Text

            If frmPOS25x.posReceipt.posuuid <> "" Then

                ' Both calls use the stored posuuid and run before updateReceipt, as the reason
                ' text says the points are recalculated along with the updated receipt.
                runningReceipt3x.deductVoidedReceiptPrepaidCredit(posuuid)
                runningReceipt3x.deductVoidedReceiptRedeemPoint(posuuid, "Recalculate along with an updated receipt")

                ' updateReceipt gets the receipt number from the form's text box, not from the
                ' receiptno variable set above.
                runningReceipt3x.updateReceipt(getPOSfrm.txtReceiptNo.Text, frmPOS25x.POSds, posuuid, vitems, an_item_tag, tendered, "", "", frmPOS25x.posReceipt.extraDisc, custUUid, paymentvar, myservicecharge, WELSALIX3x.getAdminIDFromAdminUsercode(getPOSfrm.cboServiceBy.Text), frmPOS25x.rcpPayment.tableNo, frmPOS25x.rcpPayment.taxAmt, pickupdate, warrantyendDt, serviceDt, frmPOS25x.posReceipt.srvcPct, Val(getPOSfrm.txtPax.Text), getPOSfrm.btnPosStatus.Tag.ToString, False, pickupDone, warrantyStartDt, serviceDone, newReceiptDate, alert1, alert2, alert3, receipt_header, transRemark, offlineVouchervalue, cc_bank_charges_value, t3rdPartyVoucher, Nothing, frmPOS25x.rcpPayment.tourismTax, tourism_tax_type, tourism_tax_amount, Val(frmPOS25x.tsLblTourismTax.Text), otherExtraCharges, Val(frmPOS25x.btnPager.Text), 0)

                frmPOS25x.lblFadeLabel.Text = "Receipt " & getPOSfrm.txtReceiptNo.Text & " updated"
                frmPOS25x.lblFadeLabel.Visible = True
                frmPOS25x.tmrLabelFade.Start()

                'recalculate reload credit and credit
                If Val(hasReload) > 0 And custUUid <> "" Then

                    ' Errors from the credit reload and its transaction record are caught and
                    ' ignored, so the rest of the save still runs.
                    Try
                        modGlobals.pos_cls.reloadCredit(custUUid, hasReload)
                        modGlobals.pos_cls.recordReloadCreditTrans(custUUid, POStbl, posuuid)
                    Catch ex As Exception
                    End Try

                ElseIf Val(hasReload) = -1 And custUUid <> "" Then
                    'refund
                    If transactionAmount > 0 Then
                        Dim myContact As New clsContact3x
                        ' transactionAmount is positive here because the earlier check requires
                        ' it, so a negative amount is sent with "Deduct", e.g. 25 becomes -25.
                        myContact.updateCreditBalance(transactionAmount * -1, custUUid, "Deduct", "Refund Credit - " & frmPOS25x.posReceipt.receiptno)
                    End If
                End If

                ' For payment type 9, the reverse call runs before the deduct call, so the
                ' receipt's earlier deduction is handled before the new item table is applied; the
                ' affiliate block below follows the same order.
                If paymentvar.payment_type = "9" Then

                    If Not custUUid = "" Then
                        modGlobals.pos_cls.reverseDeductCustomerCreditBalance(posuuid, custUUid)
                        modGlobals.pos_cls.deductCustomerCreditBalance(posuuid, custUUid, POStbl)
                    End If
                End If

                'affiliate
                If Not custUUid = "" Then
                    modGlobals.pos_cls.reverseDeductCustomerRedeemBalance(posuuid, custUUid)
                    modGlobals.pos_cls.deductCustomerRedeemBalance(custUUid, posuuid, POStbl)
                    modGlobals.pos_cls.recordAffiliateTrans(custUUid, posuuid, POStbl, strItemuuid)
                End If

                ' Attachments are saved only when the receipt was found and updated; the
                ' appointment, job sheet, vehicle, pet and PIM saves below run whenever posuuid
                ' was set.
                saveAttach(posuuid, getPOSfrm.txtTag, getPOSfrm.dgwAttach)
            Else
                MsgBox("Receipt cannot be found")
            End If
        End If


        'save appt
        If Not getPOSfrm.txtAppt.Tag = "" Then
            Dim myresponse As frmTopMsgBox = New frmTopMsgBox
            myresponse.Label1.Text = "Is this appoiment completed?"
            myresponse.Label1.Visible = True
            myresponse.Button1.Text = "No"
            myresponse.Button1.Visible = True
            myresponse.Button2.Text = "Yes"
            myresponse.Button2.Visible = True
            ' The auto-off timer is disabled, so the dialog waits for a button press, and its
            ' clicked value is stored with the appointment link.
            myresponse.Timer_autooff.Interval = 1300
            myresponse.Timer_autooff.Enabled = False
            myresponse.ShowDialog()

            Dim event3x As New ixlavel.clsEvent3x(db_conn, WELSALIX3x)
            event3x.saveDoc_event(posuuid, getPOSfrm.txtAppt.Tag, myresponse.clicked)
        End If

        'save joblist
        If Not getPOSfrm.txtJobSheet.Tag = "" Then
            Dim clsoptojobsheet As New clsOptoJobSheet
            clsoptojobsheet.updateJobSheetReceiptNo(getPOSfrm.txtJobSheet.Tag, posuuid)
        End If

        'save vehicle
        Dim myVehicle As New clsVehicle
        ' A vehicle with a tag is linked directly by that tag; otherwise a typed registration
        ' number is looked up, saved as a new vehicle when no uuid is found or partly updated when
        ' one is, and the resulting uuid is then linked.
        If Not getPOSfrm.txtVehicleNo.Tag = "" Then
            myVehicle.saveVehicleDoc(posuuid, getPOSfrm.txtVehicleNo.Tag, getPOSfrm.leContacts.EditValue, getPOSfrm.txtVehicleMileage.Text, getPOSfrm.dtpVehicleNextServiceDate.Value, getPOSfrm.txtRemark.Text, Val(getPOSfrm.txtNextServiceMileage.Text))

        ElseIf getPOSfrm.txtVehicleNo.Tag = "" And Not getPOSfrm.txtVehicleNo.Text = "" Then

            Dim searchVvehicleuuid As String = myVehicle.getVehicleuuidFromRegNo(getPOSfrm.txtVehicleNo.Text)
            Dim myVehicle3x As clsVehicle.vehicle = New clsVehicle.vehicle
            myVehicle3x = populateVehicle(searchVvehicleuuid, custUUid, getPOSfrm.txtVehicleNo.Text, getPOSfrm.cboMaker.Text, getPOSfrm.cboModel.Text, getPOSfrm.cboColor.Text, Val(getPOSfrm.txtVehicleMileage.Text))
            If searchVvehicleuuid = "" Then
                searchVvehicleuuid = myVehicle.save(myVehicle3x)
            Else
                searchVvehicleuuid = myVehicle.updatePartial(searchVvehicleuuid, myVehicle3x)
            End If

            myVehicle.saveVehicleDoc(posuuid, searchVvehicleuuid, getPOSfrm.leContacts.EditValue, getPOSfrm.txtVehicleMileage.Text, getPOSfrm.dtpVehicleNextServiceDate.Value, getPOSfrm.txtRemark.Text, Val(getPOSfrm.txtNextServiceMileage.Text))
        End If

        'save pet
        If frmPOS25x.tPet.PageVisible = True Then
            If Not getPOSfrm.txtPet.Tag = "" Then
                savePetDoc(posuuid, getPOSfrm.txtPet.Tag, getPOSfrm.leContacts.EditValue, getPOSfrm.dtpPetNextServDate.Value, getPOSfrm.txtPetRemark.Text)
            End If

            'save pet joblist
            If Not frmPOS25x.txtPetJobSheet.Tag = "" Then
                Dim clspetjobsheet As New ixlavel.clsPets(db_conn, WELSALIX3x)
                clspetjobsheet.savePetJobSheetrefuuid(frmPOS25x.txtPetJobSheet.Tag, posuuid)
            End If
        End If

        'save PIM
        frmdocPIM3x.savePIM(posuuid)

        'print
        If WELSALIXAdmin3x.varPrintEditedReceipt = True Then
            runningReceipt3x.printReceipt(posuuid, Nothing)
        End If

        Dim newchange As Double
        ' Change is tendered minus roundUp, e.g. 50.00 - 42.30 = 7.70, which is 0 or more, so
        ' 42.30 is recorded as cash in; if it is negative, a negative balance is paid out as a
        ' positive amount, or else any tendered amount above 0 is recorded as cash in.
        newchange = Val(tendered) - frmPOS25x.posReceipt.roundUp
        If newchange >= 0 Then
            insertpettycash(frmPOS25x.posReceipt.roundUp, posuuid, frmPOS25x.posReceipt.receiptno, custUUid, True)
        ElseIf newchange < 0 And frmPOS25x.posReceipt.balance < 0 Then
            insertpettycashout(frmPOS25x.posReceipt.balance * -1, posuuid, frmPOS25x.posReceipt.receiptno, custUUid)
        ElseIf CDbl(tendered) > 0 Then
            insertpettycash(CDbl(tendered), posuuid, frmPOS25x.posReceipt.receiptno, custUUid, True)
        End If

        ' The petty cash entries read posReceipt values, so they are written before the form is
        ' cleared and reset.
        modGlobals.pos_cls.pos_btnClearClick(False, False)
        resettxtfield(False)
        updatePettyCashDisplay()
        ' The thread captures the local posuuid, so clearing the form does not change the id the
        ' background task uses.
        Thread1 = New System.Threading.Thread(Sub() thr_ConsieneSQL(posuuid))
        Thread1.Start()

        getPOSfrm.lastPOSuuid = posuuid

        frmPOS25x.tabLeft.SelectedPage = frmPOS25x.tItem

        'Accounting
        If SN3x.getModule("accounting") = 1 Then
            Dim bk As New BookKeeping(db_conn, WELSALIX3x)
            bk.bookKeeping_newPOSReceipt(posuuid)
        End If

    End Sub

    ''' <summary>
    ''' Counts the joined detail lines, not the receipts, where the customer bought the item,
    ''' leaving out receipts with void = 1; an empty customer returns 0 without opening a
    ''' connection.
    ''' </summary>
    Public Function getCustomerPurchaseHistoryCount(ByVal customeruuid As String, ByVal itemuuid As String) As Double
        getCustomerPurchaseHistoryCount = 0
        If Not customeruuid = "" Then
            Dim myCmd As SqlCommand = modGlobals.getCmd
            myCmd.Connection.Open()

            Dim retStr1 As String = ""
            ' Because the WHERE clause filters on pd.itemuuid, receipts with no matching detail
            ' line drop out, so the left join acts like an inner join.
            retStr1 = "select count(*) from pos p left join posdetail pd on pd.posuuid = p.posuuid where pd.itemuuid = @itemuuid and p.customeruuid = @customeruuid and (p.void != 1 or p.void is null);"
            myCmd.CommandText = retStr1
            myCmd.Parameters.Clear()
            myCmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            myCmd.Parameters.AddWithValue("@customeruuid", customeruuid)
            ' ExecuteScalar gives the count as an object, which is converted to Double for the
            ' return value.
            getCustomerPurchaseHistoryCount = myCmd.ExecuteScalar

            myCmd.Connection.Close()
        End If
    End Function

    ''' <summary>
    ''' Adds up itemqty for the customer's non-void receipts that contain the item, e.g. lines of 2
    ''' and 3 give 5; coalesce gives 0 when nothing matches, and an empty customer also returns 0.
    ''' </summary>
    Public Function getCustomerPurchaseHistorySum(ByVal customeruuid As String, ByVal itemuuid As String) As Double
        getCustomerPurchaseHistorySum = 0
        If Not customeruuid = "" Then
            Dim retStr1 As String = ""
            retStr1 = "select coalesce(sum(itemqty), 0) from pos p left join posdetail pd on pd.posuuid = p.posuuid where pd.itemuuid = @itemuuid and p.customeruuid = @customeruuid and (p.void != 1 or p.void is null);"
            Dim myTbl As New DataTable
            Dim myadp As SqlDataAdapter = modGlobals.getAdp(retStr1)
            myadp.SelectCommand.Parameters.Clear()
            myadp.SelectCommand.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            myadp.SelectCommand.Parameters.AddWithValue("@customeruuid", customeruuid)
            myadp.Fill(myTbl)
            ' Aggregate queries return one row, so the first cell of that row holds the sum.
            If myTbl.Rows.Count > 0 Then getCustomerPurchaseHistorySum = myTbl(0)(0)
        End If
    End Function

End Class
