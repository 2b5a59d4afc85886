Partial Class frmItem3x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItem3x))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tItemInfo = New System.Windows.Forms.TabPage()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.leCogGL = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView3 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lePurchaseGL = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.leSalesGL = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.chkAutoAcc = New System.Windows.Forms.CheckBox()
        Me.PropertyGridControl2 = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtProfit = New System.Windows.Forms.TextBox()
        Me.btnNewAccountCode = New System.Windows.Forms.Button()
        Me.lblQRModule = New System.Windows.Forms.Label()
        Me.txtPrice_type_amount = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cboPriceType = New System.Windows.Forms.ComboBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.PropertyGridControl1 = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.btnGenerate = New System.Windows.Forms.Button()
        Me.cboColour = New System.Windows.Forms.ComboBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.cboItemStatus = New System.Windows.Forms.ComboBox()
        Me.lblMaxDiscount = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtMinPrice = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtInitialOnHand = New System.Windows.Forms.TextBox()
        Me.GroupBox25 = New System.Windows.Forms.GroupBox()
        Me.chkRejectPriceLessThanCost = New System.Windows.Forms.CheckBox()
        Me.chkAlertPriceLessThanCost = New System.Windows.Forms.CheckBox()
        Me.chkAutoPop = New System.Windows.Forms.CheckBox()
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
        Me.lblBarcodeSet = New System.Windows.Forms.Label()
        Me.cboBarcodeSet = New System.Windows.Forms.ComboBox()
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
        Me.tTax = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.cboTourismTaxGL = New System.Windows.Forms.ComboBox()
        Me.txtTourismTaxValue = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.chkTourismTaxEnabled = New System.Windows.Forms.CheckBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.cboTourismTaxType = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.gleInputTaxGL = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView5 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.cboInputTaxCode = New System.Windows.Forms.ComboBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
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
        Me.tPrices = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.propPrice = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.splitPrices = New System.Windows.Forms.SplitContainer()
        Me.btnOfferItem = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnMemInsert = New System.Windows.Forms.Button()
        Me.btnMemRemove = New System.Windows.Forms.Button()
        Me.GroupBox42 = New System.Windows.Forms.GroupBox()
        Me.rdoOnlyOneItem = New System.Windows.Forms.RadioButton()
        Me.rdoAllItemsFollow = New System.Windows.Forms.RadioButton()
        Me.btnMemUpdate = New System.Windows.Forms.Button()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.rdoGroupSingleItem = New System.Windows.Forms.RadioButton()
        Me.rdoGroupSameItem = New System.Windows.Forms.RadioButton()
        Me.gcPrice = New DevExpress.XtraGrid.GridControl()
        Me.gvPrice = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tSets = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.txtSetName = New System.Windows.Forms.TextBox()
        Me.cboSetStatus = New System.Windows.Forms.ComboBox()
        Me.btnAddItem = New System.Windows.Forms.Button()
        Me.cboSetColor = New System.Windows.Forms.ComboBox()
        Me.lblOption = New System.Windows.Forms.Label()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.nudSequence = New System.Windows.Forms.NumericUpDown()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.gcItemSetItem = New DevExpress.XtraGrid.GridControl()
        Me.gvItemSetItem = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.dgwItemSetsList = New System.Windows.Forms.DataGridView()
        Me.nuSetQty = New System.Windows.Forms.NumericUpDown()
        Me.btnInsertSet = New System.Windows.Forms.Button()
        Me.btnRemoveSet = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.cboAvailableSets = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.tOptions = New System.Windows.Forms.TabPage()
        Me.gcopt = New DevExpress.XtraGrid.GridControl()
        Me.gvopt = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnGetImg = New System.Windows.Forms.Button()
        Me.btnWebCam = New System.Windows.Forms.Button()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.btnUpload = New System.Windows.Forms.Button()
        Me.tAffiliate = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.cboAttachAffiliateModel = New System.Windows.Forms.ComboBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.tVendor = New System.Windows.Forms.TabPage()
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
        Me.tIngredients = New System.Windows.Forms.TabPage()
        Me.btnSaveIngre = New System.Windows.Forms.Button()
        Me.btnIncludeIngre = New System.Windows.Forms.Button()
        Me.btnExcludeIngre = New System.Windows.Forms.Button()
        Me.gcIngreDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvIngreDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcIngre = New DevExpress.XtraGrid.GridControl()
        Me.gvIngre = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tProp = New System.Windows.Forms.TabPage()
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
        Me.tsItemMain = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSetting = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnNewItem = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnTransaction = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnBarcodeList = New System.Windows.Forms.ToolStripButton()
        Me.tsBatches = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnReceive = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnQuickReceive = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnPrev = New System.Windows.Forms.ToolStripButton()
        Me.tsItemList = New System.Windows.Forms.ToolStripComboBox()
        Me.tsBtnNext = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tItemInfo.SuspendLayout()
        CType(Me.leCogGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lePurchaseGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leSalesGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PropertyGridControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PropertyGridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox25.SuspendLayout()
        Me.tTax.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.gleInputTaxGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.gleTaxGL.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.tPrices.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.propPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitPrices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitPrices.Panel1.SuspendLayout()
        Me.splitPrices.Panel2.SuspendLayout()
        Me.splitPrices.SuspendLayout()
        Me.GroupBox42.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        CType(Me.gcPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tSets.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.nudSequence, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcItemSetItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemSetItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        CType(Me.dgwItemSetsList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuSetQty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tOptions.SuspendLayout()
        CType(Me.gcopt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvopt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tAffiliate.SuspendLayout()
        Me.tVendor.SuspendLayout()
        Me.tsVendorItem.SuspendLayout()
        CType(Me.dgwVendor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tIngredients.SuspendLayout()
        CType(Me.gcIngreDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvIngreDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcIngre, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvIngre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tProp.SuspendLayout()
        Me.grpProp_book.SuspendLayout()
        CType(Me.book_nuYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsItemMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TabControl1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsItemMain)
        resources.ApplyResources(Me.ToolStripContainer1.TopToolStripPanel, "ToolStripContainer1.TopToolStripPanel")
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tItemInfo)
        Me.TabControl1.Controls.Add(Me.tTax)
        Me.TabControl1.Controls.Add(Me.tPrices)
        Me.TabControl1.Controls.Add(Me.tSets)
        Me.TabControl1.Controls.Add(Me.tOptions)
        Me.TabControl1.Controls.Add(Me.tAffiliate)
        Me.TabControl1.Controls.Add(Me.tVendor)
        Me.TabControl1.Controls.Add(Me.tIngredients)
        Me.TabControl1.Controls.Add(Me.tProp)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tItemInfo
        '
        Me.tItemInfo.Controls.Add(Me.Label7)
        Me.tItemInfo.Controls.Add(Me.leCogGL)
        Me.tItemInfo.Controls.Add(Me.lePurchaseGL)
        Me.tItemInfo.Controls.Add(Me.leSalesGL)
        Me.tItemInfo.Controls.Add(Me.chkAutoAcc)
        Me.tItemInfo.Controls.Add(Me.PropertyGridControl2)
        Me.tItemInfo.Controls.Add(Me.Label8)
        Me.tItemInfo.Controls.Add(Me.txtProfit)
        Me.tItemInfo.Controls.Add(Me.btnNewAccountCode)
        Me.tItemInfo.Controls.Add(Me.lblQRModule)
        Me.tItemInfo.Controls.Add(Me.txtPrice_type_amount)
        Me.tItemInfo.Controls.Add(Me.Label22)
        Me.tItemInfo.Controls.Add(Me.Label62)
        Me.tItemInfo.Controls.Add(Me.Label17)
        Me.tItemInfo.Controls.Add(Me.cboPriceType)
        Me.tItemInfo.Controls.Add(Me.Label61)
        Me.tItemInfo.Controls.Add(Me.PropertyGridControl1)
        Me.tItemInfo.Controls.Add(Me.Label60)
        Me.tItemInfo.Controls.Add(Me.txtRemark)
        Me.tItemInfo.Controls.Add(Me.btnGenerate)
        Me.tItemInfo.Controls.Add(Me.cboColour)
        Me.tItemInfo.Controls.Add(Me.Label69)
        Me.tItemInfo.Controls.Add(Me.Label68)
        Me.tItemInfo.Controls.Add(Me.cboItemStatus)
        Me.tItemInfo.Controls.Add(Me.lblMaxDiscount)
        Me.tItemInfo.Controls.Add(Me.Label46)
        Me.tItemInfo.Controls.Add(Me.txtMinPrice)
        Me.tItemInfo.Controls.Add(Me.Label9)
        Me.tItemInfo.Controls.Add(Me.txtInitialOnHand)
        Me.tItemInfo.Controls.Add(Me.GroupBox25)
        Me.tItemInfo.Controls.Add(Me.txtItemName)
        Me.tItemInfo.Controls.Add(Me.txtDesc)
        Me.tItemInfo.Controls.Add(Me.txtStandardPrice)
        Me.tItemInfo.Controls.Add(Me.txtMfgCode)
        Me.tItemInfo.Controls.Add(Me.txtItemPrice)
        Me.tItemInfo.Controls.Add(Me.txtonHand)
        Me.tItemInfo.Controls.Add(Me.txtPriceTitle)
        Me.tItemInfo.Controls.Add(Me.txtcost)
        Me.tItemInfo.Controls.Add(Me.cboProp)
        Me.tItemInfo.Controls.Add(Me.Label2)
        Me.tItemInfo.Controls.Add(Me.lbProp)
        Me.tItemInfo.Controls.Add(Me.Label1)
        Me.tItemInfo.Controls.Add(Me.Label3)
        Me.tItemInfo.Controls.Add(Me.Label21)
        Me.tItemInfo.Controls.Add(Me.Label4)
        Me.tItemInfo.Controls.Add(Me.Label5)
        Me.tItemInfo.Controls.Add(Me.Label6)
        Me.tItemInfo.Controls.Add(Me.lblBarcodeSet)
        Me.tItemInfo.Controls.Add(Me.cboBarcodeSet)
        Me.tItemInfo.Controls.Add(Me.lblOnHand)
        Me.tItemInfo.Controls.Add(Me.cboCategory)
        Me.tItemInfo.Controls.Add(Me.Label36)
        Me.tItemInfo.Controls.Add(Me.cboUnit)
        Me.tItemInfo.Controls.Add(Me.cboType)
        Me.tItemInfo.Controls.Add(Me.lblCostType)
        Me.tItemInfo.Controls.Add(Me.Label35)
        Me.tItemInfo.Controls.Add(Me.Label11)
        Me.tItemInfo.Controls.Add(Me.Label32)
        Me.tItemInfo.Controls.Add(Me.cbocosttype)
        Me.tItemInfo.Controls.Add(Me.btnEditItemName)
        resources.ApplyResources(Me.tItemInfo, "tItemInfo")
        Me.tItemInfo.Name = "tItemInfo"
        Me.tItemInfo.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'leCogGL
        '
        resources.ApplyResources(Me.leCogGL, "leCogGL")
        Me.leCogGL.Name = "leCogGL"
        Me.leCogGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leCogGL.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leCogGL.Properties.NullText = resources.GetString("leCogGL.Properties.NullText")
        Me.leCogGL.Properties.View = Me.GridView3
        '
        'GridView3
        '
        Me.GridView3.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView3.Name = "GridView3"
        Me.GridView3.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView3.OptionsView.ShowAutoFilterRow = True
        Me.GridView3.OptionsView.ShowGroupPanel = False
        '
        'lePurchaseGL
        '
        resources.ApplyResources(Me.lePurchaseGL, "lePurchaseGL")
        Me.lePurchaseGL.Name = "lePurchaseGL"
        Me.lePurchaseGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lePurchaseGL.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lePurchaseGL.Properties.NullText = resources.GetString("lePurchaseGL.Properties.NullText")
        Me.lePurchaseGL.Properties.View = Me.GridView2
        '
        'GridView2
        '
        Me.GridView2.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView2.OptionsView.ShowAutoFilterRow = True
        Me.GridView2.OptionsView.ShowGroupPanel = False
        '
        'leSalesGL
        '
        resources.ApplyResources(Me.leSalesGL, "leSalesGL")
        Me.leSalesGL.Name = "leSalesGL"
        Me.leSalesGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leSalesGL.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leSalesGL.Properties.NullText = resources.GetString("leSalesGL.Properties.NullText")
        Me.leSalesGL.Properties.View = Me.GridView1
        '
        'GridView1
        '
        Me.GridView1.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView1.OptionsView.ShowAutoFilterRow = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'chkAutoAcc
        '
        resources.ApplyResources(Me.chkAutoAcc, "chkAutoAcc")
        Me.chkAutoAcc.Checked = True
        Me.chkAutoAcc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoAcc.Name = "chkAutoAcc"
        Me.chkAutoAcc.UseVisualStyleBackColor = True
        '
        'PropertyGridControl2
        '
        resources.ApplyResources(Me.PropertyGridControl2, "PropertyGridControl2")
        Me.PropertyGridControl2.Name = "PropertyGridControl2"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtProfit
        '
        resources.ApplyResources(Me.txtProfit, "txtProfit")
        Me.txtProfit.Name = "txtProfit"
        Me.txtProfit.ReadOnly = True
        '
        'btnNewAccountCode
        '
        resources.ApplyResources(Me.btnNewAccountCode, "btnNewAccountCode")
        Me.btnNewAccountCode.Name = "btnNewAccountCode"
        Me.btnNewAccountCode.UseVisualStyleBackColor = True
        '
        'lblQRModule
        '
        resources.ApplyResources(Me.lblQRModule, "lblQRModule")
        Me.lblQRModule.Name = "lblQRModule"
        '
        'txtPrice_type_amount
        '
        resources.ApplyResources(Me.txtPrice_type_amount, "txtPrice_type_amount")
        Me.txtPrice_type_amount.Name = "txtPrice_type_amount"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label62
        '
        resources.ApplyResources(Me.Label62, "Label62")
        Me.Label62.Name = "Label62"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'cboPriceType
        '
        Me.cboPriceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPriceType.DropDownWidth = 200
        resources.ApplyResources(Me.cboPriceType, "cboPriceType")
        Me.cboPriceType.FormattingEnabled = True
        Me.cboPriceType.Items.AddRange(New Object() {resources.GetString("cboPriceType.Items"), resources.GetString("cboPriceType.Items1"), resources.GetString("cboPriceType.Items2"), resources.GetString("cboPriceType.Items3")})
        Me.cboPriceType.Name = "cboPriceType"
        '
        'Label61
        '
        resources.ApplyResources(Me.Label61, "Label61")
        Me.Label61.Name = "Label61"
        '
        'PropertyGridControl1
        '
        resources.ApplyResources(Me.PropertyGridControl1, "PropertyGridControl1")
        Me.PropertyGridControl1.Name = "PropertyGridControl1"
        '
        'Label60
        '
        resources.ApplyResources(Me.Label60, "Label60")
        Me.Label60.Name = "Label60"
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'btnGenerate
        '
        resources.ApplyResources(Me.btnGenerate, "btnGenerate")
        Me.btnGenerate.Name = "btnGenerate"
        Me.btnGenerate.UseVisualStyleBackColor = True
        '
        'cboColour
        '
        Me.cboColour.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboColour.FormattingEnabled = True
        resources.ApplyResources(Me.cboColour, "cboColour")
        Me.cboColour.Name = "cboColour"
        '
        'Label69
        '
        resources.ApplyResources(Me.Label69, "Label69")
        Me.Label69.Name = "Label69"
        '
        'Label68
        '
        resources.ApplyResources(Me.Label68, "Label68")
        Me.Label68.Name = "Label68"
        '
        'cboItemStatus
        '
        Me.cboItemStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboItemStatus, "cboItemStatus")
        Me.cboItemStatus.FormattingEnabled = True
        Me.cboItemStatus.Items.AddRange(New Object() {resources.GetString("cboItemStatus.Items"), resources.GetString("cboItemStatus.Items1")})
        Me.cboItemStatus.Name = "cboItemStatus"
        '
        'lblMaxDiscount
        '
        resources.ApplyResources(Me.lblMaxDiscount, "lblMaxDiscount")
        Me.lblMaxDiscount.Name = "lblMaxDiscount"
        '
        'Label46
        '
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.Name = "Label46"
        '
        'txtMinPrice
        '
        resources.ApplyResources(Me.txtMinPrice, "txtMinPrice")
        Me.txtMinPrice.Name = "txtMinPrice"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtInitialOnHand
        '
        resources.ApplyResources(Me.txtInitialOnHand, "txtInitialOnHand")
        Me.txtInitialOnHand.Name = "txtInitialOnHand"
        '
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.chkRejectPriceLessThanCost)
        Me.GroupBox25.Controls.Add(Me.chkAlertPriceLessThanCost)
        Me.GroupBox25.Controls.Add(Me.chkAutoPop)
        resources.ApplyResources(Me.GroupBox25, "GroupBox25")
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.TabStop = False
        '
        'chkRejectPriceLessThanCost
        '
        resources.ApplyResources(Me.chkRejectPriceLessThanCost, "chkRejectPriceLessThanCost")
        Me.chkRejectPriceLessThanCost.Name = "chkRejectPriceLessThanCost"
        Me.chkRejectPriceLessThanCost.UseVisualStyleBackColor = True
        '
        'chkAlertPriceLessThanCost
        '
        resources.ApplyResources(Me.chkAlertPriceLessThanCost, "chkAlertPriceLessThanCost")
        Me.chkAlertPriceLessThanCost.Name = "chkAlertPriceLessThanCost"
        Me.chkAlertPriceLessThanCost.UseVisualStyleBackColor = True
        '
        'chkAutoPop
        '
        resources.ApplyResources(Me.chkAutoPop, "chkAutoPop")
        Me.chkAutoPop.Name = "chkAutoPop"
        Me.chkAutoPop.UseVisualStyleBackColor = True
        '
        'txtItemName
        '
        resources.ApplyResources(Me.txtItemName, "txtItemName")
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.ReadOnly = True
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        '
        'txtStandardPrice
        '
        resources.ApplyResources(Me.txtStandardPrice, "txtStandardPrice")
        Me.txtStandardPrice.Name = "txtStandardPrice"
        '
        'txtMfgCode
        '
        resources.ApplyResources(Me.txtMfgCode, "txtMfgCode")
        Me.txtMfgCode.Name = "txtMfgCode"
        '
        'txtItemPrice
        '
        resources.ApplyResources(Me.txtItemPrice, "txtItemPrice")
        Me.txtItemPrice.Name = "txtItemPrice"
        '
        'txtonHand
        '
        resources.ApplyResources(Me.txtonHand, "txtonHand")
        Me.txtonHand.Name = "txtonHand"
        Me.txtonHand.ReadOnly = True
        '
        'txtPriceTitle
        '
        resources.ApplyResources(Me.txtPriceTitle, "txtPriceTitle")
        Me.txtPriceTitle.Name = "txtPriceTitle"
        '
        'txtcost
        '
        resources.ApplyResources(Me.txtcost, "txtcost")
        Me.txtcost.Name = "txtcost"
        '
        'cboProp
        '
        Me.cboProp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboProp, "cboProp")
        Me.cboProp.FormattingEnabled = True
        Me.cboProp.Name = "cboProp"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'lbProp
        '
        resources.ApplyResources(Me.lbProp, "lbProp")
        Me.lbProp.Name = "lbProp"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'lblBarcodeSet
        '
        resources.ApplyResources(Me.lblBarcodeSet, "lblBarcodeSet")
        Me.lblBarcodeSet.Name = "lblBarcodeSet"
        '
        'cboBarcodeSet
        '
        Me.cboBarcodeSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboBarcodeSet, "cboBarcodeSet")
        Me.cboBarcodeSet.FormattingEnabled = True
        Me.cboBarcodeSet.Name = "cboBarcodeSet"
        '
        'lblOnHand
        '
        resources.ApplyResources(Me.lblOnHand, "lblOnHand")
        Me.lblOnHand.Name = "lblOnHand"
        '
        'cboCategory
        '
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.DropDownWidth = 662
        resources.ApplyResources(Me.cboCategory, "cboCategory")
        Me.cboCategory.FormattingEnabled = True
        Me.cboCategory.Name = "cboCategory"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'cboUnit
        '
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.FormattingEnabled = True
        Me.cboUnit.Name = "cboUnit"
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.DropDownWidth = 250
        resources.ApplyResources(Me.cboType, "cboType")
        Me.cboType.FormattingEnabled = True
        Me.cboType.Name = "cboType"
        '
        'lblCostType
        '
        resources.ApplyResources(Me.lblCostType, "lblCostType")
        Me.lblCostType.Name = "lblCostType"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'cbocosttype
        '
        Me.cbocosttype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbocosttype, "cbocosttype")
        Me.cbocosttype.FormattingEnabled = True
        Me.cbocosttype.Items.AddRange(New Object() {resources.GetString("cbocosttype.Items"), resources.GetString("cbocosttype.Items1"), resources.GetString("cbocosttype.Items2"), resources.GetString("cbocosttype.Items3")})
        Me.cbocosttype.Name = "cbocosttype"
        '
        'btnEditItemName
        '
        resources.ApplyResources(Me.btnEditItemName, "btnEditItemName")
        Me.btnEditItemName.Name = "btnEditItemName"
        Me.btnEditItemName.UseVisualStyleBackColor = True
        '
        'tTax
        '
        Me.tTax.Controls.Add(Me.GroupBox7)
        Me.tTax.Controls.Add(Me.GroupBox5)
        Me.tTax.Controls.Add(Me.GroupBox4)
        Me.tTax.Controls.Add(Me.GroupBox17)
        Me.tTax.Controls.Add(Me.GroupBox13)
        resources.ApplyResources(Me.tTax, "tTax")
        Me.tTax.Name = "tTax"
        Me.tTax.UseVisualStyleBackColor = True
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
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'Label81
        '
        resources.ApplyResources(Me.Label81, "Label81")
        Me.Label81.Name = "Label81"
        '
        'cboTourismTaxGL
        '
        Me.cboTourismTaxGL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTourismTaxGL.DropDownWidth = 300
        resources.ApplyResources(Me.cboTourismTaxGL, "cboTourismTaxGL")
        Me.cboTourismTaxGL.FormattingEnabled = True
        Me.cboTourismTaxGL.Name = "cboTourismTaxGL"
        '
        'txtTourismTaxValue
        '
        resources.ApplyResources(Me.txtTourismTaxValue, "txtTourismTaxValue")
        Me.txtTourismTaxValue.Name = "txtTourismTaxValue"
        '
        'Label82
        '
        resources.ApplyResources(Me.Label82, "Label82")
        Me.Label82.Name = "Label82"
        '
        'chkTourismTaxEnabled
        '
        resources.ApplyResources(Me.chkTourismTaxEnabled, "chkTourismTaxEnabled")
        Me.chkTourismTaxEnabled.Name = "chkTourismTaxEnabled"
        Me.chkTourismTaxEnabled.UseVisualStyleBackColor = True
        '
        'Label84
        '
        resources.ApplyResources(Me.Label84, "Label84")
        Me.Label84.Name = "Label84"
        '
        'cboTourismTaxType
        '
        Me.cboTourismTaxType.DropDownHeight = 130
        Me.cboTourismTaxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTourismTaxType.DropDownWidth = 200
        resources.ApplyResources(Me.cboTourismTaxType, "cboTourismTaxType")
        Me.cboTourismTaxType.FormattingEnabled = True
        Me.cboTourismTaxType.Items.AddRange(New Object() {resources.GetString("cboTourismTaxType.Items")})
        Me.cboTourismTaxType.Name = "cboTourismTaxType"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.gleInputTaxGL)
        Me.GroupBox5.Controls.Add(Me.Label64)
        Me.GroupBox5.Controls.Add(Me.TextBox1)
        Me.GroupBox5.Controls.Add(Me.Label65)
        Me.GroupBox5.Controls.Add(Me.Label66)
        Me.GroupBox5.Controls.Add(Me.CheckBox1)
        Me.GroupBox5.Controls.Add(Me.cboInputTaxCode)
        Me.GroupBox5.Controls.Add(Me.Label67)
        Me.GroupBox5.Controls.Add(Me.ComboBox4)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'gleInputTaxGL
        '
        resources.ApplyResources(Me.gleInputTaxGL, "gleInputTaxGL")
        Me.gleInputTaxGL.Name = "gleInputTaxGL"
        Me.gleInputTaxGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("gleInputTaxGL.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.gleInputTaxGL.Properties.NullText = resources.GetString("gleInputTaxGL.Properties.NullText")
        Me.gleInputTaxGL.Properties.View = Me.GridView5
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
        resources.ApplyResources(Me.Label64, "Label64")
        Me.Label64.Name = "Label64"
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'Label65
        '
        resources.ApplyResources(Me.Label65, "Label65")
        Me.Label65.Name = "Label65"
        '
        'Label66
        '
        resources.ApplyResources(Me.Label66, "Label66")
        Me.Label66.Name = "Label66"
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'cboInputTaxCode
        '
        Me.cboInputTaxCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInputTaxCode.DropDownWidth = 350
        resources.ApplyResources(Me.cboInputTaxCode, "cboInputTaxCode")
        Me.cboInputTaxCode.FormattingEnabled = True
        Me.cboInputTaxCode.Name = "cboInputTaxCode"
        '
        'Label67
        '
        resources.ApplyResources(Me.Label67, "Label67")
        Me.Label67.Name = "Label67"
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownHeight = 130
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.DropDownWidth = 200
        resources.ApplyResources(Me.ComboBox4, "ComboBox4")
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Items.AddRange(New Object() {resources.GetString("ComboBox4.Items"), resources.GetString("ComboBox4.Items1"), resources.GetString("ComboBox4.Items2"), resources.GetString("ComboBox4.Items3")})
        Me.ComboBox4.Name = "ComboBox4"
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
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'gleTaxGL
        '
        resources.ApplyResources(Me.gleTaxGL, "gleTaxGL")
        Me.gleTaxGL.Name = "gleTaxGL"
        Me.gleTaxGL.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("gleTaxGL.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.gleTaxGL.Properties.NullText = resources.GetString("gleTaxGL.Properties.NullText")
        Me.gleTaxGL.Properties.View = Me.GridView4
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
        resources.ApplyResources(Me.Label125, "Label125")
        Me.Label125.Name = "Label125"
        '
        'Label63
        '
        resources.ApplyResources(Me.Label63, "Label63")
        Me.Label63.Name = "Label63"
        '
        'txtTaxValue
        '
        resources.ApplyResources(Me.txtTaxValue, "txtTaxValue")
        Me.txtTaxValue.Name = "txtTaxValue"
        '
        'btnTaxHelp
        '
        resources.ApplyResources(Me.btnTaxHelp, "btnTaxHelp")
        Me.btnTaxHelp.Name = "btnTaxHelp"
        Me.btnTaxHelp.UseVisualStyleBackColor = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        '
        'chkTaxEnabled
        '
        resources.ApplyResources(Me.chkTaxEnabled, "chkTaxEnabled")
        Me.chkTaxEnabled.Name = "chkTaxEnabled"
        Me.chkTaxEnabled.UseVisualStyleBackColor = True
        '
        'cboTaxCode
        '
        Me.cboTaxCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxCode.DropDownWidth = 350
        resources.ApplyResources(Me.cboTaxCode, "cboTaxCode")
        Me.cboTaxCode.FormattingEnabled = True
        Me.cboTaxCode.Name = "cboTaxCode"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'cboTaxType
        '
        Me.cboTaxType.DropDownHeight = 130
        Me.cboTaxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxType.DropDownWidth = 200
        resources.ApplyResources(Me.cboTaxType, "cboTaxType")
        Me.cboTaxType.FormattingEnabled = True
        Me.cboTaxType.Items.AddRange(New Object() {resources.GetString("cboTaxType.Items"), resources.GetString("cboTaxType.Items1"), resources.GetString("cboTaxType.Items2"), resources.GetString("cboTaxType.Items3")})
        Me.cboTaxType.Name = "cboTaxType"
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.chkSrvcEnabled)
        Me.GroupBox17.Controls.Add(Me.chkSrvcOnline)
        Me.GroupBox17.Controls.Add(Me.txtChargeAmt)
        Me.GroupBox17.Controls.Add(Me.cboChargeType)
        Me.GroupBox17.Controls.Add(Me.Label19)
        Me.GroupBox17.Controls.Add(Me.Label26)
        resources.ApplyResources(Me.GroupBox17, "GroupBox17")
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.TabStop = False
        '
        'chkSrvcEnabled
        '
        resources.ApplyResources(Me.chkSrvcEnabled, "chkSrvcEnabled")
        Me.chkSrvcEnabled.Checked = True
        Me.chkSrvcEnabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSrvcEnabled.Name = "chkSrvcEnabled"
        Me.chkSrvcEnabled.UseVisualStyleBackColor = True
        '
        'chkSrvcOnline
        '
        resources.ApplyResources(Me.chkSrvcOnline, "chkSrvcOnline")
        Me.chkSrvcOnline.Checked = True
        Me.chkSrvcOnline.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSrvcOnline.Name = "chkSrvcOnline"
        Me.chkSrvcOnline.UseVisualStyleBackColor = True
        '
        'txtChargeAmt
        '
        resources.ApplyResources(Me.txtChargeAmt, "txtChargeAmt")
        Me.txtChargeAmt.Name = "txtChargeAmt"
        '
        'cboChargeType
        '
        Me.cboChargeType.DisplayMember = "Percentage"
        resources.ApplyResources(Me.cboChargeType, "cboChargeType")
        Me.cboChargeType.FormattingEnabled = True
        Me.cboChargeType.Items.AddRange(New Object() {resources.GetString("cboChargeType.Items"), resources.GetString("cboChargeType.Items1")})
        Me.cboChargeType.Name = "cboChargeType"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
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
        resources.ApplyResources(Me.GroupBox13, "GroupBox13")
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.TabStop = False
        '
        'Label132
        '
        resources.ApplyResources(Me.Label132, "Label132")
        Me.Label132.Name = "Label132"
        '
        'txtTaxLabel
        '
        resources.ApplyResources(Me.txtTaxLabel, "txtTaxLabel")
        Me.txtTaxLabel.Name = "txtTaxLabel"
        '
        'Label131
        '
        resources.ApplyResources(Me.Label131, "Label131")
        Me.Label131.Name = "Label131"
        '
        'chkTaxEnable
        '
        resources.ApplyResources(Me.chkTaxEnable, "chkTaxEnable")
        Me.chkTaxEnable.Checked = True
        Me.chkTaxEnable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTaxEnable.Name = "chkTaxEnable"
        Me.chkTaxEnable.UseVisualStyleBackColor = True
        '
        'chkTaxOnline
        '
        resources.ApplyResources(Me.chkTaxOnline, "chkTaxOnline")
        Me.chkTaxOnline.Name = "chkTaxOnline"
        Me.chkTaxOnline.UseVisualStyleBackColor = True
        '
        'txtTaxAmount
        '
        resources.ApplyResources(Me.txtTaxAmount, "txtTaxAmount")
        Me.txtTaxAmount.Name = "txtTaxAmount"
        '
        'cboTaxTypeSett
        '
        Me.cboTaxTypeSett.DisplayMember = "Percentage"
        resources.ApplyResources(Me.cboTaxTypeSett, "cboTaxTypeSett")
        Me.cboTaxTypeSett.FormattingEnabled = True
        Me.cboTaxTypeSett.Items.AddRange(New Object() {resources.GetString("cboTaxTypeSett.Items"), resources.GetString("cboTaxTypeSett.Items1"), resources.GetString("cboTaxTypeSett.Items2"), resources.GetString("cboTaxTypeSett.Items3"), resources.GetString("cboTaxTypeSett.Items4")})
        Me.cboTaxTypeSett.Name = "cboTaxTypeSett"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'tPrices
        '
        Me.tPrices.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.tPrices, "tPrices")
        Me.tPrices.Name = "tPrices"
        Me.tPrices.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.propPrice)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.splitPrices)
        '
        'propPrice
        '
        resources.ApplyResources(Me.propPrice, "propPrice")
        Me.propPrice.Name = "propPrice"
        '
        'splitPrices
        '
        resources.ApplyResources(Me.splitPrices, "splitPrices")
        Me.splitPrices.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitPrices.Name = "splitPrices"
        '
        'splitPrices.Panel1
        '
        Me.splitPrices.Panel1.Controls.Add(Me.btnOfferItem)
        Me.splitPrices.Panel1.Controls.Add(Me.btnHelp)
        Me.splitPrices.Panel1.Controls.Add(Me.Label18)
        Me.splitPrices.Panel1.Controls.Add(Me.btnMemInsert)
        Me.splitPrices.Panel1.Controls.Add(Me.btnMemRemove)
        Me.splitPrices.Panel1.Controls.Add(Me.GroupBox42)
        Me.splitPrices.Panel1.Controls.Add(Me.btnMemUpdate)
        Me.splitPrices.Panel1.Controls.Add(Me.GroupBox11)
        '
        'splitPrices.Panel2
        '
        Me.splitPrices.Panel2.Controls.Add(Me.gcPrice)
        '
        'btnOfferItem
        '
        resources.ApplyResources(Me.btnOfferItem, "btnOfferItem")
        Me.btnOfferItem.Name = "btnOfferItem"
        Me.btnOfferItem.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'btnMemInsert
        '
        resources.ApplyResources(Me.btnMemInsert, "btnMemInsert")
        Me.btnMemInsert.Image = My.Resources.Resources.comment_32x32
        Me.btnMemInsert.Name = "btnMemInsert"
        Me.btnMemInsert.UseVisualStyleBackColor = True
        '
        'btnMemRemove
        '
        resources.ApplyResources(Me.btnMemRemove, "btnMemRemove")
        Me.btnMemRemove.Image = My.Resources.Resources.minus
        Me.btnMemRemove.Name = "btnMemRemove"
        Me.btnMemRemove.UseVisualStyleBackColor = True
        '
        'GroupBox42
        '
        Me.GroupBox42.Controls.Add(Me.rdoOnlyOneItem)
        Me.GroupBox42.Controls.Add(Me.rdoAllItemsFollow)
        resources.ApplyResources(Me.GroupBox42, "GroupBox42")
        Me.GroupBox42.Name = "GroupBox42"
        Me.GroupBox42.TabStop = False
        '
        'rdoOnlyOneItem
        '
        resources.ApplyResources(Me.rdoOnlyOneItem, "rdoOnlyOneItem")
        Me.rdoOnlyOneItem.Name = "rdoOnlyOneItem"
        Me.rdoOnlyOneItem.UseVisualStyleBackColor = True
        '
        'rdoAllItemsFollow
        '
        resources.ApplyResources(Me.rdoAllItemsFollow, "rdoAllItemsFollow")
        Me.rdoAllItemsFollow.Checked = True
        Me.rdoAllItemsFollow.Name = "rdoAllItemsFollow"
        Me.rdoAllItemsFollow.TabStop = True
        Me.rdoAllItemsFollow.UseVisualStyleBackColor = True
        '
        'btnMemUpdate
        '
        resources.ApplyResources(Me.btnMemUpdate, "btnMemUpdate")
        Me.btnMemUpdate.Image = My.Resources.Resources.save_32x32
        Me.btnMemUpdate.Name = "btnMemUpdate"
        Me.btnMemUpdate.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.rdoGroupSingleItem)
        Me.GroupBox11.Controls.Add(Me.rdoGroupSameItem)
        resources.ApplyResources(Me.GroupBox11, "GroupBox11")
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.TabStop = False
        '
        'rdoGroupSingleItem
        '
        resources.ApplyResources(Me.rdoGroupSingleItem, "rdoGroupSingleItem")
        Me.rdoGroupSingleItem.Name = "rdoGroupSingleItem"
        Me.rdoGroupSingleItem.UseVisualStyleBackColor = True
        '
        'rdoGroupSameItem
        '
        resources.ApplyResources(Me.rdoGroupSameItem, "rdoGroupSameItem")
        Me.rdoGroupSameItem.Checked = True
        Me.rdoGroupSameItem.Name = "rdoGroupSameItem"
        Me.rdoGroupSameItem.TabStop = True
        Me.rdoGroupSameItem.UseVisualStyleBackColor = True
        '
        'gcPrice
        '
        resources.ApplyResources(Me.gcPrice, "gcPrice")
        Me.gcPrice.MainView = Me.gvPrice
        Me.gcPrice.Name = "gcPrice"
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
        'tSets
        '
        Me.tSets.Controls.Add(Me.GroupBox9)
        Me.tSets.Controls.Add(Me.GroupBox8)
        resources.ApplyResources(Me.tSets, "tSets")
        Me.tSets.Name = "tSets"
        Me.tSets.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.btnDelete)
        Me.GroupBox9.Controls.Add(Me.txtSetName)
        Me.GroupBox9.Controls.Add(Me.cboSetStatus)
        Me.GroupBox9.Controls.Add(Me.btnAddItem)
        Me.GroupBox9.Controls.Add(Me.cboSetColor)
        Me.GroupBox9.Controls.Add(Me.lblOption)
        Me.GroupBox9.Controls.Add(Me.Label86)
        Me.GroupBox9.Controls.Add(Me.nudSequence)
        Me.GroupBox9.Controls.Add(Me.Label85)
        Me.GroupBox9.Controls.Add(Me.gcItemSetItem)
        Me.GroupBox9.Controls.Add(Me.Label75)
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'txtSetName
        '
        resources.ApplyResources(Me.txtSetName, "txtSetName")
        Me.txtSetName.Name = "txtSetName"
        '
        'cboSetStatus
        '
        Me.cboSetStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSetStatus.FormattingEnabled = True
        Me.cboSetStatus.Items.AddRange(New Object() {resources.GetString("cboSetStatus.Items"), resources.GetString("cboSetStatus.Items1")})
        resources.ApplyResources(Me.cboSetStatus, "cboSetStatus")
        Me.cboSetStatus.Name = "cboSetStatus"
        '
        'btnAddItem
        '
        resources.ApplyResources(Me.btnAddItem, "btnAddItem")
        Me.btnAddItem.Name = "btnAddItem"
        Me.btnAddItem.UseVisualStyleBackColor = True
        '
        'cboSetColor
        '
        Me.cboSetColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboSetColor.DropDownWidth = 300
        Me.cboSetColor.FormattingEnabled = True
        resources.ApplyResources(Me.cboSetColor, "cboSetColor")
        Me.cboSetColor.Name = "cboSetColor"
        '
        'lblOption
        '
        resources.ApplyResources(Me.lblOption, "lblOption")
        Me.lblOption.Name = "lblOption"
        '
        'Label86
        '
        resources.ApplyResources(Me.Label86, "Label86")
        Me.Label86.Name = "Label86"
        '
        'nudSequence
        '
        resources.ApplyResources(Me.nudSequence, "nudSequence")
        Me.nudSequence.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudSequence.Name = "nudSequence"
        '
        'Label85
        '
        resources.ApplyResources(Me.Label85, "Label85")
        Me.Label85.Name = "Label85"
        '
        'gcItemSetItem
        '
        resources.ApplyResources(Me.gcItemSetItem, "gcItemSetItem")
        Me.gcItemSetItem.MainView = Me.gvItemSetItem
        Me.gcItemSetItem.Name = "gcItemSetItem"
        Me.gcItemSetItem.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItemSetItem})
        '
        'gvItemSetItem
        '
        Me.gvItemSetItem.Appearance.Row.Font = CType(resources.GetObject("gvItemSetItem.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvItemSetItem.Appearance.Row.Options.UseFont = True
        Me.gvItemSetItem.GridControl = Me.gcItemSetItem
        Me.gvItemSetItem.IndicatorWidth = 40
        Me.gvItemSetItem.Name = "gvItemSetItem"
        Me.gvItemSetItem.OptionsBehavior.Editable = False
        Me.gvItemSetItem.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvItemSetItem.OptionsPrint.PrintPreview = True
        Me.gvItemSetItem.OptionsView.ColumnAutoWidth = False
        Me.gvItemSetItem.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.SmartTag
        Me.gvItemSetItem.OptionsView.ShowFooter = True
        Me.gvItemSetItem.OptionsView.ShowGroupPanel = False
        '
        'Label75
        '
        resources.ApplyResources(Me.Label75, "Label75")
        Me.Label75.Name = "Label75"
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
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'dgwItemSetsList
        '
        Me.dgwItemSetsList.AllowUserToAddRows = False
        Me.dgwItemSetsList.AllowUserToDeleteRows = False
        Me.dgwItemSetsList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwItemSetsList, "dgwItemSetsList")
        Me.dgwItemSetsList.Name = "dgwItemSetsList"
        Me.dgwItemSetsList.RowHeadersVisible = False
        '
        'nuSetQty
        '
        resources.ApplyResources(Me.nuSetQty, "nuSetQty")
        Me.nuSetQty.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuSetQty.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuSetQty.Name = "nuSetQty"
        Me.nuSetQty.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnInsertSet
        '
        resources.ApplyResources(Me.btnInsertSet, "btnInsertSet")
        Me.btnInsertSet.Image = My.Resources.Resources.comment_32x32
        Me.btnInsertSet.Name = "btnInsertSet"
        Me.btnInsertSet.UseVisualStyleBackColor = True
        '
        'btnRemoveSet
        '
        resources.ApplyResources(Me.btnRemoveSet, "btnRemoveSet")
        Me.btnRemoveSet.Image = My.Resources.Resources.minus
        Me.btnRemoveSet.Name = "btnRemoveSet"
        Me.btnRemoveSet.UseVisualStyleBackColor = True
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'cboAvailableSets
        '
        Me.cboAvailableSets.DropDownHeight = 130
        Me.cboAvailableSets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAvailableSets.DropDownWidth = 200
        Me.cboAvailableSets.FormattingEnabled = True
        resources.ApplyResources(Me.cboAvailableSets, "cboAvailableSets")
        Me.cboAvailableSets.Name = "cboAvailableSets"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'tOptions
        '
        Me.tOptions.Controls.Add(Me.gcopt)
        Me.tOptions.Controls.Add(Me.btnReset)
        Me.tOptions.Controls.Add(Me.btnGetImg)
        Me.tOptions.Controls.Add(Me.btnWebCam)
        Me.tOptions.Controls.Add(Me.btnDownload)
        Me.tOptions.Controls.Add(Me.btnUpload)
        resources.ApplyResources(Me.tOptions, "tOptions")
        Me.tOptions.Name = "tOptions"
        Me.tOptions.UseVisualStyleBackColor = True
        '
        'gcopt
        '
        resources.ApplyResources(Me.gcopt, "gcopt")
        Me.gcopt.MainView = Me.gvopt
        Me.gcopt.Name = "gcopt"
        Me.gcopt.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvopt})
        '
        'gvopt
        '
        Me.gvopt.ActiveFilterEnabled = False
        Me.gvopt.GridControl = Me.gcopt
        Me.gvopt.Name = "gvopt"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnGetImg
        '
        resources.ApplyResources(Me.btnGetImg, "btnGetImg")
        Me.btnGetImg.Name = "btnGetImg"
        Me.btnGetImg.UseVisualStyleBackColor = True
        '
        'btnWebCam
        '
        resources.ApplyResources(Me.btnWebCam, "btnWebCam")
        Me.btnWebCam.Name = "btnWebCam"
        Me.btnWebCam.UseVisualStyleBackColor = True
        '
        'btnDownload
        '
        resources.ApplyResources(Me.btnDownload, "btnDownload")
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'btnUpload
        '
        resources.ApplyResources(Me.btnUpload, "btnUpload")
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.UseVisualStyleBackColor = True
        '
        'tAffiliate
        '
        Me.tAffiliate.Controls.Add(Me.Button1)
        Me.tAffiliate.Controls.Add(Me.Button2)
        Me.tAffiliate.Controls.Add(Me.cboAttachAffiliateModel)
        Me.tAffiliate.Controls.Add(Me.Label42)
        resources.ApplyResources(Me.tAffiliate, "tAffiliate")
        Me.tAffiliate.Name = "tAffiliate"
        Me.tAffiliate.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Image = My.Resources.Resources.empty_32
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Image = My.Resources.Resources.save_32x32
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'cboAttachAffiliateModel
        '
        Me.cboAttachAffiliateModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAttachAffiliateModel.FormattingEnabled = True
        resources.ApplyResources(Me.cboAttachAffiliateModel, "cboAttachAffiliateModel")
        Me.cboAttachAffiliateModel.Name = "cboAttachAffiliateModel"
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        '
        'tVendor
        '
        Me.tVendor.Controls.Add(Me.dtpToDate)
        Me.tVendor.Controls.Add(Me.dtpFromDate)
        Me.tVendor.Controls.Add(Me.tsVendorItem)
        Me.tVendor.Controls.Add(Me.Label41)
        Me.tVendor.Controls.Add(Me.Label16)
        Me.tVendor.Controls.Add(Me.Label28)
        Me.tVendor.Controls.Add(Me.txtPrice)
        Me.tVendor.Controls.Add(Me.cboCurrency)
        Me.tVendor.Controls.Add(Me.Label29)
        Me.tVendor.Controls.Add(Me.Label12)
        Me.tVendor.Controls.Add(Me.cboVendor)
        Me.tVendor.Controls.Add(Me.dgwVendor)
        resources.ApplyResources(Me.tVendor, "tVendor")
        Me.tVendor.Name = "tVendor"
        Me.tVendor.UseVisualStyleBackColor = True
        '
        'dtpToDate
        '
        resources.ApplyResources(Me.dtpToDate, "dtpToDate")
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Name = "dtpToDate"
        '
        'dtpFromDate
        '
        resources.ApplyResources(Me.dtpFromDate, "dtpFromDate")
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFromDate.Name = "dtpFromDate"
        '
        'tsVendorItem
        '
        resources.ApplyResources(Me.tsVendorItem, "tsVendorItem")
        Me.tsVendorItem.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsVendorItem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsAttachVendor, Me.tsUpdateVendor, Me.tsDeleteVendor, Me.tsNewVendor})
        Me.tsVendorItem.Name = "tsVendorItem"
        '
        'tsAttachVendor
        '
        Me.tsAttachVendor.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsAttachVendor, "tsAttachVendor")
        Me.tsAttachVendor.Name = "tsAttachVendor"
        '
        'tsUpdateVendor
        '
        Me.tsUpdateVendor.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsUpdateVendor, "tsUpdateVendor")
        Me.tsUpdateVendor.Name = "tsUpdateVendor"
        '
        'tsDeleteVendor
        '
        resources.ApplyResources(Me.tsDeleteVendor, "tsDeleteVendor")
        Me.tsDeleteVendor.Name = "tsDeleteVendor"
        '
        'tsNewVendor
        '
        resources.ApplyResources(Me.tsNewVendor, "tsNewVendor")
        Me.tsNewVendor.Name = "tsNewVendor"
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'txtPrice
        '
        resources.ApplyResources(Me.txtPrice, "txtPrice")
        Me.txtPrice.Name = "txtPrice"
        '
        'cboCurrency
        '
        Me.cboCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrency.FormattingEnabled = True
        Me.cboCurrency.Items.AddRange(New Object() {resources.GetString("cboCurrency.Items"), resources.GetString("cboCurrency.Items1")})
        resources.ApplyResources(Me.cboCurrency, "cboCurrency")
        Me.cboCurrency.Name = "cboCurrency"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'cboVendor
        '
        Me.cboVendor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVendor.FormattingEnabled = True
        resources.ApplyResources(Me.cboVendor, "cboVendor")
        Me.cboVendor.Name = "cboVendor"
        '
        'dgwVendor
        '
        Me.dgwVendor.AllowUserToAddRows = False
        Me.dgwVendor.AllowUserToDeleteRows = False
        Me.dgwVendor.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwVendor.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.dgwVendor, "dgwVendor")
        Me.dgwVendor.Name = "dgwVendor"
        '
        'tIngredients
        '
        Me.tIngredients.Controls.Add(Me.btnSaveIngre)
        Me.tIngredients.Controls.Add(Me.btnIncludeIngre)
        Me.tIngredients.Controls.Add(Me.btnExcludeIngre)
        Me.tIngredients.Controls.Add(Me.gcIngreDtl)
        Me.tIngredients.Controls.Add(Me.gcIngre)
        resources.ApplyResources(Me.tIngredients, "tIngredients")
        Me.tIngredients.Name = "tIngredients"
        Me.tIngredients.UseVisualStyleBackColor = True
        '
        'btnSaveIngre
        '
        resources.ApplyResources(Me.btnSaveIngre, "btnSaveIngre")
        Me.btnSaveIngre.Name = "btnSaveIngre"
        Me.btnSaveIngre.UseVisualStyleBackColor = True
        '
        'btnIncludeIngre
        '
        resources.ApplyResources(Me.btnIncludeIngre, "btnIncludeIngre")
        Me.btnIncludeIngre.Name = "btnIncludeIngre"
        Me.btnIncludeIngre.UseVisualStyleBackColor = True
        '
        'btnExcludeIngre
        '
        resources.ApplyResources(Me.btnExcludeIngre, "btnExcludeIngre")
        Me.btnExcludeIngre.Name = "btnExcludeIngre"
        Me.btnExcludeIngre.UseVisualStyleBackColor = True
        '
        'gcIngreDtl
        '
        resources.ApplyResources(Me.gcIngreDtl, "gcIngreDtl")
        Me.gcIngreDtl.MainView = Me.gvIngreDtl
        Me.gcIngreDtl.Name = "gcIngreDtl"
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
        resources.ApplyResources(Me.gcIngre, "gcIngre")
        Me.gcIngre.MainView = Me.gvIngre
        Me.gcIngre.Name = "gcIngre"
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
        resources.ApplyResources(Me.tProp, "tProp")
        Me.tProp.Name = "tProp"
        Me.tProp.UseVisualStyleBackColor = True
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
        resources.ApplyResources(Me.grpProp_book, "grpProp_book")
        Me.grpProp_book.Name = "grpProp_book"
        Me.grpProp_book.TabStop = False
        '
        'book_txtExcerpt
        '
        resources.ApplyResources(Me.book_txtExcerpt, "book_txtExcerpt")
        Me.book_txtExcerpt.Name = "book_txtExcerpt"
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
        '
        'book_txtDesc
        '
        resources.ApplyResources(Me.book_txtDesc, "book_txtDesc")
        Me.book_txtDesc.Name = "book_txtDesc"
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Name = "Label51"
        '
        'book_cboLang
        '
        Me.book_cboLang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.book_cboLang, "book_cboLang")
        Me.book_cboLang.FormattingEnabled = True
        Me.book_cboLang.Name = "book_cboLang"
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
        'book_nuYear
        '
        resources.ApplyResources(Me.book_nuYear, "book_nuYear")
        Me.book_nuYear.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.book_nuYear.Minimum = New Decimal(New Integer() {2, 0, 0, -2147483648})
        Me.book_nuYear.Name = "book_nuYear"
        '
        'book_cboPublisher
        '
        Me.book_cboPublisher.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.book_cboPublisher, "book_cboPublisher")
        Me.book_cboPublisher.FormattingEnabled = True
        Me.book_cboPublisher.Name = "book_cboPublisher"
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'book_txtCoAuthor
        '
        resources.ApplyResources(Me.book_txtCoAuthor, "book_txtCoAuthor")
        Me.book_txtCoAuthor.Name = "book_txtCoAuthor"
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Name = "Label47"
        '
        'book_txtAuthor
        '
        resources.ApplyResources(Me.book_txtAuthor, "book_txtAuthor")
        Me.book_txtAuthor.Name = "book_txtAuthor"
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Name = "Label44"
        '
        'tsItemMain
        '
        Me.tsItemMain.CanOverflow = False
        resources.ApplyResources(Me.tsItemMain, "tsItemMain")
        Me.tsItemMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsItemMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSetting, Me.tsBtnNewItem, Me.tsBtnSave, Me.tsBtnTransaction, Me.tsBtnBarcodeList, Me.tsBatches, Me.tsBtnReceive, Me.tsBtnQuickReceive, Me.tsbtnPrev, Me.tsItemList, Me.tsBtnNext})
        Me.tsItemMain.Name = "tsItemMain"
        '
        'tsBtnSetting
        '
        resources.ApplyResources(Me.tsBtnSetting, "tsBtnSetting")
        Me.tsBtnSetting.Name = "tsBtnSetting"
        '
        'tsBtnNewItem
        '
        resources.ApplyResources(Me.tsBtnNewItem, "tsBtnNewItem")
        Me.tsBtnNewItem.Name = "tsBtnNewItem"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'tsBtnTransaction
        '
        resources.ApplyResources(Me.tsBtnTransaction, "tsBtnTransaction")
        Me.tsBtnTransaction.Name = "tsBtnTransaction"
        '
        'tsBtnBarcodeList
        '
        resources.ApplyResources(Me.tsBtnBarcodeList, "tsBtnBarcodeList")
        Me.tsBtnBarcodeList.Name = "tsBtnBarcodeList"
        '
        'tsBatches
        '
        resources.ApplyResources(Me.tsBatches, "tsBatches")
        Me.tsBatches.Name = "tsBatches"
        '
        'tsBtnReceive
        '
        resources.ApplyResources(Me.tsBtnReceive, "tsBtnReceive")
        Me.tsBtnReceive.Name = "tsBtnReceive"
        '
        'tsBtnQuickReceive
        '
        resources.ApplyResources(Me.tsBtnQuickReceive, "tsBtnQuickReceive")
        Me.tsBtnQuickReceive.Name = "tsBtnQuickReceive"
        '
        'tsbtnPrev
        '
        Me.tsbtnPrev.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsbtnPrev, "tsbtnPrev")
        Me.tsbtnPrev.Name = "tsbtnPrev"
        '
        'tsItemList
        '
        Me.tsItemList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tsItemList.Name = "tsItemList"
        resources.ApplyResources(Me.tsItemList, "tsItemList")
        '
        'tsBtnNext
        '
        Me.tsBtnNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnNext, "tsBtnNext")
        Me.tsBtnNext.Name = "tsBtnNext"
        '
        'frmItem3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmItem3x"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tItemInfo.ResumeLayout(False)
        Me.tItemInfo.PerformLayout()
        CType(Me.leCogGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lePurchaseGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leSalesGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PropertyGridControl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PropertyGridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.tTax.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.gleInputTaxGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.gleTaxGL.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.tPrices.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.propPrice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitPrices.Panel1.ResumeLayout(False)
        Me.splitPrices.Panel1.PerformLayout()
        Me.splitPrices.Panel2.ResumeLayout(False)
        CType(Me.splitPrices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitPrices.ResumeLayout(False)
        Me.GroupBox42.ResumeLayout(False)
        Me.GroupBox42.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        CType(Me.gcPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPrice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tSets.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.nudSequence, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcItemSetItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemSetItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.dgwItemSetsList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuSetQty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tOptions.ResumeLayout(False)
        CType(Me.gcopt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvopt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tAffiliate.ResumeLayout(False)
        Me.tAffiliate.PerformLayout()
        Me.tVendor.ResumeLayout(False)
        Me.tVendor.PerformLayout()
        Me.tsVendorItem.ResumeLayout(False)
        Me.tsVendorItem.PerformLayout()
        CType(Me.dgwVendor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tIngredients.ResumeLayout(False)
        CType(Me.gcIngreDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvIngreDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcIngre, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvIngre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tProp.ResumeLayout(False)
        Me.grpProp_book.ResumeLayout(False)
        Me.grpProp_book.PerformLayout()
        CType(Me.book_nuYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsItemMain.ResumeLayout(False)
        Me.tsItemMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
