Imports System.Data.SqlClient

Partial Public Class clsPOS

    ''' <summary>
    ''' Settles the sale on the screen with the payment chosen on the payment form (cash when none
    ''' is chosen). A receipt already saved is updated; otherwise a new one is saved, as a dummy
    ''' receipt when dummy is set and under alipayposuuid when the e-wallet step made that id first.
    ''' Returns the receipt's posuuid, or the string "False" when a check stops the sale.
    ''' </summary>
    Public Function pos_btnCashClick(ByRef POSds As DataSet, Optional ByVal dummy As Boolean = False, Optional ByVal disableAllPrintJob As Boolean = False, Optional ByVal suppressMsgBox As Boolean = False, Optional ByVal splitPay As Boolean = False, Optional ByVal alipayposuuid As String = "") As String
        Dim POStbl As DataTable = POSds.Tables("POStbl")

        If modGlobals.expired Then
            MsgBox("Your online account may be expired")
            Return "False"
        End If
        If checkCompulsoryField_tbl(POStbl, suppressMsgBox) = 1 And Not suppressMsgBox Then
            Return "False"
        End If
        If POStbl.Rows.Count <= 0 Then
            Dim tbox As New frmTopMsgBox
            tbox.showMsg("No Item Selected")
            Return "False"
        End If
        If WELSALIXAdmin3x.varMustEnterTableNo = "True" AndAlso frmPOS25x.rcpPayment.tableNo = 0 Then
            Dim tbox As New frmTopMsgBox
            tbox.showMsg("Please enter table number")
            Return "False"
        End If
        If WELSALIXAdmin3x.varUseHeaderCustom And frmPOS25x.cboReceiptHeader.SelectedValue = "" Then
            Dim getHId As String = WELSALIX3x.getCurrentHeader
            If getHId = "" Then
                frmPosHeader.ShowDialog()
            Else
                frmPOS25x.cboReceiptHeader.SelectedValue = getHId
            End If
        End If

        Dim paxStr As String = ""
        For Each rtbl As DataRow In POStbl.Rows
            paxStr &= If(paxStr = "", "", ",") & "'" & rtbl("itemuuid") & "'"
        Next

        Dim posuuid As String = frmPOS25x.posReceipt.posuuid
        Dim tendered As String = frmPOS25x.posReceipt.tendered.ToString("0.00")
        Dim change As Double = frmPOS25x.posReceipt.change
        Dim tourismTaxType As String = ""
        Dim tourismTaxAmount As Double = 0
        Dim fnlstr As String()
        ReDim fnlstr(POStbl.Rows.Count - 1)
        Dim ItemArrStr As ixlavel.item_tag()
        ReDim ItemArrStr(POStbl.Rows.Count - 1)
        For itmIdx As Integer = 0 To POStbl.Rows.Count - 1
            ItemArrStr(itmIdx) = POStbl.Rows(itmIdx)("item_tag")
            If frmPOS25x.rcpPayment.tourismTax AndAlso ItemArrStr(itmIdx).tourism_tax_enabled And ItemArrStr(itmIdx).tourism_tax_amount > 0 Then
                tourismTaxType = ItemArrStr(itmIdx).tourism_tax_type
                tourismTaxAmount = ItemArrStr(itmIdx).tourism_tax_amount
            End If
        Next

        Dim nrecptPayments As clsReceipt3x.recptPayment = insertpaymenttype()
        pos_cls.formatText()
        Dim totQty As Decimal = createItemArr(fnlstr, POSds)

        Dim cust As String = ""
        If Not getPOSfrm.leContacts.EditValue = "" AndAlso getPOSfrm.leContacts.Text <> "" Then
            cust = contact_dll.selectContactbyname_returnuuid(getPOSfrm.leContacts.Text)
            If cust <> "" AndAlso runningReceipt3x.limitExceeded(cust, totQty, frmPOS25x.posReceipt.tendered) Then
                Dim msb As New frmTopMsgBox
                msb.showMsg("The credit limit exceeded, please increase credits or make payment.")
                Return "False"
            End If
        End If

        ' A positive value is a reload amount and -1 a credit refund; both need a customer.
        Dim refundRedeemPoint As Double = 0
        Dim balUpdateDetail As String = pos_cls.checkItemReloadHaveValue(POStbl, paxStr)
        If (Val(balUpdateDetail) > 0 Or Val(balUpdateDetail) = -1) And cust = "" Then
            Dim msb As New frmTopMsgBox
            msb.showMsg("Please select a customer to reload credit")
            Return "False"
        ElseIf Val(balUpdateDetail) = -1 Then
            Dim creditBalance As Double = Val(contact_dll.getMemberCreditBalance(cust))
            refundRedeemPoint = frmPOS25x.posReceipt.roundUp * -1
            If creditBalance <= 0 Or creditBalance < refundRedeemPoint Or refundRedeemPoint <= 0 Then
                Dim msb As New frmTopMsgBox
                msb.showMsg("Customer do not have enough credit / Transaction is 0")
                Return "False"
            End If
        End If

        Dim dtmPickupDT, dtmWarrantyDT, dtmServiceDT, dtmServiceDoneDate As New DateTime
        DateTime.TryParse(getPOSfrm.txtPickupDate.Value.ToString, dtmPickupDT)
        DateTime.TryParse(getPOSfrm.txtWarrantyDt.Value.ToString, dtmWarrantyDT)
        DateTime.TryParse(getPOSfrm.txtServiceDt.Value.ToString, dtmServiceDT)
        If getPOSfrm.chkServiceDone.Checked = True Then
            dtmServiceDoneDate = getPOSfrm.dtpServiceDoneDate.Value
        End If
        Dim headerSelected As String = ""
        If WELSALIXAdmin3x.varUseHeaderCustom Then
            headerSelected = getPOSfrm.cboReceiptHeader.SelectedValue
        End If

        Dim bankChargesValue As Double = 0
        For Each row As DataRow In ccBankCharges.Rows
            bankChargesValue = bankChargesValue + row("ccbankchargesvalue")
        Next
        Dim offlineVoucherDetail As Double = calcOfflineVoucher(cvoucheroffline, frmPOS25x.posReceipt.grandTotal)
        Dim thirdPartyVoucherDetail As Double = calc3rdPartyVoucher(thirdPartyVoucher, frmPOS25x.posReceipt.grandTotal)
        Dim autoPettyCashOut As New Stack(Of String)
        Dim updating As Boolean = posuuid <> ""
        Dim creditUsed As Boolean = nrecptPayments.payment_type = "9" Or POStbl.Select("itemuuid = '" & Replace(dic_prepaid_item, "'", "''") & "'").Length > 0

        If getPOSfrm.btnPosStatus.Tag Is Nothing OrElse getPOSfrm.btnPosStatus.Tag = "" OrElse getPOSfrm.btnPosStatus.Tag = "None" OrElse getPOSfrm.btnPosStatus.Tag = "Pending" Then
            getPOSfrm.btnPosStatus.Tag = If(WELSALIXAdmin3x.varAutoPosStatusCash <> "", WELSALIXAdmin3x.varAutoPosStatusCash, "None")
        End If

        Try
            If posuuid <> "" Then
                ' The earlier version's prepaid credit and points are settled before the receipt is
                ' saved again with its payment.
                runningReceipt3x.deductVoidedReceiptPrepaidCredit(posuuid)
                runningReceipt3x.deductVoidedReceiptRedeemPoint(posuuid, "Recalculate along with an updated receipt")
                runningReceipt3x.updateReceipt(getPOSfrm.txtReceiptNo.Text, POSds, posuuid, fnlstr, ItemArrStr, tendered, "", "",
                                          frmPOS25x.posReceipt.extraDisc, cust, nrecptPayments, 0, WELSALIX3x.getAdminIDFromAdminUsercode(getPOSfrm.cboServiceBy.Text),
                                          frmPOS25x.rcpPayment.tableNo, frmPOS25x.rcpPayment.taxAmt, dtmPickupDT, dtmWarrantyDT, dtmServiceDT, frmPOS25x.posReceipt.srvcPct,
                                          Val(getPOSfrm.txtPax.Text), getPOSfrm.btnPosStatus.Tag.ToString, True, Nothing, Nothing, dtmServiceDoneDate, Nothing,
                                          getPOSfrm.dtpAlert1.Value, getPOSfrm.dtpAlert2.Value, getPOSfrm.dtpAlert3.Value, headerSelected, frmPOS25x.posReceipt.transRemark,
                                          offlineVoucherDetail, bankChargesValue, thirdPartyVoucherDetail, autoPettyCashOut, frmPOS25x.rcpPayment.tourismTax, tourismTaxType,
                                          tourismTaxAmount, Val(frmPOS25x.tsLblTourismTax.Text), otherExtraCharges, Val(frmPOS25x.btnPager.Text), 0)
            Else
                frmPOS25x.posReceipt.receiptno = WELSALIXAdmin3x.varPrefix & runningReceipt3x.getReceiptNo
                posuuid = runningReceipt3x.saveReceipt(frmPOS25x.posReceipt.receiptno, POSds, ItemArrStr, tendered, "", "",
                                                      frmPOS25x.posReceipt.extraDisc, cust, nrecptPayments, 0, WELSALIX3x.getAdminIDFromAdminUsercode(getPOSfrm.cboServiceBy.Text),
                                                      frmPOS25x.rcpPayment.tableNo, frmPOS25x.rcpPayment.taxAmt, dtmPickupDT, dtmWarrantyDT, dtmServiceDT, frmPOS25x.posReceipt.srvcPct,
                                                      Val(getPOSfrm.txtPax.Text), getPOSfrm.btnPosStatus.Tag.ToString, dummy,
                                                      getPOSfrm.dtpAlert1.Value, getPOSfrm.dtpAlert2.Value, getPOSfrm.dtpAlert3.Value, headerSelected, frmPOS25x.posReceipt.transRemark,
                                                      offlineVoucherDetail, bankChargesValue, thirdPartyVoucherDetail, autoPettyCashOut, frmPOS25x.rcpPayment.tourismTax, tourismTaxType,
                                                      tourismTaxAmount, Val(frmPOS25x.tsLblTourismTax.Text), otherExtraCharges, alipayposuuid, Val(frmPOS25x.btnPager.Text), 0)
                ' The new receipt keeps its number and the running number moves on to the next one.
                runningReceipt3x.updateTransNoThread(posuuid, frmPOS25x.posReceipt.receiptno, dummy)
            End If
        Catch ex As Exception
            WelsalixOnline.clsTopMostMessageBox.Show("", "Unable to save receipt: " & ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return "False"
        End Try
        frmPOS25x.posReceipt.posuuid = posuuid
        getPOSfrm.justCreateOrder = False

        ' Dummy receipts stay out of the customer's credit, points and petty cash.
        If Not dummy Then
            If Val(balUpdateDetail) > 0 And Not cust = "" Then
                Try
                    pos_cls.reloadCredit(cust, balUpdateDetail)
                    pos_cls.recordReloadCreditTrans(cust, POStbl, posuuid)
                Catch ex As Exception
                End Try
            ElseIf Val(balUpdateDetail) = -1 And Not cust = "" And refundRedeemPoint > 0 Then
                Dim cntObj As New clsContact3x
                cntObj.updateCreditBalance(refundRedeemPoint * -1, cust, "Deduct", "Refund Credit - " & frmPOS25x.posReceipt.receiptno)
            End If
            If Not cust = "" Then
                ' An updated receipt's earlier deduction is reversed first, so only this version counts.
                If updating And creditUsed Then pos_cls.reverseDeductCustomerCreditBalance(posuuid, cust)
                If creditUsed Then pos_cls.deductCustomerCreditBalance(posuuid, cust, POStbl)
                If updating Then pos_cls.reverseDeductCustomerRedeemBalance(posuuid, cust)
                pos_cls.deductCustomerRedeemBalance(cust, posuuid, POStbl)
                pos_cls.recordAffiliateTrans(cust, posuuid, POStbl, paxStr)
            End If

            ' The cash kept is what this payment settled, not the note handed over.
            If Val(tendered) <> 0 AndAlso (nrecptPayments.payment_type = "1" Or nrecptPayments.payment_type = "14" Or nrecptPayments.payment_type = "17" Or
                (nrecptPayments.payment_type = "18" AndAlso dic_payment_type_other_pettycash.ContainsKey(nrecptPayments.payment_type_name) AndAlso dic_payment_type_other_pettycash(nrecptPayments.payment_type_name) = 1)) Then
                insertpettycash(Me.getLastPaymentAmount(posuuid), posuuid, frmPOS25x.posReceipt.receiptno, cust, True)
            End If
            autoPettyCashOutLoop(autoPettyCashOut)
        End If

        If cvoucheroffline.Rows.Count > 0 Then saveOfflineVoucher(posuuid, cvoucheroffline)
        If thirdPartyVoucher.Rows.Count > 0 Then save3rdPartyVoucher(posuuid, thirdPartyVoucher)
        If frmPOS25x.chkInstallment.Checked Or (WELSALIXAdmin3x.varManualClearTable = True And frmPOS25x.rcpPayment.tableNo > 0) Or
            selectedLocation <> "" Or selectedTimeSlot <> "" Or WELSALIXAdmin3x.varHeaderPrepaidCredit Then
            pos_cls.saveInstallmentAndTableOccupied(posuuid, frmPOS25x.chkInstallment.Checked, frmPOS25x.nuInstallRemindFre.Value, , contact_dll.getMemberCreditBalance(cust))
        End If
        saveAttach(posuuid, getPOSfrm.txtTag, getPOSfrm.dgwAttach)
        If Not getPOSfrm.txtJobSheet.Tag = "" Then
            Dim optoJobSheetObj As New clsOptoJobSheet
            optoJobSheetObj.updateJobSheetReceiptNo(getPOSfrm.txtJobSheet.Tag, posuuid)
        End If
        If frmPOS25x.tPet.PageVisible AndAlso Not getPOSfrm.txtPet.Tag = "" Then
            savePetDoc(posuuid, getPOSfrm.txtPet.Tag, getPOSfrm.leContacts.EditValue, getPOSfrm.dtpPetNextServDate.Value, getPOSfrm.txtPetRemark.Text)
        End If
        frmdocPIM3x.savePIM(posuuid)

        If WELSALIXAdmin3x.varCashDrawer = True And WELSALIXAdmin3x.varAutoOpenCashDrawer And Not disableAllPrintJob Then
            If Not WELSALIXAdmin3x.varOpenDrawerOnlyCash OrElse nrecptPayments.payment_type = "1" Then
                cashDrawer3x_cls.open_cash_drawer()
            End If
        End If

        If WELSALIXAdmin3x.varPrintCash And Not disableAllPrintJob Then
            Dim countr As Integer = If(WELSALIXAdmin3x.varReceiptA4, WELSALIXAdmin3x.varReceiptCopyA4, WELSALIXAdmin3x.varReceiptCopy)
            Try
                Me.print_posuuid(posuuid, dummy, countr, False, WELSALIXAdmin3x.varPrintItemSeparately = "True", "cash", splitPay, nrecptPayments.payment_type_name)
            Catch ex As Exception
                alert_dll.insertAlert("", "", "", "Unable to print receipt, please check printer driver.", ixlavel.clsAlert3x.alertType.PrinterError, WELSALIX3x.currentAdminUUID, "", 1, False)
            End Try
        End If
        If Not dummy AndAlso (WELSALIXAdmin3x.varPrintReceiptType = "SMS" Or WELSALIXAdmin3x.varPrintReceiptType = "Both") AndAlso ismscls IsNot Nothing Then
            ismscls.sendReceiptBySMS(posuuid, cust, WELSALIXAdmin3x.variSMSUserAgreement, "")
        End If

        sendToDisplay1("Change " & WELSALIXAdmin3x.varCurrency & " " & change.ToString("0.00"), "   ")
        resettxtfield(WELSALIXAdmin3x.varShowTransForm)
        updatePettyCashDisplay()
        frmPOS25x.posReceipt.posuuid = posuuid
        getPOSfrm.lastPOSuuid = posuuid

        If Not dummy AndAlso SN3x.getModule("accounting") = 1 Then
            Dim bookingObj As New BookKeeping(db_conn, WELSALIX3x)
            bookingObj.bookKeeping_newPOSReceipt(posuuid)
        End If
        Return posuuid
    End Function

    ''' <summary>
    ''' Starts the next sale: the customer displays show the idle lines, the payment tables and the
    ''' screen are emptied. skipClearTable keeps the table, its customer name and event.
    ''' </summary>
    Public Sub pos_btnClearClick(Optional ByVal showTransform As Boolean = False, Optional ByVal skipClearTable As Boolean = False)
        If showTransform = False Then
            sendToDisplay1(WELSALIXAdmin3x.varDisplayLine1, WELSALIXAdmin3x.varDisplayLine2)
        End If
        If getPOSfrm.SerialPortDisplay2.IsOpen Then
            clearStandDisplay2(getPOSfrm.SerialPortDisplay2)
            getPOSfrm.SerialPortDisplay2.Write(CType(stringStandDisplay2(WELSALIXAdmin3x.varDisplayLine1), String))
            getPOSfrm.SerialPortDisplay2.Write(CType(stringStandDisplay2(WELSALIXAdmin3x.varDisplayLine2), String))
        End If

        cvoucheroffline.Rows.Clear()
        thirdPartyVoucher.Rows.Clear()
        ccBankCharges.Rows.Clear()
        otherExtraCharges = 0
        clear(showTransform)
        ' The cleared receipt's figures show on the screen (balance, tendered and change at 0.00).
        frmPOS25x.refreshDisplay()
        getPOSfrm.txtReceiptNo.Text = WELSALIXAdmin3x.varPrefix & runningReceiptNo
        If skipClearTable = False Then
            frmPOS25x.rcpPayment.tableNo = 0
            frmPOS25x.tsLblTable.Text = ""
            frmLayout3x.customerName = ""
            frmLayout3x.eventbody = ""
            frmLayout3x.eventuuid = ""
        End If
        updateReceipt = 0

        getPOSfrm.btnUpdateAttach.Visible = False
        frmTransInfo3x.btnUpdateReceipt.Enabled = False
        checkPettyCashOverLimitBlockTransaction()

        ' The shipping label and the receipt QR code are taken off the second display.
        For Each ctrlName As String In {"lblInfo", "picQR"}
            Dim found As Control() = frm2ndDisplay3x.picScfreenImg.Controls.Find(ctrlName, True)
            If found.Count > 0 Then frm2ndDisplay3x.picScfreenImg.Controls.Remove(found(0))
        Next
        frm2ndDisplay3x.picScfreenImg.SendToBack()

        getPOSfrm.dtpAlert1.Value = "1900-01-01 00:00:00"
        getPOSfrm.dtpAlert2.Value = "1900-01-01 00:00:00"
        getPOSfrm.dtpAlert3.Value = "1900-01-01 00:00:00"
        getPOSfrm.dtpNewReceiptDate.CustomFormat = "dd MMM yyyy hh:mm:ss tt "
        getPOSfrm.dtpNewReceiptDate.Value = Date.Now

        frmdocPIM3x.clearPIMSavedValues()
        frmPOS25x.rcpPayment.bankAmt = "0"
        frmPOS25x.rcpPayment.bankValue = "0"
        frmPOS25x.rcpPayment.otherValue = "0"
        selectedLocation = ""
        selectedTimeSlot = ""
        frmPOS25x.btnOrderKioskSearchContact.Text = "Scan Member Card"
        frmPOS25x.btnOrderKioskInfo.Text = ""
        If WELSALIXAdmin3x.varWELSALIXModule = ixlavel.clsAdmin3x.welsalixModule.Kiosk Then
            frmPOS25x.btnHome.PerformClick()
        End If

        ' A bound row instead of a value reads as "System.Data.DataRowView", which is no template.
        Dim strTemplateName As String = If(frmPOS25x.cboTemplate.SelectedValue, "").ToString
        If strTemplateName <> "System.Data.DataRowView" And strTemplateName <> "" Then
            frmPosTemplate.loadTemplateToPos(frmPOS25x.cboTemplate.SelectedValue)
        End If

        getPOSfrm.txtPet.Text = ""
        getPOSfrm.txtPet.Tag = ""
        getPOSfrm.txtPetJobSheet.Text = ""
        getPOSfrm.txtPetJobSheet.Tag = ""
        If WELSALIXAdmin3x.varAbleShareTable = True Then
            Dim layout As New clsLayout3x(generalLayoutFile)
            layout.scrappedUnoccupiedLayouts()
        End If
        frmPOS25x.rcpPayment.tourismTax = WELSALIXAdmin3x.varTourismTaxEnabled = True And WELSALIXAdmin3x.varTourismTaxAmount > 0
        frmPOS25x.tsLblTourismTax.Text = 0
        frmPOS25x.ToolTip1.SetToolTip(frmPOS25x.cboServiceBy, "Opened By")
        frmPOS25x.Timer_time.Start()
    End Sub

    Public Sub clear(Optional ByVal showTransform As Boolean = False)
        With getPOSfrm.btnPosStatus
            .Tag = "None"
            .Text = "Status"
            .Image = Nothing
        End With
        frmPOS25x.posReceipt.posuuid = ""
        clearAllText(showTransform)
    End Sub

    ''' <summary>
    ''' Empties the sale tables and the receipt fields, and puts back the tax and service rates of
    ''' the current settings. Always returns True.
    ''' </summary>
    Public Function clearAllText(Optional ByVal showTransform As Boolean = False)
        frmPOS25x.POStblOption.Rows.Clear()
        frmPOS25x.POStblSet.Rows.Clear()
        frmPOS25x.POStbl.Rows.Clear()
        If WELSALIXAdmin3x.varDualScreen = True And showTransform = False Then
            Try
                frm2ndDisplay3x.dtOption.Rows.Clear()
                frm2ndDisplay3x.dtSet.Rows.Clear()
                frm2ndDisplay3x.dtItem.Rows.Clear()
            Catch ex As Exception
            End Try
            frm2ndDisplay3x.refresh2nddisplay()
        End If

        With frmPOS25x.posReceipt
            .tendered = 0
            .paidHist = 0
            .balance = 0
            .pax_store_as_customerid = 0
            .change = 0
            .grandTotal = 0
            .extraDisc = 0
            .beforeTax = 0
            .tax = 0
            .srvcValue = 0
            .roundUp = 0
            .transRemark = ""
            .srvcPct = srvc_string(dic_overall_srvc_enabled, dic_overall_srvc_txt, WELSALIXAdmin3x.varSrvcEnabled, WELSALIXAdmin3x.varSrvcOnline, WELSALIXAdmin3x.varSrvcAmount, WELSALIXAdmin3x.varSrvcType)
        End With
        frmPOS25x.rcpPayment.taxAmt = tax_string(dic_overall_tax_enabled, dic_overall_Tax_type, WELSALIX3x.getOverallTax_txt(), WELSALIXAdmin3x.varTaxEnabled, WELSALIXAdmin3x.varTaxOnline, WELSALIXAdmin3x.varTaxAmount, WELSALIXAdmin3x.varTaxType)

        getPOSfrm.leContacts.EditValue = ""
        getPOSfrm.txtPax.Text = ""
        getPOSfrm.txtTag.Text = ""
        getPOSfrm.txtAppt.Text = ""
        getPOSfrm.txtAppt.Tag = ""
        getPOSfrm.txtJobSheet.Text = ""
        getPOSfrm.txtJobSheet.Tag = ""
        getPOSfrm.cboServiceBy.Text = WELSALIX3x.currentUsername
        clearVehicleInfo()
        layoutAttach(getPOSfrm.txtTag, getPOSfrm.dgwAttach)

        getPOSfrm.txtPickupDate.Value = "1900-01-01 00:00:00"
        getPOSfrm.txtWarrantyDt.Value = "1900-01-01 00:00:00"
        getPOSfrm.txtServiceDt.Value = "1900-01-01 00:00:00"
        getPOSfrm.frmPaymentSelectedPaymentType = ""
        getPOSfrm.chkInstallment.Checked = False
        getPOSfrm.nuInstallRemindFre.Value = 1
        getPOSfrm.dtpNewReceiptDate.Enabled = False
        Return True
    End Function

    Private Function cleartxtmfg()
        getPOSfrm.txtMfgCode2.Text = ""
        calcAll()
        If getPOSfrm.selCtrl = frmPOS25x.selCtrl_enum.txtMfgCode2 Then
            getPOSfrm.txtMfgCode2.Focus()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Options chosen on a sale's lines (docuuid is the line's posdetailuuid), read from the dummy
    ''' tables for a dummy receipt. posuuid may also be a single line's uuid. The option name and
    ''' price fall back to the item group's when the line kept none.
    ''' </summary>
    Public Function cache_doc_option(ByVal posuuid As String, ByVal dummy As Boolean) As DataTable
        Dim sfx As String = If(dummy, "_dummy", "")
        Dim sql As String = "select o.doc_op_uuid, o.docuuid, o.itemgroupuuid, o.itemgroupuuid as options_uuid, " &
            "coalesce(o.option_name, g.groupname, '') as option_name, coalesce(o.option_name, g.groupname, '') as options, " &
            "coalesce(o.option_price, g.price, 0) as option_price, coalesce(o.option_price, g.price, 0) as price " &
            "from doc_option" & sfx & " o left join item_group g on g.itemgroupuuid = o.itemgroupuuid " &
            "where (o.docuuid in (select posdetailuuid from posdetail" & sfx & " where posuuid = @posuuid) or o.docuuid = @posuuid) " &
            "and (o.offline is null or o.offline <> 3) order by o.doc_op_id"
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim dt As New DataTable
        adp.Fill(dt)
        Return dt
    End Function

    ''' <summary>
    ''' Staff credited with a sale's lines (posdtluuid), with their user codes; posuuid may also be
    ''' a single line's uuid.
    ''' </summary>
    Public Function cache_doc_service_by(ByVal posuuid As String, ByVal dummy As Boolean) As DataTable
        Dim sfx As String = If(dummy, "_dummy", "")
        Dim sql As String = "select s.docsrvcbyuuid, s.posdtluuid, s.adminuuid, coalesce(a.usercode, '') as usercode, coalesce(s.commission, 0) as commission " &
            "from doc_service_by" & sfx & " s left join admin a on a.adminuuid = s.adminuuid " &
            "where (s.posdtluuid in (select posdetailuuid from posdetail" & sfx & " where posuuid = @posuuid) or s.posdtluuid = @posuuid) " &
            "and (s.offline is null or s.offline <> 3) order by s.doc_service_by_id"
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim dt As New DataTable
        adp.Fill(dt)
        Return dt
    End Function

    ''' <summary>
    ''' Shows two lines on the customer pole display when its port is open. A 7-segment display
    ''' shows only the amount at the end of the first line.
    ''' </summary>
    Public Sub sendToDisplay1(ByVal line1 As String, ByVal line2 As String)
        Dim port As IO.Ports.SerialPort = getPOSfrm.serialPortDisplay
        If port Is Nothing OrElse Not port.IsOpen Then Exit Sub
        Try
            clearStandDisplay(port)
            If WELSALIXAdmin3x.var7SegLEDDisplay = True Then
                Dim amount As String = Val(line1.Substring(line1.LastIndexOf(" ") + 1)).ToString("0.00")
                ' ESC Q A <amount> CR puts the amount on a 7-segment display.
                port.Write(ChrW(&H1B) & "QA" & amount & ChrW(&HD))
            Else
                port.Write(CType(stringStandDisplay(line1), String))
                port.Write(CType(stringStandDisplay(line2), String))
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' For an item that must be checked against stock (physicalcheck 1): False with "Out of Stock"
    ''' when the quantity in the sale, with qty replacing oriQty, is more than on hand.
    ''' </summary>
    Public Function physicalcheckstock(ByVal itemuuid As String, ByVal physicalcheck As Integer, ByVal itemArr() As String, ByVal tempitemArr() As String, ByVal k As Integer, ByVal qty As Double, ByVal oriQty As Double) As Boolean
        If physicalcheck <> 1 Then Return True
        Dim inSale As Double = countSameItemQty_tbl(itemuuid, frmPOS25x.POStbl, 0)
        Dim onhand As Double = inventory3x_cls.getOnHand(itemuuid)
        If onhand <= 0 Or inSale - oriQty + qty > onhand Then
            MsgBox("Out of Stock")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills the item search box with the items sold at this branch; the search text joins the code
    ''' with the description, price and on-hand count the settings ask for.
    ''' </summary>
    Public Sub populateItemCombo(ByVal categoryuuid As String, ByRef glueItemName_suggest As DevExpress.XtraEditors.GridLookUpEdit, ByRef gvItemName_suggest As DevExpress.XtraGrid.Views.Grid.GridView)
        Dim sqlOnHand As String = ""
        Dim sqlOnHandJoin As String = ""
        Dim search_string As String = "'{' + i.itemcode + '}'"
        If WELSALIXAdmin3x.varIncItemDescSearch Then search_string &= " + '{' + max(i.itemdesc) + '}' "
        If WELSALIXAdmin3x.varIncItemPriceSearch Then search_string &= " + '{' + convert(nvarchar(50), max(itemprice.price)) + '}' "
        If WELSALIXAdmin3x.varIncItemOnHandSearch Then
            sqlOnHand = " , coalesce(max(ioc.onhand), 0) as onhand "
            sqlOnHandJoin = " Left Join inventoryitem_onhand_cache ioc On ioc.itemuuid = i.itemuuid and ioc.locuuid = @locuuid "
            search_string &= " + '{' + convert(nvarchar(50), coalesce(max(ioc.onhand), 0)) + '}' "
        End If
        Dim sql As String = "Select i.itemuuid, " & search_string & " as search_string, i.itemcode as itemcode, max(i.itemdesc) as itemdesc, max(itemprice.price) as price " & sqlOnHand &
            "From inventoryitem i Left Join itemprice On i.itemuuid = itemprice.itemuuid " & sqlOnHandJoin &
            "Where i.companyid = @companyid And (itemprice.locuuid = @locuuid or itemprice.allbranch=1) and (itemprice.offline <> 3 or itemprice.offline is null) " &
            "and (min_qty = -1 or min_qty = 0 or min_qty is null) and (i.status <> 'Inactive' or i.status is null) and i.pos_sequence !='-2' " &
            "and i.itemuuid <> @prepaid_item and i.itemuuid <> @redemption_item" & If(categoryuuid <> "", " and i.categoryuuid = @categoryuuid", "") &
            " group by i.itemcode,i.itemuuid order by i.itemcode"
        Dim adap As SqlDataAdapter = getAdp(sql)
        adap.SelectCommand.CommandTimeout = 600
        adap.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adap.SelectCommand.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
        adap.SelectCommand.Parameters.AddWithValue("@prepaid_item", If(dic_prepaid_item, ""))
        adap.SelectCommand.Parameters.AddWithValue("@redemption_item", If(dic_redemption_item, ""))
        adap.SelectCommand.Parameters.AddWithValue("@categoryuuid", If(categoryuuid, ""))
        Dim dt As New DataTable
        adap.Fill(dt)

        With glueItemName_suggest.Properties
            .DataSource = dt
            .DisplayMember = "search_string"
            .ValueMember = "itemuuid"
            .PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.Contains
            .ImmediatePopup = True
            .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            .PopulateViewColumns()
            .AcceptEditorTextAsNewValue = True
        End With
        With gvItemName_suggest
            .RefreshData()
            .OptionsView.ShowAutoFilterRow = False
            .Columns("itemuuid").Visible = False
            .Columns("search_string").Visible = False
            .Columns("itemcode").Caption = "Item"
            .Columns("itemdesc").Caption = "Description"
            .Columns("itemdesc").Visible = WELSALIXAdmin3x.varIncItemDescSearch
            .Columns("price").Caption = "Price"
            .Columns("price").Visible = WELSALIXAdmin3x.varIncItemPriceSearch
            If WELSALIXAdmin3x.varIncItemOnHandSearch Then .Columns("onhand").Caption = "On Hand"
        End With
    End Sub

    ''' <summary>
    ''' Lists the company's staff by user code; the current choice is kept.
    ''' </summary>
    Public Sub populateEmployeetoCbo(ByRef populatingEmployee As Boolean, ByRef cboServiceBy As ComboBox)
        populatingEmployee = True
        Dim current As String = cboServiceBy.Text
        Dim dt As New DataTable
        Dim adp As SqlDataAdapter = getAdp("Select adminuuid, usercode from admin where company_id = @companyid and (offline <> '3' or offline is null) order by usercode;")
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp.Fill(dt)
        cboServiceBy.DataSource = dt
        cboServiceBy.ValueMember = "adminuuid"
        cboServiceBy.DisplayMember = "usercode"
        cboServiceBy.Text = If(current <> "", current, WELSALIX3x.currentUsername)
        populatingEmployee = False
    End Sub

    ''' <summary>
    ''' Takes the focused line off the sale with its options and, unless keepSetItems, its set
    ''' items; the totals and displays follow. itemArr is the form's item list and is not used.
    ''' </summary>
    Public Sub pos_btnDelRowClick(ByRef POSds As DataSet, ByVal itemArr() As String, Optional ByVal suppressMsgBox As Boolean = False, Optional ByVal keepSetItems As Boolean = False)
        Dim rowHandle As Integer = frmPOS25x.gvPOS.FocusedRowHandle
        Dim dr As DataRow = frmPOS25x.gvPOS.GetDataRow(rowHandle)
        If dr Is Nothing Then
            If Not suppressMsgBox Then
                Dim tbox As New frmTopMsgBox
                tbox.showMsg("No Item Selected")
            End If
            Exit Sub
        End If
        Dim dtluuid As String = dr("posdetailuuid").ToString
        If dtluuid <> "" Then
            For Each opt As DataRow In POSds.Tables("POStblOption").Select("docuuid = '" & Replace(dtluuid, "'", "''") & "'")
                POSds.Tables("POStblOption").Rows.Remove(opt)
            Next
            If Not keepSetItems Then
                For Each setRow As DataRow In POSds.Tables("POStblSet").Select("parent_dtluuid = '" & Replace(dtluuid, "'", "''") & "'")
                    POSds.Tables("POStblSet").Rows.Remove(setRow)
                Next
            End If
        End If
        Dim idx As Integer = POSds.Tables("POStbl").Rows.IndexOf(dr)
        POSds.Tables("POStbl").Rows.Remove(dr)
        If WELSALIXAdmin3x.varDualScreen Then
            Try
                frm2ndDisplay3x.dtItem.Rows.RemoveAt(idx)
            Catch ex As Exception
            End Try
        End If
        calcAll()
        resettxtfield(False)
        sendToDisplay1("Total " & WELSALIXAdmin3x.varCurrency & " " & (Val(getPOSfrm.tsLblTtl.Text).ToString("0.00")), "   ")
    End Sub

    ''' <summary>
    ''' Adds the typed attachment text to the receipt's attachment list; it is saved with the sale.
    ''' </summary>
    Public Sub pos_btnAttachClick(ByRef dgwAttach As DataGridView)
        Dim attachText As String = getPOSfrm.txtAttachments.Text.Trim
        If attachText = "" Then Exit Sub
        If dgwAttach.Columns.Count = 0 Then layoutAttach(getPOSfrm.txtTag, dgwAttach)
        Dim row() As String = {"", attachText, "OTHER", "1"}
        dgwAttach.Rows.Add(row)
        getPOSfrm.txtAttachments.Text = ""
        If frmPOS25x.posReceipt.posuuid <> "" Then getPOSfrm.btnUpdateAttach.Visible = True
    End Sub

    ''' <summary>
    ''' Removes the selected attachment: an unsaved one leaves the list, a saved one is marked
    ''' offline 3 (hidden) so saveAttach removes it.
    ''' </summary>
    Public Sub pos_btnDetachClick(ByRef dgwAttach As DataGridView)
        If dgwAttach.CurrentRow Is Nothing OrElse dgwAttach.CurrentRow.IsNewRow Then Exit Sub
        Dim r As DataGridViewRow = dgwAttach.CurrentRow
        If r.Cells("attachuuid").Value.ToString = "" Then
            dgwAttach.Rows.Remove(r)
        Else
            r.Cells("offline").Value = "3"
            dgwAttach.CurrentCell = Nothing
            r.Visible = False
            getPOSfrm.btnUpdateAttach.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Lets the cashier pick the receipt status in the status dialog and shows it.
    ''' </summary>
    Public Sub pos_btnPosStatusClick()
        If getPOSfrm.btnPosStatus.Tag Is Nothing OrElse getPOSfrm.btnPosStatus.Tag.ToString = "" Then
            getPOSfrm.btnPosStatus.Tag = "None"
        End If
        Try
            frmPOPStatus.r_status = [Enum].Parse(GetType(ReceiptStatus), getPOSfrm.btnPosStatus.Tag.ToString)
        Catch ex As Exception
        End Try
        frmPOPStatus.ShowDialog()
        setPOPStatusDisplay([Enum].GetName(GetType(ReceiptStatus), frmPOPStatus.r_status))
    End Sub

    ''' <summary>
    ''' Prints the sale's items to the kitchen printers; the tables are passed on for a moved order.
    ''' </summary>
    Public Sub pos_btnPrintItemClick(Optional ByVal previousTable As Integer = 0, Optional ByVal newTable As Integer = 0, Optional ByVal splitPay As Boolean = False)
        Dim posuuid As String = frmPOS25x.posReceipt.posuuid
        printItem(posuuid, getPOSfrm.txtReceiptNo, previousTable, newTable, splitPay)
    End Sub

    ''' <summary>
    ''' After an edited receipt is saved: its lines' on-hand counts are written afresh to the
    ''' on-hand cache (cleared first, so the count is read from stock) and today's receipt count
    ''' is read again.
    ''' </summary>
    Private Sub thr_ConsieneSQL(ByVal posuuid As String)
        Try
            Dim dt As New DataTable
            Dim adp As SqlDataAdapter = getAdp("select distinct itemuuid from posdetail where posuuid = @posuuid")
            adp.SelectCommand.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
            adp.Fill(dt)
            For Each r As DataRow In dt.Rows
                inventory3x_cls.OnHandCache_Clear_Item(r("itemuuid").ToString)
                inventory3x_cls.OnHandCache_insert_Item(r("itemuuid").ToString, inventory3x_cls.getOnHand(r("itemuuid").ToString))
            Next
            getTotalReceiptsToday()
        Catch ex As Exception
        End Try
    End Sub

End Class
