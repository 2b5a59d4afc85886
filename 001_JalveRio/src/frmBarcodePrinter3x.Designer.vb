Partial Class frmBarcodePrinter3x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBarcodePrinter3x))
        Me.nuRight = New System.Windows.Forms.NumericUpDown()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtExtraText2 = New System.Windows.Forms.TextBox()
        Me.txtExtraText1 = New System.Windows.Forms.TextBox()
        Me.nuLeft = New System.Windows.Forms.NumericUpDown()
        Me.cboSettingName = New System.Windows.Forms.ComboBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.nuTop = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboPaperSize = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnDuplicate = New System.Windows.Forms.Button()
        Me.nufont = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.nugap = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnGenerate = New System.Windows.Forms.Button()
        Me.nuTo = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.nuFrom = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPreFix = New System.Windows.Forms.TextBox()
        Me.lblPrinterName = New System.Windows.Forms.Label()
        Me.nuCopy = New System.Windows.Forms.NumericUpDown()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.nuColumn = New System.Windows.Forms.NumericUpDown()
        Me.lblColumn = New System.Windows.Forms.Label()
        Me.nuBarWidth = New System.Windows.Forms.NumericUpDown()
        Me.nuHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblWidth = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtPrice = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.rbCurrencyAfterPrice = New System.Windows.Forms.RadioButton()
        Me.rbCurrencyBeforePrice = New System.Windows.Forms.RadioButton()
        Me.txtCurrency = New System.Windows.Forms.TextBox()
        Me.cboTaxType = New System.Windows.Forms.ComboBox()
        Me.nuTaxValue = New System.Windows.Forms.NumericUpDown()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.nuRow = New System.Windows.Forms.NumericUpDown()
        Me.lblRow = New System.Windows.Forms.Label()
        Me.nuPageRight = New System.Windows.Forms.NumericUpDown()
        Me.nuPageLeft = New System.Windows.Forms.NumericUpDown()
        Me.nuPageTop = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblPaperWidth = New System.Windows.Forms.Label()
        Me.lblPaperHeight = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnBarcodeSetting = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDelSetting = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnBarcodeSettSave = New System.Windows.Forms.ToolStripButton()
        Me.lblBMOlink = New System.Windows.Forms.LinkLabel()
        Me.chkOneBarcodePerPaper = New System.Windows.Forms.CheckBox()
        Me.nuExtraText1 = New System.Windows.Forms.NumericUpDown()
        Me.nuExtraText2 = New System.Windows.Forms.NumericUpDown()
        Me.groupbox = New System.Windows.Forms.GroupBox()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.txtBarcodeTest = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.nuPriceCode = New System.Windows.Forms.NumericUpDown()
        Me.cboBarcodeType = New System.Windows.Forms.ComboBox()
        Me.chkPriceCode = New System.Windows.Forms.CheckBox()
        Me.txtCompanyName = New System.Windows.Forms.TextBox()
        Me.nuNickname = New System.Windows.Forms.NumericUpDown()
        Me.chkNickname = New System.Windows.Forms.CheckBox()
        Me.nuLogoHeight = New System.Windows.Forms.NumericUpDown()
        Me.chkLogo = New System.Windows.Forms.CheckBox()
        Me.nuTax = New System.Windows.Forms.NumericUpDown()
        Me.chkTax = New System.Windows.Forms.CheckBox()
        Me.nuCompanyName = New System.Windows.Forms.NumericUpDown()
        Me.nuDesc = New System.Windows.Forms.NumericUpDown()
        Me.nuMFGCode = New System.Windows.Forms.NumericUpDown()
        Me.nuPrice = New System.Windows.Forms.NumericUpDown()
        Me.nuItemCode = New System.Windows.Forms.NumericUpDown()
        Me.chkCompanyName = New System.Windows.Forms.CheckBox()
        Me.chkPrintRec = New System.Windows.Forms.CheckBox()
        Me.chkSerialText = New System.Windows.Forms.CheckBox()
        Me.chkItemCode = New System.Windows.Forms.CheckBox()
        Me.chkDesc = New System.Windows.Forms.CheckBox()
        Me.chkPrice = New System.Windows.Forms.CheckBox()
        Me.gcBarcode = New DevExpress.XtraGrid.GridControl()
        Me.gvBarcode = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.groupSamplePaper = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.groupBarcode = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.picPicCode = New System.Windows.Forms.PictureBox()
        Me.picBarcode = New System.Windows.Forms.PictureBox()
        Me.chkBarcode = New System.Windows.Forms.CheckBox()
        Me.chkPriceBarcode = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tPaper = New System.Windows.Forms.TabPage()
        Me.btnDesign = New System.Windows.Forms.Button()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.btnCustomLayout80 = New System.Windows.Forms.Button()
        Me.txtCustomLayout80 = New System.Windows.Forms.TextBox()
        Me.tDetail = New System.Windows.Forms.TabPage()
        Me.tMargin = New System.Windows.Forms.TabPage()
        Me.tGenerator = New System.Windows.Forms.TabPage()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.nuBarcodeLength = New System.Windows.Forms.NumericUpDown()
        Me.btnInsertCurrency = New System.Windows.Forms.Button()
        Me.txtItemCode = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.nuPrintQty = New System.Windows.Forms.NumericUpDown()
        Me.tQR = New System.Windows.Forms.TabPage()
        Me.btnPrintQR = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.btnPreviewQR = New System.Windows.Forms.Button()
        Me.picQRCode = New System.Windows.Forms.PictureBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtQRCode = New System.Windows.Forms.TextBox()
        Me.btnQRCode = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnAbout = New System.Windows.Forms.Button()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.Label23 = New System.Windows.Forms.Label()
        CType(Me.nuRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuTop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nufont, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nugap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuColumn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuBarWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuTaxValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuRow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPageRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPageLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPageTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.nuExtraText1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuExtraText2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupbox.SuspendLayout()
        CType(Me.nuPriceCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuNickname, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuLogoHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuTax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuCompanyName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDesc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuMFGCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuItemCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcBarcode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvBarcode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupSamplePaper.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBarcode.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.picPicCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picBarcode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.tPaper.SuspendLayout()
        Me.tDetail.SuspendLayout()
        Me.tMargin.SuspendLayout()
        Me.tGenerator.SuspendLayout()
        CType(Me.nuBarcodeLength, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPrintQty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tQR.SuspendLayout()
        CType(Me.picQRCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'nuRight
        '
        resources.ApplyResources(Me.nuRight, "nuRight")
        Me.nuRight.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuRight.Name = "nuRight"
        Me.ToolTip1.SetToolTip(Me.nuRight, resources.GetString("nuRight.ToolTip"))
        Me.nuRight.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'txtExtraText2
        '
        resources.ApplyResources(Me.txtExtraText2, "txtExtraText2")
        Me.txtExtraText2.Name = "txtExtraText2"
        '
        'txtExtraText1
        '
        resources.ApplyResources(Me.txtExtraText1, "txtExtraText1")
        Me.txtExtraText1.Name = "txtExtraText1"
        '
        'nuLeft
        '
        resources.ApplyResources(Me.nuLeft, "nuLeft")
        Me.nuLeft.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuLeft.Name = "nuLeft"
        Me.ToolTip1.SetToolTip(Me.nuLeft, resources.GetString("nuLeft.ToolTip"))
        Me.nuLeft.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'cboSettingName
        '
        Me.cboSettingName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboSettingName.FormattingEnabled = True
        resources.ApplyResources(Me.cboSettingName, "cboSettingName")
        Me.cboSettingName.Name = "cboSettingName"
        '
        'nuTop
        '
        resources.ApplyResources(Me.nuTop, "nuTop")
        Me.nuTop.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuTop.Name = "nuTop"
        Me.ToolTip1.SetToolTip(Me.nuTop, resources.GetString("nuTop.ToolTip"))
        Me.nuTop.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'cboPaperSize
        '
        Me.cboPaperSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPaperSize.FormattingEnabled = True
        resources.ApplyResources(Me.cboPaperSize, "cboPaperSize")
        Me.cboPaperSize.Name = "cboPaperSize"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'btnDuplicate
        '
        resources.ApplyResources(Me.btnDuplicate, "btnDuplicate")
        Me.btnDuplicate.Name = "btnDuplicate"
        Me.btnDuplicate.UseVisualStyleBackColor = True
        '
        'nufont
        '
        resources.ApplyResources(Me.nufont, "nufont")
        Me.nufont.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nufont.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nufont.Name = "nufont"
        Me.nufont.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'nugap
        '
        resources.ApplyResources(Me.nugap, "nugap")
        Me.nugap.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nugap.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nugap.Name = "nugap"
        Me.nugap.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnGenerate
        '
        resources.ApplyResources(Me.btnGenerate, "btnGenerate")
        Me.btnGenerate.Name = "btnGenerate"
        Me.btnGenerate.UseVisualStyleBackColor = True
        '
        'nuTo
        '
        resources.ApplyResources(Me.nuTo, "nuTo")
        Me.nuTo.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuTo.Name = "nuTo"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'nuFrom
        '
        resources.ApplyResources(Me.nuFrom, "nuFrom")
        Me.nuFrom.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuFrom.Name = "nuFrom"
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
        'txtPreFix
        '
        resources.ApplyResources(Me.txtPreFix, "txtPreFix")
        Me.txtPreFix.Name = "txtPreFix"
        '
        'lblPrinterName
        '
        resources.ApplyResources(Me.lblPrinterName, "lblPrinterName")
        Me.lblPrinterName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrinterName.Name = "lblPrinterName"
        '
        'nuCopy
        '
        resources.ApplyResources(Me.nuCopy, "nuCopy")
        Me.nuCopy.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuCopy.Name = "nuCopy"
        Me.ToolTip1.SetToolTip(Me.nuCopy, resources.GetString("nuCopy.ToolTip"))
        Me.nuCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'nuColumn
        '
        resources.ApplyResources(Me.nuColumn, "nuColumn")
        Me.nuColumn.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuColumn.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuColumn.Name = "nuColumn"
        Me.nuColumn.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblColumn
        '
        resources.ApplyResources(Me.lblColumn, "lblColumn")
        Me.lblColumn.Name = "lblColumn"
        '
        'nuBarWidth
        '
        resources.ApplyResources(Me.nuBarWidth, "nuBarWidth")
        Me.nuBarWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuBarWidth.Name = "nuBarWidth"
        Me.nuBarWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'nuHeight
        '
        resources.ApplyResources(Me.nuHeight, "nuHeight")
        Me.nuHeight.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuHeight.Name = "nuHeight"
        Me.nuHeight.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblWidth
        '
        resources.ApplyResources(Me.lblWidth, "lblWidth")
        Me.lblWidth.Name = "lblWidth"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtPrice
        '
        resources.ApplyResources(Me.txtPrice, "txtPrice")
        Me.txtPrice.Name = "txtPrice"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'rbCurrencyAfterPrice
        '
        resources.ApplyResources(Me.rbCurrencyAfterPrice, "rbCurrencyAfterPrice")
        Me.rbCurrencyAfterPrice.Name = "rbCurrencyAfterPrice"
        Me.rbCurrencyAfterPrice.TabStop = True
        Me.rbCurrencyAfterPrice.UseVisualStyleBackColor = True
        '
        'rbCurrencyBeforePrice
        '
        resources.ApplyResources(Me.rbCurrencyBeforePrice, "rbCurrencyBeforePrice")
        Me.rbCurrencyBeforePrice.Name = "rbCurrencyBeforePrice"
        Me.rbCurrencyBeforePrice.TabStop = True
        Me.rbCurrencyBeforePrice.UseVisualStyleBackColor = True
        '
        'txtCurrency
        '
        resources.ApplyResources(Me.txtCurrency, "txtCurrency")
        Me.txtCurrency.Name = "txtCurrency"
        '
        'cboTaxType
        '
        Me.cboTaxType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboTaxType.FormattingEnabled = True
        Me.cboTaxType.Items.AddRange(New Object() {resources.GetString("cboTaxType.Items"), resources.GetString("cboTaxType.Items1"), resources.GetString("cboTaxType.Items2"), resources.GetString("cboTaxType.Items3"), resources.GetString("cboTaxType.Items4")})
        resources.ApplyResources(Me.cboTaxType, "cboTaxType")
        Me.cboTaxType.Name = "cboTaxType"
        '
        'nuTaxValue
        '
        resources.ApplyResources(Me.nuTaxValue, "nuTaxValue")
        Me.nuTaxValue.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuTaxValue.Name = "nuTaxValue"
        Me.nuTaxValue.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'nuRow
        '
        resources.ApplyResources(Me.nuRow, "nuRow")
        Me.nuRow.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuRow.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuRow.Name = "nuRow"
        Me.nuRow.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblRow
        '
        resources.ApplyResources(Me.lblRow, "lblRow")
        Me.lblRow.Name = "lblRow"
        '
        'nuPageRight
        '
        resources.ApplyResources(Me.nuPageRight, "nuPageRight")
        Me.nuPageRight.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuPageRight.Name = "nuPageRight"
        Me.ToolTip1.SetToolTip(Me.nuPageRight, resources.GetString("nuPageRight.ToolTip"))
        Me.nuPageRight.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'nuPageLeft
        '
        resources.ApplyResources(Me.nuPageLeft, "nuPageLeft")
        Me.nuPageLeft.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuPageLeft.Name = "nuPageLeft"
        Me.ToolTip1.SetToolTip(Me.nuPageLeft, resources.GetString("nuPageLeft.ToolTip"))
        Me.nuPageLeft.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'nuPageTop
        '
        resources.ApplyResources(Me.nuPageTop, "nuPageTop")
        Me.nuPageTop.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuPageTop.Name = "nuPageTop"
        Me.ToolTip1.SetToolTip(Me.nuPageTop, resources.GetString("nuPageTop.ToolTip"))
        Me.nuPageTop.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'lblPaperWidth
        '
        resources.ApplyResources(Me.lblPaperWidth, "lblPaperWidth")
        Me.lblPaperWidth.Name = "lblPaperWidth"
        '
        'lblPaperHeight
        '
        resources.ApplyResources(Me.lblPaperHeight, "lblPaperHeight")
        Me.lblPaperHeight.Name = "lblPaperHeight"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnBarcodeSetting, Me.tsBtnDelSetting, Me.tsBtnBarcodeSettSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnBarcodeSetting
        '
        resources.ApplyResources(Me.tsBtnBarcodeSetting, "tsBtnBarcodeSetting")
        Me.tsBtnBarcodeSetting.Name = "tsBtnBarcodeSetting"
        '
        'tsBtnDelSetting
        '
        Me.tsBtnDelSetting.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnDelSetting, "tsBtnDelSetting")
        Me.tsBtnDelSetting.Name = "tsBtnDelSetting"
        '
        'tsBtnBarcodeSettSave
        '
        Me.tsBtnBarcodeSettSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnBarcodeSettSave, "tsBtnBarcodeSettSave")
        Me.tsBtnBarcodeSettSave.Name = "tsBtnBarcodeSettSave"
        '
        'lblBMOlink
        '
        resources.ApplyResources(Me.lblBMOlink, "lblBMOlink")
        Me.lblBMOlink.Name = "lblBMOlink"
        Me.lblBMOlink.TabStop = True
        '
        'chkOneBarcodePerPaper
        '
        resources.ApplyResources(Me.chkOneBarcodePerPaper, "chkOneBarcodePerPaper")
        Me.chkOneBarcodePerPaper.Name = "chkOneBarcodePerPaper"
        Me.chkOneBarcodePerPaper.UseVisualStyleBackColor = True
        '
        'nuExtraText1
        '
        resources.ApplyResources(Me.nuExtraText1, "nuExtraText1")
        Me.nuExtraText1.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuExtraText1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuExtraText1.Name = "nuExtraText1"
        Me.nuExtraText1.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'nuExtraText2
        '
        resources.ApplyResources(Me.nuExtraText2, "nuExtraText2")
        Me.nuExtraText2.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuExtraText2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuExtraText2.Name = "nuExtraText2"
        Me.nuExtraText2.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'groupbox
        '
        Me.groupbox.Controls.Add(Me.btnRefresh)
        Me.groupbox.Controls.Add(Me.txtBarcodeTest)
        Me.groupbox.Controls.Add(Me.Label12)
        Me.groupbox.Controls.Add(Me.nuPriceCode)
        Me.groupbox.Controls.Add(Me.cboBarcodeType)
        Me.groupbox.Controls.Add(Me.chkPriceCode)
        Me.groupbox.Controls.Add(Me.txtCompanyName)
        Me.groupbox.Controls.Add(Me.nuNickname)
        Me.groupbox.Controls.Add(Me.chkNickname)
        Me.groupbox.Controls.Add(Me.nuLogoHeight)
        Me.groupbox.Controls.Add(Me.chkLogo)
        Me.groupbox.Controls.Add(Me.nuTax)
        Me.groupbox.Controls.Add(Me.chkTax)
        Me.groupbox.Controls.Add(Me.nuCompanyName)
        Me.groupbox.Controls.Add(Me.nuDesc)
        Me.groupbox.Controls.Add(Me.nuMFGCode)
        Me.groupbox.Controls.Add(Me.nuPrice)
        Me.groupbox.Controls.Add(Me.nuItemCode)
        Me.groupbox.Controls.Add(Me.chkCompanyName)
        Me.groupbox.Controls.Add(Me.chkPrintRec)
        Me.groupbox.Controls.Add(Me.chkSerialText)
        Me.groupbox.Controls.Add(Me.chkItemCode)
        Me.groupbox.Controls.Add(Me.chkDesc)
        Me.groupbox.Controls.Add(Me.chkPrice)
        resources.ApplyResources(Me.groupbox, "groupbox")
        Me.groupbox.Name = "groupbox"
        Me.groupbox.TabStop = False
        '
        'btnRefresh
        '
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'txtBarcodeTest
        '
        resources.ApplyResources(Me.txtBarcodeTest, "txtBarcodeTest")
        Me.txtBarcodeTest.Name = "txtBarcodeTest"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'nuPriceCode
        '
        resources.ApplyResources(Me.nuPriceCode, "nuPriceCode")
        Me.nuPriceCode.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuPriceCode.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuPriceCode.Name = "nuPriceCode"
        Me.nuPriceCode.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'cboBarcodeType
        '
        Me.cboBarcodeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboBarcodeType, "cboBarcodeType")
        Me.cboBarcodeType.FormattingEnabled = True
        Me.cboBarcodeType.Items.AddRange(New Object() {resources.GetString("cboBarcodeType.Items"), resources.GetString("cboBarcodeType.Items1"), resources.GetString("cboBarcodeType.Items2"), resources.GetString("cboBarcodeType.Items3"), resources.GetString("cboBarcodeType.Items4"), resources.GetString("cboBarcodeType.Items5"), resources.GetString("cboBarcodeType.Items6"), resources.GetString("cboBarcodeType.Items7"), resources.GetString("cboBarcodeType.Items8"), resources.GetString("cboBarcodeType.Items9"), resources.GetString("cboBarcodeType.Items10"), resources.GetString("cboBarcodeType.Items11"), resources.GetString("cboBarcodeType.Items12")})
        Me.cboBarcodeType.Name = "cboBarcodeType"
        '
        'chkPriceCode
        '
        resources.ApplyResources(Me.chkPriceCode, "chkPriceCode")
        Me.chkPriceCode.Name = "chkPriceCode"
        Me.chkPriceCode.UseVisualStyleBackColor = True
        '
        'txtCompanyName
        '
        resources.ApplyResources(Me.txtCompanyName, "txtCompanyName")
        Me.txtCompanyName.Name = "txtCompanyName"
        '
        'nuNickname
        '
        resources.ApplyResources(Me.nuNickname, "nuNickname")
        Me.nuNickname.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuNickname.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuNickname.Name = "nuNickname"
        Me.nuNickname.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'chkNickname
        '
        resources.ApplyResources(Me.chkNickname, "chkNickname")
        Me.chkNickname.Name = "chkNickname"
        Me.chkNickname.UseVisualStyleBackColor = True
        '
        'nuLogoHeight
        '
        resources.ApplyResources(Me.nuLogoHeight, "nuLogoHeight")
        Me.nuLogoHeight.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuLogoHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuLogoHeight.Name = "nuLogoHeight"
        Me.nuLogoHeight.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'chkLogo
        '
        resources.ApplyResources(Me.chkLogo, "chkLogo")
        Me.chkLogo.Name = "chkLogo"
        Me.chkLogo.UseVisualStyleBackColor = True
        '
        'nuTax
        '
        resources.ApplyResources(Me.nuTax, "nuTax")
        Me.nuTax.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuTax.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuTax.Name = "nuTax"
        Me.nuTax.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'chkTax
        '
        resources.ApplyResources(Me.chkTax, "chkTax")
        Me.chkTax.Name = "chkTax"
        Me.chkTax.UseVisualStyleBackColor = True
        '
        'nuCompanyName
        '
        resources.ApplyResources(Me.nuCompanyName, "nuCompanyName")
        Me.nuCompanyName.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuCompanyName.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuCompanyName.Name = "nuCompanyName"
        Me.nuCompanyName.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'nuDesc
        '
        resources.ApplyResources(Me.nuDesc, "nuDesc")
        Me.nuDesc.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuDesc.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuDesc.Name = "nuDesc"
        Me.nuDesc.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'nuMFGCode
        '
        resources.ApplyResources(Me.nuMFGCode, "nuMFGCode")
        Me.nuMFGCode.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuMFGCode.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuMFGCode.Name = "nuMFGCode"
        Me.nuMFGCode.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'nuPrice
        '
        resources.ApplyResources(Me.nuPrice, "nuPrice")
        Me.nuPrice.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuPrice.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuPrice.Name = "nuPrice"
        Me.nuPrice.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'nuItemCode
        '
        resources.ApplyResources(Me.nuItemCode, "nuItemCode")
        Me.nuItemCode.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuItemCode.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuItemCode.Name = "nuItemCode"
        Me.nuItemCode.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'chkCompanyName
        '
        resources.ApplyResources(Me.chkCompanyName, "chkCompanyName")
        Me.chkCompanyName.Name = "chkCompanyName"
        Me.chkCompanyName.UseVisualStyleBackColor = True
        '
        'chkPrintRec
        '
        resources.ApplyResources(Me.chkPrintRec, "chkPrintRec")
        Me.chkPrintRec.Name = "chkPrintRec"
        Me.chkPrintRec.UseVisualStyleBackColor = True
        '
        'chkSerialText
        '
        resources.ApplyResources(Me.chkSerialText, "chkSerialText")
        Me.chkSerialText.Name = "chkSerialText"
        Me.chkSerialText.UseVisualStyleBackColor = True
        '
        'chkItemCode
        '
        resources.ApplyResources(Me.chkItemCode, "chkItemCode")
        Me.chkItemCode.Name = "chkItemCode"
        Me.chkItemCode.UseVisualStyleBackColor = True
        '
        'chkDesc
        '
        resources.ApplyResources(Me.chkDesc, "chkDesc")
        Me.chkDesc.Name = "chkDesc"
        Me.chkDesc.UseVisualStyleBackColor = True
        '
        'chkPrice
        '
        resources.ApplyResources(Me.chkPrice, "chkPrice")
        Me.chkPrice.Name = "chkPrice"
        Me.chkPrice.UseVisualStyleBackColor = True
        '
        'gcBarcode
        '
        resources.ApplyResources(Me.gcBarcode, "gcBarcode")
        Me.gcBarcode.MainView = Me.gvBarcode
        Me.gcBarcode.Name = "gcBarcode"
        Me.gcBarcode.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvBarcode})
        '
        'gvBarcode
        '
        Me.gvBarcode.GridControl = Me.gcBarcode
        Me.gvBarcode.IndicatorWidth = 40
        Me.gvBarcode.Name = "gvBarcode"
        Me.gvBarcode.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvBarcode.OptionsPrint.PrintPreview = True
        Me.gvBarcode.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
        '
        'groupSamplePaper
        '
        Me.groupSamplePaper.Controls.Add(Me.GroupBox2)
        Me.groupSamplePaper.Controls.Add(Me.groupBarcode)
        Me.groupSamplePaper.Controls.Add(Me.nuPageRight)
        Me.groupSamplePaper.Controls.Add(Me.nuPageTop)
        Me.groupSamplePaper.Controls.Add(Me.nuPageLeft)
        Me.groupSamplePaper.Controls.Add(Me.nuCopy)
        Me.groupSamplePaper.Controls.Add(Me.Label5)
        Me.groupSamplePaper.Controls.Add(Me.nugap)
        Me.groupSamplePaper.Controls.Add(Me.nuColumn)
        Me.groupSamplePaper.Controls.Add(Me.lblColumn)
        Me.groupSamplePaper.Controls.Add(Me.nuRow)
        Me.groupSamplePaper.Controls.Add(Me.lblRow)
        resources.ApplyResources(Me.groupSamplePaper, "groupSamplePaper")
        Me.groupSamplePaper.Name = "groupSamplePaper"
        Me.groupSamplePaper.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.PictureBox2)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'groupBarcode
        '
        Me.groupBarcode.Controls.Add(Me.PictureBox1)
        Me.groupBarcode.Controls.Add(Me.Label17)
        Me.groupBarcode.Controls.Add(Me.Label1)
        Me.groupBarcode.Controls.Add(Me.nuTop)
        Me.groupBarcode.Controls.Add(Me.nuLeft)
        Me.groupBarcode.Controls.Add(Me.nufont)
        Me.groupBarcode.Controls.Add(Me.Label6)
        Me.groupBarcode.Controls.Add(Me.nuHeight)
        Me.groupBarcode.Controls.Add(Me.nuRight)
        resources.ApplyResources(Me.groupBarcode, "groupBarcode")
        Me.groupBarcode.Name = "groupBarcode"
        Me.groupBarcode.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.picPicCode)
        Me.GroupBox3.Controls.Add(Me.picBarcode)
        Me.GroupBox3.Controls.Add(Me.chkBarcode)
        Me.GroupBox3.Controls.Add(Me.chkPriceBarcode)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'picPicCode
        '
        resources.ApplyResources(Me.picPicCode, "picPicCode")
        Me.picPicCode.Name = "picPicCode"
        Me.picPicCode.TabStop = False
        '
        'picBarcode
        '
        resources.ApplyResources(Me.picBarcode, "picBarcode")
        Me.picBarcode.Name = "picBarcode"
        Me.picBarcode.TabStop = False
        '
        'chkBarcode
        '
        resources.ApplyResources(Me.chkBarcode, "chkBarcode")
        Me.chkBarcode.Name = "chkBarcode"
        Me.chkBarcode.UseVisualStyleBackColor = True
        '
        'chkPriceBarcode
        '
        resources.ApplyResources(Me.chkPriceBarcode, "chkPriceBarcode")
        Me.chkPriceBarcode.Name = "chkPriceBarcode"
        Me.chkPriceBarcode.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tPaper)
        Me.TabControl1.Controls.Add(Me.tDetail)
        Me.TabControl1.Controls.Add(Me.tMargin)
        Me.TabControl1.Controls.Add(Me.tGenerator)
        Me.TabControl1.Controls.Add(Me.tQR)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tPaper
        '
        Me.tPaper.Controls.Add(Me.Label23)
        Me.tPaper.Controls.Add(Me.btnDesign)
        Me.tPaper.Controls.Add(Me.Label55)
        Me.tPaper.Controls.Add(Me.btnCustomLayout80)
        Me.tPaper.Controls.Add(Me.txtCustomLayout80)
        Me.tPaper.Controls.Add(Me.cboSettingName)
        Me.tPaper.Controls.Add(Me.lblPrinterName)
        Me.tPaper.Controls.Add(Me.Label9)
        Me.tPaper.Controls.Add(Me.chkOneBarcodePerPaper)
        Me.tPaper.Controls.Add(Me.nuExtraText1)
        Me.tPaper.Controls.Add(Me.lblPaperHeight)
        Me.tPaper.Controls.Add(Me.cboPaperSize)
        Me.tPaper.Controls.Add(Me.lblPaperWidth)
        Me.tPaper.Controls.Add(Me.nuExtraText2)
        Me.tPaper.Controls.Add(Me.Label10)
        Me.tPaper.Controls.Add(Me.Label11)
        Me.tPaper.Controls.Add(Me.txtExtraText1)
        Me.tPaper.Controls.Add(Me.Label14)
        Me.tPaper.Controls.Add(Me.txtExtraText2)
        Me.tPaper.Controls.Add(Me.Label15)
        resources.ApplyResources(Me.tPaper, "tPaper")
        Me.tPaper.Name = "tPaper"
        Me.tPaper.UseVisualStyleBackColor = True
        '
        'btnDesign
        '
        resources.ApplyResources(Me.btnDesign, "btnDesign")
        Me.btnDesign.Name = "btnDesign"
        Me.btnDesign.UseVisualStyleBackColor = True
        '
        'Label55
        '
        resources.ApplyResources(Me.Label55, "Label55")
        Me.Label55.Name = "Label55"
        '
        'btnCustomLayout80
        '
        resources.ApplyResources(Me.btnCustomLayout80, "btnCustomLayout80")
        Me.btnCustomLayout80.Name = "btnCustomLayout80"
        Me.btnCustomLayout80.UseVisualStyleBackColor = True
        '
        'txtCustomLayout80
        '
        resources.ApplyResources(Me.txtCustomLayout80, "txtCustomLayout80")
        Me.txtCustomLayout80.Name = "txtCustomLayout80"
        Me.txtCustomLayout80.ReadOnly = True
        '
        'tDetail
        '
        Me.tDetail.Controls.Add(Me.groupbox)
        Me.tDetail.Controls.Add(Me.GroupBox3)
        Me.tDetail.Controls.Add(Me.nuBarWidth)
        Me.tDetail.Controls.Add(Me.lblWidth)
        resources.ApplyResources(Me.tDetail, "tDetail")
        Me.tDetail.Name = "tDetail"
        Me.tDetail.UseVisualStyleBackColor = True
        '
        'tMargin
        '
        Me.tMargin.Controls.Add(Me.groupSamplePaper)
        resources.ApplyResources(Me.tMargin, "tMargin")
        Me.tMargin.Name = "tMargin"
        Me.tMargin.UseVisualStyleBackColor = True
        '
        'tGenerator
        '
        Me.tGenerator.Controls.Add(Me.Label22)
        Me.tGenerator.Controls.Add(Me.nuBarcodeLength)
        Me.tGenerator.Controls.Add(Me.btnInsertCurrency)
        Me.tGenerator.Controls.Add(Me.txtItemCode)
        Me.tGenerator.Controls.Add(Me.Label18)
        Me.tGenerator.Controls.Add(Me.Label8)
        Me.tGenerator.Controls.Add(Me.Label16)
        Me.tGenerator.Controls.Add(Me.txtPrice)
        Me.tGenerator.Controls.Add(Me.Label7)
        Me.tGenerator.Controls.Add(Me.nuPrintQty)
        Me.tGenerator.Controls.Add(Me.rbCurrencyAfterPrice)
        Me.tGenerator.Controls.Add(Me.btnGenerate)
        Me.tGenerator.Controls.Add(Me.txtPreFix)
        Me.tGenerator.Controls.Add(Me.rbCurrencyBeforePrice)
        Me.tGenerator.Controls.Add(Me.Label21)
        Me.tGenerator.Controls.Add(Me.Label2)
        Me.tGenerator.Controls.Add(Me.nuTaxValue)
        Me.tGenerator.Controls.Add(Me.Label3)
        Me.tGenerator.Controls.Add(Me.cboTaxType)
        Me.tGenerator.Controls.Add(Me.txtCurrency)
        Me.tGenerator.Controls.Add(Me.nuTo)
        Me.tGenerator.Controls.Add(Me.nuFrom)
        Me.tGenerator.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.tGenerator, "tGenerator")
        Me.tGenerator.Name = "tGenerator"
        Me.tGenerator.UseVisualStyleBackColor = True
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'nuBarcodeLength
        '
        resources.ApplyResources(Me.nuBarcodeLength, "nuBarcodeLength")
        Me.nuBarcodeLength.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuBarcodeLength.Name = "nuBarcodeLength"
        '
        'btnInsertCurrency
        '
        resources.ApplyResources(Me.btnInsertCurrency, "btnInsertCurrency")
        Me.btnInsertCurrency.Name = "btnInsertCurrency"
        Me.btnInsertCurrency.UseVisualStyleBackColor = True
        '
        'txtItemCode
        '
        resources.ApplyResources(Me.txtItemCode, "txtItemCode")
        Me.txtItemCode.Name = "txtItemCode"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'nuPrintQty
        '
        resources.ApplyResources(Me.nuPrintQty, "nuPrintQty")
        Me.nuPrintQty.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuPrintQty.Name = "nuPrintQty"
        Me.nuPrintQty.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'tQR
        '
        Me.tQR.Controls.Add(Me.btnPrintQR)
        Me.tQR.Controls.Add(Me.Label20)
        Me.tQR.Controls.Add(Me.txtDesc)
        Me.tQR.Controls.Add(Me.btnPreviewQR)
        Me.tQR.Controls.Add(Me.picQRCode)
        Me.tQR.Controls.Add(Me.Label19)
        Me.tQR.Controls.Add(Me.txtQRCode)
        Me.tQR.Controls.Add(Me.btnQRCode)
        resources.ApplyResources(Me.tQR, "tQR")
        Me.tQR.Name = "tQR"
        Me.tQR.UseVisualStyleBackColor = True
        '
        'btnPrintQR
        '
        resources.ApplyResources(Me.btnPrintQR, "btnPrintQR")
        Me.btnPrintQR.Name = "btnPrintQR"
        Me.btnPrintQR.UseVisualStyleBackColor = True
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        '
        'btnPreviewQR
        '
        resources.ApplyResources(Me.btnPreviewQR, "btnPreviewQR")
        Me.btnPreviewQR.Name = "btnPreviewQR"
        Me.btnPreviewQR.UseVisualStyleBackColor = True
        '
        'picQRCode
        '
        Me.picQRCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picQRCode, "picQRCode")
        Me.picQRCode.Name = "picQRCode"
        Me.picQRCode.TabStop = False
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'txtQRCode
        '
        resources.ApplyResources(Me.txtQRCode, "txtQRCode")
        Me.txtQRCode.Name = "txtQRCode"
        '
        'btnQRCode
        '
        resources.ApplyResources(Me.btnQRCode, "btnQRCode")
        Me.btnQRCode.Name = "btnQRCode"
        Me.btnQRCode.UseVisualStyleBackColor = True
        '
        'btnPreview
        '
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnAbout
        '
        resources.ApplyResources(Me.btnAbout, "btnAbout")
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.UseVisualStyleBackColor = True
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'frmBarcodePrinter3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.gcBarcode)
        Me.Controls.Add(Me.lblBMOlink)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnDuplicate)
        Me.Controls.Add(Me.btnPrint)
        Me.Name = "frmBarcodePrinter3x"
        Me.TopMost = True
        CType(Me.nuRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuTop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nufont, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nugap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuColumn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuBarWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuTaxValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuRow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPageRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPageLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPageTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.nuExtraText1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuExtraText2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupbox.ResumeLayout(False)
        Me.groupbox.PerformLayout()
        CType(Me.nuPriceCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuNickname, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuLogoHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuTax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuCompanyName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDesc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuMFGCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuItemCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcBarcode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvBarcode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupSamplePaper.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBarcode.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.picPicCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picBarcode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.tPaper.ResumeLayout(False)
        Me.tPaper.PerformLayout()
        Me.tDetail.ResumeLayout(False)
        Me.tDetail.PerformLayout()
        Me.tMargin.ResumeLayout(False)
        Me.tGenerator.ResumeLayout(False)
        Me.tGenerator.PerformLayout()
        CType(Me.nuBarcodeLength, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPrintQty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tQR.ResumeLayout(False)
        Me.tQR.PerformLayout()
        CType(Me.picQRCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
