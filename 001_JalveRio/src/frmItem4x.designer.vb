Partial Class frmItem4x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItem4x))
        Me.tsItemMain = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSetting = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnNewItem = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnTransaction = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnBarcodeList = New System.Windows.Forms.ToolStripButton()
        Me.tsBatches = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnReceive = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnQuickReceive = New System.Windows.Forms.ToolStripButton()
        Me.tsPrintBarcode = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.gcItem = New DevExpress.XtraGrid.GridControl()
        Me.gvItem = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.tabItemInfo = New DevExpress.XtraTab.XtraTabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.lblQRModule = New System.Windows.Forms.Label()
        Me.lblMaxDiscount = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtProfit = New System.Windows.Forms.TextBox()
        Me.txtPrice_type_amount = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cboPriceType = New System.Windows.Forms.ComboBox()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.btnGenerate = New System.Windows.Forms.Button()
        Me.cboColour = New System.Windows.Forms.ComboBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.cboItemStatus = New System.Windows.Forms.ComboBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtMinPrice = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtInitialOnHand = New System.Windows.Forms.TextBox()
        Me.txtItemName = New System.Windows.Forms.TextBox()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.txtStandardPrice = New System.Windows.Forms.TextBox()
        Me.txtMfgCode = New System.Windows.Forms.TextBox()
        Me.txtItemPrice = New System.Windows.Forms.TextBox()
        Me.txtonHand = New System.Windows.Forms.TextBox()
        Me.txtPriceTitle = New System.Windows.Forms.TextBox()
        Me.txtcost = New System.Windows.Forms.TextBox()
        Me.cboProp = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbProp = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblOnHand = New System.Windows.Forms.Label()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.cboUnit = New System.Windows.Forms.ComboBox()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.lblCostType = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cbocosttype = New System.Windows.Forms.ComboBox()
        Me.btnEditItemName = New System.Windows.Forms.Button()
        Me.PropertyGridControl1 = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.tabItemInfoExtra = New DevExpress.XtraTab.XtraTabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.leCogGL = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView3 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnDeleteOption = New System.Windows.Forms.Button()
        Me.lePurchaseGL = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.cboBarcodeSet = New System.Windows.Forms.ComboBox()
        Me.cboAttachAffiliateModel = New System.Windows.Forms.ComboBox()
        Me.btnAddOption = New System.Windows.Forms.Button()
        Me.leSalesGL = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblBarcodeSet = New System.Windows.Forms.Label()
        Me.chkAutoAcc = New System.Windows.Forms.CheckBox()
        Me.leOption = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView6 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnNewAccountCode = New System.Windows.Forms.Button()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.gcopt = New DevExpress.XtraGrid.GridControl()
        Me.gvopt = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.PropertyGridControl2 = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.GroupBox25 = New System.Windows.Forms.GroupBox()
        Me.chkRejectPriceLessThanCost = New System.Windows.Forms.CheckBox()
        Me.chkAlertPriceLessThanCost = New System.Windows.Forms.CheckBox()
        Me.chkAutoPop = New System.Windows.Forms.CheckBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.tPrice = New DevExpress.XtraTab.XtraTabPage()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.btnMemInsert = New System.Windows.Forms.Button()
        Me.btnMemUpdate = New System.Windows.Forms.Button()
        Me.btnMemRemove = New System.Windows.Forms.Button()
        Me.btnOfferItem = New System.Windows.Forms.Button()
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Me.gcPrice = New DevExpress.XtraGrid.GridControl()
        Me.gvPrice = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.propPrice = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.GroupBox42 = New System.Windows.Forms.GroupBox()
        Me.rdoOnlyOneItem = New System.Windows.Forms.RadioButton()
        Me.rdoAllItemsFollow = New System.Windows.Forms.RadioButton()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.rdoGroupSingleItem = New System.Windows.Forms.RadioButton()
        Me.rdoGroupSameItem = New System.Windows.Forms.RadioButton()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.tTax = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.cboTourismTaxGL = New System.Windows.Forms.ComboBox()
        Me.txtTourismTaxValue = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.chkTourismTaxEnabled = New System.Windows.Forms.CheckBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.cboTourismTaxType = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.gleTaxGLInput = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView5 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.txtTaxValueInput = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.chkTaxEnabledInput = New System.Windows.Forms.CheckBox()
        Me.cboTaxCodeInput = New System.Windows.Forms.ComboBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.cboTaxTypeInput = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.gleTaxGL = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView4 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label125 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.txtTaxValue = New System.Windows.Forms.TextBox()
        Me.btnTaxHelp = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.chkTaxEnabled = New System.Windows.Forms.CheckBox()
        Me.cboTaxCode = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cboTaxType = New System.Windows.Forms.ComboBox()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.chkSrvcEnabled = New System.Windows.Forms.CheckBox()
        Me.chkSrvcOnline = New System.Windows.Forms.CheckBox()
        Me.txtChargeAmt = New System.Windows.Forms.TextBox()
        Me.cboChargeType = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Label132 = New System.Windows.Forms.Label()
        Me.txtTaxLabel = New System.Windows.Forms.TextBox()
        Me.Label131 = New System.Windows.Forms.Label()
        Me.chkTaxEnable = New System.Windows.Forms.CheckBox()
        Me.chkTaxOnline = New System.Windows.Forms.CheckBox()
        Me.txtTaxAmount = New System.Windows.Forms.TextBox()
        Me.cboTaxTypeSett = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.tSets = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.dgwItemSetsList = New System.Windows.Forms.DataGridView()
        Me.nuSetQty = New System.Windows.Forms.NumericUpDown()
        Me.btnInsertSet = New System.Windows.Forms.Button()
        Me.btnRemoveSet = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.cboAvailableSets = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.XtraTabPage6 = New DevExpress.XtraTab.XtraTabPage()
        Me.dtpToDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpFromDate = New System.Windows.Forms.DateTimePicker()
        Me.tsVendorItem = New System.Windows.Forms.ToolStrip()
        Me.tsAttachVendor = New System.Windows.Forms.ToolStripButton()
        Me.tsUpdateVendor = New System.Windows.Forms.ToolStripButton()
        Me.tsDeleteVendor = New System.Windows.Forms.ToolStripButton()
        Me.tsNewVendor = New System.Windows.Forms.ToolStripButton()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtPrice = New System.Windows.Forms.TextBox()
        Me.cboCurrency = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboVendor = New System.Windows.Forms.ComboBox()
        Me.dgwVendor = New System.Windows.Forms.DataGridView()
        Me.XtraTabPage7 = New DevExpress.XtraTab.XtraTabPage()
        Me.btnIngreSave = New System.Windows.Forms.Button()
        Me.btnSaveIngre = New System.Windows.Forms.Button()
        Me.btnIncludeIngre = New System.Windows.Forms.Button()
        Me.btnExcludeIngre = New System.Windows.Forms.Button()
        Me.gcIngreDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvIngreDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcIngre = New DevExpress.XtraGrid.GridControl()
        Me.gvIngre = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tProp = New DevExpress.XtraTab.XtraTabPage()
        Me.grpProp_book = New System.Windows.Forms.GroupBox()
        Me.book_txtExcerpt = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.book_txtDesc = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.book_cboLang = New System.Windows.Forms.ComboBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.book_nuYear = New System.Windows.Forms.NumericUpDown()
        Me.book_cboPublisher = New System.Windows.Forms.ComboBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.book_txtCoAuthor = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.book_txtAuthor = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.imgCat = New System.Windows.Forms.ImageList(Me.components)
        Me.tsItemMain.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gcItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl1.SuspendLayout()
        Me.tabItemInfo.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.PropertyGridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabItemInfoExtra.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.leCogGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lePurchaseGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leSalesGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leOption.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcopt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvopt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.PropertyGridControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox25.SuspendLayout()
        Me.tPrice.SuspendLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        CType(Me.gcPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.propPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox42.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.tTax.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.gleTaxGLInput.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.gleTaxGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.tSets.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        CType(Me.dgwItemSetsList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuSetQty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPage6.SuspendLayout()
        Me.tsVendorItem.SuspendLayout()
        CType(Me.dgwVendor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPage7.SuspendLayout()
        CType(Me.gcIngreDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvIngreDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcIngre, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvIngre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tProp.SuspendLayout()
        Me.grpProp_book.SuspendLayout()
        CType(Me.book_nuYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsItemMain
        '
        Me.tsItemMain.CanOverflow = False
        Me.tsItemMain.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.tsItemMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsItemMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSetting, Me.tsBtnNewItem, Me.tsBtnSave, Me.tsBtnTransaction, Me.tsBtnBarcodeList, Me.tsBatches, Me.tsBtnReceive, Me.tsBtnQuickReceive, Me.tsPrintBarcode})
        Me.tsItemMain.Location = New System.Drawing.Point(0, 0)
        Me.tsItemMain.Name = "tsItemMain"
        Me.tsItemMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsItemMain.Size = New System.Drawing.Size(1008, 39)
        Me.tsItemMain.TabIndex = 1
        Me.tsItemMain.Text = "tsMain"
        '
        'tsBtnSetting
        '
        Me.tsBtnSetting.Image = CType(resources.GetObject("tsBtnSetting.Image"), System.Drawing.Image)
        Me.tsBtnSetting.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnSetting.Name = "tsBtnSetting"
        Me.tsBtnSetting.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsBtnSetting.Size = New System.Drawing.Size(84, 36)
        Me.tsBtnSetting.Text = "Setting"
        '
        'tsBtnNewItem
        '
        Me.tsBtnNewItem.Image = CType(resources.GetObject("tsBtnNewItem.Image"), System.Drawing.Image)
        Me.tsBtnNewItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnNewItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnNewItem.Name = "tsBtnNewItem"
        Me.tsBtnNewItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsBtnNewItem.Size = New System.Drawing.Size(148, 36)
        Me.tsBtnNewItem.Text = "Save As New Item"
        '
        'tsBtnSave
        '
        Me.tsBtnSave.Image = CType(resources.GetObject("tsBtnSave.Image"), System.Drawing.Image)
        Me.tsBtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnSave.Name = "tsBtnSave"
        Me.tsBtnSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsBtnSave.Size = New System.Drawing.Size(71, 36)
        Me.tsBtnSave.Text = "Save"
        '
        'tsBtnTransaction
        '
        Me.tsBtnTransaction.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.tsBtnTransaction.Image = CType(resources.GetObject("tsBtnTransaction.Image"), System.Drawing.Image)
        Me.tsBtnTransaction.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnTransaction.Name = "tsBtnTransaction"
        Me.tsBtnTransaction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsBtnTransaction.Size = New System.Drawing.Size(122, 36)
        Me.tsBtnTransaction.Text = "Transactions"
        '
        'tsBtnBarcodeList
        '
        Me.tsBtnBarcodeList.Image = CType(resources.GetObject("tsBtnBarcodeList.Image"), System.Drawing.Image)
        Me.tsBtnBarcodeList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnBarcodeList.Name = "tsBtnBarcodeList"
        Me.tsBtnBarcodeList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsBtnBarcodeList.Size = New System.Drawing.Size(99, 36)
        Me.tsBtnBarcodeList.Text = "Serial List"
        '
        'tsBatches
        '
        Me.tsBatches.Image = CType(resources.GetObject("tsBatches.Image"), System.Drawing.Image)
        Me.tsBatches.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBatches.Name = "tsBatches"
        Me.tsBatches.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsBatches.Size = New System.Drawing.Size(88, 36)
        Me.tsBatches.Text = "Batches"
        '
        'tsBtnReceive
        '
        Me.tsBtnReceive.Image = CType(resources.GetObject("tsBtnReceive.Image"), System.Drawing.Image)
        Me.tsBtnReceive.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnReceive.Name = "tsBtnReceive"
        Me.tsBtnReceive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsBtnReceive.Size = New System.Drawing.Size(88, 36)
        Me.tsBtnReceive.Text = "Receive"
        '
        'tsBtnQuickReceive
        '
        Me.tsBtnQuickReceive.Image = CType(resources.GetObject("tsBtnQuickReceive.Image"), System.Drawing.Image)
        Me.tsBtnQuickReceive.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnQuickReceive.Name = "tsBtnQuickReceive"
        Me.tsBtnQuickReceive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsBtnQuickReceive.Size = New System.Drawing.Size(124, 36)
        Me.tsBtnQuickReceive.Text = "Quick Receive"
        '
        'tsPrintBarcode
        '
        Me.tsPrintBarcode.Image = CType(resources.GetObject("tsPrintBarcode.Image"), System.Drawing.Image)
        Me.tsPrintBarcode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsPrintBarcode.Name = "tsPrintBarcode"
        Me.tsPrintBarcode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.tsPrintBarcode.Size = New System.Drawing.Size(122, 36)
        Me.tsPrintBarcode.Text = "Print Barcode"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 39)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.gcItem)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.XtraTabControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1008, 543)
        Me.SplitContainer1.SplitterDistance = 298
        Me.SplitContainer1.TabIndex = 2
        '
        'gcItem
        '
        Me.gcItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcItem.Location = New System.Drawing.Point(0, 0)
        Me.gcItem.MainView = Me.gvItem
        Me.gcItem.Name = "gcItem"
        Me.gcItem.Size = New System.Drawing.Size(298, 543)
        Me.gcItem.TabIndex = 0
        Me.gcItem.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItem})
        '
        'gvItem
        '
        Me.gvItem.GridControl = Me.gcItem
        Me.gvItem.IndicatorWidth = 40
        Me.gvItem.Name = "gvItem"
        Me.gvItem.OptionsView.ShowGroupPanel = False
        '
        'XtraTabControl1
        '
        Me.XtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.SelectedTabPage = Me.tabItemInfo
        Me.XtraTabControl1.Size = New System.Drawing.Size(706, 543)
        Me.XtraTabControl1.TabIndex = 0
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tabItemInfo, Me.tabItemInfoExtra, Me.tPrice, Me.tTax, Me.tSets, Me.XtraTabPage6, Me.XtraTabPage7, Me.tProp})
        '
        'tabItemInfo
        '
        Me.tabItemInfo.Controls.Add(Me.SplitContainer2)
        Me.tabItemInfo.Image = CType(resources.GetObject("tabItemInfo.Image"), System.Drawing.Image)
        Me.tabItemInfo.Name = "tabItemInfo"
        Me.tabItemInfo.Size = New System.Drawing.Size(700, 496)
        Me.tabItemInfo.Text = "Item Info"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblQRModule)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblMaxDiscount)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label7)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label8)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtProfit)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtPrice_type_amount)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label22)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label17)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cboPriceType)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtRemark)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnGenerate)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cboColour)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label69)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label68)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cboItemStatus)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label46)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtMinPrice)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label9)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtInitialOnHand)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtItemName)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtDesc)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtStandardPrice)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtMfgCode)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtItemPrice)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtonHand)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtPriceTitle)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtcost)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cboProp)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lbProp)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label21)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblOnHand)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cboCategory)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label36)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cboUnit)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cboType)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblCostType)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label35)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label11)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label32)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cbocosttype)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnEditItemName)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.PropertyGridControl1)
        Me.SplitContainer2.Size = New System.Drawing.Size(700, 496)
        Me.SplitContainer2.SplitterDistance = 467
        Me.SplitContainer2.TabIndex = 0
        '
        'lblQRModule
        '
        Me.lblQRModule.AutoSize = True
        Me.lblQRModule.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblQRModule.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblQRModule.Location = New System.Drawing.Point(174, 471)
        Me.lblQRModule.Name = "lblQRModule"
        Me.lblQRModule.Size = New System.Drawing.Size(0, 13)
        Me.lblQRModule.TabIndex = 354
        Me.lblQRModule.Visible = False
        '
        'lblMaxDiscount
        '
        Me.lblMaxDiscount.AutoSize = True
        Me.lblMaxDiscount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblMaxDiscount.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMaxDiscount.Location = New System.Drawing.Point(41, 468)
        Me.lblMaxDiscount.Name = "lblMaxDiscount"
        Me.lblMaxDiscount.Size = New System.Drawing.Size(88, 16)
        Me.lblMaxDiscount.TabIndex = 353
        Me.lblMaxDiscount.Text = "Max Discount"
        Me.lblMaxDiscount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(79, 278)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(347, 13)
        Me.Label7.TabIndex = 352
        Me.Label7.Text = "Cost of items with physical check will be calculated based on batch cost"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(12, 296)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(103, 16)
        Me.Label8.TabIndex = 351
        Me.Label8.Text = "Profit"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtProfit
        '
        Me.txtProfit.Enabled = False
        Me.txtProfit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtProfit.Location = New System.Drawing.Point(121, 293)
        Me.txtProfit.Name = "txtProfit"
        Me.txtProfit.ReadOnly = True
        Me.txtProfit.Size = New System.Drawing.Size(102, 22)
        Me.txtProfit.TabIndex = 350
        '
        'txtPrice_type_amount
        '
        Me.txtPrice_type_amount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtPrice_type_amount.Location = New System.Drawing.Point(337, 255)
        Me.txtPrice_type_amount.Name = "txtPrice_type_amount"
        Me.txtPrice_type_amount.Size = New System.Drawing.Size(115, 22)
        Me.txtPrice_type_amount.TabIndex = 348
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label22.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label22.Location = New System.Drawing.Point(273, 257)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(58, 19)
        Me.Label22.TabIndex = 349
        Me.Label22.Text = "Type %"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label17.Location = New System.Drawing.Point(234, 228)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(97, 16)
        Me.Label17.TabIndex = 347
        Me.Label17.Text = "Price Type"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboPriceType
        '
        Me.cboPriceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPriceType.DropDownWidth = 200
        Me.cboPriceType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboPriceType.FormattingEnabled = True
        Me.cboPriceType.Items.AddRange(New Object() {"", "Normal", "Percentage of Total", "Percentage of Cost"})
        Me.cboPriceType.Location = New System.Drawing.Point(337, 225)
        Me.cboPriceType.Name = "cboPriceType"
        Me.cboPriceType.Size = New System.Drawing.Size(115, 24)
        Me.cboPriceType.TabIndex = 346
        '
        'txtRemark
        '
        Me.txtRemark.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtRemark.Location = New System.Drawing.Point(121, 407)
        Me.txtRemark.Multiline = True
        Me.txtRemark.Name = "txtRemark"
        Me.txtRemark.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemark.Size = New System.Drawing.Size(330, 48)
        Me.txtRemark.TabIndex = 319
        '
        'btnGenerate
        '
        Me.btnGenerate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnGenerate.Location = New System.Drawing.Point(377, 112)
        Me.btnGenerate.Name = "btnGenerate"
        Me.btnGenerate.Size = New System.Drawing.Size(75, 23)
        Me.btnGenerate.TabIndex = 345
        Me.btnGenerate.Text = "Generate"
        Me.btnGenerate.UseVisualStyleBackColor = True
        '
        'cboColour
        '
        Me.cboColour.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboColour.FormattingEnabled = True
        Me.cboColour.Location = New System.Drawing.Point(121, 170)
        Me.cboColour.Name = "cboColour"
        Me.cboColour.Size = New System.Drawing.Size(168, 22)
        Me.cboColour.TabIndex = 344
        '
        'Label69
        '
        Me.Label69.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label69.Location = New System.Drawing.Point(12, 173)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(103, 16)
        Me.Label69.TabIndex = 343
        Me.Label69.Text = "Bg Color"
        Me.Label69.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label68
        '
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label68.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label68.Location = New System.Drawing.Point(52, 380)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(63, 16)
        Me.Label68.TabIndex = 342
        Me.Label68.Text = "Status"
        Me.Label68.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboItemStatus
        '
        Me.cboItemStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItemStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboItemStatus.FormattingEnabled = True
        Me.cboItemStatus.Items.AddRange(New Object() {"Active", "Inactive"})
        Me.cboItemStatus.Location = New System.Drawing.Point(121, 377)
        Me.cboItemStatus.Name = "cboItemStatus"
        Me.cboItemStatus.Size = New System.Drawing.Size(101, 24)
        Me.cboItemStatus.TabIndex = 341
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label46.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label46.Location = New System.Drawing.Point(11, 353)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(103, 16)
        Me.Label46.TabIndex = 340
        Me.Label46.Text = "Mininum Price"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtMinPrice
        '
        Me.txtMinPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtMinPrice.Location = New System.Drawing.Point(121, 349)
        Me.txtMinPrice.Name = "txtMinPrice"
        Me.txtMinPrice.Size = New System.Drawing.Size(101, 22)
        Me.txtMinPrice.TabIndex = 339
        Me.txtMinPrice.Text = "0"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(11, 325)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(103, 16)
        Me.Label9.TabIndex = 338
        Me.Label9.Text = "Initial on hand"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtInitialOnHand
        '
        Me.txtInitialOnHand.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtInitialOnHand.Location = New System.Drawing.Point(121, 321)
        Me.txtInitialOnHand.Name = "txtInitialOnHand"
        Me.txtInitialOnHand.Size = New System.Drawing.Size(101, 22)
        Me.txtInitialOnHand.TabIndex = 337
        '
        'txtItemName
        '
        Me.txtItemName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtItemName.Location = New System.Drawing.Point(121, 30)
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.ReadOnly = True
        Me.txtItemName.Size = New System.Drawing.Size(249, 22)
        Me.txtItemName.TabIndex = 308
        '
        'txtDesc
        '
        Me.txtDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtDesc.Location = New System.Drawing.Point(121, 58)
        Me.txtDesc.Multiline = True
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDesc.Size = New System.Drawing.Size(331, 48)
        Me.txtDesc.TabIndex = 309
        '
        'txtStandardPrice
        '
        Me.txtStandardPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtStandardPrice.Location = New System.Drawing.Point(337, 377)
        Me.txtStandardPrice.Name = "txtStandardPrice"
        Me.txtStandardPrice.Size = New System.Drawing.Size(115, 22)
        Me.txtStandardPrice.TabIndex = 333
        '
        'txtMfgCode
        '
        Me.txtMfgCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtMfgCode.Location = New System.Drawing.Point(121, 112)
        Me.txtMfgCode.Name = "txtMfgCode"
        Me.txtMfgCode.Size = New System.Drawing.Size(249, 22)
        Me.txtMfgCode.TabIndex = 310
        '
        'txtItemPrice
        '
        Me.txtItemPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtItemPrice.Location = New System.Drawing.Point(121, 227)
        Me.txtItemPrice.Name = "txtItemPrice"
        Me.txtItemPrice.Size = New System.Drawing.Size(102, 22)
        Me.txtItemPrice.TabIndex = 314
        '
        'txtonHand
        '
        Me.txtonHand.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtonHand.Location = New System.Drawing.Point(121, 199)
        Me.txtonHand.Name = "txtonHand"
        Me.txtonHand.ReadOnly = True
        Me.txtonHand.Size = New System.Drawing.Size(101, 22)
        Me.txtonHand.TabIndex = 318
        '
        'txtPriceTitle
        '
        Me.txtPriceTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtPriceTitle.Location = New System.Drawing.Point(337, 293)
        Me.txtPriceTitle.Name = "txtPriceTitle"
        Me.txtPriceTitle.Size = New System.Drawing.Size(115, 22)
        Me.txtPriceTitle.TabIndex = 315
        '
        'txtcost
        '
        Me.txtcost.Enabled = False
        Me.txtcost.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtcost.Location = New System.Drawing.Point(121, 255)
        Me.txtcost.Name = "txtcost"
        Me.txtcost.Size = New System.Drawing.Size(102, 22)
        Me.txtcost.TabIndex = 316
        '
        'cboProp
        '
        Me.cboProp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboProp.FormattingEnabled = True
        Me.cboProp.Location = New System.Drawing.Point(337, 347)
        Me.cboProp.Name = "cboProp"
        Me.cboProp.Size = New System.Drawing.Size(115, 24)
        Me.cboProp.TabIndex = 335
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(12, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 16)
        Me.Label2.TabIndex = 320
        Me.Label2.Text = "Item Name*"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbProp
        '
        Me.lbProp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lbProp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbProp.Location = New System.Drawing.Point(234, 350)
        Me.lbProp.Name = "lbProp"
        Me.lbProp.Size = New System.Drawing.Size(97, 16)
        Me.lbProp.TabIndex = 336
        Me.lbProp.Text = "Properties"
        Me.lbProp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(12, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 16)
        Me.Label1.TabIndex = 321
        Me.Label1.Text = "Description"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(12, 115)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 16)
        Me.Label3.TabIndex = 322
        Me.Label3.Text = "MFG Code"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label21.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label21.Location = New System.Drawing.Point(232, 380)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(99, 16)
        Me.Label21.TabIndex = 334
        Me.Label21.Text = "Reload Credit"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(12, 143)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(103, 16)
        Me.Label4.TabIndex = 323
        Me.Label4.Text = "Category*"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(234, 200)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 16)
        Me.Label5.TabIndex = 324
        Me.Label5.Text = "Unit*"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(12, 230)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(103, 16)
        Me.Label6.TabIndex = 325
        Me.Label6.Text = "Price*"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOnHand
        '
        Me.lblOnHand.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblOnHand.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblOnHand.Location = New System.Drawing.Point(12, 202)
        Me.lblOnHand.Name = "lblOnHand"
        Me.lblOnHand.Size = New System.Drawing.Size(103, 16)
        Me.lblOnHand.TabIndex = 326
        Me.lblOnHand.Text = "On hand"
        Me.lblOnHand.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboCategory
        '
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.DropDownWidth = 662
        Me.cboCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboCategory.FormattingEnabled = True
        Me.cboCategory.Location = New System.Drawing.Point(121, 140)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(331, 24)
        Me.cboCategory.TabIndex = 312
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label36.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label36.Location = New System.Drawing.Point(234, 296)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(97, 16)
        Me.Label36.TabIndex = 332
        Me.Label36.Text = "Price Title"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboUnit
        '
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboUnit.FormattingEnabled = True
        Me.cboUnit.Location = New System.Drawing.Point(337, 197)
        Me.cboUnit.Name = "cboUnit"
        Me.cboUnit.Size = New System.Drawing.Size(115, 24)
        Me.cboUnit.TabIndex = 311
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.DropDownWidth = 250
        Me.cboType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboType.FormattingEnabled = True
        Me.cboType.Location = New System.Drawing.Point(337, 169)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(115, 24)
        Me.cboType.TabIndex = 313
        '
        'lblCostType
        '
        Me.lblCostType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblCostType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCostType.Location = New System.Drawing.Point(234, 322)
        Me.lblCostType.Name = "lblCostType"
        Me.lblCostType.Size = New System.Drawing.Size(97, 16)
        Me.lblCostType.TabIndex = 327
        Me.lblCostType.Text = "Cost Type"
        Me.lblCostType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label35.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label35.Location = New System.Drawing.Point(270, 170)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(61, 21)
        Me.Label35.TabIndex = 331
        Me.Label35.Text = "Type"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(11, 258)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(103, 16)
        Me.Label11.TabIndex = 328
        Me.Label11.Text = "Cost"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label32.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label32.Location = New System.Drawing.Point(41, 406)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(74, 20)
        Me.Label32.TabIndex = 330
        Me.Label32.Text = "Remark"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbocosttype
        '
        Me.cbocosttype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbocosttype.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cbocosttype.FormattingEnabled = True
        Me.cbocosttype.Items.AddRange(New Object() {"Fix Cost", "Average Cost", "Percent Cost", "Fix Profit"})
        Me.cbocosttype.Location = New System.Drawing.Point(337, 319)
        Me.cbocosttype.Name = "cbocosttype"
        Me.cbocosttype.Size = New System.Drawing.Size(115, 24)
        Me.cbocosttype.TabIndex = 317
        '
        'btnEditItemName
        '
        Me.btnEditItemName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnEditItemName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnEditItemName.Location = New System.Drawing.Point(376, 28)
        Me.btnEditItemName.Name = "btnEditItemName"
        Me.btnEditItemName.Size = New System.Drawing.Size(76, 26)
        Me.btnEditItemName.TabIndex = 329
        Me.btnEditItemName.Text = "Edit"
        Me.btnEditItemName.UseVisualStyleBackColor = True
        '
        'PropertyGridControl1
        '
        Me.PropertyGridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGridControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.PropertyGridControl1.Location = New System.Drawing.Point(0, 0)
        Me.PropertyGridControl1.Name = "PropertyGridControl1"
        Me.PropertyGridControl1.Size = New System.Drawing.Size(229, 496)
        Me.PropertyGridControl1.TabIndex = 259
        '
        'tabItemInfoExtra
        '
        Me.tabItemInfoExtra.Controls.Add(Me.SplitContainer3)
        Me.tabItemInfoExtra.Controls.Add(Me.Label61)
        Me.tabItemInfoExtra.Controls.Add(Me.Label60)
        Me.tabItemInfoExtra.Image = CType(resources.GetObject("tabItemInfoExtra.Image"), System.Drawing.Image)
        Me.tabItemInfoExtra.Name = "tabItemInfoExtra"
        Me.tabItemInfoExtra.Size = New System.Drawing.Size(700, 496)
        Me.tabItemInfoExtra.Text = "Extra Info"
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer5)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Size = New System.Drawing.Size(700, 496)
        Me.SplitContainer3.SplitterDistance = 427
        Me.SplitContainer3.TabIndex = 323
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer5.IsSplitterFixed = True
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label13)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label15)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label42)
        Me.SplitContainer5.Panel1.Controls.Add(Me.leCogGL)
        Me.SplitContainer5.Panel1.Controls.Add(Me.btnDeleteOption)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lePurchaseGL)
        Me.SplitContainer5.Panel1.Controls.Add(Me.cboBarcodeSet)
        Me.SplitContainer5.Panel1.Controls.Add(Me.cboAttachAffiliateModel)
        Me.SplitContainer5.Panel1.Controls.Add(Me.btnAddOption)
        Me.SplitContainer5.Panel1.Controls.Add(Me.leSalesGL)
        Me.SplitContainer5.Panel1.Controls.Add(Me.lblBarcodeSet)
        Me.SplitContainer5.Panel1.Controls.Add(Me.chkAutoAcc)
        Me.SplitContainer5.Panel1.Controls.Add(Me.leOption)
        Me.SplitContainer5.Panel1.Controls.Add(Me.btnNewAccountCode)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label62)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label10)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.gcopt)
        Me.SplitContainer5.Size = New System.Drawing.Size(427, 496)
        Me.SplitContainer5.SplitterDistance = 214
        Me.SplitContainer5.TabIndex = 323
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(16, 112)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(66, 13)
        Me.Label13.TabIndex = 324
        Me.Label13.Text = "Purchase GL"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Label15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label15.Location = New System.Drawing.Point(35, 86)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(47, 13)
        Me.Label15.TabIndex = 323
        Me.Label15.Text = "Sales GL"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label42.Location = New System.Drawing.Point(2, 7)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(110, 13)
        Me.Label42.TabIndex = 137
        Me.Label42.Text = "Attach Affiliate Model"
        '
        'leCogGL
        '
        Me.leCogGL.EditValue = ""
        Me.leCogGL.Location = New System.Drawing.Point(88, 135)
        Me.leCogGL.Name = "leCogGL"
        Me.leCogGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.leCogGL.Properties.NullText = ""
        Me.leCogGL.Properties.View = Me.GridView3
        Me.leCogGL.Size = New System.Drawing.Size(249, 20)
        Me.leCogGL.TabIndex = 316
        Me.leCogGL.Visible = False
        '
        'GridView3
        '
        Me.GridView3.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView3.Name = "GridView3"
        Me.GridView3.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView3.OptionsView.ShowAutoFilterRow = True
        Me.GridView3.OptionsView.ShowGroupPanel = False
        '
        'btnDeleteOption
        '
        Me.btnDeleteOption.Location = New System.Drawing.Point(362, 185)
        Me.btnDeleteOption.Name = "btnDeleteOption"
        Me.btnDeleteOption.Size = New System.Drawing.Size(58, 23)
        Me.btnDeleteOption.TabIndex = 322
        Me.btnDeleteOption.Text = "Delete"
        Me.btnDeleteOption.UseVisualStyleBackColor = True
        '
        'lePurchaseGL
        '
        Me.lePurchaseGL.EditValue = ""
        Me.lePurchaseGL.Location = New System.Drawing.Point(88, 109)
        Me.lePurchaseGL.Name = "lePurchaseGL"
        Me.lePurchaseGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lePurchaseGL.Properties.NullText = ""
        Me.lePurchaseGL.Properties.View = Me.GridView2
        Me.lePurchaseGL.Size = New System.Drawing.Size(249, 20)
        Me.lePurchaseGL.TabIndex = 315
        '
        'GridView2
        '
        Me.GridView2.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView2.OptionsView.ShowAutoFilterRow = True
        Me.GridView2.OptionsView.ShowGroupPanel = False
        '
        'cboBarcodeSet
        '
        Me.cboBarcodeSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBarcodeSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboBarcodeSet.FormattingEnabled = True
        Me.cboBarcodeSet.Location = New System.Drawing.Point(118, 30)
        Me.cboBarcodeSet.Name = "cboBarcodeSet"
        Me.cboBarcodeSet.Size = New System.Drawing.Size(178, 24)
        Me.cboBarcodeSet.TabIndex = 310
        '
        'cboAttachAffiliateModel
        '
        Me.cboAttachAffiliateModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAttachAffiliateModel.FormattingEnabled = True
        Me.cboAttachAffiliateModel.Location = New System.Drawing.Point(118, 4)
        Me.cboAttachAffiliateModel.Name = "cboAttachAffiliateModel"
        Me.cboAttachAffiliateModel.Size = New System.Drawing.Size(178, 21)
        Me.cboAttachAffiliateModel.TabIndex = 138
        '
        'btnAddOption
        '
        Me.btnAddOption.Location = New System.Drawing.Point(298, 185)
        Me.btnAddOption.Name = "btnAddOption"
        Me.btnAddOption.Size = New System.Drawing.Size(58, 23)
        Me.btnAddOption.TabIndex = 321
        Me.btnAddOption.Text = "Add"
        Me.btnAddOption.UseVisualStyleBackColor = True
        '
        'leSalesGL
        '
        Me.leSalesGL.EditValue = ""
        Me.leSalesGL.Location = New System.Drawing.Point(88, 83)
        Me.leSalesGL.Name = "leSalesGL"
        Me.leSalesGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.leSalesGL.Properties.NullText = ""
        Me.leSalesGL.Properties.View = Me.GridView1
        Me.leSalesGL.Size = New System.Drawing.Size(249, 20)
        Me.leSalesGL.TabIndex = 314
        '
        'GridView1
        '
        Me.GridView1.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView1.OptionsView.ShowAutoFilterRow = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'lblBarcodeSet
        '
        Me.lblBarcodeSet.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblBarcodeSet.Location = New System.Drawing.Point(15, 33)
        Me.lblBarcodeSet.Name = "lblBarcodeSet"
        Me.lblBarcodeSet.Size = New System.Drawing.Size(97, 16)
        Me.lblBarcodeSet.TabIndex = 311
        Me.lblBarcodeSet.Text = "Barcode Set"
        Me.lblBarcodeSet.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkAutoAcc
        '
        Me.chkAutoAcc.AutoSize = True
        Me.chkAutoAcc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkAutoAcc.Location = New System.Drawing.Point(118, 60)
        Me.chkAutoAcc.Name = "chkAutoAcc"
        Me.chkAutoAcc.Size = New System.Drawing.Size(139, 17)
        Me.chkAutoAcc.TabIndex = 313
        Me.chkAutoAcc.Text = "Auto Generate Account"
        Me.chkAutoAcc.UseVisualStyleBackColor = True
        '
        'leOption
        '
        Me.leOption.EditValue = ""
        Me.leOption.Location = New System.Drawing.Point(56, 187)
        Me.leOption.Name = "leOption"
        Me.leOption.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.leOption.Properties.NullText = ""
        Me.leOption.Properties.View = Me.GridView6
        Me.leOption.Size = New System.Drawing.Size(236, 20)
        Me.leOption.TabIndex = 320
        '
        'GridView6
        '
        Me.GridView6.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView6.Name = "GridView6"
        Me.GridView6.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView6.OptionsView.ShowAutoFilterRow = True
        Me.GridView6.OptionsView.ShowGroupPanel = False
        '
        'btnNewAccountCode
        '
        Me.btnNewAccountCode.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNewAccountCode.Location = New System.Drawing.Point(343, 82)
        Me.btnNewAccountCode.Name = "btnNewAccountCode"
        Me.btnNewAccountCode.Size = New System.Drawing.Size(77, 73)
        Me.btnNewAccountCode.TabIndex = 312
        Me.btnNewAccountCode.Text = "New Account Code"
        Me.btnNewAccountCode.UseVisualStyleBackColor = True
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label62.Location = New System.Drawing.Point(32, 138)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(50, 13)
        Me.Label62.TabIndex = 309
        Me.Label62.Text = "COGS GL"
        Me.Label62.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label62.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(6, 190)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 13)
        Me.Label10.TabIndex = 319
        Me.Label10.Text = "Options"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gcopt
        '
        Me.gcopt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcopt.Location = New System.Drawing.Point(0, 0)
        Me.gcopt.MainView = Me.gvopt
        Me.gcopt.Name = "gcopt"
        Me.gcopt.Size = New System.Drawing.Size(427, 278)
        Me.gcopt.TabIndex = 224
        Me.gcopt.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvopt})
        '
        'gvopt
        '
        Me.gvopt.ActiveFilterEnabled = False
        Me.gvopt.GridControl = Me.gcopt
        Me.gvopt.IndicatorWidth = 40
        Me.gvopt.Name = "gvopt"
        Me.gvopt.OptionsView.ShowGroupPanel = False
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.PropertyGridControl2)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.GroupBox25)
        Me.SplitContainer4.Size = New System.Drawing.Size(269, 496)
        Me.SplitContainer4.SplitterDistance = 384
        Me.SplitContainer4.TabIndex = 319
        '
        'PropertyGridControl2
        '
        Me.PropertyGridControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGridControl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.PropertyGridControl2.Location = New System.Drawing.Point(0, 0)
        Me.PropertyGridControl2.Name = "PropertyGridControl2"
        Me.PropertyGridControl2.Size = New System.Drawing.Size(269, 384)
        Me.PropertyGridControl2.TabIndex = 318
        '
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.chkRejectPriceLessThanCost)
        Me.GroupBox25.Controls.Add(Me.chkAlertPriceLessThanCost)
        Me.GroupBox25.Controls.Add(Me.chkAutoPop)
        Me.GroupBox25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GroupBox25.Location = New System.Drawing.Point(5, 3)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(257, 102)
        Me.GroupBox25.TabIndex = 317
        Me.GroupBox25.TabStop = False
        Me.GroupBox25.Text = "Alert (modify at setting)"
        '
        'chkRejectPriceLessThanCost
        '
        Me.chkRejectPriceLessThanCost.AutoSize = True
        Me.chkRejectPriceLessThanCost.Enabled = False
        Me.chkRejectPriceLessThanCost.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkRejectPriceLessThanCost.Location = New System.Drawing.Point(23, 30)
        Me.chkRejectPriceLessThanCost.Name = "chkRejectPriceLessThanCost"
        Me.chkRejectPriceLessThanCost.Size = New System.Drawing.Size(191, 17)
        Me.chkRejectPriceLessThanCost.TabIndex = 2
        Me.chkRejectPriceLessThanCost.Text = "Reject if selling price less than cost"
        Me.chkRejectPriceLessThanCost.UseVisualStyleBackColor = True
        '
        'chkAlertPriceLessThanCost
        '
        Me.chkAlertPriceLessThanCost.AutoSize = True
        Me.chkAlertPriceLessThanCost.Enabled = False
        Me.chkAlertPriceLessThanCost.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkAlertPriceLessThanCost.Location = New System.Drawing.Point(23, 76)
        Me.chkAlertPriceLessThanCost.Name = "chkAlertPriceLessThanCost"
        Me.chkAlertPriceLessThanCost.Size = New System.Drawing.Size(202, 17)
        Me.chkAlertPriceLessThanCost.TabIndex = 0
        Me.chkAlertPriceLessThanCost.Text = "Alert when selling price less than cost"
        Me.chkAlertPriceLessThanCost.UseVisualStyleBackColor = True
        '
        'chkAutoPop
        '
        Me.chkAutoPop.AutoSize = True
        Me.chkAutoPop.Enabled = False
        Me.chkAutoPop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkAutoPop.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkAutoPop.Location = New System.Drawing.Point(23, 53)
        Me.chkAutoPop.Name = "chkAutoPop"
        Me.chkAutoPop.Size = New System.Drawing.Size(153, 17)
        Me.chkAutoPop.TabIndex = 63
        Me.chkAutoPop.Text = "Auto Pop Up Alert (Setting)"
        Me.chkAutoPop.UseVisualStyleBackColor = True
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label61.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label61.Location = New System.Drawing.Point(0, 0)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(83, 13)
        Me.Label61.TabIndex = 308
        Me.Label61.Text = "Inventory Code"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label60.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label60.Location = New System.Drawing.Point(0, 0)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(60, 13)
        Me.Label60.TabIndex = 307
        Me.Label60.Text = "Sales Code"
        Me.Label60.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tPrice
        '
        Me.tPrice.Controls.Add(Me.SplitContainer6)
        Me.tPrice.Image = CType(resources.GetObject("tPrice.Image"), System.Drawing.Image)
        Me.tPrice.Name = "tPrice"
        Me.tPrice.Size = New System.Drawing.Size(700, 496)
        Me.tPrice.Text = "Price"
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer6.IsSplitterFixed = True
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.btnMemInsert)
        Me.SplitContainer6.Panel1.Controls.Add(Me.btnMemUpdate)
        Me.SplitContainer6.Panel1.Controls.Add(Me.btnMemRemove)
        Me.SplitContainer6.Panel1.Controls.Add(Me.btnOfferItem)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.SplitContainer7)
        Me.SplitContainer6.Size = New System.Drawing.Size(700, 496)
        Me.SplitContainer6.SplitterDistance = 68
        Me.SplitContainer6.TabIndex = 260
        '
        'btnMemInsert
        '
        Me.btnMemInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnMemInsert.Image = My.Resources.Resources.comment_32x32
        Me.btnMemInsert.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMemInsert.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnMemInsert.Location = New System.Drawing.Point(3, 3)
        Me.btnMemInsert.Name = "btnMemInsert"
        Me.btnMemInsert.Size = New System.Drawing.Size(80, 60)
        Me.btnMemInsert.TabIndex = 212
        Me.btnMemInsert.Text = "Insert"
        Me.btnMemInsert.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMemInsert.UseVisualStyleBackColor = True
        '
        'btnMemUpdate
        '
        Me.btnMemUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnMemUpdate.Image = My.Resources.Resources.save_32x32
        Me.btnMemUpdate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMemUpdate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnMemUpdate.Location = New System.Drawing.Point(89, 3)
        Me.btnMemUpdate.Name = "btnMemUpdate"
        Me.btnMemUpdate.Size = New System.Drawing.Size(80, 60)
        Me.btnMemUpdate.TabIndex = 214
        Me.btnMemUpdate.Text = "Update"
        Me.btnMemUpdate.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMemUpdate.UseVisualStyleBackColor = True
        '
        'btnMemRemove
        '
        Me.btnMemRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnMemRemove.Image = My.Resources.Resources.minus
        Me.btnMemRemove.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMemRemove.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnMemRemove.Location = New System.Drawing.Point(175, 3)
        Me.btnMemRemove.Name = "btnMemRemove"
        Me.btnMemRemove.Size = New System.Drawing.Size(80, 60)
        Me.btnMemRemove.TabIndex = 213
        Me.btnMemRemove.Text = "Remove"
        Me.btnMemRemove.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMemRemove.UseVisualStyleBackColor = True
        '
        'btnOfferItem
        '
        Me.btnOfferItem.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOfferItem.Location = New System.Drawing.Point(304, 6)
        Me.btnOfferItem.Name = "btnOfferItem"
        Me.btnOfferItem.Size = New System.Drawing.Size(133, 29)
        Me.btnOfferItem.TabIndex = 228
        Me.btnOfferItem.Text = "Offer Item"
        Me.btnOfferItem.UseVisualStyleBackColor = True
        Me.btnOfferItem.Visible = False
        '
        'SplitContainer7
        '
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer7.IsSplitterFixed = True
        Me.SplitContainer7.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer7.Name = "SplitContainer7"
        Me.SplitContainer7.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.SplitContainer8)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.GroupBox42)
        Me.SplitContainer7.Panel2.Controls.Add(Me.GroupBox11)
        Me.SplitContainer7.Panel2.Controls.Add(Me.btnHelp)
        Me.SplitContainer7.Size = New System.Drawing.Size(700, 424)
        Me.SplitContainer7.SplitterDistance = 340
        Me.SplitContainer7.TabIndex = 260
        '
        'SplitContainer8
        '
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer8.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer8.IsSplitterFixed = True
        Me.SplitContainer8.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer8.Name = "SplitContainer8"
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.gcPrice)
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.propPrice)
        Me.SplitContainer8.Size = New System.Drawing.Size(700, 340)
        Me.SplitContainer8.SplitterDistance = 448
        Me.SplitContainer8.TabIndex = 260
        '
        'gcPrice
        '
        Me.gcPrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcPrice.Location = New System.Drawing.Point(0, 0)
        Me.gcPrice.MainView = Me.gvPrice
        Me.gcPrice.Name = "gcPrice"
        Me.gcPrice.Size = New System.Drawing.Size(448, 340)
        Me.gcPrice.TabIndex = 219
        Me.gcPrice.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPrice})
        '
        'gvPrice
        '
        Me.gvPrice.GridControl = Me.gcPrice
        Me.gvPrice.Name = "gvPrice"
        Me.gvPrice.OptionsBehavior.Editable = False
        Me.gvPrice.OptionsCustomization.AllowFilter = False
        Me.gvPrice.OptionsCustomization.AllowGroup = False
        Me.gvPrice.OptionsSelection.CheckBoxSelectorColumnWidth = 50
        Me.gvPrice.OptionsSelection.MultiSelect = True
        Me.gvPrice.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvPrice.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvPrice.OptionsView.ShowGroupPanel = False
        '
        'propPrice
        '
        Me.propPrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.propPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.propPrice.Location = New System.Drawing.Point(0, 0)
        Me.propPrice.Name = "propPrice"
        Me.propPrice.Size = New System.Drawing.Size(248, 340)
        Me.propPrice.TabIndex = 259
        '
        'GroupBox42
        '
        Me.GroupBox42.Controls.Add(Me.rdoOnlyOneItem)
        Me.GroupBox42.Controls.Add(Me.rdoAllItemsFollow)
        Me.GroupBox42.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox42.Name = "GroupBox42"
        Me.GroupBox42.Size = New System.Drawing.Size(237, 70)
        Me.GroupBox42.TabIndex = 195
        Me.GroupBox42.TabStop = False
        Me.GroupBox42.Text = "Minimun Quantity Conditions"
        '
        'rdoOnlyOneItem
        '
        Me.rdoOnlyOneItem.AutoSize = True
        Me.rdoOnlyOneItem.Enabled = False
        Me.rdoOnlyOneItem.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoOnlyOneItem.Location = New System.Drawing.Point(17, 45)
        Me.rdoOnlyOneItem.Name = "rdoOnlyOneItem"
        Me.rdoOnlyOneItem.Size = New System.Drawing.Size(185, 17)
        Me.rdoOnlyOneItem.TabIndex = 15
        Me.rdoOnlyOneItem.Text = "Only Item That Reached Minimum"
        Me.rdoOnlyOneItem.UseVisualStyleBackColor = True
        '
        'rdoAllItemsFollow
        '
        Me.rdoAllItemsFollow.AutoSize = True
        Me.rdoAllItemsFollow.Checked = True
        Me.rdoAllItemsFollow.Enabled = False
        Me.rdoAllItemsFollow.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoAllItemsFollow.Location = New System.Drawing.Point(17, 22)
        Me.rdoAllItemsFollow.Name = "rdoAllItemsFollow"
        Me.rdoAllItemsFollow.Size = New System.Drawing.Size(149, 17)
        Me.rdoAllItemsFollow.TabIndex = 14
        Me.rdoAllItemsFollow.TabStop = True
        Me.rdoAllItemsFollow.Text = "All Items Follow New Price"
        Me.rdoAllItemsFollow.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.rdoGroupSingleItem)
        Me.GroupBox11.Controls.Add(Me.rdoGroupSameItem)
        Me.GroupBox11.Controls.Add(Me.Label18)
        Me.GroupBox11.Location = New System.Drawing.Point(246, 3)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(227, 70)
        Me.GroupBox11.TabIndex = 194
        Me.GroupBox11.TabStop = False
        '
        'rdoGroupSingleItem
        '
        Me.rdoGroupSingleItem.AutoSize = True
        Me.rdoGroupSingleItem.Enabled = False
        Me.rdoGroupSingleItem.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoGroupSingleItem.Location = New System.Drawing.Point(18, 45)
        Me.rdoGroupSingleItem.Name = "rdoGroupSingleItem"
        Me.rdoGroupSingleItem.Size = New System.Drawing.Size(103, 17)
        Me.rdoGroupSingleItem.TabIndex = 14
        Me.rdoGroupSingleItem.Text = "Single Item Only"
        Me.rdoGroupSingleItem.UseVisualStyleBackColor = True
        '
        'rdoGroupSameItem
        '
        Me.rdoGroupSameItem.AutoSize = True
        Me.rdoGroupSameItem.Checked = True
        Me.rdoGroupSameItem.Enabled = False
        Me.rdoGroupSameItem.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoGroupSameItem.Location = New System.Drawing.Point(18, 22)
        Me.rdoGroupSameItem.Name = "rdoGroupSameItem"
        Me.rdoGroupSameItem.Size = New System.Drawing.Size(108, 17)
        Me.rdoGroupSameItem.TabIndex = 12
        Me.rdoGroupSameItem.TabStop = True
        Me.rdoGroupSameItem.Text = "Group Same Item"
        Me.rdoGroupSameItem.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label18.Location = New System.Drawing.Point(0, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(198, 13)
        Me.Label18.TabIndex = 196
        Me.Label18.Text = "Please modify the settings at setting form"
        '
        'btnHelp
        '
        Me.btnHelp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnHelp.Location = New System.Drawing.Point(477, 3)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(68, 37)
        Me.btnHelp.TabIndex = 194
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'tTax
        '
        Me.tTax.Controls.Add(Me.GroupBox7)
        Me.tTax.Controls.Add(Me.GroupBox5)
        Me.tTax.Controls.Add(Me.GroupBox4)
        Me.tTax.Controls.Add(Me.GroupBox17)
        Me.tTax.Controls.Add(Me.GroupBox13)
        Me.tTax.Image = CType(resources.GetObject("tTax.Image"), System.Drawing.Image)
        Me.tTax.Name = "tTax"
        Me.tTax.Size = New System.Drawing.Size(700, 496)
        Me.tTax.Text = "Tax"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label81)
        Me.GroupBox7.Controls.Add(Me.cboTourismTaxGL)
        Me.GroupBox7.Controls.Add(Me.txtTourismTaxValue)
        Me.GroupBox7.Controls.Add(Me.Label82)
        Me.GroupBox7.Controls.Add(Me.chkTourismTaxEnabled)
        Me.GroupBox7.Controls.Add(Me.Label84)
        Me.GroupBox7.Controls.Add(Me.cboTourismTaxType)
        Me.GroupBox7.Location = New System.Drawing.Point(17, 239)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(305, 167)
        Me.GroupBox7.TabIndex = 189
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Tourism Tax"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label81.Location = New System.Drawing.Point(38, 107)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(40, 13)
        Me.Label81.TabIndex = 184
        Me.Label81.Text = "Tax GL"
        Me.Label81.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label81.Visible = False
        '
        'cboTourismTaxGL
        '
        Me.cboTourismTaxGL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTourismTaxGL.DropDownWidth = 300
        Me.cboTourismTaxGL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboTourismTaxGL.FormattingEnabled = True
        Me.cboTourismTaxGL.Location = New System.Drawing.Point(84, 102)
        Me.cboTourismTaxGL.Name = "cboTourismTaxGL"
        Me.cboTourismTaxGL.Size = New System.Drawing.Size(191, 24)
        Me.cboTourismTaxGL.TabIndex = 183
        Me.cboTourismTaxGL.Visible = False
        '
        'txtTourismTaxValue
        '
        Me.txtTourismTaxValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtTourismTaxValue.Location = New System.Drawing.Point(84, 76)
        Me.txtTourismTaxValue.Name = "txtTourismTaxValue"
        Me.txtTourismTaxValue.Size = New System.Drawing.Size(191, 22)
        Me.txtTourismTaxValue.TabIndex = 142
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label82.Location = New System.Drawing.Point(26, 35)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(52, 13)
        Me.Label82.TabIndex = 139
        Me.Label82.Text = "Tax Type"
        Me.Label82.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkTourismTaxEnabled
        '
        Me.chkTourismTaxEnabled.AutoSize = True
        Me.chkTourismTaxEnabled.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkTourismTaxEnabled.Location = New System.Drawing.Point(84, 57)
        Me.chkTourismTaxEnabled.Name = "chkTourismTaxEnabled"
        Me.chkTourismTaxEnabled.Size = New System.Drawing.Size(85, 17)
        Me.chkTourismTaxEnabled.TabIndex = 140
        Me.chkTourismTaxEnabled.Text = "Tax Enabled"
        Me.chkTourismTaxEnabled.UseVisualStyleBackColor = True
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label84.Location = New System.Drawing.Point(24, 81)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(54, 13)
        Me.Label84.TabIndex = 141
        Me.Label84.Text = "Tax Value"
        Me.Label84.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTourismTaxType
        '
        Me.cboTourismTaxType.DropDownHeight = 130
        Me.cboTourismTaxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTourismTaxType.DropDownWidth = 200
        Me.cboTourismTaxType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboTourismTaxType.FormattingEnabled = True
        Me.cboTourismTaxType.IntegralHeight = False
        Me.cboTourismTaxType.Items.AddRange(New Object() {"Amount"})
        Me.cboTourismTaxType.Location = New System.Drawing.Point(84, 30)
        Me.cboTourismTaxType.Name = "cboTourismTaxType"
        Me.cboTourismTaxType.Size = New System.Drawing.Size(191, 24)
        Me.cboTourismTaxType.TabIndex = 143
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.gleTaxGLInput)
        Me.GroupBox5.Controls.Add(Me.Label64)
        Me.GroupBox5.Controls.Add(Me.txtTaxValueInput)
        Me.GroupBox5.Controls.Add(Me.Label65)
        Me.GroupBox5.Controls.Add(Me.Label66)
        Me.GroupBox5.Controls.Add(Me.chkTaxEnabledInput)
        Me.GroupBox5.Controls.Add(Me.cboTaxCodeInput)
        Me.GroupBox5.Controls.Add(Me.Label67)
        Me.GroupBox5.Controls.Add(Me.cboTaxTypeInput)
        Me.GroupBox5.Location = New System.Drawing.Point(328, 239)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(365, 167)
        Me.GroupBox5.TabIndex = 190
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Input Tax"
        '
        'gleTaxGLInput
        '
        Me.gleTaxGLInput.EditValue = ""
        Me.gleTaxGLInput.Location = New System.Drawing.Point(84, 133)
        Me.gleTaxGLInput.Name = "gleTaxGLInput"
        Me.gleTaxGLInput.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.gleTaxGLInput.Properties.NullText = ""
        Me.gleTaxGLInput.Properties.View = Me.GridView5
        Me.gleTaxGLInput.Size = New System.Drawing.Size(184, 20)
        Me.gleTaxGLInput.TabIndex = 306
        '
        'GridView5
        '
        Me.GridView5.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView5.Name = "GridView5"
        Me.GridView5.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView5.OptionsView.ShowAutoFilterRow = True
        Me.GridView5.OptionsView.ShowGroupPanel = False
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label64.Location = New System.Drawing.Point(38, 136)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(40, 13)
        Me.Label64.TabIndex = 184
        Me.Label64.Text = "Tax GL"
        Me.Label64.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTaxValueInput
        '
        Me.txtTaxValueInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtTaxValueInput.Location = New System.Drawing.Point(84, 75)
        Me.txtTaxValueInput.Name = "txtTaxValueInput"
        Me.txtTaxValueInput.Size = New System.Drawing.Size(184, 22)
        Me.txtTaxValueInput.TabIndex = 142
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label65.Location = New System.Drawing.Point(26, 27)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(52, 13)
        Me.Label65.TabIndex = 139
        Me.Label65.Text = "Tax Type"
        Me.Label65.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label66.Location = New System.Drawing.Point(25, 108)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(53, 13)
        Me.Label66.TabIndex = 148
        Me.Label66.Text = "Tax Code"
        Me.Label66.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkTaxEnabledInput
        '
        Me.chkTaxEnabledInput.AutoSize = True
        Me.chkTaxEnabledInput.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkTaxEnabledInput.Location = New System.Drawing.Point(84, 52)
        Me.chkTaxEnabledInput.Name = "chkTaxEnabledInput"
        Me.chkTaxEnabledInput.Size = New System.Drawing.Size(85, 17)
        Me.chkTaxEnabledInput.TabIndex = 140
        Me.chkTaxEnabledInput.Text = "Tax Enabled"
        Me.chkTaxEnabledInput.UseVisualStyleBackColor = True
        '
        'cboTaxCodeInput
        '
        Me.cboTaxCodeInput.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxCodeInput.DropDownWidth = 350
        Me.cboTaxCodeInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboTaxCodeInput.FormattingEnabled = True
        Me.cboTaxCodeInput.Location = New System.Drawing.Point(84, 103)
        Me.cboTaxCodeInput.Name = "cboTaxCodeInput"
        Me.cboTaxCodeInput.Size = New System.Drawing.Size(184, 24)
        Me.cboTaxCodeInput.TabIndex = 147
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label67.Location = New System.Drawing.Point(24, 80)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(54, 13)
        Me.Label67.TabIndex = 141
        Me.Label67.Text = "Tax Value"
        Me.Label67.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTaxTypeInput
        '
        Me.cboTaxTypeInput.DropDownHeight = 130
        Me.cboTaxTypeInput.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxTypeInput.DropDownWidth = 200
        Me.cboTaxTypeInput.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboTaxTypeInput.FormattingEnabled = True
        Me.cboTaxTypeInput.IntegralHeight = False
        Me.cboTaxTypeInput.Items.AddRange(New Object() {"Percentage", "Amount", "Inclusive Percentage", "Inclusive Amount"})
        Me.cboTaxTypeInput.Location = New System.Drawing.Point(84, 22)
        Me.cboTaxTypeInput.Name = "cboTaxTypeInput"
        Me.cboTaxTypeInput.Size = New System.Drawing.Size(184, 24)
        Me.cboTaxTypeInput.TabIndex = 143
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.gleTaxGL)
        Me.GroupBox4.Controls.Add(Me.Label125)
        Me.GroupBox4.Controls.Add(Me.Label63)
        Me.GroupBox4.Controls.Add(Me.txtTaxValue)
        Me.GroupBox4.Controls.Add(Me.btnTaxHelp)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.Label45)
        Me.GroupBox4.Controls.Add(Me.chkTaxEnabled)
        Me.GroupBox4.Controls.Add(Me.cboTaxCode)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.cboTaxType)
        Me.GroupBox4.Location = New System.Drawing.Point(17, 32)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(305, 201)
        Me.GroupBox4.TabIndex = 188
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Tax"
        '
        'gleTaxGL
        '
        Me.gleTaxGL.EditValue = ""
        Me.gleTaxGL.Location = New System.Drawing.Point(84, 126)
        Me.gleTaxGL.Name = "gleTaxGL"
        Me.gleTaxGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.gleTaxGL.Properties.NullText = ""
        Me.gleTaxGL.Properties.View = Me.GridView4
        Me.gleTaxGL.Size = New System.Drawing.Size(191, 20)
        Me.gleTaxGL.TabIndex = 305
        '
        'GridView4
        '
        Me.GridView4.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView4.Name = "GridView4"
        Me.GridView4.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView4.OptionsView.ShowAutoFilterRow = True
        Me.GridView4.OptionsView.ShowGroupPanel = False
        '
        'Label125
        '
        Me.Label125.AutoSize = True
        Me.Label125.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label125.Location = New System.Drawing.Point(20, 158)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(245, 13)
        Me.Label125.TabIndex = 185
        Me.Label125.Text = "Note: Do Not Mix Inclusive Tax And Exclusive Tax"
        Me.Label125.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label63.Location = New System.Drawing.Point(38, 133)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(40, 13)
        Me.Label63.TabIndex = 184
        Me.Label63.Text = "Tax GL"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTaxValue
        '
        Me.txtTaxValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtTaxValue.Location = New System.Drawing.Point(84, 71)
        Me.txtTaxValue.Name = "txtTaxValue"
        Me.txtTaxValue.Size = New System.Drawing.Size(191, 22)
        Me.txtTaxValue.TabIndex = 142
        '
        'btnTaxHelp
        '
        Me.btnTaxHelp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnTaxHelp.Location = New System.Drawing.Point(240, 98)
        Me.btnTaxHelp.Margin = New System.Windows.Forms.Padding(2)
        Me.btnTaxHelp.Name = "btnTaxHelp"
        Me.btnTaxHelp.Size = New System.Drawing.Size(36, 24)
        Me.btnTaxHelp.TabIndex = 149
        Me.btnTaxHelp.Text = "?"
        Me.btnTaxHelp.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(26, 29)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(52, 13)
        Me.Label14.TabIndex = 139
        Me.Label14.Text = "Tax Type"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label45.Location = New System.Drawing.Point(25, 104)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(53, 13)
        Me.Label45.TabIndex = 148
        Me.Label45.Text = "Tax Code"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chkTaxEnabled
        '
        Me.chkTaxEnabled.AutoSize = True
        Me.chkTaxEnabled.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkTaxEnabled.Location = New System.Drawing.Point(84, 53)
        Me.chkTaxEnabled.Name = "chkTaxEnabled"
        Me.chkTaxEnabled.Size = New System.Drawing.Size(85, 17)
        Me.chkTaxEnabled.TabIndex = 140
        Me.chkTaxEnabled.Text = "Tax Enabled"
        Me.chkTaxEnabled.UseVisualStyleBackColor = True
        '
        'cboTaxCode
        '
        Me.cboTaxCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxCode.DropDownWidth = 350
        Me.cboTaxCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboTaxCode.FormattingEnabled = True
        Me.cboTaxCode.Location = New System.Drawing.Point(84, 98)
        Me.cboTaxCode.Name = "cboTaxCode"
        Me.cboTaxCode.Size = New System.Drawing.Size(151, 24)
        Me.cboTaxCode.TabIndex = 147
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label20.Location = New System.Drawing.Point(24, 76)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(54, 13)
        Me.Label20.TabIndex = 141
        Me.Label20.Text = "Tax Value"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboTaxType
        '
        Me.cboTaxType.DropDownHeight = 130
        Me.cboTaxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxType.DropDownWidth = 200
        Me.cboTaxType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboTaxType.FormattingEnabled = True
        Me.cboTaxType.IntegralHeight = False
        Me.cboTaxType.Items.AddRange(New Object() {"Percentage", "Amount", "Inclusive Percentage", "Inclusive Amount"})
        Me.cboTaxType.Location = New System.Drawing.Point(84, 26)
        Me.cboTaxType.Name = "cboTaxType"
        Me.cboTaxType.Size = New System.Drawing.Size(191, 24)
        Me.cboTaxType.TabIndex = 143
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.chkSrvcEnabled)
        Me.GroupBox17.Controls.Add(Me.chkSrvcOnline)
        Me.GroupBox17.Controls.Add(Me.txtChargeAmt)
        Me.GroupBox17.Controls.Add(Me.cboChargeType)
        Me.GroupBox17.Controls.Add(Me.Label19)
        Me.GroupBox17.Controls.Add(Me.Label26)
        Me.GroupBox17.Enabled = False
        Me.GroupBox17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GroupBox17.Location = New System.Drawing.Point(328, 32)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(365, 89)
        Me.GroupBox17.TabIndex = 187
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "(Setting) Overall Service Charge Control"
        '
        'chkSrvcEnabled
        '
        Me.chkSrvcEnabled.AutoSize = True
        Me.chkSrvcEnabled.Checked = True
        Me.chkSrvcEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSrvcEnabled.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkSrvcEnabled.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkSrvcEnabled.Location = New System.Drawing.Point(18, 48)
        Me.chkSrvcEnabled.Name = "chkSrvcEnabled"
        Me.chkSrvcEnabled.Size = New System.Drawing.Size(121, 17)
        Me.chkSrvcEnabled.TabIndex = 43
        Me.chkSrvcEnabled.Text = "Srcv Charge Enable"
        Me.chkSrvcEnabled.UseVisualStyleBackColor = True
        '
        'chkSrvcOnline
        '
        Me.chkSrvcOnline.AutoSize = True
        Me.chkSrvcOnline.Checked = True
        Me.chkSrvcOnline.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSrvcOnline.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkSrvcOnline.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkSrvcOnline.Location = New System.Drawing.Point(18, 28)
        Me.chkSrvcOnline.Name = "chkSrvcOnline"
        Me.chkSrvcOnline.Size = New System.Drawing.Size(154, 17)
        Me.chkSrvcOnline.TabIndex = 42
        Me.chkSrvcOnline.Text = "Srvc Charge Control Online"
        Me.chkSrvcOnline.UseVisualStyleBackColor = True
        '
        'txtChargeAmt
        '
        Me.txtChargeAmt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtChargeAmt.Location = New System.Drawing.Point(249, 49)
        Me.txtChargeAmt.Name = "txtChargeAmt"
        Me.txtChargeAmt.Size = New System.Drawing.Size(110, 20)
        Me.txtChargeAmt.TabIndex = 41
        '
        'cboChargeType
        '
        Me.cboChargeType.DisplayMember = "Percentage"
        Me.cboChargeType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboChargeType.FormattingEnabled = True
        Me.cboChargeType.Items.AddRange(New Object() {"Percentage", "Amount"})
        Me.cboChargeType.Location = New System.Drawing.Point(249, 24)
        Me.cboChargeType.Name = "cboChargeType"
        Me.cboChargeType.Size = New System.Drawing.Size(110, 21)
        Me.cboChargeType.TabIndex = 39
        Me.cboChargeType.Text = "Percentage"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label19.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label19.Location = New System.Drawing.Point(175, 27)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(68, 13)
        Me.Label19.TabIndex = 40
        Me.Label19.Text = "Charge Type"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label26.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label26.Location = New System.Drawing.Point(163, 52)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(80, 13)
        Me.Label26.TabIndex = 38
        Me.Label26.Text = "Charge Amount"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Label132)
        Me.GroupBox13.Controls.Add(Me.txtTaxLabel)
        Me.GroupBox13.Controls.Add(Me.Label131)
        Me.GroupBox13.Controls.Add(Me.chkTaxEnable)
        Me.GroupBox13.Controls.Add(Me.chkTaxOnline)
        Me.GroupBox13.Controls.Add(Me.txtTaxAmount)
        Me.GroupBox13.Controls.Add(Me.cboTaxTypeSett)
        Me.GroupBox13.Controls.Add(Me.Label27)
        Me.GroupBox13.Controls.Add(Me.Label30)
        Me.GroupBox13.Enabled = False
        Me.GroupBox13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GroupBox13.Location = New System.Drawing.Point(328, 127)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(365, 106)
        Me.GroupBox13.TabIndex = 186
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "(Setting) Overall Tax Control"
        '
        'Label132
        '
        Me.Label132.AutoSize = True
        Me.Label132.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label132.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label132.Location = New System.Drawing.Point(316, 73)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(50, 13)
        Me.Label132.TabIndex = 46
        Me.Label132.Text = "e.g. GST"
        '
        'txtTaxLabel
        '
        Me.txtTaxLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtTaxLabel.Location = New System.Drawing.Point(200, 70)
        Me.txtTaxLabel.Name = "txtTaxLabel"
        Me.txtTaxLabel.Size = New System.Drawing.Size(110, 20)
        Me.txtTaxLabel.TabIndex = 45
        Me.txtTaxLabel.Text = "Tax"
        '
        'Label131
        '
        Me.Label131.AutoSize = True
        Me.Label131.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label131.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label131.Location = New System.Drawing.Point(140, 73)
        Me.Label131.Name = "Label131"
        Me.Label131.Size = New System.Drawing.Size(54, 13)
        Me.Label131.TabIndex = 44
        Me.Label131.Text = "Tax Label"
        '
        'chkTaxEnable
        '
        Me.chkTaxEnable.AutoSize = True
        Me.chkTaxEnable.Checked = True
        Me.chkTaxEnable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTaxEnable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkTaxEnable.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkTaxEnable.Location = New System.Drawing.Point(18, 46)
        Me.chkTaxEnable.Name = "chkTaxEnable"
        Me.chkTaxEnable.Size = New System.Drawing.Size(80, 17)
        Me.chkTaxEnable.TabIndex = 43
        Me.chkTaxEnable.Text = "Tax Enable"
        Me.chkTaxEnable.UseVisualStyleBackColor = True
        '
        'chkTaxOnline
        '
        Me.chkTaxOnline.AutoSize = True
        Me.chkTaxOnline.Enabled = False
        Me.chkTaxOnline.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkTaxOnline.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkTaxOnline.Location = New System.Drawing.Point(18, 23)
        Me.chkTaxOnline.Name = "chkTaxOnline"
        Me.chkTaxOnline.Size = New System.Drawing.Size(113, 17)
        Me.chkTaxOnline.TabIndex = 42
        Me.chkTaxOnline.Text = "Tax Control Online"
        Me.chkTaxOnline.UseVisualStyleBackColor = True
        '
        'txtTaxAmount
        '
        Me.txtTaxAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtTaxAmount.Location = New System.Drawing.Point(200, 44)
        Me.txtTaxAmount.Name = "txtTaxAmount"
        Me.txtTaxAmount.Size = New System.Drawing.Size(110, 20)
        Me.txtTaxAmount.TabIndex = 41
        '
        'cboTaxTypeSett
        '
        Me.cboTaxTypeSett.DisplayMember = "Percentage"
        Me.cboTaxTypeSett.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboTaxTypeSett.FormattingEnabled = True
        Me.cboTaxTypeSett.Items.AddRange(New Object() {"Percentage", "Amount", "Inclusive Percent", "Inclusive Amount", "Per Item"})
        Me.cboTaxTypeSett.Location = New System.Drawing.Point(200, 17)
        Me.cboTaxTypeSett.Name = "cboTaxTypeSett"
        Me.cboTaxTypeSett.Size = New System.Drawing.Size(110, 21)
        Me.cboTaxTypeSett.TabIndex = 39
        Me.cboTaxTypeSett.Text = "Percentage"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label27.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label27.Location = New System.Drawing.Point(142, 23)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(52, 13)
        Me.Label27.TabIndex = 40
        Me.Label27.Text = "Tax Type"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label30.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label30.Location = New System.Drawing.Point(130, 47)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(64, 13)
        Me.Label30.TabIndex = 38
        Me.Label30.Text = "Tax Amount"
        '
        'tSets
        '
        Me.tSets.Controls.Add(Me.GroupBox8)
        Me.tSets.Image = CType(resources.GetObject("tSets.Image"), System.Drawing.Image)
        Me.tSets.Name = "tSets"
        Me.tSets.Size = New System.Drawing.Size(700, 496)
        Me.tSets.Text = "Sets"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.dgwItemSetsList)
        Me.GroupBox8.Controls.Add(Me.nuSetQty)
        Me.GroupBox8.Controls.Add(Me.btnInsertSet)
        Me.GroupBox8.Controls.Add(Me.btnRemoveSet)
        Me.GroupBox8.Controls.Add(Me.Label33)
        Me.GroupBox8.Controls.Add(Me.cboAvailableSets)
        Me.GroupBox8.Controls.Add(Me.Label34)
        Me.GroupBox8.Location = New System.Drawing.Point(18, 20)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(581, 241)
        Me.GroupBox8.TabIndex = 263
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Set"
        '
        'dgwItemSetsList
        '
        Me.dgwItemSetsList.AllowUserToAddRows = False
        Me.dgwItemSetsList.AllowUserToDeleteRows = False
        Me.dgwItemSetsList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwItemSetsList.Location = New System.Drawing.Point(270, 20)
        Me.dgwItemSetsList.Name = "dgwItemSetsList"
        Me.dgwItemSetsList.RowHeadersVisible = False
        Me.dgwItemSetsList.RowHeadersWidth = 20
        Me.dgwItemSetsList.Size = New System.Drawing.Size(278, 206)
        Me.dgwItemSetsList.TabIndex = 260
        '
        'nuSetQty
        '
        Me.nuSetQty.Location = New System.Drawing.Point(128, 118)
        Me.nuSetQty.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuSetQty.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuSetQty.Name = "nuSetQty"
        Me.nuSetQty.Size = New System.Drawing.Size(136, 21)
        Me.nuSetQty.TabIndex = 144
        Me.nuSetQty.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnInsertSet
        '
        Me.btnInsertSet.Image = CType(resources.GetObject("btnInsertSet.Image"), System.Drawing.Image)
        Me.btnInsertSet.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnInsertSet.Location = New System.Drawing.Point(128, 20)
        Me.btnInsertSet.Name = "btnInsertSet"
        Me.btnInsertSet.Size = New System.Drawing.Size(65, 65)
        Me.btnInsertSet.TabIndex = 138
        Me.btnInsertSet.Text = "Insert"
        Me.btnInsertSet.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnInsertSet.UseVisualStyleBackColor = True
        '
        'btnRemoveSet
        '
        Me.btnRemoveSet.Image = CType(resources.GetObject("btnRemoveSet.Image"), System.Drawing.Image)
        Me.btnRemoveSet.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRemoveSet.Location = New System.Drawing.Point(199, 20)
        Me.btnRemoveSet.Name = "btnRemoveSet"
        Me.btnRemoveSet.Size = New System.Drawing.Size(65, 65)
        Me.btnRemoveSet.TabIndex = 140
        Me.btnRemoveSet.Text = "Remove"
        Me.btnRemoveSet.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnRemoveSet.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label33.Location = New System.Drawing.Point(27, 92)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(95, 16)
        Me.Label33.TabIndex = 142
        Me.Label33.Text = "Available Sets"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboAvailableSets
        '
        Me.cboAvailableSets.DropDownHeight = 130
        Me.cboAvailableSets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAvailableSets.DropDownWidth = 200
        Me.cboAvailableSets.FormattingEnabled = True
        Me.cboAvailableSets.IntegralHeight = False
        Me.cboAvailableSets.Location = New System.Drawing.Point(128, 91)
        Me.cboAvailableSets.Name = "cboAvailableSets"
        Me.cboAvailableSets.Size = New System.Drawing.Size(136, 21)
        Me.cboAvailableSets.TabIndex = 141
        '
        'Label34
        '
        Me.Label34.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label34.Location = New System.Drawing.Point(27, 121)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(95, 16)
        Me.Label34.TabIndex = 143
        Me.Label34.Text = "Qty"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'XtraTabPage6
        '
        Me.XtraTabPage6.Controls.Add(Me.dtpToDate)
        Me.XtraTabPage6.Controls.Add(Me.dtpFromDate)
        Me.XtraTabPage6.Controls.Add(Me.tsVendorItem)
        Me.XtraTabPage6.Controls.Add(Me.Label41)
        Me.XtraTabPage6.Controls.Add(Me.Label16)
        Me.XtraTabPage6.Controls.Add(Me.Label28)
        Me.XtraTabPage6.Controls.Add(Me.txtPrice)
        Me.XtraTabPage6.Controls.Add(Me.cboCurrency)
        Me.XtraTabPage6.Controls.Add(Me.Label29)
        Me.XtraTabPage6.Controls.Add(Me.Label12)
        Me.XtraTabPage6.Controls.Add(Me.cboVendor)
        Me.XtraTabPage6.Controls.Add(Me.dgwVendor)
        Me.XtraTabPage6.Image = CType(resources.GetObject("XtraTabPage6.Image"), System.Drawing.Image)
        Me.XtraTabPage6.Name = "XtraTabPage6"
        Me.XtraTabPage6.Size = New System.Drawing.Size(700, 496)
        Me.XtraTabPage6.Text = "Vendor"
        '
        'dtpToDate
        '
        Me.dtpToDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.dtpToDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Location = New System.Drawing.Point(551, 132)
        Me.dtpToDate.Name = "dtpToDate"
        Me.dtpToDate.Size = New System.Drawing.Size(136, 20)
        Me.dtpToDate.TabIndex = 148
        '
        'dtpFromDate
        '
        Me.dtpFromDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.dtpFromDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFromDate.Location = New System.Drawing.Point(551, 104)
        Me.dtpFromDate.Name = "dtpFromDate"
        Me.dtpFromDate.Size = New System.Drawing.Size(136, 20)
        Me.dtpFromDate.TabIndex = 147
        '
        'tsVendorItem
        '
        Me.tsVendorItem.Dock = System.Windows.Forms.DockStyle.None
        Me.tsVendorItem.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.tsVendorItem.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsVendorItem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsAttachVendor, Me.tsUpdateVendor, Me.tsDeleteVendor, Me.tsNewVendor})
        Me.tsVendorItem.Location = New System.Drawing.Point(36, 15)
        Me.tsVendorItem.Name = "tsVendorItem"
        Me.tsVendorItem.Size = New System.Drawing.Size(523, 39)
        Me.tsVendorItem.TabIndex = 146
        Me.tsVendorItem.Text = "Save"
        '
        'tsAttachVendor
        '
        Me.tsAttachVendor.Image = My.Resources.Resources.save_32x32
        Me.tsAttachVendor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsAttachVendor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsAttachVendor.Name = "tsAttachVendor"
        Me.tsAttachVendor.Size = New System.Drawing.Size(126, 36)
        Me.tsAttachVendor.Text = "Attach Vendor"
        '
        'tsUpdateVendor
        '
        Me.tsUpdateVendor.Image = My.Resources.Resources.save_32x32
        Me.tsUpdateVendor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsUpdateVendor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsUpdateVendor.Name = "tsUpdateVendor"
        Me.tsUpdateVendor.Size = New System.Drawing.Size(142, 36)
        Me.tsUpdateVendor.Text = "Update Attached"
        '
        'tsDeleteVendor
        '
        Me.tsDeleteVendor.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.tsDeleteVendor.Image = CType(resources.GetObject("tsDeleteVendor.Image"), System.Drawing.Image)
        Me.tsDeleteVendor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsDeleteVendor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsDeleteVendor.Name = "tsDeleteVendor"
        Me.tsDeleteVendor.Size = New System.Drawing.Size(136, 36)
        Me.tsDeleteVendor.Text = "Delete Attached"
        '
        'tsNewVendor
        '
        Me.tsNewVendor.Image = CType(resources.GetObject("tsNewVendor.Image"), System.Drawing.Image)
        Me.tsNewVendor.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsNewVendor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsNewVendor.Name = "tsNewVendor"
        Me.tsNewVendor.Size = New System.Drawing.Size(116, 36)
        Me.tsNewVendor.Text = "New Vendor"
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label41.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label41.Location = New System.Drawing.Point(452, 136)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(93, 16)
        Me.Label41.TabIndex = 145
        Me.Label41.Text = "Effective To"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label16.Location = New System.Drawing.Point(452, 108)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(93, 16)
        Me.Label16.TabIndex = 144
        Me.Label16.Text = "Effective From"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label28.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label28.Location = New System.Drawing.Point(38, 134)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(93, 16)
        Me.Label28.TabIndex = 143
        Me.Label28.Text = "Price"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPrice
        '
        Me.txtPrice.Location = New System.Drawing.Point(137, 131)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.Size = New System.Drawing.Size(228, 21)
        Me.txtPrice.TabIndex = 142
        '
        'cboCurrency
        '
        Me.cboCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrency.FormattingEnabled = True
        Me.cboCurrency.Items.AddRange(New Object() {"MYR", "USD"})
        Me.cboCurrency.Location = New System.Drawing.Point(137, 101)
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.Size = New System.Drawing.Size(228, 21)
        Me.cboCurrency.TabIndex = 141
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label29.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label29.Location = New System.Drawing.Point(38, 104)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(93, 16)
        Me.Label29.TabIndex = 140
        Me.Label29.Text = "Currency"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(38, 75)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(93, 16)
        Me.Label12.TabIndex = 139
        Me.Label12.Text = "Vendor"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboVendor
        '
        Me.cboVendor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVendor.FormattingEnabled = True
        Me.cboVendor.Location = New System.Drawing.Point(137, 72)
        Me.cboVendor.Name = "cboVendor"
        Me.cboVendor.Size = New System.Drawing.Size(228, 21)
        Me.cboVendor.TabIndex = 138
        '
        'dgwVendor
        '
        Me.dgwVendor.AllowUserToAddRows = False
        Me.dgwVendor.AllowUserToDeleteRows = False
        Me.dgwVendor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwVendor.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgwVendor.Location = New System.Drawing.Point(26, 189)
        Me.dgwVendor.Name = "dgwVendor"
        Me.dgwVendor.Size = New System.Drawing.Size(840, 263)
        Me.dgwVendor.TabIndex = 137
        '
        'XtraTabPage7
        '
        Me.XtraTabPage7.Controls.Add(Me.btnIngreSave)
        Me.XtraTabPage7.Controls.Add(Me.btnSaveIngre)
        Me.XtraTabPage7.Controls.Add(Me.btnIncludeIngre)
        Me.XtraTabPage7.Controls.Add(Me.btnExcludeIngre)
        Me.XtraTabPage7.Controls.Add(Me.gcIngreDtl)
        Me.XtraTabPage7.Controls.Add(Me.gcIngre)
        Me.XtraTabPage7.Image = CType(resources.GetObject("XtraTabPage7.Image"), System.Drawing.Image)
        Me.XtraTabPage7.Name = "XtraTabPage7"
        Me.XtraTabPage7.Size = New System.Drawing.Size(700, 496)
        Me.XtraTabPage7.Text = "Ingredients"
        '
        'btnIngreSave
        '
        Me.btnIngreSave.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnIngreSave.Location = New System.Drawing.Point(595, 200)
        Me.btnIngreSave.Name = "btnIngreSave"
        Me.btnIngreSave.Size = New System.Drawing.Size(91, 32)
        Me.btnIngreSave.TabIndex = 17
        Me.btnIngreSave.Text = "Save"
        Me.btnIngreSave.UseVisualStyleBackColor = True
        '
        'btnSaveIngre
        '
        Me.btnSaveIngre.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSaveIngre.Location = New System.Drawing.Point(918, 188)
        Me.btnSaveIngre.Name = "btnSaveIngre"
        Me.btnSaveIngre.Size = New System.Drawing.Size(91, 32)
        Me.btnSaveIngre.TabIndex = 16
        Me.btnSaveIngre.Text = "Save"
        Me.btnSaveIngre.UseVisualStyleBackColor = True
        '
        'btnIncludeIngre
        '
        Me.btnIncludeIngre.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnIncludeIngre.Location = New System.Drawing.Point(384, 200)
        Me.btnIncludeIngre.Name = "btnIncludeIngre"
        Me.btnIncludeIngre.Size = New System.Drawing.Size(91, 32)
        Me.btnIncludeIngre.TabIndex = 15
        Me.btnIncludeIngre.Text = ">>"
        Me.btnIncludeIngre.UseVisualStyleBackColor = True
        '
        'btnExcludeIngre
        '
        Me.btnExcludeIngre.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnExcludeIngre.Location = New System.Drawing.Point(261, 200)
        Me.btnExcludeIngre.Name = "btnExcludeIngre"
        Me.btnExcludeIngre.Size = New System.Drawing.Size(91, 32)
        Me.btnExcludeIngre.TabIndex = 14
        Me.btnExcludeIngre.Text = "<<"
        Me.btnExcludeIngre.UseVisualStyleBackColor = True
        '
        'gcIngreDtl
        '
        Me.gcIngreDtl.Location = New System.Drawing.Point(38, 238)
        Me.gcIngreDtl.MainView = Me.gvIngreDtl
        Me.gcIngreDtl.Name = "gcIngreDtl"
        Me.gcIngreDtl.Size = New System.Drawing.Size(648, 251)
        Me.gcIngreDtl.TabIndex = 13
        Me.gcIngreDtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvIngreDtl})
        '
        'gvIngreDtl
        '
        Me.gvIngreDtl.GridControl = Me.gcIngreDtl
        Me.gvIngreDtl.Name = "gvIngreDtl"
        Me.gvIngreDtl.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvIngreDtl.OptionsSelection.MultiSelect = True
        Me.gvIngreDtl.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvIngreDtl.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvIngreDtl.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
        Me.gvIngreDtl.OptionsView.ShowGroupPanel = False
        '
        'gcIngre
        '
        Me.gcIngre.Location = New System.Drawing.Point(38, 21)
        Me.gcIngre.MainView = Me.gvIngre
        Me.gcIngre.Name = "gcIngre"
        Me.gcIngre.Size = New System.Drawing.Size(648, 164)
        Me.gcIngre.TabIndex = 12
        Me.gcIngre.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvIngre})
        '
        'gvIngre
        '
        Me.gvIngre.GridControl = Me.gcIngre
        Me.gvIngre.Name = "gvIngre"
        Me.gvIngre.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvIngre.OptionsSelection.MultiSelect = True
        Me.gvIngre.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvIngre.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvIngre.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
        Me.gvIngre.OptionsView.ShowGroupPanel = False
        '
        'tProp
        '
        Me.tProp.Controls.Add(Me.grpProp_book)
        Me.tProp.Name = "tProp"
        Me.tProp.Size = New System.Drawing.Size(700, 496)
        Me.tProp.Text = "Properties"
        '
        'grpProp_book
        '
        Me.grpProp_book.Controls.Add(Me.book_txtExcerpt)
        Me.grpProp_book.Controls.Add(Me.Label52)
        Me.grpProp_book.Controls.Add(Me.book_txtDesc)
        Me.grpProp_book.Controls.Add(Me.Label51)
        Me.grpProp_book.Controls.Add(Me.book_cboLang)
        Me.grpProp_book.Controls.Add(Me.Label50)
        Me.grpProp_book.Controls.Add(Me.Label49)
        Me.grpProp_book.Controls.Add(Me.book_nuYear)
        Me.grpProp_book.Controls.Add(Me.book_cboPublisher)
        Me.grpProp_book.Controls.Add(Me.Label48)
        Me.grpProp_book.Controls.Add(Me.book_txtCoAuthor)
        Me.grpProp_book.Controls.Add(Me.Label47)
        Me.grpProp_book.Controls.Add(Me.book_txtAuthor)
        Me.grpProp_book.Controls.Add(Me.Label44)
        Me.grpProp_book.Location = New System.Drawing.Point(44, 30)
        Me.grpProp_book.Name = "grpProp_book"
        Me.grpProp_book.Size = New System.Drawing.Size(363, 324)
        Me.grpProp_book.TabIndex = 120
        Me.grpProp_book.TabStop = False
        Me.grpProp_book.Text = "Book"
        Me.grpProp_book.Visible = False
        '
        'book_txtExcerpt
        '
        Me.book_txtExcerpt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.book_txtExcerpt.Location = New System.Drawing.Point(151, 204)
        Me.book_txtExcerpt.Multiline = True
        Me.book_txtExcerpt.Name = "book_txtExcerpt"
        Me.book_txtExcerpt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.book_txtExcerpt.Size = New System.Drawing.Size(202, 97)
        Me.book_txtExcerpt.TabIndex = 166
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label52.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label52.Location = New System.Drawing.Point(6, 210)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(53, 16)
        Me.Label52.TabIndex = 167
        Me.Label52.Text = "Excerpt"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'book_txtDesc
        '
        Me.book_txtDesc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.book_txtDesc.Location = New System.Drawing.Point(151, 150)
        Me.book_txtDesc.Multiline = True
        Me.book_txtDesc.Name = "book_txtDesc"
        Me.book_txtDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.book_txtDesc.Size = New System.Drawing.Size(202, 48)
        Me.book_txtDesc.TabIndex = 164
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label51.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label51.Location = New System.Drawing.Point(6, 156)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(76, 16)
        Me.Label51.TabIndex = 165
        Me.Label51.Text = "Description"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'book_cboLang
        '
        Me.book_cboLang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.book_cboLang.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.book_cboLang.FormattingEnabled = True
        Me.book_cboLang.Location = New System.Drawing.Point(151, 119)
        Me.book_cboLang.Name = "book_cboLang"
        Me.book_cboLang.Size = New System.Drawing.Size(202, 24)
        Me.book_cboLang.TabIndex = 162
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label50.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label50.Location = New System.Drawing.Point(6, 125)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(38, 16)
        Me.Label50.TabIndex = 163
        Me.Label50.Text = "Lang"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label49.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label49.Location = New System.Drawing.Point(7, 98)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(37, 16)
        Me.Label49.TabIndex = 161
        Me.Label49.Text = "Year"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'book_nuYear
        '
        Me.book_nuYear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.book_nuYear.Location = New System.Drawing.Point(153, 93)
        Me.book_nuYear.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.book_nuYear.Minimum = New Decimal(New Integer() {2, 0, 0, -2147483648})
        Me.book_nuYear.Name = "book_nuYear"
        Me.book_nuYear.Size = New System.Drawing.Size(88, 22)
        Me.book_nuYear.TabIndex = 160
        '
        'book_cboPublisher
        '
        Me.book_cboPublisher.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.book_cboPublisher.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.book_cboPublisher.FormattingEnabled = True
        Me.book_cboPublisher.Location = New System.Drawing.Point(153, 66)
        Me.book_cboPublisher.Name = "book_cboPublisher"
        Me.book_cboPublisher.Size = New System.Drawing.Size(132, 24)
        Me.book_cboPublisher.TabIndex = 158
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label48.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label48.Location = New System.Drawing.Point(6, 72)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(64, 16)
        Me.Label48.TabIndex = 159
        Me.Label48.Text = "Publisher"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'book_txtCoAuthor
        '
        Me.book_txtCoAuthor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.book_txtCoAuthor.Location = New System.Drawing.Point(153, 40)
        Me.book_txtCoAuthor.Name = "book_txtCoAuthor"
        Me.book_txtCoAuthor.Size = New System.Drawing.Size(184, 22)
        Me.book_txtCoAuthor.TabIndex = 117
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label47.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label47.Location = New System.Drawing.Point(7, 46)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(67, 16)
        Me.Label47.TabIndex = 118
        Me.Label47.Text = "Co-Author"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'book_txtAuthor
        '
        Me.book_txtAuthor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.book_txtAuthor.Location = New System.Drawing.Point(153, 14)
        Me.book_txtAuthor.Name = "book_txtAuthor"
        Me.book_txtAuthor.Size = New System.Drawing.Size(184, 22)
        Me.book_txtAuthor.TabIndex = 113
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label44.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label44.Location = New System.Drawing.Point(7, 20)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(46, 16)
        Me.Label44.TabIndex = 114
        Me.Label44.Text = "Author"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'imgCat
        '
        Me.imgCat.ImageStream = CType(resources.GetObject("imgCat.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgCat.TransparentColor = System.Drawing.Color.Transparent
        Me.imgCat.Images.SetKeyName(0, "list_cateory16.png")
        Me.imgCat.Images.SetKeyName(1, "category_item16.png")
        Me.imgCat.Images.SetKeyName(2, "item_group16.png")
        Me.imgCat.Images.SetKeyName(3, "item_type16.png")
        Me.imgCat.Images.SetKeyName(4, "itemchoice16.png")
        '
        'frmItem4x
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 582)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.tsItemMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmItem4x"
        Me.Text = "Inventory Item"
        Me.tsItemMain.ResumeLayout(False)
        Me.tsItemMain.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gcItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl1.ResumeLayout(False)
        Me.tabItemInfo.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.PropertyGridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabItemInfoExtra.ResumeLayout(False)
        Me.tabItemInfoExtra.PerformLayout()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.leCogGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lePurchaseGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leSalesGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leOption.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcopt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvopt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.PropertyGridControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.tPrice.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer7.ResumeLayout(False)
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer8.ResumeLayout(False)
        CType(Me.gcPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.propPrice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox42.ResumeLayout(False)
        Me.GroupBox42.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.tTax.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.gleTaxGLInput.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.gleTaxGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.tSets.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.dgwItemSetsList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuSetQty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPage6.ResumeLayout(False)
        Me.XtraTabPage6.PerformLayout()
        Me.tsVendorItem.ResumeLayout(False)
        Me.tsVendorItem.PerformLayout()
        CType(Me.dgwVendor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPage7.ResumeLayout(False)
        CType(Me.gcIngreDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvIngreDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcIngre, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvIngre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tProp.ResumeLayout(False)
        Me.grpProp_book.ResumeLayout(False)
        Me.grpProp_book.PerformLayout()
        CType(Me.book_nuYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
