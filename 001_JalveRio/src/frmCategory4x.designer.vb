Partial Class frmCategory4x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCategory4x))
        Me.Label24 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.chkDiscountEnabled = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboTimeType = New System.Windows.Forms.ComboBox()
        Me.cboDiscountType = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.txtDiscount = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPic = New System.Windows.Forms.TextBox()
        Me.txtCatnameOri = New System.Windows.Forms.TextBox()
        Me.btnPic = New System.Windows.Forms.Button()
        Me.txtTerminals = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtCatname = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.PB1 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nuCatPurchaseLimit = New System.Windows.Forms.NumericUpDown()
        Me.cboColour = New System.Windows.Forms.ComboBox()
        Me.cboBatch = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.chkAllBranch = New System.Windows.Forms.CheckBox()
        Me.chkdisablecat = New System.Windows.Forms.CheckBox()
        Me.chkCustPrepaid = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboParentCategory = New System.Windows.Forms.ComboBox()
        Me.nuSequence = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cboBranch = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.dgwBranch = New System.Windows.Forms.DataGridView()
        Me.btnAddBranch = New System.Windows.Forms.Button()
        Me.btnDeleteBranch = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.splitcategory = New System.Windows.Forms.SplitContainer()
        Me.btnSearchTree = New System.Windows.Forms.Button()
        Me.txtSearchTree = New System.Windows.Forms.TextBox()
        Me.btnCollapse = New System.Windows.Forms.Button()
        Me.btnUpdateList = New System.Windows.Forms.Button()
        Me.btnCatRefresh = New System.Windows.Forms.Button()
        Me.treeCategory = New System.Windows.Forms.TreeView()
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPage1 = New DevExpress.XtraTab.XtraTabPage()
        Me.XtraTabPage2 = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.chkVoucher = New System.Windows.Forms.CheckBox()
        Me.txtVoucherMin = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.nuDay = New System.Windows.Forms.NumericUpDown()
        Me.chkPickupEnabled = New System.Windows.Forms.CheckBox()
        Me.nuw_days = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.nuService_days = New System.Windows.Forms.NumericUpDown()
        Me.chkWarrantyEnabled = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkServiceEnabled = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtIns = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtTax = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboTaxType = New System.Windows.Forms.ComboBox()
        Me.chkTaxEnabled = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ItemType = New DevExpress.XtraTab.XtraTabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.lblOption = New System.Windows.Forms.Label()
        Me.btnTypeDelete = New System.Windows.Forms.Button()
        Me.txtTypeName = New System.Windows.Forms.TextBox()
        Me.btnTypeCancel = New System.Windows.Forms.Button()
        Me.cboTypeColor = New System.Windows.Forms.ComboBox()
        Me.btnTypeNew = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.btnTypePreview = New System.Windows.Forms.Button()
        Me.txtBasePrice = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.btnConfirm = New System.Windows.Forms.Button()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.gcItemType = New DevExpress.XtraGrid.GridControl()
        Me.gvItemType = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcItems = New DevExpress.XtraGrid.GridControl()
        Me.gvItems = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.optioncategory = New DevExpress.XtraTab.XtraTabPage()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.btnOptCategoryImport = New System.Windows.Forms.Button()
        Me.txtOptionCatName = New System.Windows.Forms.TextBox()
        Me.btnOptCategoryExport = New System.Windows.Forms.Button()
        Me.btnOptCategorySave = New System.Windows.Forms.Button()
        Me.chkOptionCategoryEnabled = New System.Windows.Forms.CheckBox()
        Me.btnOptCategoryDelete = New System.Windows.Forms.Button()
        Me.nuOptionCategory = New System.Windows.Forms.NumericUpDown()
        Me.btnOptCategoryUpdate = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.gcOptionsCat = New DevExpress.XtraGrid.GridControl()
        Me.gvOptionsCat = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.itemOptions = New DevExpress.XtraTab.XtraTabPage()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.btnOptionCategoryRefresh = New System.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.nudSequence = New System.Windows.Forms.NumericUpDown()
        Me.btnOptionImport = New System.Windows.Forms.Button()
        Me.cboOptionCat = New System.Windows.Forms.ComboBox()
        Me.txtOption = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.btnOptionExport = New System.Windows.Forms.Button()
        Me.btnOptionNew = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.btnOptionDelete = New System.Windows.Forms.Button()
        Me.btnOptionCancel = New System.Windows.Forms.Button()
        Me.txtPrice = New System.Windows.Forms.TextBox()
        Me.gcOptions = New DevExpress.XtraGrid.GridControl()
        Me.gvOptions = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainer10 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer12 = New System.Windows.Forms.SplitContainer()
        Me.btnInvertSelectionWithout = New System.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.gcItemsWithout = New DevExpress.XtraGrid.GridControl()
        Me.gvItemsWithout = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainer11 = New System.Windows.Forms.SplitContainer()
        Me.btnToRight = New System.Windows.Forms.Button()
        Me.btnToLeft = New System.Windows.Forms.Button()
        Me.SplitContainer13 = New System.Windows.Forms.SplitContainer()
        Me.btnInvertSelectionWith = New System.Windows.Forms.Button()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.gcItemsWith = New DevExpress.XtraGrid.GridControl()
        Me.gvItemsWith = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tabSet = New DevExpress.XtraTab.XtraTabPage()
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.btnAddSetItem = New System.Windows.Forms.Button()
        Me.btnSetUpdate = New System.Windows.Forms.Button()
        Me.btnSetNew = New System.Windows.Forms.Button()
        Me.txtSetName = New System.Windows.Forms.TextBox()
        Me.nuSetSequence = New System.Windows.Forms.NumericUpDown()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtCorresItem = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.btnSetCancel = New System.Windows.Forms.Button()
        Me.cboSetColour = New System.Windows.Forms.ComboBox()
        Me.btnSetItemList = New System.Windows.Forms.Button()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.cboSetStatus = New System.Windows.Forms.ComboBox()
        Me.cboSetParent = New System.Windows.Forms.ComboBox()
        Me.btnSetDelete = New System.Windows.Forms.Button()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Me.gcItemSet = New DevExpress.XtraGrid.GridControl()
        Me.gvItemSet = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcItemSetItem = New DevExpress.XtraGrid.GridControl()
        Me.gvItemSetItem = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.XtraTabPage3 = New DevExpress.XtraTab.XtraTabPage()
        Me.SplitContainer9 = New System.Windows.Forms.SplitContainer()
        Me.btnIngreSave = New System.Windows.Forms.Button()
        Me.gcGeneralTable = New DevExpress.XtraGrid.GridControl()
        Me.gvGeneralTable = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.CancelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToSQLAccountingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsNewCategoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.imgCat = New System.Windows.Forms.ImageList(Me.components)
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.SimpleLabelItem1 = New DevExpress.XtraLayout.SimpleLabelItem()
        Me.SimpleSeparator1 = New DevExpress.XtraLayout.SimpleSeparator()
        Me.SplitterItem1 = New DevExpress.XtraLayout.SplitterItem()
        Me.emptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.nuOptionCategoryLimit = New System.Windows.Forms.NumericUpDown()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuCatPurchaseLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuSequence, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwBranch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.splitcategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitcategory.Panel1.SuspendLayout()
        Me.splitcategory.Panel2.SuspendLayout()
        Me.splitcategory.SuspendLayout()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl1.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        Me.XtraTabPage2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.nuDay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuw_days, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuService_days, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.ItemType.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.gcItemType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.optioncategory.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.nuOptionCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcOptionsCat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvOptionsCat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.itemOptions.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        CType(Me.nudSequence, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer10.Panel1.SuspendLayout()
        Me.SplitContainer10.Panel2.SuspendLayout()
        Me.SplitContainer10.SuspendLayout()
        CType(Me.SplitContainer12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer12.Panel1.SuspendLayout()
        Me.SplitContainer12.Panel2.SuspendLayout()
        Me.SplitContainer12.SuspendLayout()
        CType(Me.gcItemsWithout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemsWithout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer11.Panel1.SuspendLayout()
        Me.SplitContainer11.Panel2.SuspendLayout()
        Me.SplitContainer11.SuspendLayout()
        CType(Me.SplitContainer13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer13.Panel1.SuspendLayout()
        Me.SplitContainer13.Panel2.SuspendLayout()
        Me.SplitContainer13.SuspendLayout()
        CType(Me.gcItemsWith, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemsWith, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSet.SuspendLayout()
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        CType(Me.nuSetSequence, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        CType(Me.gcItemSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcItemSetItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemSetItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabPage3.SuspendLayout()
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer9.Panel1.SuspendLayout()
        Me.SplitContainer9.Panel2.SuspendLayout()
        Me.SplitContainer9.SuspendLayout()
        CType(Me.gcGeneralTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvGeneralTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleLabelItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SimpleSeparator1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.emptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuOptionCategoryLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label24.Location = New System.Drawing.Point(379, 294)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(213, 13)
        Me.Label24.TabIndex = 158
        Me.Label24.Text = "Separate different terminals with comma(,)"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.chkDiscountEnabled)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.cboTimeType)
        Me.GroupBox2.Controls.Add(Me.cboDiscountType)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.dtpTo)
        Me.GroupBox2.Controls.Add(Me.dtpFrom)
        Me.GroupBox2.Controls.Add(Me.txtDiscount)
        Me.GroupBox2.Location = New System.Drawing.Point(28, 347)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(650, 120)
        Me.GroupBox2.TabIndex = 161
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Discount"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label22.Location = New System.Drawing.Point(63, 91)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(19, 13)
        Me.Label22.TabIndex = 107
        Me.Label22.Text = "To"
        '
        'chkDiscountEnabled
        '
        Me.chkDiscountEnabled.AutoSize = True
        Me.chkDiscountEnabled.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkDiscountEnabled.Location = New System.Drawing.Point(523, 36)
        Me.chkDiscountEnabled.Name = "chkDiscountEnabled"
        Me.chkDiscountEnabled.Size = New System.Drawing.Size(58, 17)
        Me.chkDiscountEnabled.TabIndex = 100
        Me.chkDiscountEnabled.Text = "Enable"
        Me.chkDiscountEnabled.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(292, 91)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(300, 22)
        Me.Label11.TabIndex = 101
        Me.Label11.Text = "Note: Settings will be overwritten if an item contains its own discount"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(292, 59)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(31, 13)
        Me.Label10.TabIndex = 68
        Me.Label10.Text = "Type"
        '
        'cboTimeType
        '
        Me.cboTimeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimeType.DropDownWidth = 250
        Me.cboTimeType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboTimeType.FormattingEnabled = True
        Me.cboTimeType.Items.AddRange(New Object() {"", "Time Range"})
        Me.cboTimeType.Location = New System.Drawing.Point(136, 32)
        Me.cboTimeType.Name = "cboTimeType"
        Me.cboTimeType.Size = New System.Drawing.Size(143, 21)
        Me.cboTimeType.TabIndex = 103
        '
        'cboDiscountType
        '
        Me.cboDiscountType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDiscountType.DropDownWidth = 250
        Me.cboDiscountType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboDiscountType.FormattingEnabled = True
        Me.cboDiscountType.Items.AddRange(New Object() {"Percent", "Amount"})
        Me.cboDiscountType.Location = New System.Drawing.Point(365, 58)
        Me.cboDiscountType.Name = "cboDiscountType"
        Me.cboDiscountType.Size = New System.Drawing.Size(143, 21)
        Me.cboDiscountType.TabIndex = 100
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label20.Location = New System.Drawing.Point(63, 35)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(56, 13)
        Me.Label20.TabIndex = 102
        Me.Label20.Text = "Time Type"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(292, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 13)
        Me.Label9.TabIndex = 66
        Me.Label9.Text = "Discount"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label21.Location = New System.Drawing.Point(63, 65)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(31, 13)
        Me.Label21.TabIndex = 106
        Me.Label21.Text = "From"
        '
        'dtpTo
        '
        Me.dtpTo.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTo.Location = New System.Drawing.Point(136, 85)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Size = New System.Drawing.Size(143, 21)
        Me.dtpTo.TabIndex = 105
        '
        'dtpFrom
        '
        Me.dtpFrom.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrom.Location = New System.Drawing.Point(136, 59)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Size = New System.Drawing.Size(143, 21)
        Me.dtpFrom.TabIndex = 104
        '
        'txtDiscount
        '
        Me.txtDiscount.Location = New System.Drawing.Point(365, 32)
        Me.txtDiscount.Name = "txtDiscount"
        Me.txtDiscount.Size = New System.Drawing.Size(143, 21)
        Me.txtDiscount.TabIndex = 67
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtPic)
        Me.GroupBox1.Controls.Add(Me.txtCatnameOri)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.btnPic)
        Me.GroupBox1.Controls.Add(Me.txtTerminals)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.txtCatname)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.txtDesc)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.PB1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.nuCatPurchaseLimit)
        Me.GroupBox1.Controls.Add(Me.cboColour)
        Me.GroupBox1.Controls.Add(Me.cboBatch)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.chkAllBranch)
        Me.GroupBox1.Controls.Add(Me.chkdisablecat)
        Me.GroupBox1.Controls.Add(Me.chkCustPrepaid)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cboParentCategory)
        Me.GroupBox1.Controls.Add(Me.nuSequence)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Location = New System.Drawing.Point(28, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(650, 326)
        Me.GroupBox1.TabIndex = 160
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Category"
        '
        'Label2
        '
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(251, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Category Name"
        '
        'txtPic
        '
        Me.txtPic.Location = New System.Drawing.Point(53, 228)
        Me.txtPic.Name = "txtPic"
        Me.txtPic.Size = New System.Drawing.Size(127, 21)
        Me.txtPic.TabIndex = 119
        Me.txtPic.Visible = False
        '
        'txtCatnameOri
        '
        Me.txtCatnameOri.Location = New System.Drawing.Point(53, 202)
        Me.txtCatnameOri.Name = "txtCatnameOri"
        Me.txtCatnameOri.Size = New System.Drawing.Size(127, 21)
        Me.txtCatnameOri.TabIndex = 58
        Me.txtCatnameOri.Visible = False
        '
        'btnPic
        '
        Me.btnPic.Image = CType(resources.GetObject("btnPic.Image"), System.Drawing.Image)
        Me.btnPic.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnPic.Location = New System.Drawing.Point(186, 202)
        Me.btnPic.Name = "btnPic"
        Me.btnPic.Size = New System.Drawing.Size(48, 36)
        Me.btnPic.TabIndex = 117
        Me.btnPic.UseVisualStyleBackColor = True
        '
        'txtTerminals
        '
        Me.txtTerminals.Location = New System.Drawing.Point(382, 271)
        Me.txtTerminals.Name = "txtTerminals"
        Me.txtTerminals.Size = New System.Drawing.Size(197, 21)
        Me.txtTerminals.TabIndex = 157
        '
        'Label23
        '
        Me.Label23.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label23.Location = New System.Drawing.Point(251, 271)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(100, 13)
        Me.Label23.TabIndex = 156
        Me.Label23.Text = "Terminal"
        '
        'txtCatname
        '
        Me.txtCatname.Location = New System.Drawing.Point(382, 46)
        Me.txtCatname.Name = "txtCatname"
        Me.txtCatname.Size = New System.Drawing.Size(197, 21)
        Me.txtCatname.TabIndex = 44
        '
        'Label17
        '
        Me.Label17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label17.Location = New System.Drawing.Point(251, 171)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(112, 13)
        Me.Label17.TabIndex = 109
        Me.Label17.Text = "Background Color"
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(382, 68)
        Me.txtDesc.Multiline = True
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(197, 55)
        Me.txtDesc.TabIndex = 45
        '
        'Label19
        '
        Me.Label19.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label19.Location = New System.Drawing.Point(251, 245)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(121, 17)
        Me.Label19.TabIndex = 155
        Me.Label19.Text = "Purchase Limit (1 level)"
        '
        'PB1
        '
        Me.PB1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PB1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PB1.Location = New System.Drawing.Point(53, 46)
        Me.PB1.Name = "PB1"
        Me.PB1.Size = New System.Drawing.Size(181, 150)
        Me.PB1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB1.TabIndex = 118
        Me.PB1.TabStop = False
        '
        'Label3
        '
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(251, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 13)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "Description"
        '
        'nuCatPurchaseLimit
        '
        Me.nuCatPurchaseLimit.DecimalPlaces = 2
        Me.nuCatPurchaseLimit.Location = New System.Drawing.Point(382, 245)
        Me.nuCatPurchaseLimit.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuCatPurchaseLimit.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nuCatPurchaseLimit.Name = "nuCatPurchaseLimit"
        Me.nuCatPurchaseLimit.Size = New System.Drawing.Size(67, 21)
        Me.nuCatPurchaseLimit.TabIndex = 154
        '
        'cboColour
        '
        Me.cboColour.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboColour.FormattingEnabled = True
        Me.cboColour.Location = New System.Drawing.Point(382, 168)
        Me.cboColour.Name = "cboColour"
        Me.cboColour.Size = New System.Drawing.Size(197, 22)
        Me.cboColour.TabIndex = 107
        '
        'cboBatch
        '
        Me.cboBatch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBatch.DropDownWidth = 250
        Me.cboBatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboBatch.FormattingEnabled = True
        Me.cboBatch.Items.AddRange(New Object() {"Auto Fifo", "Auto Lifo", "Manual Select", "Ignore"})
        Me.cboBatch.Location = New System.Drawing.Point(382, 218)
        Me.cboBatch.Name = "cboBatch"
        Me.cboBatch.Size = New System.Drawing.Size(197, 21)
        Me.cboBatch.TabIndex = 104
        Me.cboBatch.Visible = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label15.Location = New System.Drawing.Point(251, 218)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(72, 13)
        Me.Label15.TabIndex = 103
        Me.Label15.Text = "Batch Control"
        Me.Label15.Visible = False
        '
        'chkAllBranch
        '
        Me.chkAllBranch.AutoSize = True
        Me.chkAllBranch.Checked = True
        Me.chkAllBranch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllBranch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkAllBranch.Location = New System.Drawing.Point(494, 195)
        Me.chkAllBranch.Name = "chkAllBranch"
        Me.chkAllBranch.Size = New System.Drawing.Size(84, 17)
        Me.chkAllBranch.TabIndex = 110
        Me.chkAllBranch.Text = "All Branches"
        Me.chkAllBranch.UseVisualStyleBackColor = True
        '
        'chkdisablecat
        '
        Me.chkdisablecat.AutoSize = True
        Me.chkdisablecat.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkdisablecat.Location = New System.Drawing.Point(382, 195)
        Me.chkdisablecat.Name = "chkdisablecat"
        Me.chkdisablecat.Size = New System.Drawing.Size(108, 17)
        Me.chkdisablecat.TabIndex = 57
        Me.chkdisablecat.Text = "Disable Category"
        Me.chkdisablecat.UseVisualStyleBackColor = True
        '
        'chkCustPrepaid
        '
        Me.chkCustPrepaid.AutoSize = True
        Me.chkCustPrepaid.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkCustPrepaid.Location = New System.Drawing.Point(254, 195)
        Me.chkCustPrepaid.Name = "chkCustPrepaid"
        Me.chkCustPrepaid.Size = New System.Drawing.Size(111, 17)
        Me.chkCustPrepaid.TabIndex = 53
        Me.chkCustPrepaid.Text = "Customer Prepaid"
        Me.chkCustPrepaid.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(251, 125)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Parent Category"
        '
        'cboParentCategory
        '
        Me.cboParentCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParentCategory.DropDownWidth = 250
        Me.cboParentCategory.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboParentCategory.FormattingEnabled = True
        Me.cboParentCategory.Location = New System.Drawing.Point(382, 124)
        Me.cboParentCategory.Name = "cboParentCategory"
        Me.cboParentCategory.Size = New System.Drawing.Size(197, 21)
        Me.cboParentCategory.TabIndex = 51
        '
        'nuSequence
        '
        Me.nuSequence.Location = New System.Drawing.Point(382, 146)
        Me.nuSequence.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuSequence.Name = "nuSequence"
        Me.nuSequence.Size = New System.Drawing.Size(67, 21)
        Me.nuSequence.TabIndex = 106
        '
        'Label16
        '
        Me.Label16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label16.Location = New System.Drawing.Point(251, 148)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(76, 13)
        Me.Label16.TabIndex = 105
        Me.Label16.Text = "Sequence"
        '
        'cboBranch
        '
        Me.cboBranch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBranch.DropDownWidth = 250
        Me.cboBranch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboBranch.FormattingEnabled = True
        Me.cboBranch.Items.AddRange(New Object() {"Auto Fifo", "Auto Lifo", "Manual Select", "Ignore"})
        Me.cboBranch.Location = New System.Drawing.Point(98, 22)
        Me.cboBranch.Name = "cboBranch"
        Me.cboBranch.Size = New System.Drawing.Size(194, 21)
        Me.cboBranch.TabIndex = 112
        '
        'Label18
        '
        Me.Label18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label18.Location = New System.Drawing.Point(19, 30)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(59, 13)
        Me.Label18.TabIndex = 111
        Me.Label18.Text = "Branch"
        '
        'dgwBranch
        '
        Me.dgwBranch.AllowUserToAddRows = False
        Me.dgwBranch.AllowUserToDeleteRows = False
        Me.dgwBranch.AllowUserToResizeColumns = False
        Me.dgwBranch.AllowUserToResizeRows = False
        Me.dgwBranch.Location = New System.Drawing.Point(98, 83)
        Me.dgwBranch.Name = "dgwBranch"
        Me.dgwBranch.RowHeadersWidth = 20
        Me.dgwBranch.Size = New System.Drawing.Size(194, 178)
        Me.dgwBranch.TabIndex = 113
        '
        'btnAddBranch
        '
        Me.btnAddBranch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnAddBranch.Location = New System.Drawing.Point(98, 47)
        Me.btnAddBranch.Name = "btnAddBranch"
        Me.btnAddBranch.Size = New System.Drawing.Size(95, 30)
        Me.btnAddBranch.TabIndex = 114
        Me.btnAddBranch.Text = "Add"
        Me.btnAddBranch.UseVisualStyleBackColor = True
        '
        'btnDeleteBranch
        '
        Me.btnDeleteBranch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnDeleteBranch.Location = New System.Drawing.Point(197, 47)
        Me.btnDeleteBranch.Name = "btnDeleteBranch"
        Me.btnDeleteBranch.Size = New System.Drawing.Size(95, 30)
        Me.btnDeleteBranch.TabIndex = 115
        Me.btnDeleteBranch.Text = "Delete"
        Me.btnDeleteBranch.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 40)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.splitcategory)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.XtraTabControl1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1008, 571)
        Me.SplitContainer1.SplitterDistance = 304
        Me.SplitContainer1.TabIndex = 162
        '
        'splitcategory
        '
        Me.splitcategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitcategory.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitcategory.Location = New System.Drawing.Point(0, 0)
        Me.splitcategory.Name = "splitcategory"
        Me.splitcategory.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitcategory.Panel1
        '
        Me.splitcategory.Panel1.Controls.Add(Me.btnSearchTree)
        Me.splitcategory.Panel1.Controls.Add(Me.txtSearchTree)
        Me.splitcategory.Panel1.Controls.Add(Me.btnCollapse)
        Me.splitcategory.Panel1.Controls.Add(Me.btnUpdateList)
        Me.splitcategory.Panel1.Controls.Add(Me.btnCatRefresh)
        '
        'splitcategory.Panel2
        '
        Me.splitcategory.Panel2.Controls.Add(Me.treeCategory)
        Me.splitcategory.Size = New System.Drawing.Size(304, 571)
        Me.splitcategory.SplitterDistance = 76
        Me.splitcategory.TabIndex = 160
        '
        'btnSearchTree
        '
        Me.btnSearchTree.Location = New System.Drawing.Point(195, 18)
        Me.btnSearchTree.Name = "btnSearchTree"
        Me.btnSearchTree.Size = New System.Drawing.Size(75, 23)
        Me.btnSearchTree.TabIndex = 163
        Me.btnSearchTree.Text = "Search"
        Me.btnSearchTree.UseVisualStyleBackColor = True
        '
        'txtSearchTree
        '
        Me.txtSearchTree.Location = New System.Drawing.Point(195, 47)
        Me.txtSearchTree.Name = "txtSearchTree"
        Me.txtSearchTree.Size = New System.Drawing.Size(102, 20)
        Me.txtSearchTree.TabIndex = 162
        '
        'btnCollapse
        '
        Me.btnCollapse.Image = CType(resources.GetObject("btnCollapse.Image"), System.Drawing.Image)
        Me.btnCollapse.Location = New System.Drawing.Point(73, 12)
        Me.btnCollapse.Name = "btnCollapse"
        Me.btnCollapse.Size = New System.Drawing.Size(55, 55)
        Me.btnCollapse.TabIndex = 161
        Me.btnCollapse.Text = "Collapse"
        Me.btnCollapse.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCollapse.UseVisualStyleBackColor = True
        '
        'btnUpdateList
        '
        Me.btnUpdateList.Image = CType(resources.GetObject("btnUpdateList.Image"), System.Drawing.Image)
        Me.btnUpdateList.Location = New System.Drawing.Point(134, 12)
        Me.btnUpdateList.Name = "btnUpdateList"
        Me.btnUpdateList.Size = New System.Drawing.Size(55, 55)
        Me.btnUpdateList.TabIndex = 160
        Me.btnUpdateList.Text = "Update"
        Me.btnUpdateList.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnUpdateList.UseVisualStyleBackColor = True
        '
        'btnCatRefresh
        '
        Me.btnCatRefresh.Image = CType(resources.GetObject("btnCatRefresh.Image"), System.Drawing.Image)
        Me.btnCatRefresh.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCatRefresh.Location = New System.Drawing.Point(12, 12)
        Me.btnCatRefresh.Name = "btnCatRefresh"
        Me.btnCatRefresh.Size = New System.Drawing.Size(55, 55)
        Me.btnCatRefresh.TabIndex = 159
        Me.btnCatRefresh.Text = "Refresh"
        Me.btnCatRefresh.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCatRefresh.UseVisualStyleBackColor = True
        '
        'treeCategory
        '
        Me.treeCategory.AllowDrop = True
        Me.treeCategory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeCategory.ItemHeight = 24
        Me.treeCategory.Location = New System.Drawing.Point(0, 0)
        Me.treeCategory.Name = "treeCategory"
        Me.treeCategory.Size = New System.Drawing.Size(304, 491)
        Me.treeCategory.TabIndex = 159
        '
        'XtraTabControl1
        '
        Me.XtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.SelectedTabPage = Me.XtraTabPage1
        Me.XtraTabControl1.Size = New System.Drawing.Size(700, 571)
        Me.XtraTabControl1.TabIndex = 1
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPage1, Me.XtraTabPage2, Me.ItemType, Me.optioncategory, Me.itemOptions, Me.tabSet, Me.XtraTabPage3})
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Controls.Add(Me.GroupBox2)
        Me.XtraTabPage1.Controls.Add(Me.GroupBox1)
        Me.XtraTabPage1.Image = CType(resources.GetObject("XtraTabPage1.Image"), System.Drawing.Image)
        Me.XtraTabPage1.Name = "XtraTabPage1"
        Me.XtraTabPage1.Size = New System.Drawing.Size(694, 524)
        Me.XtraTabPage1.Text = "Category"
        '
        'XtraTabPage2
        '
        Me.XtraTabPage2.Controls.Add(Me.GroupBox6)
        Me.XtraTabPage2.Controls.Add(Me.chkVoucher)
        Me.XtraTabPage2.Controls.Add(Me.txtVoucherMin)
        Me.XtraTabPage2.Controls.Add(Me.GroupBox5)
        Me.XtraTabPage2.Controls.Add(Me.Label8)
        Me.XtraTabPage2.Controls.Add(Me.GroupBox4)
        Me.XtraTabPage2.Controls.Add(Me.GroupBox3)
        Me.XtraTabPage2.Image = CType(resources.GetObject("XtraTabPage2.Image"), System.Drawing.Image)
        Me.XtraTabPage2.Name = "XtraTabPage2"
        Me.XtraTabPage2.Size = New System.Drawing.Size(694, 524)
        Me.XtraTabPage2.Text = "More"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Controls.Add(Me.btnAddBranch)
        Me.GroupBox6.Controls.Add(Me.dgwBranch)
        Me.GroupBox6.Controls.Add(Me.btnDeleteBranch)
        Me.GroupBox6.Controls.Add(Me.cboBranch)
        Me.GroupBox6.Location = New System.Drawing.Point(321, 24)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(349, 275)
        Me.GroupBox6.TabIndex = 119
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Branch"
        '
        'chkVoucher
        '
        Me.chkVoucher.AutoSize = True
        Me.chkVoucher.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkVoucher.Location = New System.Drawing.Point(475, 328)
        Me.chkVoucher.Name = "chkVoucher"
        Me.chkVoucher.Size = New System.Drawing.Size(65, 17)
        Me.chkVoucher.TabIndex = 54
        Me.chkVoucher.Text = "Voucher"
        Me.chkVoucher.UseVisualStyleBackColor = True
        '
        'txtVoucherMin
        '
        Me.txtVoucherMin.Location = New System.Drawing.Point(475, 348)
        Me.txtVoucherMin.Name = "txtVoucherMin"
        Me.txtVoucherMin.Size = New System.Drawing.Size(138, 21)
        Me.txtVoucherMin.TabIndex = 56
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.nuDay)
        Me.GroupBox5.Controls.Add(Me.chkPickupEnabled)
        Me.GroupBox5.Controls.Add(Me.nuw_days)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.nuService_days)
        Me.GroupBox5.Controls.Add(Me.chkWarrantyEnabled)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.chkServiceEnabled)
        Me.GroupBox5.Location = New System.Drawing.Point(17, 300)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(272, 129)
        Me.GroupBox5.TabIndex = 118
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Date"
        '
        'nuDay
        '
        Me.nuDay.Location = New System.Drawing.Point(144, 31)
        Me.nuDay.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuDay.Name = "nuDay"
        Me.nuDay.Size = New System.Drawing.Size(67, 21)
        Me.nuDay.TabIndex = 33
        '
        'chkPickupEnabled
        '
        Me.chkPickupEnabled.AutoSize = True
        Me.chkPickupEnabled.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkPickupEnabled.Location = New System.Drawing.Point(30, 33)
        Me.chkPickupEnabled.Name = "chkPickupEnabled"
        Me.chkPickupEnabled.Size = New System.Drawing.Size(15, 14)
        Me.chkPickupEnabled.TabIndex = 31
        Me.chkPickupEnabled.UseVisualStyleBackColor = True
        '
        'nuw_days
        '
        Me.nuw_days.Location = New System.Drawing.Point(144, 54)
        Me.nuw_days.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuw_days.Name = "nuw_days"
        Me.nuw_days.Size = New System.Drawing.Size(67, 21)
        Me.nuw_days.TabIndex = 40
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(55, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Pickup Days"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(55, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 13)
        Me.Label6.TabIndex = 39
        Me.Label6.Text = "Warranty Days"
        '
        'nuService_days
        '
        Me.nuService_days.Location = New System.Drawing.Point(144, 76)
        Me.nuService_days.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuService_days.Name = "nuService_days"
        Me.nuService_days.Size = New System.Drawing.Size(67, 21)
        Me.nuService_days.TabIndex = 43
        '
        'chkWarrantyEnabled
        '
        Me.chkWarrantyEnabled.AutoSize = True
        Me.chkWarrantyEnabled.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkWarrantyEnabled.Location = New System.Drawing.Point(30, 56)
        Me.chkWarrantyEnabled.Name = "chkWarrantyEnabled"
        Me.chkWarrantyEnabled.Size = New System.Drawing.Size(15, 14)
        Me.chkWarrantyEnabled.TabIndex = 38
        Me.chkWarrantyEnabled.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(55, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(69, 13)
        Me.Label7.TabIndex = 42
        Me.Label7.Text = "Service Days"
        '
        'chkServiceEnabled
        '
        Me.chkServiceEnabled.AutoSize = True
        Me.chkServiceEnabled.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkServiceEnabled.Location = New System.Drawing.Point(30, 78)
        Me.chkServiceEnabled.Name = "chkServiceEnabled"
        Me.chkServiceEnabled.Size = New System.Drawing.Size(15, 14)
        Me.chkServiceEnabled.TabIndex = 41
        Me.chkServiceEnabled.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(340, 329)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(129, 17)
        Me.Label8.TabIndex = 55
        Me.Label8.Text = "Voucher Minimum Usage"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.txtIns)
        Me.GroupBox4.Location = New System.Drawing.Point(17, 193)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(272, 101)
        Me.GroupBox4.TabIndex = 117
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Instruction"
        '
        'Label4
        '
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(18, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 18)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "Instruction"
        '
        'txtIns
        '
        Me.txtIns.Location = New System.Drawing.Point(91, 26)
        Me.txtIns.Multiline = True
        Me.txtIns.Name = "txtIns"
        Me.txtIns.Size = New System.Drawing.Size(163, 66)
        Me.txtIns.TabIndex = 46
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtTax)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.cboTaxType)
        Me.GroupBox3.Controls.Add(Me.chkTaxEnabled)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Location = New System.Drawing.Point(17, 24)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(272, 162)
        Me.GroupBox3.TabIndex = 116
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "TAX"
        '
        'txtTax
        '
        Me.txtTax.Location = New System.Drawing.Point(91, 26)
        Me.txtTax.Name = "txtTax"
        Me.txtTax.Size = New System.Drawing.Size(163, 21)
        Me.txtTax.TabIndex = 67
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(29, 102)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(214, 26)
        Me.Label12.TabIndex = 101
        Me.Label12.Text = "Note: Settings will be overwritten if an item" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "          contains its own tax"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(18, 30)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(25, 13)
        Me.Label14.TabIndex = 66
        Me.Label14.Text = "Tax"
        '
        'cboTaxType
        '
        Me.cboTaxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxType.DropDownWidth = 250
        Me.cboTaxType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboTaxType.FormattingEnabled = True
        Me.cboTaxType.Items.AddRange(New Object() {"Percentage", "Amount", "Inclusive Percentage", "Inclusive Amount"})
        Me.cboTaxType.Location = New System.Drawing.Point(91, 53)
        Me.cboTaxType.Name = "cboTaxType"
        Me.cboTaxType.Size = New System.Drawing.Size(163, 21)
        Me.cboTaxType.TabIndex = 100
        '
        'chkTaxEnabled
        '
        Me.chkTaxEnabled.AutoSize = True
        Me.chkTaxEnabled.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkTaxEnabled.Location = New System.Drawing.Point(91, 80)
        Me.chkTaxEnabled.Name = "chkTaxEnabled"
        Me.chkTaxEnabled.Size = New System.Drawing.Size(58, 17)
        Me.chkTaxEnabled.TabIndex = 100
        Me.chkTaxEnabled.Text = "Enable"
        Me.chkTaxEnabled.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(18, 56)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(31, 13)
        Me.Label13.TabIndex = 68
        Me.Label13.Text = "Type"
        '
        'ItemType
        '
        Me.ItemType.Controls.Add(Me.SplitContainer2)
        Me.ItemType.Image = CType(resources.GetObject("ItemType.Image"), System.Drawing.Image)
        Me.ItemType.Name = "ItemType"
        Me.ItemType.Size = New System.Drawing.Size(694, 524)
        Me.ItemType.Text = "Item Type"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblOption)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnTypeDelete)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtTypeName)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnTypeCancel)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cboTypeColor)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnTypeNew)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label25)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnTypePreview)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtBasePrice)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label26)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnConfirm)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Size = New System.Drawing.Size(694, 524)
        Me.SplitContainer2.SplitterDistance = 107
        Me.SplitContainer2.TabIndex = 208
        '
        'lblOption
        '
        Me.lblOption.AutoSize = True
        Me.lblOption.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblOption.Location = New System.Drawing.Point(10, 10)
        Me.lblOption.Name = "lblOption"
        Me.lblOption.Size = New System.Drawing.Size(56, 13)
        Me.lblOption.TabIndex = 196
        Me.lblOption.Text = "Item Type"
        '
        'btnTypeDelete
        '
        Me.btnTypeDelete.Enabled = False
        Me.btnTypeDelete.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnTypeDelete.Location = New System.Drawing.Point(89, 62)
        Me.btnTypeDelete.Name = "btnTypeDelete"
        Me.btnTypeDelete.Size = New System.Drawing.Size(70, 35)
        Me.btnTypeDelete.TabIndex = 207
        Me.btnTypeDelete.Text = "Delete"
        Me.btnTypeDelete.UseVisualStyleBackColor = True
        '
        'txtTypeName
        '
        Me.txtTypeName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtTypeName.Location = New System.Drawing.Point(85, 5)
        Me.txtTypeName.Name = "txtTypeName"
        Me.txtTypeName.ReadOnly = True
        Me.txtTypeName.Size = New System.Drawing.Size(150, 22)
        Me.txtTypeName.TabIndex = 197
        '
        'btnTypeCancel
        '
        Me.btnTypeCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnTypeCancel.Location = New System.Drawing.Point(165, 62)
        Me.btnTypeCancel.Name = "btnTypeCancel"
        Me.btnTypeCancel.Size = New System.Drawing.Size(70, 35)
        Me.btnTypeCancel.TabIndex = 206
        Me.btnTypeCancel.Text = "Cancel"
        Me.btnTypeCancel.UseVisualStyleBackColor = True
        '
        'cboTypeColor
        '
        Me.cboTypeColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboTypeColor.FormattingEnabled = True
        Me.cboTypeColor.Location = New System.Drawing.Point(85, 33)
        Me.cboTypeColor.Name = "cboTypeColor"
        Me.cboTypeColor.Size = New System.Drawing.Size(150, 22)
        Me.cboTypeColor.TabIndex = 198
        '
        'btnTypeNew
        '
        Me.btnTypeNew.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnTypeNew.Location = New System.Drawing.Point(13, 62)
        Me.btnTypeNew.Name = "btnTypeNew"
        Me.btnTypeNew.Size = New System.Drawing.Size(70, 35)
        Me.btnTypeNew.TabIndex = 205
        Me.btnTypeNew.Text = "New"
        Me.btnTypeNew.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label25.Location = New System.Drawing.Point(10, 36)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(47, 13)
        Me.Label25.TabIndex = 199
        Me.Label25.Text = "Bg Color"
        '
        'btnTypePreview
        '
        Me.btnTypePreview.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnTypePreview.Location = New System.Drawing.Point(526, 17)
        Me.btnTypePreview.Name = "btnTypePreview"
        Me.btnTypePreview.Size = New System.Drawing.Size(75, 33)
        Me.btnTypePreview.TabIndex = 203
        Me.btnTypePreview.Text = "Preview"
        Me.btnTypePreview.UseVisualStyleBackColor = True
        '
        'txtBasePrice
        '
        Me.txtBasePrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtBasePrice.Location = New System.Drawing.Point(257, 27)
        Me.txtBasePrice.Name = "txtBasePrice"
        Me.txtBasePrice.Size = New System.Drawing.Size(170, 22)
        Me.txtBasePrice.TabIndex = 200
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label26.Location = New System.Drawing.Point(254, 8)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(56, 13)
        Me.Label26.TabIndex = 202
        Me.Label26.Text = "Base Price"
        '
        'btnConfirm
        '
        Me.btnConfirm.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnConfirm.Location = New System.Drawing.Point(607, 17)
        Me.btnConfirm.Name = "btnConfirm"
        Me.btnConfirm.Size = New System.Drawing.Size(75, 33)
        Me.btnConfirm.TabIndex = 201
        Me.btnConfirm.Text = "Confirm"
        Me.btnConfirm.UseVisualStyleBackColor = True
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.gcItemType)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.gcItems)
        Me.SplitContainer3.Size = New System.Drawing.Size(694, 413)
        Me.SplitContainer3.SplitterDistance = 231
        Me.SplitContainer3.TabIndex = 205
        '
        'gcItemType
        '
        Me.gcItemType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcItemType.Location = New System.Drawing.Point(0, 0)
        Me.gcItemType.MainView = Me.gvItemType
        Me.gcItemType.Name = "gcItemType"
        Me.gcItemType.Size = New System.Drawing.Size(231, 413)
        Me.gcItemType.TabIndex = 195
        Me.gcItemType.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItemType})
        '
        'gvItemType
        '
        Me.gvItemType.Appearance.Row.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.gvItemType.Appearance.Row.Options.UseFont = True
        Me.gvItemType.GridControl = Me.gcItemType
        Me.gvItemType.IndicatorWidth = 40
        Me.gvItemType.Name = "gvItemType"
        Me.gvItemType.OptionsBehavior.Editable = False
        Me.gvItemType.OptionsPrint.PrintPreview = True
        Me.gvItemType.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvItemType.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvItemType.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvItemType.OptionsView.ShowGroupPanel = False
        '
        'gcItems
        '
        Me.gcItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcItems.Location = New System.Drawing.Point(0, 0)
        Me.gcItems.MainView = Me.gvItems
        Me.gcItems.Name = "gcItems"
        Me.gcItems.Size = New System.Drawing.Size(459, 413)
        Me.gcItems.TabIndex = 204
        Me.gcItems.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItems})
        '
        'gvItems
        '
        Me.gvItems.Appearance.Row.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.gvItems.Appearance.Row.Options.UseFont = True
        Me.gvItems.GridControl = Me.gcItems
        Me.gvItems.IndicatorWidth = 40
        Me.gvItems.Name = "gvItems"
        Me.gvItems.OptionsBehavior.Editable = False
        Me.gvItems.OptionsPrint.PrintPreview = True
        Me.gvItems.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvItems.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvItems.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvItems.OptionsView.ShowGroupPanel = False
        '
        'optioncategory
        '
        Me.optioncategory.Controls.Add(Me.SplitContainer4)
        Me.optioncategory.Image = CType(resources.GetObject("optioncategory.Image"), System.Drawing.Image)
        Me.optioncategory.Name = "optioncategory"
        Me.optioncategory.Size = New System.Drawing.Size(694, 524)
        Me.optioncategory.Text = "Option Category"
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer4.IsSplitterFixed = True
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.nuOptionCategoryLimit)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label45)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label36)
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnOptCategoryImport)
        Me.SplitContainer4.Panel1.Controls.Add(Me.txtOptionCatName)
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnOptCategoryExport)
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnOptCategorySave)
        Me.SplitContainer4.Panel1.Controls.Add(Me.chkOptionCategoryEnabled)
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnOptCategoryDelete)
        Me.SplitContainer4.Panel1.Controls.Add(Me.nuOptionCategory)
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnOptCategoryUpdate)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label35)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.gcOptionsCat)
        Me.SplitContainer4.Size = New System.Drawing.Size(694, 524)
        Me.SplitContainer4.SplitterDistance = 127
        Me.SplitContainer4.TabIndex = 210
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label36.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label36.Location = New System.Drawing.Point(176, 8)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(45, 16)
        Me.Label36.TabIndex = 200
        Me.Label36.Text = "Name"
        '
        'btnOptCategoryImport
        '
        Me.btnOptCategoryImport.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOptCategoryImport.Location = New System.Drawing.Point(428, 52)
        Me.btnOptCategoryImport.Name = "btnOptCategoryImport"
        Me.btnOptCategoryImport.Size = New System.Drawing.Size(75, 33)
        Me.btnOptCategoryImport.TabIndex = 209
        Me.btnOptCategoryImport.Text = "Import"
        Me.btnOptCategoryImport.UseVisualStyleBackColor = True
        '
        'txtOptionCatName
        '
        Me.txtOptionCatName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtOptionCatName.Location = New System.Drawing.Point(252, 5)
        Me.txtOptionCatName.Name = "txtOptionCatName"
        Me.txtOptionCatName.Size = New System.Drawing.Size(170, 22)
        Me.txtOptionCatName.TabIndex = 201
        '
        'btnOptCategoryExport
        '
        Me.btnOptCategoryExport.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOptCategoryExport.Location = New System.Drawing.Point(347, 52)
        Me.btnOptCategoryExport.Name = "btnOptCategoryExport"
        Me.btnOptCategoryExport.Size = New System.Drawing.Size(75, 33)
        Me.btnOptCategoryExport.TabIndex = 208
        Me.btnOptCategoryExport.Text = "Export"
        Me.btnOptCategoryExport.UseVisualStyleBackColor = True
        '
        'btnOptCategorySave
        '
        Me.btnOptCategorySave.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOptCategorySave.Location = New System.Drawing.Point(266, 91)
        Me.btnOptCategorySave.Name = "btnOptCategorySave"
        Me.btnOptCategorySave.Size = New System.Drawing.Size(75, 33)
        Me.btnOptCategorySave.TabIndex = 202
        Me.btnOptCategorySave.Text = "Save"
        Me.btnOptCategorySave.UseVisualStyleBackColor = True
        '
        'chkOptionCategoryEnabled
        '
        Me.chkOptionCategoryEnabled.AutoSize = True
        Me.chkOptionCategoryEnabled.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.chkOptionCategoryEnabled.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkOptionCategoryEnabled.Location = New System.Drawing.Point(179, 98)
        Me.chkOptionCategoryEnabled.Name = "chkOptionCategoryEnabled"
        Me.chkOptionCategoryEnabled.Size = New System.Drawing.Size(78, 20)
        Me.chkOptionCategoryEnabled.TabIndex = 207
        Me.chkOptionCategoryEnabled.Text = "Enabled"
        Me.chkOptionCategoryEnabled.UseVisualStyleBackColor = True
        '
        'btnOptCategoryDelete
        '
        Me.btnOptCategoryDelete.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOptCategoryDelete.Location = New System.Drawing.Point(428, 91)
        Me.btnOptCategoryDelete.Name = "btnOptCategoryDelete"
        Me.btnOptCategoryDelete.Size = New System.Drawing.Size(75, 33)
        Me.btnOptCategoryDelete.TabIndex = 203
        Me.btnOptCategoryDelete.Text = "Delete"
        Me.btnOptCategoryDelete.UseVisualStyleBackColor = True
        '
        'nuOptionCategory
        '
        Me.nuOptionCategory.Location = New System.Drawing.Point(252, 33)
        Me.nuOptionCategory.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuOptionCategory.Name = "nuOptionCategory"
        Me.nuOptionCategory.Size = New System.Drawing.Size(78, 21)
        Me.nuOptionCategory.TabIndex = 206
        '
        'btnOptCategoryUpdate
        '
        Me.btnOptCategoryUpdate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOptCategoryUpdate.Location = New System.Drawing.Point(347, 91)
        Me.btnOptCategoryUpdate.Name = "btnOptCategoryUpdate"
        Me.btnOptCategoryUpdate.Size = New System.Drawing.Size(75, 33)
        Me.btnOptCategoryUpdate.TabIndex = 204
        Me.btnOptCategoryUpdate.Text = "Update"
        Me.btnOptCategoryUpdate.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label35.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label35.Location = New System.Drawing.Point(176, 33)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(70, 16)
        Me.Label35.TabIndex = 205
        Me.Label35.Text = "Sequence"
        '
        'gcOptionsCat
        '
        Me.gcOptionsCat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcOptionsCat.Location = New System.Drawing.Point(0, 0)
        Me.gcOptionsCat.MainView = Me.gvOptionsCat
        Me.gcOptionsCat.Name = "gcOptionsCat"
        Me.gcOptionsCat.Size = New System.Drawing.Size(694, 393)
        Me.gcOptionsCat.TabIndex = 195
        Me.gcOptionsCat.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvOptionsCat})
        '
        'gvOptionsCat
        '
        Me.gvOptionsCat.GridControl = Me.gcOptionsCat
        Me.gvOptionsCat.IndicatorWidth = 40
        Me.gvOptionsCat.Name = "gvOptionsCat"
        Me.gvOptionsCat.OptionsBehavior.Editable = False
        Me.gvOptionsCat.OptionsPrint.PrintPreview = True
        Me.gvOptionsCat.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvOptionsCat.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvOptionsCat.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvOptionsCat.OptionsView.ShowGroupPanel = False
        '
        'itemOptions
        '
        Me.itemOptions.Controls.Add(Me.SplitContainer5)
        Me.itemOptions.Image = CType(resources.GetObject("itemOptions.Image"), System.Drawing.Image)
        Me.itemOptions.Name = "itemOptions"
        Me.itemOptions.Size = New System.Drawing.Size(694, 524)
        Me.itemOptions.Text = "Item Options"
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
        Me.SplitContainer5.Panel1.Controls.Add(Me.SplitContainer6)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.SplitContainer10)
        Me.SplitContainer5.Size = New System.Drawing.Size(694, 524)
        Me.SplitContainer5.SplitterDistance = 198
        Me.SplitContainer5.TabIndex = 225
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer6.IsSplitterFixed = True
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Name = "SplitContainer6"
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label34)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label30)
        Me.SplitContainer6.Panel1.Controls.Add(Me.btnOptionCategoryRefresh)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label29)
        Me.SplitContainer6.Panel1.Controls.Add(Me.nudSequence)
        Me.SplitContainer6.Panel1.Controls.Add(Me.btnOptionImport)
        Me.SplitContainer6.Panel1.Controls.Add(Me.cboOptionCat)
        Me.SplitContainer6.Panel1.Controls.Add(Me.txtOption)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label31)
        Me.SplitContainer6.Panel1.Controls.Add(Me.btnOptionExport)
        Me.SplitContainer6.Panel1.Controls.Add(Me.btnOptionNew)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label33)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Label32)
        Me.SplitContainer6.Panel1.Controls.Add(Me.btnOptionDelete)
        Me.SplitContainer6.Panel1.Controls.Add(Me.btnOptionCancel)
        Me.SplitContainer6.Panel1.Controls.Add(Me.txtPrice)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.gcOptions)
        Me.SplitContainer6.Size = New System.Drawing.Size(694, 198)
        Me.SplitContainer6.SplitterDistance = 368
        Me.SplitContainer6.TabIndex = 225
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label34.Location = New System.Drawing.Point(24, 8)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(39, 13)
        Me.Label34.TabIndex = 208
        Me.Label34.Text = "Option"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label30.Location = New System.Drawing.Point(76, 104)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(224, 13)
        Me.Label30.TabIndex = 215
        Me.Label30.Text = "Default sorting based on sequence and name"
        '
        'btnOptionCategoryRefresh
        '
        Me.btnOptionCategoryRefresh.Image = CType(resources.GetObject("btnOptionCategoryRefresh.Image"), System.Drawing.Image)
        Me.btnOptionCategoryRefresh.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOptionCategoryRefresh.Location = New System.Drawing.Point(286, 120)
        Me.btnOptionCategoryRefresh.Name = "btnOptionCategoryRefresh"
        Me.btnOptionCategoryRefresh.Size = New System.Drawing.Size(36, 32)
        Me.btnOptionCategoryRefresh.TabIndex = 224
        Me.btnOptionCategoryRefresh.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label29.Location = New System.Drawing.Point(8, 126)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(52, 13)
        Me.Label29.TabIndex = 216
        Me.Label29.Text = "Category"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'nudSequence
        '
        Me.nudSequence.Location = New System.Drawing.Point(79, 77)
        Me.nudSequence.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudSequence.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSequence.Name = "nudSequence"
        Me.nudSequence.Size = New System.Drawing.Size(78, 21)
        Me.nudSequence.TabIndex = 214
        Me.nudSequence.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'btnOptionImport
        '
        Me.btnOptionImport.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOptionImport.Location = New System.Drawing.Point(292, 156)
        Me.btnOptionImport.Name = "btnOptionImport"
        Me.btnOptionImport.Size = New System.Drawing.Size(65, 32)
        Me.btnOptionImport.TabIndex = 223
        Me.btnOptionImport.Text = "Import"
        Me.btnOptionImport.UseVisualStyleBackColor = True
        '
        'cboOptionCat
        '
        Me.cboOptionCat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOptionCat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboOptionCat.FormattingEnabled = True
        Me.cboOptionCat.Location = New System.Drawing.Point(77, 123)
        Me.cboOptionCat.Name = "cboOptionCat"
        Me.cboOptionCat.Size = New System.Drawing.Size(203, 24)
        Me.cboOptionCat.TabIndex = 217
        '
        'txtOption
        '
        Me.txtOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtOption.Location = New System.Drawing.Point(79, 5)
        Me.txtOption.Name = "txtOption"
        Me.txtOption.ReadOnly = True
        Me.txtOption.Size = New System.Drawing.Size(201, 22)
        Me.txtOption.TabIndex = 209
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label31.Location = New System.Drawing.Point(6, 79)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(54, 13)
        Me.Label31.TabIndex = 213
        Me.Label31.Text = "Sequence"
        '
        'btnOptionExport
        '
        Me.btnOptionExport.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOptionExport.Location = New System.Drawing.Point(221, 156)
        Me.btnOptionExport.Name = "btnOptionExport"
        Me.btnOptionExport.Size = New System.Drawing.Size(65, 32)
        Me.btnOptionExport.TabIndex = 222
        Me.btnOptionExport.Text = "Export"
        Me.btnOptionExport.UseVisualStyleBackColor = True
        '
        'btnOptionNew
        '
        Me.btnOptionNew.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOptionNew.Location = New System.Drawing.Point(8, 156)
        Me.btnOptionNew.Name = "btnOptionNew"
        Me.btnOptionNew.Size = New System.Drawing.Size(65, 32)
        Me.btnOptionNew.TabIndex = 218
        Me.btnOptionNew.Text = "New"
        Me.btnOptionNew.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label33.Location = New System.Drawing.Point(29, 54)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(30, 13)
        Me.Label33.TabIndex = 210
        Me.Label33.Text = "Price"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label32.Location = New System.Drawing.Point(76, 31)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(123, 13)
        Me.Label32.TabIndex = 212
        Me.Label32.Text = "Eg: Add Rice, Blue Color"
        '
        'btnOptionDelete
        '
        Me.btnOptionDelete.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOptionDelete.Location = New System.Drawing.Point(150, 156)
        Me.btnOptionDelete.Name = "btnOptionDelete"
        Me.btnOptionDelete.Size = New System.Drawing.Size(65, 32)
        Me.btnOptionDelete.TabIndex = 220
        Me.btnOptionDelete.Text = "Delete"
        Me.btnOptionDelete.UseVisualStyleBackColor = True
        '
        'btnOptionCancel
        '
        Me.btnOptionCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOptionCancel.Location = New System.Drawing.Point(79, 156)
        Me.btnOptionCancel.Name = "btnOptionCancel"
        Me.btnOptionCancel.Size = New System.Drawing.Size(65, 32)
        Me.btnOptionCancel.TabIndex = 219
        Me.btnOptionCancel.Text = "Cancel"
        Me.btnOptionCancel.UseVisualStyleBackColor = True
        '
        'txtPrice
        '
        Me.txtPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtPrice.Location = New System.Drawing.Point(79, 49)
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.ReadOnly = True
        Me.txtPrice.Size = New System.Drawing.Size(201, 22)
        Me.txtPrice.TabIndex = 211
        '
        'gcOptions
        '
        Me.gcOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcOptions.Location = New System.Drawing.Point(0, 0)
        Me.gcOptions.MainView = Me.gvOptions
        Me.gcOptions.Name = "gcOptions"
        Me.gcOptions.Size = New System.Drawing.Size(322, 198)
        Me.gcOptions.TabIndex = 199
        Me.gcOptions.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvOptions})
        '
        'gvOptions
        '
        Me.gvOptions.GridControl = Me.gcOptions
        Me.gvOptions.IndicatorWidth = 40
        Me.gvOptions.Name = "gvOptions"
        Me.gvOptions.OptionsBehavior.Editable = False
        Me.gvOptions.OptionsPrint.PrintPreview = True
        Me.gvOptions.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvOptions.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvOptions.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvOptions.OptionsView.ShowGroupPanel = False
        '
        'SplitContainer10
        '
        Me.SplitContainer10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer10.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer10.Name = "SplitContainer10"
        '
        'SplitContainer10.Panel1
        '
        Me.SplitContainer10.Panel1.Controls.Add(Me.SplitContainer12)
        '
        'SplitContainer10.Panel2
        '
        Me.SplitContainer10.Panel2.Controls.Add(Me.SplitContainer11)
        Me.SplitContainer10.Size = New System.Drawing.Size(694, 322)
        Me.SplitContainer10.SplitterDistance = 311
        Me.SplitContainer10.TabIndex = 208
        '
        'SplitContainer12
        '
        Me.SplitContainer12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer12.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer12.Name = "SplitContainer12"
        Me.SplitContainer12.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer12.Panel1
        '
        Me.SplitContainer12.Panel1.Controls.Add(Me.btnInvertSelectionWithout)
        Me.SplitContainer12.Panel1.Controls.Add(Me.Label27)
        '
        'SplitContainer12.Panel2
        '
        Me.SplitContainer12.Panel2.Controls.Add(Me.gcItemsWithout)
        Me.SplitContainer12.Size = New System.Drawing.Size(311, 322)
        Me.SplitContainer12.SplitterDistance = 32
        Me.SplitContainer12.TabIndex = 206
        '
        'btnInvertSelectionWithout
        '
        Me.btnInvertSelectionWithout.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnInvertSelectionWithout.Location = New System.Drawing.Point(0, 0)
        Me.btnInvertSelectionWithout.Name = "btnInvertSelectionWithout"
        Me.btnInvertSelectionWithout.Size = New System.Drawing.Size(120, 32)
        Me.btnInvertSelectionWithout.TabIndex = 202
        Me.btnInvertSelectionWithout.Text = "Invert Selection"
        Me.btnInvertSelectionWithout.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label27.Location = New System.Drawing.Point(190, 10)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(121, 13)
        Me.Label27.TabIndex = 204
        Me.Label27.Text = "Item without this option"
        '
        'gcItemsWithout
        '
        Me.gcItemsWithout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcItemsWithout.Location = New System.Drawing.Point(0, 0)
        Me.gcItemsWithout.MainView = Me.gvItemsWithout
        Me.gcItemsWithout.Name = "gcItemsWithout"
        Me.gcItemsWithout.Size = New System.Drawing.Size(311, 286)
        Me.gcItemsWithout.TabIndex = 205
        Me.gcItemsWithout.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItemsWithout})
        '
        'gvItemsWithout
        '
        Me.gvItemsWithout.GridControl = Me.gcItemsWithout
        Me.gvItemsWithout.IndicatorWidth = 40
        Me.gvItemsWithout.Name = "gvItemsWithout"
        Me.gvItemsWithout.OptionsBehavior.Editable = False
        Me.gvItemsWithout.OptionsPrint.PrintPreview = True
        Me.gvItemsWithout.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvItemsWithout.OptionsSelection.MultiSelect = True
        Me.gvItemsWithout.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvItemsWithout.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvItemsWithout.OptionsView.ShowGroupPanel = False
        '
        'SplitContainer11
        '
        Me.SplitContainer11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer11.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer11.IsSplitterFixed = True
        Me.SplitContainer11.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer11.Name = "SplitContainer11"
        '
        'SplitContainer11.Panel1
        '
        Me.SplitContainer11.Panel1.Controls.Add(Me.btnToRight)
        Me.SplitContainer11.Panel1.Controls.Add(Me.btnToLeft)
        '
        'SplitContainer11.Panel2
        '
        Me.SplitContainer11.Panel2.Controls.Add(Me.SplitContainer13)
        Me.SplitContainer11.Size = New System.Drawing.Size(379, 322)
        Me.SplitContainer11.SplitterDistance = 79
        Me.SplitContainer11.TabIndex = 0
        '
        'btnToRight
        '
        Me.btnToRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnToRight.Image = My.Resources.Resources.forward
        Me.btnToRight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnToRight.Location = New System.Drawing.Point(7, 79)
        Me.btnToRight.Name = "btnToRight"
        Me.btnToRight.Size = New System.Drawing.Size(66, 60)
        Me.btnToRight.TabIndex = 200
        Me.btnToRight.UseVisualStyleBackColor = True
        '
        'btnToLeft
        '
        Me.btnToLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnToLeft.Image = My.Resources.Resources.backward
        Me.btnToLeft.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnToLeft.Location = New System.Drawing.Point(7, 145)
        Me.btnToLeft.Name = "btnToLeft"
        Me.btnToLeft.Size = New System.Drawing.Size(66, 60)
        Me.btnToLeft.TabIndex = 201
        Me.btnToLeft.UseVisualStyleBackColor = True
        '
        'SplitContainer13
        '
        Me.SplitContainer13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer13.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer13.Name = "SplitContainer13"
        Me.SplitContainer13.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer13.Panel1
        '
        Me.SplitContainer13.Panel1.Controls.Add(Me.btnInvertSelectionWith)
        Me.SplitContainer13.Panel1.Controls.Add(Me.Label28)
        '
        'SplitContainer13.Panel2
        '
        Me.SplitContainer13.Panel2.Controls.Add(Me.gcItemsWith)
        Me.SplitContainer13.Size = New System.Drawing.Size(296, 322)
        Me.SplitContainer13.SplitterDistance = 32
        Me.SplitContainer13.TabIndex = 208
        '
        'btnInvertSelectionWith
        '
        Me.btnInvertSelectionWith.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnInvertSelectionWith.Location = New System.Drawing.Point(0, 0)
        Me.btnInvertSelectionWith.Name = "btnInvertSelectionWith"
        Me.btnInvertSelectionWith.Size = New System.Drawing.Size(120, 32)
        Me.btnInvertSelectionWith.TabIndex = 203
        Me.btnInvertSelectionWith.Text = "Invert Selection"
        Me.btnInvertSelectionWith.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label28.Location = New System.Drawing.Point(191, 10)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(105, 13)
        Me.Label28.TabIndex = 207
        Me.Label28.Text = "Item with this option"
        '
        'gcItemsWith
        '
        Me.gcItemsWith.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcItemsWith.Location = New System.Drawing.Point(0, 0)
        Me.gcItemsWith.MainView = Me.gvItemsWith
        Me.gcItemsWith.Name = "gcItemsWith"
        Me.gcItemsWith.Size = New System.Drawing.Size(296, 286)
        Me.gcItemsWith.TabIndex = 206
        Me.gcItemsWith.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItemsWith})
        '
        'gvItemsWith
        '
        Me.gvItemsWith.GridControl = Me.gcItemsWith
        Me.gvItemsWith.IndicatorWidth = 40
        Me.gvItemsWith.Name = "gvItemsWith"
        Me.gvItemsWith.OptionsBehavior.Editable = False
        Me.gvItemsWith.OptionsPrint.PrintPreview = True
        Me.gvItemsWith.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvItemsWith.OptionsSelection.MultiSelect = True
        Me.gvItemsWith.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvItemsWith.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvItemsWith.OptionsView.ShowGroupPanel = False
        '
        'tabSet
        '
        Me.tabSet.Controls.Add(Me.SplitContainer7)
        Me.tabSet.Image = CType(resources.GetObject("tabSet.Image"), System.Drawing.Image)
        Me.tabSet.Name = "tabSet"
        Me.tabSet.Size = New System.Drawing.Size(694, 524)
        Me.tabSet.Text = "Set"
        '
        'SplitContainer7
        '
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer7.IsSplitterFixed = True
        Me.SplitContainer7.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer7.Name = "SplitContainer7"
        Me.SplitContainer7.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label44)
        Me.SplitContainer7.Panel1.Controls.Add(Me.btnAddSetItem)
        Me.SplitContainer7.Panel1.Controls.Add(Me.btnSetUpdate)
        Me.SplitContainer7.Panel1.Controls.Add(Me.btnSetNew)
        Me.SplitContainer7.Panel1.Controls.Add(Me.txtSetName)
        Me.SplitContainer7.Panel1.Controls.Add(Me.nuSetSequence)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label43)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label37)
        Me.SplitContainer7.Panel1.Controls.Add(Me.txtCorresItem)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label38)
        Me.SplitContainer7.Panel1.Controls.Add(Me.btnSetCancel)
        Me.SplitContainer7.Panel1.Controls.Add(Me.cboSetColour)
        Me.SplitContainer7.Panel1.Controls.Add(Me.btnSetItemList)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label39)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label42)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label40)
        Me.SplitContainer7.Panel1.Controls.Add(Me.cboSetStatus)
        Me.SplitContainer7.Panel1.Controls.Add(Me.cboSetParent)
        Me.SplitContainer7.Panel1.Controls.Add(Me.btnSetDelete)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label41)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.SplitContainer8)
        Me.SplitContainer7.Size = New System.Drawing.Size(694, 524)
        Me.SplitContainer7.SplitterDistance = 176
        Me.SplitContainer7.TabIndex = 169
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label44.Location = New System.Drawing.Point(15, 13)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(53, 13)
        Me.Label44.TabIndex = 149
        Me.Label44.Text = "Set Name"
        '
        'btnAddSetItem
        '
        Me.btnAddSetItem.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnAddSetItem.Location = New System.Drawing.Point(662, 135)
        Me.btnAddSetItem.Name = "btnAddSetItem"
        Me.btnAddSetItem.Size = New System.Drawing.Size(75, 33)
        Me.btnAddSetItem.TabIndex = 168
        Me.btnAddSetItem.Text = "Add Item"
        Me.btnAddSetItem.UseVisualStyleBackColor = True
        '
        'btnSetUpdate
        '
        Me.btnSetUpdate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSetUpdate.Location = New System.Drawing.Point(420, 135)
        Me.btnSetUpdate.Name = "btnSetUpdate"
        Me.btnSetUpdate.Size = New System.Drawing.Size(75, 33)
        Me.btnSetUpdate.TabIndex = 148
        Me.btnSetUpdate.Text = "Update"
        Me.btnSetUpdate.UseVisualStyleBackColor = True
        '
        'btnSetNew
        '
        Me.btnSetNew.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSetNew.Location = New System.Drawing.Point(339, 135)
        Me.btnSetNew.Name = "btnSetNew"
        Me.btnSetNew.Size = New System.Drawing.Size(75, 33)
        Me.btnSetNew.TabIndex = 167
        Me.btnSetNew.Text = "New"
        Me.btnSetNew.UseVisualStyleBackColor = True
        '
        'txtSetName
        '
        Me.txtSetName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtSetName.Location = New System.Drawing.Point(150, 10)
        Me.txtSetName.Name = "txtSetName"
        Me.txtSetName.ReadOnly = True
        Me.txtSetName.Size = New System.Drawing.Size(170, 22)
        Me.txtSetName.TabIndex = 150
        '
        'nuSetSequence
        '
        Me.nuSetSequence.Location = New System.Drawing.Point(150, 147)
        Me.nuSetSequence.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuSetSequence.Name = "nuSetSequence"
        Me.nuSetSequence.Size = New System.Drawing.Size(170, 21)
        Me.nuSetSequence.TabIndex = 166
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label43.Location = New System.Drawing.Point(15, 42)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(102, 13)
        Me.Label43.TabIndex = 151
        Me.Label43.Text = "Corresponding Item"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label37.Location = New System.Drawing.Point(15, 147)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(54, 13)
        Me.Label37.TabIndex = 165
        Me.Label37.Text = "Sequence"
        '
        'txtCorresItem
        '
        Me.txtCorresItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtCorresItem.Location = New System.Drawing.Point(150, 38)
        Me.txtCorresItem.Name = "txtCorresItem"
        Me.txtCorresItem.ReadOnly = True
        Me.txtCorresItem.Size = New System.Drawing.Size(170, 22)
        Me.txtCorresItem.TabIndex = 152
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label38.Location = New System.Drawing.Point(15, 94)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(47, 13)
        Me.Label38.TabIndex = 164
        Me.Label38.Text = "Bg Color"
        '
        'btnSetCancel
        '
        Me.btnSetCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSetCancel.Location = New System.Drawing.Point(501, 135)
        Me.btnSetCancel.Name = "btnSetCancel"
        Me.btnSetCancel.Size = New System.Drawing.Size(75, 33)
        Me.btnSetCancel.TabIndex = 153
        Me.btnSetCancel.Text = "Clear"
        Me.btnSetCancel.UseVisualStyleBackColor = True
        '
        'cboSetColour
        '
        Me.cboSetColour.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboSetColour.FormattingEnabled = True
        Me.cboSetColour.Location = New System.Drawing.Point(150, 93)
        Me.cboSetColour.Name = "cboSetColour"
        Me.cboSetColour.Size = New System.Drawing.Size(214, 22)
        Me.cboSetColour.TabIndex = 163
        '
        'btnSetItemList
        '
        Me.btnSetItemList.Enabled = False
        Me.btnSetItemList.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSetItemList.Location = New System.Drawing.Point(326, 38)
        Me.btnSetItemList.Name = "btnSetItemList"
        Me.btnSetItemList.Size = New System.Drawing.Size(38, 23)
        Me.btnSetItemList.TabIndex = 154
        Me.btnSetItemList.Text = "..."
        Me.btnSetItemList.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label39.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label39.Location = New System.Drawing.Point(502, 7)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(373, 35)
        Me.Label39.TabIndex = 162
        Me.Label39.Text = "A set is a special item that groups other items together, you can modify it as ty" & _
    "pical item."
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label42.Location = New System.Drawing.Point(15, 121)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(38, 13)
        Me.Label42.TabIndex = 155
        Me.Label42.Text = "Status"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label40.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label40.Location = New System.Drawing.Point(383, 71)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(458, 16)
        Me.Label40.TabIndex = 160
        Me.Label40.Text = "Only sets with empty ""Corresponding Item"" and no item associated are listed"
        '
        'cboSetStatus
        '
        Me.cboSetStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSetStatus.FormattingEnabled = True
        Me.cboSetStatus.Items.AddRange(New Object() {"Active", "Inactive"})
        Me.cboSetStatus.Location = New System.Drawing.Point(150, 120)
        Me.cboSetStatus.Name = "cboSetStatus"
        Me.cboSetStatus.Size = New System.Drawing.Size(170, 21)
        Me.cboSetStatus.TabIndex = 156
        '
        'cboSetParent
        '
        Me.cboSetParent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSetParent.FormattingEnabled = True
        Me.cboSetParent.Location = New System.Drawing.Point(150, 66)
        Me.cboSetParent.Name = "cboSetParent"
        Me.cboSetParent.Size = New System.Drawing.Size(170, 21)
        Me.cboSetParent.TabIndex = 159
        '
        'btnSetDelete
        '
        Me.btnSetDelete.Enabled = False
        Me.btnSetDelete.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSetDelete.Location = New System.Drawing.Point(582, 135)
        Me.btnSetDelete.Name = "btnSetDelete"
        Me.btnSetDelete.Size = New System.Drawing.Size(75, 33)
        Me.btnSetDelete.TabIndex = 157
        Me.btnSetDelete.Text = "Delete"
        Me.btnSetDelete.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label41.Location = New System.Drawing.Point(15, 67)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(39, 13)
        Me.Label41.TabIndex = 158
        Me.Label41.Text = "Parent"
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
        Me.SplitContainer8.Panel1.Controls.Add(Me.gcItemSet)
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.gcItemSetItem)
        Me.SplitContainer8.Size = New System.Drawing.Size(694, 344)
        Me.SplitContainer8.SplitterDistance = 446
        Me.SplitContainer8.TabIndex = 148
        '
        'gcItemSet
        '
        Me.gcItemSet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcItemSet.Location = New System.Drawing.Point(0, 0)
        Me.gcItemSet.MainView = Me.gvItemSet
        Me.gcItemSet.Name = "gcItemSet"
        Me.gcItemSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gcItemSet.Size = New System.Drawing.Size(446, 344)
        Me.gcItemSet.TabIndex = 146
        Me.gcItemSet.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItemSet})
        '
        'gvItemSet
        '
        Me.gvItemSet.GridControl = Me.gcItemSet
        Me.gvItemSet.IndicatorWidth = 40
        Me.gvItemSet.Name = "gvItemSet"
        Me.gvItemSet.OptionsBehavior.Editable = False
        Me.gvItemSet.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvItemSet.OptionsPrint.PrintPreview = True
        Me.gvItemSet.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvItemSet.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvItemSet.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvItemSet.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvItemSet.OptionsView.ShowFooter = True
        Me.gvItemSet.OptionsView.ShowGroupPanel = False
        '
        'gcItemSetItem
        '
        Me.gcItemSetItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcItemSetItem.Location = New System.Drawing.Point(0, 0)
        Me.gcItemSetItem.MainView = Me.gvItemSetItem
        Me.gcItemSetItem.Name = "gcItemSetItem"
        Me.gcItemSetItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.gcItemSetItem.Size = New System.Drawing.Size(244, 344)
        Me.gcItemSetItem.TabIndex = 147
        Me.gcItemSetItem.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItemSetItem})
        '
        'gvItemSetItem
        '
        Me.gvItemSetItem.GridControl = Me.gcItemSetItem
        Me.gvItemSetItem.IndicatorWidth = 40
        Me.gvItemSetItem.Name = "gvItemSetItem"
        Me.gvItemSetItem.OptionsBehavior.Editable = False
        Me.gvItemSetItem.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvItemSetItem.OptionsPrint.PrintPreview = True
        Me.gvItemSetItem.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvItemSetItem.OptionsView.ShowFooter = True
        Me.gvItemSetItem.OptionsView.ShowGroupPanel = False
        '
        'XtraTabPage3
        '
        Me.XtraTabPage3.Controls.Add(Me.SplitContainer9)
        Me.XtraTabPage3.Image = CType(resources.GetObject("XtraTabPage3.Image"), System.Drawing.Image)
        Me.XtraTabPage3.Name = "XtraTabPage3"
        Me.XtraTabPage3.Size = New System.Drawing.Size(694, 524)
        Me.XtraTabPage3.Text = "Ingredients"
        '
        'SplitContainer9
        '
        Me.SplitContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer9.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer9.IsSplitterFixed = True
        Me.SplitContainer9.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer9.Name = "SplitContainer9"
        Me.SplitContainer9.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer9.Panel1
        '
        Me.SplitContainer9.Panel1.Controls.Add(Me.btnIngreSave)
        '
        'SplitContainer9.Panel2
        '
        Me.SplitContainer9.Panel2.Controls.Add(Me.gcGeneralTable)
        Me.SplitContainer9.Size = New System.Drawing.Size(694, 524)
        Me.SplitContainer9.SplitterDistance = 51
        Me.SplitContainer9.TabIndex = 9
        '
        'btnIngreSave
        '
        Me.btnIngreSave.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnIngreSave.Location = New System.Drawing.Point(17, 3)
        Me.btnIngreSave.Name = "btnIngreSave"
        Me.btnIngreSave.Size = New System.Drawing.Size(90, 45)
        Me.btnIngreSave.TabIndex = 8
        Me.btnIngreSave.Text = "Save"
        Me.btnIngreSave.UseVisualStyleBackColor = True
        '
        'gcGeneralTable
        '
        Me.gcGeneralTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcGeneralTable.Location = New System.Drawing.Point(0, 0)
        Me.gcGeneralTable.MainView = Me.gvGeneralTable
        Me.gcGeneralTable.Name = "gcGeneralTable"
        Me.gcGeneralTable.Size = New System.Drawing.Size(694, 469)
        Me.gcGeneralTable.TabIndex = 7
        Me.gcGeneralTable.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvGeneralTable})
        '
        'gvGeneralTable
        '
        Me.gvGeneralTable.GridControl = Me.gcGeneralTable
        Me.gvGeneralTable.Name = "gvGeneralTable"
        Me.gvGeneralTable.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvGeneralTable.OptionsSelection.MultiSelect = True
        Me.gvGeneralTable.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvGeneralTable.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvGeneralTable.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
        '
        'CancelToolStripMenuItem
        '
        Me.CancelToolStripMenuItem.Image = CType(resources.GetObject("CancelToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CancelToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CancelToolStripMenuItem.Name = "CancelToolStripMenuItem"
        Me.CancelToolStripMenuItem.Size = New System.Drawing.Size(87, 36)
        Me.CancelToolStripMenuItem.Text = "Cancel"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Image = CType(resources.GetObject("DeleteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeleteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.Size = New System.Drawing.Size(84, 36)
        Me.DeleteToolStripMenuItem.Text = "Delete"
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.Image = CType(resources.GetObject("UpdateToolStripMenuItem.Image"), System.Drawing.Image)
        Me.UpdateToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        Me.UpdateToolStripMenuItem.Size = New System.Drawing.Size(89, 36)
        Me.UpdateToolStripMenuItem.Text = "Update"
        '
        'ExportToSQLAccountingToolStripMenuItem
        '
        Me.ExportToSQLAccountingToolStripMenuItem.Name = "ExportToSQLAccountingToolStripMenuItem"
        Me.ExportToSQLAccountingToolStripMenuItem.Size = New System.Drawing.Size(156, 36)
        Me.ExportToSQLAccountingToolStripMenuItem.Text = "Export to SQL Accounting"
        '
        'SaveAsNewCategoryToolStripMenuItem
        '
        Me.SaveAsNewCategoryToolStripMenuItem.Image = CType(resources.GetObject("SaveAsNewCategoryToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveAsNewCategoryToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SaveAsNewCategoryToolStripMenuItem.Name = "SaveAsNewCategoryToolStripMenuItem"
        Me.SaveAsNewCategoryToolStripMenuItem.Size = New System.Drawing.Size(167, 36)
        Me.SaveAsNewCategoryToolStripMenuItem.Text = "Save as New Category"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveAsNewCategoryToolStripMenuItem, Me.UpdateToolStripMenuItem, Me.CancelToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ExportToSQLAccountingToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1008, 40)
        Me.MenuStrip1.TabIndex = 163
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'imgCat
        '
        Me.imgCat.ImageStream = CType(resources.GetObject("imgCat.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgCat.TransparentColor = System.Drawing.Color.Transparent
        Me.imgCat.Images.SetKeyName(0, "list_cateory16.png")
        Me.imgCat.Images.SetKeyName(1, "category_item16.png")
        Me.imgCat.Images.SetKeyName(2, "item_group16.png")
        Me.imgCat.Images.SetKeyName(3, "item_type16.png")
        Me.imgCat.Images.SetKeyName(4, "optionsselect16.png")
        Me.imgCat.Images.SetKeyName(5, "foodpack16.png")
        Me.imgCat.Images.SetKeyName(6, "setitems16.png")
        Me.imgCat.Images.SetKeyName(7, "recipebook16.png")
        Me.imgCat.Images.SetKeyName(8, "pouring16.png")
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'SimpleLabelItem1
        '
        Me.SimpleLabelItem1.AllowHotTrack = False
        Me.SimpleLabelItem1.Location = New System.Drawing.Point(5, 0)
        Me.SimpleLabelItem1.Name = "SimpleLabelItem1"
        Me.SimpleLabelItem1.Size = New System.Drawing.Size(249, 159)
        Me.SimpleLabelItem1.TextSize = New System.Drawing.Size(50, 20)
        '
        'SimpleSeparator1
        '
        Me.SimpleSeparator1.AllowHotTrack = False
        Me.SimpleSeparator1.Location = New System.Drawing.Point(254, 0)
        Me.SimpleSeparator1.Name = "SimpleSeparator1"
        Me.SimpleSeparator1.Size = New System.Drawing.Size(2, 159)
        '
        'SplitterItem1
        '
        Me.SplitterItem1.AllowHotTrack = True
        Me.SplitterItem1.Location = New System.Drawing.Point(0, 0)
        Me.SplitterItem1.Name = "SplitterItem1"
        Me.SplitterItem1.Size = New System.Drawing.Size(5, 159)
        '
        'emptySpaceItem1
        '
        Me.emptySpaceItem1.AllowHotTrack = False
        Me.emptySpaceItem1.CustomizationFormText = "emptySpaceItem1"
        Me.emptySpaceItem1.Location = New System.Drawing.Point(151, 0)
        Me.emptySpaceItem1.Name = "emptySpaceItem1"
        Me.emptySpaceItem1.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.emptySpaceItem1.Size = New System.Drawing.Size(10, 214)
        Me.emptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'nuOptionCategoryLimit
        '
        Me.nuOptionCategoryLimit.Location = New System.Drawing.Point(252, 60)
        Me.nuOptionCategoryLimit.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuOptionCategoryLimit.Name = "nuOptionCategoryLimit"
        Me.nuOptionCategoryLimit.Size = New System.Drawing.Size(78, 21)
        Me.nuOptionCategoryLimit.TabIndex = 211
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label45.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label45.Location = New System.Drawing.Point(176, 60)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(35, 16)
        Me.Label45.TabIndex = 210
        Me.Label45.Text = "Limit"
        '
        'frmCategory4x
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 611)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCategory4x"
        Me.Text = "Item Category"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuCatPurchaseLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuSequence, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwBranch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.splitcategory.Panel1.ResumeLayout(False)
        Me.splitcategory.Panel1.PerformLayout()
        Me.splitcategory.Panel2.ResumeLayout(False)
        CType(Me.splitcategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitcategory.ResumeLayout(False)
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl1.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        Me.XtraTabPage2.ResumeLayout(False)
        Me.XtraTabPage2.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.nuDay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuw_days, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuService_days, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ItemType.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.gcItemType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.optioncategory.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.nuOptionCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcOptionsCat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvOptionsCat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.itemOptions.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel1.PerformLayout()
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        CType(Me.nudSequence, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvOptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer10.Panel1.ResumeLayout(False)
        Me.SplitContainer10.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer10.ResumeLayout(False)
        Me.SplitContainer12.Panel1.ResumeLayout(False)
        Me.SplitContainer12.Panel1.PerformLayout()
        Me.SplitContainer12.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer12.ResumeLayout(False)
        CType(Me.gcItemsWithout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemsWithout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer11.Panel1.ResumeLayout(False)
        Me.SplitContainer11.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer11.ResumeLayout(False)
        Me.SplitContainer13.Panel1.ResumeLayout(False)
        Me.SplitContainer13.Panel1.PerformLayout()
        Me.SplitContainer13.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer13.ResumeLayout(False)
        CType(Me.gcItemsWith, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemsWith, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSet.ResumeLayout(False)
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel1.PerformLayout()
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer7.ResumeLayout(False)
        CType(Me.nuSetSequence, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer8.ResumeLayout(False)
        CType(Me.gcItemSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcItemSetItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemSetItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabPage3.ResumeLayout(False)
        Me.SplitContainer9.Panel1.ResumeLayout(False)
        Me.SplitContainer9.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer9.ResumeLayout(False)
        CType(Me.gcGeneralTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvGeneralTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleLabelItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SimpleSeparator1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.emptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuOptionCategoryLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
