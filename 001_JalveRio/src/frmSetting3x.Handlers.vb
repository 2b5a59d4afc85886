' Change handlers of the settings pages that frmSetting3x builds in code: each keeps its control's value in
' the WELSALIXAdmin3x setting the page loaded the control from.
Partial Public Class frmSetting3x

    ''' <summary>
    ''' Shows the page of the setting chosen in SettingList ("Parent_Child", as
    ''' SettingList_MouseClick builds it). A setting with no page of its own shows the form's tabs.
    ''' </summary>
    Private Sub selectPage(ByVal setting As String)
        Select Case setting
            Case "General", "System" : System_general()
            Case "System_Company Info" : System_company()
            Case "System_Data Migration" : data_migration()
            Case "System_Modules" : system_modules()
            Case "System_POS Terminal" : System_Terminal()
            Case "Contact", "Contact_Membership" : contact()
            Case "Contact_SMS" : ismsSetup()
            Case "Contact_Email SMTP" : SMTPSetup()
            Case "Attendance_Attendance Setting", "Attendance_Attendance Clock" : attendance_station()
            Case "Attendance_Admin Attendance" : admin_attendance()
            Case "Purchase Order", "Purchase Order_P.O. Number" : poSetting()
            Case "Account_Service Charge" : service_charge()
            Case "Account_Sales" : invoice()
            Case "Account_Fiscal Year" : fiscal_year()
            Case "Inventory", "Inventory_Inventory Setting" : inventory_Inventory()
            Case "Inventory_Item" : Inventory_Item()
            Case "Inventory_Set" : Inventory_Set()
            Case "Cash Sales" : cashsales()
            Case "Payment", "Payment_Payment Setting" : paymentSetting()
            Case "Payment_Payment Voucher" : paymentvoucher()
            Case "Layout_POS Layout" : POSLayout()
            Case "Sync Setting", "Runner_Sync" : SyncLayout()
            Case "Petty Cash" : pettycash()
            Case "JobSheet" : JobSheet()
            Case "POS System", "POS System_Setting" : POSScreen()
            Case "POS System_Receipt Header" : receipt_header()
            Case "POS System_Receipt Contact" : showTabPage(tReceiptContact)
            Case "POS System_Receipt Detail" : receipt_detail()
            Case "Queue", "Queue_Queue Manager" : Queue_Manager()
            Case "Devices_Customer Display (Stand Display)" : customerdisplay()
            Case "Devices_Cash Drawer Trigger" : cashdrawertrigger()
            Case "Devices_2nd Monitor" : secondMonitor()
            Case "Devices_Ipay88 Terminal" : Ipay88_Terminal()
            Case "Kiosk", "Kiosk_Customer Kiosk" : Kiosk_Customer_Kiosk()
            Case "Kiosk_Order Kiosk" : showTabPage(tKiosk)
            Case "XpressWaiter", "XpressWaiter_XpressWaiter App", "XpressWaiter_Order App" : showTabPage(tXWGateway)
            Case "Printing_Printer Ports" : Printing_Printer_Ports()
            Case "Vehicles" : Vehicles()
            Case Else : showTabPage(Nothing)
        End Select
    End Sub

    ' The contact and SMS pages, as the contact list and the SMS forms open them.
    Public Sub contact()
        showTabPage(tContact)
    End Sub

    Public Sub ismsSetup()
        showTabPage(tSMS)
    End Sub

    ' Pages other forms open after focusing their node: each shows what the settings tree shows
    ' for that node.
    Public Sub receipt_setting()
        selectPage("POS System_Setting")
    End Sub

    Public Sub printing_printers()
        selectPage("Printing_Printers")
    End Sub

    Public Sub ShopLayout()
        selectPage("Layout_Shop Layout")
    End Sub

    Public Sub System_Locker()
        selectPage("System_Locker")
    End Sub

    Public Sub recurrence_reminder()
        selectPage("Runner_Reminder")
    End Sub

    Public Sub Queue_Number()
        selectPage("Queue_Queue Number")
    End Sub

    ''' <summary>Puts the form's tab pages back in the right panel, on the given page.</summary>
    Private Sub showTabPage(ByVal page As TabPage)
        container.Panel2.Controls.Clear()
        container.Panel2.Controls.Add(TabControl1)
        tsBtnSaveSetting.Enabled = True
        If page IsNot Nothing Then TabControl1.SelectedTab = page
    End Sub

    Private Sub TextChanged_1(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.defaultPaymentTerminalPort = CType(sender, TextBox).Text
    End Sub

    Private Sub cboAutoSyncAMPM_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varAutoSyncAMPM = CType(sender, ComboBox).Text
    End Sub

    Private Sub cboAutoSyncFreq_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varAutoSyncFrequency = CType(sender, ComboBox).Text
    End Sub

    Private Sub cboDateFormat_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderDateFormat = CType(sender, ComboBox).Text
    End Sub

    Private Sub cboLayout_Selected(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varQmanagerLayout = CType(sender, ComboBox).Text
    End Sub

    Private Sub cboTaxCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varTaxCode = CType(sender, ComboBox).Text
    End Sub

    Private Sub cboTaxType_IndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varTaxType = CType(sender, ComboBox).Text
    End Sub

    Private Sub cboTerminalClientServer_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varTerminalClientServer = CType(sender, ComboBox).Text
    End Sub

    Private Sub cboXWGatewayPort_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varXpressWaiterGatewayPort = CType(sender, ComboBox).Text
    End Sub

    Private Sub cboloc_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDefLocUUID = CType(sender, ComboBox).SelectedValue
    End Sub

    Private Sub chk2ndHideRowCheckedRow_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.var2ndHideRowCheckedRow = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkAllowDeleteSetItems_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varAllowDeleteSetItems = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkAutoSyncAllowDelay_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varAutoSyncAllowDelay = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkCategorizedItem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varCategorizeItem = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkCustomerLocker_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varCustomerLocker = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDiscountInPercent_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDiscountInPercent = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDtlNameWithNick1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDtlNameWithNick = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDtlNameWithNick_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDtlNameWithNick = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDtlNickname_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDtlNickname = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDtlRemark_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDtlRemark = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDtlTaxAmt_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDtlTaxAmt = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDtlTransRemark_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDtlTransRemark = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDtlUnit_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDtlUnit = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDualScreenInternal_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDualScreenInternal = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDualScreenLayoutCentralizeMonitor_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDualScreenLayoutCentralizeMonitor = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDualScreenLayout_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDualScreenLayout = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDualScreenPrepaid_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDualScreenPrepaid = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDualScreenRedeem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDualScreenRedeem = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDualScreenRemoveBorders_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDualScreenRemoveBorders = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDualScreenStock_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDualScreenStock = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDualScreenTranInfo_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDualScreenTranInfo = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDualScreenWordWrap_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDualScreenWordWrap = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkDualScreen_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDualScreen = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkEnableAutoSync_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varAutoSync = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkGlobalPrintReceiptHeader_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varGlobalReceiptHeader = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderAddress_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderAddress = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderCity_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderCity = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderComname_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderCompanyName = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderCountry_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderCountry = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderDeliveryDate_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderDeliveryDate = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderEmail_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderEmail = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderFax_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderFax = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderInsertBy_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderInsertBy = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderLocation_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderLocation = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderOpenedBy_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderOpenedBy = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderPax_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderPax = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderPickupDate_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderPickupDate = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderPostcode_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderPostcode = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderPrepaidCredit_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderPrepaidCredit = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderRedeemPoint_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderRedeemPoint = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderService_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderServiceDate = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderState_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderState = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderStorage_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderStorage = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderTableNo_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderTableNo = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderTel_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderTel = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderTerm_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderTerm = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderTerminalName_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderTerminalName = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderTimeIn_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderTimeIn = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderTimeOut_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderTimeOut = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHeaderWarrantyDate_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderWarrantyDate = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHideSetDetails_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDtlHideSetDetails = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkHistSumPaid_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHistSumPaid = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkInvRemark_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDtlInvRemark = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkMfgCode_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDtlMfgCode = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkOfflineModeAllowContactDuplicate_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varOfflineModeAllowDuplicateContact = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkPettyCashBlockLimitReach_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPettyCashBlockLimitReach = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkPettyCashLimitEnableEmail_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPettyCashLimitEnableEmail = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkPettyCashLimitEnable_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPettyCashLimitEnable = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkPosAttach_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPosAttach = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkPrintCarDtl_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPrintCarDtl = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkPrintCarSumm_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPrintCarSumm = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkPrintJobDtl_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPrintJobDtl = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkPrintJobSumm_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPrintJobSumm = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkPrintPaymentHist_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPrintPaymentHist = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkPrintTaxCode_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPrintTaxCode = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkReceiptRunningNoByTerminal_CheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varReceiptRunningNoByTerminal = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkRunnerEnableUploadReceipts_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varRunnerEnableUploadReceipts = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkScanPopNewItemNotExist_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varScanPopNewItemNotExist = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkShutDownAfterAutoSync_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varShutDownAfterAutoSync = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkShutDownAfterSync_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varShutDownAfterSync = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkSrvcBy1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varSrvcBy = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkSrvcCharge(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varSrvcOnline = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkTaxCharge(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varTaxOnline = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkTinyScreen_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varTinyScreen = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkUseBothImage_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varUseBothImage = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chk_LoadInventoryAuto_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varLoadInvAuto = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chk_autoCheckPhysicalCheck_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varAutoCheckPhysicalCheck = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chk_autoCheckRedeemable_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varAutoCheckRedeemable = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chk_enableItemUnderSalesEmail_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varEnableItemUnderSalesEmail = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chk_enableStockSummaryEmail_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varEnableStockSummaryEmail = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chk_enableVendorReorderStockEmail_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varEnableVendorReorderStockEmail = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chk_loadInventoryAutomatically_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varLoadInvAuto = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkborder_checkedchanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPosBorder = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkdisablesyncbutton_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varSyncBtn = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkenablemobilescan_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varEnableMobileScan = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkindividualItem_tax_value(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varIndividualItemtaxvalue = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkorderprint_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPrintOrder = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkpriceset_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPriceSet = CType(sender, CheckBox).Checked
    End Sub

    Private Sub chkprintqueueslip_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPrintQueueSlip = CType(sender, CheckBox).Checked
    End Sub

    Private Sub nuAutoSyncHour_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varAutoSyncHour = CType(sender, NumericUpDown).Value
    End Sub

    Private Sub nuAutoSyncMin_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varAutoSyncMin = CType(sender, NumericUpDown).Value
    End Sub

    Private Sub nuDualScreenFontSize_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.var2ndScreenFontSize = CType(sender, NumericUpDown).Value
    End Sub

    Private Sub nuDualScreenStockFontSize_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDualScreenStockFontSize = CType(sender, NumericUpDown).Value
    End Sub

    Private Sub nuDualScreenTransInfoClose_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDualScreenTransInfoClose = CType(sender, NumericUpDown).Value
    End Sub

    Private Sub nuRunnerUploadReceiptsOld_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varRunnerUploadReceiptsOld = CType(sender, NumericUpDown).Value
    End Sub

    Private Sub nuScreenImageBottomHeight_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varScreenImageBottomHeight = CType(sender, NumericUpDown).Value
    End Sub

    Private Sub nuScreenImageRigthWidth_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varScreenImageWidth = CType(sender, NumericUpDown).Value
    End Sub

    Private Sub nuTerminalInfoNo_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varTerminalNo = CType(sender, NumericUpDown).Value
    End Sub

    Private Sub nudDualScreenLayoutCentralizeMoniitorSeconds_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDualScreenLayoutCentralizeMonitorSeconds = CType(sender, NumericUpDown).Value
    End Sub

    Private Sub rdoUseBckupSecureHttps_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varUseBckupSecureHttps = CType(sender, RadioButton).Checked
    End Sub

    Private Sub rdoUseNonSecureHttp_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varUseNonSecureHttp = CType(sender, RadioButton).Checked
    End Sub

    Private Sub rdoUseSecureHttps_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varUseSecureHttps = CType(sender, RadioButton).Checked
    End Sub

    Private Sub txtChargeAmt_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varSrvcAmount = CType(sender, TextBox).Text
    End Sub

    Private Sub txtCustomLayout80change(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varReceiptCustomLayout80 = CType(sender, TextBox).Text
    End Sub

    Private Sub txtDDNSChange(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varDDNS = CType(sender, TextBox).Text
    End Sub

    Private Sub txtHeaderStorage_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varHeaderStorageText = CType(sender, TextBox).Text
    End Sub

    Private Sub txtIP_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.defaultPaymentTerminalIP = CType(sender, TextBox).Text
    End Sub

    Private Sub txtJobSheetNPDText_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varJobSheetNPDText = CType(sender, TextBox).Text
    End Sub

    Private Sub txtPettyCashLimit_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varPettyCashLimit = CType(sender, TextBox).Text
    End Sub

    Private Sub txtSrvcByText_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varSrvcByText = CType(sender, TextBox).Text
    End Sub

    Private Sub txtTaxAmount_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varTaxAmount = CType(sender, TextBox).Text
    End Sub

    Private Sub txtTaxLabelLong_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varTaxLabelLong = CType(sender, TextBox).Text
    End Sub

    Private Sub txtTaxLabelShort_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varTaxLabel = CType(sender, TextBox).Text
    End Sub

    Private Sub txtTerminalName_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varTerminalName = CType(sender, TextBox).Text
    End Sub

    Private Sub xpresswaiterport_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varXpressWaiterPort = CType(sender, ComboBox).Text
    End Sub
    ''' <summary>
    ''' Stores the settings that a page's controls have already put into WELSALIXAdmin3x; the Save
    ''' buttons of those pages call it.
    ''' </summary>
    Private Sub saveSettingNow()
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        Dim frm As New frmTopMsgBox
        frm.showMsg("Data saved", 1300)
    End Sub

    Private Sub saveInventory_Click(ByVal sender As Object, ByVal e As EventArgs)
        saveSettingNow()
    End Sub

    Private Sub btnSaveHeader_Click(ByVal sender As Object, ByVal e As EventArgs)
        saveSettingNow()
    End Sub

    Private Sub btnSaveJobSheet_Click(ByVal sender As Object, ByVal e As EventArgs)
        saveSettingNow()
    End Sub

    Private Sub btnSaveVehicles_Click(ByVal sender As Object, ByVal e As EventArgs)
        saveSettingNow()
    End Sub

    Private Sub Ipay88_save(ByVal sender As Object, ByVal e As EventArgs)
        saveSettingNow()
    End Sub

    Private Sub SecondMonitorSave_Click(ByVal sender As Object, ByVal e As EventArgs)
        saveSettingNow()
    End Sub

    Private Sub btnSaveSetting_Click2(ByVal sender As Object, ByVal e As EventArgs)
        saveSettingNow()
    End Sub

    Private Sub btnSaveConfig_Click(ByVal sender As Object, ByVal e As EventArgs)
        saveSettingNow()
    End Sub

    Private Sub btnSaveClick(ByVal sender As Object, ByVal e As EventArgs)
        saveSettingNow()
    End Sub

    Private Sub button4_bckcolor(ByVal sender As Object, ByVal e As EventArgs)
        saveSettingNow()
    End Sub

    Private Sub btnSave_clicked(ByVal sender As Object, ByVal e As EventArgs)
        saveSettingNow()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        saveInventoryItem()
        saveSettingNow()
    End Sub

    Private Sub btnSaveCustomerDisplay_Click(ByVal sender As Object, ByVal e As EventArgs)
        saveCustomerDisplay()
    End Sub

    ' The item name control is stored as the word clsInventory3x checks: strict, loose or nocontrol.
    Private Sub rdo_ItemStrictCtrl_selected(ByVal sender As Object, ByVal e As EventArgs)
        If CType(sender, RadioButton).Checked Then WELSALIXAdmin3x.varItemNameControl = "strict"
    End Sub

    Private Sub rdo_ItemLooseCtrl_selected(ByVal sender As Object, ByVal e As EventArgs)
        If CType(sender, RadioButton).Checked Then WELSALIXAdmin3x.varItemNameControl = "loose"
    End Sub

    Private Sub rdo_ItemNoCtrl_selected(ByVal sender As Object, ByVal e As EventArgs)
        If CType(sender, RadioButton).Checked Then WELSALIXAdmin3x.varItemNameControl = "nocontrol"
    End Sub
    Private Sub chkServerCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        If CType(sender, CheckBox).Checked Then
            WELSALIXAdmin3x.defaultPaymentTerminal = "ipay88terminal"
        Else
            WELSALIXAdmin3x.defaultPaymentTerminal = ""
        End If
    End Sub

    Private Sub cboChargeType_IndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varSrvcType = CType(sender, ComboBox).Text
    End Sub

    Private Sub btncashdrawerkickcommandprinter_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim dlg As New PrintDialog
        If dlg.ShowDialog = DialogResult.OK Then
            Me.container.Controls.Find("txtCashDrawerKickCommandPrinter", True)(0).Text = dlg.PrinterSettings.PrinterName
        End If
    End Sub

    ' The second monitor's item colours are stored as ARGB numbers in text and shown on lblItemBgColor.
    Private Sub btnChangeColor_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim dlg As New ColorDialog()
        If dlg.ShowDialog() <> DialogResult.Cancel Then
            Me.container.Controls.Find("lblItemBgColor", True)(0).BackColor = dlg.Color
            WELSALIXAdmin3x.varItemBgColor = dlg.Color.ToArgb().ToString()
        End If
    End Sub

    Private Sub btnChangeTextColor_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim dlg As New ColorDialog()
        If dlg.ShowDialog() <> DialogResult.Cancel Then
            Me.container.Controls.Find("lblItemBgColor", True)(0).ForeColor = dlg.Color
            WELSALIXAdmin3x.varItemTextColor = dlg.Color.ToArgb().ToString()
        End If
    End Sub

    ' Theme colours are stored as "R,G,B" text, as System_general reads them back.
    Private Function pickThemeColor(ByVal current As Color) As String
        Dim colorPicker As New ColorDialog()
        colorPicker.Color = current
        If colorPicker.ShowDialog = DialogResult.Cancel Then Return ""
        Return colorPicker.Color.R.ToString + "," + colorPicker.Color.G.ToString + "," + colorPicker.Color.B.ToString
    End Function

    Private Sub showThemeColors()
        Dim b() As String = Split(WELSALIXAdmin3x.varThemeBackColor, ",")
        Dim f() As String = Split(WELSALIXAdmin3x.varThemeForeColor, ",")
        Dim p() As String = Split(WELSALIXAdmin3x.varThemeItemPanelBackColor, ",")
        For Each n As String In New String() {"btnTheme_Color", "btnTheme_ForeColor"}
            Me.container.Controls.Find(n, True)(0).BackColor = Color.FromArgb(CInt(b(0)), CInt(b(1)), CInt(b(2)))
            Me.container.Controls.Find(n, True)(0).ForeColor = Color.FromArgb(CInt(f(0)), CInt(f(1)), CInt(f(2)))
        Next
        Me.container.Controls.Find("btnTheme_ItemPanelColor", True)(0).BackColor = Color.FromArgb(CInt(p(0)), CInt(p(1)), CInt(p(2)))
    End Sub

    Private Sub btnTheme_Color_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim c As String = pickThemeColor(CType(sender, Button).BackColor)
        If c <> "" Then WELSALIXAdmin3x.varThemeBackColor = c : showThemeColors()
    End Sub

    Private Sub btnTheme_ForeColor_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim c As String = pickThemeColor(CType(sender, Button).ForeColor)
        If c <> "" Then WELSALIXAdmin3x.varThemeForeColor = c : showThemeColors()
    End Sub

    Private Sub btnTheme_ItemPanelColor_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim c As String = pickThemeColor(CType(sender, Button).BackColor)
        If c <> "" Then WELSALIXAdmin3x.varThemeItemPanelBackColor = c : showThemeColors()
    End Sub

    ' A reset goes back to the program's own colours and is stored at once.
    Private Sub btnTheme_reset_Click(ByVal sender As Object, ByVal e As EventArgs)
        WELSALIXAdmin3x.varThemeBackColor = "55,97,128"
        WELSALIXAdmin3x.varThemeItemPanelBackColor = "55,97,128"
        WELSALIXAdmin3x.varThemeForeColor = "255,255,255"
        showThemeColors()
        saveSettingNow()
    End Sub
    ' The numbering, accounting, cash sales and fiscal year pages save through their handler classes,
    ' given the page's controls (found by the names the pages give them).
    Private Function pageControl(ByVal name As String) As Control
        Return Me.container.Controls.Find(name, True)(0)
    End Function

    ' Nothing is kept while the numbering is typed: Save reads both boxes.
    Private Sub txtPOPrefix_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub txtPOSuffix_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub btnSavePO_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim h As New PurchaseOrderNumberingHandlers With {.isBranch = WELSALIX3x.getBranchConfig, .poPrefix = pageControl("txtPOPrefix").Text, .poSuffix = pageControl("txtPOSuffix").Text}
        h.SavePoNumbering()
    End Sub

    Private Sub btnSaveInvoice_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim h As New AccountingSettingHandlers With {.chkServiceChargeAcc = pageControl("chkServiceCharge"), .chkTaxRoundingAcc = pageControl("chkTaxRounding"), .chkDeliveryAcc = pageControl("chkDeliveryCharge"), .chkDiscountAcc = pageControl("chkDiscountAllowed"), .dtpFiscalStart = pageControl("dtpFiscalStart"), .dtpFiscalEnd = pageControl("dtpFiscalEnd")}
        h.SaveAccounting()
    End Sub

    Private Sub btnSaveCashSales_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim h As New CashSaleSettingHandlers With {.txtCsPrefix = pageControl("txtCSPrefix"), .txtCsSuffix = pageControl("txtCSSuffix"), .txtCsTerms = pageControl("txtCSTnc"), .gleCashSaleGlAcc = pageControl("leDefCust"), .glePosCrGl = pageControl("leDefPTCash")}
        h.SaveCashSale()
    End Sub

    Private Function fiscalYearPage() As FiscalYearHandlers
        Return New FiscalYearHandlers With {.txtFiscalYear = pageControl("txtTitle"), .dtpStart = pageControl("dtpFrom"), .dtpEnd = pageControl("dtpTo"), .dgvFiscalYear = pageControl("grd")}
    End Function

    Private Sub btnAdd_click(ByVal sender As Object, ByVal e As EventArgs)
        fiscalYearPage().AddFiscalYear()
    End Sub

    Private Sub btnDel_click(ByVal sender As Object, ByVal e As EventArgs)
        fiscalYearPage().DeleteFiscalYear()
    End Sub

    ' The database presets fill the general page's server boxes and settings (through em).
    Private Function serverBoxes() As em
        Return New em With {.txtServerLocal_IP = pageControl("txtServerAddress"), .txtServerLocal_DB = pageControl("txtServerDBName"), .txtServerLocal_Port = pageControl("txtServerPort"), .txtServerLocal_User = pageControl("txtServerUser"), .txtServerLocal_Pw = pageControl("txtServerPwd")}
    End Function

    Private Sub btnLocalDB_Click(ByVal sender As Object, ByVal e As EventArgs)
        serverBoxes().btnOnlineServerLocal_Click(sender, e)
    End Sub

    Private Sub btnMySQLDB_Click(ByVal sender As Object, ByVal e As EventArgs)
        serverBoxes().btnOnlineServerCloud_Click(sender, e)
    End Sub

    ' The SMTP page: a saved server fills the boxes, a preset gives the provider's server.
    Private Sub getSMTP(ByVal sender As Object, ByVal e As EventArgs)
        Dim drv As DataRowView = TryCast(CType(sender, ComboBox).SelectedItem, DataRowView)
        If drv Is Nothing Then Exit Sub
        pageControl("txtSmtpHost").Text = drv("smtphost").ToString
        pageControl("txtSmtpPort").Text = drv("smtpport").ToString
        pageControl("txtSmtpUsername").Text = drv("username").ToString
        pageControl("txtSmtpPassword").Text = drv("password").ToString
        CType(pageControl("chkuseSSL"), CheckBox).Checked = (drv("ssl").ToString = "1" Or drv("ssl").ToString = "True")
    End Sub

    Private Sub smtphelper(ByVal sender As Object, ByVal e As EventArgs)
        Dim host As String = ""
        Select Case CType(sender, ComboBox).Text
            Case "Gmail" : host = "smtp.gmail.com"
            Case "Yahoo" : host = "smtp.mail.yahoo.com"
            Case "Outlook.com" : host = "smtp-mail.outlook.com"
            Case Else : Exit Sub
        End Select
        pageControl("txtSmtpHost").Text = host
        pageControl("txtSmtpPort").Text = "587"
        CType(pageControl("chkuseSSL"), CheckBox).Checked = True
    End Sub

    ' The POS layout page: a preset is loaded through Setting_POSLayout, the page's layout is shown on
    ' an open sales screen, stored, or put back to the stored one.
    Private Sub cbo_chooseLayout_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim h As New Setting_POSLayout With {.cboInterfaceType = CType(sender, ComboBox), .frmSetting = Me}
        h.btnLoadInterface_Click()
    End Sub

    Private Sub btnPreview_Click(ByVal sender As Object, ByVal e As EventArgs)
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmPOS25x Then
                CType(frm, frmPOS25x).layout(getPOSLayout())
                Exit For
            End If
        Next
    End Sub

    Private Sub posLayoutSave_var(ByVal sender As Object, ByVal e As EventArgs)
        setPOSLayout(getPOSLayout())
    End Sub

    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs)
        loadInterfaceSettings(WELSALIXInterface)
    End Sub

    ' The 80 mm receipt layout file is picked through en, into the kiosk page's box.
    Private Sub btnCustomLayout80Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim h As New en With {.txtReceiptLayout80mm = pageControl("txtCustomLayout80")}
        h.btnBrowseThermal80mm_DoubleClick(sender, e)
    End Sub

    ' The queue manager page's reports: the SMS sent history and the served report.
    Private Sub btnReportSMSSent_Click(ByVal sender As Object, ByVal e As EventArgs)
        btnSmsHistory_Click(sender, e)
    End Sub

    Private Sub btnReportDailyServed_Click(ByVal sender As Object, ByVal e As EventArgs)
        btnReportEmpPerf_Click(sender, e)
    End Sub

    ' The second monitor: Reset Layout forgets the item list's saved columns; the Yes/No choice
    ' applies to the stock rows selected in the list (through et).
    Private Sub SecondMonitorResetLayout_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim lay As New clsLayoutSetting(SettingLoc)
        lay.deleteLayout(Nothing, clsLayoutSetting.GridName.DualScreenItem)
    End Sub

    Private Sub cboDualScreenStock_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim h As New et With {.bly = CType(sender, ComboBox), .bml = CType(pageControl("dgwItemDualScreenStock"), DataGridView)}
        h.ApplyStockItemDisplay()
    End Sub

    Private Sub btnterminallist_click(ByVal sender As Object, ByVal e As EventArgs)
        frmTerminalList.ShowDialog()
    End Sub

    ' The reports page: the folder the reports are saved to locally.
    Private Sub btnSelectReportPath_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim dlg As New FolderBrowserDialog
        If dlg.ShowDialog = DialogResult.OK Then pageControl("txtlocalReportSavePath").Text = dlg.SelectedPath
    End Sub

    Partial Friend Class ReceiptPrinterHandlers
        ''' <summary>
        ''' Like SelectReceiptPrinter, for the A4 receipt printer: the chosen settings go to prt12.vxd,
        ''' where getReceiptPrinterA4 reads them.
        ''' </summary>
        Public Sub SelectReceiptPrinterA4()
            Dim dialog As New PrintDialog()
            If dialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Dim stream As New System.IO.FileStream(modGlobals.SettingLoc & "\prt12.vxd", System.IO.FileMode.OpenOrCreate)
                Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                formatter.Serialize(stream, dialog.PrinterSettings.Clone())
                stream.Close()
                txtReceiptPrinterA4.Text = dialog.PrinterSettings.PrinterName.ToString()
            End If
        End Sub
    End Class

    ' The kiosk page: the location list read again, and a report template picked for the focused
    ' kiosk printer row.
    Private Sub btnrefresh_Click(ByVal sender As Object, ByVal e As EventArgs)
        CType(pageControl("cboloc"), ComboBox).DataSource = WELSALIX3x.loadInventoryLocation_dt(WELSALIXAdmin3x.getBranchID)
    End Sub

    Private Sub template_click(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        Dim dlg As New OpenFileDialog With {.FileName = "*.repx", .Filter = "Repx (*.repx)|*.repx", .InitialDirectory = SettingLoc & "xreports"}
        If dlg.ShowDialog() = DialogResult.OK Then
            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(pageControl("Kiosk Printer"), DevExpress.XtraGrid.GridControl).MainView
            Dim dr As DataRow = gv.GetFocusedDataRow()
            If dr IsNot Nothing Then dr("template") = dlg.FileName
        End If
    End Sub

    ' The printer ports page: the printer chosen in the list is put on the port typed in.
    Private Sub btnChangePort_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim printerList As ListBox = pageControl("printerList")
        If printerList.SelectedItem Is Nothing Then Exit Sub
        Dim port As String = InputBox("Port for " & printerList.SelectedItem.ToString, "Change Port")
        If port <> "" Then Change_Port(printerList.SelectedItem.ToString, port)
    End Sub

    ' The customer display page: the display type chosen (not while the page loads) sets the two
    ' display flags as saveCustomerDisplay does.
    Private Sub cboDisplayType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        If loading Then Exit Sub
        Dim displaytype As String = CType(sender, ComboBox).Text
        WELSALIXAdmin3x.varLEDDisplay = (displaytype = "LED Display")
        WELSALIXAdmin3x.var7SegLEDDisplay = (displaytype = "7 Segment LED")
    End Sub

    Partial Friend Class ex
        ''' <summary>
        ''' The kiosk page's save: the kiosk printer rows go back through their adapter, then the
        ''' settings are stored.
        ''' </summary>
        Public Sub bqd()
            bpb.InsertCommand = bpc.GetInsertCommand
            bpb.UpdateCommand = bpc.GetUpdateCommand
            bpb.DeleteCommand = bpc.GetDeleteCommand
            bpb.Update(bpj)
            modGlobals.WELSALIXAdmin3x.saveSetting_Adhoc(modGlobals.sqlServerloc, modGlobals.sqlceloc, "", False)
            MsgBox("Setting saved", MsgBoxStyle.OkOnly)
        End Sub
    End Class
End Class
