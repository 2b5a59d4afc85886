Partial Class frmMenu
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMenu))
        Me.mnu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuSystem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCustomHeader = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnLayout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsLEDAnnouncement = New System.Windows.Forms.ToolStripMenuItem()
        Me.LedProgramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LedProgramScheduleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripSeparator()
        Me.SyncToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnBackup = New System.Windows.Forms.ToolStripMenuItem()
        Me.PermissionAuthLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripSeparator()
        Me.POSSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InventorySettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SMSEmailSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KeyBindingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrderStationListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiptConfigToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateReceiptTaxColumnsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RepopulateOnhandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripSeparator()
        Me.InterfaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PettyCashToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPTCash = New System.Windows.Forms.ToolStripMenuItem()
        Me.PettyCashOutTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CashInToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CashOutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseShiftToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiptsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.PaymentTypesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportDesignerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesignToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnReceipt = New System.Windows.Forms.ToolStripMenuItem()
        Me.TodaysReceiptsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MakeBulkPaymentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BulkReceiptListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeReceiptStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnPrintFull = New System.Windows.Forms.ToolStripMenuItem()
        Me.Print80MmToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintA4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintDefaultToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintFullItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintSelItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintByCategoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CopyCurrentReceiptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditCurrentReceiptNoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnReopen = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnVoid = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnReceiptOpt = New System.Windows.Forms.ToolStripMenuItem()
        Me.CombineReceiptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.RecurrenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.DummyCashListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsDummyCashToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.QRCodeOnlineOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContactToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewContactToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnContact = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnContactDetail = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewContactPurchaseHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewContactJobSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenLockerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomerItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripSeparator()
        Me.QuotationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewQuotationToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuotationListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuotationStatusToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuotationHeaderToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecurrenceToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppointmentsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CategoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ResetContactPrepaidCreditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.stPet = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewPetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.petList = New System.Windows.Forms.ToolStripMenuItem()
        Me.PetJobSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExtraPersonalInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContactSourceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TermsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ContactEdit4xToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InventoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewVendorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorTermsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewPurchaseOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PurchaseOrderListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.POAttachmentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeliveryOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.QuickReceiveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnInventory = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemScannerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.VehicleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewVehicleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VehicleListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEditItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OfflineVoucherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintBarcodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CouponUsageListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.StockRequestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SockIssueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LedgerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartOfAccountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewAccountCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAccList = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeneralLedgerToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.JournalEntriesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JournalEntriesListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewJournalEntriesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BankReconcilationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewBankReconToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BankReconListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeneralLedgerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AgingReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FinancialStatementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProfitAndLossToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncomeStatementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InventoriesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BalanceSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatementOfCashFlowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPurchaseLedgerSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSalesLedger = New System.Windows.Forms.ToolStripMenuItem()
        Me.StockMaintenanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceivableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewInvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InvoiceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InvoiceSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewReceiptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewReceiptVoucherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiptListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OfficialReceiptSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ARReturnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewARReturnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ARReturnListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.CashSalesListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShippingMethodToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CashBookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewCashBookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CashBookListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cashbooksetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreditNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewCreditNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreditNoteListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccountPayableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorInvoiceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewVendorInvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripSeparator()
        Me.VendorPaymentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewVendorPaymentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripSeparator()
        Me.APCreditNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.APCreditNoteListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripSeparator()
        Me.APDebitNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.APDebitNoteListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.UtilitiesBillToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UtilitiesBillToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BillListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UtilitiesTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PostToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SQLAccountingSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SQLAccountingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnISMS = New System.Windows.Forms.ToolStripMenuItem()
        Me.BulkSMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PresetEmailSMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OperationsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnCamera = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOpenDrawer = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiptStatusToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QueueNumberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnQueueMng = New System.Windows.Forms.ToolStripMenuItem()
        Me.QueueDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VoIPIntegrationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PayWithRFIDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Open2ndScreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnAttn = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttendanceClockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttendanceListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadAttendanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttendanceTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.SupportSuggestionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnu1
        '
        Me.mnu1.AllowMerge = False
        Me.mnu1.Font = New System.Drawing.Font("Segoe UI", 12.75!)
        Me.mnu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSystem, Me.PettyCashToolStripMenuItem, Me.ReceiptsToolStripMenuItem, Me.ContactToolStripMenuItem, Me.InventoryToolStripMenuItem, Me.ToolStripMenuItem13, Me.btnISMS, Me.OperationsToolStripMenuItem, Me.btnAttn, Me.HelpToolStripMenuItem})
        Me.mnu1.Location = New System.Drawing.Point(0, 0)
        Me.mnu1.Name = "mnu1"
        Me.mnu1.Size = New System.Drawing.Size(972, 31)
        Me.mnu1.TabIndex = 137
        Me.mnu1.Text = "MenuStrip1"
        '
        'mnuSystem
        '
        Me.mnuSystem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCustomHeader, Me.btnLayout, Me.tsLEDAnnouncement, Me.ToolStripMenuItem10, Me.SyncToolStripMenuItem, Me.btnBackup, Me.PermissionAuthLogToolStripMenuItem, Me.ToolStripMenuItem11, Me.POSSettingToolStripMenuItem, Me.InventorySettingToolStripMenuItem, Me.SMSEmailSettingToolStripMenuItem, Me.KeyBindingsToolStripMenuItem, Me.OrderStationListToolStripMenuItem, Me.ReceiptConfigToolStripMenuItem, Me.UpdateDatabaseToolStripMenuItem, Me.UpdateReceiptTaxColumnsToolStripMenuItem, Me.RepopulateOnhandToolStripMenuItem, Me.ToolStripMenuItem12, Me.InterfaceToolStripMenuItem, Me.SettingToolStripMenuItem2, Me.ExitToolStripMenuItem})
        Me.mnuSystem.Name = "mnuSystem"
        Me.mnuSystem.Size = New System.Drawing.Size(76, 27)
        Me.mnuSystem.Text = "System"
        '
        'btnCustomHeader
        '
        Me.btnCustomHeader.Name = "btnCustomHeader"
        Me.btnCustomHeader.Size = New System.Drawing.Size(252, 28)
        Me.btnCustomHeader.Text = "Custom Header"
        '
        'btnLayout
        '
        Me.btnLayout.Name = "btnLayout"
        Me.btnLayout.Size = New System.Drawing.Size(252, 28)
        Me.btnLayout.Text = "Shop Layout Design"
        '
        'tsLEDAnnouncement
        '
        Me.tsLEDAnnouncement.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LedProgramToolStripMenuItem, Me.LedProgramScheduleToolStripMenuItem})
        Me.tsLEDAnnouncement.Name = "tsLEDAnnouncement"
        Me.tsLEDAnnouncement.Size = New System.Drawing.Size(252, 28)
        Me.tsLEDAnnouncement.Text = "LED Announcement"
        '
        'LedProgramToolStripMenuItem
        '
        Me.LedProgramToolStripMenuItem.Name = "LedProgramToolStripMenuItem"
        Me.LedProgramToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.LedProgramToolStripMenuItem.Text = "Led Program"
        '
        'LedProgramScheduleToolStripMenuItem
        '
        Me.LedProgramScheduleToolStripMenuItem.Name = "LedProgramScheduleToolStripMenuItem"
        Me.LedProgramScheduleToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.LedProgramScheduleToolStripMenuItem.Text = "Led Program Schedule"
        Me.LedProgramScheduleToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(249, 6)
        '
        'SyncToolStripMenuItem
        '
        Me.SyncToolStripMenuItem.Name = "SyncToolStripMenuItem"
        Me.SyncToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.SyncToolStripMenuItem.Text = "Sync Now"
        '
        'btnBackup
        '
        Me.btnBackup.Name = "btnBackup"
        Me.btnBackup.Size = New System.Drawing.Size(252, 28)
        Me.btnBackup.Text = "Backup Now"
        '
        'PermissionAuthLogToolStripMenuItem
        '
        Me.PermissionAuthLogToolStripMenuItem.Name = "PermissionAuthLogToolStripMenuItem"
        Me.PermissionAuthLogToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.PermissionAuthLogToolStripMenuItem.Text = "Permission Auth Log"
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(249, 6)
        '
        'POSSettingToolStripMenuItem
        '
        Me.POSSettingToolStripMenuItem.Name = "POSSettingToolStripMenuItem"
        Me.POSSettingToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.POSSettingToolStripMenuItem.Text = "POS Setting"
        '
        'InventorySettingToolStripMenuItem
        '
        Me.InventorySettingToolStripMenuItem.Name = "InventorySettingToolStripMenuItem"
        Me.InventorySettingToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.InventorySettingToolStripMenuItem.Text = "Inventory Setting"
        '
        'SMSEmailSettingToolStripMenuItem
        '
        Me.SMSEmailSettingToolStripMenuItem.Name = "SMSEmailSettingToolStripMenuItem"
        Me.SMSEmailSettingToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.SMSEmailSettingToolStripMenuItem.Text = "Vocotext Email Setting"
        '
        'KeyBindingsToolStripMenuItem
        '
        Me.KeyBindingsToolStripMenuItem.Name = "KeyBindingsToolStripMenuItem"
        Me.KeyBindingsToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.KeyBindingsToolStripMenuItem.Text = "Key Bindings"
        '
        'OrderStationListToolStripMenuItem
        '
        Me.OrderStationListToolStripMenuItem.Name = "OrderStationListToolStripMenuItem"
        Me.OrderStationListToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.OrderStationListToolStripMenuItem.Text = "Order Station List"
        '
        'ReceiptConfigToolStripMenuItem
        '
        Me.ReceiptConfigToolStripMenuItem.Name = "ReceiptConfigToolStripMenuItem"
        Me.ReceiptConfigToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.ReceiptConfigToolStripMenuItem.Text = "Receipt Config"
        '
        'UpdateDatabaseToolStripMenuItem
        '
        Me.UpdateDatabaseToolStripMenuItem.Name = "UpdateDatabaseToolStripMenuItem"
        Me.UpdateDatabaseToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.UpdateDatabaseToolStripMenuItem.Text = "Update Database"
        '
        'UpdateReceiptTaxColumnsToolStripMenuItem
        '
        Me.UpdateReceiptTaxColumnsToolStripMenuItem.Name = "UpdateReceiptTaxColumnsToolStripMenuItem"
        Me.UpdateReceiptTaxColumnsToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.UpdateReceiptTaxColumnsToolStripMenuItem.Text = "Update Receipt Tax"
        '
        'RepopulateOnhandToolStripMenuItem
        '
        Me.RepopulateOnhandToolStripMenuItem.Name = "RepopulateOnhandToolStripMenuItem"
        Me.RepopulateOnhandToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.RepopulateOnhandToolStripMenuItem.Text = "Repopulate Onhand"
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(249, 6)
        '
        'InterfaceToolStripMenuItem
        '
        Me.InterfaceToolStripMenuItem.Name = "InterfaceToolStripMenuItem"
        Me.InterfaceToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.InterfaceToolStripMenuItem.Text = "Interface"
        '
        'SettingToolStripMenuItem2
        '
        Me.SettingToolStripMenuItem2.Name = "SettingToolStripMenuItem2"
        Me.SettingToolStripMenuItem2.Size = New System.Drawing.Size(252, 28)
        Me.SettingToolStripMenuItem2.Text = "Setting"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'PettyCashToolStripMenuItem
        '
        Me.PettyCashToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPTCash, Me.PettyCashOutTypeToolStripMenuItem, Me.CashInToolStripMenuItem, Me.CashOutToolStripMenuItem, Me.CloseShiftToolStripMenuItem})
        Me.PettyCashToolStripMenuItem.Name = "PettyCashToolStripMenuItem"
        Me.PettyCashToolStripMenuItem.Size = New System.Drawing.Size(102, 27)
        Me.PettyCashToolStripMenuItem.Text = "Petty Cash"
        '
        'btnPTCash
        '
        Me.btnPTCash.Name = "btnPTCash"
        Me.btnPTCash.Size = New System.Drawing.Size(234, 28)
        Me.btnPTCash.Text = "Petty Cash List"
        '
        'PettyCashOutTypeToolStripMenuItem
        '
        Me.PettyCashOutTypeToolStripMenuItem.Name = "PettyCashOutTypeToolStripMenuItem"
        Me.PettyCashOutTypeToolStripMenuItem.Size = New System.Drawing.Size(234, 28)
        Me.PettyCashOutTypeToolStripMenuItem.Text = "Petty Cash Out Type"
        '
        'CashInToolStripMenuItem
        '
        Me.CashInToolStripMenuItem.Name = "CashInToolStripMenuItem"
        Me.CashInToolStripMenuItem.Size = New System.Drawing.Size(234, 28)
        Me.CashInToolStripMenuItem.Text = "Cash In"
        '
        'CashOutToolStripMenuItem
        '
        Me.CashOutToolStripMenuItem.Name = "CashOutToolStripMenuItem"
        Me.CashOutToolStripMenuItem.Size = New System.Drawing.Size(234, 28)
        Me.CashOutToolStripMenuItem.Text = "Cash Out"
        '
        'CloseShiftToolStripMenuItem
        '
        Me.CloseShiftToolStripMenuItem.Name = "CloseShiftToolStripMenuItem"
        Me.CloseShiftToolStripMenuItem.Size = New System.Drawing.Size(234, 28)
        Me.CloseShiftToolStripMenuItem.Text = "Close Shift"
        '
        'ReceiptsToolStripMenuItem
        '
        Me.ReceiptsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsReports, Me.PaymentTypesToolStripMenuItem, Me.ReportDesignerToolStripMenuItem, Me.ToolStripSeparator2, Me.btnReceipt, Me.TodaysReceiptsToolStripMenuItem, Me.MakeBulkPaymentToolStripMenuItem, Me.BulkReceiptListToolStripMenuItem, Me.ChangeReceiptStatusToolStripMenuItem, Me.btnPrintFull, Me.ToolStripMenuItem1, Me.CopyCurrentReceiptToolStripMenuItem, Me.EditCurrentReceiptNoToolStripMenuItem, Me.btnReopen, Me.btnVoid, Me.ToolStripMenuItem2, Me.btnReceiptOpt, Me.CombineReceiptToolStripMenuItem, Me.ToolStripMenuItem5, Me.RecurrenceToolStripMenuItem, Me.ToolStripMenuItem9, Me.DummyCashListToolStripMenuItem, Me.SaveAsDummyCashToolStripMenuItem, Me.ToolStripSeparator6, Me.QRCodeOnlineOrderToolStripMenuItem})
        Me.ReceiptsToolStripMenuItem.Name = "ReceiptsToolStripMenuItem"
        Me.ReceiptsToolStripMenuItem.Size = New System.Drawing.Size(85, 27)
        Me.ReceiptsToolStripMenuItem.Text = "Receipts"
        '
        'tsReports
        '
        Me.tsReports.Name = "tsReports"
        Me.tsReports.Size = New System.Drawing.Size(272, 28)
        Me.tsReports.Text = "Reports"
        '
        'PaymentTypesToolStripMenuItem
        '
        Me.PaymentTypesToolStripMenuItem.Name = "PaymentTypesToolStripMenuItem"
        Me.PaymentTypesToolStripMenuItem.Size = New System.Drawing.Size(272, 28)
        Me.PaymentTypesToolStripMenuItem.Text = "Payment History"
        '
        'ReportDesignerToolStripMenuItem
        '
        Me.ReportDesignerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesignToolStripMenuItem, Me.ListToolStripMenuItem1})
        Me.ReportDesignerToolStripMenuItem.Name = "ReportDesignerToolStripMenuItem"
        Me.ReportDesignerToolStripMenuItem.Size = New System.Drawing.Size(272, 28)
        Me.ReportDesignerToolStripMenuItem.Text = "Report Designer"
        '
        'DesignToolStripMenuItem
        '
        Me.DesignToolStripMenuItem.Name = "DesignToolStripMenuItem"
        Me.DesignToolStripMenuItem.Size = New System.Drawing.Size(132, 28)
        Me.DesignToolStripMenuItem.Text = "Design"
        '
        'ListToolStripMenuItem1
        '
        Me.ListToolStripMenuItem1.Name = "ListToolStripMenuItem1"
        Me.ListToolStripMenuItem1.Size = New System.Drawing.Size(132, 28)
        Me.ListToolStripMenuItem1.Text = "List"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(269, 6)
        '
        'btnReceipt
        '
        Me.btnReceipt.Name = "btnReceipt"
        Me.btnReceipt.Size = New System.Drawing.Size(272, 28)
        Me.btnReceipt.Text = "Receipt List"
        '
        'TodaysReceiptsToolStripMenuItem
        '
        Me.TodaysReceiptsToolStripMenuItem.Name = "TodaysReceiptsToolStripMenuItem"
        Me.TodaysReceiptsToolStripMenuItem.Size = New System.Drawing.Size(272, 28)
        Me.TodaysReceiptsToolStripMenuItem.Text = "Today's Receipts"
        '
        'MakeBulkPaymentToolStripMenuItem
        '
        Me.MakeBulkPaymentToolStripMenuItem.Name = "MakeBulkPaymentToolStripMenuItem"
        Me.MakeBulkPaymentToolStripMenuItem.Size = New System.Drawing.Size(272, 28)
        Me.MakeBulkPaymentToolStripMenuItem.Text = "Make Bulk Payment"
        '
        'BulkReceiptListToolStripMenuItem
        '
        Me.BulkReceiptListToolStripMenuItem.Name = "BulkReceiptListToolStripMenuItem"
        Me.BulkReceiptListToolStripMenuItem.Size = New System.Drawing.Size(272, 28)
        Me.BulkReceiptListToolStripMenuItem.Text = "Bulk Receipt List"
        '
        'ChangeReceiptStatusToolStripMenuItem
        '
        Me.ChangeReceiptStatusToolStripMenuItem.Name = "ChangeReceiptStatusToolStripMenuItem"
        Me.ChangeReceiptStatusToolStripMenuItem.Size = New System.Drawing.Size(272, 28)
        Me.ChangeReceiptStatusToolStripMenuItem.Text = "Change Receipt Status"
        '
        'btnPrintFull
        '
        Me.btnPrintFull.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Print80MmToolStripMenuItem, Me.PrintA4ToolStripMenuItem, Me.PrintDefaultToolStripMenuItem, Me.PrintFullItemToolStripMenuItem, Me.PrintItemToolStripMenuItem, Me.PrintSelItemToolStripMenuItem, Me.PrintByCategoryToolStripMenuItem, Me.PrintOrderToolStripMenuItem})
        Me.btnPrintFull.Name = "btnPrintFull"
        Me.btnPrintFull.Size = New System.Drawing.Size(272, 28)
        Me.btnPrintFull.Text = "Printing"
        '
        'Print80MmToolStripMenuItem
        '
        Me.Print80MmToolStripMenuItem.Name = "Print80MmToolStripMenuItem"
        Me.Print80MmToolStripMenuItem.Size = New System.Drawing.Size(235, 28)
        Me.Print80MmToolStripMenuItem.Text = "Print 80 mm"
        '
        'PrintA4ToolStripMenuItem
        '
        Me.PrintA4ToolStripMenuItem.Name = "PrintA4ToolStripMenuItem"
        Me.PrintA4ToolStripMenuItem.Size = New System.Drawing.Size(235, 28)
        Me.PrintA4ToolStripMenuItem.Text = "Print A4"
        '
        'PrintDefaultToolStripMenuItem
        '
        Me.PrintDefaultToolStripMenuItem.Name = "PrintDefaultToolStripMenuItem"
        Me.PrintDefaultToolStripMenuItem.Size = New System.Drawing.Size(235, 28)
        Me.PrintDefaultToolStripMenuItem.Text = "Print Default"
        '
        'PrintFullItemToolStripMenuItem
        '
        Me.PrintFullItemToolStripMenuItem.Name = "PrintFullItemToolStripMenuItem"
        Me.PrintFullItemToolStripMenuItem.Size = New System.Drawing.Size(235, 28)
        Me.PrintFullItemToolStripMenuItem.Text = "Print Full Item"
        '
        'PrintItemToolStripMenuItem
        '
        Me.PrintItemToolStripMenuItem.Name = "PrintItemToolStripMenuItem"
        Me.PrintItemToolStripMenuItem.Size = New System.Drawing.Size(235, 28)
        Me.PrintItemToolStripMenuItem.Text = "Print Item (Setting)"
        '
        'PrintSelItemToolStripMenuItem
        '
        Me.PrintSelItemToolStripMenuItem.Name = "PrintSelItemToolStripMenuItem"
        Me.PrintSelItemToolStripMenuItem.Size = New System.Drawing.Size(235, 28)
        Me.PrintSelItemToolStripMenuItem.Text = "Print Item (Selected)"
        '
        'PrintByCategoryToolStripMenuItem
        '
        Me.PrintByCategoryToolStripMenuItem.Name = "PrintByCategoryToolStripMenuItem"
        Me.PrintByCategoryToolStripMenuItem.Size = New System.Drawing.Size(235, 28)
        Me.PrintByCategoryToolStripMenuItem.Text = "Print By Category"
        '
        'PrintOrderToolStripMenuItem
        '
        Me.PrintOrderToolStripMenuItem.Name = "PrintOrderToolStripMenuItem"
        Me.PrintOrderToolStripMenuItem.Size = New System.Drawing.Size(235, 28)
        Me.PrintOrderToolStripMenuItem.Text = "Print Order"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(269, 6)
        '
        'CopyCurrentReceiptToolStripMenuItem
        '
        Me.CopyCurrentReceiptToolStripMenuItem.Name = "CopyCurrentReceiptToolStripMenuItem"
        Me.CopyCurrentReceiptToolStripMenuItem.Size = New System.Drawing.Size(272, 28)
        Me.CopyCurrentReceiptToolStripMenuItem.Text = "Copy Current Receipt"
        '
        'EditCurrentReceiptNoToolStripMenuItem
        '
        Me.EditCurrentReceiptNoToolStripMenuItem.Name = "EditCurrentReceiptNoToolStripMenuItem"
        Me.EditCurrentReceiptNoToolStripMenuItem.Size = New System.Drawing.Size(272, 28)
        Me.EditCurrentReceiptNoToolStripMenuItem.Text = "Edit Current Receipt No"
        '
        'btnReopen
        '
        Me.btnReopen.Name = "btnReopen"
        Me.btnReopen.Size = New System.Drawing.Size(272, 28)
        Me.btnReopen.Text = "Re-Open Current Receipt"
        '
        'btnVoid
        '
        Me.btnVoid.Name = "btnVoid"
        Me.btnVoid.Size = New System.Drawing.Size(272, 28)
        Me.btnVoid.Text = "Void Current Receipt"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(269, 6)
        '
        'btnReceiptOpt
        '
        Me.btnReceiptOpt.Name = "btnReceiptOpt"
        Me.btnReceiptOpt.Size = New System.Drawing.Size(272, 28)
        Me.btnReceiptOpt.Text = "Split Receipt"
        '
        'CombineReceiptToolStripMenuItem
        '
        Me.CombineReceiptToolStripMenuItem.Name = "CombineReceiptToolStripMenuItem"
        Me.CombineReceiptToolStripMenuItem.Size = New System.Drawing.Size(272, 28)
        Me.CombineReceiptToolStripMenuItem.Text = "Combine Receipt"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(269, 6)
        '
        'RecurrenceToolStripMenuItem
        '
        Me.RecurrenceToolStripMenuItem.Name = "RecurrenceToolStripMenuItem"
        Me.RecurrenceToolStripMenuItem.Size = New System.Drawing.Size(272, 28)
        Me.RecurrenceToolStripMenuItem.Text = "Recurrence"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(269, 6)
        '
        'DummyCashListToolStripMenuItem
        '
        Me.DummyCashListToolStripMenuItem.Name = "DummyCashListToolStripMenuItem"
        Me.DummyCashListToolStripMenuItem.Size = New System.Drawing.Size(272, 28)
        Me.DummyCashListToolStripMenuItem.Text = "Dummy Cash List"
        '
        'SaveAsDummyCashToolStripMenuItem
        '
        Me.SaveAsDummyCashToolStripMenuItem.Name = "SaveAsDummyCashToolStripMenuItem"
        Me.SaveAsDummyCashToolStripMenuItem.Size = New System.Drawing.Size(272, 28)
        Me.SaveAsDummyCashToolStripMenuItem.Text = "Save as Dummy Cash"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(269, 6)
        '
        'QRCodeOnlineOrderToolStripMenuItem
        '
        Me.QRCodeOnlineOrderToolStripMenuItem.Name = "QRCodeOnlineOrderToolStripMenuItem"
        Me.QRCodeOnlineOrderToolStripMenuItem.Size = New System.Drawing.Size(272, 28)
        Me.QRCodeOnlineOrderToolStripMenuItem.Text = "QR Code Online Order"
        '
        'ContactToolStripMenuItem
        '
        Me.ContactToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewContactToolStripMenuItem, Me.btnContact, Me.btnContactDetail, Me.ViewContactPurchaseHistoryToolStripMenuItem, Me.ViewContactJobSheetToolStripMenuItem, Me.OpenLockerToolStripMenuItem, Me.CustomerItemToolStripMenuItem, Me.ToolStripMenuItem19, Me.QuotationToolStripMenuItem, Me.RecurrenceToolStripMenuItem1, Me.AppointmentsToolStripMenuItem1, Me.ToolStripMenuItem3, Me.ResetContactPrepaidCreditToolStripMenuItem, Me.ToolStripSeparator4, Me.stPet, Me.ToolStripMenuItem6, Me.ExtraPersonalInformationToolStripMenuItem, Me.ContactSourceToolStripMenuItem, Me.TermsToolStripMenuItem, Me.ToolStripSeparator5, Me.ContactEdit4xToolStripMenuItem})
        Me.ContactToolStripMenuItem.Name = "ContactToolStripMenuItem"
        Me.ContactToolStripMenuItem.Size = New System.Drawing.Size(82, 27)
        Me.ContactToolStripMenuItem.Text = "Contact"
        '
        'NewContactToolStripMenuItem
        '
        Me.NewContactToolStripMenuItem.Name = "NewContactToolStripMenuItem"
        Me.NewContactToolStripMenuItem.Size = New System.Drawing.Size(313, 28)
        Me.NewContactToolStripMenuItem.Text = "New Contact"
        '
        'btnContact
        '
        Me.btnContact.Name = "btnContact"
        Me.btnContact.Size = New System.Drawing.Size(313, 28)
        Me.btnContact.Text = "Contact List"
        '
        'btnContactDetail
        '
        Me.btnContactDetail.Name = "btnContactDetail"
        Me.btnContactDetail.Size = New System.Drawing.Size(313, 28)
        Me.btnContactDetail.Text = "Edit Selected Contact"
        '
        'ViewContactPurchaseHistoryToolStripMenuItem
        '
        Me.ViewContactPurchaseHistoryToolStripMenuItem.Name = "ViewContactPurchaseHistoryToolStripMenuItem"
        Me.ViewContactPurchaseHistoryToolStripMenuItem.Size = New System.Drawing.Size(313, 28)
        Me.ViewContactPurchaseHistoryToolStripMenuItem.Text = "View Contact Purchase History"
        '
        'ViewContactJobSheetToolStripMenuItem
        '
        Me.ViewContactJobSheetToolStripMenuItem.Name = "ViewContactJobSheetToolStripMenuItem"
        Me.ViewContactJobSheetToolStripMenuItem.Size = New System.Drawing.Size(313, 28)
        Me.ViewContactJobSheetToolStripMenuItem.Text = "View Contact Job Sheet"
        '
        'OpenLockerToolStripMenuItem
        '
        Me.OpenLockerToolStripMenuItem.Name = "OpenLockerToolStripMenuItem"
        Me.OpenLockerToolStripMenuItem.Size = New System.Drawing.Size(313, 28)
        Me.OpenLockerToolStripMenuItem.Text = "Open Locker"
        '
        'CustomerItemToolStripMenuItem
        '
        Me.CustomerItemToolStripMenuItem.Name = "CustomerItemToolStripMenuItem"
        Me.CustomerItemToolStripMenuItem.Size = New System.Drawing.Size(313, 28)
        Me.CustomerItemToolStripMenuItem.Text = "Customer Item"
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(310, 6)
        '
        'QuotationToolStripMenuItem
        '
        Me.QuotationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewQuotationToolStripMenuItem1, Me.QuotationListToolStripMenuItem1, Me.QuotationStatusToolStripMenuItem1, Me.QuotationHeaderToolStripMenuItem1})
        Me.QuotationToolStripMenuItem.Name = "QuotationToolStripMenuItem"
        Me.QuotationToolStripMenuItem.Size = New System.Drawing.Size(313, 28)
        Me.QuotationToolStripMenuItem.Text = "Quotation"
        '
        'NewQuotationToolStripMenuItem1
        '
        Me.NewQuotationToolStripMenuItem1.Name = "NewQuotationToolStripMenuItem1"
        Me.NewQuotationToolStripMenuItem1.Size = New System.Drawing.Size(218, 28)
        Me.NewQuotationToolStripMenuItem1.Text = "New Quotation"
        '
        'QuotationListToolStripMenuItem1
        '
        Me.QuotationListToolStripMenuItem1.Name = "QuotationListToolStripMenuItem1"
        Me.QuotationListToolStripMenuItem1.Size = New System.Drawing.Size(218, 28)
        Me.QuotationListToolStripMenuItem1.Text = "Quotation List"
        '
        'QuotationStatusToolStripMenuItem1
        '
        Me.QuotationStatusToolStripMenuItem1.Name = "QuotationStatusToolStripMenuItem1"
        Me.QuotationStatusToolStripMenuItem1.Size = New System.Drawing.Size(218, 28)
        Me.QuotationStatusToolStripMenuItem1.Text = "Quotation Status"
        '
        'QuotationHeaderToolStripMenuItem1
        '
        Me.QuotationHeaderToolStripMenuItem1.Name = "QuotationHeaderToolStripMenuItem1"
        Me.QuotationHeaderToolStripMenuItem1.Size = New System.Drawing.Size(218, 28)
        Me.QuotationHeaderToolStripMenuItem1.Text = "Quotation Header"
        '
        'RecurrenceToolStripMenuItem1
        '
        Me.RecurrenceToolStripMenuItem1.Name = "RecurrenceToolStripMenuItem1"
        Me.RecurrenceToolStripMenuItem1.Size = New System.Drawing.Size(313, 28)
        Me.RecurrenceToolStripMenuItem1.Text = "Recurrence"
        '
        'AppointmentsToolStripMenuItem1
        '
        Me.AppointmentsToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ListToolStripMenuItem2, Me.ListToolStripMenuItem, Me.CategoryToolStripMenuItem})
        Me.AppointmentsToolStripMenuItem1.Name = "AppointmentsToolStripMenuItem1"
        Me.AppointmentsToolStripMenuItem1.Size = New System.Drawing.Size(313, 28)
        Me.AppointmentsToolStripMenuItem1.Text = "Appointments"
        '
        'ListToolStripMenuItem2
        '
        Me.ListToolStripMenuItem2.Name = "ListToolStripMenuItem2"
        Me.ListToolStripMenuItem2.Size = New System.Drawing.Size(149, 28)
        Me.ListToolStripMenuItem2.Text = "List"
        '
        'ListToolStripMenuItem
        '
        Me.ListToolStripMenuItem.Name = "ListToolStripMenuItem"
        Me.ListToolStripMenuItem.Size = New System.Drawing.Size(149, 28)
        Me.ListToolStripMenuItem.Text = "Calendar"
        '
        'CategoryToolStripMenuItem
        '
        Me.CategoryToolStripMenuItem.Name = "CategoryToolStripMenuItem"
        Me.CategoryToolStripMenuItem.Size = New System.Drawing.Size(149, 28)
        Me.CategoryToolStripMenuItem.Text = "Category"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(310, 6)
        '
        'ResetContactPrepaidCreditToolStripMenuItem
        '
        Me.ResetContactPrepaidCreditToolStripMenuItem.Name = "ResetContactPrepaidCreditToolStripMenuItem"
        Me.ResetContactPrepaidCreditToolStripMenuItem.Size = New System.Drawing.Size(313, 28)
        Me.ResetContactPrepaidCreditToolStripMenuItem.Text = "Reset Contact Prepaid Credit"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(310, 6)
        '
        'stPet
        '
        Me.stPet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewPetToolStripMenuItem, Me.petList, Me.PetJobSheetToolStripMenuItem})
        Me.stPet.Name = "stPet"
        Me.stPet.Size = New System.Drawing.Size(313, 28)
        Me.stPet.Text = "Pet"
        '
        'NewPetToolStripMenuItem
        '
        Me.NewPetToolStripMenuItem.Name = "NewPetToolStripMenuItem"
        Me.NewPetToolStripMenuItem.Size = New System.Drawing.Size(183, 28)
        Me.NewPetToolStripMenuItem.Text = "New Pet"
        '
        'petList
        '
        Me.petList.Name = "petList"
        Me.petList.Size = New System.Drawing.Size(183, 28)
        Me.petList.Text = "Pet List"
        '
        'PetJobSheetToolStripMenuItem
        '
        Me.PetJobSheetToolStripMenuItem.Name = "PetJobSheetToolStripMenuItem"
        Me.PetJobSheetToolStripMenuItem.Size = New System.Drawing.Size(183, 28)
        Me.PetJobSheetToolStripMenuItem.Text = "Pet Job Sheet"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(310, 6)
        '
        'ExtraPersonalInformationToolStripMenuItem
        '
        Me.ExtraPersonalInformationToolStripMenuItem.Name = "ExtraPersonalInformationToolStripMenuItem"
        Me.ExtraPersonalInformationToolStripMenuItem.Size = New System.Drawing.Size(313, 28)
        Me.ExtraPersonalInformationToolStripMenuItem.Text = "Extra Personal Information"
        '
        'ContactSourceToolStripMenuItem
        '
        Me.ContactSourceToolStripMenuItem.Name = "ContactSourceToolStripMenuItem"
        Me.ContactSourceToolStripMenuItem.Size = New System.Drawing.Size(313, 28)
        Me.ContactSourceToolStripMenuItem.Text = "Contact Source"
        '
        'TermsToolStripMenuItem
        '
        Me.TermsToolStripMenuItem.Name = "TermsToolStripMenuItem"
        Me.TermsToolStripMenuItem.Size = New System.Drawing.Size(313, 28)
        Me.TermsToolStripMenuItem.Text = "Terms"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(310, 6)
        '
        'ContactEdit4xToolStripMenuItem
        '
        Me.ContactEdit4xToolStripMenuItem.Name = "ContactEdit4xToolStripMenuItem"
        Me.ContactEdit4xToolStripMenuItem.Size = New System.Drawing.Size(313, 28)
        Me.ContactEdit4xToolStripMenuItem.Text = "contact edit 4x"
        Me.ContactEdit4xToolStripMenuItem.Visible = False
        '
        'InventoryToolStripMenuItem
        '
        Me.InventoryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VendorToolStripMenuItem, Me.ToolStripMenuItem8, Me.QuickReceiveToolStripMenuItem, Me.btnInventory, Me.NewItemToolStripMenuItem, Me.ItemScannerToolStripMenuItem, Me.ToolStripMenuItem4, Me.VehicleToolStripMenuItem, Me.ToolStripSeparator1, Me.btnEditItem, Me.OfflineVoucherToolStripMenuItem, Me.PrintBarcodeToolStripMenuItem, Me.ToolStripSeparator3, Me.CouponUsageListToolStripMenuItem, Me.ToolStripMenuItem7, Me.StockRequestToolStripMenuItem, Me.SockIssueToolStripMenuItem})
        Me.InventoryToolStripMenuItem.Name = "InventoryToolStripMenuItem"
        Me.InventoryToolStripMenuItem.Size = New System.Drawing.Size(94, 27)
        Me.InventoryToolStripMenuItem.Text = "Inventory"
        '
        'VendorToolStripMenuItem
        '
        Me.VendorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VendorListToolStripMenuItem, Me.NewVendorToolStripMenuItem, Me.VendorTermsToolStripMenuItem, Me.ToolStripMenuItem20, Me.NewPurchaseOrderToolStripMenuItem, Me.PurchaseOrderListToolStripMenuItem, Me.POAttachmentsToolStripMenuItem, Me.ToolStripSeparator8, Me.DeliveryOrderToolStripMenuItem})
        Me.VendorToolStripMenuItem.Name = "VendorToolStripMenuItem"
        Me.VendorToolStripMenuItem.Size = New System.Drawing.Size(223, 28)
        Me.VendorToolStripMenuItem.Text = "Vendor"
        '
        'VendorListToolStripMenuItem
        '
        Me.VendorListToolStripMenuItem.Name = "VendorListToolStripMenuItem"
        Me.VendorListToolStripMenuItem.Size = New System.Drawing.Size(237, 28)
        Me.VendorListToolStripMenuItem.Text = "Vendor List"
        '
        'NewVendorToolStripMenuItem
        '
        Me.NewVendorToolStripMenuItem.Name = "NewVendorToolStripMenuItem"
        Me.NewVendorToolStripMenuItem.Size = New System.Drawing.Size(237, 28)
        Me.NewVendorToolStripMenuItem.Text = "New Vendor"
        '
        'VendorTermsToolStripMenuItem
        '
        Me.VendorTermsToolStripMenuItem.Name = "VendorTermsToolStripMenuItem"
        Me.VendorTermsToolStripMenuItem.Size = New System.Drawing.Size(237, 28)
        Me.VendorTermsToolStripMenuItem.Text = "Vendor Terms"
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(234, 6)
        '
        'NewPurchaseOrderToolStripMenuItem
        '
        Me.NewPurchaseOrderToolStripMenuItem.Name = "NewPurchaseOrderToolStripMenuItem"
        Me.NewPurchaseOrderToolStripMenuItem.Size = New System.Drawing.Size(237, 28)
        Me.NewPurchaseOrderToolStripMenuItem.Text = "New Purchase Order"
        '
        'PurchaseOrderListToolStripMenuItem
        '
        Me.PurchaseOrderListToolStripMenuItem.Name = "PurchaseOrderListToolStripMenuItem"
        Me.PurchaseOrderListToolStripMenuItem.Size = New System.Drawing.Size(237, 28)
        Me.PurchaseOrderListToolStripMenuItem.Text = "Purchase Order List"
        '
        'POAttachmentsToolStripMenuItem
        '
        Me.POAttachmentsToolStripMenuItem.Name = "POAttachmentsToolStripMenuItem"
        Me.POAttachmentsToolStripMenuItem.Size = New System.Drawing.Size(237, 28)
        Me.POAttachmentsToolStripMenuItem.Text = "PO Attachments"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(234, 6)
        '
        'DeliveryOrderToolStripMenuItem
        '
        Me.DeliveryOrderToolStripMenuItem.Name = "DeliveryOrderToolStripMenuItem"
        Me.DeliveryOrderToolStripMenuItem.Size = New System.Drawing.Size(237, 28)
        Me.DeliveryOrderToolStripMenuItem.Text = "Delivery Order"
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(220, 6)
        '
        'QuickReceiveToolStripMenuItem
        '
        Me.QuickReceiveToolStripMenuItem.Name = "QuickReceiveToolStripMenuItem"
        Me.QuickReceiveToolStripMenuItem.Size = New System.Drawing.Size(223, 28)
        Me.QuickReceiveToolStripMenuItem.Text = "Quick Receive"
        '
        'btnInventory
        '
        Me.btnInventory.Name = "btnInventory"
        Me.btnInventory.Size = New System.Drawing.Size(223, 28)
        Me.btnInventory.Text = "Inventory List"
        '
        'NewItemToolStripMenuItem
        '
        Me.NewItemToolStripMenuItem.Name = "NewItemToolStripMenuItem"
        Me.NewItemToolStripMenuItem.Size = New System.Drawing.Size(223, 28)
        Me.NewItemToolStripMenuItem.Text = "New Item"
        '
        'ItemScannerToolStripMenuItem
        '
        Me.ItemScannerToolStripMenuItem.Name = "ItemScannerToolStripMenuItem"
        Me.ItemScannerToolStripMenuItem.Size = New System.Drawing.Size(223, 28)
        Me.ItemScannerToolStripMenuItem.Text = "Item Scanner"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(220, 6)
        '
        'VehicleToolStripMenuItem
        '
        Me.VehicleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewVehicleToolStripMenuItem, Me.VehicleListToolStripMenuItem})
        Me.VehicleToolStripMenuItem.Name = "VehicleToolStripMenuItem"
        Me.VehicleToolStripMenuItem.Size = New System.Drawing.Size(223, 28)
        Me.VehicleToolStripMenuItem.Text = "Vehicle"
        '
        'NewVehicleToolStripMenuItem
        '
        Me.NewVehicleToolStripMenuItem.Name = "NewVehicleToolStripMenuItem"
        Me.NewVehicleToolStripMenuItem.Size = New System.Drawing.Size(173, 28)
        Me.NewVehicleToolStripMenuItem.Text = "New Vehicle"
        '
        'VehicleListToolStripMenuItem
        '
        Me.VehicleListToolStripMenuItem.Name = "VehicleListToolStripMenuItem"
        Me.VehicleListToolStripMenuItem.Size = New System.Drawing.Size(173, 28)
        Me.VehicleListToolStripMenuItem.Text = "Vehicle List"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(220, 6)
        '
        'btnEditItem
        '
        Me.btnEditItem.Name = "btnEditItem"
        Me.btnEditItem.Size = New System.Drawing.Size(223, 28)
        Me.btnEditItem.Text = "Edit Selected Item"
        '
        'OfflineVoucherToolStripMenuItem
        '
        Me.OfflineVoucherToolStripMenuItem.Name = "OfflineVoucherToolStripMenuItem"
        Me.OfflineVoucherToolStripMenuItem.Size = New System.Drawing.Size(223, 28)
        Me.OfflineVoucherToolStripMenuItem.Text = "Coupon (Offline)"
        '
        'PrintBarcodeToolStripMenuItem
        '
        Me.PrintBarcodeToolStripMenuItem.Name = "PrintBarcodeToolStripMenuItem"
        Me.PrintBarcodeToolStripMenuItem.Size = New System.Drawing.Size(223, 28)
        Me.PrintBarcodeToolStripMenuItem.Text = "Print Barcode"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(220, 6)
        '
        'CouponUsageListToolStripMenuItem
        '
        Me.CouponUsageListToolStripMenuItem.Name = "CouponUsageListToolStripMenuItem"
        Me.CouponUsageListToolStripMenuItem.Size = New System.Drawing.Size(223, 28)
        Me.CouponUsageListToolStripMenuItem.Text = "Coupon Usage List"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(220, 6)
        '
        'StockRequestToolStripMenuItem
        '
        Me.StockRequestToolStripMenuItem.Name = "StockRequestToolStripMenuItem"
        Me.StockRequestToolStripMenuItem.Size = New System.Drawing.Size(223, 28)
        Me.StockRequestToolStripMenuItem.Text = "Stock Request"
        '
        'SockIssueToolStripMenuItem
        '
        Me.SockIssueToolStripMenuItem.Name = "SockIssueToolStripMenuItem"
        Me.SockIssueToolStripMenuItem.Size = New System.Drawing.Size(223, 28)
        Me.SockIssueToolStripMenuItem.Text = "Stock Issue"
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LedgerToolStripMenuItem, Me.ReceivableToolStripMenuItem, Me.AccountPayableToolStripMenuItem, Me.UtilitiesBillToolStripMenuItem, Me.PostToolStripMenuItem})
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(109, 27)
        Me.ToolStripMenuItem13.Text = "Accounting"
        '
        'LedgerToolStripMenuItem
        '
        Me.LedgerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChartOfAccountToolStripMenuItem, Me.GeneralLedgerToolStripMenuItem1, Me.JournalEntriesToolStripMenuItem, Me.BankReconcilationToolStripMenuItem, Me.ReportsToolStripMenuItem, Me.FinancialStatementToolStripMenuItem, Me.SetupToolStripMenuItem})
        Me.LedgerToolStripMenuItem.Name = "LedgerToolStripMenuItem"
        Me.LedgerToolStripMenuItem.Size = New System.Drawing.Size(228, 28)
        Me.LedgerToolStripMenuItem.Text = "Ledger"
        '
        'ChartOfAccountToolStripMenuItem
        '
        Me.ChartOfAccountToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewAccountCodeToolStripMenuItem, Me.tsmAccList})
        Me.ChartOfAccountToolStripMenuItem.Name = "ChartOfAccountToolStripMenuItem"
        Me.ChartOfAccountToolStripMenuItem.Size = New System.Drawing.Size(229, 28)
        Me.ChartOfAccountToolStripMenuItem.Text = "Chart of Account"
        '
        'NewAccountCodeToolStripMenuItem
        '
        Me.NewAccountCodeToolStripMenuItem.Name = "NewAccountCodeToolStripMenuItem"
        Me.NewAccountCodeToolStripMenuItem.Size = New System.Drawing.Size(227, 28)
        Me.NewAccountCodeToolStripMenuItem.Text = "New Account Code"
        '
        'tsmAccList
        '
        Me.tsmAccList.Name = "tsmAccList"
        Me.tsmAccList.Size = New System.Drawing.Size(227, 28)
        Me.tsmAccList.Text = "Account List"
        '
        'GeneralLedgerToolStripMenuItem1
        '
        Me.GeneralLedgerToolStripMenuItem1.Name = "GeneralLedgerToolStripMenuItem1"
        Me.GeneralLedgerToolStripMenuItem1.Size = New System.Drawing.Size(229, 28)
        Me.GeneralLedgerToolStripMenuItem1.Text = "General Ledger"
        '
        'JournalEntriesToolStripMenuItem
        '
        Me.JournalEntriesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.JournalEntriesListToolStripMenuItem, Me.NewJournalEntriesToolStripMenuItem})
        Me.JournalEntriesToolStripMenuItem.Name = "JournalEntriesToolStripMenuItem"
        Me.JournalEntriesToolStripMenuItem.Size = New System.Drawing.Size(229, 28)
        Me.JournalEntriesToolStripMenuItem.Text = "Journal Entries"
        '
        'JournalEntriesListToolStripMenuItem
        '
        Me.JournalEntriesListToolStripMenuItem.Name = "JournalEntriesListToolStripMenuItem"
        Me.JournalEntriesListToolStripMenuItem.Size = New System.Drawing.Size(230, 28)
        Me.JournalEntriesListToolStripMenuItem.Text = "Journal Entries List"
        '
        'NewJournalEntriesToolStripMenuItem
        '
        Me.NewJournalEntriesToolStripMenuItem.Name = "NewJournalEntriesToolStripMenuItem"
        Me.NewJournalEntriesToolStripMenuItem.Size = New System.Drawing.Size(230, 28)
        Me.NewJournalEntriesToolStripMenuItem.Text = "New Journal Entries"
        '
        'BankReconcilationToolStripMenuItem
        '
        Me.BankReconcilationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewBankReconToolStripMenuItem, Me.BankReconListToolStripMenuItem})
        Me.BankReconcilationToolStripMenuItem.Name = "BankReconcilationToolStripMenuItem"
        Me.BankReconcilationToolStripMenuItem.Size = New System.Drawing.Size(229, 28)
        Me.BankReconcilationToolStripMenuItem.Text = "Bank Reconciliation"
        '
        'NewBankReconToolStripMenuItem
        '
        Me.NewBankReconToolStripMenuItem.Name = "NewBankReconToolStripMenuItem"
        Me.NewBankReconToolStripMenuItem.Size = New System.Drawing.Size(208, 28)
        Me.NewBankReconToolStripMenuItem.Text = "New Bank Recon"
        '
        'BankReconListToolStripMenuItem
        '
        Me.BankReconListToolStripMenuItem.Name = "BankReconListToolStripMenuItem"
        Me.BankReconListToolStripMenuItem.Size = New System.Drawing.Size(208, 28)
        Me.BankReconListToolStripMenuItem.Text = "Bank Recon List"
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeneralLedgerToolStripMenuItem, Me.AgingReportToolStripMenuItem})
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Size = New System.Drawing.Size(229, 28)
        Me.ReportsToolStripMenuItem.Text = "Reports"
        '
        'GeneralLedgerToolStripMenuItem
        '
        Me.GeneralLedgerToolStripMenuItem.Name = "GeneralLedgerToolStripMenuItem"
        Me.GeneralLedgerToolStripMenuItem.Size = New System.Drawing.Size(196, 28)
        Me.GeneralLedgerToolStripMenuItem.Text = "General Ledger"
        '
        'AgingReportToolStripMenuItem
        '
        Me.AgingReportToolStripMenuItem.Name = "AgingReportToolStripMenuItem"
        Me.AgingReportToolStripMenuItem.Size = New System.Drawing.Size(196, 28)
        Me.AgingReportToolStripMenuItem.Text = "Aging Report"
        '
        'FinancialStatementToolStripMenuItem
        '
        Me.FinancialStatementToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProfitAndLossToolStripMenuItem, Me.IncomeStatementToolStripMenuItem, Me.InventoriesToolStripMenuItem, Me.BalanceSheetToolStripMenuItem, Me.StatementOfCashFlowToolStripMenuItem})
        Me.FinancialStatementToolStripMenuItem.Name = "FinancialStatementToolStripMenuItem"
        Me.FinancialStatementToolStripMenuItem.Size = New System.Drawing.Size(229, 28)
        Me.FinancialStatementToolStripMenuItem.Text = "Financial Statement"
        '
        'ProfitAndLossToolStripMenuItem
        '
        Me.ProfitAndLossToolStripMenuItem.Name = "ProfitAndLossToolStripMenuItem"
        Me.ProfitAndLossToolStripMenuItem.Size = New System.Drawing.Size(259, 28)
        Me.ProfitAndLossToolStripMenuItem.Text = "Profit and Loss"
        '
        'IncomeStatementToolStripMenuItem
        '
        Me.IncomeStatementToolStripMenuItem.Name = "IncomeStatementToolStripMenuItem"
        Me.IncomeStatementToolStripMenuItem.Size = New System.Drawing.Size(259, 28)
        Me.IncomeStatementToolStripMenuItem.Text = "Income Statement"
        '
        'InventoriesToolStripMenuItem
        '
        Me.InventoriesToolStripMenuItem.Name = "InventoriesToolStripMenuItem"
        Me.InventoriesToolStripMenuItem.Size = New System.Drawing.Size(259, 28)
        Me.InventoriesToolStripMenuItem.Text = "Inventories"
        '
        'BalanceSheetToolStripMenuItem
        '
        Me.BalanceSheetToolStripMenuItem.Name = "BalanceSheetToolStripMenuItem"
        Me.BalanceSheetToolStripMenuItem.Size = New System.Drawing.Size(259, 28)
        Me.BalanceSheetToolStripMenuItem.Text = "Balance Sheet"
        '
        'StatementOfCashFlowToolStripMenuItem
        '
        Me.StatementOfCashFlowToolStripMenuItem.Name = "StatementOfCashFlowToolStripMenuItem"
        Me.StatementOfCashFlowToolStripMenuItem.Size = New System.Drawing.Size(259, 28)
        Me.StatementOfCashFlowToolStripMenuItem.Text = "Statement of Cash Flow"
        '
        'SetupToolStripMenuItem
        '
        Me.SetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmPurchaseLedgerSetup, Me.tsmSalesLedger, Me.StockMaintenanceToolStripMenuItem})
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        Me.SetupToolStripMenuItem.Size = New System.Drawing.Size(229, 28)
        Me.SetupToolStripMenuItem.Text = "Setup"
        '
        'tsmPurchaseLedgerSetup
        '
        Me.tsmPurchaseLedgerSetup.Name = "tsmPurchaseLedgerSetup"
        Me.tsmPurchaseLedgerSetup.Size = New System.Drawing.Size(206, 28)
        Me.tsmPurchaseLedgerSetup.Text = "Purchase Ledger"
        '
        'tsmSalesLedger
        '
        Me.tsmSalesLedger.Name = "tsmSalesLedger"
        Me.tsmSalesLedger.Size = New System.Drawing.Size(206, 28)
        Me.tsmSalesLedger.Text = "Sales Ledger"
        '
        'StockMaintenanceToolStripMenuItem
        '
        Me.StockMaintenanceToolStripMenuItem.Name = "StockMaintenanceToolStripMenuItem"
        Me.StockMaintenanceToolStripMenuItem.Size = New System.Drawing.Size(206, 28)
        Me.StockMaintenanceToolStripMenuItem.Text = "Stock Value"
        '
        'ReceivableToolStripMenuItem
        '
        Me.ReceivableToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewInvoiceToolStripMenuItem, Me.InvoiceListToolStripMenuItem, Me.InvoiceSettingToolStripMenuItem, Me.ToolStripMenuItem17, Me.NewReceiptToolStripMenuItem, Me.NewReceiptVoucherToolStripMenuItem, Me.ReceiptListToolStripMenuItem, Me.OfficialReceiptSettingToolStripMenuItem, Me.ARReturnToolStripMenuItem, Me.ToolStripSeparator7, Me.CashSalesListToolStripMenuItem, Me.ToolStripMenuItem18, Me.ShippingMethodToolStripMenuItem, Me.CashBookToolStripMenuItem, Me.CreditNoteToolStripMenuItem})
        Me.ReceivableToolStripMenuItem.Name = "ReceivableToolStripMenuItem"
        Me.ReceivableToolStripMenuItem.Size = New System.Drawing.Size(228, 28)
        Me.ReceivableToolStripMenuItem.Text = "Account Receivable"
        '
        'NewInvoiceToolStripMenuItem
        '
        Me.NewInvoiceToolStripMenuItem.Name = "NewInvoiceToolStripMenuItem"
        Me.NewInvoiceToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.NewInvoiceToolStripMenuItem.Text = "New Invoice"
        '
        'InvoiceListToolStripMenuItem
        '
        Me.InvoiceListToolStripMenuItem.Name = "InvoiceListToolStripMenuItem"
        Me.InvoiceListToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.InvoiceListToolStripMenuItem.Text = "Invoice List"
        '
        'InvoiceSettingToolStripMenuItem
        '
        Me.InvoiceSettingToolStripMenuItem.Name = "InvoiceSettingToolStripMenuItem"
        Me.InvoiceSettingToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.InvoiceSettingToolStripMenuItem.Text = "Invoice Setting"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(249, 6)
        '
        'NewReceiptToolStripMenuItem
        '
        Me.NewReceiptToolStripMenuItem.Name = "NewReceiptToolStripMenuItem"
        Me.NewReceiptToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.NewReceiptToolStripMenuItem.Text = "New Official Receipt"
        '
        'NewReceiptVoucherToolStripMenuItem
        '
        Me.NewReceiptVoucherToolStripMenuItem.Name = "NewReceiptVoucherToolStripMenuItem"
        Me.NewReceiptVoucherToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.NewReceiptVoucherToolStripMenuItem.Text = "New Receipt Voucher"
        '
        'ReceiptListToolStripMenuItem
        '
        Me.ReceiptListToolStripMenuItem.Name = "ReceiptListToolStripMenuItem"
        Me.ReceiptListToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.ReceiptListToolStripMenuItem.Text = "Official Receipt List"
        '
        'OfficialReceiptSettingToolStripMenuItem
        '
        Me.OfficialReceiptSettingToolStripMenuItem.Name = "OfficialReceiptSettingToolStripMenuItem"
        Me.OfficialReceiptSettingToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.OfficialReceiptSettingToolStripMenuItem.Text = "Official Receipt Setting"
        '
        'ARReturnToolStripMenuItem
        '
        Me.ARReturnToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewARReturnToolStripMenuItem, Me.ARReturnListToolStripMenuItem})
        Me.ARReturnToolStripMenuItem.Name = "ARReturnToolStripMenuItem"
        Me.ARReturnToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.ARReturnToolStripMenuItem.Text = "A/R Return"
        '
        'NewARReturnToolStripMenuItem
        '
        Me.NewARReturnToolStripMenuItem.Name = "NewARReturnToolStripMenuItem"
        Me.NewARReturnToolStripMenuItem.Size = New System.Drawing.Size(203, 28)
        Me.NewARReturnToolStripMenuItem.Text = "New A/R Return"
        '
        'ARReturnListToolStripMenuItem
        '
        Me.ARReturnListToolStripMenuItem.Name = "ARReturnListToolStripMenuItem"
        Me.ARReturnListToolStripMenuItem.Size = New System.Drawing.Size(203, 28)
        Me.ARReturnListToolStripMenuItem.Text = "A/R Return List"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(249, 6)
        '
        'CashSalesListToolStripMenuItem
        '
        Me.CashSalesListToolStripMenuItem.Name = "CashSalesListToolStripMenuItem"
        Me.CashSalesListToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.CashSalesListToolStripMenuItem.Text = "Cash Sales List"
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(249, 6)
        '
        'ShippingMethodToolStripMenuItem
        '
        Me.ShippingMethodToolStripMenuItem.Name = "ShippingMethodToolStripMenuItem"
        Me.ShippingMethodToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.ShippingMethodToolStripMenuItem.Text = "Shipping Method"
        '
        'CashBookToolStripMenuItem
        '
        Me.CashBookToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewCashBookToolStripMenuItem, Me.CashBookListToolStripMenuItem, Me.cashbooksetting})
        Me.CashBookToolStripMenuItem.Name = "CashBookToolStripMenuItem"
        Me.CashBookToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.CashBookToolStripMenuItem.Text = "Cash Book"
        '
        'NewCashBookToolStripMenuItem
        '
        Me.NewCashBookToolStripMenuItem.Name = "NewCashBookToolStripMenuItem"
        Me.NewCashBookToolStripMenuItem.Size = New System.Drawing.Size(199, 28)
        Me.NewCashBookToolStripMenuItem.Text = "New Cash Book"
        '
        'CashBookListToolStripMenuItem
        '
        Me.CashBookListToolStripMenuItem.Name = "CashBookListToolStripMenuItem"
        Me.CashBookListToolStripMenuItem.Size = New System.Drawing.Size(199, 28)
        Me.CashBookListToolStripMenuItem.Text = "Cash Book List"
        '
        'cashbooksetting
        '
        Me.cashbooksetting.Name = "cashbooksetting"
        Me.cashbooksetting.Size = New System.Drawing.Size(199, 28)
        Me.cashbooksetting.Text = "Setting"
        '
        'CreditNoteToolStripMenuItem
        '
        Me.CreditNoteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewCreditNoteToolStripMenuItem, Me.CreditNoteListToolStripMenuItem})
        Me.CreditNoteToolStripMenuItem.Name = "CreditNoteToolStripMenuItem"
        Me.CreditNoteToolStripMenuItem.Size = New System.Drawing.Size(252, 28)
        Me.CreditNoteToolStripMenuItem.Text = "Credit Note"
        '
        'NewCreditNoteToolStripMenuItem
        '
        Me.NewCreditNoteToolStripMenuItem.Name = "NewCreditNoteToolStripMenuItem"
        Me.NewCreditNoteToolStripMenuItem.Size = New System.Drawing.Size(208, 28)
        Me.NewCreditNoteToolStripMenuItem.Text = "New Credit Note"
        '
        'CreditNoteListToolStripMenuItem
        '
        Me.CreditNoteListToolStripMenuItem.Name = "CreditNoteListToolStripMenuItem"
        Me.CreditNoteListToolStripMenuItem.Size = New System.Drawing.Size(208, 28)
        Me.CreditNoteListToolStripMenuItem.Text = "Credit Note List"
        '
        'AccountPayableToolStripMenuItem
        '
        Me.AccountPayableToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VendorInvoiceListToolStripMenuItem, Me.ToolStripMenuItem21, Me.NewVendorInvoiceToolStripMenuItem, Me.ToolStripMenuItem14, Me.VendorPaymentToolStripMenuItem, Me.NewVendorPaymentToolStripMenuItem, Me.NewPaymentVoucherWoInvoiceToolStripMenuItem, Me.ToolStripMenuItem15, Me.APCreditNoteToolStripMenuItem, Me.APCreditNoteListToolStripMenuItem, Me.ToolStripMenuItem16, Me.APDebitNoteToolStripMenuItem, Me.APDebitNoteListToolStripMenuItem, Me.SettingToolStripMenuItem1})
        Me.AccountPayableToolStripMenuItem.Name = "AccountPayableToolStripMenuItem"
        Me.AccountPayableToolStripMenuItem.Size = New System.Drawing.Size(228, 28)
        Me.AccountPayableToolStripMenuItem.Text = "Account Payable"
        '
        'VendorInvoiceListToolStripMenuItem
        '
        Me.VendorInvoiceListToolStripMenuItem.Name = "VendorInvoiceListToolStripMenuItem"
        Me.VendorInvoiceListToolStripMenuItem.Size = New System.Drawing.Size(346, 28)
        Me.VendorInvoiceListToolStripMenuItem.Text = "Vendor Invoice List"
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.Size = New System.Drawing.Size(346, 28)
        Me.ToolStripMenuItem21.Text = "New A/P Invoice"
        '
        'NewVendorInvoiceToolStripMenuItem
        '
        Me.NewVendorInvoiceToolStripMenuItem.Name = "NewVendorInvoiceToolStripMenuItem"
        Me.NewVendorInvoiceToolStripMenuItem.Size = New System.Drawing.Size(346, 28)
        Me.NewVendorInvoiceToolStripMenuItem.Text = "New Vendor Invoice"
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(343, 6)
        '
        'VendorPaymentToolStripMenuItem
        '
        Me.VendorPaymentToolStripMenuItem.Name = "VendorPaymentToolStripMenuItem"
        Me.VendorPaymentToolStripMenuItem.Size = New System.Drawing.Size(346, 28)
        Me.VendorPaymentToolStripMenuItem.Text = "Payment Voucher List"
        '
        'NewVendorPaymentToolStripMenuItem
        '
        Me.NewVendorPaymentToolStripMenuItem.Name = "NewVendorPaymentToolStripMenuItem"
        Me.NewVendorPaymentToolStripMenuItem.Size = New System.Drawing.Size(346, 28)
        Me.NewVendorPaymentToolStripMenuItem.Text = "New Payment Voucher"
        '
        'NewPaymentVoucherWoInvoiceToolStripMenuItem
        '
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem.Name = "NewPaymentVoucherWoInvoiceToolStripMenuItem"
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem.Size = New System.Drawing.Size(346, 28)
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem.Text = "New Payment Voucher w/o Invoice"
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(343, 6)
        '
        'APCreditNoteToolStripMenuItem
        '
        Me.APCreditNoteToolStripMenuItem.Name = "APCreditNoteToolStripMenuItem"
        Me.APCreditNoteToolStripMenuItem.Size = New System.Drawing.Size(346, 28)
        Me.APCreditNoteToolStripMenuItem.Text = "New A/P Credit Note"
        '
        'APCreditNoteListToolStripMenuItem
        '
        Me.APCreditNoteListToolStripMenuItem.Name = "APCreditNoteListToolStripMenuItem"
        Me.APCreditNoteListToolStripMenuItem.Size = New System.Drawing.Size(346, 28)
        Me.APCreditNoteListToolStripMenuItem.Text = "A/P Credit Note List"
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(343, 6)
        '
        'APDebitNoteToolStripMenuItem
        '
        Me.APDebitNoteToolStripMenuItem.Name = "APDebitNoteToolStripMenuItem"
        Me.APDebitNoteToolStripMenuItem.Size = New System.Drawing.Size(346, 28)
        Me.APDebitNoteToolStripMenuItem.Text = "New A/P Debit Note"
        '
        'APDebitNoteListToolStripMenuItem
        '
        Me.APDebitNoteListToolStripMenuItem.Name = "APDebitNoteListToolStripMenuItem"
        Me.APDebitNoteListToolStripMenuItem.Size = New System.Drawing.Size(346, 28)
        Me.APDebitNoteListToolStripMenuItem.Text = "A/P Debit Note List"
        '
        'SettingToolStripMenuItem1
        '
        Me.SettingToolStripMenuItem1.Name = "SettingToolStripMenuItem1"
        Me.SettingToolStripMenuItem1.Size = New System.Drawing.Size(346, 28)
        Me.SettingToolStripMenuItem1.Text = "Setting"
        '
        'UtilitiesBillToolStripMenuItem
        '
        Me.UtilitiesBillToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UtilitiesBillToolStripMenuItem1, Me.BillListToolStripMenuItem, Me.UtilitiesTypeToolStripMenuItem})
        Me.UtilitiesBillToolStripMenuItem.Name = "UtilitiesBillToolStripMenuItem"
        Me.UtilitiesBillToolStripMenuItem.Size = New System.Drawing.Size(228, 28)
        Me.UtilitiesBillToolStripMenuItem.Text = "Utilities Bill"
        '
        'UtilitiesBillToolStripMenuItem1
        '
        Me.UtilitiesBillToolStripMenuItem1.Name = "UtilitiesBillToolStripMenuItem1"
        Me.UtilitiesBillToolStripMenuItem1.Size = New System.Drawing.Size(176, 28)
        Me.UtilitiesBillToolStripMenuItem1.Text = "Utilities Bill"
        '
        'BillListToolStripMenuItem
        '
        Me.BillListToolStripMenuItem.Name = "BillListToolStripMenuItem"
        Me.BillListToolStripMenuItem.Size = New System.Drawing.Size(176, 28)
        Me.BillListToolStripMenuItem.Text = "Bill List"
        '
        'UtilitiesTypeToolStripMenuItem
        '
        Me.UtilitiesTypeToolStripMenuItem.Name = "UtilitiesTypeToolStripMenuItem"
        Me.UtilitiesTypeToolStripMenuItem.Size = New System.Drawing.Size(176, 28)
        Me.UtilitiesTypeToolStripMenuItem.Text = "Utilities Type"
        '
        'PostToolStripMenuItem
        '
        Me.PostToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SQLAccountingSettingsToolStripMenuItem, Me.SQLAccountingToolStripMenuItem})
        Me.PostToolStripMenuItem.Name = "PostToolStripMenuItem"
        Me.PostToolStripMenuItem.Size = New System.Drawing.Size(228, 28)
        Me.PostToolStripMenuItem.Text = "Post"
        '
        'SQLAccountingSettingsToolStripMenuItem
        '
        Me.SQLAccountingSettingsToolStripMenuItem.Name = "SQLAccountingSettingsToolStripMenuItem"
        Me.SQLAccountingSettingsToolStripMenuItem.Size = New System.Drawing.Size(268, 28)
        Me.SQLAccountingSettingsToolStripMenuItem.Text = "SQL Accounting Settings"
        '
        'SQLAccountingToolStripMenuItem
        '
        Me.SQLAccountingToolStripMenuItem.Name = "SQLAccountingToolStripMenuItem"
        Me.SQLAccountingToolStripMenuItem.Size = New System.Drawing.Size(268, 28)
        Me.SQLAccountingToolStripMenuItem.Text = "SQL Accounting"
        '
        'btnISMS
        '
        Me.btnISMS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BulkSMSToolStripMenuItem, Me.EmailToolStripMenuItem, Me.PresetEmailSMSToolStripMenuItem})
        Me.btnISMS.Name = "btnISMS"
        Me.btnISMS.Size = New System.Drawing.Size(107, 27)
        Me.btnISMS.Text = "iSMS/Email"
        '
        'BulkSMSToolStripMenuItem
        '
        Me.BulkSMSToolStripMenuItem.Name = "BulkSMSToolStripMenuItem"
        Me.BulkSMSToolStripMenuItem.Size = New System.Drawing.Size(223, 28)
        Me.BulkSMSToolStripMenuItem.Text = "SMS Marketing"
        '
        'EmailToolStripMenuItem
        '
        Me.EmailToolStripMenuItem.Name = "EmailToolStripMenuItem"
        Me.EmailToolStripMenuItem.Size = New System.Drawing.Size(223, 28)
        Me.EmailToolStripMenuItem.Text = "Email"
        '
        'PresetEmailSMSToolStripMenuItem
        '
        Me.PresetEmailSMSToolStripMenuItem.Name = "PresetEmailSMSToolStripMenuItem"
        Me.PresetEmailSMSToolStripMenuItem.Size = New System.Drawing.Size(223, 28)
        Me.PresetEmailSMSToolStripMenuItem.Text = "Preset Email / SMS"
        '
        'OperationsToolStripMenuItem
        '
        Me.OperationsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCamera, Me.btnOpenDrawer, Me.ReceiptStatusToolStripMenuItem, Me.QueueNumberToolStripMenuItem, Me.btnQueueMng, Me.QueueDisplayToolStripMenuItem, Me.VoIPIntegrationToolStripMenuItem, Me.PayWithRFIDToolStripMenuItem, Me.Open2ndScreenToolStripMenuItem})
        Me.OperationsToolStripMenuItem.Name = "OperationsToolStripMenuItem"
        Me.OperationsToolStripMenuItem.Size = New System.Drawing.Size(106, 27)
        Me.OperationsToolStripMenuItem.Text = "Operations"
        '
        'btnCamera
        '
        Me.btnCamera.Name = "btnCamera"
        Me.btnCamera.Size = New System.Drawing.Size(212, 28)
        Me.btnCamera.Text = "Camera"
        '
        'btnOpenDrawer
        '
        Me.btnOpenDrawer.Name = "btnOpenDrawer"
        Me.btnOpenDrawer.Size = New System.Drawing.Size(212, 28)
        Me.btnOpenDrawer.Text = "Open Drawer"
        '
        'ReceiptStatusToolStripMenuItem
        '
        Me.ReceiptStatusToolStripMenuItem.Name = "ReceiptStatusToolStripMenuItem"
        Me.ReceiptStatusToolStripMenuItem.Size = New System.Drawing.Size(212, 28)
        Me.ReceiptStatusToolStripMenuItem.Text = "Receipt Status"
        '
        'QueueNumberToolStripMenuItem
        '
        Me.QueueNumberToolStripMenuItem.Name = "QueueNumberToolStripMenuItem"
        Me.QueueNumberToolStripMenuItem.Size = New System.Drawing.Size(212, 28)
        Me.QueueNumberToolStripMenuItem.Text = "Queue Number"
        '
        'btnQueueMng
        '
        Me.btnQueueMng.Name = "btnQueueMng"
        Me.btnQueueMng.Size = New System.Drawing.Size(212, 28)
        Me.btnQueueMng.Text = "Queue Manager"
        '
        'QueueDisplayToolStripMenuItem
        '
        Me.QueueDisplayToolStripMenuItem.Name = "QueueDisplayToolStripMenuItem"
        Me.QueueDisplayToolStripMenuItem.Size = New System.Drawing.Size(212, 28)
        Me.QueueDisplayToolStripMenuItem.Text = "Queue Display"
        '
        'VoIPIntegrationToolStripMenuItem
        '
        Me.VoIPIntegrationToolStripMenuItem.Name = "VoIPIntegrationToolStripMenuItem"
        Me.VoIPIntegrationToolStripMenuItem.Size = New System.Drawing.Size(212, 28)
        Me.VoIPIntegrationToolStripMenuItem.Text = "VoIP integration"
        Me.VoIPIntegrationToolStripMenuItem.Visible = False
        '
        'PayWithRFIDToolStripMenuItem
        '
        Me.PayWithRFIDToolStripMenuItem.Name = "PayWithRFIDToolStripMenuItem"
        Me.PayWithRFIDToolStripMenuItem.Size = New System.Drawing.Size(212, 28)
        Me.PayWithRFIDToolStripMenuItem.Text = "Pay With RFID"
        '
        'Open2ndScreenToolStripMenuItem
        '
        Me.Open2ndScreenToolStripMenuItem.Name = "Open2ndScreenToolStripMenuItem"
        Me.Open2ndScreenToolStripMenuItem.Size = New System.Drawing.Size(212, 28)
        Me.Open2ndScreenToolStripMenuItem.Text = "Open 2nd Screen"
        '
        'btnAttn
        '
        Me.btnAttn.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AttendanceClockToolStripMenuItem, Me.AttendanceListToolStripMenuItem, Me.SettingToolStripMenuItem, Me.UploadAttendanceToolStripMenuItem, Me.AttendanceTypeToolStripMenuItem})
        Me.btnAttn.Name = "btnAttn"
        Me.btnAttn.Size = New System.Drawing.Size(110, 27)
        Me.btnAttn.Text = "Attendance"
        '
        'AttendanceClockToolStripMenuItem
        '
        Me.AttendanceClockToolStripMenuItem.Name = "AttendanceClockToolStripMenuItem"
        Me.AttendanceClockToolStripMenuItem.Size = New System.Drawing.Size(228, 28)
        Me.AttendanceClockToolStripMenuItem.Text = "Attendance Clock"
        '
        'AttendanceListToolStripMenuItem
        '
        Me.AttendanceListToolStripMenuItem.Name = "AttendanceListToolStripMenuItem"
        Me.AttendanceListToolStripMenuItem.Size = New System.Drawing.Size(228, 28)
        Me.AttendanceListToolStripMenuItem.Text = "Attendance List"
        '
        'SettingToolStripMenuItem
        '
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        Me.SettingToolStripMenuItem.Size = New System.Drawing.Size(228, 28)
        Me.SettingToolStripMenuItem.Text = "Attendance Setting"
        '
        'UploadAttendanceToolStripMenuItem
        '
        Me.UploadAttendanceToolStripMenuItem.Name = "UploadAttendanceToolStripMenuItem"
        Me.UploadAttendanceToolStripMenuItem.Size = New System.Drawing.Size(228, 28)
        Me.UploadAttendanceToolStripMenuItem.Text = "Upload Attendance"
        '
        'AttendanceTypeToolStripMenuItem
        '
        Me.AttendanceTypeToolStripMenuItem.Name = "AttendanceTypeToolStripMenuItem"
        Me.AttendanceTypeToolStripMenuItem.Size = New System.Drawing.Size(228, 28)
        Me.AttendanceTypeToolStripMenuItem.Text = "Attendance Type"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IndexToolStripMenuItem, Me.btnInfo, Me.SupportSuggestionToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(57, 27)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'IndexToolStripMenuItem
        '
        Me.IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
        Me.IndexToolStripMenuItem.Size = New System.Drawing.Size(243, 28)
        Me.IndexToolStripMenuItem.Text = "Index"
        '
        'btnInfo
        '
        Me.btnInfo.Name = "btnInfo"
        Me.btnInfo.Size = New System.Drawing.Size(243, 28)
        Me.btnInfo.Text = "System Info"
        '
        'SupportSuggestionToolStripMenuItem
        '
        Me.SupportSuggestionToolStripMenuItem.Name = "SupportSuggestionToolStripMenuItem"
        Me.SupportSuggestionToolStripMenuItem.Size = New System.Drawing.Size(243, 28)
        Me.SupportSuggestionToolStripMenuItem.Text = "Support / Suggestion"
        '
        'frmMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(972, 309)
        Me.Controls.Add(Me.mnu1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMenu"
        Me.Text = "Menu"
        Me.mnu1.ResumeLayout(False)
        Me.mnu1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
