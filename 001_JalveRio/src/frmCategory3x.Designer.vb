<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCategory3x
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCategory3x))
        Me.chkdisablecat = New System.Windows.Forms.CheckBox()
        Me.txtVoucherMin = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkVoucher = New System.Windows.Forms.CheckBox()
        Me.chkCustPrepaid = New System.Windows.Forms.CheckBox()
        Me.cboParentCategory = New System.Windows.Forms.ComboBox()
        Me.txtIns = New System.Windows.Forms.TextBox()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.txtCatname = New System.Windows.Forms.TextBox()
        Me.nuService_days = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkServiceEnabled = New System.Windows.Forms.CheckBox()
        Me.nuw_days = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkWarrantyEnabled = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nuDay = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkPickupEnabled = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.chkDiscountEnabled = New System.Windows.Forms.CheckBox()
        Me.cboDiscountType = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtDiscount = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.chkTaxEnabled = New System.Windows.Forms.CheckBox()
        Me.cboTaxType = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtTax = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboBatch = New System.Windows.Forms.ComboBox()
        Me.nuSequence = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cboColour = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.chkAllBranch = New System.Windows.Forms.CheckBox()
        Me.cboBranch = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.dgwBranch = New System.Windows.Forms.DataGridView()
        Me.btnAddBranch = New System.Windows.Forms.Button()
        Me.btnDeleteBranch = New System.Windows.Forms.Button()
        Me.txtCatnameOri = New System.Windows.Forms.TextBox()
        Me.btnPic = New System.Windows.Forms.Button()
        Me.txtPic = New System.Windows.Forms.TextBox()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.PB1 = New System.Windows.Forms.PictureBox()
        Me.nuCatPurchaseLimit = New System.Windows.Forms.NumericUpDown()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.treeCategory = New System.Windows.Forms.TreeView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tCategory = New System.Windows.Forms.TabPage()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtTerminals = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.tDate = New System.Windows.Forms.TabPage()
        Me.tDiscount = New System.Windows.Forms.TabPage()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.cboTimeType = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.tVoucher = New System.Windows.Forms.TabPage()
        Me.tTax = New System.Windows.Forms.TabPage()
        Me.tBranch = New System.Windows.Forms.TabPage()
        Me.tMisc = New System.Windows.Forms.TabPage()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SaveAsNewCategoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToSQLAccountingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.imgCat = New System.Windows.Forms.ImageList(Me.components)
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        CType(Me.nuService_days, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuw_days, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuSequence, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwBranch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuCatPurchaseLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tCategory.SuspendLayout()
        Me.tDate.SuspendLayout()
        Me.tDiscount.SuspendLayout()
        Me.tVoucher.SuspendLayout()
        Me.tTax.SuspendLayout()
        Me.tBranch.SuspendLayout()
        Me.tMisc.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkdisablecat
        '
        resources.ApplyResources(Me.chkdisablecat, "chkdisablecat")
        Me.chkdisablecat.Name = "chkdisablecat"
        Me.chkdisablecat.UseVisualStyleBackColor = True
        '
        'txtVoucherMin
        '
        resources.ApplyResources(Me.txtVoucherMin, "txtVoucherMin")
        Me.txtVoucherMin.Name = "txtVoucherMin"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'chkVoucher
        '
        resources.ApplyResources(Me.chkVoucher, "chkVoucher")
        Me.chkVoucher.Name = "chkVoucher"
        Me.chkVoucher.UseVisualStyleBackColor = True
        '
        'chkCustPrepaid
        '
        resources.ApplyResources(Me.chkCustPrepaid, "chkCustPrepaid")
        Me.chkCustPrepaid.Name = "chkCustPrepaid"
        Me.chkCustPrepaid.UseVisualStyleBackColor = True
        '
        'cboParentCategory
        '
        Me.cboParentCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParentCategory.DropDownWidth = 250
        resources.ApplyResources(Me.cboParentCategory, "cboParentCategory")
        Me.cboParentCategory.FormattingEnabled = True
        Me.cboParentCategory.Name = "cboParentCategory"
        '
        'txtIns
        '
        resources.ApplyResources(Me.txtIns, "txtIns")
        Me.txtIns.Name = "txtIns"
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        '
        'txtCatname
        '
        resources.ApplyResources(Me.txtCatname, "txtCatname")
        Me.txtCatname.Name = "txtCatname"
        '
        'nuService_days
        '
        resources.ApplyResources(Me.nuService_days, "nuService_days")
        Me.nuService_days.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuService_days.Name = "nuService_days"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'chkServiceEnabled
        '
        resources.ApplyResources(Me.chkServiceEnabled, "chkServiceEnabled")
        Me.chkServiceEnabled.Name = "chkServiceEnabled"
        Me.chkServiceEnabled.UseVisualStyleBackColor = True
        '
        'nuw_days
        '
        resources.ApplyResources(Me.nuw_days, "nuw_days")
        Me.nuw_days.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuw_days.Name = "nuw_days"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'chkWarrantyEnabled
        '
        resources.ApplyResources(Me.chkWarrantyEnabled, "chkWarrantyEnabled")
        Me.chkWarrantyEnabled.Name = "chkWarrantyEnabled"
        Me.chkWarrantyEnabled.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'nuDay
        '
        resources.ApplyResources(Me.nuDay, "nuDay")
        Me.nuDay.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuDay.Name = "nuDay"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkPickupEnabled
        '
        resources.ApplyResources(Me.chkPickupEnabled, "chkPickupEnabled")
        Me.chkPickupEnabled.Name = "chkPickupEnabled"
        Me.chkPickupEnabled.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'chkDiscountEnabled
        '
        resources.ApplyResources(Me.chkDiscountEnabled, "chkDiscountEnabled")
        Me.chkDiscountEnabled.Name = "chkDiscountEnabled"
        Me.chkDiscountEnabled.UseVisualStyleBackColor = True
        '
        'cboDiscountType
        '
        Me.cboDiscountType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDiscountType.DropDownWidth = 250
        resources.ApplyResources(Me.cboDiscountType, "cboDiscountType")
        Me.cboDiscountType.FormattingEnabled = True
        Me.cboDiscountType.Items.AddRange(New Object() {resources.GetString("cboDiscountType.Items"), resources.GetString("cboDiscountType.Items1")})
        Me.cboDiscountType.Name = "cboDiscountType"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtDiscount
        '
        resources.ApplyResources(Me.txtDiscount, "txtDiscount")
        Me.txtDiscount.Name = "txtDiscount"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'chkTaxEnabled
        '
        resources.ApplyResources(Me.chkTaxEnabled, "chkTaxEnabled")
        Me.chkTaxEnabled.Name = "chkTaxEnabled"
        Me.chkTaxEnabled.UseVisualStyleBackColor = True
        '
        'cboTaxType
        '
        Me.cboTaxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxType.DropDownWidth = 250
        resources.ApplyResources(Me.cboTaxType, "cboTaxType")
        Me.cboTaxType.FormattingEnabled = True
        Me.cboTaxType.Items.AddRange(New Object() {resources.GetString("cboTaxType.Items"), resources.GetString("cboTaxType.Items1"), resources.GetString("cboTaxType.Items2"), resources.GetString("cboTaxType.Items3")})
        Me.cboTaxType.Name = "cboTaxType"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'txtTax
        '
        resources.ApplyResources(Me.txtTax, "txtTax")
        Me.txtTax.Name = "txtTax"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'cboBatch
        '
        Me.cboBatch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBatch.DropDownWidth = 250
        resources.ApplyResources(Me.cboBatch, "cboBatch")
        Me.cboBatch.FormattingEnabled = True
        Me.cboBatch.Items.AddRange(New Object() {resources.GetString("cboBatch.Items"), resources.GetString("cboBatch.Items1"), resources.GetString("cboBatch.Items2"), resources.GetString("cboBatch.Items3")})
        Me.cboBatch.Name = "cboBatch"
        '
        'nuSequence
        '
        resources.ApplyResources(Me.nuSequence, "nuSequence")
        Me.nuSequence.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuSequence.Name = "nuSequence"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'cboColour
        '
        Me.cboColour.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboColour.FormattingEnabled = True
        resources.ApplyResources(Me.cboColour, "cboColour")
        Me.cboColour.Name = "cboColour"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'chkAllBranch
        '
        resources.ApplyResources(Me.chkAllBranch, "chkAllBranch")
        Me.chkAllBranch.Checked = True
        Me.chkAllBranch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllBranch.Name = "chkAllBranch"
        Me.chkAllBranch.UseVisualStyleBackColor = True
        '
        'cboBranch
        '
        Me.cboBranch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBranch.DropDownWidth = 250
        resources.ApplyResources(Me.cboBranch, "cboBranch")
        Me.cboBranch.FormattingEnabled = True
        Me.cboBranch.Items.AddRange(New Object() {resources.GetString("cboBranch.Items"), resources.GetString("cboBranch.Items1"), resources.GetString("cboBranch.Items2"), resources.GetString("cboBranch.Items3")})
        Me.cboBranch.Name = "cboBranch"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'dgwBranch
        '
        Me.dgwBranch.AllowUserToAddRows = False
        Me.dgwBranch.AllowUserToDeleteRows = False
        Me.dgwBranch.AllowUserToResizeColumns = False
        Me.dgwBranch.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgwBranch, "dgwBranch")
        Me.dgwBranch.Name = "dgwBranch"
        '
        'btnAddBranch
        '
        resources.ApplyResources(Me.btnAddBranch, "btnAddBranch")
        Me.btnAddBranch.Name = "btnAddBranch"
        Me.btnAddBranch.UseVisualStyleBackColor = True
        '
        'btnDeleteBranch
        '
        resources.ApplyResources(Me.btnDeleteBranch, "btnDeleteBranch")
        Me.btnDeleteBranch.Name = "btnDeleteBranch"
        Me.btnDeleteBranch.UseVisualStyleBackColor = True
        '
        'txtCatnameOri
        '
        resources.ApplyResources(Me.txtCatnameOri, "txtCatnameOri")
        Me.txtCatnameOri.Name = "txtCatnameOri"
        '
        'btnPic
        '
        resources.ApplyResources(Me.btnPic, "btnPic")
        Me.btnPic.Name = "btnPic"
        Me.btnPic.UseVisualStyleBackColor = True
        '
        'txtPic
        '
        resources.ApplyResources(Me.txtPic, "txtPic")
        Me.txtPic.Name = "txtPic"
        '
        'btnPreview
        '
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'PB1
        '
        Me.PB1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PB1, "PB1")
        Me.PB1.Name = "PB1"
        Me.PB1.TabStop = False
        '
        'nuCatPurchaseLimit
        '
        Me.nuCatPurchaseLimit.DecimalPlaces = 2
        resources.ApplyResources(Me.nuCatPurchaseLimit, "nuCatPurchaseLimit")
        Me.nuCatPurchaseLimit.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuCatPurchaseLimit.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nuCatPurchaseLimit.Name = "nuCatPurchaseLimit"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'treeCategory
        '
        resources.ApplyResources(Me.treeCategory, "treeCategory")
        Me.treeCategory.Name = "treeCategory"
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.treeCategory)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tCategory)
        Me.TabControl1.Controls.Add(Me.tDate)
        Me.TabControl1.Controls.Add(Me.tDiscount)
        Me.TabControl1.Controls.Add(Me.tVoucher)
        Me.TabControl1.Controls.Add(Me.tTax)
        Me.TabControl1.Controls.Add(Me.tBranch)
        Me.TabControl1.Controls.Add(Me.tMisc)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tCategory
        '
        Me.tCategory.Controls.Add(Me.Label24)
        Me.tCategory.Controls.Add(Me.txtTerminals)
        Me.tCategory.Controls.Add(Me.Label23)
        Me.tCategory.Controls.Add(Me.txtCatname)
        Me.tCategory.Controls.Add(Me.Label2)
        Me.tCategory.Controls.Add(Me.txtCatnameOri)
        Me.tCategory.Controls.Add(Me.txtDesc)
        Me.tCategory.Controls.Add(Me.Label19)
        Me.tCategory.Controls.Add(Me.Label3)
        Me.tCategory.Controls.Add(Me.txtPic)
        Me.tCategory.Controls.Add(Me.nuCatPurchaseLimit)
        Me.tCategory.Controls.Add(Me.btnPreview)
        Me.tCategory.Controls.Add(Me.cboParentCategory)
        Me.tCategory.Controls.Add(Me.PB1)
        Me.tCategory.Controls.Add(Me.Label5)
        Me.tCategory.Controls.Add(Me.btnPic)
        Me.tCategory.Controls.Add(Me.chkCustPrepaid)
        Me.tCategory.Controls.Add(Me.chkdisablecat)
        Me.tCategory.Controls.Add(Me.chkAllBranch)
        Me.tCategory.Controls.Add(Me.nuSequence)
        Me.tCategory.Controls.Add(Me.Label16)
        Me.tCategory.Controls.Add(Me.cboColour)
        Me.tCategory.Controls.Add(Me.Label17)
        Me.tCategory.Controls.Add(Me.cboBatch)
        Me.tCategory.Controls.Add(Me.Label15)
        resources.ApplyResources(Me.tCategory, "tCategory")
        Me.tCategory.Name = "tCategory"
        Me.tCategory.UseVisualStyleBackColor = True
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'txtTerminals
        '
        resources.ApplyResources(Me.txtTerminals, "txtTerminals")
        Me.txtTerminals.Name = "txtTerminals"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'tDate
        '
        Me.tDate.Controls.Add(Me.nuDay)
        Me.tDate.Controls.Add(Me.chkPickupEnabled)
        Me.tDate.Controls.Add(Me.Label1)
        Me.tDate.Controls.Add(Me.nuw_days)
        Me.tDate.Controls.Add(Me.chkWarrantyEnabled)
        Me.tDate.Controls.Add(Me.Label6)
        Me.tDate.Controls.Add(Me.nuService_days)
        Me.tDate.Controls.Add(Me.chkServiceEnabled)
        Me.tDate.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.tDate, "tDate")
        Me.tDate.Name = "tDate"
        Me.tDate.UseVisualStyleBackColor = True
        '
        'tDiscount
        '
        Me.tDiscount.Controls.Add(Me.Label22)
        Me.tDiscount.Controls.Add(Me.Label21)
        Me.tDiscount.Controls.Add(Me.dtpTo)
        Me.tDiscount.Controls.Add(Me.dtpFrom)
        Me.tDiscount.Controls.Add(Me.cboTimeType)
        Me.tDiscount.Controls.Add(Me.Label20)
        Me.tDiscount.Controls.Add(Me.Label11)
        Me.tDiscount.Controls.Add(Me.txtDiscount)
        Me.tDiscount.Controls.Add(Me.chkDiscountEnabled)
        Me.tDiscount.Controls.Add(Me.Label9)
        Me.tDiscount.Controls.Add(Me.cboDiscountType)
        Me.tDiscount.Controls.Add(Me.Label10)
        resources.ApplyResources(Me.tDiscount, "tDiscount")
        Me.tDiscount.Name = "tDiscount"
        Me.tDiscount.UseVisualStyleBackColor = True
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'dtpTo
        '
        resources.ApplyResources(Me.dtpTo, "dtpTo")
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTo.Name = "dtpTo"
        '
        'dtpFrom
        '
        resources.ApplyResources(Me.dtpFrom, "dtpFrom")
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrom.Name = "dtpFrom"
        '
        'cboTimeType
        '
        Me.cboTimeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTimeType.DropDownWidth = 250
        resources.ApplyResources(Me.cboTimeType, "cboTimeType")
        Me.cboTimeType.FormattingEnabled = True
        Me.cboTimeType.Items.AddRange(New Object() {resources.GetString("cboTimeType.Items"), resources.GetString("cboTimeType.Items1")})
        Me.cboTimeType.Name = "cboTimeType"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'tVoucher
        '
        Me.tVoucher.Controls.Add(Me.chkVoucher)
        Me.tVoucher.Controls.Add(Me.txtVoucherMin)
        Me.tVoucher.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.tVoucher, "tVoucher")
        Me.tVoucher.Name = "tVoucher"
        Me.tVoucher.UseVisualStyleBackColor = True
        '
        'tTax
        '
        Me.tTax.Controls.Add(Me.Label12)
        Me.tTax.Controls.Add(Me.txtTax)
        Me.tTax.Controls.Add(Me.chkTaxEnabled)
        Me.tTax.Controls.Add(Me.Label14)
        Me.tTax.Controls.Add(Me.cboTaxType)
        Me.tTax.Controls.Add(Me.Label13)
        resources.ApplyResources(Me.tTax, "tTax")
        Me.tTax.Name = "tTax"
        Me.tTax.UseVisualStyleBackColor = True
        '
        'tBranch
        '
        Me.tBranch.Controls.Add(Me.cboBranch)
        Me.tBranch.Controls.Add(Me.Label18)
        Me.tBranch.Controls.Add(Me.dgwBranch)
        Me.tBranch.Controls.Add(Me.btnAddBranch)
        Me.tBranch.Controls.Add(Me.btnDeleteBranch)
        resources.ApplyResources(Me.tBranch, "tBranch")
        Me.tBranch.Name = "tBranch"
        Me.tBranch.UseVisualStyleBackColor = True
        '
        'tMisc
        '
        Me.tMisc.Controls.Add(Me.txtIns)
        Me.tMisc.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.tMisc, "tMisc")
        Me.tMisc.Name = "tMisc"
        Me.tMisc.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveAsNewCategoryToolStripMenuItem, Me.UpdateToolStripMenuItem, Me.CancelToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ExportToSQLAccountingToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'SaveAsNewCategoryToolStripMenuItem
        '
        Me.SaveAsNewCategoryToolStripMenuItem.Name = "SaveAsNewCategoryToolStripMenuItem"
        resources.ApplyResources(Me.SaveAsNewCategoryToolStripMenuItem, "SaveAsNewCategoryToolStripMenuItem")
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        resources.ApplyResources(Me.UpdateToolStripMenuItem, "UpdateToolStripMenuItem")
        '
        'CancelToolStripMenuItem
        '
        Me.CancelToolStripMenuItem.Name = "CancelToolStripMenuItem"
        resources.ApplyResources(Me.CancelToolStripMenuItem, "CancelToolStripMenuItem")
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        '
        'ExportToSQLAccountingToolStripMenuItem
        '
        Me.ExportToSQLAccountingToolStripMenuItem.Name = "ExportToSQLAccountingToolStripMenuItem"
        resources.ApplyResources(Me.ExportToSQLAccountingToolStripMenuItem, "ExportToSQLAccountingToolStripMenuItem")
        '
        'imgCat
        '
        Me.imgCat.ImageStream = CType(resources.GetObject("imgCat.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgCat.TransparentColor = System.Drawing.Color.Transparent
        Me.imgCat.Images.SetKeyName(0, "category.ico")
        Me.imgCat.Images.SetKeyName(1, "minus.ico")
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmCategory3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmCategory3x"
        Me.TopMost = True
        CType(Me.nuService_days, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuw_days, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuSequence, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwBranch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuCatPurchaseLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tCategory.ResumeLayout(False)
        Me.tCategory.PerformLayout()
        Me.tDate.ResumeLayout(False)
        Me.tDate.PerformLayout()
        Me.tDiscount.ResumeLayout(False)
        Me.tDiscount.PerformLayout()
        Me.tVoucher.ResumeLayout(False)
        Me.tVoucher.PerformLayout()
        Me.tTax.ResumeLayout(False)
        Me.tTax.PerformLayout()
        Me.tBranch.ResumeLayout(False)
        Me.tMisc.ResumeLayout(False)
        Me.tMisc.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkdisablecat As System.Windows.Forms.CheckBox
    Friend WithEvents txtVoucherMin As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkVoucher As System.Windows.Forms.CheckBox
    Friend WithEvents chkCustPrepaid As System.Windows.Forms.CheckBox
    Friend WithEvents cboParentCategory As System.Windows.Forms.ComboBox
    Friend WithEvents txtIns As System.Windows.Forms.TextBox
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents txtCatname As System.Windows.Forms.TextBox
    Friend WithEvents nuService_days As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkServiceEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents nuw_days As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkWarrantyEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nuDay As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkPickupEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents chkDiscountEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents cboDiscountType As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtDiscount As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkTaxEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents cboTaxType As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtTax As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cboBatch As System.Windows.Forms.ComboBox
    Friend WithEvents nuSequence As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cboColour As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents chkAllBranch As System.Windows.Forms.CheckBox
    Friend WithEvents cboBranch As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents dgwBranch As System.Windows.Forms.DataGridView
    Friend WithEvents btnAddBranch As System.Windows.Forms.Button
    Friend WithEvents btnDeleteBranch As System.Windows.Forms.Button
    Friend WithEvents txtCatnameOri As System.Windows.Forms.TextBox
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents PB1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnPic As System.Windows.Forms.Button
    Friend WithEvents txtPic As System.Windows.Forms.TextBox
    Friend WithEvents nuCatPurchaseLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents treeCategory As System.Windows.Forms.TreeView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tCategory As System.Windows.Forms.TabPage
    Friend WithEvents tDate As System.Windows.Forms.TabPage
    Friend WithEvents tDiscount As System.Windows.Forms.TabPage
    Friend WithEvents tVoucher As System.Windows.Forms.TabPage
    Friend WithEvents tTax As System.Windows.Forms.TabPage
    Friend WithEvents tMisc As System.Windows.Forms.TabPage
    Friend WithEvents tBranch As System.Windows.Forms.TabPage
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SaveAsNewCategoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToSQLAccountingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imgCat As System.Windows.Forms.ImageList
    Friend WithEvents CancelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboTimeType As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtTerminals As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
End Class
