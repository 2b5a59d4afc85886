Partial Class frmWorkshopSetting
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWorkshopSetting))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tsInterface = New System.Windows.Forms.TabPage()
        Me.btnCurrency = New System.Windows.Forms.Button()
        Me.GroupBox60 = New System.Windows.Forms.GroupBox()
        Me.chkAllowDeleteSetItems = New System.Windows.Forms.CheckBox()
        Me.GroupBox59 = New System.Windows.Forms.GroupBox()
        Me.chkCustomerPriceHistory = New System.Windows.Forms.CheckBox()
        Me.btnChgBtnLabel = New System.Windows.Forms.Button()
        Me.GroupBox36 = New System.Windows.Forms.GroupBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.txtThemePreferredName = New System.Windows.Forms.TextBox()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.cboLayoutTheme = New System.Windows.Forms.ComboBox()
        Me.GroupBox30 = New System.Windows.Forms.GroupBox()
        Me.chkShowTransationForm = New System.Windows.Forms.CheckBox()
        Me.chkAutoPop = New System.Windows.Forms.CheckBox()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.nuD50 = New System.Windows.Forms.NumericUpDown()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.nuD20 = New System.Windows.Forms.NumericUpDown()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.nuD10 = New System.Windows.Forms.NumericUpDown()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.nuD5 = New System.Windows.Forms.NumericUpDown()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.nuD1 = New System.Windows.Forms.NumericUpDown()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.nuDisc50 = New System.Windows.Forms.NumericUpDown()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.nuDisc25 = New System.Windows.Forms.NumericUpDown()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.nuDisc20 = New System.Windows.Forms.NumericUpDown()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.nuDisc10 = New System.Windows.Forms.NumericUpDown()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.nuDisc5 = New System.Windows.Forms.NumericUpDown()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.chkHideAllCategories = New System.Windows.Forms.CheckBox()
        Me.chkDisableNewOrder = New System.Windows.Forms.CheckBox()
        Me.lblRound = New System.Windows.Forms.Label()
        Me.nuRoundUp = New System.Windows.Forms.NumericUpDown()
        Me.chkBtnImage = New System.Windows.Forms.CheckBox()
        Me.rdoButtons = New System.Windows.Forms.RadioButton()
        Me.rdoList = New System.Windows.Forms.RadioButton()
        Me.chkCashBtn = New System.Windows.Forms.CheckBox()
        Me.chkOderBtn = New System.Windows.Forms.CheckBox()
        Me.chkBtnOther = New System.Windows.Forms.CheckBox()
        Me.tsInvoice = New System.Windows.Forms.TabPage()
        Me.btnPosCompulsory = New System.Windows.Forms.Button()
        Me.GroupBox38 = New System.Windows.Forms.GroupBox()
        Me.chkAttachPaid = New System.Windows.Forms.CheckBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.rdoGroupSingleItem = New System.Windows.Forms.RadioButton()
        Me.rdoGroupSameItem = New System.Windows.Forms.RadioButton()
        Me.grpInvoiceDtlTotal = New System.Windows.Forms.GroupBox()
        Me.rdoDtlPriceAfterDisc = New System.Windows.Forms.RadioButton()
        Me.rdoDtlPriceBeforeDisc = New System.Windows.Forms.RadioButton()
        Me.GroupBox26 = New System.Windows.Forms.GroupBox()
        Me.rdoNoPrintAfterSplit = New System.Windows.Forms.RadioButton()
        Me.rdoPrintAfterSplit = New System.Windows.Forms.RadioButton()
        Me.grpInvoiceSetting = New System.Windows.Forms.GroupBox()
        Me.rdoPrinterSMSBoth = New System.Windows.Forms.RadioButton()
        Me.rdoSmsBtn = New System.Windows.Forms.RadioButton()
        Me.rdoPrinterBtn = New System.Windows.Forms.RadioButton()
        Me.tsPrinter = New System.Windows.Forms.TabPage()
        Me.btnMorePrinters = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtOrderStickerPrinter = New System.Windows.Forms.TextBox()
        Me.btnOrderStickerPrinter = New System.Windows.Forms.Button()
        Me.numOrderStickerCopy = New System.Windows.Forms.NumericUpDown()
        Me.Vehicle = New System.Windows.Forms.GroupBox()
        Me.chkPrintCarDtl = New System.Windows.Forms.CheckBox()
        Me.chkPrintCarSumm = New System.Windows.Forms.CheckBox()
        Me.GroupBox37 = New System.Windows.Forms.GroupBox()
        Me.Label113 = New System.Windows.Forms.Label()
        Me.nuInvoiceNoSize = New System.Windows.Forms.NumericUpDown()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.nuTenderedFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.nuNettFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.nuItemFontSize = New System.Windows.Forms.NumericUpDown()
        Me.nuRoundFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.nuChangeFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.nuStatFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.nuFontSize = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chkPrintLockerSeparately = New System.Windows.Forms.CheckBox()
        Me.chkPrintOrderSticker = New System.Windows.Forms.CheckBox()
        Me.chkPrintKitchenAfterVoid = New System.Windows.Forms.CheckBox()
        Me.chkFullItemPrint = New System.Windows.Forms.CheckBox()
        Me.chkPrintItemsNm = New System.Windows.Forms.CheckBox()
        Me.chkSeparateEachItem = New System.Windows.Forms.CheckBox()
        Me.chkPrintItemSeparatelyOrder = New System.Windows.Forms.CheckBox()
        Me.chkItemBarcode = New System.Windows.Forms.CheckBox()
        Me.chkPrintRecent = New System.Windows.Forms.CheckBox()
        Me.chkCutCategory = New System.Windows.Forms.CheckBox()
        Me.chkOrderPrint = New System.Windows.Forms.CheckBox()
        Me.chkPrintItemSeparately = New System.Windows.Forms.CheckBox()
        Me.chkrcptBarcode = New System.Windows.Forms.CheckBox()
        Me.GroupBox44 = New System.Windows.Forms.GroupBox()
        Me.chkNoSubCat = New System.Windows.Forms.CheckBox()
        Me.gbCagetoryPrinterSett = New System.Windows.Forms.GroupBox()
        Me.numCategoryPrintCopy = New System.Windows.Forms.NumericUpDown()
        Me.cboPrinterList = New System.Windows.Forms.ComboBox()
        Me.btnDeleteCatPrinterSetting = New System.Windows.Forms.Button()
        Me.dgwCategory = New System.Windows.Forms.DataGridView()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.btnAddCatPrinterSetting = New System.Windows.Forms.Button()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.GroupBox53 = New System.Windows.Forms.GroupBox()
        Me.chkPrintAppDtl = New System.Windows.Forms.CheckBox()
        Me.chkPrintAppSumm = New System.Windows.Forms.CheckBox()
        Me.GroupBox54 = New System.Windows.Forms.GroupBox()
        Me.chkPrintJobDtl = New System.Windows.Forms.CheckBox()
        Me.chkPrintJobSumm = New System.Windows.Forms.CheckBox()
        Me.Label141 = New System.Windows.Forms.Label()
        Me.txtInvoicePrinterA4 = New System.Windows.Forms.TextBox()
        Me.btnSelInvoicePrinterA4 = New System.Windows.Forms.Button()
        Me.numInvoiceCopyA4 = New System.Windows.Forms.NumericUpDown()
        Me.btnQueueNoPrinter = New System.Windows.Forms.Button()
        Me.txtQueueNoPrinter = New System.Windows.Forms.TextBox()
        Me.Label122 = New System.Windows.Forms.Label()
        Me.btnJobSheetPrinter = New System.Windows.Forms.Button()
        Me.txtJobSheetPrinter = New System.Windows.Forms.TextBox()
        Me.Label121 = New System.Windows.Forms.Label()
        Me.Label117 = New System.Windows.Forms.Label()
        Me.txt6thItemPrinter = New System.Windows.Forms.TextBox()
        Me.btn6thSelItemPrinter = New System.Windows.Forms.Button()
        Me.cboBarcodeFormat = New System.Windows.Forms.ComboBox()
        Me.num6thItemCopy = New System.Windows.Forms.NumericUpDown()
        Me.btnReportPrinter = New System.Windows.Forms.Button()
        Me.Label116 = New System.Windows.Forms.Label()
        Me.txtReportPrinter = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.txt5thItemPrinter = New System.Windows.Forms.TextBox()
        Me.btn5thSelItemPrinter = New System.Windows.Forms.Button()
        Me.num5thItemCopy = New System.Windows.Forms.NumericUpDown()
        Me.Label115 = New System.Windows.Forms.Label()
        Me.txt4thItemPrinter = New System.Windows.Forms.TextBox()
        Me.btnBarcodePrinter = New System.Windows.Forms.Button()
        Me.btn4thSelItemPrinter = New System.Windows.Forms.Button()
        Me.txtBarcodePrinter = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.num4thItemCopy = New System.Windows.Forms.NumericUpDown()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txt3rdItemPrinter = New System.Windows.Forms.TextBox()
        Me.btn3rdSelItemPrinter = New System.Windows.Forms.Button()
        Me.num3rdItemCopy = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtinvoiceprinter = New System.Windows.Forms.TextBox()
        Me.txtitemprinter = New System.Windows.Forms.TextBox()
        Me.btnSelInvoicePrinter = New System.Windows.Forms.Button()
        Me.btnSelItemPrinter = New System.Windows.Forms.Button()
        Me.numInvoiceCopy = New System.Windows.Forms.NumericUpDown()
        Me.numItemCopy = New System.Windows.Forms.NumericUpDown()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txt2ndItemPrinter = New System.Windows.Forms.TextBox()
        Me.btn2ndSelItemPrinter = New System.Windows.Forms.Button()
        Me.num2ndItemCopy = New System.Windows.Forms.NumericUpDown()
        Me.tsRewards = New System.Windows.Forms.TabPage()
        Me.GroupBox42 = New System.Windows.Forms.GroupBox()
        Me.rdoOnlyOneItem = New System.Windows.Forms.RadioButton()
        Me.rdoAllItemsFollow = New System.Windows.Forms.RadioButton()
        Me.GroupBox34 = New System.Windows.Forms.GroupBox()
        Me.cboPointResetMonth = New System.Windows.Forms.ComboBox()
        Me.cboPointResetDay = New System.Windows.Forms.ComboBox()
        Me.cboPointResetWeek = New System.Windows.Forms.ComboBox()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.cboPointResetAge = New System.Windows.Forms.ComboBox()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.nuPointResetFre = New System.Windows.Forms.NumericUpDown()
        Me.chkSetRedeemExpiry = New System.Windows.Forms.CheckBox()
        Me.chkPartialRedemption = New System.Windows.Forms.CheckBox()
        Me.GroupBox40 = New System.Windows.Forms.GroupBox()
        Me.txtAutoDiscountValue = New System.Windows.Forms.TextBox()
        Me.cboAutoDiscountType = New System.Windows.Forms.ComboBox()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.chkAutoDiscountIncludeCurrent = New System.Windows.Forms.CheckBox()
        Me.cboAutoDiscountRange = New System.Windows.Forms.ComboBox()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.txtAutoDiscountMin = New System.Windows.Forms.TextBox()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.chkAutoDiscountNonMember = New System.Windows.Forms.CheckBox()
        Me.chkAutoDiscountMember = New System.Windows.Forms.CheckBox()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.btnAutoDiscCondRefresh = New System.Windows.Forms.Button()
        Me.cboAutoDiscCondItemCode = New System.Windows.Forms.ComboBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.btnAddAutoDiscCond = New System.Windows.Forms.Button()
        Me.btnDelAutoDiscCond = New System.Windows.Forms.Button()
        Me.btnUpdateAutoDiscCond = New System.Windows.Forms.Button()
        Me.cboAutoDiscCondType = New System.Windows.Forms.ComboBox()
        Me.nuAutoDiscCondDisc = New System.Windows.Forms.NumericUpDown()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.nuAutoDiscCondBuyTo = New System.Windows.Forms.NumericUpDown()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.nuAutoDiscCondBuyFr = New System.Windows.Forms.NumericUpDown()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.dgwAutoDiscCond = New System.Windows.Forms.DataGridView()
        Me.tsCompanyInfo = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboBranchCountry = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtBranchAddr2 = New System.Windows.Forms.TextBox()
        Me.txtBranchState = New System.Windows.Forms.TextBox()
        Me.txtBranchCity = New System.Windows.Forms.TextBox()
        Me.txtBranchEmail = New System.Windows.Forms.TextBox()
        Me.txtBranchTelephone = New System.Windows.Forms.TextBox()
        Me.txtBranchFax = New System.Windows.Forms.TextBox()
        Me.txtBranchAddr1 = New System.Windows.Forms.TextBox()
        Me.txtBranchPostcode = New System.Windows.Forms.TextBox()
        Me.txtBranchName = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cboCompCountry = New System.Windows.Forms.ComboBox()
        Me.txtCompAddr2 = New System.Windows.Forms.TextBox()
        Me.txtCompState = New System.Windows.Forms.TextBox()
        Me.txtCompCity = New System.Windows.Forms.TextBox()
        Me.txtCompEmail = New System.Windows.Forms.TextBox()
        Me.txtCompTelephone = New System.Windows.Forms.TextBox()
        Me.txtCompFax = New System.Windows.Forms.TextBox()
        Me.txtCompAddr1 = New System.Windows.Forms.TextBox()
        Me.txtCompPostcode = New System.Windows.Forms.TextBox()
        Me.txtCompName = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.PrinterDlg = New System.Windows.Forms.PrintDialog()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tsInterface.SuspendLayout()
        Me.GroupBox60.SuspendLayout()
        Me.GroupBox59.SuspendLayout()
        Me.GroupBox36.SuspendLayout()
        Me.GroupBox30.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        CType(Me.nuD50, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuD20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuD10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuD5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuD1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox16.SuspendLayout()
        CType(Me.nuDisc50, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDisc25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDisc20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDisc10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDisc5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        CType(Me.nuRoundUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsInvoice.SuspendLayout()
        Me.GroupBox38.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.grpInvoiceDtlTotal.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        Me.grpInvoiceSetting.SuspendLayout()
        Me.tsPrinter.SuspendLayout()
        CType(Me.numOrderStickerCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Vehicle.SuspendLayout()
        Me.GroupBox37.SuspendLayout()
        CType(Me.nuInvoiceNoSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuTenderedFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuNettFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuItemFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuRoundFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuChangeFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuStatFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox44.SuspendLayout()
        Me.gbCagetoryPrinterSett.SuspendLayout()
        CType(Me.numCategoryPrintCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox53.SuspendLayout()
        Me.GroupBox54.SuspendLayout()
        CType(Me.numInvoiceCopyA4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num6thItemCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num5thItemCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num4thItemCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num3rdItemCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numInvoiceCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numItemCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num2ndItemCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsRewards.SuspendLayout()
        Me.GroupBox42.SuspendLayout()
        Me.GroupBox34.SuspendLayout()
        CType(Me.nuPointResetFre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox40.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        CType(Me.nuAutoDiscCondDisc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuAutoDiscCondBuyTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuAutoDiscCondBuyFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwAutoDiscCond, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsCompanyInfo.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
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
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tsInterface)
        Me.TabControl1.Controls.Add(Me.tsInvoice)
        Me.TabControl1.Controls.Add(Me.tsPrinter)
        Me.TabControl1.Controls.Add(Me.tsRewards)
        Me.TabControl1.Controls.Add(Me.tsCompanyInfo)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tsInterface
        '
        Me.tsInterface.Controls.Add(Me.btnCurrency)
        Me.tsInterface.Controls.Add(Me.GroupBox60)
        Me.tsInterface.Controls.Add(Me.GroupBox59)
        Me.tsInterface.Controls.Add(Me.btnChgBtnLabel)
        Me.tsInterface.Controls.Add(Me.GroupBox36)
        Me.tsInterface.Controls.Add(Me.GroupBox30)
        Me.tsInterface.Controls.Add(Me.GroupBox18)
        Me.tsInterface.Controls.Add(Me.GroupBox16)
        Me.tsInterface.Controls.Add(Me.GroupBox8)
        resources.ApplyResources(Me.tsInterface, "tsInterface")
        Me.tsInterface.Name = "tsInterface"
        Me.tsInterface.UseVisualStyleBackColor = True
        '
        'btnCurrency
        '
        resources.ApplyResources(Me.btnCurrency, "btnCurrency")
        Me.btnCurrency.Name = "btnCurrency"
        Me.btnCurrency.UseVisualStyleBackColor = True
        '
        'GroupBox60
        '
        Me.GroupBox60.Controls.Add(Me.chkAllowDeleteSetItems)
        resources.ApplyResources(Me.GroupBox60, "GroupBox60")
        Me.GroupBox60.Name = "GroupBox60"
        Me.GroupBox60.TabStop = False
        '
        'chkAllowDeleteSetItems
        '
        resources.ApplyResources(Me.chkAllowDeleteSetItems, "chkAllowDeleteSetItems")
        Me.chkAllowDeleteSetItems.Name = "chkAllowDeleteSetItems"
        Me.chkAllowDeleteSetItems.UseVisualStyleBackColor = True
        '
        'GroupBox59
        '
        Me.GroupBox59.Controls.Add(Me.chkCustomerPriceHistory)
        resources.ApplyResources(Me.GroupBox59, "GroupBox59")
        Me.GroupBox59.Name = "GroupBox59"
        Me.GroupBox59.TabStop = False
        '
        'chkCustomerPriceHistory
        '
        resources.ApplyResources(Me.chkCustomerPriceHistory, "chkCustomerPriceHistory")
        Me.chkCustomerPriceHistory.Name = "chkCustomerPriceHistory"
        Me.chkCustomerPriceHistory.UseVisualStyleBackColor = True
        '
        'btnChgBtnLabel
        '
        resources.ApplyResources(Me.btnChgBtnLabel, "btnChgBtnLabel")
        Me.btnChgBtnLabel.Name = "btnChgBtnLabel"
        Me.btnChgBtnLabel.UseVisualStyleBackColor = True
        '
        'GroupBox36
        '
        Me.GroupBox36.Controls.Add(Me.Label92)
        Me.GroupBox36.Controls.Add(Me.txtThemePreferredName)
        Me.GroupBox36.Controls.Add(Me.Label91)
        Me.GroupBox36.Controls.Add(Me.cboLayoutTheme)
        resources.ApplyResources(Me.GroupBox36, "GroupBox36")
        Me.GroupBox36.Name = "GroupBox36"
        Me.GroupBox36.TabStop = False
        '
        'Label92
        '
        resources.ApplyResources(Me.Label92, "Label92")
        Me.Label92.Name = "Label92"
        '
        'txtThemePreferredName
        '
        resources.ApplyResources(Me.txtThemePreferredName, "txtThemePreferredName")
        Me.txtThemePreferredName.Name = "txtThemePreferredName"
        '
        'Label91
        '
        resources.ApplyResources(Me.Label91, "Label91")
        Me.Label91.Name = "Label91"
        '
        'cboLayoutTheme
        '
        Me.cboLayoutTheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboLayoutTheme, "cboLayoutTheme")
        Me.cboLayoutTheme.FormattingEnabled = True
        Me.cboLayoutTheme.Items.AddRange(New Object() {resources.GetString("cboLayoutTheme.Items"), resources.GetString("cboLayoutTheme.Items1")})
        Me.cboLayoutTheme.Name = "cboLayoutTheme"
        '
        'GroupBox30
        '
        Me.GroupBox30.Controls.Add(Me.chkShowTransationForm)
        Me.GroupBox30.Controls.Add(Me.chkAutoPop)
        resources.ApplyResources(Me.GroupBox30, "GroupBox30")
        Me.GroupBox30.Name = "GroupBox30"
        Me.GroupBox30.TabStop = False
        '
        'chkShowTransationForm
        '
        resources.ApplyResources(Me.chkShowTransationForm, "chkShowTransationForm")
        Me.chkShowTransationForm.Checked = True
        Me.chkShowTransationForm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowTransationForm.Name = "chkShowTransationForm"
        Me.chkShowTransationForm.UseVisualStyleBackColor = True
        '
        'chkAutoPop
        '
        resources.ApplyResources(Me.chkAutoPop, "chkAutoPop")
        Me.chkAutoPop.Name = "chkAutoPop"
        Me.chkAutoPop.UseVisualStyleBackColor = True
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.nuD50)
        Me.GroupBox18.Controls.Add(Me.Label40)
        Me.GroupBox18.Controls.Add(Me.nuD20)
        Me.GroupBox18.Controls.Add(Me.Label41)
        Me.GroupBox18.Controls.Add(Me.nuD10)
        Me.GroupBox18.Controls.Add(Me.Label42)
        Me.GroupBox18.Controls.Add(Me.nuD5)
        Me.GroupBox18.Controls.Add(Me.Label43)
        Me.GroupBox18.Controls.Add(Me.nuD1)
        Me.GroupBox18.Controls.Add(Me.Label44)
        resources.ApplyResources(Me.GroupBox18, "GroupBox18")
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.TabStop = False
        '
        'nuD50
        '
        resources.ApplyResources(Me.nuD50, "nuD50")
        Me.nuD50.Name = "nuD50"
        Me.nuD50.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'nuD20
        '
        resources.ApplyResources(Me.nuD20, "nuD20")
        Me.nuD20.Name = "nuD20"
        Me.nuD20.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'nuD10
        '
        resources.ApplyResources(Me.nuD10, "nuD10")
        Me.nuD10.Name = "nuD10"
        Me.nuD10.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        '
        'nuD5
        '
        resources.ApplyResources(Me.nuD5, "nuD5")
        Me.nuD5.Name = "nuD5"
        Me.nuD5.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Name = "Label43"
        '
        'nuD1
        '
        resources.ApplyResources(Me.nuD1, "nuD1")
        Me.nuD1.Name = "nuD1"
        Me.nuD1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Name = "Label44"
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.nuDisc50)
        Me.GroupBox16.Controls.Add(Me.Label36)
        Me.GroupBox16.Controls.Add(Me.nuDisc25)
        Me.GroupBox16.Controls.Add(Me.Label37)
        Me.GroupBox16.Controls.Add(Me.nuDisc20)
        Me.GroupBox16.Controls.Add(Me.Label35)
        Me.GroupBox16.Controls.Add(Me.nuDisc10)
        Me.GroupBox16.Controls.Add(Me.Label34)
        Me.GroupBox16.Controls.Add(Me.nuDisc5)
        Me.GroupBox16.Controls.Add(Me.Label33)
        resources.ApplyResources(Me.GroupBox16, "GroupBox16")
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.TabStop = False
        '
        'nuDisc50
        '
        resources.ApplyResources(Me.nuDisc50, "nuDisc50")
        Me.nuDisc50.Name = "nuDisc50"
        Me.nuDisc50.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'nuDisc25
        '
        resources.ApplyResources(Me.nuDisc25, "nuDisc25")
        Me.nuDisc25.Name = "nuDisc25"
        Me.nuDisc25.Value = New Decimal(New Integer() {25, 0, 0, 0})
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'nuDisc20
        '
        resources.ApplyResources(Me.nuDisc20, "nuDisc20")
        Me.nuDisc20.Name = "nuDisc20"
        Me.nuDisc20.Value = New Decimal(New Integer() {20, 0, 0, 0})
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'nuDisc10
        '
        resources.ApplyResources(Me.nuDisc10, "nuDisc10")
        Me.nuDisc10.Name = "nuDisc10"
        Me.nuDisc10.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'nuDisc5
        '
        resources.ApplyResources(Me.nuDisc5, "nuDisc5")
        Me.nuDisc5.Name = "nuDisc5"
        Me.nuDisc5.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.chkHideAllCategories)
        Me.GroupBox8.Controls.Add(Me.chkDisableNewOrder)
        Me.GroupBox8.Controls.Add(Me.lblRound)
        Me.GroupBox8.Controls.Add(Me.nuRoundUp)
        Me.GroupBox8.Controls.Add(Me.chkBtnImage)
        Me.GroupBox8.Controls.Add(Me.rdoButtons)
        Me.GroupBox8.Controls.Add(Me.rdoList)
        Me.GroupBox8.Controls.Add(Me.chkCashBtn)
        Me.GroupBox8.Controls.Add(Me.chkOderBtn)
        Me.GroupBox8.Controls.Add(Me.chkBtnOther)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'chkHideAllCategories
        '
        resources.ApplyResources(Me.chkHideAllCategories, "chkHideAllCategories")
        Me.chkHideAllCategories.Name = "chkHideAllCategories"
        Me.chkHideAllCategories.UseVisualStyleBackColor = True
        '
        'chkDisableNewOrder
        '
        resources.ApplyResources(Me.chkDisableNewOrder, "chkDisableNewOrder")
        Me.chkDisableNewOrder.Name = "chkDisableNewOrder"
        Me.chkDisableNewOrder.UseVisualStyleBackColor = True
        '
        'lblRound
        '
        resources.ApplyResources(Me.lblRound, "lblRound")
        Me.lblRound.Name = "lblRound"
        '
        'nuRoundUp
        '
        Me.nuRoundUp.DecimalPlaces = 2
        Me.nuRoundUp.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        resources.ApplyResources(Me.nuRoundUp, "nuRoundUp")
        Me.nuRoundUp.Name = "nuRoundUp"
        Me.nuRoundUp.Value = New Decimal(New Integer() {5, 0, 0, 131072})
        '
        'chkBtnImage
        '
        resources.ApplyResources(Me.chkBtnImage, "chkBtnImage")
        Me.chkBtnImage.Name = "chkBtnImage"
        Me.chkBtnImage.UseVisualStyleBackColor = True
        '
        'rdoButtons
        '
        resources.ApplyResources(Me.rdoButtons, "rdoButtons")
        Me.rdoButtons.Checked = True
        Me.rdoButtons.Name = "rdoButtons"
        Me.rdoButtons.TabStop = True
        Me.rdoButtons.UseVisualStyleBackColor = True
        '
        'rdoList
        '
        resources.ApplyResources(Me.rdoList, "rdoList")
        Me.rdoList.Name = "rdoList"
        Me.rdoList.UseVisualStyleBackColor = True
        '
        'chkCashBtn
        '
        resources.ApplyResources(Me.chkCashBtn, "chkCashBtn")
        Me.chkCashBtn.Checked = True
        Me.chkCashBtn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCashBtn.Name = "chkCashBtn"
        Me.chkCashBtn.UseVisualStyleBackColor = True
        '
        'chkOderBtn
        '
        resources.ApplyResources(Me.chkOderBtn, "chkOderBtn")
        Me.chkOderBtn.Checked = True
        Me.chkOderBtn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOderBtn.Name = "chkOderBtn"
        Me.chkOderBtn.UseVisualStyleBackColor = True
        '
        'chkBtnOther
        '
        resources.ApplyResources(Me.chkBtnOther, "chkBtnOther")
        Me.chkBtnOther.Checked = True
        Me.chkBtnOther.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBtnOther.Name = "chkBtnOther"
        Me.chkBtnOther.UseVisualStyleBackColor = True
        '
        'tsInvoice
        '
        Me.tsInvoice.Controls.Add(Me.btnPosCompulsory)
        Me.tsInvoice.Controls.Add(Me.GroupBox38)
        Me.tsInvoice.Controls.Add(Me.GroupBox12)
        Me.tsInvoice.Controls.Add(Me.GroupBox26)
        Me.tsInvoice.Controls.Add(Me.grpInvoiceSetting)
        resources.ApplyResources(Me.tsInvoice, "tsInvoice")
        Me.tsInvoice.Name = "tsInvoice"
        Me.tsInvoice.UseVisualStyleBackColor = True
        '
        'btnPosCompulsory
        '
        resources.ApplyResources(Me.btnPosCompulsory, "btnPosCompulsory")
        Me.btnPosCompulsory.Name = "btnPosCompulsory"
        Me.btnPosCompulsory.UseVisualStyleBackColor = True
        '
        'GroupBox38
        '
        Me.GroupBox38.Controls.Add(Me.chkAttachPaid)
        resources.ApplyResources(Me.GroupBox38, "GroupBox38")
        Me.GroupBox38.Name = "GroupBox38"
        Me.GroupBox38.TabStop = False
        '
        'chkAttachPaid
        '
        resources.ApplyResources(Me.chkAttachPaid, "chkAttachPaid")
        Me.chkAttachPaid.Name = "chkAttachPaid"
        Me.chkAttachPaid.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.GroupBox11)
        Me.GroupBox12.Controls.Add(Me.grpInvoiceDtlTotal)
        resources.ApplyResources(Me.GroupBox12, "GroupBox12")
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.TabStop = False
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
        'grpInvoiceDtlTotal
        '
        Me.grpInvoiceDtlTotal.Controls.Add(Me.rdoDtlPriceAfterDisc)
        Me.grpInvoiceDtlTotal.Controls.Add(Me.rdoDtlPriceBeforeDisc)
        resources.ApplyResources(Me.grpInvoiceDtlTotal, "grpInvoiceDtlTotal")
        Me.grpInvoiceDtlTotal.Name = "grpInvoiceDtlTotal"
        Me.grpInvoiceDtlTotal.TabStop = False
        '
        'rdoDtlPriceAfterDisc
        '
        resources.ApplyResources(Me.rdoDtlPriceAfterDisc, "rdoDtlPriceAfterDisc")
        Me.rdoDtlPriceAfterDisc.Name = "rdoDtlPriceAfterDisc"
        Me.rdoDtlPriceAfterDisc.UseVisualStyleBackColor = True
        '
        'rdoDtlPriceBeforeDisc
        '
        resources.ApplyResources(Me.rdoDtlPriceBeforeDisc, "rdoDtlPriceBeforeDisc")
        Me.rdoDtlPriceBeforeDisc.Checked = True
        Me.rdoDtlPriceBeforeDisc.Name = "rdoDtlPriceBeforeDisc"
        Me.rdoDtlPriceBeforeDisc.TabStop = True
        Me.rdoDtlPriceBeforeDisc.UseVisualStyleBackColor = True
        '
        'GroupBox26
        '
        Me.GroupBox26.Controls.Add(Me.rdoNoPrintAfterSplit)
        Me.GroupBox26.Controls.Add(Me.rdoPrintAfterSplit)
        resources.ApplyResources(Me.GroupBox26, "GroupBox26")
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.TabStop = False
        '
        'rdoNoPrintAfterSplit
        '
        resources.ApplyResources(Me.rdoNoPrintAfterSplit, "rdoNoPrintAfterSplit")
        Me.rdoNoPrintAfterSplit.Name = "rdoNoPrintAfterSplit"
        Me.rdoNoPrintAfterSplit.UseVisualStyleBackColor = True
        '
        'rdoPrintAfterSplit
        '
        resources.ApplyResources(Me.rdoPrintAfterSplit, "rdoPrintAfterSplit")
        Me.rdoPrintAfterSplit.Checked = True
        Me.rdoPrintAfterSplit.Name = "rdoPrintAfterSplit"
        Me.rdoPrintAfterSplit.TabStop = True
        Me.rdoPrintAfterSplit.UseVisualStyleBackColor = True
        '
        'grpInvoiceSetting
        '
        Me.grpInvoiceSetting.Controls.Add(Me.rdoPrinterSMSBoth)
        Me.grpInvoiceSetting.Controls.Add(Me.rdoSmsBtn)
        Me.grpInvoiceSetting.Controls.Add(Me.rdoPrinterBtn)
        resources.ApplyResources(Me.grpInvoiceSetting, "grpInvoiceSetting")
        Me.grpInvoiceSetting.Name = "grpInvoiceSetting"
        Me.grpInvoiceSetting.TabStop = False
        '
        'rdoPrinterSMSBoth
        '
        resources.ApplyResources(Me.rdoPrinterSMSBoth, "rdoPrinterSMSBoth")
        Me.rdoPrinterSMSBoth.Name = "rdoPrinterSMSBoth"
        Me.rdoPrinterSMSBoth.UseVisualStyleBackColor = True
        '
        'rdoSmsBtn
        '
        resources.ApplyResources(Me.rdoSmsBtn, "rdoSmsBtn")
        Me.rdoSmsBtn.Name = "rdoSmsBtn"
        Me.rdoSmsBtn.UseVisualStyleBackColor = True
        '
        'rdoPrinterBtn
        '
        resources.ApplyResources(Me.rdoPrinterBtn, "rdoPrinterBtn")
        Me.rdoPrinterBtn.Checked = True
        Me.rdoPrinterBtn.Name = "rdoPrinterBtn"
        Me.rdoPrinterBtn.TabStop = True
        Me.rdoPrinterBtn.UseVisualStyleBackColor = True
        '
        'tsPrinter
        '
        Me.tsPrinter.Controls.Add(Me.btnMorePrinters)
        Me.tsPrinter.Controls.Add(Me.Label1)
        Me.tsPrinter.Controls.Add(Me.txtOrderStickerPrinter)
        Me.tsPrinter.Controls.Add(Me.btnOrderStickerPrinter)
        Me.tsPrinter.Controls.Add(Me.numOrderStickerCopy)
        Me.tsPrinter.Controls.Add(Me.Vehicle)
        Me.tsPrinter.Controls.Add(Me.GroupBox37)
        Me.tsPrinter.Controls.Add(Me.GroupBox5)
        Me.tsPrinter.Controls.Add(Me.GroupBox44)
        Me.tsPrinter.Controls.Add(Me.gbCagetoryPrinterSett)
        Me.tsPrinter.Controls.Add(Me.GroupBox53)
        Me.tsPrinter.Controls.Add(Me.GroupBox54)
        Me.tsPrinter.Controls.Add(Me.Label141)
        Me.tsPrinter.Controls.Add(Me.txtInvoicePrinterA4)
        Me.tsPrinter.Controls.Add(Me.btnSelInvoicePrinterA4)
        Me.tsPrinter.Controls.Add(Me.numInvoiceCopyA4)
        Me.tsPrinter.Controls.Add(Me.btnQueueNoPrinter)
        Me.tsPrinter.Controls.Add(Me.txtQueueNoPrinter)
        Me.tsPrinter.Controls.Add(Me.Label122)
        Me.tsPrinter.Controls.Add(Me.btnJobSheetPrinter)
        Me.tsPrinter.Controls.Add(Me.txtJobSheetPrinter)
        Me.tsPrinter.Controls.Add(Me.Label121)
        Me.tsPrinter.Controls.Add(Me.Label117)
        Me.tsPrinter.Controls.Add(Me.txt6thItemPrinter)
        Me.tsPrinter.Controls.Add(Me.btn6thSelItemPrinter)
        Me.tsPrinter.Controls.Add(Me.cboBarcodeFormat)
        Me.tsPrinter.Controls.Add(Me.num6thItemCopy)
        Me.tsPrinter.Controls.Add(Me.btnReportPrinter)
        Me.tsPrinter.Controls.Add(Me.Label116)
        Me.tsPrinter.Controls.Add(Me.txtReportPrinter)
        Me.tsPrinter.Controls.Add(Me.Label67)
        Me.tsPrinter.Controls.Add(Me.txt5thItemPrinter)
        Me.tsPrinter.Controls.Add(Me.btn5thSelItemPrinter)
        Me.tsPrinter.Controls.Add(Me.num5thItemCopy)
        Me.tsPrinter.Controls.Add(Me.Label115)
        Me.tsPrinter.Controls.Add(Me.txt4thItemPrinter)
        Me.tsPrinter.Controls.Add(Me.btnBarcodePrinter)
        Me.tsPrinter.Controls.Add(Me.btn4thSelItemPrinter)
        Me.tsPrinter.Controls.Add(Me.txtBarcodePrinter)
        Me.tsPrinter.Controls.Add(Me.Label20)
        Me.tsPrinter.Controls.Add(Me.num4thItemCopy)
        Me.tsPrinter.Controls.Add(Me.Label29)
        Me.tsPrinter.Controls.Add(Me.txt3rdItemPrinter)
        Me.tsPrinter.Controls.Add(Me.btn3rdSelItemPrinter)
        Me.tsPrinter.Controls.Add(Me.num3rdItemCopy)
        Me.tsPrinter.Controls.Add(Me.Label4)
        Me.tsPrinter.Controls.Add(Me.Label8)
        Me.tsPrinter.Controls.Add(Me.Label9)
        Me.tsPrinter.Controls.Add(Me.txtinvoiceprinter)
        Me.tsPrinter.Controls.Add(Me.txtitemprinter)
        Me.tsPrinter.Controls.Add(Me.btnSelInvoicePrinter)
        Me.tsPrinter.Controls.Add(Me.btnSelItemPrinter)
        Me.tsPrinter.Controls.Add(Me.numInvoiceCopy)
        Me.tsPrinter.Controls.Add(Me.numItemCopy)
        Me.tsPrinter.Controls.Add(Me.Label50)
        Me.tsPrinter.Controls.Add(Me.txt2ndItemPrinter)
        Me.tsPrinter.Controls.Add(Me.btn2ndSelItemPrinter)
        Me.tsPrinter.Controls.Add(Me.num2ndItemCopy)
        resources.ApplyResources(Me.tsPrinter, "tsPrinter")
        Me.tsPrinter.Name = "tsPrinter"
        Me.tsPrinter.UseVisualStyleBackColor = True
        '
        'btnMorePrinters
        '
        resources.ApplyResources(Me.btnMorePrinters, "btnMorePrinters")
        Me.btnMorePrinters.Name = "btnMorePrinters"
        Me.btnMorePrinters.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtOrderStickerPrinter
        '
        resources.ApplyResources(Me.txtOrderStickerPrinter, "txtOrderStickerPrinter")
        Me.txtOrderStickerPrinter.Name = "txtOrderStickerPrinter"
        Me.txtOrderStickerPrinter.ReadOnly = True
        '
        'btnOrderStickerPrinter
        '
        resources.ApplyResources(Me.btnOrderStickerPrinter, "btnOrderStickerPrinter")
        Me.btnOrderStickerPrinter.Name = "btnOrderStickerPrinter"
        Me.btnOrderStickerPrinter.UseVisualStyleBackColor = True
        '
        'numOrderStickerCopy
        '
        resources.ApplyResources(Me.numOrderStickerCopy, "numOrderStickerCopy")
        Me.numOrderStickerCopy.Name = "numOrderStickerCopy"
        Me.numOrderStickerCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Vehicle
        '
        Me.Vehicle.Controls.Add(Me.chkPrintCarDtl)
        Me.Vehicle.Controls.Add(Me.chkPrintCarSumm)
        resources.ApplyResources(Me.Vehicle, "Vehicle")
        Me.Vehicle.Name = "Vehicle"
        Me.Vehicle.TabStop = False
        '
        'chkPrintCarDtl
        '
        resources.ApplyResources(Me.chkPrintCarDtl, "chkPrintCarDtl")
        Me.chkPrintCarDtl.Name = "chkPrintCarDtl"
        Me.chkPrintCarDtl.UseVisualStyleBackColor = True
        '
        'chkPrintCarSumm
        '
        resources.ApplyResources(Me.chkPrintCarSumm, "chkPrintCarSumm")
        Me.chkPrintCarSumm.Name = "chkPrintCarSumm"
        Me.chkPrintCarSumm.UseVisualStyleBackColor = True
        '
        'GroupBox37
        '
        Me.GroupBox37.Controls.Add(Me.Label113)
        Me.GroupBox37.Controls.Add(Me.nuInvoiceNoSize)
        Me.GroupBox37.Controls.Add(Me.Label104)
        Me.GroupBox37.Controls.Add(Me.nuTenderedFontSize)
        Me.GroupBox37.Controls.Add(Me.Label103)
        Me.GroupBox37.Controls.Add(Me.nuNettFontSize)
        Me.GroupBox37.Controls.Add(Me.Label68)
        Me.GroupBox37.Controls.Add(Me.Label94)
        Me.GroupBox37.Controls.Add(Me.nuItemFontSize)
        Me.GroupBox37.Controls.Add(Me.nuRoundFontSize)
        Me.GroupBox37.Controls.Add(Me.Label93)
        Me.GroupBox37.Controls.Add(Me.nuChangeFontSize)
        Me.GroupBox37.Controls.Add(Me.Label90)
        Me.GroupBox37.Controls.Add(Me.nuStatFontSize)
        Me.GroupBox37.Controls.Add(Me.Label32)
        Me.GroupBox37.Controls.Add(Me.nuFontSize)
        resources.ApplyResources(Me.GroupBox37, "GroupBox37")
        Me.GroupBox37.Name = "GroupBox37"
        Me.GroupBox37.TabStop = False
        '
        'Label113
        '
        resources.ApplyResources(Me.Label113, "Label113")
        Me.Label113.Name = "Label113"
        '
        'nuInvoiceNoSize
        '
        resources.ApplyResources(Me.nuInvoiceNoSize, "nuInvoiceNoSize")
        Me.nuInvoiceNoSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuInvoiceNoSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuInvoiceNoSize.Name = "nuInvoiceNoSize"
        Me.nuInvoiceNoSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label104
        '
        resources.ApplyResources(Me.Label104, "Label104")
        Me.Label104.Name = "Label104"
        '
        'nuTenderedFontSize
        '
        resources.ApplyResources(Me.nuTenderedFontSize, "nuTenderedFontSize")
        Me.nuTenderedFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuTenderedFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuTenderedFontSize.Name = "nuTenderedFontSize"
        Me.nuTenderedFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label103
        '
        resources.ApplyResources(Me.Label103, "Label103")
        Me.Label103.Name = "Label103"
        '
        'nuNettFontSize
        '
        resources.ApplyResources(Me.nuNettFontSize, "nuNettFontSize")
        Me.nuNettFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuNettFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuNettFontSize.Name = "nuNettFontSize"
        Me.nuNettFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label68
        '
        resources.ApplyResources(Me.Label68, "Label68")
        Me.Label68.Name = "Label68"
        '
        'Label94
        '
        resources.ApplyResources(Me.Label94, "Label94")
        Me.Label94.Name = "Label94"
        '
        'nuItemFontSize
        '
        resources.ApplyResources(Me.nuItemFontSize, "nuItemFontSize")
        Me.nuItemFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuItemFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuItemFontSize.Name = "nuItemFontSize"
        Me.nuItemFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'nuRoundFontSize
        '
        resources.ApplyResources(Me.nuRoundFontSize, "nuRoundFontSize")
        Me.nuRoundFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuRoundFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuRoundFontSize.Name = "nuRoundFontSize"
        Me.nuRoundFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label93
        '
        resources.ApplyResources(Me.Label93, "Label93")
        Me.Label93.Name = "Label93"
        '
        'nuChangeFontSize
        '
        resources.ApplyResources(Me.nuChangeFontSize, "nuChangeFontSize")
        Me.nuChangeFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuChangeFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuChangeFontSize.Name = "nuChangeFontSize"
        Me.nuChangeFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label90
        '
        resources.ApplyResources(Me.Label90, "Label90")
        Me.Label90.Name = "Label90"
        '
        'nuStatFontSize
        '
        resources.ApplyResources(Me.nuStatFontSize, "nuStatFontSize")
        Me.nuStatFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuStatFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuStatFontSize.Name = "nuStatFontSize"
        Me.nuStatFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'nuFontSize
        '
        resources.ApplyResources(Me.nuFontSize, "nuFontSize")
        Me.nuFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuFontSize.Name = "nuFontSize"
        Me.nuFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkPrintLockerSeparately)
        Me.GroupBox5.Controls.Add(Me.chkPrintOrderSticker)
        Me.GroupBox5.Controls.Add(Me.chkPrintKitchenAfterVoid)
        Me.GroupBox5.Controls.Add(Me.chkFullItemPrint)
        Me.GroupBox5.Controls.Add(Me.chkPrintItemsNm)
        Me.GroupBox5.Controls.Add(Me.chkSeparateEachItem)
        Me.GroupBox5.Controls.Add(Me.chkPrintItemSeparatelyOrder)
        Me.GroupBox5.Controls.Add(Me.chkItemBarcode)
        Me.GroupBox5.Controls.Add(Me.chkPrintRecent)
        Me.GroupBox5.Controls.Add(Me.chkCutCategory)
        Me.GroupBox5.Controls.Add(Me.chkOrderPrint)
        Me.GroupBox5.Controls.Add(Me.chkPrintItemSeparately)
        Me.GroupBox5.Controls.Add(Me.chkrcptBarcode)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'chkPrintLockerSeparately
        '
        resources.ApplyResources(Me.chkPrintLockerSeparately, "chkPrintLockerSeparately")
        Me.chkPrintLockerSeparately.Name = "chkPrintLockerSeparately"
        Me.chkPrintLockerSeparately.UseVisualStyleBackColor = True
        '
        'chkPrintOrderSticker
        '
        resources.ApplyResources(Me.chkPrintOrderSticker, "chkPrintOrderSticker")
        Me.chkPrintOrderSticker.Name = "chkPrintOrderSticker"
        Me.chkPrintOrderSticker.UseVisualStyleBackColor = True
        '
        'chkPrintKitchenAfterVoid
        '
        resources.ApplyResources(Me.chkPrintKitchenAfterVoid, "chkPrintKitchenAfterVoid")
        Me.chkPrintKitchenAfterVoid.Name = "chkPrintKitchenAfterVoid"
        Me.chkPrintKitchenAfterVoid.UseVisualStyleBackColor = True
        '
        'chkFullItemPrint
        '
        resources.ApplyResources(Me.chkFullItemPrint, "chkFullItemPrint")
        Me.chkFullItemPrint.Name = "chkFullItemPrint"
        Me.chkFullItemPrint.UseVisualStyleBackColor = True
        '
        'chkPrintItemsNm
        '
        resources.ApplyResources(Me.chkPrintItemsNm, "chkPrintItemsNm")
        Me.chkPrintItemsNm.Name = "chkPrintItemsNm"
        Me.chkPrintItemsNm.UseVisualStyleBackColor = True
        '
        'chkSeparateEachItem
        '
        resources.ApplyResources(Me.chkSeparateEachItem, "chkSeparateEachItem")
        Me.chkSeparateEachItem.Name = "chkSeparateEachItem"
        Me.chkSeparateEachItem.UseVisualStyleBackColor = True
        '
        'chkPrintItemSeparatelyOrder
        '
        resources.ApplyResources(Me.chkPrintItemSeparatelyOrder, "chkPrintItemSeparatelyOrder")
        Me.chkPrintItemSeparatelyOrder.Name = "chkPrintItemSeparatelyOrder"
        Me.chkPrintItemSeparatelyOrder.UseVisualStyleBackColor = True
        '
        'chkItemBarcode
        '
        resources.ApplyResources(Me.chkItemBarcode, "chkItemBarcode")
        Me.chkItemBarcode.Name = "chkItemBarcode"
        Me.chkItemBarcode.UseVisualStyleBackColor = True
        '
        'chkPrintRecent
        '
        resources.ApplyResources(Me.chkPrintRecent, "chkPrintRecent")
        Me.chkPrintRecent.Name = "chkPrintRecent"
        Me.chkPrintRecent.UseVisualStyleBackColor = True
        '
        'chkCutCategory
        '
        resources.ApplyResources(Me.chkCutCategory, "chkCutCategory")
        Me.chkCutCategory.Name = "chkCutCategory"
        Me.chkCutCategory.UseVisualStyleBackColor = True
        '
        'chkOrderPrint
        '
        resources.ApplyResources(Me.chkOrderPrint, "chkOrderPrint")
        Me.chkOrderPrint.Name = "chkOrderPrint"
        Me.chkOrderPrint.UseVisualStyleBackColor = True
        '
        'chkPrintItemSeparately
        '
        resources.ApplyResources(Me.chkPrintItemSeparately, "chkPrintItemSeparately")
        Me.chkPrintItemSeparately.Name = "chkPrintItemSeparately"
        Me.chkPrintItemSeparately.UseVisualStyleBackColor = True
        '
        'chkrcptBarcode
        '
        resources.ApplyResources(Me.chkrcptBarcode, "chkrcptBarcode")
        Me.chkrcptBarcode.Name = "chkrcptBarcode"
        Me.chkrcptBarcode.UseVisualStyleBackColor = True
        '
        'GroupBox44
        '
        Me.GroupBox44.Controls.Add(Me.chkNoSubCat)
        resources.ApplyResources(Me.GroupBox44, "GroupBox44")
        Me.GroupBox44.Name = "GroupBox44"
        Me.GroupBox44.TabStop = False
        '
        'chkNoSubCat
        '
        resources.ApplyResources(Me.chkNoSubCat, "chkNoSubCat")
        Me.chkNoSubCat.Name = "chkNoSubCat"
        Me.chkNoSubCat.UseVisualStyleBackColor = True
        '
        'gbCagetoryPrinterSett
        '
        Me.gbCagetoryPrinterSett.Controls.Add(Me.numCategoryPrintCopy)
        Me.gbCagetoryPrinterSett.Controls.Add(Me.cboPrinterList)
        Me.gbCagetoryPrinterSett.Controls.Add(Me.btnDeleteCatPrinterSetting)
        Me.gbCagetoryPrinterSett.Controls.Add(Me.dgwCategory)
        Me.gbCagetoryPrinterSett.Controls.Add(Me.Label88)
        Me.gbCagetoryPrinterSett.Controls.Add(Me.btnAddCatPrinterSetting)
        Me.gbCagetoryPrinterSett.Controls.Add(Me.cboCategory)
        resources.ApplyResources(Me.gbCagetoryPrinterSett, "gbCagetoryPrinterSett")
        Me.gbCagetoryPrinterSett.Name = "gbCagetoryPrinterSett"
        Me.gbCagetoryPrinterSett.TabStop = False
        '
        'numCategoryPrintCopy
        '
        resources.ApplyResources(Me.numCategoryPrintCopy, "numCategoryPrintCopy")
        Me.numCategoryPrintCopy.Name = "numCategoryPrintCopy"
        Me.numCategoryPrintCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cboPrinterList
        '
        Me.cboPrinterList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboPrinterList, "cboPrinterList")
        Me.cboPrinterList.FormattingEnabled = True
        Me.cboPrinterList.Items.AddRange(New Object() {resources.GetString("cboPrinterList.Items"), resources.GetString("cboPrinterList.Items1"), resources.GetString("cboPrinterList.Items2"), resources.GetString("cboPrinterList.Items3"), resources.GetString("cboPrinterList.Items4"), resources.GetString("cboPrinterList.Items5"), resources.GetString("cboPrinterList.Items6"), resources.GetString("cboPrinterList.Items7"), resources.GetString("cboPrinterList.Items8"), resources.GetString("cboPrinterList.Items9")})
        Me.cboPrinterList.Name = "cboPrinterList"
        '
        'btnDeleteCatPrinterSetting
        '
        resources.ApplyResources(Me.btnDeleteCatPrinterSetting, "btnDeleteCatPrinterSetting")
        Me.btnDeleteCatPrinterSetting.Name = "btnDeleteCatPrinterSetting"
        Me.btnDeleteCatPrinterSetting.UseVisualStyleBackColor = True
        '
        'dgwCategory
        '
        Me.dgwCategory.AllowUserToAddRows = False
        Me.dgwCategory.AllowUserToDeleteRows = False
        Me.dgwCategory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwCategory, "dgwCategory")
        Me.dgwCategory.Name = "dgwCategory"
        Me.dgwCategory.ReadOnly = True
        '
        'Label88
        '
        resources.ApplyResources(Me.Label88, "Label88")
        Me.Label88.Name = "Label88"
        '
        'btnAddCatPrinterSetting
        '
        resources.ApplyResources(Me.btnAddCatPrinterSetting, "btnAddCatPrinterSetting")
        Me.btnAddCatPrinterSetting.Name = "btnAddCatPrinterSetting"
        Me.btnAddCatPrinterSetting.UseVisualStyleBackColor = True
        '
        'cboCategory
        '
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCategory, "cboCategory")
        Me.cboCategory.FormattingEnabled = True
        Me.cboCategory.Items.AddRange(New Object() {resources.GetString("cboCategory.Items"), resources.GetString("cboCategory.Items1")})
        Me.cboCategory.Name = "cboCategory"
        '
        'GroupBox53
        '
        Me.GroupBox53.Controls.Add(Me.chkPrintAppDtl)
        Me.GroupBox53.Controls.Add(Me.chkPrintAppSumm)
        resources.ApplyResources(Me.GroupBox53, "GroupBox53")
        Me.GroupBox53.Name = "GroupBox53"
        Me.GroupBox53.TabStop = False
        '
        'chkPrintAppDtl
        '
        resources.ApplyResources(Me.chkPrintAppDtl, "chkPrintAppDtl")
        Me.chkPrintAppDtl.Name = "chkPrintAppDtl"
        Me.chkPrintAppDtl.UseVisualStyleBackColor = True
        '
        'chkPrintAppSumm
        '
        resources.ApplyResources(Me.chkPrintAppSumm, "chkPrintAppSumm")
        Me.chkPrintAppSumm.Name = "chkPrintAppSumm"
        Me.chkPrintAppSumm.UseVisualStyleBackColor = True
        '
        'GroupBox54
        '
        Me.GroupBox54.Controls.Add(Me.chkPrintJobDtl)
        Me.GroupBox54.Controls.Add(Me.chkPrintJobSumm)
        resources.ApplyResources(Me.GroupBox54, "GroupBox54")
        Me.GroupBox54.Name = "GroupBox54"
        Me.GroupBox54.TabStop = False
        '
        'chkPrintJobDtl
        '
        resources.ApplyResources(Me.chkPrintJobDtl, "chkPrintJobDtl")
        Me.chkPrintJobDtl.Name = "chkPrintJobDtl"
        Me.chkPrintJobDtl.UseVisualStyleBackColor = True
        '
        'chkPrintJobSumm
        '
        resources.ApplyResources(Me.chkPrintJobSumm, "chkPrintJobSumm")
        Me.chkPrintJobSumm.Name = "chkPrintJobSumm"
        Me.chkPrintJobSumm.UseVisualStyleBackColor = True
        '
        'Label141
        '
        resources.ApplyResources(Me.Label141, "Label141")
        Me.Label141.Name = "Label141"
        '
        'txtInvoicePrinterA4
        '
        resources.ApplyResources(Me.txtInvoicePrinterA4, "txtInvoicePrinterA4")
        Me.txtInvoicePrinterA4.Name = "txtInvoicePrinterA4"
        Me.txtInvoicePrinterA4.ReadOnly = True
        '
        'btnSelInvoicePrinterA4
        '
        resources.ApplyResources(Me.btnSelInvoicePrinterA4, "btnSelInvoicePrinterA4")
        Me.btnSelInvoicePrinterA4.Name = "btnSelInvoicePrinterA4"
        Me.btnSelInvoicePrinterA4.UseVisualStyleBackColor = True
        '
        'numInvoiceCopyA4
        '
        resources.ApplyResources(Me.numInvoiceCopyA4, "numInvoiceCopyA4")
        Me.numInvoiceCopyA4.Name = "numInvoiceCopyA4"
        Me.numInvoiceCopyA4.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnQueueNoPrinter
        '
        resources.ApplyResources(Me.btnQueueNoPrinter, "btnQueueNoPrinter")
        Me.btnQueueNoPrinter.Name = "btnQueueNoPrinter"
        Me.btnQueueNoPrinter.UseVisualStyleBackColor = True
        '
        'txtQueueNoPrinter
        '
        resources.ApplyResources(Me.txtQueueNoPrinter, "txtQueueNoPrinter")
        Me.txtQueueNoPrinter.Name = "txtQueueNoPrinter"
        Me.txtQueueNoPrinter.ReadOnly = True
        '
        'Label122
        '
        resources.ApplyResources(Me.Label122, "Label122")
        Me.Label122.Name = "Label122"
        '
        'btnJobSheetPrinter
        '
        resources.ApplyResources(Me.btnJobSheetPrinter, "btnJobSheetPrinter")
        Me.btnJobSheetPrinter.Name = "btnJobSheetPrinter"
        Me.btnJobSheetPrinter.UseVisualStyleBackColor = True
        '
        'txtJobSheetPrinter
        '
        resources.ApplyResources(Me.txtJobSheetPrinter, "txtJobSheetPrinter")
        Me.txtJobSheetPrinter.Name = "txtJobSheetPrinter"
        Me.txtJobSheetPrinter.ReadOnly = True
        '
        'Label121
        '
        resources.ApplyResources(Me.Label121, "Label121")
        Me.Label121.Name = "Label121"
        '
        'Label117
        '
        resources.ApplyResources(Me.Label117, "Label117")
        Me.Label117.Name = "Label117"
        '
        'txt6thItemPrinter
        '
        resources.ApplyResources(Me.txt6thItemPrinter, "txt6thItemPrinter")
        Me.txt6thItemPrinter.Name = "txt6thItemPrinter"
        Me.txt6thItemPrinter.ReadOnly = True
        '
        'btn6thSelItemPrinter
        '
        resources.ApplyResources(Me.btn6thSelItemPrinter, "btn6thSelItemPrinter")
        Me.btn6thSelItemPrinter.Name = "btn6thSelItemPrinter"
        Me.btn6thSelItemPrinter.UseVisualStyleBackColor = True
        '
        'cboBarcodeFormat
        '
        Me.cboBarcodeFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboBarcodeFormat, "cboBarcodeFormat")
        Me.cboBarcodeFormat.FormattingEnabled = True
        Me.cboBarcodeFormat.Items.AddRange(New Object() {resources.GetString("cboBarcodeFormat.Items"), resources.GetString("cboBarcodeFormat.Items1"), resources.GetString("cboBarcodeFormat.Items2"), resources.GetString("cboBarcodeFormat.Items3"), resources.GetString("cboBarcodeFormat.Items4"), resources.GetString("cboBarcodeFormat.Items5"), resources.GetString("cboBarcodeFormat.Items6")})
        Me.cboBarcodeFormat.Name = "cboBarcodeFormat"
        '
        'num6thItemCopy
        '
        resources.ApplyResources(Me.num6thItemCopy, "num6thItemCopy")
        Me.num6thItemCopy.Name = "num6thItemCopy"
        Me.num6thItemCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnReportPrinter
        '
        resources.ApplyResources(Me.btnReportPrinter, "btnReportPrinter")
        Me.btnReportPrinter.Name = "btnReportPrinter"
        Me.btnReportPrinter.UseVisualStyleBackColor = True
        '
        'Label116
        '
        resources.ApplyResources(Me.Label116, "Label116")
        Me.Label116.Name = "Label116"
        '
        'txtReportPrinter
        '
        resources.ApplyResources(Me.txtReportPrinter, "txtReportPrinter")
        Me.txtReportPrinter.Name = "txtReportPrinter"
        Me.txtReportPrinter.ReadOnly = True
        '
        'Label67
        '
        resources.ApplyResources(Me.Label67, "Label67")
        Me.Label67.Name = "Label67"
        '
        'txt5thItemPrinter
        '
        resources.ApplyResources(Me.txt5thItemPrinter, "txt5thItemPrinter")
        Me.txt5thItemPrinter.Name = "txt5thItemPrinter"
        Me.txt5thItemPrinter.ReadOnly = True
        '
        'btn5thSelItemPrinter
        '
        resources.ApplyResources(Me.btn5thSelItemPrinter, "btn5thSelItemPrinter")
        Me.btn5thSelItemPrinter.Name = "btn5thSelItemPrinter"
        Me.btn5thSelItemPrinter.UseVisualStyleBackColor = True
        '
        'num5thItemCopy
        '
        resources.ApplyResources(Me.num5thItemCopy, "num5thItemCopy")
        Me.num5thItemCopy.Name = "num5thItemCopy"
        Me.num5thItemCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label115
        '
        resources.ApplyResources(Me.Label115, "Label115")
        Me.Label115.Name = "Label115"
        '
        'txt4thItemPrinter
        '
        resources.ApplyResources(Me.txt4thItemPrinter, "txt4thItemPrinter")
        Me.txt4thItemPrinter.Name = "txt4thItemPrinter"
        Me.txt4thItemPrinter.ReadOnly = True
        '
        'btnBarcodePrinter
        '
        resources.ApplyResources(Me.btnBarcodePrinter, "btnBarcodePrinter")
        Me.btnBarcodePrinter.Name = "btnBarcodePrinter"
        Me.btnBarcodePrinter.UseVisualStyleBackColor = True
        '
        'btn4thSelItemPrinter
        '
        resources.ApplyResources(Me.btn4thSelItemPrinter, "btn4thSelItemPrinter")
        Me.btn4thSelItemPrinter.Name = "btn4thSelItemPrinter"
        Me.btn4thSelItemPrinter.UseVisualStyleBackColor = True
        '
        'txtBarcodePrinter
        '
        resources.ApplyResources(Me.txtBarcodePrinter, "txtBarcodePrinter")
        Me.txtBarcodePrinter.Name = "txtBarcodePrinter"
        Me.txtBarcodePrinter.ReadOnly = True
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'num4thItemCopy
        '
        resources.ApplyResources(Me.num4thItemCopy, "num4thItemCopy")
        Me.num4thItemCopy.Name = "num4thItemCopy"
        Me.num4thItemCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'txt3rdItemPrinter
        '
        resources.ApplyResources(Me.txt3rdItemPrinter, "txt3rdItemPrinter")
        Me.txt3rdItemPrinter.Name = "txt3rdItemPrinter"
        Me.txt3rdItemPrinter.ReadOnly = True
        '
        'btn3rdSelItemPrinter
        '
        resources.ApplyResources(Me.btn3rdSelItemPrinter, "btn3rdSelItemPrinter")
        Me.btn3rdSelItemPrinter.Name = "btn3rdSelItemPrinter"
        Me.btn3rdSelItemPrinter.UseVisualStyleBackColor = True
        '
        'num3rdItemCopy
        '
        resources.ApplyResources(Me.num3rdItemCopy, "num3rdItemCopy")
        Me.num3rdItemCopy.Name = "num3rdItemCopy"
        Me.num3rdItemCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtinvoiceprinter
        '
        resources.ApplyResources(Me.txtinvoiceprinter, "txtinvoiceprinter")
        Me.txtinvoiceprinter.Name = "txtinvoiceprinter"
        Me.txtinvoiceprinter.ReadOnly = True
        '
        'txtitemprinter
        '
        resources.ApplyResources(Me.txtitemprinter, "txtitemprinter")
        Me.txtitemprinter.Name = "txtitemprinter"
        Me.txtitemprinter.ReadOnly = True
        '
        'btnSelInvoicePrinter
        '
        resources.ApplyResources(Me.btnSelInvoicePrinter, "btnSelInvoicePrinter")
        Me.btnSelInvoicePrinter.Name = "btnSelInvoicePrinter"
        Me.btnSelInvoicePrinter.UseVisualStyleBackColor = True
        '
        'btnSelItemPrinter
        '
        resources.ApplyResources(Me.btnSelItemPrinter, "btnSelItemPrinter")
        Me.btnSelItemPrinter.Name = "btnSelItemPrinter"
        Me.btnSelItemPrinter.UseVisualStyleBackColor = True
        '
        'numInvoiceCopy
        '
        resources.ApplyResources(Me.numInvoiceCopy, "numInvoiceCopy")
        Me.numInvoiceCopy.Name = "numInvoiceCopy"
        Me.numInvoiceCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numItemCopy
        '
        resources.ApplyResources(Me.numItemCopy, "numItemCopy")
        Me.numItemCopy.Name = "numItemCopy"
        Me.numItemCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
        '
        'txt2ndItemPrinter
        '
        resources.ApplyResources(Me.txt2ndItemPrinter, "txt2ndItemPrinter")
        Me.txt2ndItemPrinter.Name = "txt2ndItemPrinter"
        Me.txt2ndItemPrinter.ReadOnly = True
        '
        'btn2ndSelItemPrinter
        '
        resources.ApplyResources(Me.btn2ndSelItemPrinter, "btn2ndSelItemPrinter")
        Me.btn2ndSelItemPrinter.Name = "btn2ndSelItemPrinter"
        Me.btn2ndSelItemPrinter.UseVisualStyleBackColor = True
        '
        'num2ndItemCopy
        '
        resources.ApplyResources(Me.num2ndItemCopy, "num2ndItemCopy")
        Me.num2ndItemCopy.Name = "num2ndItemCopy"
        Me.num2ndItemCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'tsRewards
        '
        Me.tsRewards.Controls.Add(Me.GroupBox42)
        Me.tsRewards.Controls.Add(Me.GroupBox34)
        Me.tsRewards.Controls.Add(Me.GroupBox40)
        Me.tsRewards.Controls.Add(Me.GroupBox24)
        resources.ApplyResources(Me.tsRewards, "tsRewards")
        Me.tsRewards.Name = "tsRewards"
        Me.tsRewards.UseVisualStyleBackColor = True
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
        'GroupBox34
        '
        Me.GroupBox34.Controls.Add(Me.cboPointResetMonth)
        Me.GroupBox34.Controls.Add(Me.cboPointResetDay)
        Me.GroupBox34.Controls.Add(Me.cboPointResetWeek)
        Me.GroupBox34.Controls.Add(Me.Label97)
        Me.GroupBox34.Controls.Add(Me.Label96)
        Me.GroupBox34.Controls.Add(Me.cboPointResetAge)
        Me.GroupBox34.Controls.Add(Me.Label95)
        Me.GroupBox34.Controls.Add(Me.nuPointResetFre)
        Me.GroupBox34.Controls.Add(Me.chkSetRedeemExpiry)
        Me.GroupBox34.Controls.Add(Me.chkPartialRedemption)
        resources.ApplyResources(Me.GroupBox34, "GroupBox34")
        Me.GroupBox34.Name = "GroupBox34"
        Me.GroupBox34.TabStop = False
        '
        'cboPointResetMonth
        '
        resources.ApplyResources(Me.cboPointResetMonth, "cboPointResetMonth")
        Me.cboPointResetMonth.FormattingEnabled = True
        Me.cboPointResetMonth.Items.AddRange(New Object() {resources.GetString("cboPointResetMonth.Items"), resources.GetString("cboPointResetMonth.Items1"), resources.GetString("cboPointResetMonth.Items2"), resources.GetString("cboPointResetMonth.Items3"), resources.GetString("cboPointResetMonth.Items4"), resources.GetString("cboPointResetMonth.Items5"), resources.GetString("cboPointResetMonth.Items6"), resources.GetString("cboPointResetMonth.Items7"), resources.GetString("cboPointResetMonth.Items8"), resources.GetString("cboPointResetMonth.Items9"), resources.GetString("cboPointResetMonth.Items10"), resources.GetString("cboPointResetMonth.Items11")})
        Me.cboPointResetMonth.Name = "cboPointResetMonth"
        '
        'cboPointResetDay
        '
        resources.ApplyResources(Me.cboPointResetDay, "cboPointResetDay")
        Me.cboPointResetDay.FormattingEnabled = True
        Me.cboPointResetDay.Items.AddRange(New Object() {resources.GetString("cboPointResetDay.Items"), resources.GetString("cboPointResetDay.Items1"), resources.GetString("cboPointResetDay.Items2"), resources.GetString("cboPointResetDay.Items3"), resources.GetString("cboPointResetDay.Items4"), resources.GetString("cboPointResetDay.Items5"), resources.GetString("cboPointResetDay.Items6"), resources.GetString("cboPointResetDay.Items7"), resources.GetString("cboPointResetDay.Items8"), resources.GetString("cboPointResetDay.Items9"), resources.GetString("cboPointResetDay.Items10"), resources.GetString("cboPointResetDay.Items11"), resources.GetString("cboPointResetDay.Items12"), resources.GetString("cboPointResetDay.Items13"), resources.GetString("cboPointResetDay.Items14"), resources.GetString("cboPointResetDay.Items15"), resources.GetString("cboPointResetDay.Items16"), resources.GetString("cboPointResetDay.Items17"), resources.GetString("cboPointResetDay.Items18"), resources.GetString("cboPointResetDay.Items19"), resources.GetString("cboPointResetDay.Items20"), resources.GetString("cboPointResetDay.Items21"), resources.GetString("cboPointResetDay.Items22"), resources.GetString("cboPointResetDay.Items23"), resources.GetString("cboPointResetDay.Items24"), resources.GetString("cboPointResetDay.Items25"), resources.GetString("cboPointResetDay.Items26"), resources.GetString("cboPointResetDay.Items27"), resources.GetString("cboPointResetDay.Items28"), resources.GetString("cboPointResetDay.Items29")})
        Me.cboPointResetDay.Name = "cboPointResetDay"
        '
        'cboPointResetWeek
        '
        resources.ApplyResources(Me.cboPointResetWeek, "cboPointResetWeek")
        Me.cboPointResetWeek.FormattingEnabled = True
        Me.cboPointResetWeek.Items.AddRange(New Object() {resources.GetString("cboPointResetWeek.Items"), resources.GetString("cboPointResetWeek.Items1"), resources.GetString("cboPointResetWeek.Items2"), resources.GetString("cboPointResetWeek.Items3"), resources.GetString("cboPointResetWeek.Items4"), resources.GetString("cboPointResetWeek.Items5"), resources.GetString("cboPointResetWeek.Items6")})
        Me.cboPointResetWeek.Name = "cboPointResetWeek"
        '
        'Label97
        '
        resources.ApplyResources(Me.Label97, "Label97")
        Me.Label97.Name = "Label97"
        '
        'Label96
        '
        resources.ApplyResources(Me.Label96, "Label96")
        Me.Label96.Name = "Label96"
        '
        'cboPointResetAge
        '
        resources.ApplyResources(Me.cboPointResetAge, "cboPointResetAge")
        Me.cboPointResetAge.FormattingEnabled = True
        Me.cboPointResetAge.Items.AddRange(New Object() {resources.GetString("cboPointResetAge.Items"), resources.GetString("cboPointResetAge.Items1"), resources.GetString("cboPointResetAge.Items2")})
        Me.cboPointResetAge.Name = "cboPointResetAge"
        '
        'Label95
        '
        resources.ApplyResources(Me.Label95, "Label95")
        Me.Label95.Name = "Label95"
        '
        'nuPointResetFre
        '
        resources.ApplyResources(Me.nuPointResetFre, "nuPointResetFre")
        Me.nuPointResetFre.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuPointResetFre.Name = "nuPointResetFre"
        Me.nuPointResetFre.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkSetRedeemExpiry
        '
        resources.ApplyResources(Me.chkSetRedeemExpiry, "chkSetRedeemExpiry")
        Me.chkSetRedeemExpiry.Name = "chkSetRedeemExpiry"
        Me.chkSetRedeemExpiry.UseVisualStyleBackColor = True
        '
        'chkPartialRedemption
        '
        resources.ApplyResources(Me.chkPartialRedemption, "chkPartialRedemption")
        Me.chkPartialRedemption.Name = "chkPartialRedemption"
        Me.chkPartialRedemption.UseVisualStyleBackColor = True
        '
        'GroupBox40
        '
        Me.GroupBox40.Controls.Add(Me.txtAutoDiscountValue)
        Me.GroupBox40.Controls.Add(Me.cboAutoDiscountType)
        Me.GroupBox40.Controls.Add(Me.Label110)
        Me.GroupBox40.Controls.Add(Me.chkAutoDiscountIncludeCurrent)
        Me.GroupBox40.Controls.Add(Me.cboAutoDiscountRange)
        Me.GroupBox40.Controls.Add(Me.Label109)
        Me.GroupBox40.Controls.Add(Me.txtAutoDiscountMin)
        Me.GroupBox40.Controls.Add(Me.Label108)
        Me.GroupBox40.Controls.Add(Me.chkAutoDiscountNonMember)
        Me.GroupBox40.Controls.Add(Me.chkAutoDiscountMember)
        resources.ApplyResources(Me.GroupBox40, "GroupBox40")
        Me.GroupBox40.Name = "GroupBox40"
        Me.GroupBox40.TabStop = False
        '
        'txtAutoDiscountValue
        '
        resources.ApplyResources(Me.txtAutoDiscountValue, "txtAutoDiscountValue")
        Me.txtAutoDiscountValue.Name = "txtAutoDiscountValue"
        '
        'cboAutoDiscountType
        '
        resources.ApplyResources(Me.cboAutoDiscountType, "cboAutoDiscountType")
        Me.cboAutoDiscountType.FormattingEnabled = True
        Me.cboAutoDiscountType.Items.AddRange(New Object() {resources.GetString("cboAutoDiscountType.Items"), resources.GetString("cboAutoDiscountType.Items1")})
        Me.cboAutoDiscountType.Name = "cboAutoDiscountType"
        '
        'Label110
        '
        resources.ApplyResources(Me.Label110, "Label110")
        Me.Label110.Name = "Label110"
        '
        'chkAutoDiscountIncludeCurrent
        '
        resources.ApplyResources(Me.chkAutoDiscountIncludeCurrent, "chkAutoDiscountIncludeCurrent")
        Me.chkAutoDiscountIncludeCurrent.Name = "chkAutoDiscountIncludeCurrent"
        Me.chkAutoDiscountIncludeCurrent.UseVisualStyleBackColor = True
        '
        'cboAutoDiscountRange
        '
        resources.ApplyResources(Me.cboAutoDiscountRange, "cboAutoDiscountRange")
        Me.cboAutoDiscountRange.FormattingEnabled = True
        Me.cboAutoDiscountRange.Items.AddRange(New Object() {resources.GetString("cboAutoDiscountRange.Items"), resources.GetString("cboAutoDiscountRange.Items1"), resources.GetString("cboAutoDiscountRange.Items2"), resources.GetString("cboAutoDiscountRange.Items3")})
        Me.cboAutoDiscountRange.Name = "cboAutoDiscountRange"
        '
        'Label109
        '
        resources.ApplyResources(Me.Label109, "Label109")
        Me.Label109.Name = "Label109"
        '
        'txtAutoDiscountMin
        '
        resources.ApplyResources(Me.txtAutoDiscountMin, "txtAutoDiscountMin")
        Me.txtAutoDiscountMin.Name = "txtAutoDiscountMin"
        '
        'Label108
        '
        resources.ApplyResources(Me.Label108, "Label108")
        Me.Label108.Name = "Label108"
        '
        'chkAutoDiscountNonMember
        '
        resources.ApplyResources(Me.chkAutoDiscountNonMember, "chkAutoDiscountNonMember")
        Me.chkAutoDiscountNonMember.Name = "chkAutoDiscountNonMember"
        Me.chkAutoDiscountNonMember.UseVisualStyleBackColor = True
        '
        'chkAutoDiscountMember
        '
        resources.ApplyResources(Me.chkAutoDiscountMember, "chkAutoDiscountMember")
        Me.chkAutoDiscountMember.Name = "chkAutoDiscountMember"
        Me.chkAutoDiscountMember.UseVisualStyleBackColor = True
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.btnAutoDiscCondRefresh)
        Me.GroupBox24.Controls.Add(Me.cboAutoDiscCondItemCode)
        Me.GroupBox24.Controls.Add(Me.Label65)
        Me.GroupBox24.Controls.Add(Me.btnAddAutoDiscCond)
        Me.GroupBox24.Controls.Add(Me.btnDelAutoDiscCond)
        Me.GroupBox24.Controls.Add(Me.btnUpdateAutoDiscCond)
        Me.GroupBox24.Controls.Add(Me.cboAutoDiscCondType)
        Me.GroupBox24.Controls.Add(Me.nuAutoDiscCondDisc)
        Me.GroupBox24.Controls.Add(Me.Label64)
        Me.GroupBox24.Controls.Add(Me.nuAutoDiscCondBuyTo)
        Me.GroupBox24.Controls.Add(Me.Label60)
        Me.GroupBox24.Controls.Add(Me.nuAutoDiscCondBuyFr)
        Me.GroupBox24.Controls.Add(Me.Label59)
        Me.GroupBox24.Controls.Add(Me.dgwAutoDiscCond)
        resources.ApplyResources(Me.GroupBox24, "GroupBox24")
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.TabStop = False
        '
        'btnAutoDiscCondRefresh
        '
        resources.ApplyResources(Me.btnAutoDiscCondRefresh, "btnAutoDiscCondRefresh")
        Me.btnAutoDiscCondRefresh.Name = "btnAutoDiscCondRefresh"
        Me.btnAutoDiscCondRefresh.UseVisualStyleBackColor = True
        '
        'cboAutoDiscCondItemCode
        '
        Me.cboAutoDiscCondItemCode.FormattingEnabled = True
        resources.ApplyResources(Me.cboAutoDiscCondItemCode, "cboAutoDiscCondItemCode")
        Me.cboAutoDiscCondItemCode.Name = "cboAutoDiscCondItemCode"
        '
        'Label65
        '
        resources.ApplyResources(Me.Label65, "Label65")
        Me.Label65.Name = "Label65"
        '
        'btnAddAutoDiscCond
        '
        resources.ApplyResources(Me.btnAddAutoDiscCond, "btnAddAutoDiscCond")
        Me.btnAddAutoDiscCond.Name = "btnAddAutoDiscCond"
        Me.btnAddAutoDiscCond.UseVisualStyleBackColor = True
        '
        'btnDelAutoDiscCond
        '
        resources.ApplyResources(Me.btnDelAutoDiscCond, "btnDelAutoDiscCond")
        Me.btnDelAutoDiscCond.Name = "btnDelAutoDiscCond"
        Me.btnDelAutoDiscCond.UseVisualStyleBackColor = True
        '
        'btnUpdateAutoDiscCond
        '
        resources.ApplyResources(Me.btnUpdateAutoDiscCond, "btnUpdateAutoDiscCond")
        Me.btnUpdateAutoDiscCond.Name = "btnUpdateAutoDiscCond"
        Me.btnUpdateAutoDiscCond.UseVisualStyleBackColor = True
        '
        'cboAutoDiscCondType
        '
        Me.cboAutoDiscCondType.FormattingEnabled = True
        Me.cboAutoDiscCondType.Items.AddRange(New Object() {resources.GetString("cboAutoDiscCondType.Items"), resources.GetString("cboAutoDiscCondType.Items1")})
        resources.ApplyResources(Me.cboAutoDiscCondType, "cboAutoDiscCondType")
        Me.cboAutoDiscCondType.Name = "cboAutoDiscCondType"
        '
        'nuAutoDiscCondDisc
        '
        resources.ApplyResources(Me.nuAutoDiscCondDisc, "nuAutoDiscCondDisc")
        Me.nuAutoDiscCondDisc.Name = "nuAutoDiscCondDisc"
        '
        'Label64
        '
        resources.ApplyResources(Me.Label64, "Label64")
        Me.Label64.Name = "Label64"
        '
        'nuAutoDiscCondBuyTo
        '
        resources.ApplyResources(Me.nuAutoDiscCondBuyTo, "nuAutoDiscCondBuyTo")
        Me.nuAutoDiscCondBuyTo.Name = "nuAutoDiscCondBuyTo"
        '
        'Label60
        '
        resources.ApplyResources(Me.Label60, "Label60")
        Me.Label60.Name = "Label60"
        '
        'nuAutoDiscCondBuyFr
        '
        resources.ApplyResources(Me.nuAutoDiscCondBuyFr, "nuAutoDiscCondBuyFr")
        Me.nuAutoDiscCondBuyFr.Name = "nuAutoDiscCondBuyFr"
        '
        'Label59
        '
        resources.ApplyResources(Me.Label59, "Label59")
        Me.Label59.Name = "Label59"
        '
        'dgwAutoDiscCond
        '
        Me.dgwAutoDiscCond.AllowUserToAddRows = False
        Me.dgwAutoDiscCond.AllowUserToDeleteRows = False
        Me.dgwAutoDiscCond.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwAutoDiscCond, "dgwAutoDiscCond")
        Me.dgwAutoDiscCond.Name = "dgwAutoDiscCond"
        Me.dgwAutoDiscCond.ReadOnly = True
        '
        'tsCompanyInfo
        '
        Me.tsCompanyInfo.Controls.Add(Me.GroupBox2)
        Me.tsCompanyInfo.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.tsCompanyInfo, "tsCompanyInfo")
        Me.tsCompanyInfo.Name = "tsCompanyInfo"
        Me.tsCompanyInfo.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboBranchCountry)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.txtBranchAddr2)
        Me.GroupBox2.Controls.Add(Me.txtBranchState)
        Me.GroupBox2.Controls.Add(Me.txtBranchCity)
        Me.GroupBox2.Controls.Add(Me.txtBranchEmail)
        Me.GroupBox2.Controls.Add(Me.txtBranchTelephone)
        Me.GroupBox2.Controls.Add(Me.txtBranchFax)
        Me.GroupBox2.Controls.Add(Me.txtBranchAddr1)
        Me.GroupBox2.Controls.Add(Me.txtBranchPostcode)
        Me.GroupBox2.Controls.Add(Me.txtBranchName)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.Label23)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'cboBranchCountry
        '
        Me.cboBranchCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBranchCountry.FormattingEnabled = True
        resources.ApplyResources(Me.cboBranchCountry, "cboBranchCountry")
        Me.cboBranchCountry.Name = "cboBranchCountry"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'txtBranchAddr2
        '
        resources.ApplyResources(Me.txtBranchAddr2, "txtBranchAddr2")
        Me.txtBranchAddr2.Name = "txtBranchAddr2"
        '
        'txtBranchState
        '
        resources.ApplyResources(Me.txtBranchState, "txtBranchState")
        Me.txtBranchState.Name = "txtBranchState"
        '
        'txtBranchCity
        '
        resources.ApplyResources(Me.txtBranchCity, "txtBranchCity")
        Me.txtBranchCity.Name = "txtBranchCity"
        '
        'txtBranchEmail
        '
        resources.ApplyResources(Me.txtBranchEmail, "txtBranchEmail")
        Me.txtBranchEmail.Name = "txtBranchEmail"
        '
        'txtBranchTelephone
        '
        resources.ApplyResources(Me.txtBranchTelephone, "txtBranchTelephone")
        Me.txtBranchTelephone.Name = "txtBranchTelephone"
        '
        'txtBranchFax
        '
        resources.ApplyResources(Me.txtBranchFax, "txtBranchFax")
        Me.txtBranchFax.Name = "txtBranchFax"
        '
        'txtBranchAddr1
        '
        resources.ApplyResources(Me.txtBranchAddr1, "txtBranchAddr1")
        Me.txtBranchAddr1.Name = "txtBranchAddr1"
        '
        'txtBranchPostcode
        '
        resources.ApplyResources(Me.txtBranchPostcode, "txtBranchPostcode")
        Me.txtBranchPostcode.Name = "txtBranchPostcode"
        '
        'txtBranchName
        '
        resources.ApplyResources(Me.txtBranchName, "txtBranchName")
        Me.txtBranchName.Name = "txtBranchName"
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
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cboCompCountry)
        Me.GroupBox3.Controls.Add(Me.txtCompAddr2)
        Me.GroupBox3.Controls.Add(Me.txtCompState)
        Me.GroupBox3.Controls.Add(Me.txtCompCity)
        Me.GroupBox3.Controls.Add(Me.txtCompEmail)
        Me.GroupBox3.Controls.Add(Me.txtCompTelephone)
        Me.GroupBox3.Controls.Add(Me.txtCompFax)
        Me.GroupBox3.Controls.Add(Me.txtCompAddr1)
        Me.GroupBox3.Controls.Add(Me.txtCompPostcode)
        Me.GroupBox3.Controls.Add(Me.txtCompName)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'cboCompCountry
        '
        Me.cboCompCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCompCountry.FormattingEnabled = True
        resources.ApplyResources(Me.cboCompCountry, "cboCompCountry")
        Me.cboCompCountry.Name = "cboCompCountry"
        '
        'txtCompAddr2
        '
        resources.ApplyResources(Me.txtCompAddr2, "txtCompAddr2")
        Me.txtCompAddr2.Name = "txtCompAddr2"
        '
        'txtCompState
        '
        resources.ApplyResources(Me.txtCompState, "txtCompState")
        Me.txtCompState.Name = "txtCompState"
        '
        'txtCompCity
        '
        resources.ApplyResources(Me.txtCompCity, "txtCompCity")
        Me.txtCompCity.Name = "txtCompCity"
        '
        'txtCompEmail
        '
        resources.ApplyResources(Me.txtCompEmail, "txtCompEmail")
        Me.txtCompEmail.Name = "txtCompEmail"
        '
        'txtCompTelephone
        '
        resources.ApplyResources(Me.txtCompTelephone, "txtCompTelephone")
        Me.txtCompTelephone.Name = "txtCompTelephone"
        '
        'txtCompFax
        '
        resources.ApplyResources(Me.txtCompFax, "txtCompFax")
        Me.txtCompFax.Name = "txtCompFax"
        '
        'txtCompAddr1
        '
        resources.ApplyResources(Me.txtCompAddr1, "txtCompAddr1")
        Me.txtCompAddr1.Name = "txtCompAddr1"
        '
        'txtCompPostcode
        '
        resources.ApplyResources(Me.txtCompPostcode, "txtCompPostcode")
        Me.txtCompPostcode.Name = "txtCompPostcode"
        '
        'txtCompName
        '
        resources.ApplyResources(Me.txtCompName, "txtCompName")
        Me.txtCompName.Name = "txtCompName"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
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
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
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
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "*.jpg"
        '
        'PrinterDlg
        '
        Me.PrinterDlg.UseEXDialog = True
        '
        'frmWorkshopSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmWorkshopSetting"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tsInterface.ResumeLayout(False)
        Me.GroupBox60.ResumeLayout(False)
        Me.GroupBox60.PerformLayout()
        Me.GroupBox59.ResumeLayout(False)
        Me.GroupBox59.PerformLayout()
        Me.GroupBox36.ResumeLayout(False)
        Me.GroupBox36.PerformLayout()
        Me.GroupBox30.ResumeLayout(False)
        Me.GroupBox30.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        CType(Me.nuD50, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuD20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuD10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuD5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuD1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        CType(Me.nuDisc50, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDisc25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDisc20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDisc10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDisc5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.nuRoundUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsInvoice.ResumeLayout(False)
        Me.GroupBox38.ResumeLayout(False)
        Me.GroupBox38.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.grpInvoiceDtlTotal.ResumeLayout(False)
        Me.grpInvoiceDtlTotal.PerformLayout()
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBox26.PerformLayout()
        Me.grpInvoiceSetting.ResumeLayout(False)
        Me.grpInvoiceSetting.PerformLayout()
        Me.tsPrinter.ResumeLayout(False)
        Me.tsPrinter.PerformLayout()
        CType(Me.numOrderStickerCopy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Vehicle.ResumeLayout(False)
        Me.Vehicle.PerformLayout()
        Me.GroupBox37.ResumeLayout(False)
        Me.GroupBox37.PerformLayout()
        CType(Me.nuInvoiceNoSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuTenderedFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuNettFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuItemFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuRoundFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuChangeFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuStatFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox44.ResumeLayout(False)
        Me.GroupBox44.PerformLayout()
        Me.gbCagetoryPrinterSett.ResumeLayout(False)
        Me.gbCagetoryPrinterSett.PerformLayout()
        CType(Me.numCategoryPrintCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox53.ResumeLayout(False)
        Me.GroupBox53.PerformLayout()
        Me.GroupBox54.ResumeLayout(False)
        Me.GroupBox54.PerformLayout()
        CType(Me.numInvoiceCopyA4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num6thItemCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num5thItemCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num4thItemCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num3rdItemCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numInvoiceCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numItemCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num2ndItemCopy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsRewards.ResumeLayout(False)
        Me.GroupBox42.ResumeLayout(False)
        Me.GroupBox42.PerformLayout()
        Me.GroupBox34.ResumeLayout(False)
        Me.GroupBox34.PerformLayout()
        CType(Me.nuPointResetFre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox40.ResumeLayout(False)
        Me.GroupBox40.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        CType(Me.nuAutoDiscCondDisc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuAutoDiscCondBuyTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuAutoDiscCondBuyFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwAutoDiscCond, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsCompanyInfo.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
