Partial Class frmReceiptConfig
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReceiptConfig))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tsGeneral = New System.Windows.Forms.TabPage()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.cboReceiptFontFamily = New System.Windows.Forms.ComboBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.nuQueueNoFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.nuDiscountFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.nuContactFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.nuTablePaxFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label113 = New System.Windows.Forms.Label()
        Me.nuReceiptNoSize = New System.Windows.Forms.NumericUpDown()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.nuTenderedFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.nuNettFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.nuItemFontSize = New System.Windows.Forms.NumericUpDown()
        Me.nuRoundFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.nuChangeFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.nuStatFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.nuFontSize = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.chkHeaderPickup = New System.Windows.Forms.CheckBox()
        Me.chkHeaderPax = New System.Windows.Forms.CheckBox()
        Me.chkHeaderInsertBy = New System.Windows.Forms.CheckBox()
        Me.chkDtlTransRemark = New System.Windows.Forms.CheckBox()
        Me.chkHeaderOpenedBy = New System.Windows.Forms.CheckBox()
        Me.chkHeaderLocation = New System.Windows.Forms.CheckBox()
        Me.chkHeaderTerm = New System.Windows.Forms.CheckBox()
        Me.chkHeaderTerminalName = New System.Windows.Forms.CheckBox()
        Me.chkHeaderWarranty = New System.Windows.Forms.CheckBox()
        Me.chkHeaderService = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chkItemOptionPrice = New System.Windows.Forms.CheckBox()
        Me.chkDtlGoodsExchange = New System.Windows.Forms.CheckBox()
        Me.chkItemOption = New System.Windows.Forms.CheckBox()
        Me.chkItemOptionAtNewLine = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkTblNoBtmPosition = New System.Windows.Forms.CheckBox()
        Me.chkTblNoTopPosition = New System.Windows.Forms.CheckBox()
        Me.txtHeaderTableNo = New System.Windows.Forms.TextBox()
        Me.chkHeaderTimeOut = New System.Windows.Forms.CheckBox()
        Me.chkHeaderStorage = New System.Windows.Forms.CheckBox()
        Me.chkHeaderTimeIn = New System.Windows.Forms.CheckBox()
        Me.chkHeaderDelivery = New System.Windows.Forms.CheckBox()
        Me.txtHeaderStorage = New System.Windows.Forms.TextBox()
        Me.chkHeaderTableNo = New System.Windows.Forms.CheckBox()
        Me.txtHeaderPrepaid = New System.Windows.Forms.TextBox()
        Me.chkHeaderPrepaidCredit = New System.Windows.Forms.CheckBox()
        Me.txtHeaderRedeem = New System.Windows.Forms.TextBox()
        Me.chkHeaderRedeemPoint = New System.Windows.Forms.CheckBox()
        Me.ts8050 = New System.Windows.Forms.TabPage()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.btnCustomLayout80 = New System.Windows.Forms.Button()
        Me.txtCustomLayout80 = New System.Windows.Forms.TextBox()
        Me.chkTitleFor80Enabled = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.nu80HeaderSecondRowFontSize = New System.Windows.Forms.NumericUpDown()
        Me.nu80HeaderFirstRowFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txt80Header6 = New System.Windows.Forms.TextBox()
        Me.Label142 = New System.Windows.Forms.Label()
        Me.txt80Header5 = New System.Windows.Forms.TextBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.txt80Header4 = New System.Windows.Forms.TextBox()
        Me.txt80Header3 = New System.Windows.Forms.TextBox()
        Me.txt80Header1 = New System.Windows.Forms.TextBox()
        Me.txt80Header2 = New System.Windows.Forms.TextBox()
        Me.chkUse80Header = New System.Windows.Forms.CheckBox()
        Me.txtContactLabel80 = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.nuLimitReceiptReprintFontSize = New System.Windows.Forms.NumericUpDown()
        Me.txtLimitReceiptReprintText = New System.Windows.Forms.TextBox()
        Me.cboLimitReceiptReprintTxtLoc = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.nuLimitReceiptReprintCopy = New System.Windows.Forms.NumericUpDown()
        Me.chkLimitReceiptReprint = New System.Windows.Forms.CheckBox()
        Me.cboHeaderAlign = New System.Windows.Forms.ComboBox()
        Me.nu80mmLogoSize = New System.Windows.Forms.NumericUpDown()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cboPaymentInfoAlign = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.nuPrinter50mmRightMargin = New System.Windows.Forms.NumericUpDown()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.nuPrinter50mmLeftMargin = New System.Windows.Forms.NumericUpDown()
        Me.txtReceiptNoLabel80 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.nuTitleFor80Font = New System.Windows.Forms.NumericUpDown()
        Me.txtTitleFor80 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblDescription80 = New System.Windows.Forms.Label()
        Me.cboReceiptLayout80 = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkDtlDiscount80mm = New System.Windows.Forms.CheckBox()
        Me.chkDtlItemDesc80mm = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.nuPrinter80mmRightMargin = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.nuPrinter80mmLeftMargin = New System.Windows.Forms.NumericUpDown()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.picLayout80 = New System.Windows.Forms.PictureBox()
        Me.tsA4 = New System.Windows.Forms.TabPage()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.btnCustomLayoutA4 = New System.Windows.Forms.Button()
        Me.txtCustomLayoutA4 = New System.Windows.Forms.TextBox()
        Me.Label179 = New System.Windows.Forms.Label()
        Me.cboReceiptFontFamilyA4 = New System.Windows.Forms.ComboBox()
        Me.GroupBox37 = New System.Windows.Forms.GroupBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.nuDiscountFontSizeA4 = New System.Windows.Forms.NumericUpDown()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.nuContactFontSizeA4 = New System.Windows.Forms.NumericUpDown()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.nuTablePaxFontSizeA4 = New System.Windows.Forms.NumericUpDown()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.nuTenderedFontSizeA4 = New System.Windows.Forms.NumericUpDown()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.nuNettFontSizeA4 = New System.Windows.Forms.NumericUpDown()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.nuItemFontSizeA4 = New System.Windows.Forms.NumericUpDown()
        Me.nuRoundFontSizeA4 = New System.Windows.Forms.NumericUpDown()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.nuChangeFontSizeA4 = New System.Windows.Forms.NumericUpDown()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.nuFontSizeA4 = New System.Windows.Forms.NumericUpDown()
        Me.txtDtlNettTitle = New System.Windows.Forms.TextBox()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.nuA4HeaderSecondRowFontSize = New System.Windows.Forms.NumericUpDown()
        Me.nuA4HeaderFirstRowFontSize = New System.Windows.Forms.NumericUpDown()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtA4Header6 = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtA4Header5 = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtA4Header4 = New System.Windows.Forms.TextBox()
        Me.txtA4Header3 = New System.Windows.Forms.TextBox()
        Me.txtA4Header1 = New System.Windows.Forms.TextBox()
        Me.txtA4Header2 = New System.Windows.Forms.TextBox()
        Me.chkUseA4Header = New System.Windows.Forms.CheckBox()
        Me.cboA4FooterPriceSumm = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtContactLabel = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.nuA4LogoSize = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.nuPrinterA4RightMargin = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.nuPrinterA4LeftMargin = New System.Windows.Forms.NumericUpDown()
        Me.txtReceiptNoLabel = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.chkDtlItemCode = New System.Windows.Forms.CheckBox()
        Me.chkDtlItemDesc = New System.Windows.Forms.CheckBox()
        Me.chkpriceset = New System.Windows.Forms.CheckBox()
        Me.cboReceiptLayoutA4 = New System.Windows.Forms.ComboBox()
        Me.txtTitleForA4 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label134 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label133 = New System.Windows.Forms.Label()
        Me.nuTitleForA4Font = New System.Windows.Forms.NumericUpDown()
        Me.picLayoutA4 = New System.Windows.Forms.PictureBox()
        Me.tItemPrinter = New System.Windows.Forms.TabPage()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.btnKitchenLayoutKitchen = New System.Windows.Forms.Button()
        Me.txtKitchenLayoutKitchen = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.btnKitchenLayoutCustomer = New System.Windows.Forms.Button()
        Me.txtKitchenLayoutCustomer = New System.Windows.Forms.TextBox()
        Me.chkItemType = New System.Windows.Forms.CheckBox()
        Me.chkItemNameWithNick = New System.Windows.Forms.CheckBox()
        Me.chkKitchenPrintLastUpdate = New System.Windows.Forms.CheckBox()
        Me.chkKitchenPrintReceiptDate = New System.Windows.Forms.CheckBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.nuItemPrinterItemlistFontSize = New System.Windows.Forms.NumericUpDown()
        Me.cboItemPrinterKitchenLayout = New System.Windows.Forms.ComboBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.chkItemDefaultRemark = New System.Windows.Forms.CheckBox()
        Me.chkKitchenCustomerAddress = New System.Windows.Forms.CheckBox()
        Me.lblDescKitchen = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.nuItemPrinterDateFontSize = New System.Windows.Forms.NumericUpDown()
        Me.chkHideCatName = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.nuItemPrinterTablePaxFontSize = New System.Windows.Forms.NumericUpDown()
        Me.nuRecpStatFontSizeFooter = New System.Windows.Forms.NumericUpDown()
        Me.chkMvRecpStatFooter = New System.Windows.Forms.CheckBox()
        Me.txtServiceDoneDate = New System.Windows.Forms.TextBox()
        Me.chkServiceDoneDate = New System.Windows.Forms.CheckBox()
        Me.txtServiceDate = New System.Windows.Forms.TextBox()
        Me.chkServiceDate = New System.Windows.Forms.CheckBox()
        Me.chkUseLogoKitchenFooter = New System.Windows.Forms.CheckBox()
        Me.chkUseLogoKitchen = New System.Windows.Forms.CheckBox()
        Me.chkKitchenTimeOut = New System.Windows.Forms.CheckBox()
        Me.chkKitchenTimeIn = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.nuItemPrinterListFontSize = New System.Windows.Forms.NumericUpDown()
        Me.chkHideSetName = New System.Windows.Forms.CheckBox()
        Me.txtItemPrinterOrderLbl = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.nuItemPrinterFontSize = New System.Windows.Forms.NumericUpDown()
        Me.chkFooterPrintItem = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.rtfItemPrinterFooter = New System.Windows.Forms.RichTextBox()
        Me.cboItemPrinterLayout = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtItemPrinterTitle = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.picLayoutKitchen = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tsGeneral.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.nuQueueNoFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDiscountFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuContactFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuTablePaxFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuReceiptNoSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuTenderedFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuNettFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuItemFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuRoundFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuChangeFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuStatFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.ts8050.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nu80HeaderSecondRowFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nu80HeaderFirstRowFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuLimitReceiptReprintFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuLimitReceiptReprintCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nu80mmLogoSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPrinter50mmRightMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPrinter50mmLeftMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuTitleFor80Font, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nuPrinter80mmRightMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPrinter80mmLeftMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLayout80, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsA4.SuspendLayout()
        Me.GroupBox37.SuspendLayout()
        CType(Me.nuDiscountFontSizeA4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuContactFontSizeA4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuTablePaxFontSizeA4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuTenderedFontSizeA4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuNettFontSizeA4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuItemFontSizeA4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuRoundFontSizeA4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuChangeFontSizeA4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuFontSizeA4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.nuA4HeaderSecondRowFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuA4HeaderFirstRowFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuA4LogoSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPrinterA4RightMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPrinterA4LeftMargin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox12.SuspendLayout()
        CType(Me.nuTitleForA4Font, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLayoutA4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tItemPrinter.SuspendLayout()
        CType(Me.nuItemPrinterItemlistFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuItemPrinterDateFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuItemPrinterTablePaxFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuRecpStatFontSizeFooter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuItemPrinterListFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuItemPrinterFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLayoutKitchen, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TabControl1.Controls.Add(Me.tsGeneral)
        Me.TabControl1.Controls.Add(Me.ts8050)
        Me.TabControl1.Controls.Add(Me.tsA4)
        Me.TabControl1.Controls.Add(Me.tItemPrinter)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tsGeneral
        '
        Me.tsGeneral.Controls.Add(Me.Label42)
        Me.tsGeneral.Controls.Add(Me.cboReceiptFontFamily)
        Me.tsGeneral.Controls.Add(Me.GroupBox7)
        Me.tsGeneral.Controls.Add(Me.GroupBox6)
        Me.tsGeneral.Controls.Add(Me.GroupBox5)
        Me.tsGeneral.Controls.Add(Me.GroupBox4)
        Me.tsGeneral.Controls.Add(Me.txtHeaderTableNo)
        Me.tsGeneral.Controls.Add(Me.chkHeaderTimeOut)
        Me.tsGeneral.Controls.Add(Me.chkHeaderStorage)
        Me.tsGeneral.Controls.Add(Me.chkHeaderTimeIn)
        Me.tsGeneral.Controls.Add(Me.chkHeaderDelivery)
        Me.tsGeneral.Controls.Add(Me.txtHeaderStorage)
        Me.tsGeneral.Controls.Add(Me.chkHeaderTableNo)
        Me.tsGeneral.Controls.Add(Me.txtHeaderPrepaid)
        Me.tsGeneral.Controls.Add(Me.chkHeaderPrepaidCredit)
        Me.tsGeneral.Controls.Add(Me.txtHeaderRedeem)
        Me.tsGeneral.Controls.Add(Me.chkHeaderRedeemPoint)
        resources.ApplyResources(Me.tsGeneral, "tsGeneral")
        Me.tsGeneral.Name = "tsGeneral"
        Me.tsGeneral.UseVisualStyleBackColor = True
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        '
        'cboReceiptFontFamily
        '
        Me.cboReceiptFontFamily.FormattingEnabled = True
        resources.ApplyResources(Me.cboReceiptFontFamily, "cboReceiptFontFamily")
        Me.cboReceiptFontFamily.Name = "cboReceiptFontFamily"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label76)
        Me.GroupBox7.Controls.Add(Me.nuQueueNoFontSize)
        Me.GroupBox7.Controls.Add(Me.Label43)
        Me.GroupBox7.Controls.Add(Me.nuDiscountFontSize)
        Me.GroupBox7.Controls.Add(Me.Label44)
        Me.GroupBox7.Controls.Add(Me.nuContactFontSize)
        Me.GroupBox7.Controls.Add(Me.Label45)
        Me.GroupBox7.Controls.Add(Me.nuTablePaxFontSize)
        Me.GroupBox7.Controls.Add(Me.Label113)
        Me.GroupBox7.Controls.Add(Me.nuReceiptNoSize)
        Me.GroupBox7.Controls.Add(Me.Label46)
        Me.GroupBox7.Controls.Add(Me.nuTenderedFontSize)
        Me.GroupBox7.Controls.Add(Me.Label47)
        Me.GroupBox7.Controls.Add(Me.nuNettFontSize)
        Me.GroupBox7.Controls.Add(Me.Label49)
        Me.GroupBox7.Controls.Add(Me.Label50)
        Me.GroupBox7.Controls.Add(Me.nuItemFontSize)
        Me.GroupBox7.Controls.Add(Me.nuRoundFontSize)
        Me.GroupBox7.Controls.Add(Me.Label52)
        Me.GroupBox7.Controls.Add(Me.nuChangeFontSize)
        Me.GroupBox7.Controls.Add(Me.Label90)
        Me.GroupBox7.Controls.Add(Me.nuStatFontSize)
        Me.GroupBox7.Controls.Add(Me.Label54)
        Me.GroupBox7.Controls.Add(Me.nuFontSize)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'Label76
        '
        resources.ApplyResources(Me.Label76, "Label76")
        Me.Label76.Name = "Label76"
        '
        'nuQueueNoFontSize
        '
        resources.ApplyResources(Me.nuQueueNoFontSize, "nuQueueNoFontSize")
        Me.nuQueueNoFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuQueueNoFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuQueueNoFontSize.Name = "nuQueueNoFontSize"
        Me.nuQueueNoFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Name = "Label43"
        '
        'nuDiscountFontSize
        '
        resources.ApplyResources(Me.nuDiscountFontSize, "nuDiscountFontSize")
        Me.nuDiscountFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuDiscountFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuDiscountFontSize.Name = "nuDiscountFontSize"
        Me.nuDiscountFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Name = "Label44"
        '
        'nuContactFontSize
        '
        resources.ApplyResources(Me.nuContactFontSize, "nuContactFontSize")
        Me.nuContactFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuContactFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuContactFontSize.Name = "nuContactFontSize"
        Me.nuContactFontSize.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        '
        'nuTablePaxFontSize
        '
        resources.ApplyResources(Me.nuTablePaxFontSize, "nuTablePaxFontSize")
        Me.nuTablePaxFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuTablePaxFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuTablePaxFontSize.Name = "nuTablePaxFontSize"
        Me.nuTablePaxFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label113
        '
        resources.ApplyResources(Me.Label113, "Label113")
        Me.Label113.Name = "Label113"
        '
        'nuReceiptNoSize
        '
        resources.ApplyResources(Me.nuReceiptNoSize, "nuReceiptNoSize")
        Me.nuReceiptNoSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuReceiptNoSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuReceiptNoSize.Name = "nuReceiptNoSize"
        Me.nuReceiptNoSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label46
        '
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.Name = "Label46"
        '
        'nuTenderedFontSize
        '
        resources.ApplyResources(Me.nuTenderedFontSize, "nuTenderedFontSize")
        Me.nuTenderedFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuTenderedFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuTenderedFontSize.Name = "nuTenderedFontSize"
        Me.nuTenderedFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Name = "Label47"
        '
        'nuNettFontSize
        '
        resources.ApplyResources(Me.nuNettFontSize, "nuNettFontSize")
        Me.nuNettFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuNettFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuNettFontSize.Name = "nuNettFontSize"
        Me.nuNettFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Name = "Label49"
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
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
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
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
        'Label54
        '
        resources.ApplyResources(Me.Label54, "Label54")
        Me.Label54.Name = "Label54"
        '
        'nuFontSize
        '
        resources.ApplyResources(Me.nuFontSize, "nuFontSize")
        Me.nuFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuFontSize.Name = "nuFontSize"
        Me.nuFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chkHeaderPickup)
        Me.GroupBox6.Controls.Add(Me.chkHeaderPax)
        Me.GroupBox6.Controls.Add(Me.chkHeaderInsertBy)
        Me.GroupBox6.Controls.Add(Me.chkDtlTransRemark)
        Me.GroupBox6.Controls.Add(Me.chkHeaderOpenedBy)
        Me.GroupBox6.Controls.Add(Me.chkHeaderLocation)
        Me.GroupBox6.Controls.Add(Me.chkHeaderTerm)
        Me.GroupBox6.Controls.Add(Me.chkHeaderTerminalName)
        Me.GroupBox6.Controls.Add(Me.chkHeaderWarranty)
        Me.GroupBox6.Controls.Add(Me.chkHeaderService)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'chkHeaderPickup
        '
        resources.ApplyResources(Me.chkHeaderPickup, "chkHeaderPickup")
        Me.chkHeaderPickup.Name = "chkHeaderPickup"
        Me.chkHeaderPickup.UseVisualStyleBackColor = True
        '
        'chkHeaderPax
        '
        resources.ApplyResources(Me.chkHeaderPax, "chkHeaderPax")
        Me.chkHeaderPax.Name = "chkHeaderPax"
        Me.chkHeaderPax.UseVisualStyleBackColor = True
        '
        'chkHeaderInsertBy
        '
        resources.ApplyResources(Me.chkHeaderInsertBy, "chkHeaderInsertBy")
        Me.chkHeaderInsertBy.Name = "chkHeaderInsertBy"
        Me.chkHeaderInsertBy.UseVisualStyleBackColor = True
        '
        'chkDtlTransRemark
        '
        resources.ApplyResources(Me.chkDtlTransRemark, "chkDtlTransRemark")
        Me.chkDtlTransRemark.Name = "chkDtlTransRemark"
        Me.chkDtlTransRemark.UseVisualStyleBackColor = True
        '
        'chkHeaderOpenedBy
        '
        resources.ApplyResources(Me.chkHeaderOpenedBy, "chkHeaderOpenedBy")
        Me.chkHeaderOpenedBy.Name = "chkHeaderOpenedBy"
        Me.chkHeaderOpenedBy.UseVisualStyleBackColor = True
        '
        'chkHeaderLocation
        '
        resources.ApplyResources(Me.chkHeaderLocation, "chkHeaderLocation")
        Me.chkHeaderLocation.Name = "chkHeaderLocation"
        Me.chkHeaderLocation.UseVisualStyleBackColor = True
        '
        'chkHeaderTerm
        '
        resources.ApplyResources(Me.chkHeaderTerm, "chkHeaderTerm")
        Me.chkHeaderTerm.Name = "chkHeaderTerm"
        Me.chkHeaderTerm.UseVisualStyleBackColor = True
        '
        'chkHeaderTerminalName
        '
        resources.ApplyResources(Me.chkHeaderTerminalName, "chkHeaderTerminalName")
        Me.chkHeaderTerminalName.Name = "chkHeaderTerminalName"
        Me.chkHeaderTerminalName.UseVisualStyleBackColor = True
        '
        'chkHeaderWarranty
        '
        resources.ApplyResources(Me.chkHeaderWarranty, "chkHeaderWarranty")
        Me.chkHeaderWarranty.Name = "chkHeaderWarranty"
        Me.chkHeaderWarranty.UseVisualStyleBackColor = True
        '
        'chkHeaderService
        '
        resources.ApplyResources(Me.chkHeaderService, "chkHeaderService")
        Me.chkHeaderService.Name = "chkHeaderService"
        Me.chkHeaderService.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkItemOptionPrice)
        Me.GroupBox5.Controls.Add(Me.chkDtlGoodsExchange)
        Me.GroupBox5.Controls.Add(Me.chkItemOption)
        Me.GroupBox5.Controls.Add(Me.chkItemOptionAtNewLine)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'chkItemOptionPrice
        '
        resources.ApplyResources(Me.chkItemOptionPrice, "chkItemOptionPrice")
        Me.chkItemOptionPrice.Name = "chkItemOptionPrice"
        Me.chkItemOptionPrice.UseVisualStyleBackColor = True
        '
        'chkDtlGoodsExchange
        '
        resources.ApplyResources(Me.chkDtlGoodsExchange, "chkDtlGoodsExchange")
        Me.chkDtlGoodsExchange.Name = "chkDtlGoodsExchange"
        Me.chkDtlGoodsExchange.UseVisualStyleBackColor = True
        '
        'chkItemOption
        '
        resources.ApplyResources(Me.chkItemOption, "chkItemOption")
        Me.chkItemOption.Name = "chkItemOption"
        Me.chkItemOption.UseVisualStyleBackColor = True
        '
        'chkItemOptionAtNewLine
        '
        resources.ApplyResources(Me.chkItemOptionAtNewLine, "chkItemOptionAtNewLine")
        Me.chkItemOptionAtNewLine.Name = "chkItemOptionAtNewLine"
        Me.chkItemOptionAtNewLine.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkTblNoBtmPosition)
        Me.GroupBox4.Controls.Add(Me.chkTblNoTopPosition)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'chkTblNoBtmPosition
        '
        resources.ApplyResources(Me.chkTblNoBtmPosition, "chkTblNoBtmPosition")
        Me.chkTblNoBtmPosition.Name = "chkTblNoBtmPosition"
        Me.chkTblNoBtmPosition.UseVisualStyleBackColor = True
        '
        'chkTblNoTopPosition
        '
        resources.ApplyResources(Me.chkTblNoTopPosition, "chkTblNoTopPosition")
        Me.chkTblNoTopPosition.Name = "chkTblNoTopPosition"
        Me.chkTblNoTopPosition.UseVisualStyleBackColor = True
        '
        'txtHeaderTableNo
        '
        resources.ApplyResources(Me.txtHeaderTableNo, "txtHeaderTableNo")
        Me.txtHeaderTableNo.Name = "txtHeaderTableNo"
        '
        'chkHeaderTimeOut
        '
        resources.ApplyResources(Me.chkHeaderTimeOut, "chkHeaderTimeOut")
        Me.chkHeaderTimeOut.Name = "chkHeaderTimeOut"
        Me.chkHeaderTimeOut.UseVisualStyleBackColor = True
        '
        'chkHeaderStorage
        '
        resources.ApplyResources(Me.chkHeaderStorage, "chkHeaderStorage")
        Me.chkHeaderStorage.Name = "chkHeaderStorage"
        Me.chkHeaderStorage.UseVisualStyleBackColor = True
        '
        'chkHeaderTimeIn
        '
        resources.ApplyResources(Me.chkHeaderTimeIn, "chkHeaderTimeIn")
        Me.chkHeaderTimeIn.Name = "chkHeaderTimeIn"
        Me.chkHeaderTimeIn.UseVisualStyleBackColor = True
        '
        'chkHeaderDelivery
        '
        resources.ApplyResources(Me.chkHeaderDelivery, "chkHeaderDelivery")
        Me.chkHeaderDelivery.Name = "chkHeaderDelivery"
        Me.chkHeaderDelivery.UseVisualStyleBackColor = True
        '
        'txtHeaderStorage
        '
        resources.ApplyResources(Me.txtHeaderStorage, "txtHeaderStorage")
        Me.txtHeaderStorage.Name = "txtHeaderStorage"
        '
        'chkHeaderTableNo
        '
        resources.ApplyResources(Me.chkHeaderTableNo, "chkHeaderTableNo")
        Me.chkHeaderTableNo.Name = "chkHeaderTableNo"
        Me.chkHeaderTableNo.UseVisualStyleBackColor = True
        '
        'txtHeaderPrepaid
        '
        resources.ApplyResources(Me.txtHeaderPrepaid, "txtHeaderPrepaid")
        Me.txtHeaderPrepaid.Name = "txtHeaderPrepaid"
        '
        'chkHeaderPrepaidCredit
        '
        resources.ApplyResources(Me.chkHeaderPrepaidCredit, "chkHeaderPrepaidCredit")
        Me.chkHeaderPrepaidCredit.Name = "chkHeaderPrepaidCredit"
        Me.chkHeaderPrepaidCredit.UseVisualStyleBackColor = True
        '
        'txtHeaderRedeem
        '
        resources.ApplyResources(Me.txtHeaderRedeem, "txtHeaderRedeem")
        Me.txtHeaderRedeem.Name = "txtHeaderRedeem"
        '
        'chkHeaderRedeemPoint
        '
        resources.ApplyResources(Me.chkHeaderRedeemPoint, "chkHeaderRedeemPoint")
        Me.chkHeaderRedeemPoint.Name = "chkHeaderRedeemPoint"
        Me.chkHeaderRedeemPoint.UseVisualStyleBackColor = True
        '
        'ts8050
        '
        Me.ts8050.Controls.Add(Me.Label55)
        Me.ts8050.Controls.Add(Me.btnCustomLayout80)
        Me.ts8050.Controls.Add(Me.txtCustomLayout80)
        Me.ts8050.Controls.Add(Me.chkTitleFor80Enabled)
        Me.ts8050.Controls.Add(Me.GroupBox2)
        Me.ts8050.Controls.Add(Me.txtContactLabel80)
        Me.ts8050.Controls.Add(Me.Label30)
        Me.ts8050.Controls.Add(Me.nuLimitReceiptReprintFontSize)
        Me.ts8050.Controls.Add(Me.txtLimitReceiptReprintText)
        Me.ts8050.Controls.Add(Me.cboLimitReceiptReprintTxtLoc)
        Me.ts8050.Controls.Add(Me.Label27)
        Me.ts8050.Controls.Add(Me.nuLimitReceiptReprintCopy)
        Me.ts8050.Controls.Add(Me.chkLimitReceiptReprint)
        Me.ts8050.Controls.Add(Me.cboHeaderAlign)
        Me.ts8050.Controls.Add(Me.nu80mmLogoSize)
        Me.ts8050.Controls.Add(Me.Label24)
        Me.ts8050.Controls.Add(Me.cboPaymentInfoAlign)
        Me.ts8050.Controls.Add(Me.Label22)
        Me.ts8050.Controls.Add(Me.nuPrinter50mmRightMargin)
        Me.ts8050.Controls.Add(Me.Label23)
        Me.ts8050.Controls.Add(Me.nuPrinter50mmLeftMargin)
        Me.ts8050.Controls.Add(Me.txtReceiptNoLabel80)
        Me.ts8050.Controls.Add(Me.Label21)
        Me.ts8050.Controls.Add(Me.Label20)
        Me.ts8050.Controls.Add(Me.nuTitleFor80Font)
        Me.ts8050.Controls.Add(Me.txtTitleFor80)
        Me.ts8050.Controls.Add(Me.Label18)
        Me.ts8050.Controls.Add(Me.Label19)
        Me.ts8050.Controls.Add(Me.lblDescription80)
        Me.ts8050.Controls.Add(Me.cboReceiptLayout80)
        Me.ts8050.Controls.Add(Me.Label16)
        Me.ts8050.Controls.Add(Me.GroupBox1)
        Me.ts8050.Controls.Add(Me.Label10)
        Me.ts8050.Controls.Add(Me.Label6)
        Me.ts8050.Controls.Add(Me.nuPrinter80mmRightMargin)
        Me.ts8050.Controls.Add(Me.Label5)
        Me.ts8050.Controls.Add(Me.nuPrinter80mmLeftMargin)
        Me.ts8050.Controls.Add(Me.Label70)
        Me.ts8050.Controls.Add(Me.Label37)
        Me.ts8050.Controls.Add(Me.picLayout80)
        resources.ApplyResources(Me.ts8050, "ts8050")
        Me.ts8050.Name = "ts8050"
        Me.ts8050.UseVisualStyleBackColor = True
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
        'chkTitleFor80Enabled
        '
        resources.ApplyResources(Me.chkTitleFor80Enabled, "chkTitleFor80Enabled")
        Me.chkTitleFor80Enabled.Checked = True
        Me.chkTitleFor80Enabled.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTitleFor80Enabled.Name = "chkTitleFor80Enabled"
        Me.chkTitleFor80Enabled.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.nu80HeaderSecondRowFontSize)
        Me.GroupBox2.Controls.Add(Me.nu80HeaderFirstRowFontSize)
        Me.GroupBox2.Controls.Add(Me.Label31)
        Me.GroupBox2.Controls.Add(Me.txt80Header6)
        Me.GroupBox2.Controls.Add(Me.Label142)
        Me.GroupBox2.Controls.Add(Me.txt80Header5)
        Me.GroupBox2.Controls.Add(Me.Label80)
        Me.GroupBox2.Controls.Add(Me.Label79)
        Me.GroupBox2.Controls.Add(Me.Label78)
        Me.GroupBox2.Controls.Add(Me.Label77)
        Me.GroupBox2.Controls.Add(Me.txt80Header4)
        Me.GroupBox2.Controls.Add(Me.txt80Header3)
        Me.GroupBox2.Controls.Add(Me.txt80Header1)
        Me.GroupBox2.Controls.Add(Me.txt80Header2)
        Me.GroupBox2.Controls.Add(Me.chkUse80Header)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'nu80HeaderSecondRowFontSize
        '
        resources.ApplyResources(Me.nu80HeaderSecondRowFontSize, "nu80HeaderSecondRowFontSize")
        Me.nu80HeaderSecondRowFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nu80HeaderSecondRowFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nu80HeaderSecondRowFontSize.Name = "nu80HeaderSecondRowFontSize"
        Me.nu80HeaderSecondRowFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'nu80HeaderFirstRowFontSize
        '
        resources.ApplyResources(Me.nu80HeaderFirstRowFontSize, "nu80HeaderFirstRowFontSize")
        Me.nu80HeaderFirstRowFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nu80HeaderFirstRowFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nu80HeaderFirstRowFontSize.Name = "nu80HeaderFirstRowFontSize"
        Me.nu80HeaderFirstRowFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'txt80Header6
        '
        resources.ApplyResources(Me.txt80Header6, "txt80Header6")
        Me.txt80Header6.Name = "txt80Header6"
        '
        'Label142
        '
        resources.ApplyResources(Me.Label142, "Label142")
        Me.Label142.Name = "Label142"
        '
        'txt80Header5
        '
        resources.ApplyResources(Me.txt80Header5, "txt80Header5")
        Me.txt80Header5.Name = "txt80Header5"
        '
        'Label80
        '
        resources.ApplyResources(Me.Label80, "Label80")
        Me.Label80.Name = "Label80"
        '
        'Label79
        '
        resources.ApplyResources(Me.Label79, "Label79")
        Me.Label79.Name = "Label79"
        '
        'Label78
        '
        resources.ApplyResources(Me.Label78, "Label78")
        Me.Label78.Name = "Label78"
        '
        'Label77
        '
        resources.ApplyResources(Me.Label77, "Label77")
        Me.Label77.Name = "Label77"
        '
        'txt80Header4
        '
        resources.ApplyResources(Me.txt80Header4, "txt80Header4")
        Me.txt80Header4.Name = "txt80Header4"
        '
        'txt80Header3
        '
        resources.ApplyResources(Me.txt80Header3, "txt80Header3")
        Me.txt80Header3.Name = "txt80Header3"
        '
        'txt80Header1
        '
        resources.ApplyResources(Me.txt80Header1, "txt80Header1")
        Me.txt80Header1.Name = "txt80Header1"
        '
        'txt80Header2
        '
        resources.ApplyResources(Me.txt80Header2, "txt80Header2")
        Me.txt80Header2.Name = "txt80Header2"
        '
        'chkUse80Header
        '
        resources.ApplyResources(Me.chkUse80Header, "chkUse80Header")
        Me.chkUse80Header.Name = "chkUse80Header"
        Me.chkUse80Header.UseVisualStyleBackColor = True
        '
        'txtContactLabel80
        '
        resources.ApplyResources(Me.txtContactLabel80, "txtContactLabel80")
        Me.txtContactLabel80.Name = "txtContactLabel80"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'nuLimitReceiptReprintFontSize
        '
        resources.ApplyResources(Me.nuLimitReceiptReprintFontSize, "nuLimitReceiptReprintFontSize")
        Me.nuLimitReceiptReprintFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuLimitReceiptReprintFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuLimitReceiptReprintFontSize.Name = "nuLimitReceiptReprintFontSize"
        Me.nuLimitReceiptReprintFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'txtLimitReceiptReprintText
        '
        resources.ApplyResources(Me.txtLimitReceiptReprintText, "txtLimitReceiptReprintText")
        Me.txtLimitReceiptReprintText.Name = "txtLimitReceiptReprintText"
        '
        'cboLimitReceiptReprintTxtLoc
        '
        resources.ApplyResources(Me.cboLimitReceiptReprintTxtLoc, "cboLimitReceiptReprintTxtLoc")
        Me.cboLimitReceiptReprintTxtLoc.FormattingEnabled = True
        Me.cboLimitReceiptReprintTxtLoc.Items.AddRange(New Object() {resources.GetString("cboLimitReceiptReprintTxtLoc.Items"), resources.GetString("cboLimitReceiptReprintTxtLoc.Items1")})
        Me.cboLimitReceiptReprintTxtLoc.Name = "cboLimitReceiptReprintTxtLoc"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'nuLimitReceiptReprintCopy
        '
        resources.ApplyResources(Me.nuLimitReceiptReprintCopy, "nuLimitReceiptReprintCopy")
        Me.nuLimitReceiptReprintCopy.Name = "nuLimitReceiptReprintCopy"
        Me.nuLimitReceiptReprintCopy.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'chkLimitReceiptReprint
        '
        resources.ApplyResources(Me.chkLimitReceiptReprint, "chkLimitReceiptReprint")
        Me.chkLimitReceiptReprint.Name = "chkLimitReceiptReprint"
        Me.chkLimitReceiptReprint.UseVisualStyleBackColor = True
        '
        'cboHeaderAlign
        '
        Me.cboHeaderAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboHeaderAlign, "cboHeaderAlign")
        Me.cboHeaderAlign.FormattingEnabled = True
        Me.cboHeaderAlign.Items.AddRange(New Object() {resources.GetString("cboHeaderAlign.Items"), resources.GetString("cboHeaderAlign.Items1"), resources.GetString("cboHeaderAlign.Items2")})
        Me.cboHeaderAlign.Name = "cboHeaderAlign"
        '
        'nu80mmLogoSize
        '
        resources.ApplyResources(Me.nu80mmLogoSize, "nu80mmLogoSize")
        Me.nu80mmLogoSize.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nu80mmLogoSize.Name = "nu80mmLogoSize"
        Me.nu80mmLogoSize.Value = New Decimal(New Integer() {150, 0, 0, 0})
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'cboPaymentInfoAlign
        '
        Me.cboPaymentInfoAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboPaymentInfoAlign, "cboPaymentInfoAlign")
        Me.cboPaymentInfoAlign.FormattingEnabled = True
        Me.cboPaymentInfoAlign.Items.AddRange(New Object() {resources.GetString("cboPaymentInfoAlign.Items"), resources.GetString("cboPaymentInfoAlign.Items1")})
        Me.cboPaymentInfoAlign.Name = "cboPaymentInfoAlign"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'nuPrinter50mmRightMargin
        '
        resources.ApplyResources(Me.nuPrinter50mmRightMargin, "nuPrinter50mmRightMargin")
        Me.nuPrinter50mmRightMargin.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuPrinter50mmRightMargin.Name = "nuPrinter50mmRightMargin"
        Me.nuPrinter50mmRightMargin.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'nuPrinter50mmLeftMargin
        '
        resources.ApplyResources(Me.nuPrinter50mmLeftMargin, "nuPrinter50mmLeftMargin")
        Me.nuPrinter50mmLeftMargin.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuPrinter50mmLeftMargin.Name = "nuPrinter50mmLeftMargin"
        Me.nuPrinter50mmLeftMargin.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'txtReceiptNoLabel80
        '
        resources.ApplyResources(Me.txtReceiptNoLabel80, "txtReceiptNoLabel80")
        Me.txtReceiptNoLabel80.Name = "txtReceiptNoLabel80"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'nuTitleFor80Font
        '
        resources.ApplyResources(Me.nuTitleFor80Font, "nuTitleFor80Font")
        Me.nuTitleFor80Font.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuTitleFor80Font.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuTitleFor80Font.Name = "nuTitleFor80Font"
        Me.nuTitleFor80Font.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'txtTitleFor80
        '
        resources.ApplyResources(Me.txtTitleFor80, "txtTitleFor80")
        Me.txtTitleFor80.Name = "txtTitleFor80"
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
        'lblDescription80
        '
        resources.ApplyResources(Me.lblDescription80, "lblDescription80")
        Me.lblDescription80.Name = "lblDescription80"
        '
        'cboReceiptLayout80
        '
        Me.cboReceiptLayout80.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReceiptLayout80.FormattingEnabled = True
        Me.cboReceiptLayout80.Items.AddRange(New Object() {resources.GetString("cboReceiptLayout80.Items"), resources.GetString("cboReceiptLayout80.Items1"), resources.GetString("cboReceiptLayout80.Items2"), resources.GetString("cboReceiptLayout80.Items3"), resources.GetString("cboReceiptLayout80.Items4"), resources.GetString("cboReceiptLayout80.Items5"), resources.GetString("cboReceiptLayout80.Items6"), resources.GetString("cboReceiptLayout80.Items7"), resources.GetString("cboReceiptLayout80.Items8"), resources.GetString("cboReceiptLayout80.Items9"), resources.GetString("cboReceiptLayout80.Items10"), resources.GetString("cboReceiptLayout80.Items11"), resources.GetString("cboReceiptLayout80.Items12")})
        resources.ApplyResources(Me.cboReceiptLayout80, "cboReceiptLayout80")
        Me.cboReceiptLayout80.Name = "cboReceiptLayout80"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDtlDiscount80mm)
        Me.GroupBox1.Controls.Add(Me.chkDtlItemDesc80mm)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkDtlDiscount80mm
        '
        resources.ApplyResources(Me.chkDtlDiscount80mm, "chkDtlDiscount80mm")
        Me.chkDtlDiscount80mm.Name = "chkDtlDiscount80mm"
        Me.chkDtlDiscount80mm.UseVisualStyleBackColor = True
        '
        'chkDtlItemDesc80mm
        '
        resources.ApplyResources(Me.chkDtlItemDesc80mm, "chkDtlItemDesc80mm")
        Me.chkDtlItemDesc80mm.Name = "chkDtlItemDesc80mm"
        Me.chkDtlItemDesc80mm.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        resources.ApplyResources(Me.CheckBox2, "CheckBox2")
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AllowDrop = True
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'nuPrinter80mmRightMargin
        '
        resources.ApplyResources(Me.nuPrinter80mmRightMargin, "nuPrinter80mmRightMargin")
        Me.nuPrinter80mmRightMargin.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuPrinter80mmRightMargin.Name = "nuPrinter80mmRightMargin"
        Me.nuPrinter80mmRightMargin.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'nuPrinter80mmLeftMargin
        '
        resources.ApplyResources(Me.nuPrinter80mmLeftMargin, "nuPrinter80mmLeftMargin")
        Me.nuPrinter80mmLeftMargin.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuPrinter80mmLeftMargin.Name = "nuPrinter80mmLeftMargin"
        Me.nuPrinter80mmLeftMargin.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label70
        '
        resources.ApplyResources(Me.Label70, "Label70")
        Me.Label70.Name = "Label70"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'picLayout80
        '
        resources.ApplyResources(Me.picLayout80, "picLayout80")
        Me.picLayout80.Name = "picLayout80"
        Me.picLayout80.TabStop = False
        '
        'tsA4
        '
        Me.tsA4.Controls.Add(Me.Label56)
        Me.tsA4.Controls.Add(Me.btnCustomLayoutA4)
        Me.tsA4.Controls.Add(Me.txtCustomLayoutA4)
        Me.tsA4.Controls.Add(Me.Label179)
        Me.tsA4.Controls.Add(Me.cboReceiptFontFamilyA4)
        Me.tsA4.Controls.Add(Me.GroupBox37)
        Me.tsA4.Controls.Add(Me.txtDtlNettTitle)
        Me.tsA4.Controls.Add(Me.Label105)
        Me.tsA4.Controls.Add(Me.GroupBox3)
        Me.tsA4.Controls.Add(Me.cboA4FooterPriceSumm)
        Me.tsA4.Controls.Add(Me.Label28)
        Me.tsA4.Controls.Add(Me.txtContactLabel)
        Me.tsA4.Controls.Add(Me.Label25)
        Me.tsA4.Controls.Add(Me.lblDescription)
        Me.tsA4.Controls.Add(Me.Label9)
        Me.tsA4.Controls.Add(Me.nuA4LogoSize)
        Me.tsA4.Controls.Add(Me.Label8)
        Me.tsA4.Controls.Add(Me.nuPrinterA4RightMargin)
        Me.tsA4.Controls.Add(Me.Label7)
        Me.tsA4.Controls.Add(Me.Label4)
        Me.tsA4.Controls.Add(Me.nuPrinterA4LeftMargin)
        Me.tsA4.Controls.Add(Me.txtReceiptNoLabel)
        Me.tsA4.Controls.Add(Me.Label3)
        Me.tsA4.Controls.Add(Me.GroupBox12)
        Me.tsA4.Controls.Add(Me.cboReceiptLayoutA4)
        Me.tsA4.Controls.Add(Me.txtTitleForA4)
        Me.tsA4.Controls.Add(Me.Label2)
        Me.tsA4.Controls.Add(Me.Label134)
        Me.tsA4.Controls.Add(Me.Label1)
        Me.tsA4.Controls.Add(Me.Label133)
        Me.tsA4.Controls.Add(Me.nuTitleForA4Font)
        Me.tsA4.Controls.Add(Me.picLayoutA4)
        resources.ApplyResources(Me.tsA4, "tsA4")
        Me.tsA4.Name = "tsA4"
        Me.tsA4.UseVisualStyleBackColor = True
        '
        'Label56
        '
        resources.ApplyResources(Me.Label56, "Label56")
        Me.Label56.Name = "Label56"
        '
        'btnCustomLayoutA4
        '
        resources.ApplyResources(Me.btnCustomLayoutA4, "btnCustomLayoutA4")
        Me.btnCustomLayoutA4.Name = "btnCustomLayoutA4"
        Me.btnCustomLayoutA4.UseVisualStyleBackColor = True
        '
        'txtCustomLayoutA4
        '
        resources.ApplyResources(Me.txtCustomLayoutA4, "txtCustomLayoutA4")
        Me.txtCustomLayoutA4.Name = "txtCustomLayoutA4"
        Me.txtCustomLayoutA4.ReadOnly = True
        '
        'Label179
        '
        resources.ApplyResources(Me.Label179, "Label179")
        Me.Label179.Name = "Label179"
        '
        'cboReceiptFontFamilyA4
        '
        Me.cboReceiptFontFamilyA4.FormattingEnabled = True
        resources.ApplyResources(Me.cboReceiptFontFamilyA4, "cboReceiptFontFamilyA4")
        Me.cboReceiptFontFamilyA4.Name = "cboReceiptFontFamilyA4"
        '
        'GroupBox37
        '
        Me.GroupBox37.Controls.Add(Me.Label53)
        Me.GroupBox37.Controls.Add(Me.nuDiscountFontSizeA4)
        Me.GroupBox37.Controls.Add(Me.Label51)
        Me.GroupBox37.Controls.Add(Me.nuContactFontSizeA4)
        Me.GroupBox37.Controls.Add(Me.Label48)
        Me.GroupBox37.Controls.Add(Me.nuTablePaxFontSizeA4)
        Me.GroupBox37.Controls.Add(Me.Label104)
        Me.GroupBox37.Controls.Add(Me.nuTenderedFontSizeA4)
        Me.GroupBox37.Controls.Add(Me.Label103)
        Me.GroupBox37.Controls.Add(Me.nuNettFontSizeA4)
        Me.GroupBox37.Controls.Add(Me.Label68)
        Me.GroupBox37.Controls.Add(Me.Label94)
        Me.GroupBox37.Controls.Add(Me.nuItemFontSizeA4)
        Me.GroupBox37.Controls.Add(Me.nuRoundFontSizeA4)
        Me.GroupBox37.Controls.Add(Me.Label93)
        Me.GroupBox37.Controls.Add(Me.nuChangeFontSizeA4)
        Me.GroupBox37.Controls.Add(Me.Label41)
        Me.GroupBox37.Controls.Add(Me.nuFontSizeA4)
        resources.ApplyResources(Me.GroupBox37, "GroupBox37")
        Me.GroupBox37.Name = "GroupBox37"
        Me.GroupBox37.TabStop = False
        '
        'Label53
        '
        resources.ApplyResources(Me.Label53, "Label53")
        Me.Label53.Name = "Label53"
        '
        'nuDiscountFontSizeA4
        '
        resources.ApplyResources(Me.nuDiscountFontSizeA4, "nuDiscountFontSizeA4")
        Me.nuDiscountFontSizeA4.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuDiscountFontSizeA4.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuDiscountFontSizeA4.Name = "nuDiscountFontSizeA4"
        Me.nuDiscountFontSizeA4.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Name = "Label51"
        '
        'nuContactFontSizeA4
        '
        resources.ApplyResources(Me.nuContactFontSizeA4, "nuContactFontSizeA4")
        Me.nuContactFontSizeA4.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuContactFontSizeA4.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuContactFontSizeA4.Name = "nuContactFontSizeA4"
        Me.nuContactFontSizeA4.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'nuTablePaxFontSizeA4
        '
        resources.ApplyResources(Me.nuTablePaxFontSizeA4, "nuTablePaxFontSizeA4")
        Me.nuTablePaxFontSizeA4.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuTablePaxFontSizeA4.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuTablePaxFontSizeA4.Name = "nuTablePaxFontSizeA4"
        Me.nuTablePaxFontSizeA4.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label104
        '
        resources.ApplyResources(Me.Label104, "Label104")
        Me.Label104.Name = "Label104"
        '
        'nuTenderedFontSizeA4
        '
        resources.ApplyResources(Me.nuTenderedFontSizeA4, "nuTenderedFontSizeA4")
        Me.nuTenderedFontSizeA4.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuTenderedFontSizeA4.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuTenderedFontSizeA4.Name = "nuTenderedFontSizeA4"
        Me.nuTenderedFontSizeA4.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label103
        '
        resources.ApplyResources(Me.Label103, "Label103")
        Me.Label103.Name = "Label103"
        '
        'nuNettFontSizeA4
        '
        resources.ApplyResources(Me.nuNettFontSizeA4, "nuNettFontSizeA4")
        Me.nuNettFontSizeA4.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuNettFontSizeA4.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuNettFontSizeA4.Name = "nuNettFontSizeA4"
        Me.nuNettFontSizeA4.Value = New Decimal(New Integer() {10, 0, 0, 0})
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
        'nuItemFontSizeA4
        '
        resources.ApplyResources(Me.nuItemFontSizeA4, "nuItemFontSizeA4")
        Me.nuItemFontSizeA4.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuItemFontSizeA4.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuItemFontSizeA4.Name = "nuItemFontSizeA4"
        Me.nuItemFontSizeA4.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'nuRoundFontSizeA4
        '
        resources.ApplyResources(Me.nuRoundFontSizeA4, "nuRoundFontSizeA4")
        Me.nuRoundFontSizeA4.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuRoundFontSizeA4.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuRoundFontSizeA4.Name = "nuRoundFontSizeA4"
        Me.nuRoundFontSizeA4.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label93
        '
        resources.ApplyResources(Me.Label93, "Label93")
        Me.Label93.Name = "Label93"
        '
        'nuChangeFontSizeA4
        '
        resources.ApplyResources(Me.nuChangeFontSizeA4, "nuChangeFontSizeA4")
        Me.nuChangeFontSizeA4.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuChangeFontSizeA4.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuChangeFontSizeA4.Name = "nuChangeFontSizeA4"
        Me.nuChangeFontSizeA4.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'nuFontSizeA4
        '
        resources.ApplyResources(Me.nuFontSizeA4, "nuFontSizeA4")
        Me.nuFontSizeA4.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuFontSizeA4.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuFontSizeA4.Name = "nuFontSizeA4"
        Me.nuFontSizeA4.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'txtDtlNettTitle
        '
        resources.ApplyResources(Me.txtDtlNettTitle, "txtDtlNettTitle")
        Me.txtDtlNettTitle.Name = "txtDtlNettTitle"
        '
        'Label105
        '
        resources.ApplyResources(Me.Label105, "Label105")
        Me.Label105.Name = "Label105"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.nuA4HeaderSecondRowFontSize)
        Me.GroupBox3.Controls.Add(Me.nuA4HeaderFirstRowFontSize)
        Me.GroupBox3.Controls.Add(Me.Label32)
        Me.GroupBox3.Controls.Add(Me.txtA4Header6)
        Me.GroupBox3.Controls.Add(Me.Label33)
        Me.GroupBox3.Controls.Add(Me.txtA4Header5)
        Me.GroupBox3.Controls.Add(Me.Label34)
        Me.GroupBox3.Controls.Add(Me.Label35)
        Me.GroupBox3.Controls.Add(Me.Label36)
        Me.GroupBox3.Controls.Add(Me.Label38)
        Me.GroupBox3.Controls.Add(Me.txtA4Header4)
        Me.GroupBox3.Controls.Add(Me.txtA4Header3)
        Me.GroupBox3.Controls.Add(Me.txtA4Header1)
        Me.GroupBox3.Controls.Add(Me.txtA4Header2)
        Me.GroupBox3.Controls.Add(Me.chkUseA4Header)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'nuA4HeaderSecondRowFontSize
        '
        resources.ApplyResources(Me.nuA4HeaderSecondRowFontSize, "nuA4HeaderSecondRowFontSize")
        Me.nuA4HeaderSecondRowFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuA4HeaderSecondRowFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuA4HeaderSecondRowFontSize.Name = "nuA4HeaderSecondRowFontSize"
        Me.nuA4HeaderSecondRowFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'nuA4HeaderFirstRowFontSize
        '
        resources.ApplyResources(Me.nuA4HeaderFirstRowFontSize, "nuA4HeaderFirstRowFontSize")
        Me.nuA4HeaderFirstRowFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuA4HeaderFirstRowFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuA4HeaderFirstRowFontSize.Name = "nuA4HeaderFirstRowFontSize"
        Me.nuA4HeaderFirstRowFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'txtA4Header6
        '
        resources.ApplyResources(Me.txtA4Header6, "txtA4Header6")
        Me.txtA4Header6.Name = "txtA4Header6"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'txtA4Header5
        '
        resources.ApplyResources(Me.txtA4Header5, "txtA4Header5")
        Me.txtA4Header5.Name = "txtA4Header5"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'txtA4Header4
        '
        resources.ApplyResources(Me.txtA4Header4, "txtA4Header4")
        Me.txtA4Header4.Name = "txtA4Header4"
        '
        'txtA4Header3
        '
        resources.ApplyResources(Me.txtA4Header3, "txtA4Header3")
        Me.txtA4Header3.Name = "txtA4Header3"
        '
        'txtA4Header1
        '
        resources.ApplyResources(Me.txtA4Header1, "txtA4Header1")
        Me.txtA4Header1.Name = "txtA4Header1"
        '
        'txtA4Header2
        '
        resources.ApplyResources(Me.txtA4Header2, "txtA4Header2")
        Me.txtA4Header2.Name = "txtA4Header2"
        '
        'chkUseA4Header
        '
        resources.ApplyResources(Me.chkUseA4Header, "chkUseA4Header")
        Me.chkUseA4Header.Name = "chkUseA4Header"
        Me.chkUseA4Header.UseVisualStyleBackColor = True
        '
        'cboA4FooterPriceSumm
        '
        Me.cboA4FooterPriceSumm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboA4FooterPriceSumm.FormattingEnabled = True
        Me.cboA4FooterPriceSumm.Items.AddRange(New Object() {resources.GetString("cboA4FooterPriceSumm.Items"), resources.GetString("cboA4FooterPriceSumm.Items1")})
        resources.ApplyResources(Me.cboA4FooterPriceSumm, "cboA4FooterPriceSumm")
        Me.cboA4FooterPriceSumm.Name = "cboA4FooterPriceSumm"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'txtContactLabel
        '
        resources.ApplyResources(Me.txtContactLabel, "txtContactLabel")
        Me.txtContactLabel.Name = "txtContactLabel"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'lblDescription
        '
        resources.ApplyResources(Me.lblDescription, "lblDescription")
        Me.lblDescription.Name = "lblDescription"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'nuA4LogoSize
        '
        resources.ApplyResources(Me.nuA4LogoSize, "nuA4LogoSize")
        Me.nuA4LogoSize.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuA4LogoSize.Name = "nuA4LogoSize"
        Me.nuA4LogoSize.Value = New Decimal(New Integer() {150, 0, 0, 0})
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'nuPrinterA4RightMargin
        '
        resources.ApplyResources(Me.nuPrinterA4RightMargin, "nuPrinterA4RightMargin")
        Me.nuPrinterA4RightMargin.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuPrinterA4RightMargin.Name = "nuPrinterA4RightMargin"
        Me.nuPrinterA4RightMargin.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'nuPrinterA4LeftMargin
        '
        resources.ApplyResources(Me.nuPrinterA4LeftMargin, "nuPrinterA4LeftMargin")
        Me.nuPrinterA4LeftMargin.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuPrinterA4LeftMargin.Name = "nuPrinterA4LeftMargin"
        Me.nuPrinterA4LeftMargin.Value = New Decimal(New Integer() {25, 0, 0, 0})
        '
        'txtReceiptNoLabel
        '
        resources.ApplyResources(Me.txtReceiptNoLabel, "txtReceiptNoLabel")
        Me.txtReceiptNoLabel.Name = "txtReceiptNoLabel"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.chkDtlItemCode)
        Me.GroupBox12.Controls.Add(Me.chkDtlItemDesc)
        Me.GroupBox12.Controls.Add(Me.chkpriceset)
        resources.ApplyResources(Me.GroupBox12, "GroupBox12")
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.TabStop = False
        '
        'chkDtlItemCode
        '
        resources.ApplyResources(Me.chkDtlItemCode, "chkDtlItemCode")
        Me.chkDtlItemCode.Name = "chkDtlItemCode"
        Me.chkDtlItemCode.UseVisualStyleBackColor = True
        '
        'chkDtlItemDesc
        '
        resources.ApplyResources(Me.chkDtlItemDesc, "chkDtlItemDesc")
        Me.chkDtlItemDesc.Name = "chkDtlItemDesc"
        Me.chkDtlItemDesc.UseVisualStyleBackColor = True
        '
        'chkpriceset
        '
        resources.ApplyResources(Me.chkpriceset, "chkpriceset")
        Me.chkpriceset.Name = "chkpriceset"
        Me.chkpriceset.UseVisualStyleBackColor = True
        '
        'cboReceiptLayoutA4
        '
        Me.cboReceiptLayoutA4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReceiptLayoutA4.FormattingEnabled = True
        Me.cboReceiptLayoutA4.Items.AddRange(New Object() {resources.GetString("cboReceiptLayoutA4.Items"), resources.GetString("cboReceiptLayoutA4.Items1"), resources.GetString("cboReceiptLayoutA4.Items2"), resources.GetString("cboReceiptLayoutA4.Items3"), resources.GetString("cboReceiptLayoutA4.Items4"), resources.GetString("cboReceiptLayoutA4.Items5"), resources.GetString("cboReceiptLayoutA4.Items6"), resources.GetString("cboReceiptLayoutA4.Items7"), resources.GetString("cboReceiptLayoutA4.Items8"), resources.GetString("cboReceiptLayoutA4.Items9"), resources.GetString("cboReceiptLayoutA4.Items10"), resources.GetString("cboReceiptLayoutA4.Items11"), resources.GetString("cboReceiptLayoutA4.Items12"), resources.GetString("cboReceiptLayoutA4.Items13"), resources.GetString("cboReceiptLayoutA4.Items14")})
        resources.ApplyResources(Me.cboReceiptLayoutA4, "cboReceiptLayoutA4")
        Me.cboReceiptLayoutA4.Name = "cboReceiptLayoutA4"
        '
        'txtTitleForA4
        '
        resources.ApplyResources(Me.txtTitleForA4, "txtTitleForA4")
        Me.txtTitleForA4.Name = "txtTitleForA4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label134
        '
        resources.ApplyResources(Me.Label134, "Label134")
        Me.Label134.Name = "Label134"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label133
        '
        resources.ApplyResources(Me.Label133, "Label133")
        Me.Label133.Name = "Label133"
        '
        'nuTitleForA4Font
        '
        resources.ApplyResources(Me.nuTitleForA4Font, "nuTitleForA4Font")
        Me.nuTitleForA4Font.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuTitleForA4Font.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuTitleForA4Font.Name = "nuTitleForA4Font"
        Me.nuTitleForA4Font.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'picLayoutA4
        '
        resources.ApplyResources(Me.picLayoutA4, "picLayoutA4")
        Me.picLayoutA4.Name = "picLayoutA4"
        Me.picLayoutA4.TabStop = False
        '
        'tItemPrinter
        '
        Me.tItemPrinter.Controls.Add(Me.Label58)
        Me.tItemPrinter.Controls.Add(Me.btnKitchenLayoutKitchen)
        Me.tItemPrinter.Controls.Add(Me.txtKitchenLayoutKitchen)
        Me.tItemPrinter.Controls.Add(Me.Label57)
        Me.tItemPrinter.Controls.Add(Me.btnKitchenLayoutCustomer)
        Me.tItemPrinter.Controls.Add(Me.txtKitchenLayoutCustomer)
        Me.tItemPrinter.Controls.Add(Me.chkItemType)
        Me.tItemPrinter.Controls.Add(Me.chkItemNameWithNick)
        Me.tItemPrinter.Controls.Add(Me.chkKitchenPrintLastUpdate)
        Me.tItemPrinter.Controls.Add(Me.chkKitchenPrintReceiptDate)
        Me.tItemPrinter.Controls.Add(Me.Label40)
        Me.tItemPrinter.Controls.Add(Me.nuItemPrinterItemlistFontSize)
        Me.tItemPrinter.Controls.Add(Me.cboItemPrinterKitchenLayout)
        Me.tItemPrinter.Controls.Add(Me.Label39)
        Me.tItemPrinter.Controls.Add(Me.chkItemDefaultRemark)
        Me.tItemPrinter.Controls.Add(Me.chkKitchenCustomerAddress)
        Me.tItemPrinter.Controls.Add(Me.lblDescKitchen)
        Me.tItemPrinter.Controls.Add(Me.Label29)
        Me.tItemPrinter.Controls.Add(Me.nuItemPrinterDateFontSize)
        Me.tItemPrinter.Controls.Add(Me.chkHideCatName)
        Me.tItemPrinter.Controls.Add(Me.Label26)
        Me.tItemPrinter.Controls.Add(Me.nuItemPrinterTablePaxFontSize)
        Me.tItemPrinter.Controls.Add(Me.nuRecpStatFontSizeFooter)
        Me.tItemPrinter.Controls.Add(Me.chkMvRecpStatFooter)
        Me.tItemPrinter.Controls.Add(Me.txtServiceDoneDate)
        Me.tItemPrinter.Controls.Add(Me.chkServiceDoneDate)
        Me.tItemPrinter.Controls.Add(Me.txtServiceDate)
        Me.tItemPrinter.Controls.Add(Me.chkServiceDate)
        Me.tItemPrinter.Controls.Add(Me.chkUseLogoKitchenFooter)
        Me.tItemPrinter.Controls.Add(Me.chkUseLogoKitchen)
        Me.tItemPrinter.Controls.Add(Me.chkKitchenTimeOut)
        Me.tItemPrinter.Controls.Add(Me.chkKitchenTimeIn)
        Me.tItemPrinter.Controls.Add(Me.Label17)
        Me.tItemPrinter.Controls.Add(Me.nuItemPrinterListFontSize)
        Me.tItemPrinter.Controls.Add(Me.chkHideSetName)
        Me.tItemPrinter.Controls.Add(Me.txtItemPrinterOrderLbl)
        Me.tItemPrinter.Controls.Add(Me.Label15)
        Me.tItemPrinter.Controls.Add(Me.Label14)
        Me.tItemPrinter.Controls.Add(Me.nuItemPrinterFontSize)
        Me.tItemPrinter.Controls.Add(Me.chkFooterPrintItem)
        Me.tItemPrinter.Controls.Add(Me.Label13)
        Me.tItemPrinter.Controls.Add(Me.rtfItemPrinterFooter)
        Me.tItemPrinter.Controls.Add(Me.cboItemPrinterLayout)
        Me.tItemPrinter.Controls.Add(Me.Label12)
        Me.tItemPrinter.Controls.Add(Me.txtItemPrinterTitle)
        Me.tItemPrinter.Controls.Add(Me.Label11)
        Me.tItemPrinter.Controls.Add(Me.picLayoutKitchen)
        resources.ApplyResources(Me.tItemPrinter, "tItemPrinter")
        Me.tItemPrinter.Name = "tItemPrinter"
        Me.tItemPrinter.UseVisualStyleBackColor = True
        '
        'Label58
        '
        resources.ApplyResources(Me.Label58, "Label58")
        Me.Label58.Name = "Label58"
        '
        'btnKitchenLayoutKitchen
        '
        resources.ApplyResources(Me.btnKitchenLayoutKitchen, "btnKitchenLayoutKitchen")
        Me.btnKitchenLayoutKitchen.Name = "btnKitchenLayoutKitchen"
        Me.btnKitchenLayoutKitchen.UseVisualStyleBackColor = True
        '
        'txtKitchenLayoutKitchen
        '
        resources.ApplyResources(Me.txtKitchenLayoutKitchen, "txtKitchenLayoutKitchen")
        Me.txtKitchenLayoutKitchen.Name = "txtKitchenLayoutKitchen"
        Me.txtKitchenLayoutKitchen.ReadOnly = True
        '
        'Label57
        '
        resources.ApplyResources(Me.Label57, "Label57")
        Me.Label57.Name = "Label57"
        '
        'btnKitchenLayoutCustomer
        '
        resources.ApplyResources(Me.btnKitchenLayoutCustomer, "btnKitchenLayoutCustomer")
        Me.btnKitchenLayoutCustomer.Name = "btnKitchenLayoutCustomer"
        Me.btnKitchenLayoutCustomer.UseVisualStyleBackColor = True
        '
        'txtKitchenLayoutCustomer
        '
        resources.ApplyResources(Me.txtKitchenLayoutCustomer, "txtKitchenLayoutCustomer")
        Me.txtKitchenLayoutCustomer.Name = "txtKitchenLayoutCustomer"
        Me.txtKitchenLayoutCustomer.ReadOnly = True
        '
        'chkItemType
        '
        resources.ApplyResources(Me.chkItemType, "chkItemType")
        Me.chkItemType.Name = "chkItemType"
        Me.chkItemType.UseVisualStyleBackColor = True
        '
        'chkItemNameWithNick
        '
        resources.ApplyResources(Me.chkItemNameWithNick, "chkItemNameWithNick")
        Me.chkItemNameWithNick.Name = "chkItemNameWithNick"
        Me.chkItemNameWithNick.UseVisualStyleBackColor = True
        '
        'chkKitchenPrintLastUpdate
        '
        resources.ApplyResources(Me.chkKitchenPrintLastUpdate, "chkKitchenPrintLastUpdate")
        Me.chkKitchenPrintLastUpdate.Name = "chkKitchenPrintLastUpdate"
        Me.chkKitchenPrintLastUpdate.UseVisualStyleBackColor = True
        '
        'chkKitchenPrintReceiptDate
        '
        resources.ApplyResources(Me.chkKitchenPrintReceiptDate, "chkKitchenPrintReceiptDate")
        Me.chkKitchenPrintReceiptDate.Name = "chkKitchenPrintReceiptDate"
        Me.chkKitchenPrintReceiptDate.UseVisualStyleBackColor = True
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'nuItemPrinterItemlistFontSize
        '
        resources.ApplyResources(Me.nuItemPrinterItemlistFontSize, "nuItemPrinterItemlistFontSize")
        Me.nuItemPrinterItemlistFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuItemPrinterItemlistFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuItemPrinterItemlistFontSize.Name = "nuItemPrinterItemlistFontSize"
        Me.nuItemPrinterItemlistFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'cboItemPrinterKitchenLayout
        '
        Me.cboItemPrinterKitchenLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItemPrinterKitchenLayout.FormattingEnabled = True
        Me.cboItemPrinterKitchenLayout.Items.AddRange(New Object() {resources.GetString("cboItemPrinterKitchenLayout.Items"), resources.GetString("cboItemPrinterKitchenLayout.Items1"), resources.GetString("cboItemPrinterKitchenLayout.Items2"), resources.GetString("cboItemPrinterKitchenLayout.Items3")})
        resources.ApplyResources(Me.cboItemPrinterKitchenLayout, "cboItemPrinterKitchenLayout")
        Me.cboItemPrinterKitchenLayout.Name = "cboItemPrinterKitchenLayout"
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'chkItemDefaultRemark
        '
        resources.ApplyResources(Me.chkItemDefaultRemark, "chkItemDefaultRemark")
        Me.chkItemDefaultRemark.Name = "chkItemDefaultRemark"
        Me.chkItemDefaultRemark.UseVisualStyleBackColor = True
        '
        'chkKitchenCustomerAddress
        '
        resources.ApplyResources(Me.chkKitchenCustomerAddress, "chkKitchenCustomerAddress")
        Me.chkKitchenCustomerAddress.Name = "chkKitchenCustomerAddress"
        Me.chkKitchenCustomerAddress.UseVisualStyleBackColor = True
        '
        'lblDescKitchen
        '
        resources.ApplyResources(Me.lblDescKitchen, "lblDescKitchen")
        Me.lblDescKitchen.Name = "lblDescKitchen"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'nuItemPrinterDateFontSize
        '
        resources.ApplyResources(Me.nuItemPrinterDateFontSize, "nuItemPrinterDateFontSize")
        Me.nuItemPrinterDateFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuItemPrinterDateFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuItemPrinterDateFontSize.Name = "nuItemPrinterDateFontSize"
        Me.nuItemPrinterDateFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'chkHideCatName
        '
        resources.ApplyResources(Me.chkHideCatName, "chkHideCatName")
        Me.chkHideCatName.Name = "chkHideCatName"
        Me.chkHideCatName.UseVisualStyleBackColor = True
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'nuItemPrinterTablePaxFontSize
        '
        resources.ApplyResources(Me.nuItemPrinterTablePaxFontSize, "nuItemPrinterTablePaxFontSize")
        Me.nuItemPrinterTablePaxFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuItemPrinterTablePaxFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuItemPrinterTablePaxFontSize.Name = "nuItemPrinterTablePaxFontSize"
        Me.nuItemPrinterTablePaxFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'nuRecpStatFontSizeFooter
        '
        resources.ApplyResources(Me.nuRecpStatFontSizeFooter, "nuRecpStatFontSizeFooter")
        Me.nuRecpStatFontSizeFooter.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuRecpStatFontSizeFooter.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuRecpStatFontSizeFooter.Name = "nuRecpStatFontSizeFooter"
        Me.nuRecpStatFontSizeFooter.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'chkMvRecpStatFooter
        '
        resources.ApplyResources(Me.chkMvRecpStatFooter, "chkMvRecpStatFooter")
        Me.chkMvRecpStatFooter.Name = "chkMvRecpStatFooter"
        Me.chkMvRecpStatFooter.UseVisualStyleBackColor = True
        '
        'txtServiceDoneDate
        '
        resources.ApplyResources(Me.txtServiceDoneDate, "txtServiceDoneDate")
        Me.txtServiceDoneDate.Name = "txtServiceDoneDate"
        '
        'chkServiceDoneDate
        '
        resources.ApplyResources(Me.chkServiceDoneDate, "chkServiceDoneDate")
        Me.chkServiceDoneDate.Name = "chkServiceDoneDate"
        Me.chkServiceDoneDate.UseVisualStyleBackColor = True
        '
        'txtServiceDate
        '
        resources.ApplyResources(Me.txtServiceDate, "txtServiceDate")
        Me.txtServiceDate.Name = "txtServiceDate"
        '
        'chkServiceDate
        '
        resources.ApplyResources(Me.chkServiceDate, "chkServiceDate")
        Me.chkServiceDate.Name = "chkServiceDate"
        Me.chkServiceDate.UseVisualStyleBackColor = True
        '
        'chkUseLogoKitchenFooter
        '
        resources.ApplyResources(Me.chkUseLogoKitchenFooter, "chkUseLogoKitchenFooter")
        Me.chkUseLogoKitchenFooter.Name = "chkUseLogoKitchenFooter"
        Me.chkUseLogoKitchenFooter.UseVisualStyleBackColor = True
        '
        'chkUseLogoKitchen
        '
        resources.ApplyResources(Me.chkUseLogoKitchen, "chkUseLogoKitchen")
        Me.chkUseLogoKitchen.Name = "chkUseLogoKitchen"
        Me.chkUseLogoKitchen.UseVisualStyleBackColor = True
        '
        'chkKitchenTimeOut
        '
        resources.ApplyResources(Me.chkKitchenTimeOut, "chkKitchenTimeOut")
        Me.chkKitchenTimeOut.Name = "chkKitchenTimeOut"
        Me.chkKitchenTimeOut.UseVisualStyleBackColor = True
        '
        'chkKitchenTimeIn
        '
        resources.ApplyResources(Me.chkKitchenTimeIn, "chkKitchenTimeIn")
        Me.chkKitchenTimeIn.Name = "chkKitchenTimeIn"
        Me.chkKitchenTimeIn.UseVisualStyleBackColor = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'nuItemPrinterListFontSize
        '
        resources.ApplyResources(Me.nuItemPrinterListFontSize, "nuItemPrinterListFontSize")
        Me.nuItemPrinterListFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuItemPrinterListFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuItemPrinterListFontSize.Name = "nuItemPrinterListFontSize"
        Me.nuItemPrinterListFontSize.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'chkHideSetName
        '
        resources.ApplyResources(Me.chkHideSetName, "chkHideSetName")
        Me.chkHideSetName.Name = "chkHideSetName"
        Me.chkHideSetName.UseVisualStyleBackColor = True
        '
        'txtItemPrinterOrderLbl
        '
        resources.ApplyResources(Me.txtItemPrinterOrderLbl, "txtItemPrinterOrderLbl")
        Me.txtItemPrinterOrderLbl.Name = "txtItemPrinterOrderLbl"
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
        'nuItemPrinterFontSize
        '
        resources.ApplyResources(Me.nuItemPrinterFontSize, "nuItemPrinterFontSize")
        Me.nuItemPrinterFontSize.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.nuItemPrinterFontSize.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuItemPrinterFontSize.Name = "nuItemPrinterFontSize"
        Me.nuItemPrinterFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'chkFooterPrintItem
        '
        resources.ApplyResources(Me.chkFooterPrintItem, "chkFooterPrintItem")
        Me.chkFooterPrintItem.Name = "chkFooterPrintItem"
        Me.chkFooterPrintItem.UseVisualStyleBackColor = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'rtfItemPrinterFooter
        '
        resources.ApplyResources(Me.rtfItemPrinterFooter, "rtfItemPrinterFooter")
        Me.rtfItemPrinterFooter.Name = "rtfItemPrinterFooter"
        '
        'cboItemPrinterLayout
        '
        Me.cboItemPrinterLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItemPrinterLayout.FormattingEnabled = True
        Me.cboItemPrinterLayout.Items.AddRange(New Object() {resources.GetString("cboItemPrinterLayout.Items"), resources.GetString("cboItemPrinterLayout.Items1"), resources.GetString("cboItemPrinterLayout.Items2"), resources.GetString("cboItemPrinterLayout.Items3")})
        resources.ApplyResources(Me.cboItemPrinterLayout, "cboItemPrinterLayout")
        Me.cboItemPrinterLayout.Name = "cboItemPrinterLayout"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'txtItemPrinterTitle
        '
        resources.ApplyResources(Me.txtItemPrinterTitle, "txtItemPrinterTitle")
        Me.txtItemPrinterTitle.Name = "txtItemPrinterTitle"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'picLayoutKitchen
        '
        resources.ApplyResources(Me.picLayoutKitchen, "picLayoutKitchen")
        Me.picLayoutKitchen.Name = "picLayoutKitchen"
        Me.picLayoutKitchen.TabStop = False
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
        'frmReceiptConfig
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmReceiptConfig"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tsGeneral.ResumeLayout(False)
        Me.tsGeneral.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.nuQueueNoFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDiscountFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuContactFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuTablePaxFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuReceiptNoSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuTenderedFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuNettFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuItemFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuRoundFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuChangeFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuStatFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ts8050.ResumeLayout(False)
        Me.ts8050.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nu80HeaderSecondRowFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nu80HeaderFirstRowFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuLimitReceiptReprintFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuLimitReceiptReprintCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nu80mmLogoSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPrinter50mmRightMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPrinter50mmLeftMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuTitleFor80Font, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nuPrinter80mmRightMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPrinter80mmLeftMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLayout80, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsA4.ResumeLayout(False)
        Me.tsA4.PerformLayout()
        Me.GroupBox37.ResumeLayout(False)
        Me.GroupBox37.PerformLayout()
        CType(Me.nuDiscountFontSizeA4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuContactFontSizeA4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuTablePaxFontSizeA4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuTenderedFontSizeA4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuNettFontSizeA4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuItemFontSizeA4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuRoundFontSizeA4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuChangeFontSizeA4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuFontSizeA4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.nuA4HeaderSecondRowFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuA4HeaderFirstRowFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuA4LogoSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPrinterA4RightMargin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPrinterA4LeftMargin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        CType(Me.nuTitleForA4Font, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLayoutA4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tItemPrinter.ResumeLayout(False)
        Me.tItemPrinter.PerformLayout()
        CType(Me.nuItemPrinterItemlistFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuItemPrinterDateFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuItemPrinterTablePaxFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuRecpStatFontSizeFooter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuItemPrinterListFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuItemPrinterFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLayoutKitchen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
