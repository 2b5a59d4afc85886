Partial Class frmInventory3x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInventory3x))
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.tabInv = New System.Windows.Forms.TabControl()
        Me.tSearch = New System.Windows.Forms.TabPage()
        Me.lblPopulatingItems = New System.Windows.Forms.Label()
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.btnFilterMaxLvl = New System.Windows.Forms.Button()
        Me.btnFilterReorderLvl = New System.Windows.Forms.Button()
        Me.btnFilterOnhand = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox27 = New System.Windows.Forms.GroupBox()
        Me.chkLoadInvAuto = New System.Windows.Forms.CheckBox()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.chkShowSetOnly = New System.Windows.Forms.CheckBox()
        Me.cboRecurr = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblPopulatingOnHand = New System.Windows.Forms.Label()
        Me.chkAllPrice = New System.Windows.Forms.CheckBox()
        Me.lstList = New System.Windows.Forms.ListBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cboPropertySearch = New System.Windows.Forms.ComboBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.cboInvLoc = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.tConsignment = New System.Windows.Forms.TabPage()
        Me.chkCustomExDate = New System.Windows.Forms.CheckBox()
        Me.chkMfgExDate = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dtpCustomExDate = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtpMfgExDate = New System.Windows.Forms.DateTimePicker()
        Me.cboSchConsign = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.tVendor = New System.Windows.Forms.TabPage()
        Me.btnSearchVendor = New System.Windows.Forms.Button()
        Me.txtGLAcc = New System.Windows.Forms.TextBox()
        Me.txtVendorName = New System.Windows.Forms.TextBox()
        Me.lblVendorCode = New System.Windows.Forms.Label()
        Me.lblVendorName = New System.Windows.Forms.Label()
        Me.tOptions = New System.Windows.Forms.TabPage()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkShowAllItems = New System.Windows.Forms.CheckBox()
        Me.chkSlowMove = New System.Windows.Forms.CheckBox()
        Me.nupSlowMoveDay = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox16 = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckBox19 = New System.Windows.Forms.CheckBox()
        Me.chkOptionDetail = New System.Windows.Forms.CheckBox()
        Me.chkStockValue = New System.Windows.Forms.CheckBox()
        Me.chkOptionOnly = New System.Windows.Forms.CheckBox()
        Me.tPublisher = New System.Windows.Forms.TabPage()
        Me.txtSearchBookYear = New System.Windows.Forms.TextBox()
        Me.txtSearckBookDesc = New System.Windows.Forms.TextBox()
        Me.txtSearchBookCoAuthor = New System.Windows.Forms.TextBox()
        Me.txtSearchBookAuthor = New System.Windows.Forms.TextBox()
        Me.txtSearchBookExcerpt = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.cboSearchBookLang = New System.Windows.Forms.ComboBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.cboSearchBookPublisher = New System.Windows.Forms.ComboBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.AffiliateSettingsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AffiliateModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AffiliateToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemPrinterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemSalesStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemSalesReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectedItemSalesReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemSellingPriceHistoryReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiveReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiveAdjustToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiveItemReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemReorderLevelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemBatchExpirationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CostOfGoodsSoldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PurchaseItemHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectedItemTransactionHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TransactionOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WithBalanceAndReceiptRemarkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelectItemSalesTransactionHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemTransactionHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpeningAndClosingStockBalanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemSerialStatusReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProfitAndCostOfOnHandItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OnHandSummaryReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortByReorderLevelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortByToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortByMaximumLevelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortByApproachingmaximumLevelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tSync = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SyncToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportDesignerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesignToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenedByWithItemSalesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BarcodeSetToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.IngredientsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CategoryToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.TypesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UnitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TaxToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemPropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemPriceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiveToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuickReceiveToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewItemToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ItemOptionToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportItemsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportCSVToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.StockCountToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StockIssueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StockRequestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BarcodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintBarcodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BarcodeSetToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MFGCodeGeneratorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AffiliateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PublisherToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tPopulateItem = New System.Windows.Forms.Timer(Me.components)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.tabInv.SuspendLayout()
        Me.tSearch.SuspendLayout()
        Me.grpFilter.SuspendLayout()
        Me.GroupBox27.SuspendLayout()
        Me.tConsignment.SuspendLayout()
        Me.tVendor.SuspendLayout()
        Me.tOptions.SuspendLayout()
        CType(Me.nupSlowMoveDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tPublisher.SuspendLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer4
        '
        resources.ApplyResources(Me.SplitContainer4, "SplitContainer4")
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnReset)
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnSearch)
        Me.SplitContainer4.Panel1.Controls.Add(Me.tabInv)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.GridControl1)
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'tabInv
        '
        Me.tabInv.Controls.Add(Me.tSearch)
        Me.tabInv.Controls.Add(Me.tConsignment)
        Me.tabInv.Controls.Add(Me.tVendor)
        Me.tabInv.Controls.Add(Me.tOptions)
        Me.tabInv.Controls.Add(Me.tPublisher)
        resources.ApplyResources(Me.tabInv, "tabInv")
        Me.tabInv.Name = "tabInv"
        Me.tabInv.SelectedIndex = 0
        '
        'tSearch
        '
        Me.tSearch.Controls.Add(Me.lblPopulatingItems)
        Me.tSearch.Controls.Add(Me.grpFilter)
        Me.tSearch.Controls.Add(Me.Label1)
        Me.tSearch.Controls.Add(Me.GroupBox27)
        Me.tSearch.Controls.Add(Me.btnPrint)
        Me.tSearch.Controls.Add(Me.chkShowSetOnly)
        Me.tSearch.Controls.Add(Me.cboRecurr)
        Me.tSearch.Controls.Add(Me.Label5)
        Me.tSearch.Controls.Add(Me.lblPopulatingOnHand)
        Me.tSearch.Controls.Add(Me.chkAllPrice)
        Me.tSearch.Controls.Add(Me.lstList)
        Me.tSearch.Controls.Add(Me.Label19)
        Me.tSearch.Controls.Add(Me.cboPropertySearch)
        Me.tSearch.Controls.Add(Me.Label45)
        Me.tSearch.Controls.Add(Me.cboInvLoc)
        Me.tSearch.Controls.Add(Me.Label30)
        resources.ApplyResources(Me.tSearch, "tSearch")
        Me.tSearch.Name = "tSearch"
        Me.tSearch.UseVisualStyleBackColor = True
        '
        'lblPopulatingItems
        '
        resources.ApplyResources(Me.lblPopulatingItems, "lblPopulatingItems")
        Me.lblPopulatingItems.BackColor = System.Drawing.Color.Black
        Me.lblPopulatingItems.ForeColor = System.Drawing.Color.White
        Me.lblPopulatingItems.Name = "lblPopulatingItems"
        '
        'grpFilter
        '
        Me.grpFilter.Controls.Add(Me.btnFilterMaxLvl)
        Me.grpFilter.Controls.Add(Me.btnFilterReorderLvl)
        Me.grpFilter.Controls.Add(Me.btnFilterOnhand)
        resources.ApplyResources(Me.grpFilter, "grpFilter")
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.TabStop = False
        '
        'btnFilterMaxLvl
        '
        resources.ApplyResources(Me.btnFilterMaxLvl, "btnFilterMaxLvl")
        Me.btnFilterMaxLvl.Name = "btnFilterMaxLvl"
        Me.btnFilterMaxLvl.UseVisualStyleBackColor = True
        '
        'btnFilterReorderLvl
        '
        resources.ApplyResources(Me.btnFilterReorderLvl, "btnFilterReorderLvl")
        Me.btnFilterReorderLvl.Name = "btnFilterReorderLvl"
        Me.btnFilterReorderLvl.UseVisualStyleBackColor = True
        '
        'btnFilterOnhand
        '
        resources.ApplyResources(Me.btnFilterOnhand, "btnFilterOnhand")
        Me.btnFilterOnhand.Name = "btnFilterOnhand"
        Me.btnFilterOnhand.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'GroupBox27
        '
        Me.GroupBox27.Controls.Add(Me.chkLoadInvAuto)
        resources.ApplyResources(Me.GroupBox27, "GroupBox27")
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.TabStop = False
        '
        'chkLoadInvAuto
        '
        resources.ApplyResources(Me.chkLoadInvAuto, "chkLoadInvAuto")
        Me.chkLoadInvAuto.Name = "chkLoadInvAuto"
        Me.chkLoadInvAuto.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'chkShowSetOnly
        '
        resources.ApplyResources(Me.chkShowSetOnly, "chkShowSetOnly")
        Me.chkShowSetOnly.Name = "chkShowSetOnly"
        Me.chkShowSetOnly.UseVisualStyleBackColor = True
        '
        'cboRecurr
        '
        Me.cboRecurr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboRecurr, "cboRecurr")
        Me.cboRecurr.FormattingEnabled = True
        Me.cboRecurr.Name = "cboRecurr"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'lblPopulatingOnHand
        '
        resources.ApplyResources(Me.lblPopulatingOnHand, "lblPopulatingOnHand")
        Me.lblPopulatingOnHand.BackColor = System.Drawing.Color.Black
        Me.lblPopulatingOnHand.ForeColor = System.Drawing.Color.White
        Me.lblPopulatingOnHand.Name = "lblPopulatingOnHand"
        '
        'chkAllPrice
        '
        resources.ApplyResources(Me.chkAllPrice, "chkAllPrice")
        Me.chkAllPrice.Name = "chkAllPrice"
        Me.chkAllPrice.UseVisualStyleBackColor = True
        '
        'lstList
        '
        resources.ApplyResources(Me.lstList, "lstList")
        Me.lstList.FormattingEnabled = True
        Me.lstList.Name = "lstList"
        Me.lstList.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'cboPropertySearch
        '
        Me.cboPropertySearch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboPropertySearch, "cboPropertySearch")
        Me.cboPropertySearch.FormattingEnabled = True
        Me.cboPropertySearch.Name = "cboPropertySearch"
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        '
        'cboInvLoc
        '
        Me.cboInvLoc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboInvLoc, "cboInvLoc")
        Me.cboInvLoc.FormattingEnabled = True
        Me.cboInvLoc.Name = "cboInvLoc"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'tConsignment
        '
        Me.tConsignment.Controls.Add(Me.chkCustomExDate)
        Me.tConsignment.Controls.Add(Me.chkMfgExDate)
        Me.tConsignment.Controls.Add(Me.Label9)
        Me.tConsignment.Controls.Add(Me.dtpCustomExDate)
        Me.tConsignment.Controls.Add(Me.Label6)
        Me.tConsignment.Controls.Add(Me.dtpMfgExDate)
        Me.tConsignment.Controls.Add(Me.cboSchConsign)
        Me.tConsignment.Controls.Add(Me.Label41)
        resources.ApplyResources(Me.tConsignment, "tConsignment")
        Me.tConsignment.Name = "tConsignment"
        Me.tConsignment.UseVisualStyleBackColor = True
        '
        'chkCustomExDate
        '
        resources.ApplyResources(Me.chkCustomExDate, "chkCustomExDate")
        Me.chkCustomExDate.Name = "chkCustomExDate"
        Me.chkCustomExDate.UseVisualStyleBackColor = True
        '
        'chkMfgExDate
        '
        resources.ApplyResources(Me.chkMfgExDate, "chkMfgExDate")
        Me.chkMfgExDate.Name = "chkMfgExDate"
        Me.chkMfgExDate.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'dtpCustomExDate
        '
        resources.ApplyResources(Me.dtpCustomExDate, "dtpCustomExDate")
        Me.dtpCustomExDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpCustomExDate.Name = "dtpCustomExDate"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'dtpMfgExDate
        '
        resources.ApplyResources(Me.dtpMfgExDate, "dtpMfgExDate")
        Me.dtpMfgExDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpMfgExDate.Name = "dtpMfgExDate"
        '
        'cboSchConsign
        '
        Me.cboSchConsign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSchConsign.DropDownWidth = 250
        resources.ApplyResources(Me.cboSchConsign, "cboSchConsign")
        Me.cboSchConsign.FormattingEnabled = True
        Me.cboSchConsign.Items.AddRange(New Object() {resources.GetString("cboSchConsign.Items"), resources.GetString("cboSchConsign.Items1"), resources.GetString("cboSchConsign.Items2")})
        Me.cboSchConsign.Name = "cboSchConsign"
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'tVendor
        '
        Me.tVendor.Controls.Add(Me.btnSearchVendor)
        Me.tVendor.Controls.Add(Me.txtGLAcc)
        Me.tVendor.Controls.Add(Me.txtVendorName)
        Me.tVendor.Controls.Add(Me.lblVendorCode)
        Me.tVendor.Controls.Add(Me.lblVendorName)
        resources.ApplyResources(Me.tVendor, "tVendor")
        Me.tVendor.Name = "tVendor"
        Me.tVendor.UseVisualStyleBackColor = True
        '
        'btnSearchVendor
        '
        resources.ApplyResources(Me.btnSearchVendor, "btnSearchVendor")
        Me.btnSearchVendor.Name = "btnSearchVendor"
        Me.btnSearchVendor.UseVisualStyleBackColor = True
        '
        'txtGLAcc
        '
        resources.ApplyResources(Me.txtGLAcc, "txtGLAcc")
        Me.txtGLAcc.Name = "txtGLAcc"
        '
        'txtVendorName
        '
        resources.ApplyResources(Me.txtVendorName, "txtVendorName")
        Me.txtVendorName.Name = "txtVendorName"
        '
        'lblVendorCode
        '
        resources.ApplyResources(Me.lblVendorCode, "lblVendorCode")
        Me.lblVendorCode.Name = "lblVendorCode"
        '
        'lblVendorName
        '
        resources.ApplyResources(Me.lblVendorName, "lblVendorName")
        Me.lblVendorName.Name = "lblVendorName"
        '
        'tOptions
        '
        Me.tOptions.Controls.Add(Me.cboStatus)
        Me.tOptions.Controls.Add(Me.Label4)
        Me.tOptions.Controls.Add(Me.chkShowAllItems)
        Me.tOptions.Controls.Add(Me.chkSlowMove)
        Me.tOptions.Controls.Add(Me.nupSlowMoveDay)
        Me.tOptions.Controls.Add(Me.CheckBox16)
        Me.tOptions.Controls.Add(Me.Label2)
        Me.tOptions.Controls.Add(Me.CheckBox19)
        Me.tOptions.Controls.Add(Me.chkOptionDetail)
        Me.tOptions.Controls.Add(Me.chkStockValue)
        Me.tOptions.Controls.Add(Me.chkOptionOnly)
        resources.ApplyResources(Me.tOptions, "tOptions")
        Me.tOptions.Name = "tOptions"
        Me.tOptions.UseVisualStyleBackColor = True
        '
        'cboStatus
        '
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboStatus, "cboStatus")
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Items.AddRange(New Object() {resources.GetString("cboStatus.Items"), resources.GetString("cboStatus.Items1")})
        Me.cboStatus.Name = "cboStatus"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'chkShowAllItems
        '
        resources.ApplyResources(Me.chkShowAllItems, "chkShowAllItems")
        Me.chkShowAllItems.Name = "chkShowAllItems"
        Me.chkShowAllItems.UseVisualStyleBackColor = True
        '
        'chkSlowMove
        '
        resources.ApplyResources(Me.chkSlowMove, "chkSlowMove")
        Me.chkSlowMove.Name = "chkSlowMove"
        Me.chkSlowMove.UseVisualStyleBackColor = True
        '
        'nupSlowMoveDay
        '
        resources.ApplyResources(Me.nupSlowMoveDay, "nupSlowMoveDay")
        Me.nupSlowMoveDay.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nupSlowMoveDay.Name = "nupSlowMoveDay"
        Me.nupSlowMoveDay.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'CheckBox16
        '
        resources.ApplyResources(Me.CheckBox16, "CheckBox16")
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'CheckBox19
        '
        resources.ApplyResources(Me.CheckBox19, "CheckBox19")
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.UseVisualStyleBackColor = True
        '
        'chkOptionDetail
        '
        resources.ApplyResources(Me.chkOptionDetail, "chkOptionDetail")
        Me.chkOptionDetail.Name = "chkOptionDetail"
        Me.chkOptionDetail.UseVisualStyleBackColor = True
        '
        'chkStockValue
        '
        resources.ApplyResources(Me.chkStockValue, "chkStockValue")
        Me.chkStockValue.Name = "chkStockValue"
        Me.chkStockValue.UseVisualStyleBackColor = True
        '
        'chkOptionOnly
        '
        resources.ApplyResources(Me.chkOptionOnly, "chkOptionOnly")
        Me.chkOptionOnly.Name = "chkOptionOnly"
        Me.chkOptionOnly.UseVisualStyleBackColor = True
        '
        'tPublisher
        '
        Me.tPublisher.Controls.Add(Me.txtSearchBookYear)
        Me.tPublisher.Controls.Add(Me.txtSearckBookDesc)
        Me.tPublisher.Controls.Add(Me.txtSearchBookCoAuthor)
        Me.tPublisher.Controls.Add(Me.txtSearchBookAuthor)
        Me.tPublisher.Controls.Add(Me.txtSearchBookExcerpt)
        Me.tPublisher.Controls.Add(Me.Label52)
        Me.tPublisher.Controls.Add(Me.Label51)
        Me.tPublisher.Controls.Add(Me.cboSearchBookLang)
        Me.tPublisher.Controls.Add(Me.Label50)
        Me.tPublisher.Controls.Add(Me.Label49)
        Me.tPublisher.Controls.Add(Me.cboSearchBookPublisher)
        Me.tPublisher.Controls.Add(Me.Label48)
        Me.tPublisher.Controls.Add(Me.Label47)
        Me.tPublisher.Controls.Add(Me.Label44)
        resources.ApplyResources(Me.tPublisher, "tPublisher")
        Me.tPublisher.Name = "tPublisher"
        Me.tPublisher.UseVisualStyleBackColor = True
        '
        'txtSearchBookYear
        '
        resources.ApplyResources(Me.txtSearchBookYear, "txtSearchBookYear")
        Me.txtSearchBookYear.Name = "txtSearchBookYear"
        '
        'txtSearckBookDesc
        '
        resources.ApplyResources(Me.txtSearckBookDesc, "txtSearckBookDesc")
        Me.txtSearckBookDesc.Name = "txtSearckBookDesc"
        '
        'txtSearchBookCoAuthor
        '
        resources.ApplyResources(Me.txtSearchBookCoAuthor, "txtSearchBookCoAuthor")
        Me.txtSearchBookCoAuthor.Name = "txtSearchBookCoAuthor"
        '
        'txtSearchBookAuthor
        '
        resources.ApplyResources(Me.txtSearchBookAuthor, "txtSearchBookAuthor")
        Me.txtSearchBookAuthor.Name = "txtSearchBookAuthor"
        '
        'txtSearchBookExcerpt
        '
        resources.ApplyResources(Me.txtSearchBookExcerpt, "txtSearchBookExcerpt")
        Me.txtSearchBookExcerpt.Name = "txtSearchBookExcerpt"
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Name = "Label51"
        '
        'cboSearchBookLang
        '
        Me.cboSearchBookLang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboSearchBookLang, "cboSearchBookLang")
        Me.cboSearchBookLang.FormattingEnabled = True
        Me.cboSearchBookLang.Name = "cboSearchBookLang"
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Name = "Label49"
        '
        'cboSearchBookPublisher
        '
        Me.cboSearchBookPublisher.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboSearchBookPublisher, "cboSearchBookPublisher")
        Me.cboSearchBookPublisher.FormattingEnabled = True
        Me.cboSearchBookPublisher.Name = "cboSearchBookPublisher"
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Name = "Label47"
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Name = "Label44"
        '
        'GridControl1
        '
        resources.ApplyResources(Me.GridControl1, "GridControl1")
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Appearance.EvenRow.BackColor = CType(resources.GetObject("GridView1.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.GridView1.Appearance.EvenRow.Options.UseBackColor = True
        Me.GridView1.Appearance.Row.Font = CType(resources.GetObject("GridView1.Appearance.Row.Font"), System.Drawing.Font)
        Me.GridView1.Appearance.Row.Options.UseFont = True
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
        'AffiliateSettingsToolStripMenuItem1
        '
        Me.AffiliateSettingsToolStripMenuItem1.Name = "AffiliateSettingsToolStripMenuItem1"
        resources.ApplyResources(Me.AffiliateSettingsToolStripMenuItem1, "AffiliateSettingsToolStripMenuItem1")
        '
        'AffiliateModelToolStripMenuItem
        '
        Me.AffiliateModelToolStripMenuItem.Name = "AffiliateModelToolStripMenuItem"
        resources.ApplyResources(Me.AffiliateModelToolStripMenuItem, "AffiliateModelToolStripMenuItem")
        '
        'AffiliateToolToolStripMenuItem
        '
        Me.AffiliateToolToolStripMenuItem.Name = "AffiliateToolToolStripMenuItem"
        resources.ApplyResources(Me.AffiliateToolToolStripMenuItem, "AffiliateToolToolStripMenuItem")
        '
        'ItemListToolStripMenuItem
        '
        resources.ApplyResources(Me.ItemListToolStripMenuItem, "ItemListToolStripMenuItem")
        Me.ItemListToolStripMenuItem.Name = "ItemListToolStripMenuItem"
        '
        'ItemPrinterToolStripMenuItem
        '
        resources.ApplyResources(Me.ItemPrinterToolStripMenuItem, "ItemPrinterToolStripMenuItem")
        Me.ItemPrinterToolStripMenuItem.Name = "ItemPrinterToolStripMenuItem"
        '
        'ItemSalesStripMenuItem
        '
        Me.ItemSalesStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ItemSalesReportToolStripMenuItem, Me.SelectedItemSalesReportToolStripMenuItem})
        Me.ItemSalesStripMenuItem.Name = "ItemSalesStripMenuItem"
        resources.ApplyResources(Me.ItemSalesStripMenuItem, "ItemSalesStripMenuItem")
        '
        'ItemSalesReportToolStripMenuItem
        '
        Me.ItemSalesReportToolStripMenuItem.Name = "ItemSalesReportToolStripMenuItem"
        resources.ApplyResources(Me.ItemSalesReportToolStripMenuItem, "ItemSalesReportToolStripMenuItem")
        '
        'SelectedItemSalesReportToolStripMenuItem
        '
        Me.SelectedItemSalesReportToolStripMenuItem.Name = "SelectedItemSalesReportToolStripMenuItem"
        resources.ApplyResources(Me.SelectedItemSalesReportToolStripMenuItem, "SelectedItemSalesReportToolStripMenuItem")
        '
        'ItemSellingPriceHistoryReportToolStripMenuItem
        '
        Me.ItemSellingPriceHistoryReportToolStripMenuItem.Name = "ItemSellingPriceHistoryReportToolStripMenuItem"
        resources.ApplyResources(Me.ItemSellingPriceHistoryReportToolStripMenuItem, "ItemSellingPriceHistoryReportToolStripMenuItem")
        '
        'ReceiveReportToolStripMenuItem
        '
        resources.ApplyResources(Me.ReceiveReportToolStripMenuItem, "ReceiveReportToolStripMenuItem")
        Me.ReceiveReportToolStripMenuItem.Name = "ReceiveReportToolStripMenuItem"
        '
        'ReceiveAdjustToolStripMenuItem
        '
        resources.ApplyResources(Me.ReceiveAdjustToolStripMenuItem, "ReceiveAdjustToolStripMenuItem")
        Me.ReceiveAdjustToolStripMenuItem.Name = "ReceiveAdjustToolStripMenuItem"
        '
        'ReceiveItemReportToolStripMenuItem
        '
        Me.ReceiveItemReportToolStripMenuItem.Name = "ReceiveItemReportToolStripMenuItem"
        resources.ApplyResources(Me.ReceiveItemReportToolStripMenuItem, "ReceiveItemReportToolStripMenuItem")
        '
        'ItemReorderLevelToolStripMenuItem
        '
        Me.ItemReorderLevelToolStripMenuItem.Name = "ItemReorderLevelToolStripMenuItem"
        resources.ApplyResources(Me.ItemReorderLevelToolStripMenuItem, "ItemReorderLevelToolStripMenuItem")
        '
        'ItemBatchExpirationToolStripMenuItem
        '
        Me.ItemBatchExpirationToolStripMenuItem.Name = "ItemBatchExpirationToolStripMenuItem"
        resources.ApplyResources(Me.ItemBatchExpirationToolStripMenuItem, "ItemBatchExpirationToolStripMenuItem")
        '
        'CostOfGoodsSoldToolStripMenuItem
        '
        Me.CostOfGoodsSoldToolStripMenuItem.Name = "CostOfGoodsSoldToolStripMenuItem"
        resources.ApplyResources(Me.CostOfGoodsSoldToolStripMenuItem, "CostOfGoodsSoldToolStripMenuItem")
        '
        'PurchaseItemHistoryToolStripMenuItem
        '
        Me.PurchaseItemHistoryToolStripMenuItem.Name = "PurchaseItemHistoryToolStripMenuItem"
        resources.ApplyResources(Me.PurchaseItemHistoryToolStripMenuItem, "PurchaseItemHistoryToolStripMenuItem")
        '
        'SelectedItemTransactionHistoryToolStripMenuItem
        '
        Me.SelectedItemTransactionHistoryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TransactionOnlyToolStripMenuItem, Me.WithBalanceAndReceiptRemarkToolStripMenuItem})
        Me.SelectedItemTransactionHistoryToolStripMenuItem.Name = "SelectedItemTransactionHistoryToolStripMenuItem"
        resources.ApplyResources(Me.SelectedItemTransactionHistoryToolStripMenuItem, "SelectedItemTransactionHistoryToolStripMenuItem")
        '
        'TransactionOnlyToolStripMenuItem
        '
        Me.TransactionOnlyToolStripMenuItem.Name = "TransactionOnlyToolStripMenuItem"
        resources.ApplyResources(Me.TransactionOnlyToolStripMenuItem, "TransactionOnlyToolStripMenuItem")
        '
        'WithBalanceAndReceiptRemarkToolStripMenuItem
        '
        Me.WithBalanceAndReceiptRemarkToolStripMenuItem.Name = "WithBalanceAndReceiptRemarkToolStripMenuItem"
        resources.ApplyResources(Me.WithBalanceAndReceiptRemarkToolStripMenuItem, "WithBalanceAndReceiptRemarkToolStripMenuItem")
        '
        'SelectItemSalesTransactionHistoryToolStripMenuItem
        '
        Me.SelectItemSalesTransactionHistoryToolStripMenuItem.Name = "SelectItemSalesTransactionHistoryToolStripMenuItem"
        resources.ApplyResources(Me.SelectItemSalesTransactionHistoryToolStripMenuItem, "SelectItemSalesTransactionHistoryToolStripMenuItem")
        '
        'ItemTransactionHistoryToolStripMenuItem
        '
        Me.ItemTransactionHistoryToolStripMenuItem.Name = "ItemTransactionHistoryToolStripMenuItem"
        resources.ApplyResources(Me.ItemTransactionHistoryToolStripMenuItem, "ItemTransactionHistoryToolStripMenuItem")
        '
        'OpeningAndClosingStockBalanceToolStripMenuItem
        '
        Me.OpeningAndClosingStockBalanceToolStripMenuItem.Name = "OpeningAndClosingStockBalanceToolStripMenuItem"
        resources.ApplyResources(Me.OpeningAndClosingStockBalanceToolStripMenuItem, "OpeningAndClosingStockBalanceToolStripMenuItem")
        '
        'ItemSerialStatusReportToolStripMenuItem
        '
        Me.ItemSerialStatusReportToolStripMenuItem.Name = "ItemSerialStatusReportToolStripMenuItem"
        resources.ApplyResources(Me.ItemSerialStatusReportToolStripMenuItem, "ItemSerialStatusReportToolStripMenuItem")
        '
        'ProfitAndCostOfOnHandItemsToolStripMenuItem
        '
        Me.ProfitAndCostOfOnHandItemsToolStripMenuItem.Name = "ProfitAndCostOfOnHandItemsToolStripMenuItem"
        resources.ApplyResources(Me.ProfitAndCostOfOnHandItemsToolStripMenuItem, "ProfitAndCostOfOnHandItemsToolStripMenuItem")
        '
        'OnHandSummaryReportToolStripMenuItem
        '
        Me.OnHandSummaryReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SortByReorderLevelToolStripMenuItem, Me.SortByToolStripMenuItem, Me.SortByMaximumLevelToolStripMenuItem, Me.SortByApproachingmaximumLevelToolStripMenuItem})
        Me.OnHandSummaryReportToolStripMenuItem.Name = "OnHandSummaryReportToolStripMenuItem"
        resources.ApplyResources(Me.OnHandSummaryReportToolStripMenuItem, "OnHandSummaryReportToolStripMenuItem")
        '
        'SortByReorderLevelToolStripMenuItem
        '
        Me.SortByReorderLevelToolStripMenuItem.Name = "SortByReorderLevelToolStripMenuItem"
        resources.ApplyResources(Me.SortByReorderLevelToolStripMenuItem, "SortByReorderLevelToolStripMenuItem")
        '
        'SortByToolStripMenuItem
        '
        Me.SortByToolStripMenuItem.Name = "SortByToolStripMenuItem"
        resources.ApplyResources(Me.SortByToolStripMenuItem, "SortByToolStripMenuItem")
        '
        'SortByMaximumLevelToolStripMenuItem
        '
        Me.SortByMaximumLevelToolStripMenuItem.Name = "SortByMaximumLevelToolStripMenuItem"
        resources.ApplyResources(Me.SortByMaximumLevelToolStripMenuItem, "SortByMaximumLevelToolStripMenuItem")
        '
        'SortByApproachingmaximumLevelToolStripMenuItem
        '
        Me.SortByApproachingmaximumLevelToolStripMenuItem.Name = "SortByApproachingmaximumLevelToolStripMenuItem"
        resources.ApplyResources(Me.SortByApproachingmaximumLevelToolStripMenuItem, "SortByApproachingmaximumLevelToolStripMenuItem")
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem1, Me.ReportsToolStripMenuItem1, Me.VendorToolStripMenuItem1, Me.ItemSetupToolStripMenuItem, Me.ReceiveToolStripMenuItem2, Me.QuickReceiveToolStripMenuItem2, Me.ItemToolStripMenuItem, Me.BarcodeToolStripMenuItem, Me.SetToolStripMenuItem1, Me.AffiliateToolStripMenuItem, Me.PublisherToolStripMenuItem1})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'SettingToolStripMenuItem1
        '
        Me.SettingToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem2, Me.SyncToolStripMenuItem, Me.CloseToolStripMenuItem})
        Me.SettingToolStripMenuItem1.Name = "SettingToolStripMenuItem1"
        resources.ApplyResources(Me.SettingToolStripMenuItem1, "SettingToolStripMenuItem1")
        '
        'SettingToolStripMenuItem2
        '
        Me.SettingToolStripMenuItem2.Name = "SettingToolStripMenuItem2"
        resources.ApplyResources(Me.SettingToolStripMenuItem2, "SettingToolStripMenuItem2")
        '
        'SyncToolStripMenuItem
        '
        Me.SyncToolStripMenuItem.Name = "SyncToolStripMenuItem"
        resources.ApplyResources(Me.SyncToolStripMenuItem, "SyncToolStripMenuItem")
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        resources.ApplyResources(Me.CloseToolStripMenuItem, "CloseToolStripMenuItem")
        '
        'ReportsToolStripMenuItem1
        '
        Me.ReportsToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReportDesignerToolStripMenuItem, Me.ItemListToolStripMenuItem, Me.ItemPrinterToolStripMenuItem, Me.ItemSalesStripMenuItem, Me.ItemSellingPriceHistoryReportToolStripMenuItem, Me.ReceiveReportToolStripMenuItem, Me.ReceiveAdjustToolStripMenuItem, Me.ReceiveItemReportToolStripMenuItem, Me.ItemReorderLevelToolStripMenuItem, Me.ItemBatchExpirationToolStripMenuItem, Me.CostOfGoodsSoldToolStripMenuItem, Me.PurchaseItemHistoryToolStripMenuItem, Me.SelectedItemTransactionHistoryToolStripMenuItem, Me.SelectItemSalesTransactionHistoryToolStripMenuItem, Me.ItemTransactionHistoryToolStripMenuItem, Me.OpeningAndClosingStockBalanceToolStripMenuItem, Me.ItemSerialStatusReportToolStripMenuItem, Me.ProfitAndCostOfOnHandItemsToolStripMenuItem, Me.OnHandSummaryReportToolStripMenuItem, Me.OpenedByWithItemSalesToolStripMenuItem})
        Me.ReportsToolStripMenuItem1.Name = "ReportsToolStripMenuItem1"
        resources.ApplyResources(Me.ReportsToolStripMenuItem1, "ReportsToolStripMenuItem1")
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
        'OpenedByWithItemSalesToolStripMenuItem
        '
        Me.OpenedByWithItemSalesToolStripMenuItem.Name = "OpenedByWithItemSalesToolStripMenuItem"
        resources.ApplyResources(Me.OpenedByWithItemSalesToolStripMenuItem, "OpenedByWithItemSalesToolStripMenuItem")
        '
        'VendorToolStripMenuItem1
        '
        Me.VendorToolStripMenuItem1.Name = "VendorToolStripMenuItem1"
        resources.ApplyResources(Me.VendorToolStripMenuItem1, "VendorToolStripMenuItem1")
        '
        'ItemSetupToolStripMenuItem
        '
        Me.ItemSetupToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BarcodeSetToolStripMenuItem1, Me.IngredientsToolStripMenuItem, Me.CategoryToolStripMenuItem1, Me.TypesToolStripMenuItem, Me.UnitToolStripMenuItem, Me.TaxToolStripMenuItem, Me.ItemPropertiesToolStripMenuItem, Me.ItemPriceToolStripMenuItem})
        Me.ItemSetupToolStripMenuItem.Name = "ItemSetupToolStripMenuItem"
        resources.ApplyResources(Me.ItemSetupToolStripMenuItem, "ItemSetupToolStripMenuItem")
        '
        'BarcodeSetToolStripMenuItem1
        '
        Me.BarcodeSetToolStripMenuItem1.Name = "BarcodeSetToolStripMenuItem1"
        resources.ApplyResources(Me.BarcodeSetToolStripMenuItem1, "BarcodeSetToolStripMenuItem1")
        '
        'IngredientsToolStripMenuItem
        '
        Me.IngredientsToolStripMenuItem.Name = "IngredientsToolStripMenuItem"
        resources.ApplyResources(Me.IngredientsToolStripMenuItem, "IngredientsToolStripMenuItem")
        '
        'CategoryToolStripMenuItem1
        '
        Me.CategoryToolStripMenuItem1.Name = "CategoryToolStripMenuItem1"
        resources.ApplyResources(Me.CategoryToolStripMenuItem1, "CategoryToolStripMenuItem1")
        '
        'TypesToolStripMenuItem
        '
        Me.TypesToolStripMenuItem.Name = "TypesToolStripMenuItem"
        resources.ApplyResources(Me.TypesToolStripMenuItem, "TypesToolStripMenuItem")
        '
        'UnitToolStripMenuItem
        '
        Me.UnitToolStripMenuItem.Name = "UnitToolStripMenuItem"
        resources.ApplyResources(Me.UnitToolStripMenuItem, "UnitToolStripMenuItem")
        '
        'TaxToolStripMenuItem
        '
        Me.TaxToolStripMenuItem.Name = "TaxToolStripMenuItem"
        resources.ApplyResources(Me.TaxToolStripMenuItem, "TaxToolStripMenuItem")
        '
        'ItemPropertiesToolStripMenuItem
        '
        Me.ItemPropertiesToolStripMenuItem.Name = "ItemPropertiesToolStripMenuItem"
        resources.ApplyResources(Me.ItemPropertiesToolStripMenuItem, "ItemPropertiesToolStripMenuItem")
        '
        'ItemPriceToolStripMenuItem
        '
        Me.ItemPriceToolStripMenuItem.Name = "ItemPriceToolStripMenuItem"
        resources.ApplyResources(Me.ItemPriceToolStripMenuItem, "ItemPriceToolStripMenuItem")
        '
        'ReceiveToolStripMenuItem2
        '
        Me.ReceiveToolStripMenuItem2.Name = "ReceiveToolStripMenuItem2"
        resources.ApplyResources(Me.ReceiveToolStripMenuItem2, "ReceiveToolStripMenuItem2")
        '
        'QuickReceiveToolStripMenuItem2
        '
        Me.QuickReceiveToolStripMenuItem2.Name = "QuickReceiveToolStripMenuItem2"
        resources.ApplyResources(Me.QuickReceiveToolStripMenuItem2, "QuickReceiveToolStripMenuItem2")
        '
        'ItemToolStripMenuItem
        '
        Me.ItemToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewItemToolStripMenuItem, Me.ToolStripSeparator1, Me.ItemOptionToolStripMenuItem1, Me.ImportItemsToolStripMenuItem, Me.ExportCSVToolStripMenuItem, Me.ToolStripSeparator2, Me.StockCountToolStripMenuItem1, Me.StockIssueToolStripMenuItem, Me.StockRequestToolStripMenuItem})
        Me.ItemToolStripMenuItem.Name = "ItemToolStripMenuItem"
        resources.ApplyResources(Me.ItemToolStripMenuItem, "ItemToolStripMenuItem")
        '
        'NewItemToolStripMenuItem
        '
        Me.NewItemToolStripMenuItem.Name = "NewItemToolStripMenuItem"
        resources.ApplyResources(Me.NewItemToolStripMenuItem, "NewItemToolStripMenuItem")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ItemOptionToolStripMenuItem1
        '
        Me.ItemOptionToolStripMenuItem1.Name = "ItemOptionToolStripMenuItem1"
        resources.ApplyResources(Me.ItemOptionToolStripMenuItem1, "ItemOptionToolStripMenuItem1")
        '
        'ImportItemsToolStripMenuItem
        '
        Me.ImportItemsToolStripMenuItem.Name = "ImportItemsToolStripMenuItem"
        resources.ApplyResources(Me.ImportItemsToolStripMenuItem, "ImportItemsToolStripMenuItem")
        '
        'ExportCSVToolStripMenuItem
        '
        Me.ExportCSVToolStripMenuItem.Name = "ExportCSVToolStripMenuItem"
        resources.ApplyResources(Me.ExportCSVToolStripMenuItem, "ExportCSVToolStripMenuItem")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'StockCountToolStripMenuItem1
        '
        Me.StockCountToolStripMenuItem1.Name = "StockCountToolStripMenuItem1"
        resources.ApplyResources(Me.StockCountToolStripMenuItem1, "StockCountToolStripMenuItem1")
        '
        'StockIssueToolStripMenuItem
        '
        Me.StockIssueToolStripMenuItem.Name = "StockIssueToolStripMenuItem"
        resources.ApplyResources(Me.StockIssueToolStripMenuItem, "StockIssueToolStripMenuItem")
        '
        'StockRequestToolStripMenuItem
        '
        Me.StockRequestToolStripMenuItem.Name = "StockRequestToolStripMenuItem"
        resources.ApplyResources(Me.StockRequestToolStripMenuItem, "StockRequestToolStripMenuItem")
        '
        'BarcodeToolStripMenuItem
        '
        Me.BarcodeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintBarcodeToolStripMenuItem, Me.BarcodeSetToolStripMenuItem2, Me.MFGCodeGeneratorToolStripMenuItem})
        Me.BarcodeToolStripMenuItem.Name = "BarcodeToolStripMenuItem"
        resources.ApplyResources(Me.BarcodeToolStripMenuItem, "BarcodeToolStripMenuItem")
        '
        'PrintBarcodeToolStripMenuItem
        '
        Me.PrintBarcodeToolStripMenuItem.Name = "PrintBarcodeToolStripMenuItem"
        resources.ApplyResources(Me.PrintBarcodeToolStripMenuItem, "PrintBarcodeToolStripMenuItem")
        '
        'BarcodeSetToolStripMenuItem2
        '
        Me.BarcodeSetToolStripMenuItem2.Name = "BarcodeSetToolStripMenuItem2"
        resources.ApplyResources(Me.BarcodeSetToolStripMenuItem2, "BarcodeSetToolStripMenuItem2")
        '
        'MFGCodeGeneratorToolStripMenuItem
        '
        Me.MFGCodeGeneratorToolStripMenuItem.Name = "MFGCodeGeneratorToolStripMenuItem"
        resources.ApplyResources(Me.MFGCodeGeneratorToolStripMenuItem, "MFGCodeGeneratorToolStripMenuItem")
        '
        'SetToolStripMenuItem1
        '
        Me.SetToolStripMenuItem1.Name = "SetToolStripMenuItem1"
        resources.ApplyResources(Me.SetToolStripMenuItem1, "SetToolStripMenuItem1")
        '
        'AffiliateToolStripMenuItem
        '
        Me.AffiliateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AffiliateSettingsToolStripMenuItem1, Me.AffiliateModelToolStripMenuItem, Me.AffiliateToolToolStripMenuItem})
        Me.AffiliateToolStripMenuItem.Name = "AffiliateToolStripMenuItem"
        resources.ApplyResources(Me.AffiliateToolStripMenuItem, "AffiliateToolStripMenuItem")
        '
        'PublisherToolStripMenuItem1
        '
        Me.PublisherToolStripMenuItem1.Name = "PublisherToolStripMenuItem1"
        resources.ApplyResources(Me.PublisherToolStripMenuItem1, "PublisherToolStripMenuItem1")
        '
        'tPopulateItem
        '
        Me.tPopulateItem.Interval = 400
        '
        'frmInventory3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer4)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "frmInventory3x"
        Me.TopMost = True
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.tabInv.ResumeLayout(False)
        Me.tSearch.ResumeLayout(False)
        Me.tSearch.PerformLayout()
        Me.grpFilter.ResumeLayout(False)
        Me.GroupBox27.ResumeLayout(False)
        Me.GroupBox27.PerformLayout()
        Me.tConsignment.ResumeLayout(False)
        Me.tConsignment.PerformLayout()
        Me.tVendor.ResumeLayout(False)
        Me.tVendor.PerformLayout()
        Me.tOptions.ResumeLayout(False)
        Me.tOptions.PerformLayout()
        CType(Me.nupSlowMoveDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tPublisher.ResumeLayout(False)
        Me.tPublisher.PerformLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
