Partial Class MDIAccounting
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIAccounting))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.SystemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SyncToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsLEDAnnouncement = New System.Windows.Forms.ToolStripMenuItem()
        Me.LEDProgramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LEDProgramScheduleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportDesignerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesignToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportFromSQLAccountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContactsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContactListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewContactToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomerItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebtorTermsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.AppointmentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewEventToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenLockerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeliveryOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeliveryOrderListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServicesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsNewTask = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsTasksList = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsNewServiceHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsServiceHistoryList = New System.Windows.Forms.ToolStripMenuItem()
        Me.PetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewPetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PetListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VehicleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewVehicleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VehicleListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LedgerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeneralLedgerToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CashBookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewOfficialReceiptWoInvoiceToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartOfAccountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAccList = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewAccountCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JournalEntriesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.JournalEntriesListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewJournalEntriesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BankReconcilationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewBankReconToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BankReconListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FinancialStatementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProfitAndLossToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IncomeStatementToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InventoriesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BalanceSheetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatementOfCashFlowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GeneralLedgerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AgingReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GST03ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPurchaseLedgerSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSalesLedger = New System.Windows.Forms.ToolStripMenuItem()
        Me.StockMaintenanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TaxCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccountCodeFromSQLAccountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceivablesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewInvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InvoiceListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewReceiptToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewOfficialReceiptWoInvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiptListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.POSReceiptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CashSalesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewCashSalesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CashSalesListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cashbooksetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuotationToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewQuotationToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuotationListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuotationStatusToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuotationHeaderToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreditNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewCreditNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreditNoteListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebitNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewDebitNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebitNoteListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ARReturnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewARReturnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ARReturnListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShippingMethodToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecurrenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AccPayableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorInvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewAPInvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewVendorInvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.APPaymentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewPaymentVoucherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorPaymentListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UtilitiesBillToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UtilitiesBillToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.BillListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UtilitiesTypeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewAPCreditNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.APCreditNoteListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.APDebitNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewAPDebitNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.APDebitNoteListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InventoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InventoryListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.PriceCheckerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmNewVendor = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmVendorList = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmVendorTerm = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.NewPurchaseOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PurchaseOrderListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpensesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemTypesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.IndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.flowOpenedWindows = New System.Windows.Forms.FlowLayoutPanel()
        Me.FiscalYearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.AllowMerge = False
        Me.MenuStrip.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SystemToolStripMenuItem, Me.ContactsToolStripMenuItem, Me.ServicesToolStripMenuItem, Me.PetToolStripMenuItem, Me.VehicleToolStripMenuItem, Me.LedgerToolStripMenuItem, Me.ReceivablesToolStripMenuItem, Me.AccPayableToolStripMenuItem, Me.InventoryToolStripMenuItem, Me.VendorToolStripMenuItem, Me.ExpensesToolStripMenuItem, Me.HelpMenu})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1033, 25)
        Me.MenuStrip.TabIndex = 5
        Me.MenuStrip.Text = "MenuStrip"
        '
        'SystemToolStripMenuItem
        '
        Me.SystemToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SyncToolStripMenuItem, Me.tsLEDAnnouncement, Me.ReportDesignerToolStripMenuItem, Me.SettingToolStripMenuItem1, Me.ImportToolStripMenuItem1})
        Me.SystemToolStripMenuItem.Name = "SystemToolStripMenuItem"
        Me.SystemToolStripMenuItem.Size = New System.Drawing.Size(61, 21)
        Me.SystemToolStripMenuItem.Text = "System"
        '
        'SyncToolStripMenuItem
        '
        Me.SyncToolStripMenuItem.Name = "SyncToolStripMenuItem"
        Me.SyncToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.SyncToolStripMenuItem.Text = "Sync"
        '
        'tsLEDAnnouncement
        '
        Me.tsLEDAnnouncement.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LEDProgramToolStripMenuItem, Me.LEDProgramScheduleToolStripMenuItem})
        Me.tsLEDAnnouncement.Name = "tsLEDAnnouncement"
        Me.tsLEDAnnouncement.Size = New System.Drawing.Size(172, 22)
        Me.tsLEDAnnouncement.Text = "LED"
        '
        'LEDProgramToolStripMenuItem
        '
        Me.LEDProgramToolStripMenuItem.Name = "LEDProgramToolStripMenuItem"
        Me.LEDProgramToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.LEDProgramToolStripMenuItem.Text = "LED Program"
        '
        'LEDProgramScheduleToolStripMenuItem
        '
        Me.LEDProgramScheduleToolStripMenuItem.Name = "LEDProgramScheduleToolStripMenuItem"
        Me.LEDProgramScheduleToolStripMenuItem.Size = New System.Drawing.Size(209, 22)
        Me.LEDProgramScheduleToolStripMenuItem.Text = "LED Program Schedule"
        '
        'ReportDesignerToolStripMenuItem
        '
        Me.ReportDesignerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesignToolStripMenuItem, Me.ListToolStripMenuItem1})
        Me.ReportDesignerToolStripMenuItem.Name = "ReportDesignerToolStripMenuItem"
        Me.ReportDesignerToolStripMenuItem.Size = New System.Drawing.Size(172, 22)
        Me.ReportDesignerToolStripMenuItem.Text = "Report Designer"
        '
        'DesignToolStripMenuItem
        '
        Me.DesignToolStripMenuItem.Name = "DesignToolStripMenuItem"
        Me.DesignToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.DesignToolStripMenuItem.Text = "Design"
        '
        'ListToolStripMenuItem1
        '
        Me.ListToolStripMenuItem1.Name = "ListToolStripMenuItem1"
        Me.ListToolStripMenuItem1.Size = New System.Drawing.Size(116, 22)
        Me.ListToolStripMenuItem1.Text = "List"
        '
        'SettingToolStripMenuItem1
        '
        Me.SettingToolStripMenuItem1.Name = "SettingToolStripMenuItem1"
        Me.SettingToolStripMenuItem1.Size = New System.Drawing.Size(172, 22)
        Me.SettingToolStripMenuItem1.Text = "Setting"
        '
        'ImportToolStripMenuItem1
        '
        Me.ImportToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImportFromSQLAccountToolStripMenuItem})
        Me.ImportToolStripMenuItem1.Name = "ImportToolStripMenuItem1"
        Me.ImportToolStripMenuItem1.Size = New System.Drawing.Size(172, 22)
        Me.ImportToolStripMenuItem1.Text = "Import"
        '
        'ImportFromSQLAccountToolStripMenuItem
        '
        Me.ImportFromSQLAccountToolStripMenuItem.Name = "ImportFromSQLAccountToolStripMenuItem"
        Me.ImportFromSQLAccountToolStripMenuItem.Size = New System.Drawing.Size(224, 22)
        Me.ImportFromSQLAccountToolStripMenuItem.Text = "Import from SQL Account"
        '
        'ContactsToolStripMenuItem
        '
        Me.ContactsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContactListToolStripMenuItem, Me.NewContactToolStripMenuItem, Me.CustomerItemToolStripMenuItem, Me.DebtorTermsToolStripMenuItem, Me.ToolStripSeparator1, Me.AppointmentsToolStripMenuItem, Me.OpenLockerToolStripMenuItem, Me.ToolStripMenuItem4, Me.DeliveryOrderToolStripMenuItem, Me.DeliveryOrderListToolStripMenuItem})
        Me.ContactsToolStripMenuItem.Name = "ContactsToolStripMenuItem"
        Me.ContactsToolStripMenuItem.Size = New System.Drawing.Size(70, 21)
        Me.ContactsToolStripMenuItem.Text = "Contacts"
        '
        'ContactListToolStripMenuItem
        '
        Me.ContactListToolStripMenuItem.Name = "ContactListToolStripMenuItem"
        Me.ContactListToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ContactListToolStripMenuItem.Text = "Contact List"
        '
        'NewContactToolStripMenuItem
        '
        Me.NewContactToolStripMenuItem.Name = "NewContactToolStripMenuItem"
        Me.NewContactToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.NewContactToolStripMenuItem.Text = "New Contact"
        '
        'CustomerItemToolStripMenuItem
        '
        Me.CustomerItemToolStripMenuItem.Name = "CustomerItemToolStripMenuItem"
        Me.CustomerItemToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CustomerItemToolStripMenuItem.Text = "Customer Item"
        '
        'DebtorTermsToolStripMenuItem
        '
        Me.DebtorTermsToolStripMenuItem.Name = "DebtorTermsToolStripMenuItem"
        Me.DebtorTermsToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.DebtorTermsToolStripMenuItem.Text = "Debtor Terms"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(181, 6)
        '
        'AppointmentsToolStripMenuItem
        '
        Me.AppointmentsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ListToolStripMenuItem, Me.NewEventToolStripMenuItem})
        Me.AppointmentsToolStripMenuItem.Name = "AppointmentsToolStripMenuItem"
        Me.AppointmentsToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.AppointmentsToolStripMenuItem.Text = "Appointments"
        '
        'ListToolStripMenuItem
        '
        Me.ListToolStripMenuItem.Name = "ListToolStripMenuItem"
        Me.ListToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.ListToolStripMenuItem.Text = "Event List"
        '
        'NewEventToolStripMenuItem
        '
        Me.NewEventToolStripMenuItem.Name = "NewEventToolStripMenuItem"
        Me.NewEventToolStripMenuItem.Size = New System.Drawing.Size(137, 22)
        Me.NewEventToolStripMenuItem.Text = "New Event"
        '
        'OpenLockerToolStripMenuItem
        '
        Me.OpenLockerToolStripMenuItem.Name = "OpenLockerToolStripMenuItem"
        Me.OpenLockerToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.OpenLockerToolStripMenuItem.Text = "Open Locker"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(181, 6)
        '
        'DeliveryOrderToolStripMenuItem
        '
        Me.DeliveryOrderToolStripMenuItem.Name = "DeliveryOrderToolStripMenuItem"
        Me.DeliveryOrderToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.DeliveryOrderToolStripMenuItem.Text = "Delivery Order"
        '
        'DeliveryOrderListToolStripMenuItem
        '
        Me.DeliveryOrderListToolStripMenuItem.Name = "DeliveryOrderListToolStripMenuItem"
        Me.DeliveryOrderListToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.DeliveryOrderListToolStripMenuItem.Text = "Delivery Order List"
        '
        'ServicesToolStripMenuItem
        '
        Me.ServicesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsNewTask, Me.tsTasksList, Me.tsNewServiceHistory, Me.tsServiceHistoryList})
        Me.ServicesToolStripMenuItem.Name = "ServicesToolStripMenuItem"
        Me.ServicesToolStripMenuItem.Size = New System.Drawing.Size(48, 21)
        Me.ServicesToolStripMenuItem.Text = "CRM"
        '
        'tsNewTask
        '
        Me.tsNewTask.Name = "tsNewTask"
        Me.tsNewTask.Size = New System.Drawing.Size(192, 22)
        Me.tsNewTask.Text = "New Task"
        '
        'tsTasksList
        '
        Me.tsTasksList.Name = "tsTasksList"
        Me.tsTasksList.Size = New System.Drawing.Size(192, 22)
        Me.tsTasksList.Text = "Tasks List"
        '
        'tsNewServiceHistory
        '
        Me.tsNewServiceHistory.Name = "tsNewServiceHistory"
        Me.tsNewServiceHistory.Size = New System.Drawing.Size(192, 22)
        Me.tsNewServiceHistory.Text = "New Service History"
        '
        'tsServiceHistoryList
        '
        Me.tsServiceHistoryList.Name = "tsServiceHistoryList"
        Me.tsServiceHistoryList.Size = New System.Drawing.Size(192, 22)
        Me.tsServiceHistoryList.Text = "Service History List"
        '
        'PetToolStripMenuItem
        '
        Me.PetToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewPetToolStripMenuItem, Me.PetListToolStripMenuItem})
        Me.PetToolStripMenuItem.Name = "PetToolStripMenuItem"
        Me.PetToolStripMenuItem.Size = New System.Drawing.Size(38, 21)
        Me.PetToolStripMenuItem.Text = "Pet"
        '
        'NewPetToolStripMenuItem
        '
        Me.NewPetToolStripMenuItem.Name = "NewPetToolStripMenuItem"
        Me.NewPetToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.NewPetToolStripMenuItem.Text = "New Pet"
        '
        'PetListToolStripMenuItem
        '
        Me.PetListToolStripMenuItem.Name = "PetListToolStripMenuItem"
        Me.PetListToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.PetListToolStripMenuItem.Text = "Pet List"
        '
        'VehicleToolStripMenuItem
        '
        Me.VehicleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewVehicleToolStripMenuItem, Me.VehicleListToolStripMenuItem})
        Me.VehicleToolStripMenuItem.Name = "VehicleToolStripMenuItem"
        Me.VehicleToolStripMenuItem.Size = New System.Drawing.Size(60, 21)
        Me.VehicleToolStripMenuItem.Text = "Vehicle"
        '
        'NewVehicleToolStripMenuItem
        '
        Me.NewVehicleToolStripMenuItem.Name = "NewVehicleToolStripMenuItem"
        Me.NewVehicleToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.NewVehicleToolStripMenuItem.Text = "New Vehicle"
        '
        'VehicleListToolStripMenuItem
        '
        Me.VehicleListToolStripMenuItem.Name = "VehicleListToolStripMenuItem"
        Me.VehicleListToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.VehicleListToolStripMenuItem.Text = "Vehicle List"
        '
        'LedgerToolStripMenuItem
        '
        Me.LedgerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeneralLedgerToolStripMenuItem1, Me.CashBookToolStripMenuItem, Me.ChartOfAccountToolStripMenuItem, Me.JournalEntriesToolStripMenuItem, Me.BankReconcilationToolStripMenuItem, Me.FinancialStatementToolStripMenuItem, Me.ToolStripMenuItem1, Me.ReportsToolStripMenuItem, Me.SetupToolStripMenuItem, Me.ImportToolStripMenuItem})
        Me.LedgerToolStripMenuItem.Name = "LedgerToolStripMenuItem"
        Me.LedgerToolStripMenuItem.Size = New System.Drawing.Size(61, 21)
        Me.LedgerToolStripMenuItem.Text = "Ledger"
        '
        'GeneralLedgerToolStripMenuItem1
        '
        Me.GeneralLedgerToolStripMenuItem1.Name = "GeneralLedgerToolStripMenuItem1"
        Me.GeneralLedgerToolStripMenuItem1.Size = New System.Drawing.Size(187, 22)
        Me.GeneralLedgerToolStripMenuItem1.Text = "General Ledger"
        '
        'CashBookToolStripMenuItem
        '
        Me.CashBookToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewOfficialReceiptWoInvoiceToolStripMenuItem1, Me.NewPaymentVoucherWoInvoiceToolStripMenuItem1})
        Me.CashBookToolStripMenuItem.Name = "CashBookToolStripMenuItem"
        Me.CashBookToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.CashBookToolStripMenuItem.Text = "Cash Book"
        '
        'NewOfficialReceiptWoInvoiceToolStripMenuItem1
        '
        Me.NewOfficialReceiptWoInvoiceToolStripMenuItem1.Name = "NewOfficialReceiptWoInvoiceToolStripMenuItem1"
        Me.NewOfficialReceiptWoInvoiceToolStripMenuItem1.Size = New System.Drawing.Size(276, 22)
        Me.NewOfficialReceiptWoInvoiceToolStripMenuItem1.Text = "New Official Receipt w/o Invoice"
        '
        'NewPaymentVoucherWoInvoiceToolStripMenuItem1
        '
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem1.Name = "NewPaymentVoucherWoInvoiceToolStripMenuItem1"
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem1.Size = New System.Drawing.Size(276, 22)
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem1.Text = "New Payment Voucher w/o Invoice"
        '
        'ChartOfAccountToolStripMenuItem
        '
        Me.ChartOfAccountToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAccList, Me.NewAccountCodeToolStripMenuItem})
        Me.ChartOfAccountToolStripMenuItem.Name = "ChartOfAccountToolStripMenuItem"
        Me.ChartOfAccountToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.ChartOfAccountToolStripMenuItem.Text = "Chart of Account"
        '
        'tsmAccList
        '
        Me.tsmAccList.Name = "tsmAccList"
        Me.tsmAccList.Size = New System.Drawing.Size(187, 22)
        Me.tsmAccList.Text = "Account List"
        '
        'NewAccountCodeToolStripMenuItem
        '
        Me.NewAccountCodeToolStripMenuItem.Name = "NewAccountCodeToolStripMenuItem"
        Me.NewAccountCodeToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.NewAccountCodeToolStripMenuItem.Text = "New Account Code"
        '
        'JournalEntriesToolStripMenuItem
        '
        Me.JournalEntriesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.JournalEntriesListToolStripMenuItem, Me.NewJournalEntriesToolStripMenuItem})
        Me.JournalEntriesToolStripMenuItem.Name = "JournalEntriesToolStripMenuItem"
        Me.JournalEntriesToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.JournalEntriesToolStripMenuItem.Text = "Journal Entries"
        '
        'JournalEntriesListToolStripMenuItem
        '
        Me.JournalEntriesListToolStripMenuItem.Name = "JournalEntriesListToolStripMenuItem"
        Me.JournalEntriesListToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.JournalEntriesListToolStripMenuItem.Text = "Journal Entries List"
        '
        'NewJournalEntriesToolStripMenuItem
        '
        Me.NewJournalEntriesToolStripMenuItem.Name = "NewJournalEntriesToolStripMenuItem"
        Me.NewJournalEntriesToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.NewJournalEntriesToolStripMenuItem.Text = "New Journal Entries"
        '
        'BankReconcilationToolStripMenuItem
        '
        Me.BankReconcilationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewBankReconToolStripMenuItem, Me.BankReconListToolStripMenuItem})
        Me.BankReconcilationToolStripMenuItem.Name = "BankReconcilationToolStripMenuItem"
        Me.BankReconcilationToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.BankReconcilationToolStripMenuItem.Text = "Bank Reconciliation"
        '
        'NewBankReconToolStripMenuItem
        '
        Me.NewBankReconToolStripMenuItem.Name = "NewBankReconToolStripMenuItem"
        Me.NewBankReconToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.NewBankReconToolStripMenuItem.Text = "New Bank Recon"
        '
        'BankReconListToolStripMenuItem
        '
        Me.BankReconListToolStripMenuItem.Name = "BankReconListToolStripMenuItem"
        Me.BankReconListToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.BankReconListToolStripMenuItem.Text = "Bank Recon List"
        '
        'FinancialStatementToolStripMenuItem
        '
        Me.FinancialStatementToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProfitAndLossToolStripMenuItem, Me.IncomeStatementToolStripMenuItem, Me.InventoriesToolStripMenuItem, Me.BalanceSheetToolStripMenuItem, Me.StatementOfCashFlowToolStripMenuItem})
        Me.FinancialStatementToolStripMenuItem.Name = "FinancialStatementToolStripMenuItem"
        Me.FinancialStatementToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.FinancialStatementToolStripMenuItem.Text = "Financial Statement"
        '
        'ProfitAndLossToolStripMenuItem
        '
        Me.ProfitAndLossToolStripMenuItem.Name = "ProfitAndLossToolStripMenuItem"
        Me.ProfitAndLossToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.ProfitAndLossToolStripMenuItem.Text = "Profit and Loss"
        '
        'IncomeStatementToolStripMenuItem
        '
        Me.IncomeStatementToolStripMenuItem.Name = "IncomeStatementToolStripMenuItem"
        Me.IncomeStatementToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.IncomeStatementToolStripMenuItem.Text = "Income Statement"
        Me.IncomeStatementToolStripMenuItem.Visible = False
        '
        'InventoriesToolStripMenuItem
        '
        Me.InventoriesToolStripMenuItem.Name = "InventoriesToolStripMenuItem"
        Me.InventoriesToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.InventoriesToolStripMenuItem.Text = "Inventories"
        '
        'BalanceSheetToolStripMenuItem
        '
        Me.BalanceSheetToolStripMenuItem.Name = "BalanceSheetToolStripMenuItem"
        Me.BalanceSheetToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.BalanceSheetToolStripMenuItem.Text = "Balance Sheet"
        '
        'StatementOfCashFlowToolStripMenuItem
        '
        Me.StatementOfCashFlowToolStripMenuItem.Name = "StatementOfCashFlowToolStripMenuItem"
        Me.StatementOfCashFlowToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.StatementOfCashFlowToolStripMenuItem.Text = "Statement of Cash Flow"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(184, 6)
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeneralLedgerToolStripMenuItem, Me.AgingReportToolStripMenuItem, Me.GST03ToolStripMenuItem})
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.ReportsToolStripMenuItem.Text = "Reports"
        '
        'GeneralLedgerToolStripMenuItem
        '
        Me.GeneralLedgerToolStripMenuItem.Name = "GeneralLedgerToolStripMenuItem"
        Me.GeneralLedgerToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.GeneralLedgerToolStripMenuItem.Text = "General Ledger"
        '
        'AgingReportToolStripMenuItem
        '
        Me.AgingReportToolStripMenuItem.Name = "AgingReportToolStripMenuItem"
        Me.AgingReportToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.AgingReportToolStripMenuItem.Text = "Aging Report"
        '
        'GST03ToolStripMenuItem
        '
        Me.GST03ToolStripMenuItem.Name = "GST03ToolStripMenuItem"
        Me.GST03ToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.GST03ToolStripMenuItem.Text = "GST-03"
        '
        'SetupToolStripMenuItem
        '
        Me.SetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmPurchaseLedgerSetup, Me.tsmSalesLedger, Me.FiscalYearToolStripMenuItem, Me.StockMaintenanceToolStripMenuItem, Me.TaxCodeToolStripMenuItem})
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        Me.SetupToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.SetupToolStripMenuItem.Text = "Setup"
        '
        'tsmPurchaseLedgerSetup
        '
        Me.tsmPurchaseLedgerSetup.Name = "tsmPurchaseLedgerSetup"
        Me.tsmPurchaseLedgerSetup.Size = New System.Drawing.Size(173, 22)
        Me.tsmPurchaseLedgerSetup.Text = "Purchase Ledger"
        '
        'tsmSalesLedger
        '
        Me.tsmSalesLedger.Name = "tsmSalesLedger"
        Me.tsmSalesLedger.Size = New System.Drawing.Size(173, 22)
        Me.tsmSalesLedger.Text = "Sales Ledger"
        '
        'StockMaintenanceToolStripMenuItem
        '
        Me.StockMaintenanceToolStripMenuItem.Name = "StockMaintenanceToolStripMenuItem"
        Me.StockMaintenanceToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.StockMaintenanceToolStripMenuItem.Text = "Stock Value"
        '
        'TaxCodeToolStripMenuItem
        '
        Me.TaxCodeToolStripMenuItem.Name = "TaxCodeToolStripMenuItem"
        Me.TaxCodeToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.TaxCodeToolStripMenuItem.Text = "Tax Code"
        '
        'ImportToolStripMenuItem
        '
        Me.ImportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AccountCodeFromSQLAccountToolStripMenuItem})
        Me.ImportToolStripMenuItem.Name = "ImportToolStripMenuItem"
        Me.ImportToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.ImportToolStripMenuItem.Text = "Import"
        '
        'AccountCodeFromSQLAccountToolStripMenuItem
        '
        Me.AccountCodeFromSQLAccountToolStripMenuItem.Name = "AccountCodeFromSQLAccountToolStripMenuItem"
        Me.AccountCodeFromSQLAccountToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.AccountCodeFromSQLAccountToolStripMenuItem.Text = "Account Code from SQL Account"
        '
        'ReceivablesToolStripMenuItem
        '
        Me.ReceivablesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InvoiceToolStripMenuItem, Me.ReceiptToolStripMenuItem, Me.CashSalesToolStripMenuItem, Me.QuotationToolStripMenuItem1, Me.CreditNoteToolStripMenuItem, Me.DebitNoteToolStripMenuItem, Me.ARReturnToolStripMenuItem, Me.ShippingMethodToolStripMenuItem, Me.RecurrenceToolStripMenuItem})
        Me.ReceivablesToolStripMenuItem.Name = "ReceivablesToolStripMenuItem"
        Me.ReceivablesToolStripMenuItem.Size = New System.Drawing.Size(88, 21)
        Me.ReceivablesToolStripMenuItem.Text = "Receivables"
        '
        'InvoiceToolStripMenuItem
        '
        Me.InvoiceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewInvoiceToolStripMenuItem, Me.InvoiceListToolStripMenuItem1})
        Me.InvoiceToolStripMenuItem.Name = "InvoiceToolStripMenuItem"
        Me.InvoiceToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.InvoiceToolStripMenuItem.Text = "Invoice"
        '
        'NewInvoiceToolStripMenuItem
        '
        Me.NewInvoiceToolStripMenuItem.Name = "NewInvoiceToolStripMenuItem"
        Me.NewInvoiceToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.NewInvoiceToolStripMenuItem.Text = "New Invoice"
        '
        'InvoiceListToolStripMenuItem1
        '
        Me.InvoiceListToolStripMenuItem1.Name = "InvoiceListToolStripMenuItem1"
        Me.InvoiceListToolStripMenuItem1.Size = New System.Drawing.Size(146, 22)
        Me.InvoiceListToolStripMenuItem1.Text = "Invoice List"
        '
        'ReceiptToolStripMenuItem
        '
        Me.ReceiptToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewReceiptToolStripMenuItem1, Me.NewOfficialReceiptWoInvoiceToolStripMenuItem, Me.ReceiptListToolStripMenuItem1, Me.POSReceiptToolStripMenuItem})
        Me.ReceiptToolStripMenuItem.Name = "ReceiptToolStripMenuItem"
        Me.ReceiptToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ReceiptToolStripMenuItem.Text = "Receipt"
        '
        'NewReceiptToolStripMenuItem1
        '
        Me.NewReceiptToolStripMenuItem1.Name = "NewReceiptToolStripMenuItem1"
        Me.NewReceiptToolStripMenuItem1.Size = New System.Drawing.Size(263, 22)
        Me.NewReceiptToolStripMenuItem1.Text = "New Official Receipt"
        '
        'NewOfficialReceiptWoInvoiceToolStripMenuItem
        '
        Me.NewOfficialReceiptWoInvoiceToolStripMenuItem.Name = "NewOfficialReceiptWoInvoiceToolStripMenuItem"
        Me.NewOfficialReceiptWoInvoiceToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.NewOfficialReceiptWoInvoiceToolStripMenuItem.Text = "New Official Receipt w/o Invoice"
        '
        'ReceiptListToolStripMenuItem1
        '
        Me.ReceiptListToolStripMenuItem1.Name = "ReceiptListToolStripMenuItem1"
        Me.ReceiptListToolStripMenuItem1.Size = New System.Drawing.Size(263, 22)
        Me.ReceiptListToolStripMenuItem1.Text = "Official Receipt List"
        '
        'POSReceiptToolStripMenuItem
        '
        Me.POSReceiptToolStripMenuItem.Name = "POSReceiptToolStripMenuItem"
        Me.POSReceiptToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.POSReceiptToolStripMenuItem.Text = "POS Receipt"
        '
        'CashSalesToolStripMenuItem
        '
        Me.CashSalesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewCashSalesToolStripMenuItem, Me.CashSalesListToolStripMenuItem, Me.cashbooksetting})
        Me.CashSalesToolStripMenuItem.Name = "CashSalesToolStripMenuItem"
        Me.CashSalesToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CashSalesToolStripMenuItem.Text = "Cash Sales"
        '
        'NewCashSalesToolStripMenuItem
        '
        Me.NewCashSalesToolStripMenuItem.Name = "NewCashSalesToolStripMenuItem"
        Me.NewCashSalesToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.NewCashSalesToolStripMenuItem.Text = "New Cash Sales"
        '
        'CashSalesListToolStripMenuItem
        '
        Me.CashSalesListToolStripMenuItem.Name = "CashSalesListToolStripMenuItem"
        Me.CashSalesListToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.CashSalesListToolStripMenuItem.Text = "Cash Sales List"
        '
        'cashbooksetting
        '
        Me.cashbooksetting.Name = "cashbooksetting"
        Me.cashbooksetting.Size = New System.Drawing.Size(168, 22)
        Me.cashbooksetting.Text = "Setting"
        '
        'QuotationToolStripMenuItem1
        '
        Me.QuotationToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewQuotationToolStripMenuItem1, Me.QuotationListToolStripMenuItem1, Me.QuotationStatusToolStripMenuItem1, Me.QuotationHeaderToolStripMenuItem1})
        Me.QuotationToolStripMenuItem1.Name = "QuotationToolStripMenuItem1"
        Me.QuotationToolStripMenuItem1.Size = New System.Drawing.Size(177, 22)
        Me.QuotationToolStripMenuItem1.Text = "Quotation"
        '
        'NewQuotationToolStripMenuItem1
        '
        Me.NewQuotationToolStripMenuItem1.Name = "NewQuotationToolStripMenuItem1"
        Me.NewQuotationToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.NewQuotationToolStripMenuItem1.Text = "New Quotation"
        '
        'QuotationListToolStripMenuItem1
        '
        Me.QuotationListToolStripMenuItem1.Name = "QuotationListToolStripMenuItem1"
        Me.QuotationListToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.QuotationListToolStripMenuItem1.Text = "Quotation List"
        '
        'QuotationStatusToolStripMenuItem1
        '
        Me.QuotationStatusToolStripMenuItem1.Name = "QuotationStatusToolStripMenuItem1"
        Me.QuotationStatusToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.QuotationStatusToolStripMenuItem1.Text = "Quotation Status"
        '
        'QuotationHeaderToolStripMenuItem1
        '
        Me.QuotationHeaderToolStripMenuItem1.Name = "QuotationHeaderToolStripMenuItem1"
        Me.QuotationHeaderToolStripMenuItem1.Size = New System.Drawing.Size(181, 22)
        Me.QuotationHeaderToolStripMenuItem1.Text = "Quotation Header"
        '
        'CreditNoteToolStripMenuItem
        '
        Me.CreditNoteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewCreditNoteToolStripMenuItem, Me.CreditNoteListToolStripMenuItem})
        Me.CreditNoteToolStripMenuItem.Name = "CreditNoteToolStripMenuItem"
        Me.CreditNoteToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.CreditNoteToolStripMenuItem.Text = "Credit Note"
        '
        'NewCreditNoteToolStripMenuItem
        '
        Me.NewCreditNoteToolStripMenuItem.Name = "NewCreditNoteToolStripMenuItem"
        Me.NewCreditNoteToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.NewCreditNoteToolStripMenuItem.Text = "New Credit Note"
        '
        'CreditNoteListToolStripMenuItem
        '
        Me.CreditNoteListToolStripMenuItem.Name = "CreditNoteListToolStripMenuItem"
        Me.CreditNoteListToolStripMenuItem.Size = New System.Drawing.Size(174, 22)
        Me.CreditNoteListToolStripMenuItem.Text = "Credit Note List"
        '
        'DebitNoteToolStripMenuItem
        '
        Me.DebitNoteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewDebitNoteToolStripMenuItem, Me.DebitNoteListToolStripMenuItem})
        Me.DebitNoteToolStripMenuItem.Name = "DebitNoteToolStripMenuItem"
        Me.DebitNoteToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.DebitNoteToolStripMenuItem.Text = "Debit Note"
        '
        'NewDebitNoteToolStripMenuItem
        '
        Me.NewDebitNoteToolStripMenuItem.Name = "NewDebitNoteToolStripMenuItem"
        Me.NewDebitNoteToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.NewDebitNoteToolStripMenuItem.Text = "New Debit Note"
        '
        'DebitNoteListToolStripMenuItem
        '
        Me.DebitNoteListToolStripMenuItem.Name = "DebitNoteListToolStripMenuItem"
        Me.DebitNoteListToolStripMenuItem.Size = New System.Drawing.Size(170, 22)
        Me.DebitNoteListToolStripMenuItem.Text = "Debit Note List"
        '
        'ARReturnToolStripMenuItem
        '
        Me.ARReturnToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewARReturnToolStripMenuItem, Me.ARReturnListToolStripMenuItem})
        Me.ARReturnToolStripMenuItem.Name = "ARReturnToolStripMenuItem"
        Me.ARReturnToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ARReturnToolStripMenuItem.Text = "A/R Return"
        '
        'NewARReturnToolStripMenuItem
        '
        Me.NewARReturnToolStripMenuItem.Name = "NewARReturnToolStripMenuItem"
        Me.NewARReturnToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.NewARReturnToolStripMenuItem.Text = "New A/R Return"
        '
        'ARReturnListToolStripMenuItem
        '
        Me.ARReturnListToolStripMenuItem.Name = "ARReturnListToolStripMenuItem"
        Me.ARReturnListToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.ARReturnListToolStripMenuItem.Text = "A/R Return List"
        '
        'ShippingMethodToolStripMenuItem
        '
        Me.ShippingMethodToolStripMenuItem.Name = "ShippingMethodToolStripMenuItem"
        Me.ShippingMethodToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ShippingMethodToolStripMenuItem.Text = "Shipping Method"
        '
        'RecurrenceToolStripMenuItem
        '
        Me.RecurrenceToolStripMenuItem.Name = "RecurrenceToolStripMenuItem"
        Me.RecurrenceToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.RecurrenceToolStripMenuItem.Text = "Recurrence"
        '
        'AccPayableToolStripMenuItem
        '
        Me.AccPayableToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VendorInvoiceToolStripMenuItem, Me.NewAPInvoiceToolStripMenuItem, Me.NewVendorInvoiceToolStripMenuItem, Me.APPaymentToolStripMenuItem, Me.UtilitiesBillToolStripMenuItem, Me.ToolStripMenuItem5, Me.APDebitNoteToolStripMenuItem})
        Me.AccPayableToolStripMenuItem.Name = "AccPayableToolStripMenuItem"
        Me.AccPayableToolStripMenuItem.Size = New System.Drawing.Size(92, 21)
        Me.AccPayableToolStripMenuItem.Text = "Acc. Payable"
        '
        'VendorInvoiceToolStripMenuItem
        '
        Me.VendorInvoiceToolStripMenuItem.Name = "VendorInvoiceToolStripMenuItem"
        Me.VendorInvoiceToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.VendorInvoiceToolStripMenuItem.Text = "Vendor Invoice List"
        '
        'NewAPInvoiceToolStripMenuItem
        '
        Me.NewAPInvoiceToolStripMenuItem.Name = "NewAPInvoiceToolStripMenuItem"
        Me.NewAPInvoiceToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.NewAPInvoiceToolStripMenuItem.Text = "New A/P Invoice"
        '
        'NewVendorInvoiceToolStripMenuItem
        '
        Me.NewVendorInvoiceToolStripMenuItem.Name = "NewVendorInvoiceToolStripMenuItem"
        Me.NewVendorInvoiceToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.NewVendorInvoiceToolStripMenuItem.Text = "New Vendor Invoice"
        '
        'APPaymentToolStripMenuItem
        '
        Me.APPaymentToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewPaymentVoucherToolStripMenuItem, Me.NewPaymentVoucherWoInvoiceToolStripMenuItem, Me.VendorPaymentListToolStripMenuItem, Me.SettingToolStripMenuItem})
        Me.APPaymentToolStripMenuItem.Name = "APPaymentToolStripMenuItem"
        Me.APPaymentToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.APPaymentToolStripMenuItem.Text = "A/P Payment"
        '
        'NewPaymentVoucherToolStripMenuItem
        '
        Me.NewPaymentVoucherToolStripMenuItem.Name = "NewPaymentVoucherToolStripMenuItem"
        Me.NewPaymentVoucherToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.NewPaymentVoucherToolStripMenuItem.Text = "New Payment Voucher w Invoice"
        '
        'NewPaymentVoucherWoInvoiceToolStripMenuItem
        '
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem.Name = "NewPaymentVoucherWoInvoiceToolStripMenuItem"
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem.Text = "New Payment Voucher w/o Invoice"
        '
        'VendorPaymentListToolStripMenuItem
        '
        Me.VendorPaymentListToolStripMenuItem.Name = "VendorPaymentListToolStripMenuItem"
        Me.VendorPaymentListToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.VendorPaymentListToolStripMenuItem.Text = "Vendor Payment List"
        '
        'SettingToolStripMenuItem
        '
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        Me.SettingToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.SettingToolStripMenuItem.Text = "Setting"
        '
        'UtilitiesBillToolStripMenuItem
        '
        Me.UtilitiesBillToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UtilitiesBillToolStripMenuItem1, Me.BillListToolStripMenuItem, Me.UtilitiesTypeToolStripMenuItem})
        Me.UtilitiesBillToolStripMenuItem.Name = "UtilitiesBillToolStripMenuItem"
        Me.UtilitiesBillToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.UtilitiesBillToolStripMenuItem.Text = "Utilities Bill"
        '
        'UtilitiesBillToolStripMenuItem1
        '
        Me.UtilitiesBillToolStripMenuItem1.Name = "UtilitiesBillToolStripMenuItem1"
        Me.UtilitiesBillToolStripMenuItem1.Size = New System.Drawing.Size(149, 22)
        Me.UtilitiesBillToolStripMenuItem1.Text = "Utilities Bill"
        '
        'BillListToolStripMenuItem
        '
        Me.BillListToolStripMenuItem.Name = "BillListToolStripMenuItem"
        Me.BillListToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.BillListToolStripMenuItem.Text = "Bill List"
        '
        'UtilitiesTypeToolStripMenuItem
        '
        Me.UtilitiesTypeToolStripMenuItem.Name = "UtilitiesTypeToolStripMenuItem"
        Me.UtilitiesTypeToolStripMenuItem.Size = New System.Drawing.Size(149, 22)
        Me.UtilitiesTypeToolStripMenuItem.Text = "Utilities Type"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewAPCreditNoteToolStripMenuItem, Me.APCreditNoteListToolStripMenuItem})
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(192, 22)
        Me.ToolStripMenuItem5.Text = "A/P Credit Note"
        '
        'NewAPCreditNoteToolStripMenuItem
        '
        Me.NewAPCreditNoteToolStripMenuItem.Name = "NewAPCreditNoteToolStripMenuItem"
        Me.NewAPCreditNoteToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.NewAPCreditNoteToolStripMenuItem.Text = "New A/P Credit Note"
        '
        'APCreditNoteListToolStripMenuItem
        '
        Me.APCreditNoteListToolStripMenuItem.Name = "APCreditNoteListToolStripMenuItem"
        Me.APCreditNoteListToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.APCreditNoteListToolStripMenuItem.Text = "A/P Credit Note List"
        '
        'APDebitNoteToolStripMenuItem
        '
        Me.APDebitNoteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewAPDebitNoteToolStripMenuItem, Me.APDebitNoteListToolStripMenuItem})
        Me.APDebitNoteToolStripMenuItem.Name = "APDebitNoteToolStripMenuItem"
        Me.APDebitNoteToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.APDebitNoteToolStripMenuItem.Text = "A/P Debit Note"
        '
        'NewAPDebitNoteToolStripMenuItem
        '
        Me.NewAPDebitNoteToolStripMenuItem.Name = "NewAPDebitNoteToolStripMenuItem"
        Me.NewAPDebitNoteToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.NewAPDebitNoteToolStripMenuItem.Text = "New A/P Debit Note"
        '
        'APDebitNoteListToolStripMenuItem
        '
        Me.APDebitNoteListToolStripMenuItem.Name = "APDebitNoteListToolStripMenuItem"
        Me.APDebitNoteListToolStripMenuItem.Size = New System.Drawing.Size(194, 22)
        Me.APDebitNoteListToolStripMenuItem.Text = "A/P Debit Note List"
        '
        'InventoryToolStripMenuItem
        '
        Me.InventoryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InventoryListToolStripMenuItem, Me.NewItemToolStripMenuItem, Me.ToolStripMenuItem3, Me.PriceCheckerToolStripMenuItem})
        Me.InventoryToolStripMenuItem.Name = "InventoryToolStripMenuItem"
        Me.InventoryToolStripMenuItem.Size = New System.Drawing.Size(73, 21)
        Me.InventoryToolStripMenuItem.Text = "Inventory"
        '
        'InventoryListToolStripMenuItem
        '
        Me.InventoryListToolStripMenuItem.Name = "InventoryListToolStripMenuItem"
        Me.InventoryListToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.InventoryListToolStripMenuItem.Text = "Inventory List"
        '
        'NewItemToolStripMenuItem
        '
        Me.NewItemToolStripMenuItem.Name = "NewItemToolStripMenuItem"
        Me.NewItemToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.NewItemToolStripMenuItem.Text = "New Item"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(151, 6)
        '
        'PriceCheckerToolStripMenuItem
        '
        Me.PriceCheckerToolStripMenuItem.Name = "PriceCheckerToolStripMenuItem"
        Me.PriceCheckerToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.PriceCheckerToolStripMenuItem.Text = "Price Checker"
        '
        'VendorToolStripMenuItem
        '
        Me.VendorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmNewVendor, Me.tsmVendorList, Me.tsmVendorTerm, Me.ToolStripMenuItem2, Me.NewPurchaseOrderToolStripMenuItem, Me.PurchaseOrderListToolStripMenuItem})
        Me.VendorToolStripMenuItem.Name = "VendorToolStripMenuItem"
        Me.VendorToolStripMenuItem.Size = New System.Drawing.Size(62, 21)
        Me.VendorToolStripMenuItem.Text = "Vendor"
        '
        'tsmNewVendor
        '
        Me.tsmNewVendor.Name = "tsmNewVendor"
        Me.tsmNewVendor.Size = New System.Drawing.Size(197, 22)
        Me.tsmNewVendor.Text = "New Vendor"
        '
        'tsmVendorList
        '
        Me.tsmVendorList.Name = "tsmVendorList"
        Me.tsmVendorList.Size = New System.Drawing.Size(197, 22)
        Me.tsmVendorList.Text = "Vendor List"
        '
        'tsmVendorTerm
        '
        Me.tsmVendorTerm.Name = "tsmVendorTerm"
        Me.tsmVendorTerm.Size = New System.Drawing.Size(197, 22)
        Me.tsmVendorTerm.Text = "Vendor Terms"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(194, 6)
        '
        'NewPurchaseOrderToolStripMenuItem
        '
        Me.NewPurchaseOrderToolStripMenuItem.Name = "NewPurchaseOrderToolStripMenuItem"
        Me.NewPurchaseOrderToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.NewPurchaseOrderToolStripMenuItem.Text = "New Purchase Order"
        '
        'PurchaseOrderListToolStripMenuItem
        '
        Me.PurchaseOrderListToolStripMenuItem.Name = "PurchaseOrderListToolStripMenuItem"
        Me.PurchaseOrderListToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.PurchaseOrderListToolStripMenuItem.Text = "Purchase Order List"
        '
        'ExpensesToolStripMenuItem
        '
        Me.ExpensesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ItemsToolStripMenuItem, Me.ItemTypesToolStripMenuItem})
        Me.ExpensesToolStripMenuItem.Name = "ExpensesToolStripMenuItem"
        Me.ExpensesToolStripMenuItem.Size = New System.Drawing.Size(74, 21)
        Me.ExpensesToolStripMenuItem.Text = "Expenses"
        Me.ExpensesToolStripMenuItem.Visible = False
        '
        'ItemsToolStripMenuItem
        '
        Me.ItemsToolStripMenuItem.Name = "ItemsToolStripMenuItem"
        Me.ItemsToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.ItemsToolStripMenuItem.Text = "Items"
        '
        'ItemTypesToolStripMenuItem
        '
        Me.ItemTypesToolStripMenuItem.Name = "ItemTypesToolStripMenuItem"
        Me.ItemTypesToolStripMenuItem.Size = New System.Drawing.Size(138, 22)
        Me.ItemTypesToolStripMenuItem.Text = "Item Types"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IndexToolStripMenuItem, Me.ToolStripSeparator8, Me.AboutToolStripMenuItem})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Size = New System.Drawing.Size(47, 21)
        Me.HelpMenu.Text = "&Help"
        '
        'IndexToolStripMenuItem
        '
        Me.IndexToolStripMenuItem.Image = CType(resources.GetObject("IndexToolStripMenuItem.Image"), System.Drawing.Image)
        Me.IndexToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
        Me.IndexToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.IndexToolStripMenuItem.Text = "Help"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(121, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(124, 22)
        Me.AboutToolStripMenuItem.Text = "&About ..."
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 474)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(1033, 22)
        Me.StatusStrip.TabIndex = 7
        Me.StatusStrip.Text = "StatusStrip"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel.Text = "Status"
        '
        'flowOpenedWindows
        '
        Me.flowOpenedWindows.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowOpenedWindows.Location = New System.Drawing.Point(0, 25)
        Me.flowOpenedWindows.Name = "flowOpenedWindows"
        Me.flowOpenedWindows.Size = New System.Drawing.Size(1033, 471)
        Me.flowOpenedWindows.TabIndex = 9
        '
        'FiscalYearToolStripMenuItem
        '
        Me.FiscalYearToolStripMenuItem.Name = "FiscalYearToolStripMenuItem"
        Me.FiscalYearToolStripMenuItem.Size = New System.Drawing.Size(173, 22)
        Me.FiscalYearToolStripMenuItem.Text = "Fiscal Year"
        '
        'MDIAccounting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1033, 496)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.flowOpenedWindows)
        Me.Controls.Add(Me.MenuStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "MDIAccounting"
        Me.Text = "BizCloud Invoicing"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
