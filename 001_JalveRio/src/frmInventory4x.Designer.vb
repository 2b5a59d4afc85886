Partial Class frmInventory4x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInventory4x))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem6 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip4 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Me.ProfitAndCostOfOnHandItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemSerialStatusReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OnHandSummaryReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SortByReorderLevelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SortByToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SortByMaximumLevelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SortByApproachingmaximumLevelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectItemSalesTransactionHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpeningAndClosingStockBalanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemTransactionHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SettingToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.SettingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.SyncToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MachineLearningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ReportsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ReportDesignerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DesignToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemPrinterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemSalesStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemSalesReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectedItemSalesReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemSellingPriceHistoryReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReceiveReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReceiveAdjustToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReceiveItemReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemReorderLevelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemBatchExpirationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CostOfGoodsSoldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PurchaseItemHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectedItemTransactionHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TransactionOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WithBalanceAndReceiptRemarkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenedByWithItemSalesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VendorToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BarcodeSetToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.CategoryToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.UnitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TaxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemPropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemPriceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReceiveToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.QuickReceiveToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ImportItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.StockCountToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.StockIssueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StockRequestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BarcodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintBarcodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BarcodeSetToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.MFGCodeGeneratorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SetToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AffiliateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AffiliateSettingsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.AffiliateModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AffiliateToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PublisherToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tSync = New System.Windows.Forms.Timer(Me.components)
        Me.tPopulateItem = New System.Windows.Forms.Timer(Me.components)
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl
        Me.barPrint = New DevExpress.XtraBars.BarButtonItem
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem
        Me.BarButtonItem8 = New DevExpress.XtraBars.BarButtonItem
        Me.btnSearch = New DevExpress.XtraBars.BarButtonItem
        Me.btnReset = New DevExpress.XtraBars.BarButtonItem
        Me.find_item = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.find_item_options = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.barInvLoc = New DevExpress.XtraBars.BarEditItem
        Me.barCboInvLoc = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Me.barVendor = New DevExpress.XtraBars.BarEditItem
        Me.leVendor = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Me.barMfgExp = New DevExpress.XtraBars.BarEditItem
        Me.bardtpMfgExDate = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
        Me.barCustomExp = New DevExpress.XtraBars.BarEditItem
        Me.bardtpCustomExDate = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
        Me.barShowAllPrice = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemCheckEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Me.barShowSetItemOnly = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemCheckEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Me.barBookAuthor = New DevExpress.XtraBars.BarEditItem
        Me.barPubAuthor = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.barBookCoAuthor = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemTextEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.barBookPublisher = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemTextEdit8 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.barBookLang = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemTextEdit6 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.barBookDesc = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemTextEdit7 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.barBookExcerpt = New DevExpress.XtraBars.BarEditItem
        Me.barProp = New DevExpress.XtraBars.BarEditItem
        Me.barcboProp = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Me.barRecurr = New DevExpress.XtraBars.BarEditItem
        Me.barCboRecurr = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Me.barChkStockValue = New DevExpress.XtraBars.BarCheckItem
        Me.barChkShowAllItems = New DevExpress.XtraBars.BarCheckItem
        Me.barChkOptionOnly = New DevExpress.XtraBars.BarCheckItem
        Me.barChkOptionDetail = New DevExpress.XtraBars.BarCheckItem
        Me.barSlowMoving = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemTextEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.barItemStatus = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemComboBox6 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        Me.btnSearch2 = New DevExpress.XtraBars.BarButtonItem
        Me.barChkCredit = New DevExpress.XtraBars.BarCheckItem
        Me.barCategory = New DevExpress.XtraBars.BarEditItem
        Me.leCategory = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemGridLookUpEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEdit
        Me.RepositoryItemGridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.BarEditItem4 = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemCheckedComboBoxEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckedComboBoxEdit
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage
        Me.RibbonPageGroup4 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.RibbonPageGroup5 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.RibbonPage2 = New DevExpress.XtraBars.Ribbon.RibbonPage
        Me.RibbonPageGroup3 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.RibbonPageGroup7 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.RibbonPage3 = New DevExpress.XtraBars.Ribbon.RibbonPage
        Me.RibbonPageGroup8 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.RibbonPageGroup9 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.RepositoryItemSearchControl1 = New DevExpress.XtraEditors.Repository.RepositoryItemSearchControl
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        Me.RepositoryItemComboBox2 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        Me.RepositoryItemComboBox3 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        Me.RepositoryItemComboBox4 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        Me.RepositoryItemLookUpEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
        Me.RepositoryItemTimeEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTimeEdit
        Me.RepositoryItemCheckEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Me.RepositoryItemTextEdit5 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        Me.RepositoryItemCheckEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
        Me.RepositoryItemComboBox5 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer
        Me.Button1 = New System.Windows.Forms.Button
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.BarEditItem3 = New DevExpress.XtraBars.BarEditItem
        Me.BarEditItem2 = New DevExpress.XtraBars.BarEditItem
        Me.BarButtonItem7 = New DevExpress.XtraBars.BarButtonItem
        Me.RibbonPageGroup6 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup
        Me.BarEditItem10 = New DevExpress.XtraBars.BarEditItem
        Me.BarEditItem11 = New DevExpress.XtraBars.BarEditItem
        Me.MenuStrip1.SuspendLayout()
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barCboInvLoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leVendor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bardtpMfgExDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bardtpMfgExDate.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bardtpCustomExDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bardtpCustomExDate.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barPubAuthor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barcboProp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barCboRecurr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemGridLookUpEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemGridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckedComboBoxEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemSearchControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemLookUpEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTimeEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemCheckEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProfitAndCostOfOnHandItemsToolStripMenuItem
        '
        Me.ProfitAndCostOfOnHandItemsToolStripMenuItem.Name = "ProfitAndCostOfOnHandItemsToolStripMenuItem"
        Me.ProfitAndCostOfOnHandItemsToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ProfitAndCostOfOnHandItemsToolStripMenuItem.Text = "Profit and Cost Of On Hand Items"
        '
        'ItemSerialStatusReportToolStripMenuItem
        '
        Me.ItemSerialStatusReportToolStripMenuItem.Name = "ItemSerialStatusReportToolStripMenuItem"
        Me.ItemSerialStatusReportToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ItemSerialStatusReportToolStripMenuItem.Text = "Item Serial Status Report"
        '
        'OnHandSummaryReportToolStripMenuItem
        '
        Me.OnHandSummaryReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SortByReorderLevelToolStripMenuItem, Me.SortByToolStripMenuItem, Me.SortByMaximumLevelToolStripMenuItem, Me.SortByApproachingmaximumLevelToolStripMenuItem})
        Me.OnHandSummaryReportToolStripMenuItem.Name = "OnHandSummaryReportToolStripMenuItem"
        Me.OnHandSummaryReportToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.OnHandSummaryReportToolStripMenuItem.Text = "Stock On Hand Summary Report"
        '
        'SortByReorderLevelToolStripMenuItem
        '
        Me.SortByReorderLevelToolStripMenuItem.Name = "SortByReorderLevelToolStripMenuItem"
        Me.SortByReorderLevelToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.SortByReorderLevelToolStripMenuItem.Text = "Sort by re-order level"
        '
        'SortByToolStripMenuItem
        '
        Me.SortByToolStripMenuItem.Name = "SortByToolStripMenuItem"
        Me.SortByToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.SortByToolStripMenuItem.Text = "Sort by approaching re-order level"
        '
        'SortByMaximumLevelToolStripMenuItem
        '
        Me.SortByMaximumLevelToolStripMenuItem.Name = "SortByMaximumLevelToolStripMenuItem"
        Me.SortByMaximumLevelToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.SortByMaximumLevelToolStripMenuItem.Text = "Sort by maximum level"
        '
        'SortByApproachingmaximumLevelToolStripMenuItem
        '
        Me.SortByApproachingmaximumLevelToolStripMenuItem.Name = "SortByApproachingmaximumLevelToolStripMenuItem"
        Me.SortByApproachingmaximumLevelToolStripMenuItem.Size = New System.Drawing.Size(266, 22)
        Me.SortByApproachingmaximumLevelToolStripMenuItem.Text = "Sort by approaching maximum level"
        '
        'SelectItemSalesTransactionHistoryToolStripMenuItem
        '
        Me.SelectItemSalesTransactionHistoryToolStripMenuItem.Name = "SelectItemSalesTransactionHistoryToolStripMenuItem"
        Me.SelectItemSalesTransactionHistoryToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.SelectItemSalesTransactionHistoryToolStripMenuItem.Text = "Select Item Sales Transaction History"
        '
        'OpeningAndClosingStockBalanceToolStripMenuItem
        '
        Me.OpeningAndClosingStockBalanceToolStripMenuItem.Name = "OpeningAndClosingStockBalanceToolStripMenuItem"
        Me.OpeningAndClosingStockBalanceToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.OpeningAndClosingStockBalanceToolStripMenuItem.Text = "Opening and Closing Stock Balance"
        '
        'ItemTransactionHistoryToolStripMenuItem
        '
        Me.ItemTransactionHistoryToolStripMenuItem.Name = "ItemTransactionHistoryToolStripMenuItem"
        Me.ItemTransactionHistoryToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ItemTransactionHistoryToolStripMenuItem.Text = "Items Transaction History"
        '
        'SettingToolStripMenuItem2
        '
        Me.SettingToolStripMenuItem2.Name = "SettingToolStripMenuItem2"
        Me.SettingToolStripMenuItem2.Size = New System.Drawing.Size(169, 22)
        Me.SettingToolStripMenuItem2.Text = "Setting"
        '
        'SettingToolStripMenuItem1
        '
        Me.SettingToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem2, Me.SyncToolStripMenuItem, Me.CloseToolStripMenuItem, Me.MachineLearningToolStripMenuItem})
        Me.SettingToolStripMenuItem1.Name = "SettingToolStripMenuItem1"
        Me.SettingToolStripMenuItem1.Size = New System.Drawing.Size(57, 20)
        Me.SettingToolStripMenuItem1.Text = "System"
        '
        'SyncToolStripMenuItem
        '
        Me.SyncToolStripMenuItem.Name = "SyncToolStripMenuItem"
        Me.SyncToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.SyncToolStripMenuItem.Text = "Sync Now"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'MachineLearningToolStripMenuItem
        '
        Me.MachineLearningToolStripMenuItem.Name = "MachineLearningToolStripMenuItem"
        Me.MachineLearningToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.MachineLearningToolStripMenuItem.Text = "Machine Learning"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem1, Me.ReportsToolStripMenuItem1, Me.VendorToolStripMenuItem1, Me.ItemSetupToolStripMenuItem, Me.ReceiveToolStripMenuItem2, Me.QuickReceiveToolStripMenuItem2, Me.ItemToolStripMenuItem, Me.BarcodeToolStripMenuItem, Me.SetToolStripMenuItem1, Me.AffiliateToolStripMenuItem, Me.PublisherToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1256, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ReportsToolStripMenuItem1
        '
        Me.ReportsToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReportDesignerToolStripMenuItem, Me.ItemListToolStripMenuItem, Me.ItemPrinterToolStripMenuItem, Me.ItemSalesStripMenuItem, Me.ItemSellingPriceHistoryReportToolStripMenuItem, Me.ReceiveReportToolStripMenuItem, Me.ReceiveAdjustToolStripMenuItem, Me.ReceiveItemReportToolStripMenuItem, Me.ItemReorderLevelToolStripMenuItem, Me.ItemBatchExpirationToolStripMenuItem, Me.CostOfGoodsSoldToolStripMenuItem, Me.PurchaseItemHistoryToolStripMenuItem, Me.SelectedItemTransactionHistoryToolStripMenuItem, Me.SelectItemSalesTransactionHistoryToolStripMenuItem, Me.ItemTransactionHistoryToolStripMenuItem, Me.OpeningAndClosingStockBalanceToolStripMenuItem, Me.ItemSerialStatusReportToolStripMenuItem, Me.ProfitAndCostOfOnHandItemsToolStripMenuItem, Me.OnHandSummaryReportToolStripMenuItem, Me.OpenedByWithItemSalesToolStripMenuItem})
        Me.ReportsToolStripMenuItem1.Name = "ReportsToolStripMenuItem1"
        Me.ReportsToolStripMenuItem1.Size = New System.Drawing.Size(59, 20)
        Me.ReportsToolStripMenuItem1.Text = "Reports"
        '
        'ReportDesignerToolStripMenuItem
        '
        Me.ReportDesignerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesignToolStripMenuItem, Me.ListToolStripMenuItem1})
        Me.ReportDesignerToolStripMenuItem.Name = "ReportDesignerToolStripMenuItem"
        Me.ReportDesignerToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ReportDesignerToolStripMenuItem.Text = "Report Designer"
        '
        'DesignToolStripMenuItem
        '
        Me.DesignToolStripMenuItem.Name = "DesignToolStripMenuItem"
        Me.DesignToolStripMenuItem.Size = New System.Drawing.Size(110, 22)
        Me.DesignToolStripMenuItem.Text = "Design"
        '
        'ListToolStripMenuItem1
        '
        Me.ListToolStripMenuItem1.Name = "ListToolStripMenuItem1"
        Me.ListToolStripMenuItem1.Size = New System.Drawing.Size(110, 22)
        Me.ListToolStripMenuItem1.Text = "List"
        '
        'ItemListToolStripMenuItem
        '
        Me.ItemListToolStripMenuItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ItemListToolStripMenuItem.Name = "ItemListToolStripMenuItem"
        Me.ItemListToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ItemListToolStripMenuItem.Text = "Item List"
        Me.ItemListToolStripMenuItem.Visible = False
        '
        'ItemPrinterToolStripMenuItem
        '
        Me.ItemPrinterToolStripMenuItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ItemPrinterToolStripMenuItem.Name = "ItemPrinterToolStripMenuItem"
        Me.ItemPrinterToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ItemPrinterToolStripMenuItem.Text = "Item Printer"
        '
        'ItemSalesStripMenuItem
        '
        Me.ItemSalesStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ItemSalesReportToolStripMenuItem, Me.SelectedItemSalesReportToolStripMenuItem})
        Me.ItemSalesStripMenuItem.Name = "ItemSalesStripMenuItem"
        Me.ItemSalesStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ItemSalesStripMenuItem.Text = "Item Sales"
        '
        'ItemSalesReportToolStripMenuItem
        '
        Me.ItemSalesReportToolStripMenuItem.Name = "ItemSalesReportToolStripMenuItem"
        Me.ItemSalesReportToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.ItemSalesReportToolStripMenuItem.Text = "Item Sales Report"
        '
        'SelectedItemSalesReportToolStripMenuItem
        '
        Me.SelectedItemSalesReportToolStripMenuItem.Name = "SelectedItemSalesReportToolStripMenuItem"
        Me.SelectedItemSalesReportToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.SelectedItemSalesReportToolStripMenuItem.Text = "Selected Item Sales Report"
        '
        'ItemSellingPriceHistoryReportToolStripMenuItem
        '
        Me.ItemSellingPriceHistoryReportToolStripMenuItem.Name = "ItemSellingPriceHistoryReportToolStripMenuItem"
        Me.ItemSellingPriceHistoryReportToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ItemSellingPriceHistoryReportToolStripMenuItem.Text = "Item Selling Price History Report"
        '
        'ReceiveReportToolStripMenuItem
        '
        Me.ReceiveReportToolStripMenuItem.Name = "ReceiveReportToolStripMenuItem"
        Me.ReceiveReportToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ReceiveReportToolStripMenuItem.Text = "Receive Report"
        Me.ReceiveReportToolStripMenuItem.Visible = False
        '
        'ReceiveAdjustToolStripMenuItem
        '
        Me.ReceiveAdjustToolStripMenuItem.Name = "ReceiveAdjustToolStripMenuItem"
        Me.ReceiveAdjustToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ReceiveAdjustToolStripMenuItem.Text = "Receive/Adjust Report"
        '
        'ReceiveItemReportToolStripMenuItem
        '
        Me.ReceiveItemReportToolStripMenuItem.Name = "ReceiveItemReportToolStripMenuItem"
        Me.ReceiveItemReportToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ReceiveItemReportToolStripMenuItem.Text = "Receive Item Report"
        '
        'ItemReorderLevelToolStripMenuItem
        '
        Me.ItemReorderLevelToolStripMenuItem.Name = "ItemReorderLevelToolStripMenuItem"
        Me.ItemReorderLevelToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ItemReorderLevelToolStripMenuItem.Text = "Item Reorder Level"
        '
        'ItemBatchExpirationToolStripMenuItem
        '
        Me.ItemBatchExpirationToolStripMenuItem.Name = "ItemBatchExpirationToolStripMenuItem"
        Me.ItemBatchExpirationToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.ItemBatchExpirationToolStripMenuItem.Text = "Item Batch Expiration"
        '
        'CostOfGoodsSoldToolStripMenuItem
        '
        Me.CostOfGoodsSoldToolStripMenuItem.Name = "CostOfGoodsSoldToolStripMenuItem"
        Me.CostOfGoodsSoldToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.CostOfGoodsSoldToolStripMenuItem.Text = "Cost of Goods Sold"
        '
        'PurchaseItemHistoryToolStripMenuItem
        '
        Me.PurchaseItemHistoryToolStripMenuItem.Name = "PurchaseItemHistoryToolStripMenuItem"
        Me.PurchaseItemHistoryToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.PurchaseItemHistoryToolStripMenuItem.Text = "Purchase Item History"
        '
        'SelectedItemTransactionHistoryToolStripMenuItem
        '
        Me.SelectedItemTransactionHistoryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TransactionOnlyToolStripMenuItem, Me.WithBalanceAndReceiptRemarkToolStripMenuItem})
        Me.SelectedItemTransactionHistoryToolStripMenuItem.Name = "SelectedItemTransactionHistoryToolStripMenuItem"
        Me.SelectedItemTransactionHistoryToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.SelectedItemTransactionHistoryToolStripMenuItem.Text = "Selected Item Transaction History"
        '
        'TransactionOnlyToolStripMenuItem
        '
        Me.TransactionOnlyToolStripMenuItem.Name = "TransactionOnlyToolStripMenuItem"
        Me.TransactionOnlyToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.TransactionOnlyToolStripMenuItem.Text = "Transaction Only"
        '
        'WithBalanceAndReceiptRemarkToolStripMenuItem
        '
        Me.WithBalanceAndReceiptRemarkToolStripMenuItem.Name = "WithBalanceAndReceiptRemarkToolStripMenuItem"
        Me.WithBalanceAndReceiptRemarkToolStripMenuItem.Size = New System.Drawing.Size(253, 22)
        Me.WithBalanceAndReceiptRemarkToolStripMenuItem.Text = "With Balance And Receipt Remark"
        '
        'OpenedByWithItemSalesToolStripMenuItem
        '
        Me.OpenedByWithItemSalesToolStripMenuItem.Name = "OpenedByWithItemSalesToolStripMenuItem"
        Me.OpenedByWithItemSalesToolStripMenuItem.Size = New System.Drawing.Size(265, 22)
        Me.OpenedByWithItemSalesToolStripMenuItem.Text = "Opened By With Item Sales"
        '
        'VendorToolStripMenuItem1
        '
        Me.VendorToolStripMenuItem1.Name = "VendorToolStripMenuItem1"
        Me.VendorToolStripMenuItem1.Size = New System.Drawing.Size(56, 20)
        Me.VendorToolStripMenuItem1.Text = "Vendor"
        '
        'ItemSetupToolStripMenuItem
        '
        Me.ItemSetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BarcodeSetToolStripMenuItem1, Me.CategoryToolStripMenuItem1, Me.UnitToolStripMenuItem, Me.TaxToolStripMenuItem, Me.ItemPropertiesToolStripMenuItem, Me.ItemPriceToolStripMenuItem})
        Me.ItemSetupToolStripMenuItem.Name = "ItemSetupToolStripMenuItem"
        Me.ItemSetupToolStripMenuItem.Size = New System.Drawing.Size(76, 20)
        Me.ItemSetupToolStripMenuItem.Text = "Item Setup"
        '
        'BarcodeSetToolStripMenuItem1
        '
        Me.BarcodeSetToolStripMenuItem1.Name = "BarcodeSetToolStripMenuItem1"
        Me.BarcodeSetToolStripMenuItem1.Size = New System.Drawing.Size(154, 22)
        Me.BarcodeSetToolStripMenuItem1.Text = "Barcode Set"
        '
        'CategoryToolStripMenuItem1
        '
        Me.CategoryToolStripMenuItem1.Name = "CategoryToolStripMenuItem1"
        Me.CategoryToolStripMenuItem1.Size = New System.Drawing.Size(154, 22)
        Me.CategoryToolStripMenuItem1.Text = "Category"
        '
        'UnitToolStripMenuItem
        '
        Me.UnitToolStripMenuItem.Name = "UnitToolStripMenuItem"
        Me.UnitToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.UnitToolStripMenuItem.Text = "Unit"
        '
        'TaxToolStripMenuItem
        '
        Me.TaxToolStripMenuItem.Name = "TaxToolStripMenuItem"
        Me.TaxToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.TaxToolStripMenuItem.Text = "Tax"
        '
        'ItemPropertiesToolStripMenuItem
        '
        Me.ItemPropertiesToolStripMenuItem.Name = "ItemPropertiesToolStripMenuItem"
        Me.ItemPropertiesToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ItemPropertiesToolStripMenuItem.Text = "Item Properties"
        '
        'ItemPriceToolStripMenuItem
        '
        Me.ItemPriceToolStripMenuItem.Name = "ItemPriceToolStripMenuItem"
        Me.ItemPriceToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ItemPriceToolStripMenuItem.Text = "Item Price"
        '
        'ReceiveToolStripMenuItem2
        '
        Me.ReceiveToolStripMenuItem2.Name = "ReceiveToolStripMenuItem2"
        Me.ReceiveToolStripMenuItem2.Size = New System.Drawing.Size(59, 20)
        Me.ReceiveToolStripMenuItem2.Text = "Receive"
        '
        'QuickReceiveToolStripMenuItem2
        '
        Me.QuickReceiveToolStripMenuItem2.Name = "QuickReceiveToolStripMenuItem2"
        Me.QuickReceiveToolStripMenuItem2.Size = New System.Drawing.Size(93, 20)
        Me.QuickReceiveToolStripMenuItem2.Text = "Quick Receive"
        '
        'ItemToolStripMenuItem
        '
        Me.ItemToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewItemToolStripMenuItem, Me.ToolStripSeparator1, Me.ImportItemsToolStripMenuItem, Me.ExportCSVToolStripMenuItem, Me.ToolStripSeparator2, Me.StockCountToolStripMenuItem1, Me.StockIssueToolStripMenuItem, Me.StockRequestToolStripMenuItem})
        Me.ItemToolStripMenuItem.Name = "ItemToolStripMenuItem"
        Me.ItemToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.ItemToolStripMenuItem.Text = "Item"
        '
        'NewItemToolStripMenuItem
        '
        Me.NewItemToolStripMenuItem.Name = "NewItemToolStripMenuItem"
        Me.NewItemToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.NewItemToolStripMenuItem.Text = "New Item"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(145, 6)
        '
        'ImportItemsToolStripMenuItem
        '
        Me.ImportItemsToolStripMenuItem.Name = "ImportItemsToolStripMenuItem"
        Me.ImportItemsToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.ImportItemsToolStripMenuItem.Text = "Import Items"
        '
        'ExportCSVToolStripMenuItem
        '
        Me.ExportCSVToolStripMenuItem.Name = "ExportCSVToolStripMenuItem"
        Me.ExportCSVToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.ExportCSVToolStripMenuItem.Text = "Export CSV"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(145, 6)
        '
        'StockCountToolStripMenuItem1
        '
        Me.StockCountToolStripMenuItem1.Name = "StockCountToolStripMenuItem1"
        Me.StockCountToolStripMenuItem1.Size = New System.Drawing.Size(148, 22)
        Me.StockCountToolStripMenuItem1.Text = "Stock Count"
        '
        'StockIssueToolStripMenuItem
        '
        Me.StockIssueToolStripMenuItem.Name = "StockIssueToolStripMenuItem"
        Me.StockIssueToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.StockIssueToolStripMenuItem.Text = "Stock Issue"
        '
        'StockRequestToolStripMenuItem
        '
        Me.StockRequestToolStripMenuItem.Name = "StockRequestToolStripMenuItem"
        Me.StockRequestToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.StockRequestToolStripMenuItem.Text = "Stock Request"
        '
        'BarcodeToolStripMenuItem
        '
        Me.BarcodeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintBarcodeToolStripMenuItem, Me.BarcodeSetToolStripMenuItem2, Me.MFGCodeGeneratorToolStripMenuItem})
        Me.BarcodeToolStripMenuItem.Name = "BarcodeToolStripMenuItem"
        Me.BarcodeToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.BarcodeToolStripMenuItem.Text = "Barcode"
        '
        'PrintBarcodeToolStripMenuItem
        '
        Me.PrintBarcodeToolStripMenuItem.Name = "PrintBarcodeToolStripMenuItem"
        Me.PrintBarcodeToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.PrintBarcodeToolStripMenuItem.Text = "Print Barcode"
        '
        'BarcodeSetToolStripMenuItem2
        '
        Me.BarcodeSetToolStripMenuItem2.Name = "BarcodeSetToolStripMenuItem2"
        Me.BarcodeSetToolStripMenuItem2.Size = New System.Drawing.Size(185, 22)
        Me.BarcodeSetToolStripMenuItem2.Text = "Barcode Set"
        '
        'MFGCodeGeneratorToolStripMenuItem
        '
        Me.MFGCodeGeneratorToolStripMenuItem.Name = "MFGCodeGeneratorToolStripMenuItem"
        Me.MFGCodeGeneratorToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.MFGCodeGeneratorToolStripMenuItem.Text = "MFG Code Generator"
        '
        'SetToolStripMenuItem1
        '
        Me.SetToolStripMenuItem1.Name = "SetToolStripMenuItem1"
        Me.SetToolStripMenuItem1.Size = New System.Drawing.Size(35, 20)
        Me.SetToolStripMenuItem1.Text = "Set"
        '
        'AffiliateToolStripMenuItem
        '
        Me.AffiliateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AffiliateSettingsToolStripMenuItem1, Me.AffiliateModelToolStripMenuItem, Me.AffiliateToolToolStripMenuItem})
        Me.AffiliateToolStripMenuItem.Name = "AffiliateToolStripMenuItem"
        Me.AffiliateToolStripMenuItem.Size = New System.Drawing.Size(60, 20)
        Me.AffiliateToolStripMenuItem.Text = "Affiliate"
        '
        'AffiliateSettingsToolStripMenuItem1
        '
        Me.AffiliateSettingsToolStripMenuItem1.Name = "AffiliateSettingsToolStripMenuItem1"
        Me.AffiliateSettingsToolStripMenuItem1.Size = New System.Drawing.Size(160, 22)
        Me.AffiliateSettingsToolStripMenuItem1.Text = "Affiliate Settings"
        '
        'AffiliateModelToolStripMenuItem
        '
        Me.AffiliateModelToolStripMenuItem.Name = "AffiliateModelToolStripMenuItem"
        Me.AffiliateModelToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.AffiliateModelToolStripMenuItem.Text = "Affiliate Model"
        '
        'AffiliateToolToolStripMenuItem
        '
        Me.AffiliateToolToolStripMenuItem.Name = "AffiliateToolToolStripMenuItem"
        Me.AffiliateToolToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.AffiliateToolToolStripMenuItem.Text = "Affiliate Tool"
        '
        'PublisherToolStripMenuItem1
        '
        Me.PublisherToolStripMenuItem1.Name = "PublisherToolStripMenuItem1"
        Me.PublisherToolStripMenuItem1.Size = New System.Drawing.Size(68, 20)
        Me.PublisherToolStripMenuItem1.Text = "Publisher"
        Me.PublisherToolStripMenuItem1.Visible = False
        '
        'tPopulateItem
        '
        Me.tPopulateItem.Interval = 400
        '
        'RibbonControl1
        '
        Me.RibbonControl1.AllowMinimizeRibbon = False
        Me.RibbonControl1.AutoSizeItems = True
        Me.RibbonControl1.ExpandCollapseItem.Id = 0
        Me.RibbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl1.ExpandCollapseItem, Me.barPrint, Me.BarButtonItem1, Me.BarButtonItem2, Me.BarButtonItem8, Me.btnSearch, Me.btnReset, Me.find_item, Me.find_item_options, Me.barInvLoc, Me.barVendor, Me.barMfgExp, Me.barCustomExp, Me.barShowAllPrice, Me.barShowSetItemOnly, Me.barBookAuthor, Me.barBookCoAuthor, Me.barBookPublisher, Me.barBookLang, Me.barBookDesc, Me.barBookExcerpt, Me.barProp, Me.barRecurr, Me.barChkStockValue, Me.barChkShowAllItems, Me.barChkOptionOnly, Me.barChkOptionDetail, Me.barSlowMoving, Me.barItemStatus, Me.btnSearch2, Me.barChkCredit, Me.barCategory, Me.BarEditItem1, Me.BarEditItem4})
        Me.RibbonControl1.Location = New System.Drawing.Point(0, 24)
        Me.RibbonControl1.MaxItemId = 62
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1, Me.RibbonPage2, Me.RibbonPage3})
        Me.RibbonControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemSearchControl1, Me.RepositoryItemComboBox1, Me.RepositoryItemCheckEdit1, Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2, Me.RepositoryItemComboBox2, Me.RepositoryItemComboBox3, Me.RepositoryItemComboBox4, Me.RepositoryItemLookUpEdit1, Me.barCboInvLoc, Me.leVendor, Me.bardtpMfgExDate, Me.RepositoryItemTimeEdit1, Me.bardtpCustomExDate, Me.RepositoryItemCheckEdit2, Me.RepositoryItemCheckEdit3, Me.barPubAuthor, Me.RepositoryItemTextEdit4, Me.RepositoryItemTextEdit5, Me.RepositoryItemTextEdit6, Me.RepositoryItemTextEdit7, Me.RepositoryItemTextEdit8, Me.barcboProp, Me.barCboRecurr, Me.RepositoryItemCheckEdit4, Me.RepositoryItemComboBox5, Me.RepositoryItemTextEdit3, Me.RepositoryItemComboBox6, Me.leCategory, Me.RepositoryItemGridLookUpEdit1, Me.RepositoryItemCheckedComboBoxEdit1})
        Me.RibbonControl1.ShowExpandCollapseButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonControl1.Size = New System.Drawing.Size(1256, 141)
        '
        'barPrint
        '
        Me.barPrint.Caption = "Print"
        Me.barPrint.Id = 2
        Me.barPrint.ImageOptions.Image = CType(resources.GetObject("barPrint.ImageOptions.Image"), System.Drawing.Image)
        Me.barPrint.ImageOptions.LargeImage = CType(resources.GetObject("barPrint.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.barPrint.Name = "barPrint"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "On Hand"
        Me.BarButtonItem1.Id = 3
        Me.BarButtonItem1.ImageOptions.Image = CType(resources.GetObject("BarButtonItem1.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItem1.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItem1.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItem1.Name = "BarButtonItem1"
        Me.BarButtonItem1.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        ToolTipTitleItem6.Text = "on hand"
        SuperToolTip1.Items.Add(ToolTipTitleItem6)
        Me.BarButtonItem1.SuperTip = SuperToolTip1
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.Caption = "Re-Order"
        Me.BarButtonItem2.Id = 4
        Me.BarButtonItem2.ImageOptions.Image = CType(resources.GetObject("BarButtonItem2.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItem2.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItem2.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItem2.Name = "BarButtonItem2"
        Me.BarButtonItem2.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        ToolTipTitleItem1.Text = "Re-Order Level" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        SuperToolTip3.Items.Add(ToolTipTitleItem1)
        Me.BarButtonItem2.SuperTip = SuperToolTip3
        '
        'BarButtonItem8
        '
        Me.BarButtonItem8.Caption = "Max Level"
        Me.BarButtonItem8.Id = 14
        Me.BarButtonItem8.ImageOptions.Image = CType(resources.GetObject("BarButtonItem8.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItem8.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItem8.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItem8.Name = "BarButtonItem8"
        Me.BarButtonItem8.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.SmallWithText
        '
        'btnSearch
        '
        Me.btnSearch.Caption = "Refresh"
        Me.btnSearch.Id = 15
        Me.btnSearch.ImageOptions.Image = CType(resources.GetObject("btnSearch.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSearch.ImageOptions.LargeImage = CType(resources.GetObject("btnSearch.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnSearch.Name = "btnSearch"
        '
        'btnReset
        '
        Me.btnReset.Caption = "Reset"
        Me.btnReset.Id = 16
        Me.btnReset.ImageOptions.Image = CType(resources.GetObject("btnReset.ImageOptions.Image"), System.Drawing.Image)
        Me.btnReset.ImageOptions.LargeImage = CType(resources.GetObject("btnReset.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnReset.Name = "btnReset"
        '
        'find_item
        '
        Me.find_item.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left
        Me.find_item.Caption = "Item"
        Me.find_item.Edit = Me.RepositoryItemTextEdit1
        Me.find_item.EditWidth = 100
        Me.find_item.Id = 17
        Me.find_item.Name = "find_item"
        ToolTipTitleItem2.Text = "Item"
        SuperToolTip4.Items.Add(ToolTipTitleItem2)
        Me.find_item.SuperTip = SuperToolTip4
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'find_item_options
        '
        Me.find_item_options.Caption = "Item Options"
        Me.find_item_options.Edit = Me.RepositoryItemTextEdit2
        Me.find_item_options.EditWidth = 100
        Me.find_item_options.Id = 18
        Me.find_item_options.Name = "find_item_options"
        '
        'RepositoryItemTextEdit2
        '
        Me.RepositoryItemTextEdit2.AutoHeight = False
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'barInvLoc
        '
        Me.barInvLoc.Caption = "Inv. Location"
        Me.barInvLoc.Edit = Me.barCboInvLoc
        Me.barInvLoc.EditWidth = 100
        Me.barInvLoc.Id = 24
        Me.barInvLoc.Name = "barInvLoc"
        '
        'barCboInvLoc
        '
        Me.barCboInvLoc.AutoHeight = False
        Me.barCboInvLoc.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.barCboInvLoc.Name = "barCboInvLoc"
        Me.barCboInvLoc.NullText = ""
        '
        'barVendor
        '
        Me.barVendor.Caption = "Vendor"
        Me.barVendor.Edit = Me.leVendor
        Me.barVendor.EditWidth = 100
        Me.barVendor.Id = 25
        Me.barVendor.Name = "barVendor"
        '
        'leVendor
        '
        Me.leVendor.AutoHeight = False
        Me.leVendor.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.leVendor.Name = "leVendor"
        Me.leVendor.NullText = ""
        '
        'barMfgExp
        '
        Me.barMfgExp.Caption = "Mfg Expiry"
        Me.barMfgExp.Edit = Me.bardtpMfgExDate
        Me.barMfgExp.EditWidth = 100
        Me.barMfgExp.Id = 26
        Me.barMfgExp.Name = "barMfgExp"
        '
        'bardtpMfgExDate
        '
        Me.bardtpMfgExDate.AutoHeight = False
        Me.bardtpMfgExDate.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.bardtpMfgExDate.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.bardtpMfgExDate.DisplayFormat.FormatString = "yyyy-MM-dd"
        Me.bardtpMfgExDate.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.bardtpMfgExDate.EditFormat.FormatString = "yyyy-MM-dd"
        Me.bardtpMfgExDate.EditFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.bardtpMfgExDate.Mask.EditMask = "yyyy-MM-dd"
        Me.bardtpMfgExDate.Mask.UseMaskAsDisplayFormat = True
        Me.bardtpMfgExDate.Name = "bardtpMfgExDate"
        '
        'barCustomExp
        '
        Me.barCustomExp.Caption = "Custom Expiry"
        Me.barCustomExp.Edit = Me.bardtpCustomExDate
        Me.barCustomExp.EditWidth = 100
        Me.barCustomExp.Id = 28
        Me.barCustomExp.Name = "barCustomExp"
        '
        'bardtpCustomExDate
        '
        Me.bardtpCustomExDate.AutoHeight = False
        Me.bardtpCustomExDate.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.bardtpCustomExDate.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.bardtpCustomExDate.DisplayFormat.FormatString = "yyyy-MM-dd"
        Me.bardtpCustomExDate.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.bardtpCustomExDate.EditFormat.FormatString = "yyyy-MM-dd"
        Me.bardtpCustomExDate.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.bardtpCustomExDate.Mask.EditMask = "yyyy-MM-dd"
        Me.bardtpCustomExDate.Name = "bardtpCustomExDate"
        '
        'barShowAllPrice
        '
        Me.barShowAllPrice.Caption = "Show All Prices"
        Me.barShowAllPrice.Edit = Me.RepositoryItemCheckEdit2
        Me.barShowAllPrice.Id = 35
        Me.barShowAllPrice.Name = "barShowAllPrice"
        '
        'RepositoryItemCheckEdit2
        '
        Me.RepositoryItemCheckEdit2.AutoHeight = False
        Me.RepositoryItemCheckEdit2.Caption = ""
        Me.RepositoryItemCheckEdit2.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RepositoryItemCheckEdit2.Name = "RepositoryItemCheckEdit2"
        '
        'barShowSetItemOnly
        '
        Me.barShowSetItemOnly.Caption = "Show Set Only"
        Me.barShowSetItemOnly.Edit = Me.RepositoryItemCheckEdit1
        Me.barShowSetItemOnly.Id = 36
        Me.barShowSetItemOnly.Name = "barShowSetItemOnly"
        '
        'RepositoryItemCheckEdit1
        '
        Me.RepositoryItemCheckEdit1.AutoHeight = False
        Me.RepositoryItemCheckEdit1.Caption = ""
        Me.RepositoryItemCheckEdit1.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RepositoryItemCheckEdit1.Name = "RepositoryItemCheckEdit1"
        '
        'barBookAuthor
        '
        Me.barBookAuthor.Caption = "Author"
        Me.barBookAuthor.Edit = Me.barPubAuthor
        Me.barBookAuthor.EditWidth = 100
        Me.barBookAuthor.Id = 37
        Me.barBookAuthor.Name = "barBookAuthor"
        '
        'barPubAuthor
        '
        Me.barPubAuthor.AutoHeight = False
        Me.barPubAuthor.Name = "barPubAuthor"
        '
        'barBookCoAuthor
        '
        Me.barBookCoAuthor.Caption = "Co-Author"
        Me.barBookCoAuthor.Edit = Me.RepositoryItemTextEdit4
        Me.barBookCoAuthor.EditWidth = 100
        Me.barBookCoAuthor.Id = 38
        Me.barBookCoAuthor.Name = "barBookCoAuthor"
        '
        'RepositoryItemTextEdit4
        '
        Me.RepositoryItemTextEdit4.AutoHeight = False
        Me.RepositoryItemTextEdit4.Name = "RepositoryItemTextEdit4"
        '
        'barBookPublisher
        '
        Me.barBookPublisher.Caption = "Publisher"
        Me.barBookPublisher.Edit = Me.RepositoryItemTextEdit8
        Me.barBookPublisher.EditWidth = 100
        Me.barBookPublisher.Id = 39
        Me.barBookPublisher.Name = "barBookPublisher"
        '
        'RepositoryItemTextEdit8
        '
        Me.RepositoryItemTextEdit8.AutoHeight = False
        Me.RepositoryItemTextEdit8.Name = "RepositoryItemTextEdit8"
        '
        'barBookLang
        '
        Me.barBookLang.Caption = "language"
        Me.barBookLang.Edit = Me.RepositoryItemTextEdit6
        Me.barBookLang.EditWidth = 100
        Me.barBookLang.Id = 40
        Me.barBookLang.Name = "barBookLang"
        '
        'RepositoryItemTextEdit6
        '
        Me.RepositoryItemTextEdit6.AutoHeight = False
        Me.RepositoryItemTextEdit6.Name = "RepositoryItemTextEdit6"
        '
        'barBookDesc
        '
        Me.barBookDesc.Caption = "Desc"
        Me.barBookDesc.Edit = Me.RepositoryItemTextEdit7
        Me.barBookDesc.EditWidth = 100
        Me.barBookDesc.Id = 41
        Me.barBookDesc.Name = "barBookDesc"
        '
        'RepositoryItemTextEdit7
        '
        Me.RepositoryItemTextEdit7.AutoHeight = False
        Me.RepositoryItemTextEdit7.Name = "RepositoryItemTextEdit7"
        '
        'barBookExcerpt
        '
        Me.barBookExcerpt.Caption = "Excerpt"
        Me.barBookExcerpt.Edit = Me.RepositoryItemTextEdit8
        Me.barBookExcerpt.EditWidth = 100
        Me.barBookExcerpt.Id = 42
        Me.barBookExcerpt.Name = "barBookExcerpt"
        '
        'barProp
        '
        Me.barProp.Caption = "Properties"
        Me.barProp.Edit = Me.barcboProp
        Me.barProp.EditWidth = 100
        Me.barProp.Id = 43
        Me.barProp.Name = "barProp"
        '
        'barcboProp
        '
        Me.barcboProp.AutoHeight = False
        Me.barcboProp.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.barcboProp.Name = "barcboProp"
        Me.barcboProp.NullText = ""
        '
        'barRecurr
        '
        Me.barRecurr.Caption = "Recurrence"
        Me.barRecurr.Edit = Me.barCboRecurr
        Me.barRecurr.EditWidth = 100
        Me.barRecurr.Id = 44
        Me.barRecurr.Name = "barRecurr"
        '
        'barCboRecurr
        '
        Me.barCboRecurr.AutoHeight = False
        Me.barCboRecurr.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.barCboRecurr.Name = "barCboRecurr"
        Me.barCboRecurr.NullText = ""
        '
        'barChkStockValue
        '
        Me.barChkStockValue.Caption = "Show Stock Value"
        Me.barChkStockValue.Id = 47
        Me.barChkStockValue.Name = "barChkStockValue"
        '
        'barChkShowAllItems
        '
        Me.barChkShowAllItems.Caption = "Show All Items"
        Me.barChkShowAllItems.Id = 48
        Me.barChkShowAllItems.Name = "barChkShowAllItems"
        '
        'barChkOptionOnly
        '
        Me.barChkOptionOnly.Caption = "Show With Options Only"
        Me.barChkOptionOnly.Id = 49
        Me.barChkOptionOnly.Name = "barChkOptionOnly"
        '
        'barChkOptionDetail
        '
        Me.barChkOptionDetail.Caption = "Show Options Detail"
        Me.barChkOptionDetail.Id = 50
        Me.barChkOptionDetail.Name = "barChkOptionDetail"
        '
        'barSlowMoving
        '
        Me.barSlowMoving.Caption = "Slow Moving in Days "
        Me.barSlowMoving.Edit = Me.RepositoryItemTextEdit3
        Me.barSlowMoving.Id = 53
        Me.barSlowMoving.Name = "barSlowMoving"
        '
        'RepositoryItemTextEdit3
        '
        Me.RepositoryItemTextEdit3.AutoHeight = False
        Me.RepositoryItemTextEdit3.Name = "RepositoryItemTextEdit3"
        '
        'barItemStatus
        '
        Me.barItemStatus.Caption = "Status"
        Me.barItemStatus.Edit = Me.RepositoryItemComboBox6
        Me.barItemStatus.EditWidth = 100
        Me.barItemStatus.Id = 54
        Me.barItemStatus.Name = "barItemStatus"
        '
        'RepositoryItemComboBox6
        '
        Me.RepositoryItemComboBox6.AutoHeight = False
        Me.RepositoryItemComboBox6.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox6.Items.AddRange(New Object() {"Active", "Inactive"})
        Me.RepositoryItemComboBox6.Name = "RepositoryItemComboBox6"
        '
        'btnSearch2
        '
        Me.btnSearch2.Caption = "Search"
        Me.btnSearch2.Id = 55
        Me.btnSearch2.ImageOptions.Image = CType(resources.GetObject("btnSearch2.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSearch2.ImageOptions.LargeImage = CType(resources.GetObject("btnSearch2.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnSearch2.Name = "btnSearch2"
        '
        'barChkCredit
        '
        Me.barChkCredit.Caption = "Has Credit"
        Me.barChkCredit.CheckBoxVisibility = DevExpress.XtraBars.CheckBoxVisibility.AfterText
        Me.barChkCredit.Id = 57
        Me.barChkCredit.Name = "barChkCredit"
        '
        'barCategory
        '
        Me.barCategory.Caption = "Category"
        Me.barCategory.Edit = Me.leCategory
        Me.barCategory.EditWidth = 100
        Me.barCategory.Id = 59
        Me.barCategory.Name = "barCategory"
        Me.barCategory.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'leCategory
        '
        Me.leCategory.AutoHeight = False
        Me.leCategory.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.leCategory.Name = "leCategory"
        Me.leCategory.NullText = ""
        '
        'BarEditItem1
        '
        Me.BarEditItem1.Caption = "Category"
        Me.BarEditItem1.Edit = Me.RepositoryItemGridLookUpEdit1
        Me.BarEditItem1.EditWidth = 100
        Me.BarEditItem1.Id = 60
        Me.BarEditItem1.Name = "BarEditItem1"
        Me.BarEditItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'RepositoryItemGridLookUpEdit1
        '
        Me.RepositoryItemGridLookUpEdit1.AutoHeight = False
        Me.RepositoryItemGridLookUpEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemGridLookUpEdit1.Name = "RepositoryItemGridLookUpEdit1"
        Me.RepositoryItemGridLookUpEdit1.View = Me.RepositoryItemGridLookUpEdit1View
        '
        'RepositoryItemGridLookUpEdit1View
        '
        Me.RepositoryItemGridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.RepositoryItemGridLookUpEdit1View.Name = "RepositoryItemGridLookUpEdit1View"
        Me.RepositoryItemGridLookUpEdit1View.OptionsSelection.CheckBoxSelectorColumnWidth = 50
        Me.RepositoryItemGridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.RepositoryItemGridLookUpEdit1View.OptionsSelection.MultiSelect = True
        Me.RepositoryItemGridLookUpEdit1View.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.RepositoryItemGridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'BarEditItem4
        '
        Me.BarEditItem4.Caption = "Category"
        Me.BarEditItem4.Edit = Me.RepositoryItemCheckedComboBoxEdit1
        Me.BarEditItem4.EditWidth = 100
        Me.BarEditItem4.Id = 61
        Me.BarEditItem4.Name = "BarEditItem4"
        '
        'RepositoryItemCheckedComboBoxEdit1
        '
        Me.RepositoryItemCheckedComboBoxEdit1.AutoHeight = False
        Me.RepositoryItemCheckedComboBoxEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemCheckedComboBoxEdit1.Name = "RepositoryItemCheckedComboBoxEdit1"
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup4, Me.RibbonPageGroup5, Me.RibbonPageGroup1})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Inventory"
        '
        'RibbonPageGroup4
        '
        Me.RibbonPageGroup4.ItemLinks.Add(Me.find_item)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.find_item_options)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.barProp)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.barRecurr)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.barInvLoc)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.barVendor)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.barMfgExp)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.barCustomExp)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.barItemStatus)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.BarEditItem4)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.barCategory)
        Me.RibbonPageGroup4.ItemLinks.Add(Me.BarEditItem1)
        Me.RibbonPageGroup4.Name = "RibbonPageGroup4"
        Me.RibbonPageGroup4.Text = "Search"
        '
        'RibbonPageGroup5
        '
        Me.RibbonPageGroup5.ItemLinks.Add(Me.btnSearch)
        Me.RibbonPageGroup5.ItemLinks.Add(Me.btnReset)
        Me.RibbonPageGroup5.ItemLinks.Add(Me.barPrint)
        Me.RibbonPageGroup5.Name = "RibbonPageGroup5"
        Me.RibbonPageGroup5.Text = "Operation"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItem2)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItem1)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.BarButtonItem8)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.barShowAllPrice)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.barShowSetItemOnly)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "Filter"
        '
        'RibbonPage2
        '
        Me.RibbonPage2.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup3, Me.RibbonPageGroup7})
        Me.RibbonPage2.Name = "RibbonPage2"
        Me.RibbonPage2.Text = "Analysis"
        '
        'RibbonPageGroup3
        '
        Me.RibbonPageGroup3.ItemLinks.Add(Me.barSlowMoving)
        Me.RibbonPageGroup3.Name = "RibbonPageGroup3"
        Me.RibbonPageGroup3.Text = "Analysis"
        '
        'RibbonPageGroup7
        '
        Me.RibbonPageGroup7.ItemLinks.Add(Me.barChkStockValue)
        Me.RibbonPageGroup7.ItemLinks.Add(Me.barChkShowAllItems)
        Me.RibbonPageGroup7.ItemLinks.Add(Me.barChkOptionOnly)
        Me.RibbonPageGroup7.ItemLinks.Add(Me.barChkOptionDetail)
        Me.RibbonPageGroup7.Name = "RibbonPageGroup7"
        Me.RibbonPageGroup7.Text = "Display"
        '
        'RibbonPage3
        '
        Me.RibbonPage3.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup8, Me.RibbonPageGroup2, Me.RibbonPageGroup9})
        Me.RibbonPage3.Name = "RibbonPage3"
        Me.RibbonPage3.Text = "Credit"
        '
        'RibbonPageGroup8
        '
        Me.RibbonPageGroup8.ItemLinks.Add(Me.barChkCredit)
        Me.RibbonPageGroup8.Name = "RibbonPageGroup8"
        Me.RibbonPageGroup8.Text = "RibbonPageGroup8"
        '
        'RibbonPageGroup2
        '
        Me.RibbonPageGroup2.ItemLinks.Add(Me.barBookAuthor)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.barBookCoAuthor)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.barBookPublisher)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.barBookLang)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.barBookDesc)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.barBookExcerpt)
        Me.RibbonPageGroup2.Name = "RibbonPageGroup2"
        Me.RibbonPageGroup2.Text = "Publisher"
        '
        'RibbonPageGroup9
        '
        Me.RibbonPageGroup9.ItemLinks.Add(Me.btnSearch2)
        Me.RibbonPageGroup9.Name = "RibbonPageGroup9"
        Me.RibbonPageGroup9.Text = "RibbonPageGroup9"
        '
        'RepositoryItemSearchControl1
        '
        Me.RepositoryItemSearchControl1.AutoHeight = False
        Me.RepositoryItemSearchControl1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Repository.ClearButton(), New DevExpress.XtraEditors.Repository.SearchButton()})
        Me.RepositoryItemSearchControl1.Name = "RepositoryItemSearchControl1"
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        '
        'RepositoryItemComboBox2
        '
        Me.RepositoryItemComboBox2.AutoHeight = False
        Me.RepositoryItemComboBox2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox2.Name = "RepositoryItemComboBox2"
        '
        'RepositoryItemComboBox3
        '
        Me.RepositoryItemComboBox3.AutoHeight = False
        Me.RepositoryItemComboBox3.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox3.Name = "RepositoryItemComboBox3"
        '
        'RepositoryItemComboBox4
        '
        Me.RepositoryItemComboBox4.AutoHeight = False
        Me.RepositoryItemComboBox4.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox4.Name = "RepositoryItemComboBox4"
        '
        'RepositoryItemLookUpEdit1
        '
        Me.RepositoryItemLookUpEdit1.AutoHeight = False
        Me.RepositoryItemLookUpEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemLookUpEdit1.Name = "RepositoryItemLookUpEdit1"
        '
        'RepositoryItemTimeEdit1
        '
        Me.RepositoryItemTimeEdit1.AutoHeight = False
        Me.RepositoryItemTimeEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemTimeEdit1.Name = "RepositoryItemTimeEdit1"
        '
        'RepositoryItemCheckEdit3
        '
        Me.RepositoryItemCheckEdit3.AutoHeight = False
        Me.RepositoryItemCheckEdit3.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RepositoryItemCheckEdit3.Name = "RepositoryItemCheckEdit3"
        '
        'RepositoryItemTextEdit5
        '
        Me.RepositoryItemTextEdit5.AutoHeight = False
        Me.RepositoryItemTextEdit5.Name = "RepositoryItemTextEdit5"
        '
        'RepositoryItemCheckEdit4
        '
        Me.RepositoryItemCheckEdit4.AutoHeight = False
        Me.RepositoryItemCheckEdit4.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RepositoryItemCheckEdit4.Name = "RepositoryItemCheckEdit4"
        '
        'RepositoryItemComboBox5
        '
        Me.RepositoryItemComboBox5.AutoHeight = False
        Me.RepositoryItemComboBox5.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox5.Items.AddRange(New Object() {"Active", "Inactive"})
        Me.RepositoryItemComboBox5.Name = "RepositoryItemComboBox5"
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer4.IsSplitterFixed = True
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 165)
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.Button1)
        Me.SplitContainer4.Panel1.Controls.Add(Me.GridControl1)
        Me.SplitContainer4.Size = New System.Drawing.Size(1256, 444)
        Me.SplitContainer4.SplitterDistance = 1000
        Me.SplitContainer4.TabIndex = 8
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(630, 21)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'GridControl1
        '
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.Location = New System.Drawing.Point(0, 0)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Size = New System.Drawing.Size(1000, 444)
        Me.GridControl1.TabIndex = 1
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.GridView1.Appearance.EvenRow.Options.UseBackColor = True
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.IndicatorWidth = 60
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.Editable = False
        Me.GridView1.OptionsFilter.UseNewCustomFilterDialog = True
        Me.GridView1.OptionsFind.AlwaysVisible = True
        Me.GridView1.OptionsPrint.PrintPreview = True
        Me.GridView1.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.GridView1.OptionsSelection.MultiSelect = True
        Me.GridView1.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.GridView1.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.GridView1.OptionsView.ColumnAutoWidth = False
        Me.GridView1.OptionsView.EnableAppearanceEvenRow = True
        Me.GridView1.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.SmartTag
        Me.GridView1.OptionsView.ShowFooter = True
        '
        'BarEditItem3
        '
        Me.BarEditItem3.Caption = "BarEditItem3"
        Me.BarEditItem3.Edit = Me.RepositoryItemCheckEdit1
        Me.BarEditItem3.Id = 13
        Me.BarEditItem3.Name = "BarEditItem3"
        '
        'BarEditItem2
        '
        Me.BarEditItem2.Caption = "BarEditItem2"
        Me.BarEditItem2.Edit = Me.RepositoryItemComboBox1
        Me.BarEditItem2.Id = 12
        Me.BarEditItem2.Name = "BarEditItem2"
        '
        'BarButtonItem7
        '
        Me.BarButtonItem7.Caption = "BarButtonItem7"
        Me.BarButtonItem7.Id = 11
        Me.BarButtonItem7.Name = "BarButtonItem7"
        '
        'RibbonPageGroup6
        '
        Me.RibbonPageGroup6.ItemLinks.Add(Me.btnSearch)
        Me.RibbonPageGroup6.ItemLinks.Add(Me.btnReset)
        Me.RibbonPageGroup6.Name = "RibbonPageGroup6"
        Me.RibbonPageGroup6.Text = "RibbonPageGroup5"
        '
        'BarEditItem10
        '
        Me.BarEditItem10.Caption = "BarEditItem9"
        Me.BarEditItem10.Edit = Me.barPubAuthor
        Me.BarEditItem10.Id = 37
        Me.BarEditItem10.Name = "BarEditItem10"
        '
        'BarEditItem11
        '
        Me.BarEditItem11.Caption = "BarEditItem9"
        Me.BarEditItem11.Edit = Me.barPubAuthor
        Me.BarEditItem11.Id = 37
        Me.BarEditItem11.Name = "BarEditItem11"
        '
        'frmInventory4x
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1256, 609)
        Me.Controls.Add(Me.SplitContainer4)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInventory4x"
        Me.Text = "Inventory"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barCboInvLoc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leVendor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bardtpMfgExDate.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bardtpMfgExDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bardtpCustomExDate.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bardtpCustomExDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barPubAuthor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barcboProp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barCboRecurr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemGridLookUpEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemGridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckedComboBoxEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemSearchControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemLookUpEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTimeEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemCheckEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
