Partial Class frmPOS25x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPOS25x))
        Me.splitItems = New System.Windows.Forms.SplitContainer()
        Me.spTime = New System.Windows.Forms.SplitContainer()
        Me.cboServiceBy = New System.Windows.Forms.ComboBox()
        Me.dtpNewReceiptDate = New System.Windows.Forms.DateTimePicker()
        Me.flowOps = New System.Windows.Forms.FlowLayoutPanel()
        Me.p_searchItem = New System.Windows.Forms.Panel()
        Me.btnAddItem = New System.Windows.Forms.Button()
        Me.glueItemName_suggest = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.gvItemName_suggest = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.p_scanTextBox = New System.Windows.Forms.Panel()
        Me.cboScanMethod2 = New System.Windows.Forms.ComboBox()
        Me.txtMfgCode2 = New System.Windows.Forms.TextBox()
        Me.btnMfgEnter2 = New System.Windows.Forms.Button()
        Me.CameraControl1 = New DevExpress.XtraEditors.Camera.CameraControl()
        Me.p_scanTextBox2 = New System.Windows.Forms.Panel()
        Me.cboScanMethod3 = New System.Windows.Forms.ComboBox()
        Me.txtMfgCode3 = New System.Windows.Forms.TextBox()
        Me.btnMfgEnter3 = New System.Windows.Forms.Button()
        Me.btnHome = New System.Windows.Forms.Button()
        Me.btnSet = New System.Windows.Forms.Button()
        Me.btnNew3 = New System.Windows.Forms.Button()
        Me.btnDel3 = New System.Windows.Forms.Button()
        Me.btnCheckOrder = New System.Windows.Forms.Button()
        Me.XwKey1 = New xwKeyBoard.xwKey()
        Me.splitContainerOrderKiosk = New System.Windows.Forms.SplitContainer()
        Me.tableLayoutOrderKioskBtn = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOrderKioskCheckOrder = New System.Windows.Forms.Button()
        Me.btnOrderKioskSearchContact = New System.Windows.Forms.Button()
        Me.lblFadeLabel = New System.Windows.Forms.Label()
        Me.cboTemplate = New System.Windows.Forms.ComboBox()
        Me.SplitPOS = New System.Windows.Forms.SplitContainer()
        Me.p_receiptInfo = New System.Windows.Forms.Panel()
        Me.flowHeader = New System.Windows.Forms.FlowLayoutPanel()
        Me.p_receiptno = New System.Windows.Forms.Panel()
        Me.txtReceiptNo = New System.Windows.Forms.TextBox()
        Me.btnenterreceipt = New System.Windows.Forms.Button()
        Me.p_contact = New System.Windows.Forms.Panel()
        Me.leContacts = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblmemberstatus = New System.Windows.Forms.Label()
        Me.btnDetail = New System.Windows.Forms.Button()
        Me.btnContacts = New System.Windows.Forms.Button()
        Me.p_table = New System.Windows.Forms.Panel()
        Me.btnSearchTable = New System.Windows.Forms.Button()
        Me.txtTableName = New System.Windows.Forms.ComboBox()
        Me.p_pax = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtPax = New System.Windows.Forms.TextBox()
        Me.p_pager = New System.Windows.Forms.Panel()
        Me.btnPager = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.p_template = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsLblTourismTaxLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsLblTourismTax = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsLblCoupon = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsLblTtlQty = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsLblItemTtl = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsLblTtl = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsLblDiscount = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsLblTableLbl = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsLblTable = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsLblEdit = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tabLeft = New DevExpress.XtraBars.Navigation.TabPane()
        Me.chkEditGrid = New System.Windows.Forms.CheckBox()
        Me.tItem = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.gcPOS = New DevExpress.XtraGrid.GridControl()
        Me.gvPOS = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.p_payment = New System.Windows.Forms.Panel()
        Me.splitFrontButtons = New System.Windows.Forms.SplitContainer()
        Me.txtFront_Balance = New System.Windows.Forms.TextBox()
        Me.txtFront_RoundUp = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.lblFrontRoundUp = New System.Windows.Forms.Label()
        Me.btnFrontTendered = New System.Windows.Forms.Button()
        Me.txtFront_Change = New System.Windows.Forms.TextBox()
        Me.lblFrontTendered = New System.Windows.Forms.Label()
        Me.lblFrontChange = New System.Windows.Forms.Label()
        Me.txtFront_Tendered = New System.Windows.Forms.TextBox()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnFront_Order = New System.Windows.Forms.Button()
        Me.btnFront_Other = New System.Windows.Forms.Button()
        Me.btnFront_Exact = New System.Windows.Forms.Button()
        Me.btnFront_Cash = New System.Windows.Forms.Button()
        Me.btnUpdateReceipt = New System.Windows.Forms.Button()
        Me.btnOrderKioskInfo = New System.Windows.Forms.Button()
        Me.btnFront_DefaultPayment1 = New System.Windows.Forms.Button()
        Me.btnFront_DefaultPayment2 = New System.Windows.Forms.Button()
        Me.btnFront_ExtraDiscount = New System.Windows.Forms.Button()
        Me.tReceiptDate = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.txtServiceDt = New System.Windows.Forms.DateTimePicker()
        Me.lblPickupDate = New System.Windows.Forms.Label()
        Me.txtWarrantyDt = New System.Windows.Forms.DateTimePicker()
        Me.btnClearPickupdt = New System.Windows.Forms.Button()
        Me.txtPickupDate = New System.Windows.Forms.DateTimePicker()
        Me.btnClearwarrantyDt = New System.Windows.Forms.Button()
        Me.lblAlert3 = New System.Windows.Forms.Label()
        Me.btnClearServiceDt = New System.Windows.Forms.Button()
        Me.lblAlert2 = New System.Windows.Forms.Label()
        Me.btnAdd1Day_p = New System.Windows.Forms.Button()
        Me.lblAlert1 = New System.Windows.Forms.Label()
        Me.btnMinus1Day_p = New System.Windows.Forms.Button()
        Me.dtpAlert3 = New System.Windows.Forms.DateTimePicker()
        Me.btnAdd1Hour_p = New System.Windows.Forms.Button()
        Me.dtpAlert2 = New System.Windows.Forms.DateTimePicker()
        Me.btnMinus1Hour_p = New System.Windows.Forms.Button()
        Me.dtpAlert1 = New System.Windows.Forms.DateTimePicker()
        Me.lblWarrantyDate = New System.Windows.Forms.Label()
        Me.dtpServiceDoneDate = New System.Windows.Forms.DateTimePicker()
        Me.btnAdd1Day_w = New System.Windows.Forms.Button()
        Me.dtpPickupDoneDate = New System.Windows.Forms.DateTimePicker()
        Me.btnMinus1Day_w = New System.Windows.Forms.Button()
        Me.chkServiceDone = New System.Windows.Forms.CheckBox()
        Me.btnAdd1Hour_w = New System.Windows.Forms.Button()
        Me.chkPickupDone = New System.Windows.Forms.CheckBox()
        Me.btnMinus1Hour_w = New System.Windows.Forms.Button()
        Me.lblNextReminderDate = New System.Windows.Forms.Label()
        Me.lblServiceDate = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnAdd1Day_s = New System.Windows.Forms.Button()
        Me.nuInstallRemindFre = New System.Windows.Forms.NumericUpDown()
        Me.btnMinus1Day_s = New System.Windows.Forms.Button()
        Me.chkInstallment = New System.Windows.Forms.CheckBox()
        Me.btnAdd1Hour_s = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.btnMinus1Hour_s = New System.Windows.Forms.Button()
        Me.tOther = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.btnOpenAppointment = New System.Windows.Forms.Button()
        Me.btnJobSheet = New System.Windows.Forms.Button()
        Me.btnOpenJobSheet = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblReceiptHeader = New System.Windows.Forms.Label()
        Me.txtAppt = New System.Windows.Forms.TextBox()
        Me.cboReceiptHeader = New System.Windows.Forms.ComboBox()
        Me.lblAppointment = New System.Windows.Forms.Label()
        Me.txtJobSheet = New System.Windows.Forms.TextBox()
        Me.btnAppointment = New System.Windows.Forms.Button()
        Me.tAttach = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.btnClearAttachText = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtAttachments = New System.Windows.Forms.TextBox()
        Me.btnSearchReceiptByTag = New System.Windows.Forms.Button()
        Me.btnAttachCoupon = New System.Windows.Forms.Button()
        Me.dgwAttach = New System.Windows.Forms.DataGridView()
        Me.btnUpdateAttach = New System.Windows.Forms.Button()
        Me.txtTag = New System.Windows.Forms.TextBox()
        Me.btnClearTag = New System.Windows.Forms.Button()
        Me.btnAttach = New System.Windows.Forms.Button()
        Me.btnDetach = New System.Windows.Forms.Button()
        Me.tVehicle = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.lblMileageInfo = New System.Windows.Forms.Label()
        Me.dtpVehicleNextServiceDate = New System.Windows.Forms.DateTimePicker()
        Me.txtVehicleMileage = New System.Windows.Forms.TextBox()
        Me.txtNextServiceMileage = New System.Windows.Forms.TextBox()
        Me.btnSearchVehicle = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnOpenVehicle = New System.Windows.Forms.Button()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.txtVehicleNo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnClearVehicleInfo = New System.Windows.Forms.Button()
        Me.cboMaker = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboModel = New System.Windows.Forms.ComboBox()
        Me.cboColor = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tPet = New DevExpress.XtraBars.Navigation.TabNavigationPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPetJobSheet = New System.Windows.Forms.TextBox()
        Me.btnOpenPetJobSheet = New System.Windows.Forms.Button()
        Me.dtpPetNextServDate = New System.Windows.Forms.DateTimePicker()
        Me.txtPet = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPetRemark = New System.Windows.Forms.TextBox()
        Me.btnPetList = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkExpandSet = New System.Windows.Forms.CheckBox()
        Me.spSide = New System.Windows.Forms.SplitContainer()
        Me.FlowSide = New System.Windows.Forms.FlowLayoutPanel()
        Me.cboCurrency = New System.Windows.Forms.ComboBox()
        Me.btnAlert = New System.Windows.Forms.Button()
        Me.btnTableLayout = New System.Windows.Forms.Button()
        Me.btnPaymentDetail = New System.Windows.Forms.Button()
        Me.btnLocker = New System.Windows.Forms.Button()
        Me.btnPriceChecker = New System.Windows.Forms.Button()
        Me.btnPosStatus = New System.Windows.Forms.Button()
        Me.btnItemTotalCalc = New System.Windows.Forms.Button()
        Me.btnTransRemarkTop = New System.Windows.Forms.Button()
        Me.btnMenu = New System.Windows.Forms.Button()
        Me.btnKeyBoard = New System.Windows.Forms.Button()
        Me.txtTimer = New System.Windows.Forms.TextBox()
        Me.serialPortDisplay = New System.IO.Ports.SerialPort(Me.components)
        Me.tmTime = New System.Windows.Forms.Timer(Me.components)
        Me.SerialPortDisplay2 = New System.IO.Ports.SerialPort(Me.components)
        Me.tmrPickUpTime = New System.Windows.Forms.Timer(Me.components)
        Me.tmrAutoBackup = New System.Windows.Forms.Timer(Me.components)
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
        Me.GeneralLedgerToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CashBookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewOfficialReceiptWoInvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChartOfAccountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewAccountCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAccList = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.NewCashSalesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CashSalesListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cashBookSettingToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShippingMethodToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.timerLayout = New System.Windows.Forms.Timer(Me.components)
        Me.tmrLabelFade = New System.Windows.Forms.Timer(Me.components)
        Me.tmrStartupBG = New System.Windows.Forms.Timer(Me.components)
        Me.SchedulerStorage1 = New DevExpress.XtraScheduler.SchedulerStorage(Me.components)
        Me.tmLEDQueue = New System.Windows.Forms.Timer(Me.components)
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.takeSnapshot = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer_time = New System.Windows.Forms.Timer(Me.components)
        Me.serialWeight = New System.IO.Ports.SerialPort(Me.components)
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.btnFirstSync = New System.Windows.Forms.Button()
        CType(Me.splitItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitItems.Panel1.SuspendLayout()
        Me.splitItems.Panel2.SuspendLayout()
        Me.splitItems.SuspendLayout()
        CType(Me.spTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spTime.Panel1.SuspendLayout()
        Me.spTime.Panel2.SuspendLayout()
        Me.spTime.SuspendLayout()
        Me.flowOps.SuspendLayout()
        Me.p_searchItem.SuspendLayout()
        CType(Me.glueItemName_suggest.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemName_suggest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.p_scanTextBox.SuspendLayout()
        Me.p_scanTextBox2.SuspendLayout()
        CType(Me.splitContainerOrderKiosk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitContainerOrderKiosk.Panel2.SuspendLayout()
        Me.splitContainerOrderKiosk.SuspendLayout()
        Me.tableLayoutOrderKioskBtn.SuspendLayout()
        CType(Me.SplitPOS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitPOS.Panel1.SuspendLayout()
        Me.SplitPOS.Panel2.SuspendLayout()
        Me.SplitPOS.SuspendLayout()
        Me.p_receiptInfo.SuspendLayout()
        Me.flowHeader.SuspendLayout()
        Me.p_receiptno.SuspendLayout()
        Me.p_contact.SuspendLayout()
        CType(Me.leContacts.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.p_table.SuspendLayout()
        Me.p_pax.SuspendLayout()
        Me.p_pager.SuspendLayout()
        Me.p_template.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.tabLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabLeft.SuspendLayout()
        Me.tItem.SuspendLayout()
        CType(Me.gcPOS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPOS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.p_payment.SuspendLayout()
        CType(Me.splitFrontButtons, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitFrontButtons.Panel1.SuspendLayout()
        Me.splitFrontButtons.Panel2.SuspendLayout()
        Me.splitFrontButtons.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.tReceiptDate.SuspendLayout()
        CType(Me.nuInstallRemindFre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tOther.SuspendLayout()
        Me.tAttach.SuspendLayout()
        CType(Me.dgwAttach, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tVehicle.SuspendLayout()
        Me.tPet.SuspendLayout()
        CType(Me.spSide, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spSide.Panel1.SuspendLayout()
        Me.spSide.Panel2.SuspendLayout()
        Me.spSide.SuspendLayout()
        Me.FlowSide.SuspendLayout()
        Me.mnu1.SuspendLayout()
        CType(Me.SchedulerStorage1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'splitItems
        '
        resources.ApplyResources(Me.splitItems, "splitItems")
        Me.splitItems.Name = "splitItems"
        '
        'splitItems.Panel1
        '
        Me.splitItems.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.splitItems.Panel1.Controls.Add(Me.spTime)
        '
        'splitItems.Panel2
        '
        Me.splitItems.Panel2.Controls.Add(Me.XwKey1)
        Me.splitItems.Panel2.Controls.Add(Me.splitContainerOrderKiosk)
        Me.splitItems.Panel2.Controls.Add(Me.lblFadeLabel)
        '
        'spTime
        '
        resources.ApplyResources(Me.spTime, "spTime")
        Me.spTime.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spTime.Name = "spTime"
        '
        'spTime.Panel1
        '
        Me.spTime.Panel1.Controls.Add(Me.cboServiceBy)
        Me.spTime.Panel1.Controls.Add(Me.dtpNewReceiptDate)
        '
        'spTime.Panel2
        '
        Me.spTime.Panel2.Controls.Add(Me.flowOps)
        '
        'cboServiceBy
        '
        resources.ApplyResources(Me.cboServiceBy, "cboServiceBy")
        Me.cboServiceBy.DropDownHeight = 300
        Me.cboServiceBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServiceBy.DropDownWidth = 250
        Me.cboServiceBy.FormattingEnabled = True
        Me.cboServiceBy.Name = "cboServiceBy"
        Me.cboServiceBy.Sorted = True
        Me.ToolTip1.SetToolTip(Me.cboServiceBy, resources.GetString("cboServiceBy.ToolTip"))
        '
        'dtpNewReceiptDate
        '
        resources.ApplyResources(Me.dtpNewReceiptDate, "dtpNewReceiptDate")
        Me.dtpNewReceiptDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpNewReceiptDate.Name = "dtpNewReceiptDate"
        '
        'flowOps
        '
        resources.ApplyResources(Me.flowOps, "flowOps")
        Me.flowOps.Controls.Add(Me.p_searchItem)
        Me.flowOps.Controls.Add(Me.p_scanTextBox)
        Me.flowOps.Controls.Add(Me.CameraControl1)
        Me.flowOps.Controls.Add(Me.p_scanTextBox2)
        Me.flowOps.Controls.Add(Me.btnHome)
        Me.flowOps.Controls.Add(Me.btnSet)
        Me.flowOps.Controls.Add(Me.btnNew3)
        Me.flowOps.Controls.Add(Me.btnDel3)
        Me.flowOps.Controls.Add(Me.btnCheckOrder)
        Me.flowOps.Name = "flowOps"
        '
        'p_searchItem
        '
        Me.p_searchItem.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.p_searchItem.Controls.Add(Me.btnAddItem)
        Me.p_searchItem.Controls.Add(Me.glueItemName_suggest)
        Me.p_searchItem.Controls.Add(Me.btnSelectAll)
        resources.ApplyResources(Me.p_searchItem, "p_searchItem")
        Me.p_searchItem.Name = "p_searchItem"
        '
        'btnAddItem
        '
        resources.ApplyResources(Me.btnAddItem, "btnAddItem")
        Me.btnAddItem.Name = "btnAddItem"
        Me.btnAddItem.UseVisualStyleBackColor = True
        '
        'glueItemName_suggest
        '
        resources.ApplyResources(Me.glueItemName_suggest, "glueItemName_suggest")
        Me.glueItemName_suggest.Name = "glueItemName_suggest"
        Me.glueItemName_suggest.Properties.Appearance.Font = CType(resources.GetObject("glueItemName_suggest.Properties.Appearance.Font"), System.Drawing.Font)
        Me.glueItemName_suggest.Properties.Appearance.Options.UseFont = True
        Me.glueItemName_suggest.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("glueItemName_suggest.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.glueItemName_suggest.Properties.PopupFormMinSize = New System.Drawing.Size(700, 0)
        Me.glueItemName_suggest.Properties.View = Me.gvItemName_suggest
        '
        'gvItemName_suggest
        '
        Me.gvItemName_suggest.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvItemName_suggest.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvItemName_suggest.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvItemName_suggest.Appearance.Row.Font = CType(resources.GetObject("gvItemName_suggest.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvItemName_suggest.Appearance.Row.Options.UseFont = True
        Me.gvItemName_suggest.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvItemName_suggest.Name = "gvItemName_suggest"
        Me.gvItemName_suggest.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvItemName_suggest.OptionsView.EnableAppearanceEvenRow = True
        Me.gvItemName_suggest.OptionsView.ShowGroupPanel = False
        '
        'btnSelectAll
        '
        resources.ApplyResources(Me.btnSelectAll, "btnSelectAll")
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.ToolTip1.SetToolTip(Me.btnSelectAll, resources.GetString("btnSelectAll.ToolTip"))
        Me.btnSelectAll.UseVisualStyleBackColor = False
        '
        'p_scanTextBox
        '
        Me.p_scanTextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.p_scanTextBox.Controls.Add(Me.cboScanMethod2)
        Me.p_scanTextBox.Controls.Add(Me.txtMfgCode2)
        Me.p_scanTextBox.Controls.Add(Me.btnMfgEnter2)
        resources.ApplyResources(Me.p_scanTextBox, "p_scanTextBox")
        Me.p_scanTextBox.Name = "p_scanTextBox"
        '
        'cboScanMethod2
        '
        Me.cboScanMethod2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScanMethod2.DropDownWidth = 250
        resources.ApplyResources(Me.cboScanMethod2, "cboScanMethod2")
        Me.cboScanMethod2.FormattingEnabled = True
        Me.cboScanMethod2.Name = "cboScanMethod2"
        '
        'txtMfgCode2
        '
        resources.ApplyResources(Me.txtMfgCode2, "txtMfgCode2")
        Me.txtMfgCode2.Name = "txtMfgCode2"
        '
        'btnMfgEnter2
        '
        resources.ApplyResources(Me.btnMfgEnter2, "btnMfgEnter2")
        Me.btnMfgEnter2.Name = "btnMfgEnter2"
        Me.btnMfgEnter2.UseVisualStyleBackColor = True
        '
        'CameraControl1
        '
        Me.CameraControl1.Cursor = System.Windows.Forms.Cursors.Default
        Me.flowOps.SetFlowBreak(Me.CameraControl1, True)
        resources.ApplyResources(Me.CameraControl1, "CameraControl1")
        Me.CameraControl1.Name = "CameraControl1"
        '
        'p_scanTextBox2
        '
        Me.p_scanTextBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.p_scanTextBox2.Controls.Add(Me.cboScanMethod3)
        Me.p_scanTextBox2.Controls.Add(Me.txtMfgCode3)
        Me.p_scanTextBox2.Controls.Add(Me.btnMfgEnter3)
        resources.ApplyResources(Me.p_scanTextBox2, "p_scanTextBox2")
        Me.p_scanTextBox2.Name = "p_scanTextBox2"
        '
        'cboScanMethod3
        '
        Me.cboScanMethod3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboScanMethod3.DropDownWidth = 250
        resources.ApplyResources(Me.cboScanMethod3, "cboScanMethod3")
        Me.cboScanMethod3.FormattingEnabled = True
        Me.cboScanMethod3.Name = "cboScanMethod3"
        '
        'txtMfgCode3
        '
        resources.ApplyResources(Me.txtMfgCode3, "txtMfgCode3")
        Me.txtMfgCode3.Name = "txtMfgCode3"
        '
        'btnMfgEnter3
        '
        resources.ApplyResources(Me.btnMfgEnter3, "btnMfgEnter3")
        Me.btnMfgEnter3.Name = "btnMfgEnter3"
        Me.btnMfgEnter3.UseVisualStyleBackColor = True
        '
        'btnHome
        '
        Me.btnHome.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnHome, "btnHome")
        Me.btnHome.ForeColor = System.Drawing.Color.White
        Me.btnHome.Image = My.Resources.Resources.house
        Me.btnHome.Name = "btnHome"
        Me.ToolTip1.SetToolTip(Me.btnHome, resources.GetString("btnHome.ToolTip"))
        Me.btnHome.UseVisualStyleBackColor = False
        '
        'btnSet
        '
        Me.btnSet.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnSet, "btnSet")
        Me.btnSet.ForeColor = System.Drawing.Color.White
        Me.btnSet.Name = "btnSet"
        Me.btnSet.UseVisualStyleBackColor = False
        '
        'btnNew3
        '
        Me.btnNew3.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnNew3, "btnNew3")
        Me.btnNew3.ForeColor = System.Drawing.Color.White
        Me.btnNew3.Name = "btnNew3"
        Me.btnNew3.UseVisualStyleBackColor = False
        '
        'btnDel3
        '
        Me.btnDel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnDel3, "btnDel3")
        Me.btnDel3.ForeColor = System.Drawing.Color.White
        Me.btnDel3.Name = "btnDel3"
        Me.btnDel3.UseVisualStyleBackColor = False
        '
        'btnCheckOrder
        '
        Me.btnCheckOrder.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnCheckOrder, "btnCheckOrder")
        Me.btnCheckOrder.ForeColor = System.Drawing.Color.White
        Me.btnCheckOrder.Name = "btnCheckOrder"
        Me.btnCheckOrder.UseVisualStyleBackColor = False
        '
        'XwKey1
        '
        Me.XwKey1.autoBtnSize = False
        Me.XwKey1.btn_left_margin = 10
        Me.XwKey1.btn_per_row = 10
        Me.XwKey1.button_height = 40
        Me.XwKey1.button_width = 40
        Me.XwKey1.buttonFontSize = 12
        Me.XwKey1.calcBoxFontsize = 12
        Me.XwKey1.DollarSign = "$"
        Me.XwKey1.focusCtrl = Nothing
        resources.ApplyResources(Me.XwKey1, "XwKey1")
        Me.XwKey1.Name = "XwKey1"
        Me.XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.abcType
        Me.XwKey1.setKey = "1;2;3;4;5;6;7;8;9;0;Q;W;E;R;T;Y;U;I;O;P;A;S;D;F;G;H;J;K;L;<;Z;X;C;V;B;N;M;.; ;clear"
        Me.XwKey1.showCalcTextBox = True
        Me.XwKey1.top_margin = 50
        '
        'splitContainerOrderKiosk
        '
        resources.ApplyResources(Me.splitContainerOrderKiosk, "splitContainerOrderKiosk")
        Me.splitContainerOrderKiosk.Name = "splitContainerOrderKiosk"
        '
        'splitContainerOrderKiosk.Panel2
        '
        Me.splitContainerOrderKiosk.Panel2.Controls.Add(Me.tableLayoutOrderKioskBtn)
        '
        'tableLayoutOrderKioskBtn
        '
        resources.ApplyResources(Me.tableLayoutOrderKioskBtn, "tableLayoutOrderKioskBtn")
        Me.tableLayoutOrderKioskBtn.Controls.Add(Me.btnOrderKioskCheckOrder, 1, 0)
        Me.tableLayoutOrderKioskBtn.Controls.Add(Me.btnOrderKioskSearchContact, 0, 0)
        Me.tableLayoutOrderKioskBtn.Name = "tableLayoutOrderKioskBtn"
        '
        'btnOrderKioskCheckOrder
        '
        resources.ApplyResources(Me.btnOrderKioskCheckOrder, "btnOrderKioskCheckOrder")
        Me.btnOrderKioskCheckOrder.Name = "btnOrderKioskCheckOrder"
        Me.btnOrderKioskCheckOrder.UseVisualStyleBackColor = True
        '
        'btnOrderKioskSearchContact
        '
        resources.ApplyResources(Me.btnOrderKioskSearchContact, "btnOrderKioskSearchContact")
        Me.btnOrderKioskSearchContact.Name = "btnOrderKioskSearchContact"
        Me.btnOrderKioskSearchContact.UseVisualStyleBackColor = True
        '
        'lblFadeLabel
        '
        resources.ApplyResources(Me.lblFadeLabel, "lblFadeLabel")
        Me.lblFadeLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblFadeLabel.Name = "lblFadeLabel"
        '
        'cboTemplate
        '
        resources.ApplyResources(Me.cboTemplate, "cboTemplate")
        Me.cboTemplate.FormattingEnabled = True
        Me.cboTemplate.Name = "cboTemplate"
        '
        'SplitPOS
        '
        Me.SplitPOS.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.SplitPOS, "SplitPOS")
        Me.SplitPOS.Name = "SplitPOS"
        '
        'SplitPOS.Panel1
        '
        Me.SplitPOS.Panel1.Controls.Add(Me.p_receiptInfo)
        '
        'SplitPOS.Panel2
        '
        Me.SplitPOS.Panel2.Controls.Add(Me.splitItems)
        '
        'p_receiptInfo
        '
        Me.p_receiptInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.p_receiptInfo.Controls.Add(Me.flowHeader)
        Me.p_receiptInfo.Controls.Add(Me.StatusStrip1)
        Me.p_receiptInfo.Controls.Add(Me.tabLeft)
        resources.ApplyResources(Me.p_receiptInfo, "p_receiptInfo")
        Me.p_receiptInfo.ForeColor = System.Drawing.Color.White
        Me.p_receiptInfo.Name = "p_receiptInfo"
        '
        'flowHeader
        '
        resources.ApplyResources(Me.flowHeader, "flowHeader")
        Me.flowHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.flowHeader.Controls.Add(Me.p_receiptno)
        Me.flowHeader.Controls.Add(Me.p_contact)
        Me.flowHeader.Controls.Add(Me.p_table)
        Me.flowHeader.Controls.Add(Me.p_pax)
        Me.flowHeader.Controls.Add(Me.p_pager)
        Me.flowHeader.Controls.Add(Me.p_template)
        Me.flowHeader.Name = "flowHeader"
        '
        'p_receiptno
        '
        Me.p_receiptno.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.p_receiptno.Controls.Add(Me.txtReceiptNo)
        Me.p_receiptno.Controls.Add(Me.btnenterreceipt)
        resources.ApplyResources(Me.p_receiptno, "p_receiptno")
        Me.p_receiptno.Name = "p_receiptno"
        '
        'txtReceiptNo
        '
        resources.ApplyResources(Me.txtReceiptNo, "txtReceiptNo")
        Me.txtReceiptNo.Name = "txtReceiptNo"
        Me.ToolTip1.SetToolTip(Me.txtReceiptNo, resources.GetString("txtReceiptNo.ToolTip"))
        '
        'btnenterreceipt
        '
        resources.ApplyResources(Me.btnenterreceipt, "btnenterreceipt")
        Me.btnenterreceipt.ForeColor = System.Drawing.Color.White
        Me.btnenterreceipt.Name = "btnenterreceipt"
        Me.btnenterreceipt.UseVisualStyleBackColor = True
        '
        'p_contact
        '
        Me.p_contact.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.p_contact.Controls.Add(Me.leContacts)
        Me.p_contact.Controls.Add(Me.lblmemberstatus)
        Me.p_contact.Controls.Add(Me.btnDetail)
        Me.p_contact.Controls.Add(Me.btnContacts)
        resources.ApplyResources(Me.p_contact, "p_contact")
        Me.p_contact.Name = "p_contact"
        '
        'leContacts
        '
        resources.ApplyResources(Me.leContacts, "leContacts")
        Me.leContacts.Name = "leContacts"
        Me.leContacts.Properties.Appearance.Font = CType(resources.GetObject("leContacts.Properties.Appearance.Font"), System.Drawing.Font)
        Me.leContacts.Properties.Appearance.Options.UseFont = True
        Me.leContacts.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leContacts.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leContacts.Properties.NullText = resources.GetString("leContacts.Properties.NullText")
        Me.leContacts.Properties.View = Me.GridLookUpEdit1View
        '
        'GridLookUpEdit1View
        '
        Me.GridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridLookUpEdit1View.Name = "GridLookUpEdit1View"
        Me.GridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'lblmemberstatus
        '
        resources.ApplyResources(Me.lblmemberstatus, "lblmemberstatus")
        Me.lblmemberstatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblmemberstatus.Name = "lblmemberstatus"
        '
        'btnDetail
        '
        Me.btnDetail.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnDetail, "btnDetail")
        Me.btnDetail.Name = "btnDetail"
        Me.ToolTip1.SetToolTip(Me.btnDetail, resources.GetString("btnDetail.ToolTip"))
        Me.btnDetail.UseVisualStyleBackColor = False
        '
        'btnContacts
        '
        Me.btnContacts.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnContacts, "btnContacts")
        Me.btnContacts.Name = "btnContacts"
        Me.btnContacts.UseVisualStyleBackColor = False
        '
        'p_table
        '
        Me.p_table.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.p_table.Controls.Add(Me.btnSearchTable)
        Me.p_table.Controls.Add(Me.txtTableName)
        resources.ApplyResources(Me.p_table, "p_table")
        Me.p_table.Name = "p_table"
        '
        'btnSearchTable
        '
        Me.btnSearchTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnSearchTable, "btnSearchTable")
        Me.btnSearchTable.Name = "btnSearchTable"
        Me.ToolTip1.SetToolTip(Me.btnSearchTable, resources.GetString("btnSearchTable.ToolTip"))
        Me.btnSearchTable.UseVisualStyleBackColor = False
        '
        'txtTableName
        '
        Me.txtTableName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtTableName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.txtTableName.DropDownWidth = 350
        resources.ApplyResources(Me.txtTableName, "txtTableName")
        Me.txtTableName.FormattingEnabled = True
        Me.txtTableName.Name = "txtTableName"
        Me.txtTableName.Sorted = True
        '
        'p_pax
        '
        Me.p_pax.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.p_pax.Controls.Add(Me.Label11)
        Me.p_pax.Controls.Add(Me.txtPax)
        resources.ApplyResources(Me.p_pax, "p_pax")
        Me.p_pax.Name = "p_pax"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Name = "Label11"
        '
        'txtPax
        '
        resources.ApplyResources(Me.txtPax, "txtPax")
        Me.txtPax.Name = "txtPax"
        Me.ToolTip1.SetToolTip(Me.txtPax, resources.GetString("txtPax.ToolTip"))
        '
        'p_pager
        '
        Me.p_pager.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.p_pager.Controls.Add(Me.btnPager)
        Me.p_pager.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.p_pager, "p_pager")
        Me.p_pager.Name = "p_pager"
        '
        'btnPager
        '
        Me.btnPager.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnPager, "btnPager")
        Me.btnPager.Name = "btnPager"
        Me.btnPager.UseVisualStyleBackColor = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Name = "Label1"
        '
        'p_template
        '
        Me.p_template.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.p_template.Controls.Add(Me.Label12)
        Me.p_template.Controls.Add(Me.cboTemplate)
        resources.ApplyResources(Me.p_template, "p_template")
        Me.p_template.Name = "p_template"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Name = "Label12"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsLblTourismTaxLabel, Me.tsLblTourismTax, Me.ToolStripStatusLabel1, Me.tsLblCoupon, Me.ToolStripStatusLabel2, Me.tsLblTtlQty, Me.ToolStripStatusLabel3, Me.tsLblItemTtl, Me.ToolStripStatusLabel4, Me.tsLblTtl, Me.ToolStripStatusLabel5, Me.tsLblDiscount, Me.tsLblTableLbl, Me.tsLblTable, Me.tsLblEdit})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'tsLblTourismTaxLabel
        '
        Me.tsLblTourismTaxLabel.Name = "tsLblTourismTaxLabel"
        resources.ApplyResources(Me.tsLblTourismTaxLabel, "tsLblTourismTaxLabel")
        '
        'tsLblTourismTax
        '
        Me.tsLblTourismTax.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsLblTourismTax.Name = "tsLblTourismTax"
        resources.ApplyResources(Me.tsLblTourismTax, "tsLblTourismTax")
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        '
        'tsLblCoupon
        '
        Me.tsLblCoupon.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsLblCoupon.Name = "tsLblCoupon"
        resources.ApplyResources(Me.tsLblCoupon, "tsLblCoupon")
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        resources.ApplyResources(Me.ToolStripStatusLabel2, "ToolStripStatusLabel2")
        '
        'tsLblTtlQty
        '
        Me.tsLblTtlQty.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsLblTtlQty.Name = "tsLblTtlQty"
        resources.ApplyResources(Me.tsLblTtlQty, "tsLblTtlQty")
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        resources.ApplyResources(Me.ToolStripStatusLabel3, "ToolStripStatusLabel3")
        '
        'tsLblItemTtl
        '
        Me.tsLblItemTtl.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsLblItemTtl.Name = "tsLblItemTtl"
        resources.ApplyResources(Me.tsLblItemTtl, "tsLblItemTtl")
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        resources.ApplyResources(Me.ToolStripStatusLabel4, "ToolStripStatusLabel4")
        '
        'tsLblTtl
        '
        Me.tsLblTtl.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsLblTtl.Name = "tsLblTtl"
        resources.ApplyResources(Me.tsLblTtl, "tsLblTtl")
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        resources.ApplyResources(Me.ToolStripStatusLabel5, "ToolStripStatusLabel5")
        '
        'tsLblDiscount
        '
        Me.tsLblDiscount.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsLblDiscount.Name = "tsLblDiscount"
        resources.ApplyResources(Me.tsLblDiscount, "tsLblDiscount")
        '
        'tsLblTableLbl
        '
        Me.tsLblTableLbl.Name = "tsLblTableLbl"
        resources.ApplyResources(Me.tsLblTableLbl, "tsLblTableLbl")
        '
        'tsLblTable
        '
        Me.tsLblTable.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsLblTable.Name = "tsLblTable"
        resources.ApplyResources(Me.tsLblTable, "tsLblTable")
        '
        'tsLblEdit
        '
        Me.tsLblEdit.BackColor = System.Drawing.Color.Black
        Me.tsLblEdit.ForeColor = System.Drawing.Color.White
        Me.tsLblEdit.Name = "tsLblEdit"
        resources.ApplyResources(Me.tsLblEdit, "tsLblEdit")
        '
        'tabLeft
        '
        Me.tabLeft.AppearanceButton.Hovered.Font = CType(resources.GetObject("tabLeft.AppearanceButton.Hovered.Font"), System.Drawing.Font)
        Me.tabLeft.AppearanceButton.Hovered.Options.UseFont = True
        Me.tabLeft.AppearanceButton.Normal.Font = CType(resources.GetObject("tabLeft.AppearanceButton.Normal.Font"), System.Drawing.Font)
        Me.tabLeft.AppearanceButton.Normal.Options.UseFont = True
        Me.tabLeft.AppearanceButton.Pressed.Font = CType(resources.GetObject("tabLeft.AppearanceButton.Pressed.Font"), System.Drawing.Font)
        Me.tabLeft.AppearanceButton.Pressed.Options.UseFont = True
        Me.tabLeft.Controls.Add(Me.chkEditGrid)
        Me.tabLeft.Controls.Add(Me.tItem)
        Me.tabLeft.Controls.Add(Me.tReceiptDate)
        Me.tabLeft.Controls.Add(Me.tOther)
        Me.tabLeft.Controls.Add(Me.tAttach)
        Me.tabLeft.Controls.Add(Me.tVehicle)
        Me.tabLeft.Controls.Add(Me.tPet)
        Me.tabLeft.Controls.Add(Me.chkExpandSet)
        resources.ApplyResources(Me.tabLeft, "tabLeft")
        Me.tabLeft.Name = "tabLeft"
        Me.tabLeft.PageProperties.AppearanceCaption.BackColor = CType(resources.GetObject("tabLeft.PageProperties.AppearanceCaption.BackColor"), System.Drawing.Color)
        Me.tabLeft.PageProperties.AppearanceCaption.Options.UseBackColor = True
        Me.tabLeft.Pages.AddRange(New DevExpress.XtraBars.Navigation.NavigationPageBase() {Me.tItem, Me.tReceiptDate, Me.tOther, Me.tAttach, Me.tVehicle, Me.tPet})
        Me.tabLeft.RegularSize = New System.Drawing.Size(642, 525)
        Me.tabLeft.SelectedPage = Me.tItem
        '
        'chkEditGrid
        '
        resources.ApplyResources(Me.chkEditGrid, "chkEditGrid")
        Me.chkEditGrid.Name = "chkEditGrid"
        Me.chkEditGrid.UseVisualStyleBackColor = True
        '
        'tItem
        '
        Me.tItem.Appearance.Font = CType(resources.GetObject("tItem.Appearance.Font"), System.Drawing.Font)
        Me.tItem.Appearance.ForeColor = CType(resources.GetObject("tItem.Appearance.ForeColor"), System.Drawing.Color)
        Me.tItem.Appearance.Options.UseFont = True
        Me.tItem.Appearance.Options.UseForeColor = True
        Me.tItem.Caption = "Item"
        Me.tItem.Controls.Add(Me.gcPOS)
        Me.tItem.Controls.Add(Me.p_payment)
        Me.tItem.Name = "tItem"
        Me.tItem.Properties.AppearanceCaption.Font = CType(resources.GetObject("tItem.Properties.AppearanceCaption.Font"), System.Drawing.Font)
        Me.tItem.Properties.AppearanceCaption.Options.UseFont = True
        resources.ApplyResources(Me.tItem, "tItem")
        '
        'gcPOS
        '
        resources.ApplyResources(Me.gcPOS, "gcPOS")
        Me.gcPOS.MainView = Me.gvPOS
        Me.gcPOS.Name = "gcPOS"
        Me.gcPOS.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPOS, Me.GridView1})
        '
        'gvPOS
        '
        Me.gvPOS.GridControl = Me.gcPOS
        Me.gvPOS.IndicatorWidth = 50
        Me.gvPOS.Name = "gvPOS"
        Me.gvPOS.OptionsView.ShowFooter = True
        Me.gvPOS.OptionsView.ShowGroupPanel = False
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.gcPOS
        Me.GridView1.Name = "GridView1"
        '
        'p_payment
        '
        Me.p_payment.BackColor = System.Drawing.Color.FromArgb(CType(CType(155, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.p_payment.Controls.Add(Me.splitFrontButtons)
        resources.ApplyResources(Me.p_payment, "p_payment")
        Me.p_payment.Name = "p_payment"
        '
        'splitFrontButtons
        '
        resources.ApplyResources(Me.splitFrontButtons, "splitFrontButtons")
        Me.splitFrontButtons.Name = "splitFrontButtons"
        '
        'splitFrontButtons.Panel1
        '
        Me.splitFrontButtons.Panel1.Controls.Add(Me.txtFront_Balance)
        Me.splitFrontButtons.Panel1.Controls.Add(Me.txtFront_RoundUp)
        Me.splitFrontButtons.Panel1.Controls.Add(Me.Label27)
        Me.splitFrontButtons.Panel1.Controls.Add(Me.lblFrontRoundUp)
        Me.splitFrontButtons.Panel1.Controls.Add(Me.btnFrontTendered)
        Me.splitFrontButtons.Panel1.Controls.Add(Me.txtFront_Change)
        Me.splitFrontButtons.Panel1.Controls.Add(Me.lblFrontTendered)
        Me.splitFrontButtons.Panel1.Controls.Add(Me.lblFrontChange)
        Me.splitFrontButtons.Panel1.Controls.Add(Me.txtFront_Tendered)
        '
        'splitFrontButtons.Panel2
        '
        Me.splitFrontButtons.Panel2.Controls.Add(Me.FlowLayoutPanel1)
        '
        'txtFront_Balance
        '
        resources.ApplyResources(Me.txtFront_Balance, "txtFront_Balance")
        Me.txtFront_Balance.Name = "txtFront_Balance"
        Me.txtFront_Balance.ReadOnly = True
        '
        'txtFront_RoundUp
        '
        Me.txtFront_RoundUp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.txtFront_RoundUp, "txtFront_RoundUp")
        Me.txtFront_RoundUp.Name = "txtFront_RoundUp"
        Me.txtFront_RoundUp.ReadOnly = True
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'lblFrontRoundUp
        '
        resources.ApplyResources(Me.lblFrontRoundUp, "lblFrontRoundUp")
        Me.lblFrontRoundUp.Name = "lblFrontRoundUp"
        '
        'btnFrontTendered
        '
        resources.ApplyResources(Me.btnFrontTendered, "btnFrontTendered")
        Me.btnFrontTendered.Name = "btnFrontTendered"
        Me.btnFrontTendered.UseVisualStyleBackColor = True
        '
        'txtFront_Change
        '
        Me.txtFront_Change.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.txtFront_Change, "txtFront_Change")
        Me.txtFront_Change.Name = "txtFront_Change"
        Me.txtFront_Change.ReadOnly = True
        '
        'lblFrontTendered
        '
        resources.ApplyResources(Me.lblFrontTendered, "lblFrontTendered")
        Me.lblFrontTendered.Name = "lblFrontTendered"
        '
        'lblFrontChange
        '
        resources.ApplyResources(Me.lblFrontChange, "lblFrontChange")
        Me.lblFrontChange.Name = "lblFrontChange"
        '
        'txtFront_Tendered
        '
        Me.txtFront_Tendered.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.txtFront_Tendered, "txtFront_Tendered")
        Me.txtFront_Tendered.Name = "txtFront_Tendered"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.btnFront_Order)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnFront_Other)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnFront_Exact)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnFront_Cash)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnUpdateReceipt)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnOrderKioskInfo)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnFront_DefaultPayment1)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnFront_DefaultPayment2)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnFront_ExtraDiscount)
        resources.ApplyResources(Me.FlowLayoutPanel1, "FlowLayoutPanel1")
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        '
        'btnFront_Order
        '
        Me.btnFront_Order.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnFront_Order, "btnFront_Order")
        Me.btnFront_Order.Name = "btnFront_Order"
        Me.ToolTip1.SetToolTip(Me.btnFront_Order, resources.GetString("btnFront_Order.ToolTip"))
        Me.btnFront_Order.UseVisualStyleBackColor = False
        '
        'btnFront_Other
        '
        Me.btnFront_Other.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnFront_Other, "btnFront_Other")
        Me.btnFront_Other.Name = "btnFront_Other"
        Me.ToolTip1.SetToolTip(Me.btnFront_Other, resources.GetString("btnFront_Other.ToolTip"))
        Me.btnFront_Other.UseVisualStyleBackColor = False
        '
        'btnFront_Exact
        '
        Me.btnFront_Exact.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnFront_Exact, "btnFront_Exact")
        Me.btnFront_Exact.Name = "btnFront_Exact"
        Me.ToolTip1.SetToolTip(Me.btnFront_Exact, resources.GetString("btnFront_Exact.ToolTip"))
        Me.btnFront_Exact.UseVisualStyleBackColor = False
        '
        'btnFront_Cash
        '
        Me.btnFront_Cash.BackColor = System.Drawing.Color.SteelBlue
        resources.ApplyResources(Me.btnFront_Cash, "btnFront_Cash")
        Me.btnFront_Cash.Name = "btnFront_Cash"
        Me.ToolTip1.SetToolTip(Me.btnFront_Cash, resources.GetString("btnFront_Cash.ToolTip"))
        Me.btnFront_Cash.UseVisualStyleBackColor = False
        '
        'btnUpdateReceipt
        '
        Me.btnUpdateReceipt.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnUpdateReceipt, "btnUpdateReceipt")
        Me.btnUpdateReceipt.Name = "btnUpdateReceipt"
        Me.ToolTip1.SetToolTip(Me.btnUpdateReceipt, resources.GetString("btnUpdateReceipt.ToolTip"))
        Me.btnUpdateReceipt.UseVisualStyleBackColor = False
        '
        'btnOrderKioskInfo
        '
        Me.btnOrderKioskInfo.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnOrderKioskInfo, "btnOrderKioskInfo")
        Me.btnOrderKioskInfo.Name = "btnOrderKioskInfo"
        Me.btnOrderKioskInfo.UseVisualStyleBackColor = False
        '
        'btnFront_DefaultPayment1
        '
        Me.btnFront_DefaultPayment1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnFront_DefaultPayment1, "btnFront_DefaultPayment1")
        Me.btnFront_DefaultPayment1.Name = "btnFront_DefaultPayment1"
        Me.btnFront_DefaultPayment1.UseVisualStyleBackColor = False
        '
        'btnFront_DefaultPayment2
        '
        Me.btnFront_DefaultPayment2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnFront_DefaultPayment2, "btnFront_DefaultPayment2")
        Me.btnFront_DefaultPayment2.Name = "btnFront_DefaultPayment2"
        Me.btnFront_DefaultPayment2.UseVisualStyleBackColor = False
        '
        'btnFront_ExtraDiscount
        '
        Me.btnFront_ExtraDiscount.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnFront_ExtraDiscount, "btnFront_ExtraDiscount")
        Me.btnFront_ExtraDiscount.Name = "btnFront_ExtraDiscount"
        Me.btnFront_ExtraDiscount.UseVisualStyleBackColor = False
        '
        'tReceiptDate
        '
        Me.tReceiptDate.Caption = "Date"
        Me.tReceiptDate.Controls.Add(Me.txtServiceDt)
        Me.tReceiptDate.Controls.Add(Me.lblPickupDate)
        Me.tReceiptDate.Controls.Add(Me.txtWarrantyDt)
        Me.tReceiptDate.Controls.Add(Me.btnClearPickupdt)
        Me.tReceiptDate.Controls.Add(Me.txtPickupDate)
        Me.tReceiptDate.Controls.Add(Me.btnClearwarrantyDt)
        Me.tReceiptDate.Controls.Add(Me.lblAlert3)
        Me.tReceiptDate.Controls.Add(Me.btnClearServiceDt)
        Me.tReceiptDate.Controls.Add(Me.lblAlert2)
        Me.tReceiptDate.Controls.Add(Me.btnAdd1Day_p)
        Me.tReceiptDate.Controls.Add(Me.lblAlert1)
        Me.tReceiptDate.Controls.Add(Me.btnMinus1Day_p)
        Me.tReceiptDate.Controls.Add(Me.dtpAlert3)
        Me.tReceiptDate.Controls.Add(Me.btnAdd1Hour_p)
        Me.tReceiptDate.Controls.Add(Me.dtpAlert2)
        Me.tReceiptDate.Controls.Add(Me.btnMinus1Hour_p)
        Me.tReceiptDate.Controls.Add(Me.dtpAlert1)
        Me.tReceiptDate.Controls.Add(Me.lblWarrantyDate)
        Me.tReceiptDate.Controls.Add(Me.dtpServiceDoneDate)
        Me.tReceiptDate.Controls.Add(Me.btnAdd1Day_w)
        Me.tReceiptDate.Controls.Add(Me.dtpPickupDoneDate)
        Me.tReceiptDate.Controls.Add(Me.btnMinus1Day_w)
        Me.tReceiptDate.Controls.Add(Me.chkServiceDone)
        Me.tReceiptDate.Controls.Add(Me.btnAdd1Hour_w)
        Me.tReceiptDate.Controls.Add(Me.chkPickupDone)
        Me.tReceiptDate.Controls.Add(Me.btnMinus1Hour_w)
        Me.tReceiptDate.Controls.Add(Me.lblNextReminderDate)
        Me.tReceiptDate.Controls.Add(Me.lblServiceDate)
        Me.tReceiptDate.Controls.Add(Me.Label16)
        Me.tReceiptDate.Controls.Add(Me.btnAdd1Day_s)
        Me.tReceiptDate.Controls.Add(Me.nuInstallRemindFre)
        Me.tReceiptDate.Controls.Add(Me.btnMinus1Day_s)
        Me.tReceiptDate.Controls.Add(Me.chkInstallment)
        Me.tReceiptDate.Controls.Add(Me.btnAdd1Hour_s)
        Me.tReceiptDate.Controls.Add(Me.Label15)
        Me.tReceiptDate.Controls.Add(Me.btnMinus1Hour_s)
        Me.tReceiptDate.Name = "tReceiptDate"
        resources.ApplyResources(Me.tReceiptDate, "tReceiptDate")
        '
        'txtServiceDt
        '
        resources.ApplyResources(Me.txtServiceDt, "txtServiceDt")
        Me.txtServiceDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txtServiceDt.Name = "txtServiceDt"
        '
        'lblPickupDate
        '
        resources.ApplyResources(Me.lblPickupDate, "lblPickupDate")
        Me.lblPickupDate.Name = "lblPickupDate"
        '
        'txtWarrantyDt
        '
        resources.ApplyResources(Me.txtWarrantyDt, "txtWarrantyDt")
        Me.txtWarrantyDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txtWarrantyDt.Name = "txtWarrantyDt"
        '
        'btnClearPickupdt
        '
        resources.ApplyResources(Me.btnClearPickupdt, "btnClearPickupdt")
        Me.btnClearPickupdt.Name = "btnClearPickupdt"
        Me.btnClearPickupdt.UseVisualStyleBackColor = True
        '
        'txtPickupDate
        '
        resources.ApplyResources(Me.txtPickupDate, "txtPickupDate")
        Me.txtPickupDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.txtPickupDate.Name = "txtPickupDate"
        '
        'btnClearwarrantyDt
        '
        resources.ApplyResources(Me.btnClearwarrantyDt, "btnClearwarrantyDt")
        Me.btnClearwarrantyDt.Name = "btnClearwarrantyDt"
        Me.btnClearwarrantyDt.UseVisualStyleBackColor = True
        '
        'lblAlert3
        '
        resources.ApplyResources(Me.lblAlert3, "lblAlert3")
        Me.lblAlert3.Name = "lblAlert3"
        '
        'btnClearServiceDt
        '
        resources.ApplyResources(Me.btnClearServiceDt, "btnClearServiceDt")
        Me.btnClearServiceDt.Name = "btnClearServiceDt"
        Me.btnClearServiceDt.UseVisualStyleBackColor = True
        '
        'lblAlert2
        '
        resources.ApplyResources(Me.lblAlert2, "lblAlert2")
        Me.lblAlert2.Name = "lblAlert2"
        '
        'btnAdd1Day_p
        '
        resources.ApplyResources(Me.btnAdd1Day_p, "btnAdd1Day_p")
        Me.btnAdd1Day_p.Name = "btnAdd1Day_p"
        Me.btnAdd1Day_p.UseVisualStyleBackColor = True
        '
        'lblAlert1
        '
        resources.ApplyResources(Me.lblAlert1, "lblAlert1")
        Me.lblAlert1.Name = "lblAlert1"
        '
        'btnMinus1Day_p
        '
        resources.ApplyResources(Me.btnMinus1Day_p, "btnMinus1Day_p")
        Me.btnMinus1Day_p.Name = "btnMinus1Day_p"
        Me.btnMinus1Day_p.UseVisualStyleBackColor = True
        '
        'dtpAlert3
        '
        resources.ApplyResources(Me.dtpAlert3, "dtpAlert3")
        Me.dtpAlert3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpAlert3.Name = "dtpAlert3"
        '
        'btnAdd1Hour_p
        '
        resources.ApplyResources(Me.btnAdd1Hour_p, "btnAdd1Hour_p")
        Me.btnAdd1Hour_p.Name = "btnAdd1Hour_p"
        Me.btnAdd1Hour_p.UseVisualStyleBackColor = True
        '
        'dtpAlert2
        '
        resources.ApplyResources(Me.dtpAlert2, "dtpAlert2")
        Me.dtpAlert2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpAlert2.Name = "dtpAlert2"
        '
        'btnMinus1Hour_p
        '
        resources.ApplyResources(Me.btnMinus1Hour_p, "btnMinus1Hour_p")
        Me.btnMinus1Hour_p.Name = "btnMinus1Hour_p"
        Me.btnMinus1Hour_p.UseVisualStyleBackColor = True
        '
        'dtpAlert1
        '
        resources.ApplyResources(Me.dtpAlert1, "dtpAlert1")
        Me.dtpAlert1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpAlert1.Name = "dtpAlert1"
        '
        'lblWarrantyDate
        '
        resources.ApplyResources(Me.lblWarrantyDate, "lblWarrantyDate")
        Me.lblWarrantyDate.Name = "lblWarrantyDate"
        '
        'dtpServiceDoneDate
        '
        resources.ApplyResources(Me.dtpServiceDoneDate, "dtpServiceDoneDate")
        Me.dtpServiceDoneDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpServiceDoneDate.Name = "dtpServiceDoneDate"
        '
        'btnAdd1Day_w
        '
        resources.ApplyResources(Me.btnAdd1Day_w, "btnAdd1Day_w")
        Me.btnAdd1Day_w.Name = "btnAdd1Day_w"
        Me.btnAdd1Day_w.UseVisualStyleBackColor = True
        '
        'dtpPickupDoneDate
        '
        resources.ApplyResources(Me.dtpPickupDoneDate, "dtpPickupDoneDate")
        Me.dtpPickupDoneDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPickupDoneDate.Name = "dtpPickupDoneDate"
        '
        'btnMinus1Day_w
        '
        resources.ApplyResources(Me.btnMinus1Day_w, "btnMinus1Day_w")
        Me.btnMinus1Day_w.Name = "btnMinus1Day_w"
        Me.btnMinus1Day_w.UseVisualStyleBackColor = True
        '
        'chkServiceDone
        '
        resources.ApplyResources(Me.chkServiceDone, "chkServiceDone")
        Me.chkServiceDone.Name = "chkServiceDone"
        Me.chkServiceDone.UseVisualStyleBackColor = True
        '
        'btnAdd1Hour_w
        '
        resources.ApplyResources(Me.btnAdd1Hour_w, "btnAdd1Hour_w")
        Me.btnAdd1Hour_w.Name = "btnAdd1Hour_w"
        Me.btnAdd1Hour_w.UseVisualStyleBackColor = True
        '
        'chkPickupDone
        '
        resources.ApplyResources(Me.chkPickupDone, "chkPickupDone")
        Me.chkPickupDone.Name = "chkPickupDone"
        Me.chkPickupDone.UseVisualStyleBackColor = True
        '
        'btnMinus1Hour_w
        '
        resources.ApplyResources(Me.btnMinus1Hour_w, "btnMinus1Hour_w")
        Me.btnMinus1Hour_w.Name = "btnMinus1Hour_w"
        Me.btnMinus1Hour_w.UseVisualStyleBackColor = True
        '
        'lblNextReminderDate
        '
        resources.ApplyResources(Me.lblNextReminderDate, "lblNextReminderDate")
        Me.lblNextReminderDate.Name = "lblNextReminderDate"
        '
        'lblServiceDate
        '
        resources.ApplyResources(Me.lblServiceDate, "lblServiceDate")
        Me.lblServiceDate.Name = "lblServiceDate"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'btnAdd1Day_s
        '
        resources.ApplyResources(Me.btnAdd1Day_s, "btnAdd1Day_s")
        Me.btnAdd1Day_s.Name = "btnAdd1Day_s"
        Me.btnAdd1Day_s.UseVisualStyleBackColor = True
        '
        'nuInstallRemindFre
        '
        resources.ApplyResources(Me.nuInstallRemindFre, "nuInstallRemindFre")
        Me.nuInstallRemindFre.InterceptArrowKeys = False
        Me.nuInstallRemindFre.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuInstallRemindFre.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuInstallRemindFre.Name = "nuInstallRemindFre"
        Me.nuInstallRemindFre.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnMinus1Day_s
        '
        resources.ApplyResources(Me.btnMinus1Day_s, "btnMinus1Day_s")
        Me.btnMinus1Day_s.Name = "btnMinus1Day_s"
        Me.btnMinus1Day_s.UseVisualStyleBackColor = True
        '
        'chkInstallment
        '
        resources.ApplyResources(Me.chkInstallment, "chkInstallment")
        Me.chkInstallment.Name = "chkInstallment"
        Me.chkInstallment.UseVisualStyleBackColor = True
        '
        'btnAdd1Hour_s
        '
        resources.ApplyResources(Me.btnAdd1Hour_s, "btnAdd1Hour_s")
        Me.btnAdd1Hour_s.Name = "btnAdd1Hour_s"
        Me.btnAdd1Hour_s.UseVisualStyleBackColor = True
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'btnMinus1Hour_s
        '
        resources.ApplyResources(Me.btnMinus1Hour_s, "btnMinus1Hour_s")
        Me.btnMinus1Hour_s.Name = "btnMinus1Hour_s"
        Me.btnMinus1Hour_s.UseVisualStyleBackColor = True
        '
        'tOther
        '
        Me.tOther.Caption = "Other"
        Me.tOther.Controls.Add(Me.btnOpenAppointment)
        Me.tOther.Controls.Add(Me.btnJobSheet)
        Me.tOther.Controls.Add(Me.btnOpenJobSheet)
        Me.tOther.Controls.Add(Me.Label17)
        Me.tOther.Controls.Add(Me.lblReceiptHeader)
        Me.tOther.Controls.Add(Me.txtAppt)
        Me.tOther.Controls.Add(Me.cboReceiptHeader)
        Me.tOther.Controls.Add(Me.lblAppointment)
        Me.tOther.Controls.Add(Me.txtJobSheet)
        Me.tOther.Controls.Add(Me.btnAppointment)
        Me.tOther.Name = "tOther"
        resources.ApplyResources(Me.tOther, "tOther")
        '
        'btnOpenAppointment
        '
        resources.ApplyResources(Me.btnOpenAppointment, "btnOpenAppointment")
        Me.btnOpenAppointment.Name = "btnOpenAppointment"
        Me.btnOpenAppointment.UseVisualStyleBackColor = True
        '
        'btnJobSheet
        '
        resources.ApplyResources(Me.btnJobSheet, "btnJobSheet")
        Me.btnJobSheet.Name = "btnJobSheet"
        Me.btnJobSheet.UseVisualStyleBackColor = True
        '
        'btnOpenJobSheet
        '
        resources.ApplyResources(Me.btnOpenJobSheet, "btnOpenJobSheet")
        Me.btnOpenJobSheet.Name = "btnOpenJobSheet"
        Me.btnOpenJobSheet.UseVisualStyleBackColor = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'lblReceiptHeader
        '
        resources.ApplyResources(Me.lblReceiptHeader, "lblReceiptHeader")
        Me.lblReceiptHeader.Name = "lblReceiptHeader"
        '
        'txtAppt
        '
        resources.ApplyResources(Me.txtAppt, "txtAppt")
        Me.txtAppt.Name = "txtAppt"
        Me.txtAppt.ReadOnly = True
        '
        'cboReceiptHeader
        '
        Me.cboReceiptHeader.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReceiptHeader.DropDownWidth = 250
        resources.ApplyResources(Me.cboReceiptHeader, "cboReceiptHeader")
        Me.cboReceiptHeader.FormattingEnabled = True
        Me.cboReceiptHeader.Name = "cboReceiptHeader"
        '
        'lblAppointment
        '
        resources.ApplyResources(Me.lblAppointment, "lblAppointment")
        Me.lblAppointment.Name = "lblAppointment"
        '
        'txtJobSheet
        '
        resources.ApplyResources(Me.txtJobSheet, "txtJobSheet")
        Me.txtJobSheet.Name = "txtJobSheet"
        Me.txtJobSheet.ReadOnly = True
        '
        'btnAppointment
        '
        resources.ApplyResources(Me.btnAppointment, "btnAppointment")
        Me.btnAppointment.Name = "btnAppointment"
        Me.btnAppointment.UseVisualStyleBackColor = True
        '
        'tAttach
        '
        Me.tAttach.Caption = "Attach"
        Me.tAttach.Controls.Add(Me.btnClearAttachText)
        Me.tAttach.Controls.Add(Me.Label14)
        Me.tAttach.Controls.Add(Me.txtAttachments)
        Me.tAttach.Controls.Add(Me.btnSearchReceiptByTag)
        Me.tAttach.Controls.Add(Me.btnAttachCoupon)
        Me.tAttach.Controls.Add(Me.dgwAttach)
        Me.tAttach.Controls.Add(Me.btnUpdateAttach)
        Me.tAttach.Controls.Add(Me.txtTag)
        Me.tAttach.Controls.Add(Me.btnClearTag)
        Me.tAttach.Controls.Add(Me.btnAttach)
        Me.tAttach.Controls.Add(Me.btnDetach)
        Me.tAttach.Name = "tAttach"
        resources.ApplyResources(Me.tAttach, "tAttach")
        '
        'btnClearAttachText
        '
        resources.ApplyResources(Me.btnClearAttachText, "btnClearAttachText")
        Me.btnClearAttachText.Image = My.Resources.Resources.eraser
        Me.btnClearAttachText.Name = "btnClearAttachText"
        Me.btnClearAttachText.UseVisualStyleBackColor = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'txtAttachments
        '
        resources.ApplyResources(Me.txtAttachments, "txtAttachments")
        Me.txtAttachments.Name = "txtAttachments"
        '
        'btnSearchReceiptByTag
        '
        resources.ApplyResources(Me.btnSearchReceiptByTag, "btnSearchReceiptByTag")
        Me.btnSearchReceiptByTag.Name = "btnSearchReceiptByTag"
        Me.btnSearchReceiptByTag.UseVisualStyleBackColor = True
        '
        'btnAttachCoupon
        '
        resources.ApplyResources(Me.btnAttachCoupon, "btnAttachCoupon")
        Me.btnAttachCoupon.Name = "btnAttachCoupon"
        Me.btnAttachCoupon.UseVisualStyleBackColor = True
        '
        'dgwAttach
        '
        Me.dgwAttach.AllowUserToAddRows = False
        Me.dgwAttach.AllowUserToDeleteRows = False
        Me.dgwAttach.AllowUserToOrderColumns = True
        Me.dgwAttach.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwAttach, "dgwAttach")
        Me.dgwAttach.Name = "dgwAttach"
        Me.dgwAttach.RowHeadersVisible = False
        '
        'btnUpdateAttach
        '
        resources.ApplyResources(Me.btnUpdateAttach, "btnUpdateAttach")
        Me.btnUpdateAttach.Name = "btnUpdateAttach"
        Me.btnUpdateAttach.UseVisualStyleBackColor = True
        '
        'txtTag
        '
        resources.ApplyResources(Me.txtTag, "txtTag")
        Me.txtTag.Name = "txtTag"
        '
        'btnClearTag
        '
        resources.ApplyResources(Me.btnClearTag, "btnClearTag")
        Me.btnClearTag.Image = My.Resources.Resources.eraser
        Me.btnClearTag.Name = "btnClearTag"
        Me.btnClearTag.UseVisualStyleBackColor = True
        '
        'btnAttach
        '
        resources.ApplyResources(Me.btnAttach, "btnAttach")
        Me.btnAttach.Name = "btnAttach"
        Me.btnAttach.UseVisualStyleBackColor = True
        '
        'btnDetach
        '
        resources.ApplyResources(Me.btnDetach, "btnDetach")
        Me.btnDetach.Name = "btnDetach"
        Me.btnDetach.UseVisualStyleBackColor = True
        '
        'tVehicle
        '
        Me.tVehicle.Caption = "Vehicle"
        Me.tVehicle.Controls.Add(Me.lblMileageInfo)
        Me.tVehicle.Controls.Add(Me.dtpVehicleNextServiceDate)
        Me.tVehicle.Controls.Add(Me.txtVehicleMileage)
        Me.tVehicle.Controls.Add(Me.txtNextServiceMileage)
        Me.tVehicle.Controls.Add(Me.btnSearchVehicle)
        Me.tVehicle.Controls.Add(Me.Label21)
        Me.tVehicle.Controls.Add(Me.Label8)
        Me.tVehicle.Controls.Add(Me.Label20)
        Me.tVehicle.Controls.Add(Me.Label3)
        Me.tVehicle.Controls.Add(Me.btnOpenVehicle)
        Me.tVehicle.Controls.Add(Me.txtRemark)
        Me.tVehicle.Controls.Add(Me.txtVehicleNo)
        Me.tVehicle.Controls.Add(Me.Label4)
        Me.tVehicle.Controls.Add(Me.Label7)
        Me.tVehicle.Controls.Add(Me.btnClearVehicleInfo)
        Me.tVehicle.Controls.Add(Me.cboMaker)
        Me.tVehicle.Controls.Add(Me.Label10)
        Me.tVehicle.Controls.Add(Me.Label9)
        Me.tVehicle.Controls.Add(Me.cboModel)
        Me.tVehicle.Controls.Add(Me.cboColor)
        Me.tVehicle.Controls.Add(Me.Label6)
        Me.tVehicle.Name = "tVehicle"
        resources.ApplyResources(Me.tVehicle, "tVehicle")
        '
        'lblMileageInfo
        '
        resources.ApplyResources(Me.lblMileageInfo, "lblMileageInfo")
        Me.lblMileageInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblMileageInfo.Name = "lblMileageInfo"
        '
        'dtpVehicleNextServiceDate
        '
        resources.ApplyResources(Me.dtpVehicleNextServiceDate, "dtpVehicleNextServiceDate")
        Me.dtpVehicleNextServiceDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpVehicleNextServiceDate.Name = "dtpVehicleNextServiceDate"
        '
        'txtVehicleMileage
        '
        resources.ApplyResources(Me.txtVehicleMileage, "txtVehicleMileage")
        Me.txtVehicleMileage.Name = "txtVehicleMileage"
        '
        'txtNextServiceMileage
        '
        resources.ApplyResources(Me.txtNextServiceMileage, "txtNextServiceMileage")
        Me.txtNextServiceMileage.Name = "txtNextServiceMileage"
        '
        'btnSearchVehicle
        '
        resources.ApplyResources(Me.btnSearchVehicle, "btnSearchVehicle")
        Me.btnSearchVehicle.Name = "btnSearchVehicle"
        Me.btnSearchVehicle.UseVisualStyleBackColor = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'btnOpenVehicle
        '
        resources.ApplyResources(Me.btnOpenVehicle, "btnOpenVehicle")
        Me.btnOpenVehicle.Name = "btnOpenVehicle"
        Me.btnOpenVehicle.UseVisualStyleBackColor = True
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'txtVehicleNo
        '
        resources.ApplyResources(Me.txtVehicleNo, "txtVehicleNo")
        Me.txtVehicleNo.Name = "txtVehicleNo"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'btnClearVehicleInfo
        '
        resources.ApplyResources(Me.btnClearVehicleInfo, "btnClearVehicleInfo")
        Me.btnClearVehicleInfo.Name = "btnClearVehicleInfo"
        Me.btnClearVehicleInfo.UseVisualStyleBackColor = True
        '
        'cboMaker
        '
        Me.cboMaker.FormattingEnabled = True
        resources.ApplyResources(Me.cboMaker, "cboMaker")
        Me.cboMaker.Name = "cboMaker"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'cboModel
        '
        Me.cboModel.FormattingEnabled = True
        resources.ApplyResources(Me.cboModel, "cboModel")
        Me.cboModel.Name = "cboModel"
        '
        'cboColor
        '
        Me.cboColor.FormattingEnabled = True
        resources.ApplyResources(Me.cboColor, "cboColor")
        Me.cboColor.Name = "cboColor"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'tPet
        '
        Me.tPet.Caption = "Pet"
        Me.tPet.Controls.Add(Me.Label2)
        Me.tPet.Controls.Add(Me.txtPetJobSheet)
        Me.tPet.Controls.Add(Me.btnOpenPetJobSheet)
        Me.tPet.Controls.Add(Me.dtpPetNextServDate)
        Me.tPet.Controls.Add(Me.txtPet)
        Me.tPet.Controls.Add(Me.Label18)
        Me.tPet.Controls.Add(Me.Label5)
        Me.tPet.Controls.Add(Me.txtPetRemark)
        Me.tPet.Controls.Add(Me.btnPetList)
        Me.tPet.Controls.Add(Me.Label13)
        Me.tPet.Name = "tPet"
        resources.ApplyResources(Me.tPet, "tPet")
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtPetJobSheet
        '
        resources.ApplyResources(Me.txtPetJobSheet, "txtPetJobSheet")
        Me.txtPetJobSheet.Name = "txtPetJobSheet"
        Me.txtPetJobSheet.ReadOnly = True
        '
        'btnOpenPetJobSheet
        '
        resources.ApplyResources(Me.btnOpenPetJobSheet, "btnOpenPetJobSheet")
        Me.btnOpenPetJobSheet.Name = "btnOpenPetJobSheet"
        Me.btnOpenPetJobSheet.UseVisualStyleBackColor = True
        '
        'dtpPetNextServDate
        '
        resources.ApplyResources(Me.dtpPetNextServDate, "dtpPetNextServDate")
        Me.dtpPetNextServDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPetNextServDate.Name = "dtpPetNextServDate"
        '
        'txtPet
        '
        resources.ApplyResources(Me.txtPet, "txtPet")
        Me.txtPet.Name = "txtPet"
        Me.txtPet.ReadOnly = True
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtPetRemark
        '
        resources.ApplyResources(Me.txtPetRemark, "txtPetRemark")
        Me.txtPetRemark.Name = "txtPetRemark"
        '
        'btnPetList
        '
        resources.ApplyResources(Me.btnPetList, "btnPetList")
        Me.btnPetList.Name = "btnPetList"
        Me.btnPetList.UseVisualStyleBackColor = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'chkExpandSet
        '
        resources.ApplyResources(Me.chkExpandSet, "chkExpandSet")
        Me.chkExpandSet.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.chkExpandSet.ForeColor = System.Drawing.Color.White
        Me.chkExpandSet.Name = "chkExpandSet"
        Me.chkExpandSet.UseVisualStyleBackColor = False
        '
        'spSide
        '
        resources.ApplyResources(Me.spSide, "spSide")
        Me.spSide.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spSide.Name = "spSide"
        '
        'spSide.Panel1
        '
        Me.spSide.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.spSide.Panel1.Controls.Add(Me.FlowSide)
        '
        'spSide.Panel2
        '
        Me.spSide.Panel2.Controls.Add(Me.SplitPOS)
        '
        'FlowSide
        '
        resources.ApplyResources(Me.FlowSide, "FlowSide")
        Me.FlowSide.Controls.Add(Me.btnFirstSync)
        Me.FlowSide.Controls.Add(Me.cboCurrency)
        Me.FlowSide.Controls.Add(Me.btnAlert)
        Me.FlowSide.Controls.Add(Me.btnTableLayout)
        Me.FlowSide.Controls.Add(Me.btnPaymentDetail)
        Me.FlowSide.Controls.Add(Me.btnLocker)
        Me.FlowSide.Controls.Add(Me.btnPriceChecker)
        Me.FlowSide.Controls.Add(Me.btnPosStatus)
        Me.FlowSide.Controls.Add(Me.btnItemTotalCalc)
        Me.FlowSide.Controls.Add(Me.btnTransRemarkTop)
        Me.FlowSide.Controls.Add(Me.btnMenu)
        Me.FlowSide.Controls.Add(Me.btnKeyBoard)
        Me.FlowSide.Controls.Add(Me.txtTimer)
        Me.FlowSide.Name = "FlowSide"
        '
        'cboCurrency
        '
        Me.cboCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCurrency, "cboCurrency")
        Me.cboCurrency.FormattingEnabled = True
        Me.cboCurrency.Name = "cboCurrency"
        Me.ToolTip1.SetToolTip(Me.cboCurrency, resources.GetString("cboCurrency.ToolTip"))
        '
        'btnAlert
        '
        Me.btnAlert.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnAlert, "btnAlert")
        Me.btnAlert.ForeColor = System.Drawing.Color.White
        Me.btnAlert.Name = "btnAlert"
        Me.btnAlert.UseVisualStyleBackColor = False
        '
        'btnTableLayout
        '
        Me.btnTableLayout.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnTableLayout, "btnTableLayout")
        Me.btnTableLayout.ForeColor = System.Drawing.Color.White
        Me.btnTableLayout.Name = "btnTableLayout"
        Me.ToolTip1.SetToolTip(Me.btnTableLayout, resources.GetString("btnTableLayout.ToolTip"))
        Me.btnTableLayout.UseVisualStyleBackColor = False
        '
        'btnPaymentDetail
        '
        Me.btnPaymentDetail.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnPaymentDetail, "btnPaymentDetail")
        Me.btnPaymentDetail.ForeColor = System.Drawing.Color.White
        Me.btnPaymentDetail.Name = "btnPaymentDetail"
        Me.ToolTip1.SetToolTip(Me.btnPaymentDetail, resources.GetString("btnPaymentDetail.ToolTip"))
        Me.btnPaymentDetail.UseVisualStyleBackColor = False
        '
        'btnLocker
        '
        Me.btnLocker.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnLocker, "btnLocker")
        Me.btnLocker.ForeColor = System.Drawing.Color.White
        Me.btnLocker.Name = "btnLocker"
        Me.ToolTip1.SetToolTip(Me.btnLocker, resources.GetString("btnLocker.ToolTip"))
        Me.btnLocker.UseVisualStyleBackColor = False
        '
        'btnPriceChecker
        '
        Me.btnPriceChecker.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnPriceChecker, "btnPriceChecker")
        Me.btnPriceChecker.ForeColor = System.Drawing.Color.White
        Me.btnPriceChecker.Name = "btnPriceChecker"
        Me.ToolTip1.SetToolTip(Me.btnPriceChecker, resources.GetString("btnPriceChecker.ToolTip"))
        Me.btnPriceChecker.UseVisualStyleBackColor = False
        '
        'btnPosStatus
        '
        Me.btnPosStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnPosStatus, "btnPosStatus")
        Me.btnPosStatus.ForeColor = System.Drawing.Color.White
        Me.btnPosStatus.Name = "btnPosStatus"
        Me.btnPosStatus.UseVisualStyleBackColor = False
        '
        'btnItemTotalCalc
        '
        Me.btnItemTotalCalc.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnItemTotalCalc, "btnItemTotalCalc")
        Me.btnItemTotalCalc.ForeColor = System.Drawing.Color.White
        Me.btnItemTotalCalc.Name = "btnItemTotalCalc"
        Me.btnItemTotalCalc.UseVisualStyleBackColor = False
        '
        'btnTransRemarkTop
        '
        Me.btnTransRemarkTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnTransRemarkTop, "btnTransRemarkTop")
        Me.btnTransRemarkTop.ForeColor = System.Drawing.Color.White
        Me.btnTransRemarkTop.Name = "btnTransRemarkTop"
        Me.btnTransRemarkTop.UseVisualStyleBackColor = False
        '
        'btnMenu
        '
        Me.btnMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnMenu, "btnMenu")
        Me.btnMenu.ForeColor = System.Drawing.Color.White
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.UseVisualStyleBackColor = False
        '
        'btnKeyBoard
        '
        Me.btnKeyBoard.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnKeyBoard, "btnKeyBoard")
        Me.btnKeyBoard.ForeColor = System.Drawing.Color.White
        Me.btnKeyBoard.Image = My.Resources.Resources.keyboard_32x32
        Me.btnKeyBoard.Name = "btnKeyBoard"
        Me.ToolTip1.SetToolTip(Me.btnKeyBoard, resources.GetString("btnKeyBoard.ToolTip"))
        Me.btnKeyBoard.UseVisualStyleBackColor = False
        '
        'txtTimer
        '
        resources.ApplyResources(Me.txtTimer, "txtTimer")
        Me.txtTimer.Name = "txtTimer"
        Me.txtTimer.ReadOnly = True
        '
        'serialPortDisplay
        '
        Me.serialPortDisplay.WriteBufferSize = 20
        '
        'tmTime
        '
        Me.tmTime.Interval = 1000
        '
        'tmrPickUpTime
        '
        Me.tmrPickUpTime.Interval = 60000
        '
        'tmrAutoBackup
        '
        Me.tmrAutoBackup.Interval = 7200000
        '
        'mnu1
        '
        Me.mnu1.AllowMerge = False
        resources.ApplyResources(Me.mnu1, "mnu1")
        Me.mnu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSystem, Me.PettyCashToolStripMenuItem, Me.ReceiptsToolStripMenuItem, Me.ContactToolStripMenuItem, Me.InventoryToolStripMenuItem, Me.ToolStripMenuItem13, Me.btnISMS, Me.OperationsToolStripMenuItem, Me.btnAttn, Me.HelpToolStripMenuItem})
        Me.mnu1.Name = "mnu1"
        '
        'mnuSystem
        '
        Me.mnuSystem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCustomHeader, Me.btnLayout, Me.tsLEDAnnouncement, Me.ToolStripMenuItem10, Me.SyncToolStripMenuItem, Me.btnBackup, Me.PermissionAuthLogToolStripMenuItem, Me.ToolStripMenuItem11, Me.POSSettingToolStripMenuItem, Me.InventorySettingToolStripMenuItem, Me.SMSEmailSettingToolStripMenuItem, Me.KeyBindingsToolStripMenuItem, Me.OrderStationListToolStripMenuItem, Me.ReceiptConfigToolStripMenuItem, Me.UpdateDatabaseToolStripMenuItem, Me.UpdateReceiptTaxColumnsToolStripMenuItem, Me.RepopulateOnhandToolStripMenuItem, Me.ToolStripMenuItem12, Me.InterfaceToolStripMenuItem, Me.SettingToolStripMenuItem2, Me.ExitToolStripMenuItem})
        Me.mnuSystem.Name = "mnuSystem"
        resources.ApplyResources(Me.mnuSystem, "mnuSystem")
        '
        'btnCustomHeader
        '
        Me.btnCustomHeader.Name = "btnCustomHeader"
        resources.ApplyResources(Me.btnCustomHeader, "btnCustomHeader")
        '
        'btnLayout
        '
        Me.btnLayout.Name = "btnLayout"
        resources.ApplyResources(Me.btnLayout, "btnLayout")
        '
        'tsLEDAnnouncement
        '
        Me.tsLEDAnnouncement.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LedProgramToolStripMenuItem, Me.LedProgramScheduleToolStripMenuItem})
        Me.tsLEDAnnouncement.Name = "tsLEDAnnouncement"
        resources.ApplyResources(Me.tsLEDAnnouncement, "tsLEDAnnouncement")
        '
        'LedProgramToolStripMenuItem
        '
        Me.LedProgramToolStripMenuItem.Name = "LedProgramToolStripMenuItem"
        resources.ApplyResources(Me.LedProgramToolStripMenuItem, "LedProgramToolStripMenuItem")
        '
        'LedProgramScheduleToolStripMenuItem
        '
        Me.LedProgramScheduleToolStripMenuItem.Name = "LedProgramScheduleToolStripMenuItem"
        resources.ApplyResources(Me.LedProgramScheduleToolStripMenuItem, "LedProgramScheduleToolStripMenuItem")
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        resources.ApplyResources(Me.ToolStripMenuItem10, "ToolStripMenuItem10")
        '
        'SyncToolStripMenuItem
        '
        Me.SyncToolStripMenuItem.Name = "SyncToolStripMenuItem"
        resources.ApplyResources(Me.SyncToolStripMenuItem, "SyncToolStripMenuItem")
        '
        'btnBackup
        '
        Me.btnBackup.Name = "btnBackup"
        resources.ApplyResources(Me.btnBackup, "btnBackup")
        '
        'PermissionAuthLogToolStripMenuItem
        '
        Me.PermissionAuthLogToolStripMenuItem.Name = "PermissionAuthLogToolStripMenuItem"
        resources.ApplyResources(Me.PermissionAuthLogToolStripMenuItem, "PermissionAuthLogToolStripMenuItem")
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        resources.ApplyResources(Me.ToolStripMenuItem11, "ToolStripMenuItem11")
        '
        'POSSettingToolStripMenuItem
        '
        Me.POSSettingToolStripMenuItem.Name = "POSSettingToolStripMenuItem"
        resources.ApplyResources(Me.POSSettingToolStripMenuItem, "POSSettingToolStripMenuItem")
        '
        'InventorySettingToolStripMenuItem
        '
        Me.InventorySettingToolStripMenuItem.Name = "InventorySettingToolStripMenuItem"
        resources.ApplyResources(Me.InventorySettingToolStripMenuItem, "InventorySettingToolStripMenuItem")
        '
        'SMSEmailSettingToolStripMenuItem
        '
        Me.SMSEmailSettingToolStripMenuItem.Name = "SMSEmailSettingToolStripMenuItem"
        resources.ApplyResources(Me.SMSEmailSettingToolStripMenuItem, "SMSEmailSettingToolStripMenuItem")
        '
        'KeyBindingsToolStripMenuItem
        '
        Me.KeyBindingsToolStripMenuItem.Name = "KeyBindingsToolStripMenuItem"
        resources.ApplyResources(Me.KeyBindingsToolStripMenuItem, "KeyBindingsToolStripMenuItem")
        '
        'OrderStationListToolStripMenuItem
        '
        Me.OrderStationListToolStripMenuItem.Name = "OrderStationListToolStripMenuItem"
        resources.ApplyResources(Me.OrderStationListToolStripMenuItem, "OrderStationListToolStripMenuItem")
        '
        'ReceiptConfigToolStripMenuItem
        '
        Me.ReceiptConfigToolStripMenuItem.Name = "ReceiptConfigToolStripMenuItem"
        resources.ApplyResources(Me.ReceiptConfigToolStripMenuItem, "ReceiptConfigToolStripMenuItem")
        '
        'UpdateDatabaseToolStripMenuItem
        '
        Me.UpdateDatabaseToolStripMenuItem.Name = "UpdateDatabaseToolStripMenuItem"
        resources.ApplyResources(Me.UpdateDatabaseToolStripMenuItem, "UpdateDatabaseToolStripMenuItem")
        '
        'UpdateReceiptTaxColumnsToolStripMenuItem
        '
        Me.UpdateReceiptTaxColumnsToolStripMenuItem.Name = "UpdateReceiptTaxColumnsToolStripMenuItem"
        resources.ApplyResources(Me.UpdateReceiptTaxColumnsToolStripMenuItem, "UpdateReceiptTaxColumnsToolStripMenuItem")
        '
        'RepopulateOnhandToolStripMenuItem
        '
        Me.RepopulateOnhandToolStripMenuItem.Name = "RepopulateOnhandToolStripMenuItem"
        resources.ApplyResources(Me.RepopulateOnhandToolStripMenuItem, "RepopulateOnhandToolStripMenuItem")
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        resources.ApplyResources(Me.ToolStripMenuItem12, "ToolStripMenuItem12")
        '
        'InterfaceToolStripMenuItem
        '
        Me.InterfaceToolStripMenuItem.Name = "InterfaceToolStripMenuItem"
        resources.ApplyResources(Me.InterfaceToolStripMenuItem, "InterfaceToolStripMenuItem")
        '
        'SettingToolStripMenuItem2
        '
        Me.SettingToolStripMenuItem2.Name = "SettingToolStripMenuItem2"
        resources.ApplyResources(Me.SettingToolStripMenuItem2, "SettingToolStripMenuItem2")
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        '
        'PettyCashToolStripMenuItem
        '
        Me.PettyCashToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnPTCash, Me.PettyCashOutTypeToolStripMenuItem, Me.CashInToolStripMenuItem, Me.CashOutToolStripMenuItem, Me.CloseShiftToolStripMenuItem})
        Me.PettyCashToolStripMenuItem.Name = "PettyCashToolStripMenuItem"
        resources.ApplyResources(Me.PettyCashToolStripMenuItem, "PettyCashToolStripMenuItem")
        '
        'btnPTCash
        '
        Me.btnPTCash.Name = "btnPTCash"
        resources.ApplyResources(Me.btnPTCash, "btnPTCash")
        '
        'PettyCashOutTypeToolStripMenuItem
        '
        Me.PettyCashOutTypeToolStripMenuItem.Name = "PettyCashOutTypeToolStripMenuItem"
        resources.ApplyResources(Me.PettyCashOutTypeToolStripMenuItem, "PettyCashOutTypeToolStripMenuItem")
        '
        'CashInToolStripMenuItem
        '
        Me.CashInToolStripMenuItem.Name = "CashInToolStripMenuItem"
        resources.ApplyResources(Me.CashInToolStripMenuItem, "CashInToolStripMenuItem")
        '
        'CashOutToolStripMenuItem
        '
        Me.CashOutToolStripMenuItem.Name = "CashOutToolStripMenuItem"
        resources.ApplyResources(Me.CashOutToolStripMenuItem, "CashOutToolStripMenuItem")
        '
        'CloseShiftToolStripMenuItem
        '
        Me.CloseShiftToolStripMenuItem.Name = "CloseShiftToolStripMenuItem"
        resources.ApplyResources(Me.CloseShiftToolStripMenuItem, "CloseShiftToolStripMenuItem")
        '
        'ReceiptsToolStripMenuItem
        '
        Me.ReceiptsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsReports, Me.PaymentTypesToolStripMenuItem, Me.ReportDesignerToolStripMenuItem, Me.ToolStripSeparator2, Me.btnReceipt, Me.TodaysReceiptsToolStripMenuItem, Me.MakeBulkPaymentToolStripMenuItem, Me.BulkReceiptListToolStripMenuItem, Me.ChangeReceiptStatusToolStripMenuItem, Me.btnPrintFull, Me.ToolStripMenuItem1, Me.CopyCurrentReceiptToolStripMenuItem, Me.EditCurrentReceiptNoToolStripMenuItem, Me.btnReopen, Me.btnVoid, Me.ToolStripMenuItem2, Me.btnReceiptOpt, Me.CombineReceiptToolStripMenuItem, Me.ToolStripMenuItem5, Me.RecurrenceToolStripMenuItem, Me.ToolStripMenuItem9, Me.DummyCashListToolStripMenuItem, Me.SaveAsDummyCashToolStripMenuItem, Me.ToolStripSeparator6, Me.QRCodeOnlineOrderToolStripMenuItem})
        Me.ReceiptsToolStripMenuItem.Name = "ReceiptsToolStripMenuItem"
        resources.ApplyResources(Me.ReceiptsToolStripMenuItem, "ReceiptsToolStripMenuItem")
        '
        'tsReports
        '
        Me.tsReports.Name = "tsReports"
        resources.ApplyResources(Me.tsReports, "tsReports")
        '
        'PaymentTypesToolStripMenuItem
        '
        Me.PaymentTypesToolStripMenuItem.Name = "PaymentTypesToolStripMenuItem"
        resources.ApplyResources(Me.PaymentTypesToolStripMenuItem, "PaymentTypesToolStripMenuItem")
        '
        'ReportDesignerToolStripMenuItem
        '
        Me.ReportDesignerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesignToolStripMenuItem, Me.ListToolStripMenuItem1})
        Me.ReportDesignerToolStripMenuItem.Name = "ReportDesignerToolStripMenuItem"
        resources.ApplyResources(Me.ReportDesignerToolStripMenuItem, "ReportDesignerToolStripMenuItem")
        '
        'DesignToolStripMenuItem
        '
        Me.DesignToolStripMenuItem.Name = "DesignToolStripMenuItem"
        resources.ApplyResources(Me.DesignToolStripMenuItem, "DesignToolStripMenuItem")
        '
        'ListToolStripMenuItem1
        '
        Me.ListToolStripMenuItem1.Name = "ListToolStripMenuItem1"
        resources.ApplyResources(Me.ListToolStripMenuItem1, "ListToolStripMenuItem1")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'btnReceipt
        '
        Me.btnReceipt.Name = "btnReceipt"
        resources.ApplyResources(Me.btnReceipt, "btnReceipt")
        '
        'TodaysReceiptsToolStripMenuItem
        '
        Me.TodaysReceiptsToolStripMenuItem.Name = "TodaysReceiptsToolStripMenuItem"
        resources.ApplyResources(Me.TodaysReceiptsToolStripMenuItem, "TodaysReceiptsToolStripMenuItem")
        '
        'MakeBulkPaymentToolStripMenuItem
        '
        Me.MakeBulkPaymentToolStripMenuItem.Name = "MakeBulkPaymentToolStripMenuItem"
        resources.ApplyResources(Me.MakeBulkPaymentToolStripMenuItem, "MakeBulkPaymentToolStripMenuItem")
        '
        'BulkReceiptListToolStripMenuItem
        '
        Me.BulkReceiptListToolStripMenuItem.Name = "BulkReceiptListToolStripMenuItem"
        resources.ApplyResources(Me.BulkReceiptListToolStripMenuItem, "BulkReceiptListToolStripMenuItem")
        '
        'ChangeReceiptStatusToolStripMenuItem
        '
        Me.ChangeReceiptStatusToolStripMenuItem.Name = "ChangeReceiptStatusToolStripMenuItem"
        resources.ApplyResources(Me.ChangeReceiptStatusToolStripMenuItem, "ChangeReceiptStatusToolStripMenuItem")
        '
        'btnPrintFull
        '
        Me.btnPrintFull.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Print80MmToolStripMenuItem, Me.PrintA4ToolStripMenuItem, Me.PrintDefaultToolStripMenuItem, Me.PrintFullItemToolStripMenuItem, Me.PrintItemToolStripMenuItem, Me.PrintSelItemToolStripMenuItem, Me.PrintByCategoryToolStripMenuItem, Me.PrintOrderToolStripMenuItem})
        Me.btnPrintFull.Name = "btnPrintFull"
        resources.ApplyResources(Me.btnPrintFull, "btnPrintFull")
        '
        'Print80MmToolStripMenuItem
        '
        Me.Print80MmToolStripMenuItem.Name = "Print80MmToolStripMenuItem"
        resources.ApplyResources(Me.Print80MmToolStripMenuItem, "Print80MmToolStripMenuItem")
        '
        'PrintA4ToolStripMenuItem
        '
        Me.PrintA4ToolStripMenuItem.Name = "PrintA4ToolStripMenuItem"
        resources.ApplyResources(Me.PrintA4ToolStripMenuItem, "PrintA4ToolStripMenuItem")
        '
        'PrintDefaultToolStripMenuItem
        '
        Me.PrintDefaultToolStripMenuItem.Name = "PrintDefaultToolStripMenuItem"
        resources.ApplyResources(Me.PrintDefaultToolStripMenuItem, "PrintDefaultToolStripMenuItem")
        '
        'PrintFullItemToolStripMenuItem
        '
        Me.PrintFullItemToolStripMenuItem.Name = "PrintFullItemToolStripMenuItem"
        resources.ApplyResources(Me.PrintFullItemToolStripMenuItem, "PrintFullItemToolStripMenuItem")
        '
        'PrintItemToolStripMenuItem
        '
        Me.PrintItemToolStripMenuItem.Name = "PrintItemToolStripMenuItem"
        resources.ApplyResources(Me.PrintItemToolStripMenuItem, "PrintItemToolStripMenuItem")
        '
        'PrintSelItemToolStripMenuItem
        '
        Me.PrintSelItemToolStripMenuItem.Name = "PrintSelItemToolStripMenuItem"
        resources.ApplyResources(Me.PrintSelItemToolStripMenuItem, "PrintSelItemToolStripMenuItem")
        '
        'PrintByCategoryToolStripMenuItem
        '
        Me.PrintByCategoryToolStripMenuItem.Name = "PrintByCategoryToolStripMenuItem"
        resources.ApplyResources(Me.PrintByCategoryToolStripMenuItem, "PrintByCategoryToolStripMenuItem")
        '
        'PrintOrderToolStripMenuItem
        '
        Me.PrintOrderToolStripMenuItem.Name = "PrintOrderToolStripMenuItem"
        resources.ApplyResources(Me.PrintOrderToolStripMenuItem, "PrintOrderToolStripMenuItem")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'CopyCurrentReceiptToolStripMenuItem
        '
        Me.CopyCurrentReceiptToolStripMenuItem.Name = "CopyCurrentReceiptToolStripMenuItem"
        resources.ApplyResources(Me.CopyCurrentReceiptToolStripMenuItem, "CopyCurrentReceiptToolStripMenuItem")
        '
        'EditCurrentReceiptNoToolStripMenuItem
        '
        Me.EditCurrentReceiptNoToolStripMenuItem.Name = "EditCurrentReceiptNoToolStripMenuItem"
        resources.ApplyResources(Me.EditCurrentReceiptNoToolStripMenuItem, "EditCurrentReceiptNoToolStripMenuItem")
        '
        'btnReopen
        '
        Me.btnReopen.Name = "btnReopen"
        resources.ApplyResources(Me.btnReopen, "btnReopen")
        '
        'btnVoid
        '
        Me.btnVoid.Name = "btnVoid"
        resources.ApplyResources(Me.btnVoid, "btnVoid")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'btnReceiptOpt
        '
        Me.btnReceiptOpt.Name = "btnReceiptOpt"
        resources.ApplyResources(Me.btnReceiptOpt, "btnReceiptOpt")
        '
        'CombineReceiptToolStripMenuItem
        '
        Me.CombineReceiptToolStripMenuItem.Name = "CombineReceiptToolStripMenuItem"
        resources.ApplyResources(Me.CombineReceiptToolStripMenuItem, "CombineReceiptToolStripMenuItem")
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        '
        'RecurrenceToolStripMenuItem
        '
        Me.RecurrenceToolStripMenuItem.Name = "RecurrenceToolStripMenuItem"
        resources.ApplyResources(Me.RecurrenceToolStripMenuItem, "RecurrenceToolStripMenuItem")
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        resources.ApplyResources(Me.ToolStripMenuItem9, "ToolStripMenuItem9")
        '
        'DummyCashListToolStripMenuItem
        '
        Me.DummyCashListToolStripMenuItem.Name = "DummyCashListToolStripMenuItem"
        resources.ApplyResources(Me.DummyCashListToolStripMenuItem, "DummyCashListToolStripMenuItem")
        '
        'SaveAsDummyCashToolStripMenuItem
        '
        Me.SaveAsDummyCashToolStripMenuItem.Name = "SaveAsDummyCashToolStripMenuItem"
        resources.ApplyResources(Me.SaveAsDummyCashToolStripMenuItem, "SaveAsDummyCashToolStripMenuItem")
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'QRCodeOnlineOrderToolStripMenuItem
        '
        Me.QRCodeOnlineOrderToolStripMenuItem.Name = "QRCodeOnlineOrderToolStripMenuItem"
        resources.ApplyResources(Me.QRCodeOnlineOrderToolStripMenuItem, "QRCodeOnlineOrderToolStripMenuItem")
        '
        'ContactToolStripMenuItem
        '
        Me.ContactToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewContactToolStripMenuItem, Me.btnContact, Me.btnContactDetail, Me.ViewContactPurchaseHistoryToolStripMenuItem, Me.ViewContactJobSheetToolStripMenuItem, Me.OpenLockerToolStripMenuItem, Me.CustomerItemToolStripMenuItem, Me.ToolStripMenuItem19, Me.QuotationToolStripMenuItem, Me.RecurrenceToolStripMenuItem1, Me.AppointmentsToolStripMenuItem1, Me.ToolStripMenuItem3, Me.ResetContactPrepaidCreditToolStripMenuItem, Me.ToolStripSeparator4, Me.stPet, Me.ToolStripMenuItem6, Me.ExtraPersonalInformationToolStripMenuItem, Me.ContactSourceToolStripMenuItem, Me.TermsToolStripMenuItem, Me.ToolStripSeparator5, Me.ContactEdit4xToolStripMenuItem})
        Me.ContactToolStripMenuItem.Name = "ContactToolStripMenuItem"
        resources.ApplyResources(Me.ContactToolStripMenuItem, "ContactToolStripMenuItem")
        '
        'NewContactToolStripMenuItem
        '
        Me.NewContactToolStripMenuItem.Name = "NewContactToolStripMenuItem"
        resources.ApplyResources(Me.NewContactToolStripMenuItem, "NewContactToolStripMenuItem")
        '
        'btnContact
        '
        Me.btnContact.Name = "btnContact"
        resources.ApplyResources(Me.btnContact, "btnContact")
        '
        'btnContactDetail
        '
        Me.btnContactDetail.Name = "btnContactDetail"
        resources.ApplyResources(Me.btnContactDetail, "btnContactDetail")
        '
        'ViewContactPurchaseHistoryToolStripMenuItem
        '
        Me.ViewContactPurchaseHistoryToolStripMenuItem.Name = "ViewContactPurchaseHistoryToolStripMenuItem"
        resources.ApplyResources(Me.ViewContactPurchaseHistoryToolStripMenuItem, "ViewContactPurchaseHistoryToolStripMenuItem")
        '
        'ViewContactJobSheetToolStripMenuItem
        '
        Me.ViewContactJobSheetToolStripMenuItem.Name = "ViewContactJobSheetToolStripMenuItem"
        resources.ApplyResources(Me.ViewContactJobSheetToolStripMenuItem, "ViewContactJobSheetToolStripMenuItem")
        '
        'OpenLockerToolStripMenuItem
        '
        Me.OpenLockerToolStripMenuItem.Name = "OpenLockerToolStripMenuItem"
        resources.ApplyResources(Me.OpenLockerToolStripMenuItem, "OpenLockerToolStripMenuItem")
        '
        'CustomerItemToolStripMenuItem
        '
        Me.CustomerItemToolStripMenuItem.Name = "CustomerItemToolStripMenuItem"
        resources.ApplyResources(Me.CustomerItemToolStripMenuItem, "CustomerItemToolStripMenuItem")
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        resources.ApplyResources(Me.ToolStripMenuItem19, "ToolStripMenuItem19")
        '
        'QuotationToolStripMenuItem
        '
        Me.QuotationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewQuotationToolStripMenuItem1, Me.QuotationListToolStripMenuItem1, Me.QuotationStatusToolStripMenuItem1, Me.QuotationHeaderToolStripMenuItem1})
        Me.QuotationToolStripMenuItem.Name = "QuotationToolStripMenuItem"
        resources.ApplyResources(Me.QuotationToolStripMenuItem, "QuotationToolStripMenuItem")
        '
        'NewQuotationToolStripMenuItem1
        '
        Me.NewQuotationToolStripMenuItem1.Name = "NewQuotationToolStripMenuItem1"
        resources.ApplyResources(Me.NewQuotationToolStripMenuItem1, "NewQuotationToolStripMenuItem1")
        '
        'QuotationListToolStripMenuItem1
        '
        Me.QuotationListToolStripMenuItem1.Name = "QuotationListToolStripMenuItem1"
        resources.ApplyResources(Me.QuotationListToolStripMenuItem1, "QuotationListToolStripMenuItem1")
        '
        'QuotationStatusToolStripMenuItem1
        '
        Me.QuotationStatusToolStripMenuItem1.Name = "QuotationStatusToolStripMenuItem1"
        resources.ApplyResources(Me.QuotationStatusToolStripMenuItem1, "QuotationStatusToolStripMenuItem1")
        '
        'QuotationHeaderToolStripMenuItem1
        '
        Me.QuotationHeaderToolStripMenuItem1.Name = "QuotationHeaderToolStripMenuItem1"
        resources.ApplyResources(Me.QuotationHeaderToolStripMenuItem1, "QuotationHeaderToolStripMenuItem1")
        '
        'RecurrenceToolStripMenuItem1
        '
        Me.RecurrenceToolStripMenuItem1.Name = "RecurrenceToolStripMenuItem1"
        resources.ApplyResources(Me.RecurrenceToolStripMenuItem1, "RecurrenceToolStripMenuItem1")
        '
        'AppointmentsToolStripMenuItem1
        '
        Me.AppointmentsToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ListToolStripMenuItem2, Me.ListToolStripMenuItem, Me.CategoryToolStripMenuItem})
        Me.AppointmentsToolStripMenuItem1.Name = "AppointmentsToolStripMenuItem1"
        resources.ApplyResources(Me.AppointmentsToolStripMenuItem1, "AppointmentsToolStripMenuItem1")
        '
        'ListToolStripMenuItem2
        '
        Me.ListToolStripMenuItem2.Name = "ListToolStripMenuItem2"
        resources.ApplyResources(Me.ListToolStripMenuItem2, "ListToolStripMenuItem2")
        '
        'ListToolStripMenuItem
        '
        Me.ListToolStripMenuItem.Name = "ListToolStripMenuItem"
        resources.ApplyResources(Me.ListToolStripMenuItem, "ListToolStripMenuItem")
        '
        'CategoryToolStripMenuItem
        '
        Me.CategoryToolStripMenuItem.Name = "CategoryToolStripMenuItem"
        resources.ApplyResources(Me.CategoryToolStripMenuItem, "CategoryToolStripMenuItem")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'ResetContactPrepaidCreditToolStripMenuItem
        '
        Me.ResetContactPrepaidCreditToolStripMenuItem.Name = "ResetContactPrepaidCreditToolStripMenuItem"
        resources.ApplyResources(Me.ResetContactPrepaidCreditToolStripMenuItem, "ResetContactPrepaidCreditToolStripMenuItem")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'stPet
        '
        Me.stPet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewPetToolStripMenuItem, Me.petList, Me.PetJobSheetToolStripMenuItem})
        Me.stPet.Name = "stPet"
        resources.ApplyResources(Me.stPet, "stPet")
        '
        'NewPetToolStripMenuItem
        '
        Me.NewPetToolStripMenuItem.Name = "NewPetToolStripMenuItem"
        resources.ApplyResources(Me.NewPetToolStripMenuItem, "NewPetToolStripMenuItem")
        '
        'petList
        '
        Me.petList.Name = "petList"
        resources.ApplyResources(Me.petList, "petList")
        '
        'PetJobSheetToolStripMenuItem
        '
        Me.PetJobSheetToolStripMenuItem.Name = "PetJobSheetToolStripMenuItem"
        resources.ApplyResources(Me.PetJobSheetToolStripMenuItem, "PetJobSheetToolStripMenuItem")
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
        '
        'ExtraPersonalInformationToolStripMenuItem
        '
        Me.ExtraPersonalInformationToolStripMenuItem.Name = "ExtraPersonalInformationToolStripMenuItem"
        resources.ApplyResources(Me.ExtraPersonalInformationToolStripMenuItem, "ExtraPersonalInformationToolStripMenuItem")
        '
        'ContactSourceToolStripMenuItem
        '
        Me.ContactSourceToolStripMenuItem.Name = "ContactSourceToolStripMenuItem"
        resources.ApplyResources(Me.ContactSourceToolStripMenuItem, "ContactSourceToolStripMenuItem")
        '
        'TermsToolStripMenuItem
        '
        Me.TermsToolStripMenuItem.Name = "TermsToolStripMenuItem"
        resources.ApplyResources(Me.TermsToolStripMenuItem, "TermsToolStripMenuItem")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'ContactEdit4xToolStripMenuItem
        '
        Me.ContactEdit4xToolStripMenuItem.Name = "ContactEdit4xToolStripMenuItem"
        resources.ApplyResources(Me.ContactEdit4xToolStripMenuItem, "ContactEdit4xToolStripMenuItem")
        '
        'InventoryToolStripMenuItem
        '
        Me.InventoryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VendorToolStripMenuItem, Me.ToolStripMenuItem8, Me.QuickReceiveToolStripMenuItem, Me.btnInventory, Me.NewItemToolStripMenuItem, Me.ItemScannerToolStripMenuItem, Me.ToolStripMenuItem4, Me.VehicleToolStripMenuItem, Me.ToolStripSeparator1, Me.btnEditItem, Me.OfflineVoucherToolStripMenuItem, Me.PrintBarcodeToolStripMenuItem, Me.ToolStripSeparator3, Me.CouponUsageListToolStripMenuItem, Me.ToolStripMenuItem7, Me.StockRequestToolStripMenuItem, Me.SockIssueToolStripMenuItem})
        Me.InventoryToolStripMenuItem.Name = "InventoryToolStripMenuItem"
        resources.ApplyResources(Me.InventoryToolStripMenuItem, "InventoryToolStripMenuItem")
        '
        'VendorToolStripMenuItem
        '
        Me.VendorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VendorListToolStripMenuItem, Me.NewVendorToolStripMenuItem, Me.VendorTermsToolStripMenuItem, Me.ToolStripMenuItem20, Me.NewPurchaseOrderToolStripMenuItem, Me.PurchaseOrderListToolStripMenuItem, Me.POAttachmentsToolStripMenuItem, Me.ToolStripSeparator8, Me.DeliveryOrderToolStripMenuItem})
        Me.VendorToolStripMenuItem.Name = "VendorToolStripMenuItem"
        resources.ApplyResources(Me.VendorToolStripMenuItem, "VendorToolStripMenuItem")
        '
        'VendorListToolStripMenuItem
        '
        Me.VendorListToolStripMenuItem.Name = "VendorListToolStripMenuItem"
        resources.ApplyResources(Me.VendorListToolStripMenuItem, "VendorListToolStripMenuItem")
        '
        'NewVendorToolStripMenuItem
        '
        Me.NewVendorToolStripMenuItem.Name = "NewVendorToolStripMenuItem"
        resources.ApplyResources(Me.NewVendorToolStripMenuItem, "NewVendorToolStripMenuItem")
        '
        'VendorTermsToolStripMenuItem
        '
        Me.VendorTermsToolStripMenuItem.Name = "VendorTermsToolStripMenuItem"
        resources.ApplyResources(Me.VendorTermsToolStripMenuItem, "VendorTermsToolStripMenuItem")
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        resources.ApplyResources(Me.ToolStripMenuItem20, "ToolStripMenuItem20")
        '
        'NewPurchaseOrderToolStripMenuItem
        '
        Me.NewPurchaseOrderToolStripMenuItem.Name = "NewPurchaseOrderToolStripMenuItem"
        resources.ApplyResources(Me.NewPurchaseOrderToolStripMenuItem, "NewPurchaseOrderToolStripMenuItem")
        '
        'PurchaseOrderListToolStripMenuItem
        '
        Me.PurchaseOrderListToolStripMenuItem.Name = "PurchaseOrderListToolStripMenuItem"
        resources.ApplyResources(Me.PurchaseOrderListToolStripMenuItem, "PurchaseOrderListToolStripMenuItem")
        '
        'POAttachmentsToolStripMenuItem
        '
        Me.POAttachmentsToolStripMenuItem.Name = "POAttachmentsToolStripMenuItem"
        resources.ApplyResources(Me.POAttachmentsToolStripMenuItem, "POAttachmentsToolStripMenuItem")
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'DeliveryOrderToolStripMenuItem
        '
        Me.DeliveryOrderToolStripMenuItem.Name = "DeliveryOrderToolStripMenuItem"
        resources.ApplyResources(Me.DeliveryOrderToolStripMenuItem, "DeliveryOrderToolStripMenuItem")
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        resources.ApplyResources(Me.ToolStripMenuItem8, "ToolStripMenuItem8")
        '
        'QuickReceiveToolStripMenuItem
        '
        Me.QuickReceiveToolStripMenuItem.Name = "QuickReceiveToolStripMenuItem"
        resources.ApplyResources(Me.QuickReceiveToolStripMenuItem, "QuickReceiveToolStripMenuItem")
        '
        'btnInventory
        '
        Me.btnInventory.Name = "btnInventory"
        resources.ApplyResources(Me.btnInventory, "btnInventory")
        '
        'NewItemToolStripMenuItem
        '
        Me.NewItemToolStripMenuItem.Name = "NewItemToolStripMenuItem"
        resources.ApplyResources(Me.NewItemToolStripMenuItem, "NewItemToolStripMenuItem")
        '
        'ItemScannerToolStripMenuItem
        '
        Me.ItemScannerToolStripMenuItem.Name = "ItemScannerToolStripMenuItem"
        resources.ApplyResources(Me.ItemScannerToolStripMenuItem, "ItemScannerToolStripMenuItem")
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        '
        'VehicleToolStripMenuItem
        '
        Me.VehicleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewVehicleToolStripMenuItem, Me.VehicleListToolStripMenuItem})
        Me.VehicleToolStripMenuItem.Name = "VehicleToolStripMenuItem"
        resources.ApplyResources(Me.VehicleToolStripMenuItem, "VehicleToolStripMenuItem")
        '
        'NewVehicleToolStripMenuItem
        '
        Me.NewVehicleToolStripMenuItem.Name = "NewVehicleToolStripMenuItem"
        resources.ApplyResources(Me.NewVehicleToolStripMenuItem, "NewVehicleToolStripMenuItem")
        '
        'VehicleListToolStripMenuItem
        '
        Me.VehicleListToolStripMenuItem.Name = "VehicleListToolStripMenuItem"
        resources.ApplyResources(Me.VehicleListToolStripMenuItem, "VehicleListToolStripMenuItem")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'btnEditItem
        '
        Me.btnEditItem.Name = "btnEditItem"
        resources.ApplyResources(Me.btnEditItem, "btnEditItem")
        '
        'OfflineVoucherToolStripMenuItem
        '
        Me.OfflineVoucherToolStripMenuItem.Name = "OfflineVoucherToolStripMenuItem"
        resources.ApplyResources(Me.OfflineVoucherToolStripMenuItem, "OfflineVoucherToolStripMenuItem")
        '
        'PrintBarcodeToolStripMenuItem
        '
        Me.PrintBarcodeToolStripMenuItem.Name = "PrintBarcodeToolStripMenuItem"
        resources.ApplyResources(Me.PrintBarcodeToolStripMenuItem, "PrintBarcodeToolStripMenuItem")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'CouponUsageListToolStripMenuItem
        '
        Me.CouponUsageListToolStripMenuItem.Name = "CouponUsageListToolStripMenuItem"
        resources.ApplyResources(Me.CouponUsageListToolStripMenuItem, "CouponUsageListToolStripMenuItem")
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        resources.ApplyResources(Me.ToolStripMenuItem7, "ToolStripMenuItem7")
        '
        'StockRequestToolStripMenuItem
        '
        Me.StockRequestToolStripMenuItem.Name = "StockRequestToolStripMenuItem"
        resources.ApplyResources(Me.StockRequestToolStripMenuItem, "StockRequestToolStripMenuItem")
        '
        'SockIssueToolStripMenuItem
        '
        Me.SockIssueToolStripMenuItem.Name = "SockIssueToolStripMenuItem"
        resources.ApplyResources(Me.SockIssueToolStripMenuItem, "SockIssueToolStripMenuItem")
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LedgerToolStripMenuItem, Me.ReceivableToolStripMenuItem, Me.AccountPayableToolStripMenuItem, Me.UtilitiesBillToolStripMenuItem, Me.PostToolStripMenuItem})
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        resources.ApplyResources(Me.ToolStripMenuItem13, "ToolStripMenuItem13")
        '
        'LedgerToolStripMenuItem
        '
        Me.LedgerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeneralLedgerToolStripMenuItem1, Me.CashBookToolStripMenuItem, Me.ChartOfAccountToolStripMenuItem, Me.JournalEntriesToolStripMenuItem, Me.BankReconcilationToolStripMenuItem, Me.ReportsToolStripMenuItem, Me.FinancialStatementToolStripMenuItem, Me.SetupToolStripMenuItem})
        Me.LedgerToolStripMenuItem.Name = "LedgerToolStripMenuItem"
        resources.ApplyResources(Me.LedgerToolStripMenuItem, "LedgerToolStripMenuItem")
        '
        'GeneralLedgerToolStripMenuItem1
        '
        Me.GeneralLedgerToolStripMenuItem1.Name = "GeneralLedgerToolStripMenuItem1"
        resources.ApplyResources(Me.GeneralLedgerToolStripMenuItem1, "GeneralLedgerToolStripMenuItem1")
        '
        'CashBookToolStripMenuItem
        '
        Me.CashBookToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewOfficialReceiptWoInvoiceToolStripMenuItem, Me.NewPaymentVoucherWoInvoiceToolStripMenuItem1})
        Me.CashBookToolStripMenuItem.Name = "CashBookToolStripMenuItem"
        resources.ApplyResources(Me.CashBookToolStripMenuItem, "CashBookToolStripMenuItem")
        '
        'NewOfficialReceiptWoInvoiceToolStripMenuItem
        '
        Me.NewOfficialReceiptWoInvoiceToolStripMenuItem.Name = "NewOfficialReceiptWoInvoiceToolStripMenuItem"
        resources.ApplyResources(Me.NewOfficialReceiptWoInvoiceToolStripMenuItem, "NewOfficialReceiptWoInvoiceToolStripMenuItem")
        '
        'NewPaymentVoucherWoInvoiceToolStripMenuItem1
        '
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem1.Name = "NewPaymentVoucherWoInvoiceToolStripMenuItem1"
        resources.ApplyResources(Me.NewPaymentVoucherWoInvoiceToolStripMenuItem1, "NewPaymentVoucherWoInvoiceToolStripMenuItem1")
        '
        'ChartOfAccountToolStripMenuItem
        '
        Me.ChartOfAccountToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewAccountCodeToolStripMenuItem, Me.tsmAccList})
        Me.ChartOfAccountToolStripMenuItem.Name = "ChartOfAccountToolStripMenuItem"
        resources.ApplyResources(Me.ChartOfAccountToolStripMenuItem, "ChartOfAccountToolStripMenuItem")
        '
        'NewAccountCodeToolStripMenuItem
        '
        Me.NewAccountCodeToolStripMenuItem.Name = "NewAccountCodeToolStripMenuItem"
        resources.ApplyResources(Me.NewAccountCodeToolStripMenuItem, "NewAccountCodeToolStripMenuItem")
        '
        'tsmAccList
        '
        Me.tsmAccList.Name = "tsmAccList"
        resources.ApplyResources(Me.tsmAccList, "tsmAccList")
        '
        'JournalEntriesToolStripMenuItem
        '
        Me.JournalEntriesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.JournalEntriesListToolStripMenuItem, Me.NewJournalEntriesToolStripMenuItem})
        Me.JournalEntriesToolStripMenuItem.Name = "JournalEntriesToolStripMenuItem"
        resources.ApplyResources(Me.JournalEntriesToolStripMenuItem, "JournalEntriesToolStripMenuItem")
        '
        'JournalEntriesListToolStripMenuItem
        '
        Me.JournalEntriesListToolStripMenuItem.Name = "JournalEntriesListToolStripMenuItem"
        resources.ApplyResources(Me.JournalEntriesListToolStripMenuItem, "JournalEntriesListToolStripMenuItem")
        '
        'NewJournalEntriesToolStripMenuItem
        '
        Me.NewJournalEntriesToolStripMenuItem.Name = "NewJournalEntriesToolStripMenuItem"
        resources.ApplyResources(Me.NewJournalEntriesToolStripMenuItem, "NewJournalEntriesToolStripMenuItem")
        '
        'BankReconcilationToolStripMenuItem
        '
        Me.BankReconcilationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewBankReconToolStripMenuItem, Me.BankReconListToolStripMenuItem})
        Me.BankReconcilationToolStripMenuItem.Name = "BankReconcilationToolStripMenuItem"
        resources.ApplyResources(Me.BankReconcilationToolStripMenuItem, "BankReconcilationToolStripMenuItem")
        '
        'NewBankReconToolStripMenuItem
        '
        Me.NewBankReconToolStripMenuItem.Name = "NewBankReconToolStripMenuItem"
        resources.ApplyResources(Me.NewBankReconToolStripMenuItem, "NewBankReconToolStripMenuItem")
        '
        'BankReconListToolStripMenuItem
        '
        Me.BankReconListToolStripMenuItem.Name = "BankReconListToolStripMenuItem"
        resources.ApplyResources(Me.BankReconListToolStripMenuItem, "BankReconListToolStripMenuItem")
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GeneralLedgerToolStripMenuItem, Me.AgingReportToolStripMenuItem})
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        resources.ApplyResources(Me.ReportsToolStripMenuItem, "ReportsToolStripMenuItem")
        '
        'GeneralLedgerToolStripMenuItem
        '
        Me.GeneralLedgerToolStripMenuItem.Name = "GeneralLedgerToolStripMenuItem"
        resources.ApplyResources(Me.GeneralLedgerToolStripMenuItem, "GeneralLedgerToolStripMenuItem")
        '
        'AgingReportToolStripMenuItem
        '
        Me.AgingReportToolStripMenuItem.Name = "AgingReportToolStripMenuItem"
        resources.ApplyResources(Me.AgingReportToolStripMenuItem, "AgingReportToolStripMenuItem")
        '
        'FinancialStatementToolStripMenuItem
        '
        Me.FinancialStatementToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProfitAndLossToolStripMenuItem, Me.IncomeStatementToolStripMenuItem, Me.InventoriesToolStripMenuItem, Me.BalanceSheetToolStripMenuItem, Me.StatementOfCashFlowToolStripMenuItem})
        Me.FinancialStatementToolStripMenuItem.Name = "FinancialStatementToolStripMenuItem"
        resources.ApplyResources(Me.FinancialStatementToolStripMenuItem, "FinancialStatementToolStripMenuItem")
        '
        'ProfitAndLossToolStripMenuItem
        '
        Me.ProfitAndLossToolStripMenuItem.Name = "ProfitAndLossToolStripMenuItem"
        resources.ApplyResources(Me.ProfitAndLossToolStripMenuItem, "ProfitAndLossToolStripMenuItem")
        '
        'IncomeStatementToolStripMenuItem
        '
        Me.IncomeStatementToolStripMenuItem.Name = "IncomeStatementToolStripMenuItem"
        resources.ApplyResources(Me.IncomeStatementToolStripMenuItem, "IncomeStatementToolStripMenuItem")
        '
        'InventoriesToolStripMenuItem
        '
        Me.InventoriesToolStripMenuItem.Name = "InventoriesToolStripMenuItem"
        resources.ApplyResources(Me.InventoriesToolStripMenuItem, "InventoriesToolStripMenuItem")
        '
        'BalanceSheetToolStripMenuItem
        '
        Me.BalanceSheetToolStripMenuItem.Name = "BalanceSheetToolStripMenuItem"
        resources.ApplyResources(Me.BalanceSheetToolStripMenuItem, "BalanceSheetToolStripMenuItem")
        '
        'StatementOfCashFlowToolStripMenuItem
        '
        Me.StatementOfCashFlowToolStripMenuItem.Name = "StatementOfCashFlowToolStripMenuItem"
        resources.ApplyResources(Me.StatementOfCashFlowToolStripMenuItem, "StatementOfCashFlowToolStripMenuItem")
        '
        'SetupToolStripMenuItem
        '
        Me.SetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmPurchaseLedgerSetup, Me.tsmSalesLedger, Me.StockMaintenanceToolStripMenuItem})
        Me.SetupToolStripMenuItem.Name = "SetupToolStripMenuItem"
        resources.ApplyResources(Me.SetupToolStripMenuItem, "SetupToolStripMenuItem")
        '
        'tsmPurchaseLedgerSetup
        '
        Me.tsmPurchaseLedgerSetup.Name = "tsmPurchaseLedgerSetup"
        resources.ApplyResources(Me.tsmPurchaseLedgerSetup, "tsmPurchaseLedgerSetup")
        '
        'tsmSalesLedger
        '
        Me.tsmSalesLedger.Name = "tsmSalesLedger"
        resources.ApplyResources(Me.tsmSalesLedger, "tsmSalesLedger")
        '
        'StockMaintenanceToolStripMenuItem
        '
        Me.StockMaintenanceToolStripMenuItem.Name = "StockMaintenanceToolStripMenuItem"
        resources.ApplyResources(Me.StockMaintenanceToolStripMenuItem, "StockMaintenanceToolStripMenuItem")
        '
        'ReceivableToolStripMenuItem
        '
        Me.ReceivableToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewInvoiceToolStripMenuItem, Me.InvoiceListToolStripMenuItem, Me.InvoiceSettingToolStripMenuItem, Me.ToolStripMenuItem17, Me.NewReceiptToolStripMenuItem, Me.NewReceiptVoucherToolStripMenuItem, Me.ReceiptListToolStripMenuItem, Me.OfficialReceiptSettingToolStripMenuItem, Me.ARReturnToolStripMenuItem, Me.ToolStripSeparator7, Me.CashSalesListToolStripMenuItem, Me.ToolStripMenuItem18, Me.ShippingMethodToolStripMenuItem, Me.CreditNoteToolStripMenuItem})
        Me.ReceivableToolStripMenuItem.Name = "ReceivableToolStripMenuItem"
        resources.ApplyResources(Me.ReceivableToolStripMenuItem, "ReceivableToolStripMenuItem")
        '
        'NewInvoiceToolStripMenuItem
        '
        Me.NewInvoiceToolStripMenuItem.Name = "NewInvoiceToolStripMenuItem"
        resources.ApplyResources(Me.NewInvoiceToolStripMenuItem, "NewInvoiceToolStripMenuItem")
        '
        'InvoiceListToolStripMenuItem
        '
        Me.InvoiceListToolStripMenuItem.Name = "InvoiceListToolStripMenuItem"
        resources.ApplyResources(Me.InvoiceListToolStripMenuItem, "InvoiceListToolStripMenuItem")
        '
        'InvoiceSettingToolStripMenuItem
        '
        Me.InvoiceSettingToolStripMenuItem.Name = "InvoiceSettingToolStripMenuItem"
        resources.ApplyResources(Me.InvoiceSettingToolStripMenuItem, "InvoiceSettingToolStripMenuItem")
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        resources.ApplyResources(Me.ToolStripMenuItem17, "ToolStripMenuItem17")
        '
        'NewReceiptToolStripMenuItem
        '
        Me.NewReceiptToolStripMenuItem.Name = "NewReceiptToolStripMenuItem"
        resources.ApplyResources(Me.NewReceiptToolStripMenuItem, "NewReceiptToolStripMenuItem")
        '
        'NewReceiptVoucherToolStripMenuItem
        '
        Me.NewReceiptVoucherToolStripMenuItem.Name = "NewReceiptVoucherToolStripMenuItem"
        resources.ApplyResources(Me.NewReceiptVoucherToolStripMenuItem, "NewReceiptVoucherToolStripMenuItem")
        '
        'ReceiptListToolStripMenuItem
        '
        Me.ReceiptListToolStripMenuItem.Name = "ReceiptListToolStripMenuItem"
        resources.ApplyResources(Me.ReceiptListToolStripMenuItem, "ReceiptListToolStripMenuItem")
        '
        'OfficialReceiptSettingToolStripMenuItem
        '
        Me.OfficialReceiptSettingToolStripMenuItem.Name = "OfficialReceiptSettingToolStripMenuItem"
        resources.ApplyResources(Me.OfficialReceiptSettingToolStripMenuItem, "OfficialReceiptSettingToolStripMenuItem")
        '
        'ARReturnToolStripMenuItem
        '
        Me.ARReturnToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewARReturnToolStripMenuItem, Me.ARReturnListToolStripMenuItem})
        Me.ARReturnToolStripMenuItem.Name = "ARReturnToolStripMenuItem"
        resources.ApplyResources(Me.ARReturnToolStripMenuItem, "ARReturnToolStripMenuItem")
        '
        'NewARReturnToolStripMenuItem
        '
        Me.NewARReturnToolStripMenuItem.Name = "NewARReturnToolStripMenuItem"
        resources.ApplyResources(Me.NewARReturnToolStripMenuItem, "NewARReturnToolStripMenuItem")
        '
        'ARReturnListToolStripMenuItem
        '
        Me.ARReturnListToolStripMenuItem.Name = "ARReturnListToolStripMenuItem"
        resources.ApplyResources(Me.ARReturnListToolStripMenuItem, "ARReturnListToolStripMenuItem")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'CashSalesListToolStripMenuItem
        '
        Me.CashSalesListToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewCashSalesToolStripMenuItem, Me.CashSalesListToolStripMenuItem1, Me.cashBookSettingToolStripMenuItem3})
        Me.CashSalesListToolStripMenuItem.Name = "CashSalesListToolStripMenuItem"
        resources.ApplyResources(Me.CashSalesListToolStripMenuItem, "CashSalesListToolStripMenuItem")
        '
        'NewCashSalesToolStripMenuItem
        '
        Me.NewCashSalesToolStripMenuItem.Name = "NewCashSalesToolStripMenuItem"
        resources.ApplyResources(Me.NewCashSalesToolStripMenuItem, "NewCashSalesToolStripMenuItem")
        '
        'CashSalesListToolStripMenuItem1
        '
        Me.CashSalesListToolStripMenuItem1.Name = "CashSalesListToolStripMenuItem1"
        resources.ApplyResources(Me.CashSalesListToolStripMenuItem1, "CashSalesListToolStripMenuItem1")
        '
        'cashBookSettingToolStripMenuItem3
        '
        Me.cashBookSettingToolStripMenuItem3.Name = "cashBookSettingToolStripMenuItem3"
        resources.ApplyResources(Me.cashBookSettingToolStripMenuItem3, "cashBookSettingToolStripMenuItem3")
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        resources.ApplyResources(Me.ToolStripMenuItem18, "ToolStripMenuItem18")
        '
        'ShippingMethodToolStripMenuItem
        '
        Me.ShippingMethodToolStripMenuItem.Name = "ShippingMethodToolStripMenuItem"
        resources.ApplyResources(Me.ShippingMethodToolStripMenuItem, "ShippingMethodToolStripMenuItem")
        '
        'CreditNoteToolStripMenuItem
        '
        Me.CreditNoteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewCreditNoteToolStripMenuItem, Me.CreditNoteListToolStripMenuItem})
        Me.CreditNoteToolStripMenuItem.Name = "CreditNoteToolStripMenuItem"
        resources.ApplyResources(Me.CreditNoteToolStripMenuItem, "CreditNoteToolStripMenuItem")
        '
        'NewCreditNoteToolStripMenuItem
        '
        Me.NewCreditNoteToolStripMenuItem.Name = "NewCreditNoteToolStripMenuItem"
        resources.ApplyResources(Me.NewCreditNoteToolStripMenuItem, "NewCreditNoteToolStripMenuItem")
        '
        'CreditNoteListToolStripMenuItem
        '
        Me.CreditNoteListToolStripMenuItem.Name = "CreditNoteListToolStripMenuItem"
        resources.ApplyResources(Me.CreditNoteListToolStripMenuItem, "CreditNoteListToolStripMenuItem")
        '
        'AccountPayableToolStripMenuItem
        '
        Me.AccountPayableToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VendorInvoiceListToolStripMenuItem, Me.ToolStripMenuItem21, Me.NewVendorInvoiceToolStripMenuItem, Me.ToolStripMenuItem14, Me.VendorPaymentToolStripMenuItem, Me.NewVendorPaymentToolStripMenuItem, Me.NewPaymentVoucherWoInvoiceToolStripMenuItem, Me.ToolStripMenuItem15, Me.APCreditNoteToolStripMenuItem, Me.APCreditNoteListToolStripMenuItem, Me.ToolStripMenuItem16, Me.APDebitNoteToolStripMenuItem, Me.APDebitNoteListToolStripMenuItem, Me.SettingToolStripMenuItem1})
        Me.AccountPayableToolStripMenuItem.Name = "AccountPayableToolStripMenuItem"
        resources.ApplyResources(Me.AccountPayableToolStripMenuItem, "AccountPayableToolStripMenuItem")
        '
        'VendorInvoiceListToolStripMenuItem
        '
        Me.VendorInvoiceListToolStripMenuItem.Name = "VendorInvoiceListToolStripMenuItem"
        resources.ApplyResources(Me.VendorInvoiceListToolStripMenuItem, "VendorInvoiceListToolStripMenuItem")
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        resources.ApplyResources(Me.ToolStripMenuItem21, "ToolStripMenuItem21")
        '
        'NewVendorInvoiceToolStripMenuItem
        '
        Me.NewVendorInvoiceToolStripMenuItem.Name = "NewVendorInvoiceToolStripMenuItem"
        resources.ApplyResources(Me.NewVendorInvoiceToolStripMenuItem, "NewVendorInvoiceToolStripMenuItem")
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        resources.ApplyResources(Me.ToolStripMenuItem14, "ToolStripMenuItem14")
        '
        'VendorPaymentToolStripMenuItem
        '
        Me.VendorPaymentToolStripMenuItem.Name = "VendorPaymentToolStripMenuItem"
        resources.ApplyResources(Me.VendorPaymentToolStripMenuItem, "VendorPaymentToolStripMenuItem")
        '
        'NewVendorPaymentToolStripMenuItem
        '
        Me.NewVendorPaymentToolStripMenuItem.Name = "NewVendorPaymentToolStripMenuItem"
        resources.ApplyResources(Me.NewVendorPaymentToolStripMenuItem, "NewVendorPaymentToolStripMenuItem")
        '
        'NewPaymentVoucherWoInvoiceToolStripMenuItem
        '
        Me.NewPaymentVoucherWoInvoiceToolStripMenuItem.Name = "NewPaymentVoucherWoInvoiceToolStripMenuItem"
        resources.ApplyResources(Me.NewPaymentVoucherWoInvoiceToolStripMenuItem, "NewPaymentVoucherWoInvoiceToolStripMenuItem")
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        resources.ApplyResources(Me.ToolStripMenuItem15, "ToolStripMenuItem15")
        '
        'APCreditNoteToolStripMenuItem
        '
        Me.APCreditNoteToolStripMenuItem.Name = "APCreditNoteToolStripMenuItem"
        resources.ApplyResources(Me.APCreditNoteToolStripMenuItem, "APCreditNoteToolStripMenuItem")
        '
        'APCreditNoteListToolStripMenuItem
        '
        Me.APCreditNoteListToolStripMenuItem.Name = "APCreditNoteListToolStripMenuItem"
        resources.ApplyResources(Me.APCreditNoteListToolStripMenuItem, "APCreditNoteListToolStripMenuItem")
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        resources.ApplyResources(Me.ToolStripMenuItem16, "ToolStripMenuItem16")
        '
        'APDebitNoteToolStripMenuItem
        '
        Me.APDebitNoteToolStripMenuItem.Name = "APDebitNoteToolStripMenuItem"
        resources.ApplyResources(Me.APDebitNoteToolStripMenuItem, "APDebitNoteToolStripMenuItem")
        '
        'APDebitNoteListToolStripMenuItem
        '
        Me.APDebitNoteListToolStripMenuItem.Name = "APDebitNoteListToolStripMenuItem"
        resources.ApplyResources(Me.APDebitNoteListToolStripMenuItem, "APDebitNoteListToolStripMenuItem")
        '
        'SettingToolStripMenuItem1
        '
        Me.SettingToolStripMenuItem1.Name = "SettingToolStripMenuItem1"
        resources.ApplyResources(Me.SettingToolStripMenuItem1, "SettingToolStripMenuItem1")
        '
        'UtilitiesBillToolStripMenuItem
        '
        Me.UtilitiesBillToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UtilitiesBillToolStripMenuItem1, Me.BillListToolStripMenuItem, Me.UtilitiesTypeToolStripMenuItem})
        Me.UtilitiesBillToolStripMenuItem.Name = "UtilitiesBillToolStripMenuItem"
        resources.ApplyResources(Me.UtilitiesBillToolStripMenuItem, "UtilitiesBillToolStripMenuItem")
        '
        'UtilitiesBillToolStripMenuItem1
        '
        Me.UtilitiesBillToolStripMenuItem1.Name = "UtilitiesBillToolStripMenuItem1"
        resources.ApplyResources(Me.UtilitiesBillToolStripMenuItem1, "UtilitiesBillToolStripMenuItem1")
        '
        'BillListToolStripMenuItem
        '
        Me.BillListToolStripMenuItem.Name = "BillListToolStripMenuItem"
        resources.ApplyResources(Me.BillListToolStripMenuItem, "BillListToolStripMenuItem")
        '
        'UtilitiesTypeToolStripMenuItem
        '
        Me.UtilitiesTypeToolStripMenuItem.Name = "UtilitiesTypeToolStripMenuItem"
        resources.ApplyResources(Me.UtilitiesTypeToolStripMenuItem, "UtilitiesTypeToolStripMenuItem")
        '
        'PostToolStripMenuItem
        '
        Me.PostToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SQLAccountingSettingsToolStripMenuItem, Me.SQLAccountingToolStripMenuItem})
        Me.PostToolStripMenuItem.Name = "PostToolStripMenuItem"
        resources.ApplyResources(Me.PostToolStripMenuItem, "PostToolStripMenuItem")
        '
        'SQLAccountingSettingsToolStripMenuItem
        '
        Me.SQLAccountingSettingsToolStripMenuItem.Name = "SQLAccountingSettingsToolStripMenuItem"
        resources.ApplyResources(Me.SQLAccountingSettingsToolStripMenuItem, "SQLAccountingSettingsToolStripMenuItem")
        '
        'SQLAccountingToolStripMenuItem
        '
        Me.SQLAccountingToolStripMenuItem.Name = "SQLAccountingToolStripMenuItem"
        resources.ApplyResources(Me.SQLAccountingToolStripMenuItem, "SQLAccountingToolStripMenuItem")
        '
        'btnISMS
        '
        Me.btnISMS.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BulkSMSToolStripMenuItem, Me.EmailToolStripMenuItem, Me.PresetEmailSMSToolStripMenuItem})
        Me.btnISMS.Name = "btnISMS"
        resources.ApplyResources(Me.btnISMS, "btnISMS")
        '
        'BulkSMSToolStripMenuItem
        '
        Me.BulkSMSToolStripMenuItem.Name = "BulkSMSToolStripMenuItem"
        resources.ApplyResources(Me.BulkSMSToolStripMenuItem, "BulkSMSToolStripMenuItem")
        '
        'EmailToolStripMenuItem
        '
        Me.EmailToolStripMenuItem.Name = "EmailToolStripMenuItem"
        resources.ApplyResources(Me.EmailToolStripMenuItem, "EmailToolStripMenuItem")
        '
        'PresetEmailSMSToolStripMenuItem
        '
        Me.PresetEmailSMSToolStripMenuItem.Name = "PresetEmailSMSToolStripMenuItem"
        resources.ApplyResources(Me.PresetEmailSMSToolStripMenuItem, "PresetEmailSMSToolStripMenuItem")
        '
        'OperationsToolStripMenuItem
        '
        Me.OperationsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCamera, Me.btnOpenDrawer, Me.ReceiptStatusToolStripMenuItem, Me.QueueNumberToolStripMenuItem, Me.btnQueueMng, Me.QueueDisplayToolStripMenuItem, Me.VoIPIntegrationToolStripMenuItem, Me.PayWithRFIDToolStripMenuItem, Me.Open2ndScreenToolStripMenuItem})
        Me.OperationsToolStripMenuItem.Name = "OperationsToolStripMenuItem"
        resources.ApplyResources(Me.OperationsToolStripMenuItem, "OperationsToolStripMenuItem")
        '
        'btnCamera
        '
        Me.btnCamera.Name = "btnCamera"
        resources.ApplyResources(Me.btnCamera, "btnCamera")
        '
        'btnOpenDrawer
        '
        Me.btnOpenDrawer.Name = "btnOpenDrawer"
        resources.ApplyResources(Me.btnOpenDrawer, "btnOpenDrawer")
        '
        'ReceiptStatusToolStripMenuItem
        '
        Me.ReceiptStatusToolStripMenuItem.Name = "ReceiptStatusToolStripMenuItem"
        resources.ApplyResources(Me.ReceiptStatusToolStripMenuItem, "ReceiptStatusToolStripMenuItem")
        '
        'QueueNumberToolStripMenuItem
        '
        Me.QueueNumberToolStripMenuItem.Name = "QueueNumberToolStripMenuItem"
        resources.ApplyResources(Me.QueueNumberToolStripMenuItem, "QueueNumberToolStripMenuItem")
        '
        'btnQueueMng
        '
        Me.btnQueueMng.Name = "btnQueueMng"
        resources.ApplyResources(Me.btnQueueMng, "btnQueueMng")
        '
        'QueueDisplayToolStripMenuItem
        '
        Me.QueueDisplayToolStripMenuItem.Name = "QueueDisplayToolStripMenuItem"
        resources.ApplyResources(Me.QueueDisplayToolStripMenuItem, "QueueDisplayToolStripMenuItem")
        '
        'VoIPIntegrationToolStripMenuItem
        '
        Me.VoIPIntegrationToolStripMenuItem.Name = "VoIPIntegrationToolStripMenuItem"
        resources.ApplyResources(Me.VoIPIntegrationToolStripMenuItem, "VoIPIntegrationToolStripMenuItem")
        '
        'PayWithRFIDToolStripMenuItem
        '
        Me.PayWithRFIDToolStripMenuItem.Name = "PayWithRFIDToolStripMenuItem"
        resources.ApplyResources(Me.PayWithRFIDToolStripMenuItem, "PayWithRFIDToolStripMenuItem")
        '
        'Open2ndScreenToolStripMenuItem
        '
        Me.Open2ndScreenToolStripMenuItem.Name = "Open2ndScreenToolStripMenuItem"
        resources.ApplyResources(Me.Open2ndScreenToolStripMenuItem, "Open2ndScreenToolStripMenuItem")
        '
        'btnAttn
        '
        Me.btnAttn.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AttendanceClockToolStripMenuItem, Me.AttendanceListToolStripMenuItem, Me.SettingToolStripMenuItem, Me.UploadAttendanceToolStripMenuItem, Me.AttendanceTypeToolStripMenuItem})
        Me.btnAttn.Name = "btnAttn"
        resources.ApplyResources(Me.btnAttn, "btnAttn")
        '
        'AttendanceClockToolStripMenuItem
        '
        Me.AttendanceClockToolStripMenuItem.Name = "AttendanceClockToolStripMenuItem"
        resources.ApplyResources(Me.AttendanceClockToolStripMenuItem, "AttendanceClockToolStripMenuItem")
        '
        'AttendanceListToolStripMenuItem
        '
        Me.AttendanceListToolStripMenuItem.Name = "AttendanceListToolStripMenuItem"
        resources.ApplyResources(Me.AttendanceListToolStripMenuItem, "AttendanceListToolStripMenuItem")
        '
        'SettingToolStripMenuItem
        '
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        '
        'UploadAttendanceToolStripMenuItem
        '
        Me.UploadAttendanceToolStripMenuItem.Name = "UploadAttendanceToolStripMenuItem"
        resources.ApplyResources(Me.UploadAttendanceToolStripMenuItem, "UploadAttendanceToolStripMenuItem")
        '
        'AttendanceTypeToolStripMenuItem
        '
        Me.AttendanceTypeToolStripMenuItem.Name = "AttendanceTypeToolStripMenuItem"
        resources.ApplyResources(Me.AttendanceTypeToolStripMenuItem, "AttendanceTypeToolStripMenuItem")
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IndexToolStripMenuItem, Me.btnInfo, Me.SupportSuggestionToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        resources.ApplyResources(Me.HelpToolStripMenuItem, "HelpToolStripMenuItem")
        '
        'IndexToolStripMenuItem
        '
        Me.IndexToolStripMenuItem.Name = "IndexToolStripMenuItem"
        resources.ApplyResources(Me.IndexToolStripMenuItem, "IndexToolStripMenuItem")
        '
        'btnInfo
        '
        Me.btnInfo.Name = "btnInfo"
        resources.ApplyResources(Me.btnInfo, "btnInfo")
        '
        'SupportSuggestionToolStripMenuItem
        '
        Me.SupportSuggestionToolStripMenuItem.Name = "SupportSuggestionToolStripMenuItem"
        resources.ApplyResources(Me.SupportSuggestionToolStripMenuItem, "SupportSuggestionToolStripMenuItem")
        '
        'tmrLabelFade
        '
        Me.tmrLabelFade.Interval = 2000
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "0.png")
        Me.imgList.Images.SetKeyName(1, "1.png")
        Me.imgList.Images.SetKeyName(2, "2.png")
        Me.imgList.Images.SetKeyName(3, "3.png")
        Me.imgList.Images.SetKeyName(4, "4.png")
        Me.imgList.Images.SetKeyName(5, "5.png")
        Me.imgList.Images.SetKeyName(6, "6.png")
        Me.imgList.Images.SetKeyName(7, "7.png")
        Me.imgList.Images.SetKeyName(8, "8.png")
        Me.imgList.Images.SetKeyName(9, "9.png")
        Me.imgList.Images.SetKeyName(10, "10.png")
        Me.imgList.Images.SetKeyName(11, "11.png")
        Me.imgList.Images.SetKeyName(12, "12.png")
        Me.imgList.Images.SetKeyName(13, "13.png")
        Me.imgList.Images.SetKeyName(14, "14.png")
        Me.imgList.Images.SetKeyName(15, "15.png")
        Me.imgList.Images.SetKeyName(16, "16.png")
        Me.imgList.Images.SetKeyName(17, "17.png")
        Me.imgList.Images.SetKeyName(18, "18.png")
        Me.imgList.Images.SetKeyName(19, "19.png")
        Me.imgList.Images.SetKeyName(20, "20.png")
        Me.imgList.Images.SetKeyName(21, "21.png")
        Me.imgList.Images.SetKeyName(22, "22.png")
        Me.imgList.Images.SetKeyName(23, "23.png")
        Me.imgList.Images.SetKeyName(24, "24.png")
        Me.imgList.Images.SetKeyName(25, "25.png")
        Me.imgList.Images.SetKeyName(26, "26.png")
        Me.imgList.Images.SetKeyName(27, "27.png")
        Me.imgList.Images.SetKeyName(28, "28.png")
        Me.imgList.Images.SetKeyName(29, "29.png")
        Me.imgList.Images.SetKeyName(30, "30.png")
        Me.imgList.Images.SetKeyName(31, "31.png")
        Me.imgList.Images.SetKeyName(32, "32.png")
        Me.imgList.Images.SetKeyName(33, "33.png")
        Me.imgList.Images.SetKeyName(34, "34.png")
        Me.imgList.Images.SetKeyName(35, "35.png")
        Me.imgList.Images.SetKeyName(36, "36.png")
        Me.imgList.Images.SetKeyName(37, "37.png")
        Me.imgList.Images.SetKeyName(38, "38.png")
        Me.imgList.Images.SetKeyName(39, "39.png")
        Me.imgList.Images.SetKeyName(40, "40.png")
        Me.imgList.Images.SetKeyName(41, "41.png")
        Me.imgList.Images.SetKeyName(42, "42.png")
        Me.imgList.Images.SetKeyName(43, "43.png")
        Me.imgList.Images.SetKeyName(44, "44.png")
        Me.imgList.Images.SetKeyName(45, "45.png")
        Me.imgList.Images.SetKeyName(46, "46.png")
        Me.imgList.Images.SetKeyName(47, "47.png")
        Me.imgList.Images.SetKeyName(48, "48.png")
        Me.imgList.Images.SetKeyName(49, "49.png")
        Me.imgList.Images.SetKeyName(50, "50.png")
        Me.imgList.Images.SetKeyName(51, "51.png")
        Me.imgList.Images.SetKeyName(52, "52.png")
        Me.imgList.Images.SetKeyName(53, "53.png")
        Me.imgList.Images.SetKeyName(54, "54.png")
        Me.imgList.Images.SetKeyName(55, "55.png")
        Me.imgList.Images.SetKeyName(56, "56.png")
        Me.imgList.Images.SetKeyName(57, "57.png")
        Me.imgList.Images.SetKeyName(58, "58.png")
        Me.imgList.Images.SetKeyName(59, "59.png")
        Me.imgList.Images.SetKeyName(60, "60.png")
        Me.imgList.Images.SetKeyName(61, "61.png")
        Me.imgList.Images.SetKeyName(62, "62.png")
        Me.imgList.Images.SetKeyName(63, "63.png")
        Me.imgList.Images.SetKeyName(64, "64.png")
        Me.imgList.Images.SetKeyName(65, "65.png")
        Me.imgList.Images.SetKeyName(66, "66.png")
        Me.imgList.Images.SetKeyName(67, "67.png")
        Me.imgList.Images.SetKeyName(68, "68.png")
        Me.imgList.Images.SetKeyName(69, "69.png")
        Me.imgList.Images.SetKeyName(70, "70.png")
        Me.imgList.Images.SetKeyName(71, "71.png")
        Me.imgList.Images.SetKeyName(72, "72.png")
        Me.imgList.Images.SetKeyName(73, "73.png")
        Me.imgList.Images.SetKeyName(74, "74.png")
        Me.imgList.Images.SetKeyName(75, "75.png")
        Me.imgList.Images.SetKeyName(76, "76.png")
        Me.imgList.Images.SetKeyName(77, "77.png")
        Me.imgList.Images.SetKeyName(78, "78.png")
        Me.imgList.Images.SetKeyName(79, "79.png")
        Me.imgList.Images.SetKeyName(80, "80.png")
        Me.imgList.Images.SetKeyName(81, "81.png")
        Me.imgList.Images.SetKeyName(82, "82.png")
        Me.imgList.Images.SetKeyName(83, "83.png")
        Me.imgList.Images.SetKeyName(84, "84.png")
        Me.imgList.Images.SetKeyName(85, "85.png")
        Me.imgList.Images.SetKeyName(86, "86.png")
        Me.imgList.Images.SetKeyName(87, "87.png")
        Me.imgList.Images.SetKeyName(88, "88.png")
        Me.imgList.Images.SetKeyName(89, "89.png")
        Me.imgList.Images.SetKeyName(90, "90.png")
        Me.imgList.Images.SetKeyName(91, "91.png")
        Me.imgList.Images.SetKeyName(92, "92.png")
        Me.imgList.Images.SetKeyName(93, "93.png")
        Me.imgList.Images.SetKeyName(94, "94.png")
        Me.imgList.Images.SetKeyName(95, "95.png")
        Me.imgList.Images.SetKeyName(96, "96.png")
        Me.imgList.Images.SetKeyName(97, "97.png")
        Me.imgList.Images.SetKeyName(98, "98.png")
        Me.imgList.Images.SetKeyName(99, "99.png")
        Me.imgList.Images.SetKeyName(100, "dot.png")
        '
        'takeSnapshot
        '
        Me.takeSnapshot.Interval = 1000
        '
        'Timer_time
        '
        Me.Timer_time.Interval = 1000
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.Images.SetKeyName(0, "Append.png")
        Me.ImageCollection1.Images.SetKeyName(1, "CancelEdit.png")
        Me.ImageCollection1.Images.SetKeyName(2, "Edit.png")
        Me.ImageCollection1.Images.SetKeyName(3, "EndEdit.png")
        Me.ImageCollection1.Images.SetKeyName(4, "First.png")
        Me.ImageCollection1.Images.SetKeyName(5, "Last.png")
        Me.ImageCollection1.Images.SetKeyName(6, "Next.png")
        Me.ImageCollection1.Images.SetKeyName(7, "NextPage.png")
        Me.ImageCollection1.Images.SetKeyName(8, "Prev.png")
        Me.ImageCollection1.Images.SetKeyName(9, "PrevPage.png")
        Me.ImageCollection1.Images.SetKeyName(10, "Remove.png")
        '
        'btnFirstSync
        '
        Me.btnFirstSync.BackColor = System.Drawing.Color.FromArgb(CType(CType(55, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.btnFirstSync, "btnFirstSync")
        Me.btnFirstSync.ForeColor = System.Drawing.Color.White
        Me.btnFirstSync.Image = My.Resources.Resources.sync_icon_32
        Me.btnFirstSync.Name = "btnFirstSync"
        Me.btnFirstSync.UseVisualStyleBackColor = False
        '
        'frmPOS25x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.spSide)
        Me.Controls.Add(Me.mnu1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.mnu1
        Me.Name = "frmPOS25x"
        Me.TopMost = True
        Me.splitItems.Panel1.ResumeLayout(False)
        Me.splitItems.Panel2.ResumeLayout(False)
        Me.splitItems.Panel2.PerformLayout()
        CType(Me.splitItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitItems.ResumeLayout(False)
        Me.spTime.Panel1.ResumeLayout(False)
        Me.spTime.Panel2.ResumeLayout(False)
        CType(Me.spTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spTime.ResumeLayout(False)
        Me.flowOps.ResumeLayout(False)
        Me.p_searchItem.ResumeLayout(False)
        CType(Me.glueItemName_suggest.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemName_suggest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.p_scanTextBox.ResumeLayout(False)
        Me.p_scanTextBox.PerformLayout()
        Me.p_scanTextBox2.ResumeLayout(False)
        Me.p_scanTextBox2.PerformLayout()
        Me.splitContainerOrderKiosk.Panel2.ResumeLayout(False)
        CType(Me.splitContainerOrderKiosk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitContainerOrderKiosk.ResumeLayout(False)
        Me.tableLayoutOrderKioskBtn.ResumeLayout(False)
        Me.SplitPOS.Panel1.ResumeLayout(False)
        Me.SplitPOS.Panel2.ResumeLayout(False)
        CType(Me.SplitPOS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitPOS.ResumeLayout(False)
        Me.p_receiptInfo.ResumeLayout(False)
        Me.p_receiptInfo.PerformLayout()
        Me.flowHeader.ResumeLayout(False)
        Me.p_receiptno.ResumeLayout(False)
        Me.p_receiptno.PerformLayout()
        Me.p_contact.ResumeLayout(False)
        Me.p_contact.PerformLayout()
        CType(Me.leContacts.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        Me.p_table.ResumeLayout(False)
        Me.p_pax.ResumeLayout(False)
        Me.p_pax.PerformLayout()
        Me.p_pager.ResumeLayout(False)
        Me.p_pager.PerformLayout()
        Me.p_template.ResumeLayout(False)
        Me.p_template.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.tabLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLeft.ResumeLayout(False)
        Me.tabLeft.PerformLayout()
        Me.tItem.ResumeLayout(False)
        CType(Me.gcPOS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPOS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.p_payment.ResumeLayout(False)
        Me.splitFrontButtons.Panel1.ResumeLayout(False)
        Me.splitFrontButtons.Panel1.PerformLayout()
        Me.splitFrontButtons.Panel2.ResumeLayout(False)
        CType(Me.splitFrontButtons, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitFrontButtons.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.tReceiptDate.ResumeLayout(False)
        Me.tReceiptDate.PerformLayout()
        CType(Me.nuInstallRemindFre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tOther.ResumeLayout(False)
        Me.tOther.PerformLayout()
        Me.tAttach.ResumeLayout(False)
        Me.tAttach.PerformLayout()
        CType(Me.dgwAttach, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tVehicle.ResumeLayout(False)
        Me.tVehicle.PerformLayout()
        Me.tPet.ResumeLayout(False)
        Me.tPet.PerformLayout()
        Me.spSide.Panel1.ResumeLayout(False)
        Me.spSide.Panel1.PerformLayout()
        Me.spSide.Panel2.ResumeLayout(False)
        CType(Me.spSide, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spSide.ResumeLayout(False)
        Me.FlowSide.ResumeLayout(False)
        Me.FlowSide.PerformLayout()
        Me.mnu1.ResumeLayout(False)
        Me.mnu1.PerformLayout()
        CType(Me.SchedulerStorage1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
