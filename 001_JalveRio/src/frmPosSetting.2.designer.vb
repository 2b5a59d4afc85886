Partial Class frmPosSetting
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosSetting))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tsSystem = New System.Windows.Forms.TabPage()
        Me.GroupBox41 = New System.Windows.Forms.GroupBox()
        Me.chkQtyByTimeFree10Min = New System.Windows.Forms.CheckBox()
        Me.btnPager = New System.Windows.Forms.Button()
        Me.GroupBox37 = New System.Windows.Forms.GroupBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.chkWebcamSnapEnabled = New System.Windows.Forms.CheckBox()
        Me.nuWebcamSnapDays = New System.Windows.Forms.NumericUpDown()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.GroupBox35 = New System.Windows.Forms.GroupBox()
        Me.chkDisableAutoSync = New System.Windows.Forms.CheckBox()
        Me.chkDisableOnlineContactChecks = New System.Windows.Forms.CheckBox()
        Me.chkDisableComboboxContactUpdate = New System.Windows.Forms.CheckBox()
        Me.chkDisableFTPUpload = New System.Windows.Forms.CheckBox()
        Me.chkDisableReceiptAlert = New System.Windows.Forms.CheckBox()
        Me.chkDisableInstallmentAlert = New System.Windows.Forms.CheckBox()
        Me.chkDisableRedeemExpiry = New System.Windows.Forms.CheckBox()
        Me.chkDisableEventReminder = New System.Windows.Forms.CheckBox()
        Me.chkDisableMembershipExpiryChecks = New System.Windows.Forms.CheckBox()
        Me.chkDisableTimer = New System.Windows.Forms.CheckBox()
        Me.GroupBox33 = New System.Windows.Forms.GroupBox()
        Me.chkShowMatchUnpaidOnly = New System.Windows.Forms.CheckBox()
        Me.btnInterface = New System.Windows.Forms.Button()
        Me.GroupBox28 = New System.Windows.Forms.GroupBox()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.nuTransInfoCloseTimer = New System.Windows.Forms.NumericUpDown()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.btnInvLoc = New System.Windows.Forms.Button()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.chkDontFilterItemByVendor = New System.Windows.Forms.CheckBox()
        Me.btnEmailSMS = New System.Windows.Forms.Button()
        Me.btnPettyCashSetting = New System.Windows.Forms.Button()
        Me.tsInterface = New System.Windows.Forms.TabPage()
        Me.GroupBox31 = New System.Windows.Forms.GroupBox()
        Me.chkPrintSalesAlertReceipt = New System.Windows.Forms.CheckBox()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.chkShowSalesAlert = New System.Windows.Forms.CheckBox()
        Me.txtSalesThreshold = New System.Windows.Forms.TextBox()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.chkSMTableScanID = New System.Windows.Forms.CheckBox()
        Me.chkSMMFGPriceCode = New System.Windows.Forms.CheckBox()
        Me.chkSMPriceMFGCode = New System.Windows.Forms.CheckBox()
        Me.chkSMCustomMemberNoReceipt = New System.Windows.Forms.CheckBox()
        Me.chkSMCustomerReceipt = New System.Windows.Forms.CheckBox()
        Me.chkSMPriceCode = New System.Windows.Forms.CheckBox()
        Me.Label128 = New System.Windows.Forms.Label()
        Me.Label127 = New System.Windows.Forms.Label()
        Me.Label126 = New System.Windows.Forms.Label()
        Me.chkSMCustomer = New System.Windows.Forms.CheckBox()
        Me.chkSMReceipt = New System.Windows.Forms.CheckBox()
        Me.chkSMPrepaidCredit = New System.Windows.Forms.CheckBox()
        Me.chkSMMFGCode = New System.Windows.Forms.CheckBox()
        Me.chkSMSerial = New System.Windows.Forms.CheckBox()
        Me.chkSMCustomerInfo = New System.Windows.Forms.CheckBox()
        Me.chkSMTableNo = New System.Windows.Forms.CheckBox()
        Me.chkSMOpenedby = New System.Windows.Forms.CheckBox()
        Me.btnPosTemplate = New System.Windows.Forms.Button()
        Me.btnChgBtnLabel = New System.Windows.Forms.Button()
        Me.GroupBox30 = New System.Windows.Forms.GroupBox()
        Me.chkEnableNotificationSoundForAlert = New System.Windows.Forms.CheckBox()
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
        Me.GroupBox = New System.Windows.Forms.GroupBox()
        Me.GroupBox39 = New System.Windows.Forms.GroupBox()
        Me.chkIncItemOnhandSearch = New System.Windows.Forms.CheckBox()
        Me.chkIncItemPriceSearch = New System.Windows.Forms.CheckBox()
        Me.chkIncItemDescSearch = New System.Windows.Forms.CheckBox()
        Me.chkClearBtn = New System.Windows.Forms.CheckBox()
        Me.txtOrderText = New System.Windows.Forms.TextBox()
        Me.chkOrderAllowZeroTrans = New System.Windows.Forms.CheckBox()
        Me.chkDisableLayoutBtn = New System.Windows.Forms.CheckBox()
        Me.nuCategoryItemLimit = New System.Windows.Forms.NumericUpDown()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.chkHideSetSidebar = New System.Windows.Forms.CheckBox()
        Me.chkDisableNewOrder = New System.Windows.Forms.CheckBox()
        Me.chkExactConfirm = New System.Windows.Forms.CheckBox()
        Me.chkRounding = New System.Windows.Forms.CheckBox()
        Me.chkOrderConfirm = New System.Windows.Forms.CheckBox()
        Me.cboRoundUpMethod = New System.Windows.Forms.ComboBox()
        Me.chkHideAllCategories = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkItemBtnShowPrice = New System.Windows.Forms.CheckBox()
        Me.chkItemBtnShowOnhand = New System.Windows.Forms.CheckBox()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.nuItemPanelHeight = New System.Windows.Forms.NumericUpDown()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.nuItemBtnWidth = New System.Windows.Forms.NumericUpDown()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.nuItemBtnHeight = New System.Windows.Forms.NumericUpDown()
        Me.chkItemBtnShowItemName = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.chkItemBtnShowDesc = New System.Windows.Forms.CheckBox()
        Me.nuItemBtnFontSize = New System.Windows.Forms.NumericUpDown()
        Me.nuRoundUp = New System.Windows.Forms.NumericUpDown()
        Me.chkBtnImage = New System.Windows.Forms.CheckBox()
        Me.chkCashBtn = New System.Windows.Forms.CheckBox()
        Me.chkOrderBtn = New System.Windows.Forms.CheckBox()
        Me.chkBtnOther = New System.Windows.Forms.CheckBox()
        Me.cboCustDltandSign = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.nuBlockVoidReceiptAfterDays = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nuVoidReceiptAuthLevel = New System.Windows.Forms.NumericUpDown()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.chkPrintReceiptDirectly = New System.Windows.Forms.CheckBox()
        Me.chkShowFirstPaymentType = New System.Windows.Forms.CheckBox()
        Me.grpReceiptFooter = New System.Windows.Forms.GroupBox()
        Me.txtFooterDiscText = New System.Windows.Forms.TextBox()
        Me.nuFooterCustDltandSignFontSize = New System.Windows.Forms.NumericUpDown()
        Me.chkFooterServiceCharge = New System.Windows.Forms.CheckBox()
        Me.chkFooterSrvcDesc = New System.Windows.Forms.CheckBox()
        Me.chkFooterDeliveryCharge = New System.Windows.Forms.CheckBox()
        Me.nuExtraDiscPercentDecimal = New System.Windows.Forms.NumericUpDown()
        Me.chkFooterItemCount = New System.Windows.Forms.CheckBox()
        Me.chkFooterQRCode = New System.Windows.Forms.CheckBox()
        Me.txtFooterCustDltandSignTitle = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.chkFooterCustDltandSign = New System.Windows.Forms.CheckBox()
        Me.lblFooterAlign = New System.Windows.Forms.Label()
        Me.cboFooterAlign = New System.Windows.Forms.ComboBox()
        Me.chkFooterRecepit = New System.Windows.Forms.CheckBox()
        Me.chkFooterChange = New System.Windows.Forms.CheckBox()
        Me.ckhFooterOrderReceipt = New System.Windows.Forms.CheckBox()
        Me.chkFooterTendered = New System.Windows.Forms.CheckBox()
        Me.rtfFooter = New System.Windows.Forms.RichTextBox()
        Me.chkFooterPrintItem = New System.Windows.Forms.CheckBox()
        Me.txtTextNett = New System.Windows.Forms.TextBox()
        Me.txtTextBeforeRounding = New System.Windows.Forms.TextBox()
        Me.chkFooterBeforeRounding = New System.Windows.Forms.CheckBox()
        Me.chkFooterTaxDesc = New System.Windows.Forms.CheckBox()
        Me.chkFooterSrvc = New System.Windows.Forms.CheckBox()
        Me.chkFooterTax = New System.Windows.Forms.CheckBox()
        Me.chkFooterNett = New System.Windows.Forms.CheckBox()
        Me.chkFooterExtraDisc = New System.Windows.Forms.CheckBox()
        Me.chkFooterRoundUp = New System.Windows.Forms.CheckBox()
        Me.chkFooterGrandTotal = New System.Windows.Forms.CheckBox()
        Me.chkFooterTotal = New System.Windows.Forms.CheckBox()
        Me.chkFooterDisc = New System.Windows.Forms.CheckBox()
        Me.chkHideRestaurantStatus = New System.Windows.Forms.CheckBox()
        Me.GroupBox62 = New System.Windows.Forms.GroupBox()
        Me.chkUseLogoCashFooter = New System.Windows.Forms.CheckBox()
        Me.chkUseLogoOrderFooter = New System.Windows.Forms.CheckBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.chkUseLogoOrder = New System.Windows.Forms.CheckBox()
        Me.chkUseLogo = New System.Windows.Forms.CheckBox()
        Me.picReceiptLogo = New System.Windows.Forms.PictureBox()
        Me.btnReceiptLogo = New System.Windows.Forms.Button()
        Me.txtReceiptLogo = New System.Windows.Forms.TextBox()
        Me.txtReceiptNo = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.grpReceiptHeader = New System.Windows.Forms.GroupBox()
        Me.btnReceiptHeader = New System.Windows.Forms.Button()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.nuQRCodeWidth = New System.Windows.Forms.NumericUpDown()
        Me.btnSelectQRCode = New System.Windows.Forms.Button()
        Me.txtQRCodeImg = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.txtQRcodelink = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.btnQrGenerate = New System.Windows.Forms.Button()
        Me.btnPosCompulsory = New System.Windows.Forms.Button()
        Me.tsPrinter = New System.Windows.Forms.TabPage()
        Me.btnPrinters = New System.Windows.Forms.Button()
        Me.GroupBox44 = New System.Windows.Forms.GroupBox()
        Me.chkNoSubCat = New System.Windows.Forms.CheckBox()
        Me.gbCagetoryPrinterSett = New System.Windows.Forms.GroupBox()
        Me.lstPrinter = New System.Windows.Forms.ListBox()
        Me.lstCategory = New System.Windows.Forms.ListBox()
        Me.Label162 = New System.Windows.Forms.Label()
        Me.numCategoryPrintCopy = New System.Windows.Forms.NumericUpDown()
        Me.cboPrinterList = New System.Windows.Forms.ComboBox()
        Me.btnDeleteCatPrinterSetting = New System.Windows.Forms.Button()
        Me.dgwCategory = New System.Windows.Forms.DataGridView()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.btnAddCatPrinterSetting = New System.Windows.Forms.Button()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.tsTax = New System.Windows.Forms.TabPage()
        Me.GroupBox32 = New System.Windows.Forms.GroupBox()
        Me.Label124 = New System.Windows.Forms.Label()
        Me.txtTourismTaxDesc = New System.Windows.Forms.TextBox()
        Me.Label120 = New System.Windows.Forms.Label()
        Me.cboTourismTaxType = New System.Windows.Forms.ComboBox()
        Me.txtTourismTaxAmount = New System.Windows.Forms.TextBox()
        Me.Label123 = New System.Windows.Forms.Label()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.Label111 = New System.Windows.Forms.Label()
        Me.chkHeaderTourismTaxNo = New System.Windows.Forms.CheckBox()
        Me.txtTourismTaxNo = New System.Windows.Forms.TextBox()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.txtTourismTaxLabelLong = New System.Windows.Forms.TextBox()
        Me.Label114 = New System.Windows.Forms.Label()
        Me.Label118 = New System.Windows.Forms.Label()
        Me.txtTourismTaxLabel = New System.Windows.Forms.TextBox()
        Me.Label119 = New System.Windows.Forms.Label()
        Me.chkTourismTaxEnabled = New System.Windows.Forms.CheckBox()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.txtSrvcChargeLabel = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.chkSrvcEnabled = New System.Windows.Forms.CheckBox()
        Me.chkSrvcOnline = New System.Windows.Forms.CheckBox()
        Me.txtChargeAmt = New System.Windows.Forms.TextBox()
        Me.cboChargeType = New System.Windows.Forms.ComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Label125 = New System.Windows.Forms.Label()
        Me.cboTaxCode = New System.Windows.Forms.ComboBox()
        Me.chkHeaderGSTNo = New System.Windows.Forms.CheckBox()
        Me.txtGSTNo = New System.Windows.Forms.TextBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label130 = New System.Windows.Forms.Label()
        Me.txtTaxLabelLong = New System.Windows.Forms.TextBox()
        Me.Label165 = New System.Windows.Forms.Label()
        Me.Label132 = New System.Windows.Forms.Label()
        Me.txtTaxLabel = New System.Windows.Forms.TextBox()
        Me.Label131 = New System.Windows.Forms.Label()
        Me.chkTaxEnable = New System.Windows.Forms.CheckBox()
        Me.chkTaxOnline = New System.Windows.Forms.CheckBox()
        Me.txtTaxAmount = New System.Windows.Forms.TextBox()
        Me.cboTaxType = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.tsRewards = New System.Windows.Forms.TabPage()
        Me.GroupBox71 = New System.Windows.Forms.GroupBox()
        Me.chkCouponAttachOnly = New System.Windows.Forms.CheckBox()
        Me.GroupBox34 = New System.Windows.Forms.GroupBox()
        Me.chkRedeemDisabledExpiredMembership = New System.Windows.Forms.CheckBox()
        Me.chkRedeemNotEarnedWithRedeemPay = New System.Windows.Forms.CheckBox()
        Me.chkRedeemNoDiscountsAllowed = New System.Windows.Forms.CheckBox()
        Me.GroupBox27 = New System.Windows.Forms.GroupBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.cboActionAfterVoidRedeemReceipt = New System.Windows.Forms.ComboBox()
        Me.chkAllowVoidRedeemReceipt = New System.Windows.Forms.CheckBox()
        Me.chkRedeemChargeTax = New System.Windows.Forms.CheckBox()
        Me.chkRedeemResetWhenMemberExpire = New System.Windows.Forms.CheckBox()
        Me.chkRewardPointAfterItemDiscount = New System.Windows.Forms.CheckBox()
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
        Me.Label66 = New System.Windows.Forms.Label()
        Me.nuDiscPriority = New System.Windows.Forms.NumericUpDown()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.chkAutoDisableExtraDiscCalc = New System.Windows.Forms.CheckBox()
        Me.chkPosDiscountCentralize = New System.Windows.Forms.CheckBox()
        Me.txtDiscTitle = New System.Windows.Forms.TextBox()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.rdo1stLvlItem = New System.Windows.Forms.RadioButton()
        Me.rdoAllLvlItem = New System.Windows.Forms.RadioButton()
        Me.rdoChooseSales = New System.Windows.Forms.RadioButton()
        Me.rdoChooseCategory = New System.Windows.Forms.RadioButton()
        Me.nuMinQty = New System.Windows.Forms.NumericUpDown()
        Me.Label159 = New System.Windows.Forms.Label()
        Me.cboCategoryDiscount = New System.Windows.Forms.ComboBox()
        Me.chkEnableDiscount = New System.Windows.Forms.CheckBox()
        Me.btnUpdDiscount = New System.Windows.Forms.Button()
        Me.btnDelDiscount = New System.Windows.Forms.Button()
        Me.btnAddDiscount = New System.Windows.Forms.Button()
        Me.dgwAutoDiscount = New System.Windows.Forms.DataGridView()
        Me.txtAutoDiscountValue = New System.Windows.Forms.TextBox()
        Me.cboAutoDiscountType = New System.Windows.Forms.ComboBox()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.chkAutoDiscountIncludeCurrent = New System.Windows.Forms.CheckBox()
        Me.cboAutoDiscountRange = New System.Windows.Forms.ComboBox()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.txtAutoDiscountMin = New System.Windows.Forms.TextBox()
        Me.chkAutoDiscountNonMember = New System.Windows.Forms.CheckBox()
        Me.chkAutoDiscountMember = New System.Windows.Forms.CheckBox()
        Me.GroupBox42 = New System.Windows.Forms.GroupBox()
        Me.rdoOnlyOneItem = New System.Windows.Forms.RadioButton()
        Me.rdoAllItemsFollow = New System.Windows.Forms.RadioButton()
        Me.GroupBox25 = New System.Windows.Forms.GroupBox()
        Me.chkPrepaidChargeTax = New System.Windows.Forms.CheckBox()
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
        Me.tShift = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.dgwShiftPeriod = New System.Windows.Forms.DataGridView()
        Me.txtPeriodName = New System.Windows.Forms.TextBox()
        Me.cboTo = New System.Windows.Forms.ComboBox()
        Me.cboFrom = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.tsMisc = New System.Windows.Forms.TabPage()
        Me.chkNeverShowMsgOverwriteRemark = New System.Windows.Forms.CheckBox()
        Me.chkAutoCloseMsgBoxOutOfStock = New System.Windows.Forms.CheckBox()
        Me.chkNeverShowMsgCreditCardSwiped = New System.Windows.Forms.CheckBox()
        Me.chkNeverShowReminderAverageCostEditItem = New System.Windows.Forms.CheckBox()
        Me.chkNeverShowReminderAverageCostNewItem = New System.Windows.Forms.CheckBox()
        Me.chkNeverAskConfirmationRemoveDiscForRedeem = New System.Windows.Forms.CheckBox()
        Me.chkNeverShowMsgZeroOutPettyCashCloseShift = New System.Windows.Forms.CheckBox()
        Me.chkNeverShowMsgZeroOutPettyCashCloseAccount = New System.Windows.Forms.CheckBox()
        Me.chkNeverShowMsgSymbolsAndSpacesRemove = New System.Windows.Forms.CheckBox()
        Me.chkNeverShowMsgRestartToLoadNewData = New System.Windows.Forms.CheckBox()
        Me.chkNeverShowMsgNoPriceContact = New System.Windows.Forms.CheckBox()
        Me.chkNeverShowMsgNoPriceAnonymous = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.PrinterDlg = New System.Windows.Forms.PrintDialog()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.CheckBox15 = New System.Windows.Forms.CheckBox()
        Me.chkSMReceiptAttachments = New System.Windows.Forms.CheckBox()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tsSystem.SuspendLayout()
        Me.GroupBox41.SuspendLayout()
        Me.GroupBox37.SuspendLayout()
        CType(Me.nuWebcamSnapDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox35.SuspendLayout()
        Me.GroupBox33.SuspendLayout()
        Me.GroupBox28.SuspendLayout()
        CType(Me.nuTransInfoCloseTimer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox21.SuspendLayout()
        Me.tsInterface.SuspendLayout()
        Me.GroupBox31.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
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
        Me.GroupBox.SuspendLayout()
        Me.GroupBox39.SuspendLayout()
        CType(Me.nuCategoryItemLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.nuItemPanelHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuItemBtnWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuItemBtnHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuItemBtnFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuRoundUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cboCustDltandSign.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.nuBlockVoidReceiptAfterDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuVoidReceiptAuthLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpReceiptFooter.SuspendLayout()
        CType(Me.nuFooterCustDltandSignFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuExtraDiscPercentDecimal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox62.SuspendLayout()
        CType(Me.picReceiptLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpReceiptHeader.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        CType(Me.nuQRCodeWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsPrinter.SuspendLayout()
        Me.GroupBox44.SuspendLayout()
        Me.gbCagetoryPrinterSett.SuspendLayout()
        CType(Me.numCategoryPrintCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsTax.SuspendLayout()
        Me.GroupBox32.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.tsRewards.SuspendLayout()
        Me.GroupBox71.SuspendLayout()
        Me.GroupBox34.SuspendLayout()
        Me.GroupBox27.SuspendLayout()
        CType(Me.nuPointResetFre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox40.SuspendLayout()
        CType(Me.nuDiscPriority, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        CType(Me.nuMinQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwAutoDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox42.SuspendLayout()
        Me.GroupBox25.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        CType(Me.nuAutoDiscCondDisc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuAutoDiscCondBuyTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuAutoDiscCondBuyFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwAutoDiscCond, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tShift.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.dgwShiftPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsMisc.SuspendLayout()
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
        Me.TabControl1.Controls.Add(Me.tsSystem)
        Me.TabControl1.Controls.Add(Me.tsInterface)
        Me.TabControl1.Controls.Add(Me.cboCustDltandSign)
        Me.TabControl1.Controls.Add(Me.tsPrinter)
        Me.TabControl1.Controls.Add(Me.tsTax)
        Me.TabControl1.Controls.Add(Me.tsRewards)
        Me.TabControl1.Controls.Add(Me.tShift)
        Me.TabControl1.Controls.Add(Me.tsMisc)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tsSystem
        '
        Me.tsSystem.Controls.Add(Me.GroupBox41)
        Me.tsSystem.Controls.Add(Me.btnPager)
        Me.tsSystem.Controls.Add(Me.GroupBox37)
        Me.tsSystem.Controls.Add(Me.GroupBox35)
        Me.tsSystem.Controls.Add(Me.GroupBox33)
        Me.tsSystem.Controls.Add(Me.btnInterface)
        Me.tsSystem.Controls.Add(Me.GroupBox28)
        Me.tsSystem.Controls.Add(Me.btnInvLoc)
        Me.tsSystem.Controls.Add(Me.GroupBox21)
        Me.tsSystem.Controls.Add(Me.btnEmailSMS)
        Me.tsSystem.Controls.Add(Me.btnPettyCashSetting)
        resources.ApplyResources(Me.tsSystem, "tsSystem")
        Me.tsSystem.Name = "tsSystem"
        Me.tsSystem.UseVisualStyleBackColor = True
        '
        'GroupBox41
        '
        Me.GroupBox41.Controls.Add(Me.chkQtyByTimeFree10Min)
        resources.ApplyResources(Me.GroupBox41, "GroupBox41")
        Me.GroupBox41.Name = "GroupBox41"
        Me.GroupBox41.TabStop = False
        '
        'chkQtyByTimeFree10Min
        '
        resources.ApplyResources(Me.chkQtyByTimeFree10Min, "chkQtyByTimeFree10Min")
        Me.chkQtyByTimeFree10Min.Name = "chkQtyByTimeFree10Min"
        Me.chkQtyByTimeFree10Min.UseVisualStyleBackColor = True
        '
        'btnPager
        '
        resources.ApplyResources(Me.btnPager, "btnPager")
        Me.btnPager.Name = "btnPager"
        Me.btnPager.UseVisualStyleBackColor = True
        '
        'GroupBox37
        '
        Me.GroupBox37.Controls.Add(Me.Label48)
        Me.GroupBox37.Controls.Add(Me.chkWebcamSnapEnabled)
        Me.GroupBox37.Controls.Add(Me.nuWebcamSnapDays)
        Me.GroupBox37.Controls.Add(Me.Label51)
        resources.ApplyResources(Me.GroupBox37, "GroupBox37")
        Me.GroupBox37.Name = "GroupBox37"
        Me.GroupBox37.TabStop = False
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'chkWebcamSnapEnabled
        '
        resources.ApplyResources(Me.chkWebcamSnapEnabled, "chkWebcamSnapEnabled")
        Me.chkWebcamSnapEnabled.Name = "chkWebcamSnapEnabled"
        Me.chkWebcamSnapEnabled.UseVisualStyleBackColor = True
        '
        'nuWebcamSnapDays
        '
        resources.ApplyResources(Me.nuWebcamSnapDays, "nuWebcamSnapDays")
        Me.nuWebcamSnapDays.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nuWebcamSnapDays.Name = "nuWebcamSnapDays"
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Name = "Label51"
        '
        'GroupBox35
        '
        Me.GroupBox35.Controls.Add(Me.chkDisableAutoSync)
        Me.GroupBox35.Controls.Add(Me.chkDisableOnlineContactChecks)
        Me.GroupBox35.Controls.Add(Me.chkDisableComboboxContactUpdate)
        Me.GroupBox35.Controls.Add(Me.chkDisableFTPUpload)
        Me.GroupBox35.Controls.Add(Me.chkDisableReceiptAlert)
        Me.GroupBox35.Controls.Add(Me.chkDisableInstallmentAlert)
        Me.GroupBox35.Controls.Add(Me.chkDisableRedeemExpiry)
        Me.GroupBox35.Controls.Add(Me.chkDisableEventReminder)
        Me.GroupBox35.Controls.Add(Me.chkDisableMembershipExpiryChecks)
        Me.GroupBox35.Controls.Add(Me.chkDisableTimer)
        resources.ApplyResources(Me.GroupBox35, "GroupBox35")
        Me.GroupBox35.Name = "GroupBox35"
        Me.GroupBox35.TabStop = False
        '
        'chkDisableAutoSync
        '
        resources.ApplyResources(Me.chkDisableAutoSync, "chkDisableAutoSync")
        Me.chkDisableAutoSync.Name = "chkDisableAutoSync"
        Me.chkDisableAutoSync.UseVisualStyleBackColor = True
        '
        'chkDisableOnlineContactChecks
        '
        resources.ApplyResources(Me.chkDisableOnlineContactChecks, "chkDisableOnlineContactChecks")
        Me.chkDisableOnlineContactChecks.Name = "chkDisableOnlineContactChecks"
        Me.chkDisableOnlineContactChecks.UseVisualStyleBackColor = True
        '
        'chkDisableComboboxContactUpdate
        '
        resources.ApplyResources(Me.chkDisableComboboxContactUpdate, "chkDisableComboboxContactUpdate")
        Me.chkDisableComboboxContactUpdate.Name = "chkDisableComboboxContactUpdate"
        Me.chkDisableComboboxContactUpdate.UseVisualStyleBackColor = True
        '
        'chkDisableFTPUpload
        '
        resources.ApplyResources(Me.chkDisableFTPUpload, "chkDisableFTPUpload")
        Me.chkDisableFTPUpload.Name = "chkDisableFTPUpload"
        Me.chkDisableFTPUpload.UseVisualStyleBackColor = True
        '
        'chkDisableReceiptAlert
        '
        resources.ApplyResources(Me.chkDisableReceiptAlert, "chkDisableReceiptAlert")
        Me.chkDisableReceiptAlert.Name = "chkDisableReceiptAlert"
        Me.chkDisableReceiptAlert.UseVisualStyleBackColor = True
        '
        'chkDisableInstallmentAlert
        '
        resources.ApplyResources(Me.chkDisableInstallmentAlert, "chkDisableInstallmentAlert")
        Me.chkDisableInstallmentAlert.Name = "chkDisableInstallmentAlert"
        Me.chkDisableInstallmentAlert.UseVisualStyleBackColor = True
        '
        'chkDisableRedeemExpiry
        '
        resources.ApplyResources(Me.chkDisableRedeemExpiry, "chkDisableRedeemExpiry")
        Me.chkDisableRedeemExpiry.Name = "chkDisableRedeemExpiry"
        Me.chkDisableRedeemExpiry.UseVisualStyleBackColor = True
        '
        'chkDisableEventReminder
        '
        resources.ApplyResources(Me.chkDisableEventReminder, "chkDisableEventReminder")
        Me.chkDisableEventReminder.Name = "chkDisableEventReminder"
        Me.chkDisableEventReminder.UseVisualStyleBackColor = True
        '
        'chkDisableMembershipExpiryChecks
        '
        resources.ApplyResources(Me.chkDisableMembershipExpiryChecks, "chkDisableMembershipExpiryChecks")
        Me.chkDisableMembershipExpiryChecks.Name = "chkDisableMembershipExpiryChecks"
        Me.chkDisableMembershipExpiryChecks.UseVisualStyleBackColor = True
        '
        'chkDisableTimer
        '
        resources.ApplyResources(Me.chkDisableTimer, "chkDisableTimer")
        Me.chkDisableTimer.Name = "chkDisableTimer"
        Me.chkDisableTimer.UseVisualStyleBackColor = True
        '
        'GroupBox33
        '
        Me.GroupBox33.Controls.Add(Me.chkShowMatchUnpaidOnly)
        resources.ApplyResources(Me.GroupBox33, "GroupBox33")
        Me.GroupBox33.Name = "GroupBox33"
        Me.GroupBox33.TabStop = False
        '
        'chkShowMatchUnpaidOnly
        '
        resources.ApplyResources(Me.chkShowMatchUnpaidOnly, "chkShowMatchUnpaidOnly")
        Me.chkShowMatchUnpaidOnly.Name = "chkShowMatchUnpaidOnly"
        Me.chkShowMatchUnpaidOnly.UseVisualStyleBackColor = True
        '
        'btnInterface
        '
        resources.ApplyResources(Me.btnInterface, "btnInterface")
        Me.btnInterface.Name = "btnInterface"
        Me.btnInterface.UseVisualStyleBackColor = True
        '
        'GroupBox28
        '
        Me.GroupBox28.Controls.Add(Me.Label101)
        Me.GroupBox28.Controls.Add(Me.nuTransInfoCloseTimer)
        Me.GroupBox28.Controls.Add(Me.Label102)
        resources.ApplyResources(Me.GroupBox28, "GroupBox28")
        Me.GroupBox28.Name = "GroupBox28"
        Me.GroupBox28.TabStop = False
        '
        'Label101
        '
        resources.ApplyResources(Me.Label101, "Label101")
        Me.Label101.Name = "Label101"
        '
        'nuTransInfoCloseTimer
        '
        resources.ApplyResources(Me.nuTransInfoCloseTimer, "nuTransInfoCloseTimer")
        Me.nuTransInfoCloseTimer.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.nuTransInfoCloseTimer.Name = "nuTransInfoCloseTimer"
        '
        'Label102
        '
        resources.ApplyResources(Me.Label102, "Label102")
        Me.Label102.Name = "Label102"
        '
        'btnInvLoc
        '
        resources.ApplyResources(Me.btnInvLoc, "btnInvLoc")
        Me.btnInvLoc.Name = "btnInvLoc"
        Me.btnInvLoc.UseVisualStyleBackColor = True
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.chkDontFilterItemByVendor)
        resources.ApplyResources(Me.GroupBox21, "GroupBox21")
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.TabStop = False
        '
        'chkDontFilterItemByVendor
        '
        resources.ApplyResources(Me.chkDontFilterItemByVendor, "chkDontFilterItemByVendor")
        Me.chkDontFilterItemByVendor.Name = "chkDontFilterItemByVendor"
        Me.chkDontFilterItemByVendor.UseVisualStyleBackColor = True
        '
        'btnEmailSMS
        '
        resources.ApplyResources(Me.btnEmailSMS, "btnEmailSMS")
        Me.btnEmailSMS.Name = "btnEmailSMS"
        Me.btnEmailSMS.UseVisualStyleBackColor = True
        '
        'btnPettyCashSetting
        '
        resources.ApplyResources(Me.btnPettyCashSetting, "btnPettyCashSetting")
        Me.btnPettyCashSetting.Name = "btnPettyCashSetting"
        Me.btnPettyCashSetting.UseVisualStyleBackColor = True
        '
        'tsInterface
        '
        Me.tsInterface.Controls.Add(Me.GroupBox31)
        Me.tsInterface.Controls.Add(Me.GroupBox23)
        Me.tsInterface.Controls.Add(Me.btnPosTemplate)
        Me.tsInterface.Controls.Add(Me.btnChgBtnLabel)
        Me.tsInterface.Controls.Add(Me.GroupBox30)
        Me.tsInterface.Controls.Add(Me.GroupBox18)
        Me.tsInterface.Controls.Add(Me.GroupBox16)
        Me.tsInterface.Controls.Add(Me.GroupBox)
        resources.ApplyResources(Me.tsInterface, "tsInterface")
        Me.tsInterface.Name = "tsInterface"
        Me.tsInterface.UseVisualStyleBackColor = True
        '
        'GroupBox31
        '
        Me.GroupBox31.Controls.Add(Me.chkPrintSalesAlertReceipt)
        Me.GroupBox31.Controls.Add(Me.Label106)
        Me.GroupBox31.Controls.Add(Me.Label107)
        Me.GroupBox31.Controls.Add(Me.chkShowSalesAlert)
        Me.GroupBox31.Controls.Add(Me.txtSalesThreshold)
        resources.ApplyResources(Me.GroupBox31, "GroupBox31")
        Me.GroupBox31.Name = "GroupBox31"
        Me.GroupBox31.TabStop = False
        '
        'chkPrintSalesAlertReceipt
        '
        resources.ApplyResources(Me.chkPrintSalesAlertReceipt, "chkPrintSalesAlertReceipt")
        Me.chkPrintSalesAlertReceipt.Name = "chkPrintSalesAlertReceipt"
        Me.chkPrintSalesAlertReceipt.UseVisualStyleBackColor = True
        '
        'Label106
        '
        resources.ApplyResources(Me.Label106, "Label106")
        Me.Label106.Name = "Label106"
        '
        'Label107
        '
        resources.ApplyResources(Me.Label107, "Label107")
        Me.Label107.Name = "Label107"
        '
        'chkShowSalesAlert
        '
        resources.ApplyResources(Me.chkShowSalesAlert, "chkShowSalesAlert")
        Me.chkShowSalesAlert.Name = "chkShowSalesAlert"
        Me.chkShowSalesAlert.UseVisualStyleBackColor = True
        '
        'txtSalesThreshold
        '
        resources.ApplyResources(Me.txtSalesThreshold, "txtSalesThreshold")
        Me.txtSalesThreshold.Name = "txtSalesThreshold"
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.chkSMReceiptAttachments)
        Me.GroupBox23.Controls.Add(Me.chkSMTableScanID)
        Me.GroupBox23.Controls.Add(Me.chkSMMFGPriceCode)
        Me.GroupBox23.Controls.Add(Me.chkSMPriceMFGCode)
        Me.GroupBox23.Controls.Add(Me.chkSMCustomMemberNoReceipt)
        Me.GroupBox23.Controls.Add(Me.chkSMCustomerReceipt)
        Me.GroupBox23.Controls.Add(Me.chkSMPriceCode)
        Me.GroupBox23.Controls.Add(Me.Label128)
        Me.GroupBox23.Controls.Add(Me.Label127)
        Me.GroupBox23.Controls.Add(Me.Label126)
        Me.GroupBox23.Controls.Add(Me.chkSMCustomer)
        Me.GroupBox23.Controls.Add(Me.chkSMReceipt)
        Me.GroupBox23.Controls.Add(Me.chkSMPrepaidCredit)
        Me.GroupBox23.Controls.Add(Me.chkSMMFGCode)
        Me.GroupBox23.Controls.Add(Me.chkSMSerial)
        Me.GroupBox23.Controls.Add(Me.chkSMCustomerInfo)
        Me.GroupBox23.Controls.Add(Me.chkSMTableNo)
        Me.GroupBox23.Controls.Add(Me.chkSMOpenedby)
        resources.ApplyResources(Me.GroupBox23, "GroupBox23")
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.TabStop = False
        '
        'chkSMTableScanID
        '
        resources.ApplyResources(Me.chkSMTableScanID, "chkSMTableScanID")
        Me.chkSMTableScanID.Name = "chkSMTableScanID"
        Me.chkSMTableScanID.UseVisualStyleBackColor = True
        '
        'chkSMMFGPriceCode
        '
        resources.ApplyResources(Me.chkSMMFGPriceCode, "chkSMMFGPriceCode")
        Me.chkSMMFGPriceCode.Name = "chkSMMFGPriceCode"
        Me.chkSMMFGPriceCode.UseVisualStyleBackColor = True
        '
        'chkSMPriceMFGCode
        '
        resources.ApplyResources(Me.chkSMPriceMFGCode, "chkSMPriceMFGCode")
        Me.chkSMPriceMFGCode.Name = "chkSMPriceMFGCode"
        Me.chkSMPriceMFGCode.UseVisualStyleBackColor = True
        '
        'chkSMCustomMemberNoReceipt
        '
        resources.ApplyResources(Me.chkSMCustomMemberNoReceipt, "chkSMCustomMemberNoReceipt")
        Me.chkSMCustomMemberNoReceipt.Name = "chkSMCustomMemberNoReceipt"
        Me.chkSMCustomMemberNoReceipt.UseVisualStyleBackColor = True
        '
        'chkSMCustomerReceipt
        '
        resources.ApplyResources(Me.chkSMCustomerReceipt, "chkSMCustomerReceipt")
        Me.chkSMCustomerReceipt.Name = "chkSMCustomerReceipt"
        Me.chkSMCustomerReceipt.UseVisualStyleBackColor = True
        '
        'chkSMPriceCode
        '
        resources.ApplyResources(Me.chkSMPriceCode, "chkSMPriceCode")
        Me.chkSMPriceCode.Name = "chkSMPriceCode"
        Me.chkSMPriceCode.UseVisualStyleBackColor = True
        '
        'Label128
        '
        resources.ApplyResources(Me.Label128, "Label128")
        Me.Label128.Name = "Label128"
        '
        'Label127
        '
        resources.ApplyResources(Me.Label127, "Label127")
        Me.Label127.Name = "Label127"
        '
        'Label126
        '
        resources.ApplyResources(Me.Label126, "Label126")
        Me.Label126.Name = "Label126"
        '
        'chkSMCustomer
        '
        resources.ApplyResources(Me.chkSMCustomer, "chkSMCustomer")
        Me.chkSMCustomer.Name = "chkSMCustomer"
        Me.chkSMCustomer.UseVisualStyleBackColor = True
        '
        'chkSMReceipt
        '
        resources.ApplyResources(Me.chkSMReceipt, "chkSMReceipt")
        Me.chkSMReceipt.Name = "chkSMReceipt"
        Me.chkSMReceipt.UseVisualStyleBackColor = True
        '
        'chkSMPrepaidCredit
        '
        resources.ApplyResources(Me.chkSMPrepaidCredit, "chkSMPrepaidCredit")
        Me.chkSMPrepaidCredit.Name = "chkSMPrepaidCredit"
        Me.chkSMPrepaidCredit.UseVisualStyleBackColor = True
        '
        'chkSMMFGCode
        '
        resources.ApplyResources(Me.chkSMMFGCode, "chkSMMFGCode")
        Me.chkSMMFGCode.Name = "chkSMMFGCode"
        Me.chkSMMFGCode.UseVisualStyleBackColor = True
        '
        'chkSMSerial
        '
        resources.ApplyResources(Me.chkSMSerial, "chkSMSerial")
        Me.chkSMSerial.Name = "chkSMSerial"
        Me.chkSMSerial.UseVisualStyleBackColor = True
        '
        'chkSMCustomerInfo
        '
        resources.ApplyResources(Me.chkSMCustomerInfo, "chkSMCustomerInfo")
        Me.chkSMCustomerInfo.Name = "chkSMCustomerInfo"
        Me.chkSMCustomerInfo.UseVisualStyleBackColor = True
        '
        'chkSMTableNo
        '
        resources.ApplyResources(Me.chkSMTableNo, "chkSMTableNo")
        Me.chkSMTableNo.Name = "chkSMTableNo"
        Me.chkSMTableNo.UseVisualStyleBackColor = True
        '
        'chkSMOpenedby
        '
        resources.ApplyResources(Me.chkSMOpenedby, "chkSMOpenedby")
        Me.chkSMOpenedby.Name = "chkSMOpenedby"
        Me.chkSMOpenedby.UseVisualStyleBackColor = True
        '
        'btnPosTemplate
        '
        resources.ApplyResources(Me.btnPosTemplate, "btnPosTemplate")
        Me.btnPosTemplate.Name = "btnPosTemplate"
        Me.btnPosTemplate.UseVisualStyleBackColor = True
        '
        'btnChgBtnLabel
        '
        resources.ApplyResources(Me.btnChgBtnLabel, "btnChgBtnLabel")
        Me.btnChgBtnLabel.Name = "btnChgBtnLabel"
        Me.btnChgBtnLabel.UseVisualStyleBackColor = True
        '
        'GroupBox30
        '
        Me.GroupBox30.Controls.Add(Me.chkEnableNotificationSoundForAlert)
        Me.GroupBox30.Controls.Add(Me.chkShowTransationForm)
        Me.GroupBox30.Controls.Add(Me.chkAutoPop)
        resources.ApplyResources(Me.GroupBox30, "GroupBox30")
        Me.GroupBox30.Name = "GroupBox30"
        Me.GroupBox30.TabStop = False
        '
        'chkEnableNotificationSoundForAlert
        '
        resources.ApplyResources(Me.chkEnableNotificationSoundForAlert, "chkEnableNotificationSoundForAlert")
        Me.chkEnableNotificationSoundForAlert.Name = "chkEnableNotificationSoundForAlert"
        Me.chkEnableNotificationSoundForAlert.UseVisualStyleBackColor = True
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
        'GroupBox
        '
        Me.GroupBox.Controls.Add(Me.GroupBox39)
        Me.GroupBox.Controls.Add(Me.chkClearBtn)
        Me.GroupBox.Controls.Add(Me.txtOrderText)
        Me.GroupBox.Controls.Add(Me.chkOrderAllowZeroTrans)
        Me.GroupBox.Controls.Add(Me.chkDisableLayoutBtn)
        Me.GroupBox.Controls.Add(Me.nuCategoryItemLimit)
        Me.GroupBox.Controls.Add(Me.Label89)
        Me.GroupBox.Controls.Add(Me.chkHideSetSidebar)
        Me.GroupBox.Controls.Add(Me.chkDisableNewOrder)
        Me.GroupBox.Controls.Add(Me.chkExactConfirm)
        Me.GroupBox.Controls.Add(Me.chkRounding)
        Me.GroupBox.Controls.Add(Me.chkOrderConfirm)
        Me.GroupBox.Controls.Add(Me.cboRoundUpMethod)
        Me.GroupBox.Controls.Add(Me.chkHideAllCategories)
        Me.GroupBox.Controls.Add(Me.GroupBox4)
        Me.GroupBox.Controls.Add(Me.nuRoundUp)
        Me.GroupBox.Controls.Add(Me.chkBtnImage)
        Me.GroupBox.Controls.Add(Me.chkCashBtn)
        Me.GroupBox.Controls.Add(Me.chkOrderBtn)
        Me.GroupBox.Controls.Add(Me.chkBtnOther)
        resources.ApplyResources(Me.GroupBox, "GroupBox")
        Me.GroupBox.Name = "GroupBox"
        Me.GroupBox.TabStop = False
        '
        'GroupBox39
        '
        Me.GroupBox39.Controls.Add(Me.chkIncItemOnhandSearch)
        Me.GroupBox39.Controls.Add(Me.chkIncItemPriceSearch)
        Me.GroupBox39.Controls.Add(Me.chkIncItemDescSearch)
        resources.ApplyResources(Me.GroupBox39, "GroupBox39")
        Me.GroupBox39.Name = "GroupBox39"
        Me.GroupBox39.TabStop = False
        '
        'chkIncItemOnhandSearch
        '
        resources.ApplyResources(Me.chkIncItemOnhandSearch, "chkIncItemOnhandSearch")
        Me.chkIncItemOnhandSearch.Name = "chkIncItemOnhandSearch"
        Me.chkIncItemOnhandSearch.UseVisualStyleBackColor = True
        '
        'chkIncItemPriceSearch
        '
        resources.ApplyResources(Me.chkIncItemPriceSearch, "chkIncItemPriceSearch")
        Me.chkIncItemPriceSearch.Name = "chkIncItemPriceSearch"
        Me.chkIncItemPriceSearch.UseVisualStyleBackColor = True
        '
        'chkIncItemDescSearch
        '
        resources.ApplyResources(Me.chkIncItemDescSearch, "chkIncItemDescSearch")
        Me.chkIncItemDescSearch.Name = "chkIncItemDescSearch"
        Me.chkIncItemDescSearch.UseVisualStyleBackColor = True
        '
        'chkClearBtn
        '
        resources.ApplyResources(Me.chkClearBtn, "chkClearBtn")
        Me.chkClearBtn.Checked = True
        Me.chkClearBtn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkClearBtn.Name = "chkClearBtn"
        Me.chkClearBtn.UseVisualStyleBackColor = True
        '
        'txtOrderText
        '
        resources.ApplyResources(Me.txtOrderText, "txtOrderText")
        Me.txtOrderText.Name = "txtOrderText"
        '
        'chkOrderAllowZeroTrans
        '
        resources.ApplyResources(Me.chkOrderAllowZeroTrans, "chkOrderAllowZeroTrans")
        Me.chkOrderAllowZeroTrans.Name = "chkOrderAllowZeroTrans"
        Me.chkOrderAllowZeroTrans.UseVisualStyleBackColor = True
        '
        'chkDisableLayoutBtn
        '
        resources.ApplyResources(Me.chkDisableLayoutBtn, "chkDisableLayoutBtn")
        Me.chkDisableLayoutBtn.Name = "chkDisableLayoutBtn"
        Me.chkDisableLayoutBtn.UseVisualStyleBackColor = True
        '
        'nuCategoryItemLimit
        '
        resources.ApplyResources(Me.nuCategoryItemLimit, "nuCategoryItemLimit")
        Me.nuCategoryItemLimit.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuCategoryItemLimit.Name = "nuCategoryItemLimit"
        Me.nuCategoryItemLimit.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'Label89
        '
        resources.ApplyResources(Me.Label89, "Label89")
        Me.Label89.Name = "Label89"
        '
        'chkHideSetSidebar
        '
        resources.ApplyResources(Me.chkHideSetSidebar, "chkHideSetSidebar")
        Me.chkHideSetSidebar.Name = "chkHideSetSidebar"
        Me.chkHideSetSidebar.UseVisualStyleBackColor = True
        '
        'chkDisableNewOrder
        '
        resources.ApplyResources(Me.chkDisableNewOrder, "chkDisableNewOrder")
        Me.chkDisableNewOrder.Name = "chkDisableNewOrder"
        Me.chkDisableNewOrder.UseVisualStyleBackColor = True
        '
        'chkExactConfirm
        '
        resources.ApplyResources(Me.chkExactConfirm, "chkExactConfirm")
        Me.chkExactConfirm.Checked = True
        Me.chkExactConfirm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExactConfirm.Name = "chkExactConfirm"
        Me.chkExactConfirm.UseVisualStyleBackColor = True
        '
        'chkRounding
        '
        resources.ApplyResources(Me.chkRounding, "chkRounding")
        Me.chkRounding.Name = "chkRounding"
        Me.chkRounding.UseVisualStyleBackColor = True
        '
        'chkOrderConfirm
        '
        resources.ApplyResources(Me.chkOrderConfirm, "chkOrderConfirm")
        Me.chkOrderConfirm.Checked = True
        Me.chkOrderConfirm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOrderConfirm.Name = "chkOrderConfirm"
        Me.chkOrderConfirm.UseVisualStyleBackColor = True
        '
        'cboRoundUpMethod
        '
        Me.cboRoundUpMethod.FormattingEnabled = True
        Me.cboRoundUpMethod.Items.AddRange(New Object() {resources.GetString("cboRoundUpMethod.Items"), resources.GetString("cboRoundUpMethod.Items1"), resources.GetString("cboRoundUpMethod.Items2")})
        resources.ApplyResources(Me.cboRoundUpMethod, "cboRoundUpMethod")
        Me.cboRoundUpMethod.Name = "cboRoundUpMethod"
        '
        'chkHideAllCategories
        '
        resources.ApplyResources(Me.chkHideAllCategories, "chkHideAllCategories")
        Me.chkHideAllCategories.Name = "chkHideAllCategories"
        Me.chkHideAllCategories.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkItemBtnShowPrice)
        Me.GroupBox4.Controls.Add(Me.chkItemBtnShowOnhand)
        Me.GroupBox4.Controls.Add(Me.Label87)
        Me.GroupBox4.Controls.Add(Me.nuItemPanelHeight)
        Me.GroupBox4.Controls.Add(Me.Label99)
        Me.GroupBox4.Controls.Add(Me.nuItemBtnWidth)
        Me.GroupBox4.Controls.Add(Me.Label98)
        Me.GroupBox4.Controls.Add(Me.nuItemBtnHeight)
        Me.GroupBox4.Controls.Add(Me.chkItemBtnShowItemName)
        Me.GroupBox4.Controls.Add(Me.Label26)
        Me.GroupBox4.Controls.Add(Me.chkItemBtnShowDesc)
        Me.GroupBox4.Controls.Add(Me.nuItemBtnFontSize)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'chkItemBtnShowPrice
        '
        resources.ApplyResources(Me.chkItemBtnShowPrice, "chkItemBtnShowPrice")
        Me.chkItemBtnShowPrice.Name = "chkItemBtnShowPrice"
        Me.chkItemBtnShowPrice.UseVisualStyleBackColor = True
        '
        'chkItemBtnShowOnhand
        '
        resources.ApplyResources(Me.chkItemBtnShowOnhand, "chkItemBtnShowOnhand")
        Me.chkItemBtnShowOnhand.Name = "chkItemBtnShowOnhand"
        Me.chkItemBtnShowOnhand.UseVisualStyleBackColor = True
        '
        'Label87
        '
        resources.ApplyResources(Me.Label87, "Label87")
        Me.Label87.Name = "Label87"
        '
        'nuItemPanelHeight
        '
        resources.ApplyResources(Me.nuItemPanelHeight, "nuItemPanelHeight")
        Me.nuItemPanelHeight.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuItemPanelHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuItemPanelHeight.Name = "nuItemPanelHeight"
        Me.nuItemPanelHeight.Value = New Decimal(New Integer() {260, 0, 0, 0})
        '
        'Label99
        '
        resources.ApplyResources(Me.Label99, "Label99")
        Me.Label99.Name = "Label99"
        '
        'nuItemBtnWidth
        '
        resources.ApplyResources(Me.nuItemBtnWidth, "nuItemBtnWidth")
        Me.nuItemBtnWidth.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuItemBtnWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuItemBtnWidth.Name = "nuItemBtnWidth"
        Me.nuItemBtnWidth.Value = New Decimal(New Integer() {103, 0, 0, 0})
        '
        'Label98
        '
        resources.ApplyResources(Me.Label98, "Label98")
        Me.Label98.Name = "Label98"
        '
        'nuItemBtnHeight
        '
        resources.ApplyResources(Me.nuItemBtnHeight, "nuItemBtnHeight")
        Me.nuItemBtnHeight.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuItemBtnHeight.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuItemBtnHeight.Name = "nuItemBtnHeight"
        Me.nuItemBtnHeight.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'chkItemBtnShowItemName
        '
        resources.ApplyResources(Me.chkItemBtnShowItemName, "chkItemBtnShowItemName")
        Me.chkItemBtnShowItemName.Name = "chkItemBtnShowItemName"
        Me.chkItemBtnShowItemName.UseVisualStyleBackColor = True
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'chkItemBtnShowDesc
        '
        resources.ApplyResources(Me.chkItemBtnShowDesc, "chkItemBtnShowDesc")
        Me.chkItemBtnShowDesc.Name = "chkItemBtnShowDesc"
        Me.chkItemBtnShowDesc.UseVisualStyleBackColor = True
        '
        'nuItemBtnFontSize
        '
        resources.ApplyResources(Me.nuItemBtnFontSize, "nuItemBtnFontSize")
        Me.nuItemBtnFontSize.Name = "nuItemBtnFontSize"
        Me.nuItemBtnFontSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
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
        'chkCashBtn
        '
        resources.ApplyResources(Me.chkCashBtn, "chkCashBtn")
        Me.chkCashBtn.Checked = True
        Me.chkCashBtn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCashBtn.Name = "chkCashBtn"
        Me.chkCashBtn.UseVisualStyleBackColor = True
        '
        'chkOrderBtn
        '
        resources.ApplyResources(Me.chkOrderBtn, "chkOrderBtn")
        Me.chkOrderBtn.Checked = True
        Me.chkOrderBtn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOrderBtn.Name = "chkOrderBtn"
        Me.chkOrderBtn.UseVisualStyleBackColor = True
        '
        'chkBtnOther
        '
        resources.ApplyResources(Me.chkBtnOther, "chkBtnOther")
        Me.chkBtnOther.Checked = True
        Me.chkBtnOther.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBtnOther.Name = "chkBtnOther"
        Me.chkBtnOther.UseVisualStyleBackColor = True
        '
        'cboCustDltandSign
        '
        Me.cboCustDltandSign.Controls.Add(Me.GroupBox9)
        Me.cboCustDltandSign.Controls.Add(Me.grpReceiptFooter)
        Me.cboCustDltandSign.Controls.Add(Me.chkHideRestaurantStatus)
        Me.cboCustDltandSign.Controls.Add(Me.GroupBox62)
        Me.cboCustDltandSign.Controls.Add(Me.txtReceiptNo)
        Me.cboCustDltandSign.Controls.Add(Me.Label46)
        Me.cboCustDltandSign.Controls.Add(Me.grpReceiptHeader)
        resources.ApplyResources(Me.cboCustDltandSign, "cboCustDltandSign")
        Me.cboCustDltandSign.Name = "cboCustDltandSign"
        Me.cboCustDltandSign.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.nuBlockVoidReceiptAfterDays)
        Me.GroupBox9.Controls.Add(Me.Label3)
        Me.GroupBox9.Controls.Add(Me.nuVoidReceiptAuthLevel)
        Me.GroupBox9.Controls.Add(Me.Label49)
        Me.GroupBox9.Controls.Add(Me.chkPrintReceiptDirectly)
        Me.GroupBox9.Controls.Add(Me.chkShowFirstPaymentType)
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'nuBlockVoidReceiptAfterDays
        '
        resources.ApplyResources(Me.nuBlockVoidReceiptAfterDays, "nuBlockVoidReceiptAfterDays")
        Me.nuBlockVoidReceiptAfterDays.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuBlockVoidReceiptAfterDays.Name = "nuBlockVoidReceiptAfterDays"
        Me.nuBlockVoidReceiptAfterDays.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'nuVoidReceiptAuthLevel
        '
        resources.ApplyResources(Me.nuVoidReceiptAuthLevel, "nuVoidReceiptAuthLevel")
        Me.nuVoidReceiptAuthLevel.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuVoidReceiptAuthLevel.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuVoidReceiptAuthLevel.Name = "nuVoidReceiptAuthLevel"
        Me.nuVoidReceiptAuthLevel.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Name = "Label49"
        '
        'chkPrintReceiptDirectly
        '
        resources.ApplyResources(Me.chkPrintReceiptDirectly, "chkPrintReceiptDirectly")
        Me.chkPrintReceiptDirectly.Name = "chkPrintReceiptDirectly"
        Me.chkPrintReceiptDirectly.UseVisualStyleBackColor = True
        '
        'chkShowFirstPaymentType
        '
        resources.ApplyResources(Me.chkShowFirstPaymentType, "chkShowFirstPaymentType")
        Me.chkShowFirstPaymentType.Name = "chkShowFirstPaymentType"
        Me.chkShowFirstPaymentType.UseVisualStyleBackColor = True
        '
        'grpReceiptFooter
        '
        Me.grpReceiptFooter.Controls.Add(Me.txtFooterDiscText)
        Me.grpReceiptFooter.Controls.Add(Me.nuFooterCustDltandSignFontSize)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterServiceCharge)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterSrvcDesc)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterDeliveryCharge)
        Me.grpReceiptFooter.Controls.Add(Me.nuExtraDiscPercentDecimal)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterItemCount)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterQRCode)
        Me.grpReceiptFooter.Controls.Add(Me.txtFooterCustDltandSignTitle)
        Me.grpReceiptFooter.Controls.Add(Me.Label52)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterCustDltandSign)
        Me.grpReceiptFooter.Controls.Add(Me.lblFooterAlign)
        Me.grpReceiptFooter.Controls.Add(Me.cboFooterAlign)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterRecepit)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterChange)
        Me.grpReceiptFooter.Controls.Add(Me.ckhFooterOrderReceipt)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterTendered)
        Me.grpReceiptFooter.Controls.Add(Me.rtfFooter)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterPrintItem)
        Me.grpReceiptFooter.Controls.Add(Me.txtTextNett)
        Me.grpReceiptFooter.Controls.Add(Me.txtTextBeforeRounding)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterBeforeRounding)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterTaxDesc)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterSrvc)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterTax)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterNett)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterExtraDisc)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterRoundUp)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterGrandTotal)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterTotal)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterDisc)
        resources.ApplyResources(Me.grpReceiptFooter, "grpReceiptFooter")
        Me.grpReceiptFooter.Name = "grpReceiptFooter"
        Me.grpReceiptFooter.TabStop = False
        '
        'txtFooterDiscText
        '
        resources.ApplyResources(Me.txtFooterDiscText, "txtFooterDiscText")
        Me.txtFooterDiscText.Name = "txtFooterDiscText"
        '
        'nuFooterCustDltandSignFontSize
        '
        resources.ApplyResources(Me.nuFooterCustDltandSignFontSize, "nuFooterCustDltandSignFontSize")
        Me.nuFooterCustDltandSignFontSize.Name = "nuFooterCustDltandSignFontSize"
        '
        'chkFooterServiceCharge
        '
        resources.ApplyResources(Me.chkFooterServiceCharge, "chkFooterServiceCharge")
        Me.chkFooterServiceCharge.Name = "chkFooterServiceCharge"
        Me.chkFooterServiceCharge.UseVisualStyleBackColor = True
        '
        'chkFooterSrvcDesc
        '
        resources.ApplyResources(Me.chkFooterSrvcDesc, "chkFooterSrvcDesc")
        Me.chkFooterSrvcDesc.Name = "chkFooterSrvcDesc"
        Me.chkFooterSrvcDesc.UseVisualStyleBackColor = True
        '
        'chkFooterDeliveryCharge
        '
        resources.ApplyResources(Me.chkFooterDeliveryCharge, "chkFooterDeliveryCharge")
        Me.chkFooterDeliveryCharge.Name = "chkFooterDeliveryCharge"
        Me.chkFooterDeliveryCharge.UseVisualStyleBackColor = True
        '
        'nuExtraDiscPercentDecimal
        '
        resources.ApplyResources(Me.nuExtraDiscPercentDecimal, "nuExtraDiscPercentDecimal")
        Me.nuExtraDiscPercentDecimal.Name = "nuExtraDiscPercentDecimal"
        '
        'chkFooterItemCount
        '
        resources.ApplyResources(Me.chkFooterItemCount, "chkFooterItemCount")
        Me.chkFooterItemCount.Name = "chkFooterItemCount"
        Me.chkFooterItemCount.UseVisualStyleBackColor = True
        '
        'chkFooterQRCode
        '
        resources.ApplyResources(Me.chkFooterQRCode, "chkFooterQRCode")
        Me.chkFooterQRCode.Name = "chkFooterQRCode"
        Me.chkFooterQRCode.UseVisualStyleBackColor = True
        '
        'txtFooterCustDltandSignTitle
        '
        resources.ApplyResources(Me.txtFooterCustDltandSignTitle, "txtFooterCustDltandSignTitle")
        Me.txtFooterCustDltandSignTitle.Name = "txtFooterCustDltandSignTitle"
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
        '
        'chkFooterCustDltandSign
        '
        resources.ApplyResources(Me.chkFooterCustDltandSign, "chkFooterCustDltandSign")
        Me.chkFooterCustDltandSign.Name = "chkFooterCustDltandSign"
        Me.chkFooterCustDltandSign.UseVisualStyleBackColor = True
        '
        'lblFooterAlign
        '
        resources.ApplyResources(Me.lblFooterAlign, "lblFooterAlign")
        Me.lblFooterAlign.Name = "lblFooterAlign"
        '
        'cboFooterAlign
        '
        Me.cboFooterAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboFooterAlign, "cboFooterAlign")
        Me.cboFooterAlign.FormattingEnabled = True
        Me.cboFooterAlign.Items.AddRange(New Object() {resources.GetString("cboFooterAlign.Items"), resources.GetString("cboFooterAlign.Items1"), resources.GetString("cboFooterAlign.Items2")})
        Me.cboFooterAlign.Name = "cboFooterAlign"
        '
        'chkFooterRecepit
        '
        resources.ApplyResources(Me.chkFooterRecepit, "chkFooterRecepit")
        Me.chkFooterRecepit.Name = "chkFooterRecepit"
        Me.chkFooterRecepit.UseVisualStyleBackColor = True
        '
        'chkFooterChange
        '
        resources.ApplyResources(Me.chkFooterChange, "chkFooterChange")
        Me.chkFooterChange.Name = "chkFooterChange"
        Me.chkFooterChange.UseVisualStyleBackColor = True
        '
        'ckhFooterOrderReceipt
        '
        resources.ApplyResources(Me.ckhFooterOrderReceipt, "ckhFooterOrderReceipt")
        Me.ckhFooterOrderReceipt.Name = "ckhFooterOrderReceipt"
        Me.ckhFooterOrderReceipt.UseVisualStyleBackColor = True
        '
        'chkFooterTendered
        '
        resources.ApplyResources(Me.chkFooterTendered, "chkFooterTendered")
        Me.chkFooterTendered.Name = "chkFooterTendered"
        Me.chkFooterTendered.UseVisualStyleBackColor = True
        '
        'rtfFooter
        '
        resources.ApplyResources(Me.rtfFooter, "rtfFooter")
        Me.rtfFooter.Name = "rtfFooter"
        '
        'chkFooterPrintItem
        '
        resources.ApplyResources(Me.chkFooterPrintItem, "chkFooterPrintItem")
        Me.chkFooterPrintItem.Checked = True
        Me.chkFooterPrintItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFooterPrintItem.Name = "chkFooterPrintItem"
        Me.chkFooterPrintItem.UseVisualStyleBackColor = True
        '
        'txtTextNett
        '
        resources.ApplyResources(Me.txtTextNett, "txtTextNett")
        Me.txtTextNett.Name = "txtTextNett"
        '
        'txtTextBeforeRounding
        '
        resources.ApplyResources(Me.txtTextBeforeRounding, "txtTextBeforeRounding")
        Me.txtTextBeforeRounding.Name = "txtTextBeforeRounding"
        '
        'chkFooterBeforeRounding
        '
        resources.ApplyResources(Me.chkFooterBeforeRounding, "chkFooterBeforeRounding")
        Me.chkFooterBeforeRounding.Name = "chkFooterBeforeRounding"
        Me.chkFooterBeforeRounding.UseVisualStyleBackColor = True
        '
        'chkFooterTaxDesc
        '
        resources.ApplyResources(Me.chkFooterTaxDesc, "chkFooterTaxDesc")
        Me.chkFooterTaxDesc.Name = "chkFooterTaxDesc"
        Me.chkFooterTaxDesc.UseVisualStyleBackColor = True
        '
        'chkFooterSrvc
        '
        resources.ApplyResources(Me.chkFooterSrvc, "chkFooterSrvc")
        Me.chkFooterSrvc.Name = "chkFooterSrvc"
        Me.chkFooterSrvc.UseVisualStyleBackColor = True
        '
        'chkFooterTax
        '
        resources.ApplyResources(Me.chkFooterTax, "chkFooterTax")
        Me.chkFooterTax.Name = "chkFooterTax"
        Me.chkFooterTax.UseVisualStyleBackColor = True
        '
        'chkFooterNett
        '
        resources.ApplyResources(Me.chkFooterNett, "chkFooterNett")
        Me.chkFooterNett.Name = "chkFooterNett"
        Me.chkFooterNett.UseVisualStyleBackColor = True
        '
        'chkFooterExtraDisc
        '
        resources.ApplyResources(Me.chkFooterExtraDisc, "chkFooterExtraDisc")
        Me.chkFooterExtraDisc.Name = "chkFooterExtraDisc"
        Me.chkFooterExtraDisc.UseVisualStyleBackColor = True
        '
        'chkFooterRoundUp
        '
        resources.ApplyResources(Me.chkFooterRoundUp, "chkFooterRoundUp")
        Me.chkFooterRoundUp.Name = "chkFooterRoundUp"
        Me.chkFooterRoundUp.UseVisualStyleBackColor = True
        '
        'chkFooterGrandTotal
        '
        resources.ApplyResources(Me.chkFooterGrandTotal, "chkFooterGrandTotal")
        Me.chkFooterGrandTotal.Name = "chkFooterGrandTotal"
        Me.chkFooterGrandTotal.UseVisualStyleBackColor = True
        '
        'chkFooterTotal
        '
        resources.ApplyResources(Me.chkFooterTotal, "chkFooterTotal")
        Me.chkFooterTotal.Name = "chkFooterTotal"
        Me.chkFooterTotal.UseVisualStyleBackColor = True
        '
        'chkFooterDisc
        '
        resources.ApplyResources(Me.chkFooterDisc, "chkFooterDisc")
        Me.chkFooterDisc.Name = "chkFooterDisc"
        Me.chkFooterDisc.UseVisualStyleBackColor = True
        '
        'chkHideRestaurantStatus
        '
        resources.ApplyResources(Me.chkHideRestaurantStatus, "chkHideRestaurantStatus")
        Me.chkHideRestaurantStatus.Name = "chkHideRestaurantStatus"
        Me.chkHideRestaurantStatus.UseVisualStyleBackColor = True
        '
        'GroupBox62
        '
        Me.GroupBox62.Controls.Add(Me.chkUseLogoCashFooter)
        Me.GroupBox62.Controls.Add(Me.chkUseLogoOrderFooter)
        Me.GroupBox62.Controls.Add(Me.Label69)
        Me.GroupBox62.Controls.Add(Me.chkUseLogoOrder)
        Me.GroupBox62.Controls.Add(Me.chkUseLogo)
        Me.GroupBox62.Controls.Add(Me.picReceiptLogo)
        Me.GroupBox62.Controls.Add(Me.btnReceiptLogo)
        Me.GroupBox62.Controls.Add(Me.txtReceiptLogo)
        resources.ApplyResources(Me.GroupBox62, "GroupBox62")
        Me.GroupBox62.Name = "GroupBox62"
        Me.GroupBox62.TabStop = False
        '
        'chkUseLogoCashFooter
        '
        resources.ApplyResources(Me.chkUseLogoCashFooter, "chkUseLogoCashFooter")
        Me.chkUseLogoCashFooter.Name = "chkUseLogoCashFooter"
        Me.chkUseLogoCashFooter.UseVisualStyleBackColor = True
        '
        'chkUseLogoOrderFooter
        '
        resources.ApplyResources(Me.chkUseLogoOrderFooter, "chkUseLogoOrderFooter")
        Me.chkUseLogoOrderFooter.Name = "chkUseLogoOrderFooter"
        Me.chkUseLogoOrderFooter.UseVisualStyleBackColor = True
        '
        'Label69
        '
        resources.ApplyResources(Me.Label69, "Label69")
        Me.Label69.Name = "Label69"
        '
        'chkUseLogoOrder
        '
        resources.ApplyResources(Me.chkUseLogoOrder, "chkUseLogoOrder")
        Me.chkUseLogoOrder.Checked = True
        Me.chkUseLogoOrder.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseLogoOrder.Name = "chkUseLogoOrder"
        Me.chkUseLogoOrder.UseVisualStyleBackColor = True
        '
        'chkUseLogo
        '
        resources.ApplyResources(Me.chkUseLogo, "chkUseLogo")
        Me.chkUseLogo.Checked = True
        Me.chkUseLogo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseLogo.Name = "chkUseLogo"
        Me.chkUseLogo.UseVisualStyleBackColor = True
        '
        'picReceiptLogo
        '
        Me.picReceiptLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picReceiptLogo, "picReceiptLogo")
        Me.picReceiptLogo.Name = "picReceiptLogo"
        Me.picReceiptLogo.TabStop = False
        '
        'btnReceiptLogo
        '
        resources.ApplyResources(Me.btnReceiptLogo, "btnReceiptLogo")
        Me.btnReceiptLogo.Name = "btnReceiptLogo"
        Me.btnReceiptLogo.UseVisualStyleBackColor = True
        '
        'txtReceiptLogo
        '
        resources.ApplyResources(Me.txtReceiptLogo, "txtReceiptLogo")
        Me.txtReceiptLogo.Name = "txtReceiptLogo"
        Me.txtReceiptLogo.ReadOnly = True
        '
        'txtReceiptNo
        '
        resources.ApplyResources(Me.txtReceiptNo, "txtReceiptNo")
        Me.txtReceiptNo.Name = "txtReceiptNo"
        '
        'Label46
        '
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.Name = "Label46"
        '
        'grpReceiptHeader
        '
        Me.grpReceiptHeader.Controls.Add(Me.btnReceiptHeader)
        Me.grpReceiptHeader.Controls.Add(Me.GroupBox22)
        Me.grpReceiptHeader.Controls.Add(Me.btnPosCompulsory)
        resources.ApplyResources(Me.grpReceiptHeader, "grpReceiptHeader")
        Me.grpReceiptHeader.Name = "grpReceiptHeader"
        Me.grpReceiptHeader.TabStop = False
        '
        'btnReceiptHeader
        '
        resources.ApplyResources(Me.btnReceiptHeader, "btnReceiptHeader")
        Me.btnReceiptHeader.Name = "btnReceiptHeader"
        Me.btnReceiptHeader.UseVisualStyleBackColor = True
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.Label86)
        Me.GroupBox22.Controls.Add(Me.nuQRCodeWidth)
        Me.GroupBox22.Controls.Add(Me.btnSelectQRCode)
        Me.GroupBox22.Controls.Add(Me.txtQRCodeImg)
        Me.GroupBox22.Controls.Add(Me.Label82)
        Me.GroupBox22.Controls.Add(Me.Label81)
        Me.GroupBox22.Controls.Add(Me.txtQRcodelink)
        Me.GroupBox22.Controls.Add(Me.PictureBox1)
        Me.GroupBox22.Controls.Add(Me.btnQrGenerate)
        resources.ApplyResources(Me.GroupBox22, "GroupBox22")
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.TabStop = False
        '
        'Label86
        '
        resources.ApplyResources(Me.Label86, "Label86")
        Me.Label86.Name = "Label86"
        '
        'nuQRCodeWidth
        '
        resources.ApplyResources(Me.nuQRCodeWidth, "nuQRCodeWidth")
        Me.nuQRCodeWidth.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuQRCodeWidth.Name = "nuQRCodeWidth"
        Me.nuQRCodeWidth.Value = New Decimal(New Integer() {150, 0, 0, 0})
        '
        'btnSelectQRCode
        '
        resources.ApplyResources(Me.btnSelectQRCode, "btnSelectQRCode")
        Me.btnSelectQRCode.Name = "btnSelectQRCode"
        Me.btnSelectQRCode.UseVisualStyleBackColor = True
        '
        'txtQRCodeImg
        '
        resources.ApplyResources(Me.txtQRCodeImg, "txtQRCodeImg")
        Me.txtQRCodeImg.Name = "txtQRCodeImg"
        '
        'Label82
        '
        resources.ApplyResources(Me.Label82, "Label82")
        Me.Label82.Name = "Label82"
        '
        'Label81
        '
        resources.ApplyResources(Me.Label81, "Label81")
        Me.Label81.Name = "Label81"
        '
        'txtQRcodelink
        '
        resources.ApplyResources(Me.txtQRcodelink, "txtQRcodelink")
        Me.txtQRcodelink.Name = "txtQRcodelink"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.noPhoto
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'btnQrGenerate
        '
        resources.ApplyResources(Me.btnQrGenerate, "btnQrGenerate")
        Me.btnQrGenerate.Name = "btnQrGenerate"
        Me.btnQrGenerate.UseVisualStyleBackColor = True
        '
        'btnPosCompulsory
        '
        resources.ApplyResources(Me.btnPosCompulsory, "btnPosCompulsory")
        Me.btnPosCompulsory.Name = "btnPosCompulsory"
        Me.btnPosCompulsory.UseVisualStyleBackColor = True
        '
        'tsPrinter
        '
        Me.tsPrinter.Controls.Add(Me.btnPrinters)
        Me.tsPrinter.Controls.Add(Me.GroupBox44)
        Me.tsPrinter.Controls.Add(Me.gbCagetoryPrinterSett)
        resources.ApplyResources(Me.tsPrinter, "tsPrinter")
        Me.tsPrinter.Name = "tsPrinter"
        Me.tsPrinter.UseVisualStyleBackColor = True
        '
        'btnPrinters
        '
        resources.ApplyResources(Me.btnPrinters, "btnPrinters")
        Me.btnPrinters.Name = "btnPrinters"
        Me.btnPrinters.UseVisualStyleBackColor = True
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
        Me.gbCagetoryPrinterSett.Controls.Add(Me.lstPrinter)
        Me.gbCagetoryPrinterSett.Controls.Add(Me.lstCategory)
        Me.gbCagetoryPrinterSett.Controls.Add(Me.Label162)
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
        'lstPrinter
        '
        Me.lstPrinter.FormattingEnabled = True
        resources.ApplyResources(Me.lstPrinter, "lstPrinter")
        Me.lstPrinter.Items.AddRange(New Object() {resources.GetString("lstPrinter.Items"), resources.GetString("lstPrinter.Items1"), resources.GetString("lstPrinter.Items2"), resources.GetString("lstPrinter.Items3"), resources.GetString("lstPrinter.Items4"), resources.GetString("lstPrinter.Items5"), resources.GetString("lstPrinter.Items6"), resources.GetString("lstPrinter.Items7"), resources.GetString("lstPrinter.Items8"), resources.GetString("lstPrinter.Items9")})
        Me.lstPrinter.Name = "lstPrinter"
        '
        'lstCategory
        '
        Me.lstCategory.FormattingEnabled = True
        resources.ApplyResources(Me.lstCategory, "lstCategory")
        Me.lstCategory.Name = "lstCategory"
        '
        'Label162
        '
        resources.ApplyResources(Me.Label162, "Label162")
        Me.Label162.Name = "Label162"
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
        'tsTax
        '
        Me.tsTax.Controls.Add(Me.GroupBox32)
        Me.tsTax.Controls.Add(Me.GroupBox17)
        Me.tsTax.Controls.Add(Me.GroupBox13)
        resources.ApplyResources(Me.tsTax, "tsTax")
        Me.tsTax.Name = "tsTax"
        Me.tsTax.UseVisualStyleBackColor = True
        '
        'GroupBox32
        '
        Me.GroupBox32.Controls.Add(Me.Label124)
        Me.GroupBox32.Controls.Add(Me.txtTourismTaxDesc)
        Me.GroupBox32.Controls.Add(Me.Label120)
        Me.GroupBox32.Controls.Add(Me.cboTourismTaxType)
        Me.GroupBox32.Controls.Add(Me.txtTourismTaxAmount)
        Me.GroupBox32.Controls.Add(Me.Label123)
        Me.GroupBox32.Controls.Add(Me.Label108)
        Me.GroupBox32.Controls.Add(Me.Label111)
        Me.GroupBox32.Controls.Add(Me.chkHeaderTourismTaxNo)
        Me.GroupBox32.Controls.Add(Me.txtTourismTaxNo)
        Me.GroupBox32.Controls.Add(Me.Label112)
        Me.GroupBox32.Controls.Add(Me.txtTourismTaxLabelLong)
        Me.GroupBox32.Controls.Add(Me.Label114)
        Me.GroupBox32.Controls.Add(Me.Label118)
        Me.GroupBox32.Controls.Add(Me.txtTourismTaxLabel)
        Me.GroupBox32.Controls.Add(Me.Label119)
        Me.GroupBox32.Controls.Add(Me.chkTourismTaxEnabled)
        resources.ApplyResources(Me.GroupBox32, "GroupBox32")
        Me.GroupBox32.Name = "GroupBox32"
        Me.GroupBox32.TabStop = False
        '
        'Label124
        '
        resources.ApplyResources(Me.Label124, "Label124")
        Me.Label124.Name = "Label124"
        '
        'txtTourismTaxDesc
        '
        resources.ApplyResources(Me.txtTourismTaxDesc, "txtTourismTaxDesc")
        Me.txtTourismTaxDesc.Name = "txtTourismTaxDesc"
        '
        'Label120
        '
        resources.ApplyResources(Me.Label120, "Label120")
        Me.Label120.Name = "Label120"
        '
        'cboTourismTaxType
        '
        Me.cboTourismTaxType.DisplayMember = "Percentage"
        resources.ApplyResources(Me.cboTourismTaxType, "cboTourismTaxType")
        Me.cboTourismTaxType.FormattingEnabled = True
        Me.cboTourismTaxType.Items.AddRange(New Object() {resources.GetString("cboTourismTaxType.Items")})
        Me.cboTourismTaxType.Name = "cboTourismTaxType"
        '
        'txtTourismTaxAmount
        '
        resources.ApplyResources(Me.txtTourismTaxAmount, "txtTourismTaxAmount")
        Me.txtTourismTaxAmount.Name = "txtTourismTaxAmount"
        '
        'Label123
        '
        resources.ApplyResources(Me.Label123, "Label123")
        Me.Label123.Name = "Label123"
        '
        'Label108
        '
        resources.ApplyResources(Me.Label108, "Label108")
        Me.Label108.Name = "Label108"
        '
        'Label111
        '
        resources.ApplyResources(Me.Label111, "Label111")
        Me.Label111.Name = "Label111"
        '
        'chkHeaderTourismTaxNo
        '
        resources.ApplyResources(Me.chkHeaderTourismTaxNo, "chkHeaderTourismTaxNo")
        Me.chkHeaderTourismTaxNo.Name = "chkHeaderTourismTaxNo"
        Me.chkHeaderTourismTaxNo.UseVisualStyleBackColor = True
        '
        'txtTourismTaxNo
        '
        resources.ApplyResources(Me.txtTourismTaxNo, "txtTourismTaxNo")
        Me.txtTourismTaxNo.Name = "txtTourismTaxNo"
        '
        'Label112
        '
        resources.ApplyResources(Me.Label112, "Label112")
        Me.Label112.Name = "Label112"
        '
        'txtTourismTaxLabelLong
        '
        resources.ApplyResources(Me.txtTourismTaxLabelLong, "txtTourismTaxLabelLong")
        Me.txtTourismTaxLabelLong.Name = "txtTourismTaxLabelLong"
        '
        'Label114
        '
        resources.ApplyResources(Me.Label114, "Label114")
        Me.Label114.Name = "Label114"
        '
        'Label118
        '
        resources.ApplyResources(Me.Label118, "Label118")
        Me.Label118.Name = "Label118"
        '
        'txtTourismTaxLabel
        '
        resources.ApplyResources(Me.txtTourismTaxLabel, "txtTourismTaxLabel")
        Me.txtTourismTaxLabel.Name = "txtTourismTaxLabel"
        '
        'Label119
        '
        resources.ApplyResources(Me.Label119, "Label119")
        Me.Label119.Name = "Label119"
        '
        'chkTourismTaxEnabled
        '
        resources.ApplyResources(Me.chkTourismTaxEnabled, "chkTourismTaxEnabled")
        Me.chkTourismTaxEnabled.Name = "chkTourismTaxEnabled"
        Me.chkTourismTaxEnabled.UseVisualStyleBackColor = True
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.txtSrvcChargeLabel)
        Me.GroupBox17.Controls.Add(Me.Label32)
        Me.GroupBox17.Controls.Add(Me.chkSrvcEnabled)
        Me.GroupBox17.Controls.Add(Me.chkSrvcOnline)
        Me.GroupBox17.Controls.Add(Me.txtChargeAmt)
        Me.GroupBox17.Controls.Add(Me.cboChargeType)
        Me.GroupBox17.Controls.Add(Me.Label38)
        Me.GroupBox17.Controls.Add(Me.Label39)
        resources.ApplyResources(Me.GroupBox17, "GroupBox17")
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.TabStop = False
        '
        'txtSrvcChargeLabel
        '
        resources.ApplyResources(Me.txtSrvcChargeLabel, "txtSrvcChargeLabel")
        Me.txtSrvcChargeLabel.Name = "txtSrvcChargeLabel"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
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
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Label125)
        Me.GroupBox13.Controls.Add(Me.cboTaxCode)
        Me.GroupBox13.Controls.Add(Me.chkHeaderGSTNo)
        Me.GroupBox13.Controls.Add(Me.txtGSTNo)
        Me.GroupBox13.Controls.Add(Me.Label84)
        Me.GroupBox13.Controls.Add(Me.Label83)
        Me.GroupBox13.Controls.Add(Me.Label130)
        Me.GroupBox13.Controls.Add(Me.txtTaxLabelLong)
        Me.GroupBox13.Controls.Add(Me.Label165)
        Me.GroupBox13.Controls.Add(Me.Label132)
        Me.GroupBox13.Controls.Add(Me.txtTaxLabel)
        Me.GroupBox13.Controls.Add(Me.Label131)
        Me.GroupBox13.Controls.Add(Me.chkTaxEnable)
        Me.GroupBox13.Controls.Add(Me.chkTaxOnline)
        Me.GroupBox13.Controls.Add(Me.txtTaxAmount)
        Me.GroupBox13.Controls.Add(Me.cboTaxType)
        Me.GroupBox13.Controls.Add(Me.Label31)
        Me.GroupBox13.Controls.Add(Me.Label30)
        resources.ApplyResources(Me.GroupBox13, "GroupBox13")
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.TabStop = False
        '
        'Label125
        '
        resources.ApplyResources(Me.Label125, "Label125")
        Me.Label125.Name = "Label125"
        '
        'cboTaxCode
        '
        Me.cboTaxCode.FormattingEnabled = True
        resources.ApplyResources(Me.cboTaxCode, "cboTaxCode")
        Me.cboTaxCode.Name = "cboTaxCode"
        '
        'chkHeaderGSTNo
        '
        resources.ApplyResources(Me.chkHeaderGSTNo, "chkHeaderGSTNo")
        Me.chkHeaderGSTNo.Name = "chkHeaderGSTNo"
        Me.chkHeaderGSTNo.UseVisualStyleBackColor = True
        '
        'txtGSTNo
        '
        resources.ApplyResources(Me.txtGSTNo, "txtGSTNo")
        Me.txtGSTNo.Name = "txtGSTNo"
        '
        'Label84
        '
        resources.ApplyResources(Me.Label84, "Label84")
        Me.Label84.Name = "Label84"
        '
        'Label83
        '
        resources.ApplyResources(Me.Label83, "Label83")
        Me.Label83.Name = "Label83"
        '
        'Label130
        '
        resources.ApplyResources(Me.Label130, "Label130")
        Me.Label130.Name = "Label130"
        '
        'txtTaxLabelLong
        '
        resources.ApplyResources(Me.txtTaxLabelLong, "txtTaxLabelLong")
        Me.txtTaxLabelLong.Name = "txtTaxLabelLong"
        '
        'Label165
        '
        resources.ApplyResources(Me.Label165, "Label165")
        Me.Label165.Name = "Label165"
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
        'cboTaxType
        '
        Me.cboTaxType.DisplayMember = "Percentage"
        resources.ApplyResources(Me.cboTaxType, "cboTaxType")
        Me.cboTaxType.FormattingEnabled = True
        Me.cboTaxType.Items.AddRange(New Object() {resources.GetString("cboTaxType.Items"), resources.GetString("cboTaxType.Items1"), resources.GetString("cboTaxType.Items2"), resources.GetString("cboTaxType.Items3"), resources.GetString("cboTaxType.Items4")})
        Me.cboTaxType.Name = "cboTaxType"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'tsRewards
        '
        Me.tsRewards.Controls.Add(Me.GroupBox71)
        Me.tsRewards.Controls.Add(Me.GroupBox34)
        Me.tsRewards.Controls.Add(Me.GroupBox40)
        Me.tsRewards.Controls.Add(Me.GroupBox42)
        Me.tsRewards.Controls.Add(Me.GroupBox25)
        Me.tsRewards.Controls.Add(Me.GroupBox24)
        resources.ApplyResources(Me.tsRewards, "tsRewards")
        Me.tsRewards.Name = "tsRewards"
        Me.tsRewards.UseVisualStyleBackColor = True
        '
        'GroupBox71
        '
        Me.GroupBox71.Controls.Add(Me.chkCouponAttachOnly)
        resources.ApplyResources(Me.GroupBox71, "GroupBox71")
        Me.GroupBox71.Name = "GroupBox71"
        Me.GroupBox71.TabStop = False
        '
        'chkCouponAttachOnly
        '
        resources.ApplyResources(Me.chkCouponAttachOnly, "chkCouponAttachOnly")
        Me.chkCouponAttachOnly.Name = "chkCouponAttachOnly"
        Me.chkCouponAttachOnly.UseVisualStyleBackColor = True
        '
        'GroupBox34
        '
        Me.GroupBox34.Controls.Add(Me.chkRedeemDisabledExpiredMembership)
        Me.GroupBox34.Controls.Add(Me.chkRedeemNotEarnedWithRedeemPay)
        Me.GroupBox34.Controls.Add(Me.chkRedeemNoDiscountsAllowed)
        Me.GroupBox34.Controls.Add(Me.GroupBox27)
        Me.GroupBox34.Controls.Add(Me.chkRedeemChargeTax)
        Me.GroupBox34.Controls.Add(Me.chkRedeemResetWhenMemberExpire)
        Me.GroupBox34.Controls.Add(Me.chkRewardPointAfterItemDiscount)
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
        'chkRedeemDisabledExpiredMembership
        '
        resources.ApplyResources(Me.chkRedeemDisabledExpiredMembership, "chkRedeemDisabledExpiredMembership")
        Me.chkRedeemDisabledExpiredMembership.Name = "chkRedeemDisabledExpiredMembership"
        Me.chkRedeemDisabledExpiredMembership.UseVisualStyleBackColor = True
        '
        'chkRedeemNotEarnedWithRedeemPay
        '
        resources.ApplyResources(Me.chkRedeemNotEarnedWithRedeemPay, "chkRedeemNotEarnedWithRedeemPay")
        Me.chkRedeemNotEarnedWithRedeemPay.Name = "chkRedeemNotEarnedWithRedeemPay"
        Me.chkRedeemNotEarnedWithRedeemPay.UseVisualStyleBackColor = True
        '
        'chkRedeemNoDiscountsAllowed
        '
        resources.ApplyResources(Me.chkRedeemNoDiscountsAllowed, "chkRedeemNoDiscountsAllowed")
        Me.chkRedeemNoDiscountsAllowed.Name = "chkRedeemNoDiscountsAllowed"
        Me.chkRedeemNoDiscountsAllowed.UseVisualStyleBackColor = True
        '
        'GroupBox27
        '
        Me.GroupBox27.Controls.Add(Me.Label92)
        Me.GroupBox27.Controls.Add(Me.cboActionAfterVoidRedeemReceipt)
        Me.GroupBox27.Controls.Add(Me.chkAllowVoidRedeemReceipt)
        resources.ApplyResources(Me.GroupBox27, "GroupBox27")
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.TabStop = False
        '
        'Label92
        '
        resources.ApplyResources(Me.Label92, "Label92")
        Me.Label92.Name = "Label92"
        '
        'cboActionAfterVoidRedeemReceipt
        '
        Me.cboActionAfterVoidRedeemReceipt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActionAfterVoidRedeemReceipt.FormattingEnabled = True
        Me.cboActionAfterVoidRedeemReceipt.Items.AddRange(New Object() {resources.GetString("cboActionAfterVoidRedeemReceipt.Items"), resources.GetString("cboActionAfterVoidRedeemReceipt.Items1"), resources.GetString("cboActionAfterVoidRedeemReceipt.Items2")})
        resources.ApplyResources(Me.cboActionAfterVoidRedeemReceipt, "cboActionAfterVoidRedeemReceipt")
        Me.cboActionAfterVoidRedeemReceipt.Name = "cboActionAfterVoidRedeemReceipt"
        '
        'chkAllowVoidRedeemReceipt
        '
        resources.ApplyResources(Me.chkAllowVoidRedeemReceipt, "chkAllowVoidRedeemReceipt")
        Me.chkAllowVoidRedeemReceipt.Name = "chkAllowVoidRedeemReceipt"
        Me.chkAllowVoidRedeemReceipt.UseVisualStyleBackColor = True
        '
        'chkRedeemChargeTax
        '
        resources.ApplyResources(Me.chkRedeemChargeTax, "chkRedeemChargeTax")
        Me.chkRedeemChargeTax.Name = "chkRedeemChargeTax"
        Me.chkRedeemChargeTax.UseVisualStyleBackColor = True
        '
        'chkRedeemResetWhenMemberExpire
        '
        resources.ApplyResources(Me.chkRedeemResetWhenMemberExpire, "chkRedeemResetWhenMemberExpire")
        Me.chkRedeemResetWhenMemberExpire.Name = "chkRedeemResetWhenMemberExpire"
        Me.chkRedeemResetWhenMemberExpire.UseVisualStyleBackColor = True
        '
        'chkRewardPointAfterItemDiscount
        '
        resources.ApplyResources(Me.chkRewardPointAfterItemDiscount, "chkRewardPointAfterItemDiscount")
        Me.chkRewardPointAfterItemDiscount.Name = "chkRewardPointAfterItemDiscount"
        Me.chkRewardPointAfterItemDiscount.UseVisualStyleBackColor = True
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
        Me.GroupBox40.Controls.Add(Me.Label66)
        Me.GroupBox40.Controls.Add(Me.nuDiscPriority)
        Me.GroupBox40.Controls.Add(Me.Label25)
        Me.GroupBox40.Controls.Add(Me.chkAutoDisableExtraDiscCalc)
        Me.GroupBox40.Controls.Add(Me.chkPosDiscountCentralize)
        Me.GroupBox40.Controls.Add(Me.txtDiscTitle)
        Me.GroupBox40.Controls.Add(Me.Label100)
        Me.GroupBox40.Controls.Add(Me.GroupBox8)
        Me.GroupBox40.Controls.Add(Me.rdoChooseSales)
        Me.GroupBox40.Controls.Add(Me.rdoChooseCategory)
        Me.GroupBox40.Controls.Add(Me.nuMinQty)
        Me.GroupBox40.Controls.Add(Me.Label159)
        Me.GroupBox40.Controls.Add(Me.cboCategoryDiscount)
        Me.GroupBox40.Controls.Add(Me.chkEnableDiscount)
        Me.GroupBox40.Controls.Add(Me.btnUpdDiscount)
        Me.GroupBox40.Controls.Add(Me.btnDelDiscount)
        Me.GroupBox40.Controls.Add(Me.btnAddDiscount)
        Me.GroupBox40.Controls.Add(Me.dgwAutoDiscount)
        Me.GroupBox40.Controls.Add(Me.txtAutoDiscountValue)
        Me.GroupBox40.Controls.Add(Me.cboAutoDiscountType)
        Me.GroupBox40.Controls.Add(Me.Label110)
        Me.GroupBox40.Controls.Add(Me.chkAutoDiscountIncludeCurrent)
        Me.GroupBox40.Controls.Add(Me.cboAutoDiscountRange)
        Me.GroupBox40.Controls.Add(Me.Label109)
        Me.GroupBox40.Controls.Add(Me.txtAutoDiscountMin)
        Me.GroupBox40.Controls.Add(Me.chkAutoDiscountNonMember)
        Me.GroupBox40.Controls.Add(Me.chkAutoDiscountMember)
        resources.ApplyResources(Me.GroupBox40, "GroupBox40")
        Me.GroupBox40.Name = "GroupBox40"
        Me.GroupBox40.TabStop = False
        '
        'Label66
        '
        resources.ApplyResources(Me.Label66, "Label66")
        Me.Label66.Name = "Label66"
        '
        'nuDiscPriority
        '
        resources.ApplyResources(Me.nuDiscPriority, "nuDiscPriority")
        Me.nuDiscPriority.Name = "nuDiscPriority"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'chkAutoDisableExtraDiscCalc
        '
        resources.ApplyResources(Me.chkAutoDisableExtraDiscCalc, "chkAutoDisableExtraDiscCalc")
        Me.chkAutoDisableExtraDiscCalc.Name = "chkAutoDisableExtraDiscCalc"
        Me.chkAutoDisableExtraDiscCalc.UseVisualStyleBackColor = True
        '
        'chkPosDiscountCentralize
        '
        resources.ApplyResources(Me.chkPosDiscountCentralize, "chkPosDiscountCentralize")
        Me.chkPosDiscountCentralize.Name = "chkPosDiscountCentralize"
        Me.chkPosDiscountCentralize.UseVisualStyleBackColor = True
        '
        'txtDiscTitle
        '
        resources.ApplyResources(Me.txtDiscTitle, "txtDiscTitle")
        Me.txtDiscTitle.Name = "txtDiscTitle"
        '
        'Label100
        '
        resources.ApplyResources(Me.Label100, "Label100")
        Me.Label100.Name = "Label100"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.rdo1stLvlItem)
        Me.GroupBox8.Controls.Add(Me.rdoAllLvlItem)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'rdo1stLvlItem
        '
        resources.ApplyResources(Me.rdo1stLvlItem, "rdo1stLvlItem")
        Me.rdo1stLvlItem.Name = "rdo1stLvlItem"
        Me.rdo1stLvlItem.TabStop = True
        Me.rdo1stLvlItem.UseVisualStyleBackColor = True
        '
        'rdoAllLvlItem
        '
        resources.ApplyResources(Me.rdoAllLvlItem, "rdoAllLvlItem")
        Me.rdoAllLvlItem.Name = "rdoAllLvlItem"
        Me.rdoAllLvlItem.TabStop = True
        Me.rdoAllLvlItem.UseVisualStyleBackColor = True
        '
        'rdoChooseSales
        '
        resources.ApplyResources(Me.rdoChooseSales, "rdoChooseSales")
        Me.rdoChooseSales.Name = "rdoChooseSales"
        Me.rdoChooseSales.TabStop = True
        Me.rdoChooseSales.UseVisualStyleBackColor = True
        '
        'rdoChooseCategory
        '
        resources.ApplyResources(Me.rdoChooseCategory, "rdoChooseCategory")
        Me.rdoChooseCategory.Name = "rdoChooseCategory"
        Me.rdoChooseCategory.TabStop = True
        Me.rdoChooseCategory.UseVisualStyleBackColor = True
        '
        'nuMinQty
        '
        Me.nuMinQty.DecimalPlaces = 3
        resources.ApplyResources(Me.nuMinQty, "nuMinQty")
        Me.nuMinQty.Name = "nuMinQty"
        '
        'Label159
        '
        resources.ApplyResources(Me.Label159, "Label159")
        Me.Label159.Name = "Label159"
        '
        'cboCategoryDiscount
        '
        Me.cboCategoryDiscount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCategoryDiscount, "cboCategoryDiscount")
        Me.cboCategoryDiscount.FormattingEnabled = True
        Me.cboCategoryDiscount.Name = "cboCategoryDiscount"
        '
        'chkEnableDiscount
        '
        resources.ApplyResources(Me.chkEnableDiscount, "chkEnableDiscount")
        Me.chkEnableDiscount.Name = "chkEnableDiscount"
        Me.chkEnableDiscount.UseVisualStyleBackColor = True
        '
        'btnUpdDiscount
        '
        resources.ApplyResources(Me.btnUpdDiscount, "btnUpdDiscount")
        Me.btnUpdDiscount.Name = "btnUpdDiscount"
        Me.btnUpdDiscount.UseVisualStyleBackColor = True
        '
        'btnDelDiscount
        '
        resources.ApplyResources(Me.btnDelDiscount, "btnDelDiscount")
        Me.btnDelDiscount.Name = "btnDelDiscount"
        Me.btnDelDiscount.UseVisualStyleBackColor = True
        '
        'btnAddDiscount
        '
        resources.ApplyResources(Me.btnAddDiscount, "btnAddDiscount")
        Me.btnAddDiscount.Name = "btnAddDiscount"
        Me.btnAddDiscount.UseVisualStyleBackColor = True
        '
        'dgwAutoDiscount
        '
        Me.dgwAutoDiscount.AllowUserToAddRows = False
        Me.dgwAutoDiscount.AllowUserToDeleteRows = False
        Me.dgwAutoDiscount.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwAutoDiscount, "dgwAutoDiscount")
        Me.dgwAutoDiscount.Name = "dgwAutoDiscount"
        Me.dgwAutoDiscount.ReadOnly = True
        Me.dgwAutoDiscount.RowHeadersVisible = False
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
        Me.cboAutoDiscountType.Items.AddRange(New Object() {resources.GetString("cboAutoDiscountType.Items"), resources.GetString("cboAutoDiscountType.Items1"), resources.GetString("cboAutoDiscountType.Items2"), resources.GetString("cboAutoDiscountType.Items3")})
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
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.chkPrepaidChargeTax)
        resources.ApplyResources(Me.GroupBox25, "GroupBox25")
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.TabStop = False
        '
        'chkPrepaidChargeTax
        '
        resources.ApplyResources(Me.chkPrepaidChargeTax, "chkPrepaidChargeTax")
        Me.chkPrepaidChargeTax.Name = "chkPrepaidChargeTax"
        Me.chkPrepaidChargeTax.UseVisualStyleBackColor = True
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
        'tShift
        '
        Me.tShift.Controls.Add(Me.GroupBox7)
        resources.ApplyResources(Me.tShift, "tShift")
        Me.tShift.Name = "tShift"
        Me.tShift.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.btnUpdate)
        Me.GroupBox7.Controls.Add(Me.btnDelete)
        Me.GroupBox7.Controls.Add(Me.dgwShiftPeriod)
        Me.GroupBox7.Controls.Add(Me.txtPeriodName)
        Me.GroupBox7.Controls.Add(Me.cboTo)
        Me.GroupBox7.Controls.Add(Me.cboFrom)
        Me.GroupBox7.Controls.Add(Me.Label27)
        Me.GroupBox7.Controls.Add(Me.Label28)
        Me.GroupBox7.Controls.Add(Me.btnInsert)
        Me.GroupBox7.Controls.Add(Me.Label45)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'dgwShiftPeriod
        '
        Me.dgwShiftPeriod.AllowUserToAddRows = False
        Me.dgwShiftPeriod.AllowUserToDeleteRows = False
        Me.dgwShiftPeriod.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwShiftPeriod, "dgwShiftPeriod")
        Me.dgwShiftPeriod.Name = "dgwShiftPeriod"
        Me.dgwShiftPeriod.ReadOnly = True
        '
        'txtPeriodName
        '
        resources.ApplyResources(Me.txtPeriodName, "txtPeriodName")
        Me.txtPeriodName.Name = "txtPeriodName"
        '
        'cboTo
        '
        Me.cboTo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboTo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTo.FormatString = "t"
        Me.cboTo.FormattingEnabled = True
        resources.ApplyResources(Me.cboTo, "cboTo")
        Me.cboTo.Name = "cboTo"
        '
        'cboFrom
        '
        Me.cboFrom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboFrom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrom.FormatString = "t"
        Me.cboFrom.FormattingEnabled = True
        resources.ApplyResources(Me.cboFrom, "cboFrom")
        Me.cboFrom.Name = "cboFrom"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'btnInsert
        '
        resources.ApplyResources(Me.btnInsert, "btnInsert")
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        '
        'tsMisc
        '
        Me.tsMisc.Controls.Add(Me.chkNeverShowMsgOverwriteRemark)
        Me.tsMisc.Controls.Add(Me.chkAutoCloseMsgBoxOutOfStock)
        Me.tsMisc.Controls.Add(Me.chkNeverShowMsgCreditCardSwiped)
        Me.tsMisc.Controls.Add(Me.chkNeverShowReminderAverageCostEditItem)
        Me.tsMisc.Controls.Add(Me.chkNeverShowReminderAverageCostNewItem)
        Me.tsMisc.Controls.Add(Me.chkNeverAskConfirmationRemoveDiscForRedeem)
        Me.tsMisc.Controls.Add(Me.chkNeverShowMsgZeroOutPettyCashCloseShift)
        Me.tsMisc.Controls.Add(Me.chkNeverShowMsgZeroOutPettyCashCloseAccount)
        Me.tsMisc.Controls.Add(Me.chkNeverShowMsgSymbolsAndSpacesRemove)
        Me.tsMisc.Controls.Add(Me.chkNeverShowMsgRestartToLoadNewData)
        Me.tsMisc.Controls.Add(Me.chkNeverShowMsgNoPriceContact)
        Me.tsMisc.Controls.Add(Me.chkNeverShowMsgNoPriceAnonymous)
        resources.ApplyResources(Me.tsMisc, "tsMisc")
        Me.tsMisc.Name = "tsMisc"
        Me.tsMisc.UseVisualStyleBackColor = True
        '
        'chkNeverShowMsgOverwriteRemark
        '
        resources.ApplyResources(Me.chkNeverShowMsgOverwriteRemark, "chkNeverShowMsgOverwriteRemark")
        Me.chkNeverShowMsgOverwriteRemark.Name = "chkNeverShowMsgOverwriteRemark"
        Me.chkNeverShowMsgOverwriteRemark.UseVisualStyleBackColor = True
        '
        'chkAutoCloseMsgBoxOutOfStock
        '
        resources.ApplyResources(Me.chkAutoCloseMsgBoxOutOfStock, "chkAutoCloseMsgBoxOutOfStock")
        Me.chkAutoCloseMsgBoxOutOfStock.Name = "chkAutoCloseMsgBoxOutOfStock"
        Me.chkAutoCloseMsgBoxOutOfStock.UseVisualStyleBackColor = True
        '
        'chkNeverShowMsgCreditCardSwiped
        '
        resources.ApplyResources(Me.chkNeverShowMsgCreditCardSwiped, "chkNeverShowMsgCreditCardSwiped")
        Me.chkNeverShowMsgCreditCardSwiped.Name = "chkNeverShowMsgCreditCardSwiped"
        Me.chkNeverShowMsgCreditCardSwiped.UseVisualStyleBackColor = True
        '
        'chkNeverShowReminderAverageCostEditItem
        '
        resources.ApplyResources(Me.chkNeverShowReminderAverageCostEditItem, "chkNeverShowReminderAverageCostEditItem")
        Me.chkNeverShowReminderAverageCostEditItem.Name = "chkNeverShowReminderAverageCostEditItem"
        Me.chkNeverShowReminderAverageCostEditItem.UseVisualStyleBackColor = True
        '
        'chkNeverShowReminderAverageCostNewItem
        '
        resources.ApplyResources(Me.chkNeverShowReminderAverageCostNewItem, "chkNeverShowReminderAverageCostNewItem")
        Me.chkNeverShowReminderAverageCostNewItem.Name = "chkNeverShowReminderAverageCostNewItem"
        Me.chkNeverShowReminderAverageCostNewItem.UseVisualStyleBackColor = True
        '
        'chkNeverAskConfirmationRemoveDiscForRedeem
        '
        resources.ApplyResources(Me.chkNeverAskConfirmationRemoveDiscForRedeem, "chkNeverAskConfirmationRemoveDiscForRedeem")
        Me.chkNeverAskConfirmationRemoveDiscForRedeem.Name = "chkNeverAskConfirmationRemoveDiscForRedeem"
        Me.chkNeverAskConfirmationRemoveDiscForRedeem.UseVisualStyleBackColor = True
        '
        'chkNeverShowMsgZeroOutPettyCashCloseShift
        '
        resources.ApplyResources(Me.chkNeverShowMsgZeroOutPettyCashCloseShift, "chkNeverShowMsgZeroOutPettyCashCloseShift")
        Me.chkNeverShowMsgZeroOutPettyCashCloseShift.Name = "chkNeverShowMsgZeroOutPettyCashCloseShift"
        Me.chkNeverShowMsgZeroOutPettyCashCloseShift.UseVisualStyleBackColor = True
        '
        'chkNeverShowMsgZeroOutPettyCashCloseAccount
        '
        resources.ApplyResources(Me.chkNeverShowMsgZeroOutPettyCashCloseAccount, "chkNeverShowMsgZeroOutPettyCashCloseAccount")
        Me.chkNeverShowMsgZeroOutPettyCashCloseAccount.Name = "chkNeverShowMsgZeroOutPettyCashCloseAccount"
        Me.chkNeverShowMsgZeroOutPettyCashCloseAccount.UseVisualStyleBackColor = True
        '
        'chkNeverShowMsgSymbolsAndSpacesRemove
        '
        resources.ApplyResources(Me.chkNeverShowMsgSymbolsAndSpacesRemove, "chkNeverShowMsgSymbolsAndSpacesRemove")
        Me.chkNeverShowMsgSymbolsAndSpacesRemove.Name = "chkNeverShowMsgSymbolsAndSpacesRemove"
        Me.chkNeverShowMsgSymbolsAndSpacesRemove.UseVisualStyleBackColor = True
        '
        'chkNeverShowMsgRestartToLoadNewData
        '
        resources.ApplyResources(Me.chkNeverShowMsgRestartToLoadNewData, "chkNeverShowMsgRestartToLoadNewData")
        Me.chkNeverShowMsgRestartToLoadNewData.Name = "chkNeverShowMsgRestartToLoadNewData"
        Me.chkNeverShowMsgRestartToLoadNewData.UseVisualStyleBackColor = True
        '
        'chkNeverShowMsgNoPriceContact
        '
        resources.ApplyResources(Me.chkNeverShowMsgNoPriceContact, "chkNeverShowMsgNoPriceContact")
        Me.chkNeverShowMsgNoPriceContact.Name = "chkNeverShowMsgNoPriceContact"
        Me.chkNeverShowMsgNoPriceContact.UseVisualStyleBackColor = True
        '
        'chkNeverShowMsgNoPriceAnonymous
        '
        resources.ApplyResources(Me.chkNeverShowMsgNoPriceAnonymous, "chkNeverShowMsgNoPriceAnonymous")
        Me.chkNeverShowMsgNoPriceAnonymous.Name = "chkNeverShowMsgNoPriceAnonymous"
        Me.chkNeverShowMsgNoPriceAnonymous.UseVisualStyleBackColor = True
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
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "*.jpg"
        '
        'PrinterDlg
        '
        Me.PrinterDlg.UseEXDialog = True
        '
        'CheckBox2
        '
        resources.ApplyResources(Me.CheckBox2, "CheckBox2")
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        resources.ApplyResources(Me.CheckBox3, "CheckBox3")
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        resources.ApplyResources(Me.CheckBox4, "CheckBox4")
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        resources.ApplyResources(Me.CheckBox5, "CheckBox5")
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        resources.ApplyResources(Me.CheckBox6, "CheckBox6")
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        resources.ApplyResources(Me.CheckBox7, "CheckBox7")
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox8
        '
        resources.ApplyResources(Me.CheckBox8, "CheckBox8")
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'CheckBox9
        '
        resources.ApplyResources(Me.CheckBox9, "CheckBox9")
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.DropDownWidth = 300
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Name = "ComboBox1"
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.DropDownWidth = 300
        resources.ApplyResources(Me.ComboBox2, "ComboBox2")
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Name = "ComboBox2"
        '
        'CheckBox10
        '
        resources.ApplyResources(Me.CheckBox10, "CheckBox10")
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'CheckBox11
        '
        resources.ApplyResources(Me.CheckBox11, "CheckBox11")
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'CheckBox12
        '
        resources.ApplyResources(Me.CheckBox12, "CheckBox12")
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'CheckBox13
        '
        resources.ApplyResources(Me.CheckBox13, "CheckBox13")
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'CheckBox14
        '
        resources.ApplyResources(Me.CheckBox14, "CheckBox14")
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'CheckBox15
        '
        resources.ApplyResources(Me.CheckBox15, "CheckBox15")
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'chkSMReceiptAttachments
        '
        resources.ApplyResources(Me.chkSMReceiptAttachments, "chkSMReceiptAttachments")
        Me.chkSMReceiptAttachments.Name = "chkSMReceiptAttachments"
        Me.chkSMReceiptAttachments.UseVisualStyleBackColor = True
        '
        'frmPosSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmPosSetting"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tsSystem.ResumeLayout(False)
        Me.GroupBox41.ResumeLayout(False)
        Me.GroupBox41.PerformLayout()
        Me.GroupBox37.ResumeLayout(False)
        Me.GroupBox37.PerformLayout()
        CType(Me.nuWebcamSnapDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox35.ResumeLayout(False)
        Me.GroupBox35.PerformLayout()
        Me.GroupBox33.ResumeLayout(False)
        Me.GroupBox33.PerformLayout()
        Me.GroupBox28.ResumeLayout(False)
        Me.GroupBox28.PerformLayout()
        CType(Me.nuTransInfoCloseTimer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.tsInterface.ResumeLayout(False)
        Me.GroupBox31.ResumeLayout(False)
        Me.GroupBox31.PerformLayout()
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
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
        Me.GroupBox.ResumeLayout(False)
        Me.GroupBox.PerformLayout()
        Me.GroupBox39.ResumeLayout(False)
        Me.GroupBox39.PerformLayout()
        CType(Me.nuCategoryItemLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.nuItemPanelHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuItemBtnWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuItemBtnHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuItemBtnFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuRoundUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cboCustDltandSign.ResumeLayout(False)
        Me.cboCustDltandSign.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.nuBlockVoidReceiptAfterDays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuVoidReceiptAuthLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpReceiptFooter.ResumeLayout(False)
        Me.grpReceiptFooter.PerformLayout()
        CType(Me.nuFooterCustDltandSignFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuExtraDiscPercentDecimal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox62.ResumeLayout(False)
        Me.GroupBox62.PerformLayout()
        CType(Me.picReceiptLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpReceiptHeader.ResumeLayout(False)
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        CType(Me.nuQRCodeWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsPrinter.ResumeLayout(False)
        Me.GroupBox44.ResumeLayout(False)
        Me.GroupBox44.PerformLayout()
        Me.gbCagetoryPrinterSett.ResumeLayout(False)
        Me.gbCagetoryPrinterSett.PerformLayout()
        CType(Me.numCategoryPrintCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsTax.ResumeLayout(False)
        Me.GroupBox32.ResumeLayout(False)
        Me.GroupBox32.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.tsRewards.ResumeLayout(False)
        Me.GroupBox71.ResumeLayout(False)
        Me.GroupBox71.PerformLayout()
        Me.GroupBox34.ResumeLayout(False)
        Me.GroupBox34.PerformLayout()
        Me.GroupBox27.ResumeLayout(False)
        Me.GroupBox27.PerformLayout()
        CType(Me.nuPointResetFre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox40.ResumeLayout(False)
        Me.GroupBox40.PerformLayout()
        CType(Me.nuDiscPriority, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.nuMinQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwAutoDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox42.ResumeLayout(False)
        Me.GroupBox42.PerformLayout()
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        CType(Me.nuAutoDiscCondDisc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuAutoDiscCondBuyTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuAutoDiscCondBuyFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwAutoDiscCond, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tShift.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.dgwShiftPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsMisc.ResumeLayout(False)
        Me.tsMisc.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
