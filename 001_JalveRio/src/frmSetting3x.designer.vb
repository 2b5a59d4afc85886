Partial Class frmSetting3x
    Inherits System.Windows.Forms.Form

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetting3x))
        Me.chkAutoDiscountIncludeCurrent = New System.Windows.Forms.CheckBox
        Me.cboAutoDiscountRange = New System.Windows.Forms.ComboBox
        Me.txtCompanyID = New System.Windows.Forms.TextBox
        Me.Label109 = New System.Windows.Forms.Label
        Me.txtAutoDiscountMin = New System.Windows.Forms.TextBox
        Me.chkAutoDiscountNonMember = New System.Windows.Forms.CheckBox
        Me.chkAutoDiscountMember = New System.Windows.Forms.CheckBox
        Me.Label110 = New System.Windows.Forms.Label
        Me.cboAutoDiscountType = New System.Windows.Forms.ComboBox
        Me.GroupBox42 = New System.Windows.Forms.GroupBox
        Me.rdoOnlyOneItem = New System.Windows.Forms.RadioButton
        Me.rdoAllItemsFollow = New System.Windows.Forms.RadioButton
        Me.GroupBox40 = New System.Windows.Forms.GroupBox
        Me.txtDiscTitle = New System.Windows.Forms.TextBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.rdoChooseCategory = New System.Windows.Forms.RadioButton
        Me.nuMinQty = New System.Windows.Forms.NumericUpDown
        Me.rdoChooseSales = New System.Windows.Forms.RadioButton
        Me.Label159 = New System.Windows.Forms.Label
        Me.cboCategoryDiscount = New System.Windows.Forms.ComboBox
        Me.chkEnableDiscount = New System.Windows.Forms.CheckBox
        Me.btnUpdDiscount = New System.Windows.Forms.Button
        Me.btnDelDiscount = New System.Windows.Forms.Button
        Me.btnAddDiscount = New System.Windows.Forms.Button
        Me.dgwAutoDiscount = New System.Windows.Forms.DataGridView
        Me.txtAutoDiscountValue = New System.Windows.Forms.TextBox
        Me.GroupBox34 = New System.Windows.Forms.GroupBox
        Me.GroupBox45 = New System.Windows.Forms.GroupBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.cboActionAfterVoidRedeemReceipt = New System.Windows.Forms.ComboBox
        Me.chkAllowVoidRedeemReceipt = New System.Windows.Forms.CheckBox
        Me.chkRedeemResetWhenMemberExpire = New System.Windows.Forms.CheckBox
        Me.chkRedeemChargeTax = New System.Windows.Forms.CheckBox
        Me.chkRewardPointAfterItemDiscount = New System.Windows.Forms.CheckBox
        Me.cboPointResetMonth = New System.Windows.Forms.ComboBox
        Me.cboPointResetDay = New System.Windows.Forms.ComboBox
        Me.cboPointResetWeek = New System.Windows.Forms.ComboBox
        Me.Label97 = New System.Windows.Forms.Label
        Me.Label96 = New System.Windows.Forms.Label
        Me.cboPointResetAge = New System.Windows.Forms.ComboBox
        Me.Label95 = New System.Windows.Forms.Label
        Me.nuPointResetFre = New System.Windows.Forms.NumericUpDown
        Me.chkSetRedeemExpiry = New System.Windows.Forms.CheckBox
        Me.chkPartialRedemption = New System.Windows.Forms.CheckBox
        Me.GroupBox24 = New System.Windows.Forms.GroupBox
        Me.btnAutoDiscCondRefresh = New System.Windows.Forms.Button
        Me.cboAutoDiscCondItemCode = New System.Windows.Forms.ComboBox
        Me.Label65 = New System.Windows.Forms.Label
        Me.btnAddAutoDiscCond = New System.Windows.Forms.Button
        Me.btnDelAutoDiscCond = New System.Windows.Forms.Button
        Me.btnUpdateAutoDiscCond = New System.Windows.Forms.Button
        Me.cboAutoDiscCondType = New System.Windows.Forms.ComboBox
        Me.nuAutoDiscCondDisc = New System.Windows.Forms.NumericUpDown
        Me.Label64 = New System.Windows.Forms.Label
        Me.nuAutoDiscCondBuyTo = New System.Windows.Forms.NumericUpDown
        Me.Label60 = New System.Windows.Forms.Label
        Me.nuAutoDiscCondBuyFr = New System.Windows.Forms.NumericUpDown
        Me.Label59 = New System.Windows.Forms.Label
        Me.dgwAutoDiscCond = New System.Windows.Forms.DataGridView
        Me.rdologoutEveryPayment = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.rdoLogoutTrans = New System.Windows.Forms.RadioButton
        Me.rdoLogout5min = New System.Windows.Forms.RadioButton
        Me.rdoLogout15min = New System.Windows.Forms.RadioButton
        Me.rdoLogout30min = New System.Windows.Forms.RadioButton
        Me.rdoLogout1hour = New System.Windows.Forms.RadioButton
        Me.rdoLogoutManually = New System.Windows.Forms.RadioButton
        Me.GroupBox30 = New System.Windows.Forms.GroupBox
        Me.chkShowTransationForm = New System.Windows.Forms.CheckBox
        Me.chkAutoPop = New System.Windows.Forms.CheckBox
        Me.GroupBox27 = New System.Windows.Forms.GroupBox
        Me.chkLoginAuto = New System.Windows.Forms.CheckBox
        Me.chkMagnetCard4Login = New System.Windows.Forms.CheckBox
        Me.chkLoginUserName = New System.Windows.Forms.CheckBox
        Me.chkLoginFingerPrint = New System.Windows.Forms.CheckBox
        Me.btnLoc = New System.Windows.Forms.Button
        Me.cboDefLocation = New System.Windows.Forms.ComboBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.rdoClockAMPM = New System.Windows.Forms.RadioButton
        Me.GroupBox31 = New System.Windows.Forms.GroupBox
        Me.chkStreamSurveillance = New System.Windows.Forms.CheckBox
        Me.Label74 = New System.Windows.Forms.Label
        Me.nuCamUploadFreq = New System.Windows.Forms.NumericUpDown
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.nuSurveillanceDays = New System.Windows.Forms.NumericUpDown
        Me.Label72 = New System.Windows.Forms.Label
        Me.chkOnSurveillance = New System.Windows.Forms.CheckBox
        Me.btnCam8Clear = New System.Windows.Forms.Button
        Me.txtCam8 = New System.Windows.Forms.TextBox
        Me.btnCam8 = New System.Windows.Forms.Button
        Me.btnCam7Clear = New System.Windows.Forms.Button
        Me.txtCam7 = New System.Windows.Forms.TextBox
        Me.btnCam7 = New System.Windows.Forms.Button
        Me.btnCam6Clear = New System.Windows.Forms.Button
        Me.txtCam6 = New System.Windows.Forms.TextBox
        Me.btnCam6 = New System.Windows.Forms.Button
        Me.btnCam5Clear = New System.Windows.Forms.Button
        Me.txtCam5 = New System.Windows.Forms.TextBox
        Me.btnCam5 = New System.Windows.Forms.Button
        Me.btnCam4Clear = New System.Windows.Forms.Button
        Me.txtCam4 = New System.Windows.Forms.TextBox
        Me.btnCam4 = New System.Windows.Forms.Button
        Me.btnCam3Clear = New System.Windows.Forms.Button
        Me.txtCam3 = New System.Windows.Forms.TextBox
        Me.btnCam3 = New System.Windows.Forms.Button
        Me.btnCam2Clear = New System.Windows.Forms.Button
        Me.txtCam2 = New System.Windows.Forms.TextBox
        Me.btnCam2 = New System.Windows.Forms.Button
        Me.btnCam1Clear = New System.Windows.Forms.Button
        Me.txtCam1 = New System.Windows.Forms.TextBox
        Me.btnCam1 = New System.Windows.Forms.Button
        Me.lstDevice = New System.Windows.Forms.ListBox
        Me.GroupBox22 = New System.Windows.Forms.GroupBox
        Me.rdoClock24hour = New System.Windows.Forms.RadioButton
        Me.gbDigitalClock = New System.Windows.Forms.GroupBox
        Me.txtFskipMemNo = New System.Windows.Forms.TextBox
        Me.txtHSkipMemNo = New System.Windows.Forms.TextBox
        Me.txtMemNoPreview = New System.Windows.Forms.TextBox
        Me.nuMemNo = New System.Windows.Forms.NumericUpDown
        Me.Label49 = New System.Windows.Forms.Label
        Me.chkMagnetCard4Mem = New System.Windows.Forms.CheckBox
        Me.Label48 = New System.Windows.Forms.Label
        Me.txtFskipName = New System.Windows.Forms.TextBox
        Me.txtFskipPassword = New System.Windows.Forms.TextBox
        Me.txtFskipUsername = New System.Windows.Forms.TextBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.txtHSkipName = New System.Windows.Forms.TextBox
        Me.txtHSkipPassword = New System.Windows.Forms.TextBox
        Me.Label46 = New System.Windows.Forms.Label
        Me.nuName = New System.Windows.Forms.NumericUpDown
        Me.txtHSkipUsername = New System.Windows.Forms.TextBox
        Me.txtNamePreview = New System.Windows.Forms.TextBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.btnTest = New System.Windows.Forms.Button
        Me.txtPasswordPreview = New System.Windows.Forms.TextBox
        Me.txtUserNamePreview = New System.Windows.Forms.TextBox
        Me.txtTestString = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.nuPassword = New System.Windows.Forms.NumericUpDown
        Me.nuUsername = New System.Windows.Forms.NumericUpDown
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.txtFootertoSkip = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.txtSpliter = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.txtHeadertoSkip = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.Backups = New System.Windows.Forms.ColumnHeader
        Me.pbPragmaCheck = New System.Windows.Forms.ProgressBar
        Me.backupDate = New System.Windows.Forms.ColumnHeader
        Me.btnRestoreData = New System.Windows.Forms.Button
        Me.btnCopyData = New System.Windows.Forms.Button
        Me.chkAutoBackup = New System.Windows.Forms.CheckBox
        Me.lstBackup = New System.Windows.Forms.ListView
        Me.btnSaveAs = New System.Windows.Forms.Button
        Me.btnRestoreBackup = New System.Windows.Forms.Button
        Me.btnBackupNow = New System.Windows.Forms.Button
        Me.lblFooterAlign = New System.Windows.Forms.Label
        Me.cboFooterAlign = New System.Windows.Forms.ComboBox
        Me.chkFooterRecepit = New System.Windows.Forms.CheckBox
        Me.ckhFooterOrderReceipt = New System.Windows.Forms.CheckBox
        Me.rtfFooter = New System.Windows.Forms.RichTextBox
        Me.grpReceiptFooter = New System.Windows.Forms.GroupBox
        Me.chkFooterPrintItem = New System.Windows.Forms.CheckBox
        Me.txtTextNett = New System.Windows.Forms.TextBox
        Me.txtTextBeforeRounding = New System.Windows.Forms.TextBox
        Me.chkFooterBeforeRounding = New System.Windows.Forms.CheckBox
        Me.chkFooterTaxDesc = New System.Windows.Forms.CheckBox
        Me.chkFooterSrvc = New System.Windows.Forms.CheckBox
        Me.chkFooterTax = New System.Windows.Forms.CheckBox
        Me.chkFooterChange = New System.Windows.Forms.CheckBox
        Me.chkFooterTendered = New System.Windows.Forms.CheckBox
        Me.chkFooterNett = New System.Windows.Forms.CheckBox
        Me.chkFooterExtraDisc = New System.Windows.Forms.CheckBox
        Me.chkFooterRoundUp = New System.Windows.Forms.CheckBox
        Me.chkFooterGrandTotal = New System.Windows.Forms.CheckBox
        Me.chkFooterTotal = New System.Windows.Forms.CheckBox
        Me.chkFooterDisc = New System.Windows.Forms.CheckBox
        Me.GroupBox17 = New System.Windows.Forms.GroupBox
        Me.chkSrvcEnabled = New System.Windows.Forms.CheckBox
        Me.chkSrvcOnline = New System.Windows.Forms.CheckBox
        Me.txtChargeAmt = New System.Windows.Forms.TextBox
        Me.cboChargeType = New System.Windows.Forms.ComboBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.cboTaxCode = New System.Windows.Forms.ComboBox
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.txtTaxLabelLong = New System.Windows.Forms.TextBox
        Me.Label165 = New System.Windows.Forms.Label
        Me.Label132 = New System.Windows.Forms.Label
        Me.txtTaxLabel = New System.Windows.Forms.TextBox
        Me.Label131 = New System.Windows.Forms.Label
        Me.chkTaxEnable = New System.Windows.Forms.CheckBox
        Me.chkTaxOnline = New System.Windows.Forms.CheckBox
        Me.txtTaxAmount = New System.Windows.Forms.TextBox
        Me.cboTaxType = New System.Windows.Forms.ComboBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtCurrency = New System.Windows.Forms.TextBox
        Me.lblCurrency = New System.Windows.Forms.Label
        Me.lblCompanyCode = New System.Windows.Forms.Label
        Me.txtCompanyCode = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtAdminID = New System.Windows.Forms.TextBox
        Me.lblAdminID = New System.Windows.Forms.Label
        Me.lblCompanyID = New System.Windows.Forms.Label
        Me.txtAdminPassword = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtReceiptNo = New System.Windows.Forms.TextBox
        Me.txtBranchID = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtAPIKey = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtprefix = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tSystem = New System.Windows.Forms.TabPage
        Me.cboCustomerType = New System.Windows.Forms.ComboBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.btnEmailSMS = New System.Windows.Forms.Button
        Me.btnAttnTime = New System.Windows.Forms.Button
        Me.lblScrollWidth = New System.Windows.Forms.Label
        Me.cboScrollBarWidth = New System.Windows.Forms.ComboBox
        Me.btnPOSSetting = New System.Windows.Forms.Button
        Me.btnFTPSettings = New System.Windows.Forms.Button
        Me.btnKeyBinds = New System.Windows.Forms.Button
        Me.btnPettyCashSetting = New System.Windows.Forms.Button
        Me.GroupBox28 = New System.Windows.Forms.GroupBox
        Me.cboLanguage = New System.Windows.Forms.ComboBox
        Me.Label82 = New System.Windows.Forms.Label
        Me.btnCurrency = New System.Windows.Forms.Button
        Me.chkHeaderGSTNo = New System.Windows.Forms.CheckBox
        Me.txtGSTNo = New System.Windows.Forms.TextBox
        Me.Label130 = New System.Windows.Forms.Label
        Me.tLogin = New System.Windows.Forms.TabPage
        Me.GroupBox52 = New System.Windows.Forms.GroupBox
        Me.chkAuthByContactStatus = New System.Windows.Forms.CheckBox
        Me.chkAuthByMemberStatus = New System.Windows.Forms.CheckBox
        Me.chkAuthByWorkPatternTime = New System.Windows.Forms.CheckBox
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.Label99 = New System.Windows.Forms.Label
        Me.Label98 = New System.Windows.Forms.Label
        Me.nuRFIDReadFixChars = New System.Windows.Forms.NumericUpDown
        Me.Label41 = New System.Windows.Forms.Label
        Me.nuRFIDRemoveTrail = New System.Windows.Forms.NumericUpDown
        Me.Label40 = New System.Windows.Forms.Label
        Me.nuRFIDRemoveLead = New System.Windows.Forms.NumericUpDown
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.chkAuthLogout = New System.Windows.Forms.CheckBox
        Me.tReceipt = New System.Windows.Forms.TabPage
        Me.GroupBox62 = New System.Windows.Forms.GroupBox
        Me.chkUseLogoOrderFooter = New System.Windows.Forms.CheckBox
        Me.chkUseLogoCashFooter = New System.Windows.Forms.CheckBox
        Me.Label69 = New System.Windows.Forms.Label
        Me.chkUseLogoOrder = New System.Windows.Forms.CheckBox
        Me.chkUseLogo = New System.Windows.Forms.CheckBox
        Me.picReceiptLogo = New System.Windows.Forms.PictureBox
        Me.btnReceiptLogo = New System.Windows.Forms.Button
        Me.txtReceiptLogo = New System.Windows.Forms.TextBox
        Me.tMagCard = New System.Windows.Forms.TabPage
        Me.tBackup = New System.Windows.Forms.TabPage
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.rtbDBRestore = New System.Windows.Forms.RichTextBox
        Me.lblBackupFound = New System.Windows.Forms.Label
        Me.btnDBRestore = New System.Windows.Forms.Button
        Me.btnBrowseDBRestore = New System.Windows.Forms.Button
        Me.txtDBRestore = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.gbCSBackup = New System.Windows.Forms.GroupBox
        Me.chkCSBackup = New System.Windows.Forms.CheckBox
        Me.chkBackupImages = New System.Windows.Forms.CheckBox
        Me.chkBackupShared = New System.Windows.Forms.CheckBox
        Me.btnRestoreDefaultFirstSync = New System.Windows.Forms.Button
        Me.GroupBox75 = New System.Windows.Forms.GroupBox
        Me.Label175 = New System.Windows.Forms.Label
        Me.cboDBManagement = New System.Windows.Forms.ComboBox
        Me.btnBeginManagement = New System.Windows.Forms.Button
        Me.btnBrowseDBManagement = New System.Windows.Forms.Button
        Me.txtDBManagement = New System.Windows.Forms.TextBox
        Me.Label176 = New System.Windows.Forms.Label
        Me.grpExtraBackup = New System.Windows.Forms.GroupBox
        Me.chkExtraBackupImg = New System.Windows.Forms.CheckBox
        Me.btnClearExtraBackup = New System.Windows.Forms.Button
        Me.txtExtraBackup = New System.Windows.Forms.TextBox
        Me.btnExtraBackup = New System.Windows.Forms.Button
        Me.Label174 = New System.Windows.Forms.Label
        Me.grpDBRecTool = New System.Windows.Forms.GroupBox
        Me.Label172 = New System.Windows.Forms.Label
        Me.cboRecoveryMethod = New System.Windows.Forms.ComboBox
        Me.btnBeginRecovery = New System.Windows.Forms.Button
        Me.btnBrowseCorruptDB = New System.Windows.Forms.Button
        Me.txtCorruptDBLoc = New System.Windows.Forms.TextBox
        Me.Label171 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.tPrepaid = New System.Windows.Forms.TabPage
        Me.GroupBox67 = New System.Windows.Forms.GroupBox
        Me.chkPrepaidCtrlOnline = New System.Windows.Forms.CheckBox
        Me.GroupBox64 = New System.Windows.Forms.GroupBox
        Me.rdoRefundPrepaidCredit_NotAllow = New System.Windows.Forms.RadioButton
        Me.rdoRefundPrepaidCredit_NoRefund = New System.Windows.Forms.RadioButton
        Me.rdoRefundPrepaidCredit_prompt = New System.Windows.Forms.RadioButton
        Me.rdoRefundPrepaidCredit_allow = New System.Windows.Forms.RadioButton
        Me.GroupBox58 = New System.Windows.Forms.GroupBox
        Me.Label140 = New System.Windows.Forms.Label
        Me.cboActionAfterVoidPrepaidReceipt = New System.Windows.Forms.ComboBox
        Me.chkAllowVoidPrepaidReceipt = New System.Windows.Forms.CheckBox
        Me.tReward = New System.Windows.Forms.TabPage
        Me.GroupBox44 = New System.Windows.Forms.GroupBox
        Me.chkPrepaidChargeTax = New System.Windows.Forms.CheckBox
        Me.GroupBox41 = New System.Windows.Forms.GroupBox
        Me.rdo1stLvlItem = New System.Windows.Forms.RadioButton
        Me.rdoAllLvlItem = New System.Windows.Forms.RadioButton
        Me.GroupBox71 = New System.Windows.Forms.GroupBox
        Me.chkCouponAttachOnly = New System.Windows.Forms.CheckBox
        Me.tTax = New System.Windows.Forms.TabPage
        Me.tWebCam = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkCCTVEnable = New System.Windows.Forms.CheckBox
        Me.txtCCTVIP = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.cboCCTVModel = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtOnvifPwd = New System.Windows.Forms.TextBox
        Me.txtOnvifUn = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtCCTVAdminPwd = New System.Windows.Forms.TextBox
        Me.txtCCTVAdminUn = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.tCTI = New System.Windows.Forms.TabPage
        Me.GroupBox55 = New System.Windows.Forms.GroupBox
        Me.GroupBox57 = New System.Windows.Forms.GroupBox
        Me.txtCTISSHPort = New System.Windows.Forms.TextBox
        Me.txtCTISSHIP = New System.Windows.Forms.TextBox
        Me.Label136 = New System.Windows.Forms.Label
        Me.Label137 = New System.Windows.Forms.Label
        Me.txtCTISSHPassword = New System.Windows.Forms.TextBox
        Me.Label138 = New System.Windows.Forms.Label
        Me.Label139 = New System.Windows.Forms.Label
        Me.txtCTISSHUsername = New System.Windows.Forms.TextBox
        Me.GroupBox56 = New System.Windows.Forms.GroupBox
        Me.txtCTIMySQLPort = New System.Windows.Forms.TextBox
        Me.txtCTIMySQLIP = New System.Windows.Forms.TextBox
        Me.Label129 = New System.Windows.Forms.Label
        Me.Label126 = New System.Windows.Forms.Label
        Me.txtCTIMySQLPassword = New System.Windows.Forms.TextBox
        Me.Label127 = New System.Windows.Forms.Label
        Me.Label128 = New System.Windows.Forms.Label
        Me.txtCTIMySQLUsername = New System.Windows.Forms.TextBox
        Me.tRunner = New System.Windows.Forms.TabPage
        Me.Button5 = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.nuAutoBackupRunnerInterval = New System.Windows.Forms.NumericUpDown
        Me.chkAutoBackUpRunnerEnable = New System.Windows.Forms.CheckBox
        Me.GroupBox79 = New System.Windows.Forms.GroupBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.nuBackgroundSyncFullChance = New System.Windows.Forms.NumericUpDown
        Me.chkBackgroundSyncAttn = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboWindowsState = New System.Windows.Forms.ComboBox
        Me.chkBackgroundSync = New System.Windows.Forms.CheckBox
        Me.btnRefreshTask = New System.Windows.Forms.Button
        Me.btnDeleteSchedule = New System.Windows.Forms.Button
        Me.GroupBox80 = New System.Windows.Forms.GroupBox
        Me.chkRunnerPopUpAlert = New System.Windows.Forms.CheckBox
        Me.chkEnableTask = New System.Windows.Forms.CheckBox
        Me.lblTaskInfo = New System.Windows.Forms.Label
        Me.nuRTask_day = New System.Windows.Forms.NumericUpDown
        Me.Label187 = New System.Windows.Forms.Label
        Me.Label185 = New System.Windows.Forms.Label
        Me.nuRTask_minute = New System.Windows.Forms.NumericUpDown
        Me.nuRTask_hour = New System.Windows.Forms.NumericUpDown
        Me.Label186 = New System.Windows.Forms.Label
        Me.btnSetSchedule = New System.Windows.Forms.Button
        Me.GroupBox78 = New System.Windows.Forms.GroupBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label181 = New System.Windows.Forms.Label
        Me.cboRunnerLoc = New System.Windows.Forms.ComboBox
        Me.txtRunnerPassword = New System.Windows.Forms.TextBox
        Me.Label180 = New System.Windows.Forms.Label
        Me.txtRunnerUserName = New System.Windows.Forms.TextBox
        Me.GroupBox77 = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.nuPrepaidResetMonthlyOn = New System.Windows.Forms.NumericUpDown
        Me.Label12 = New System.Windows.Forms.Label
        Me.btnSetPrepaidResetIndividually = New System.Windows.Forms.Button
        Me.rdoPrepaidResetIndividually = New System.Windows.Forms.RadioButton
        Me.rdoPrepaidResetCollectively = New System.Windows.Forms.RadioButton
        Me.chkPrepaidResetWhenMemberExpire = New System.Windows.Forms.CheckBox
        Me.Label184 = New System.Windows.Forms.Label
        Me.txtPrepaidResetValue = New System.Windows.Forms.TextBox
        Me.Label183 = New System.Windows.Forms.Label
        Me.Label182 = New System.Windows.Forms.Label
        Me.cboPrepaidResetFrequency = New System.Windows.Forms.ComboBox
        Me.chkPrepaidCreditsResetEnable = New System.Windows.Forms.CheckBox
        Me.SettingList = New DevExpress.XtraTreeList.TreeList
        Me.Setting = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.Description = New DevExpress.XtraTreeList.Columns.TreeListColumn
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsBtnSaveSetting = New System.Windows.Forms.ToolStripButton
        Me.tsBtnHelp = New System.Windows.Forms.ToolStripButton
        Me.tsBtnGuide = New System.Windows.Forms.ToolStripButton
        Me.tt = New System.Windows.Forms.ToolTip(Me.components)
        Me.container = New System.Windows.Forms.SplitContainer
        Me.GroupBox42.SuspendLayout()
        Me.GroupBox40.SuspendLayout()
        CType(Me.nuMinQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwAutoDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox34.SuspendLayout()
        Me.GroupBox45.SuspendLayout()
        CType(Me.nuPointResetFre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox24.SuspendLayout()
        CType(Me.nuAutoDiscCondDisc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuAutoDiscCondBuyTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuAutoDiscCondBuyFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwAutoDiscCond, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox30.SuspendLayout()
        Me.GroupBox27.SuspendLayout()
        Me.GroupBox31.SuspendLayout()
        CType(Me.nuCamUploadFreq, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuSurveillanceDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox22.SuspendLayout()
        Me.gbDigitalClock.SuspendLayout()
        CType(Me.nuMemNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuUsername, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpReceiptFooter.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tSystem.SuspendLayout()
        Me.GroupBox28.SuspendLayout()
        Me.tLogin.SuspendLayout()
        Me.GroupBox52.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        CType(Me.nuRFIDReadFixChars, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuRFIDRemoveTrail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuRFIDRemoveLead, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        Me.tReceipt.SuspendLayout()
        Me.GroupBox62.SuspendLayout()
        CType(Me.picReceiptLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tMagCard.SuspendLayout()
        Me.tBackup.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.gbCSBackup.SuspendLayout()
        Me.GroupBox75.SuspendLayout()
        Me.grpExtraBackup.SuspendLayout()
        Me.grpDBRecTool.SuspendLayout()
        Me.tPrepaid.SuspendLayout()
        Me.GroupBox67.SuspendLayout()
        Me.GroupBox64.SuspendLayout()
        Me.GroupBox58.SuspendLayout()
        Me.tReward.SuspendLayout()
        Me.GroupBox44.SuspendLayout()
        Me.GroupBox41.SuspendLayout()
        Me.GroupBox71.SuspendLayout()
        Me.tTax.SuspendLayout()
        Me.tWebCam.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tCTI.SuspendLayout()
        Me.GroupBox55.SuspendLayout()
        Me.GroupBox57.SuspendLayout()
        Me.GroupBox56.SuspendLayout()
        Me.tRunner.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nuAutoBackupRunnerInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox79.SuspendLayout()
        CType(Me.nuBackgroundSyncFullChance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox80.SuspendLayout()
        CType(Me.nuRTask_day, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuRTask_minute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuRTask_hour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox78.SuspendLayout()
        Me.GroupBox77.SuspendLayout()
        CType(Me.nuPrepaidResetMonthlyOn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SettingList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.container, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.container.Panel1.SuspendLayout()
        Me.container.Panel2.SuspendLayout()
        Me.container.SuspendLayout()
        Me.SuspendLayout()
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
        'txtCompanyID
        '
        resources.ApplyResources(Me.txtCompanyID, "txtCompanyID")
        Me.txtCompanyID.Name = "txtCompanyID"
        Me.tt.SetToolTip(Me.txtCompanyID, resources.GetString("txtCompanyID.ToolTip"))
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
        'Label110
        '
        resources.ApplyResources(Me.Label110, "Label110")
        Me.Label110.Name = "Label110"
        '
        'cboAutoDiscountType
        '
        resources.ApplyResources(Me.cboAutoDiscountType, "cboAutoDiscountType")
        Me.cboAutoDiscountType.FormattingEnabled = True
        Me.cboAutoDiscountType.Items.AddRange(New Object() {resources.GetString("cboAutoDiscountType.Items"), resources.GetString("cboAutoDiscountType.Items1"), resources.GetString("cboAutoDiscountType.Items2"), resources.GetString("cboAutoDiscountType.Items3")})
        Me.cboAutoDiscountType.Name = "cboAutoDiscountType"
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
        'GroupBox40
        '
        Me.GroupBox40.Controls.Add(Me.txtDiscTitle)
        Me.GroupBox40.Controls.Add(Me.Label50)
        Me.GroupBox40.Controls.Add(Me.rdoChooseCategory)
        Me.GroupBox40.Controls.Add(Me.nuMinQty)
        Me.GroupBox40.Controls.Add(Me.rdoChooseSales)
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
        'txtDiscTitle
        '
        resources.ApplyResources(Me.txtDiscTitle, "txtDiscTitle")
        Me.txtDiscTitle.Name = "txtDiscTitle"
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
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
        'rdoChooseSales
        '
        resources.ApplyResources(Me.rdoChooseSales, "rdoChooseSales")
        Me.rdoChooseSales.Name = "rdoChooseSales"
        Me.rdoChooseSales.TabStop = True
        Me.rdoChooseSales.UseVisualStyleBackColor = True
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
        'GroupBox34
        '
        Me.GroupBox34.Controls.Add(Me.GroupBox45)
        Me.GroupBox34.Controls.Add(Me.chkRedeemResetWhenMemberExpire)
        Me.GroupBox34.Controls.Add(Me.chkRedeemChargeTax)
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
        'GroupBox45
        '
        Me.GroupBox45.Controls.Add(Me.Label43)
        Me.GroupBox45.Controls.Add(Me.cboActionAfterVoidRedeemReceipt)
        Me.GroupBox45.Controls.Add(Me.chkAllowVoidRedeemReceipt)
        resources.ApplyResources(Me.GroupBox45, "GroupBox45")
        Me.GroupBox45.Name = "GroupBox45"
        Me.GroupBox45.TabStop = False
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Name = "Label43"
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
        'chkRedeemResetWhenMemberExpire
        '
        resources.ApplyResources(Me.chkRedeemResetWhenMemberExpire, "chkRedeemResetWhenMemberExpire")
        Me.chkRedeemResetWhenMemberExpire.Name = "chkRedeemResetWhenMemberExpire"
        Me.chkRedeemResetWhenMemberExpire.UseVisualStyleBackColor = True
        '
        'chkRedeemChargeTax
        '
        resources.ApplyResources(Me.chkRedeemChargeTax, "chkRedeemChargeTax")
        Me.chkRedeemChargeTax.Name = "chkRedeemChargeTax"
        Me.chkRedeemChargeTax.UseVisualStyleBackColor = True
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
        'rdologoutEveryPayment
        '
        resources.ApplyResources(Me.rdologoutEveryPayment, "rdologoutEveryPayment")
        Me.rdologoutEveryPayment.Name = "rdologoutEveryPayment"
        Me.rdologoutEveryPayment.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rdologoutEveryPayment)
        Me.GroupBox3.Controls.Add(Me.rdoLogoutTrans)
        Me.GroupBox3.Controls.Add(Me.rdoLogout5min)
        Me.GroupBox3.Controls.Add(Me.rdoLogout15min)
        Me.GroupBox3.Controls.Add(Me.rdoLogout30min)
        Me.GroupBox3.Controls.Add(Me.rdoLogout1hour)
        Me.GroupBox3.Controls.Add(Me.rdoLogoutManually)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'rdoLogoutTrans
        '
        resources.ApplyResources(Me.rdoLogoutTrans, "rdoLogoutTrans")
        Me.rdoLogoutTrans.Name = "rdoLogoutTrans"
        Me.rdoLogoutTrans.UseVisualStyleBackColor = True
        '
        'rdoLogout5min
        '
        resources.ApplyResources(Me.rdoLogout5min, "rdoLogout5min")
        Me.rdoLogout5min.Name = "rdoLogout5min"
        Me.rdoLogout5min.UseVisualStyleBackColor = True
        '
        'rdoLogout15min
        '
        resources.ApplyResources(Me.rdoLogout15min, "rdoLogout15min")
        Me.rdoLogout15min.Name = "rdoLogout15min"
        Me.rdoLogout15min.UseVisualStyleBackColor = True
        '
        'rdoLogout30min
        '
        resources.ApplyResources(Me.rdoLogout30min, "rdoLogout30min")
        Me.rdoLogout30min.Name = "rdoLogout30min"
        Me.rdoLogout30min.UseVisualStyleBackColor = True
        '
        'rdoLogout1hour
        '
        resources.ApplyResources(Me.rdoLogout1hour, "rdoLogout1hour")
        Me.rdoLogout1hour.Name = "rdoLogout1hour"
        Me.rdoLogout1hour.UseVisualStyleBackColor = True
        '
        'rdoLogoutManually
        '
        resources.ApplyResources(Me.rdoLogoutManually, "rdoLogoutManually")
        Me.rdoLogoutManually.Checked = True
        Me.rdoLogoutManually.Name = "rdoLogoutManually"
        Me.rdoLogoutManually.TabStop = True
        Me.rdoLogoutManually.UseVisualStyleBackColor = True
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
        'GroupBox27
        '
        Me.GroupBox27.Controls.Add(Me.chkLoginAuto)
        Me.GroupBox27.Controls.Add(Me.chkMagnetCard4Login)
        Me.GroupBox27.Controls.Add(Me.chkLoginUserName)
        Me.GroupBox27.Controls.Add(Me.chkLoginFingerPrint)
        resources.ApplyResources(Me.GroupBox27, "GroupBox27")
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.TabStop = False
        '
        'chkLoginAuto
        '
        resources.ApplyResources(Me.chkLoginAuto, "chkLoginAuto")
        Me.chkLoginAuto.Name = "chkLoginAuto"
        Me.chkLoginAuto.UseVisualStyleBackColor = True
        '
        'chkMagnetCard4Login
        '
        resources.ApplyResources(Me.chkMagnetCard4Login, "chkMagnetCard4Login")
        Me.chkMagnetCard4Login.Name = "chkMagnetCard4Login"
        Me.chkMagnetCard4Login.UseVisualStyleBackColor = True
        '
        'chkLoginUserName
        '
        resources.ApplyResources(Me.chkLoginUserName, "chkLoginUserName")
        Me.chkLoginUserName.Name = "chkLoginUserName"
        Me.chkLoginUserName.UseVisualStyleBackColor = True
        '
        'chkLoginFingerPrint
        '
        resources.ApplyResources(Me.chkLoginFingerPrint, "chkLoginFingerPrint")
        Me.chkLoginFingerPrint.Name = "chkLoginFingerPrint"
        Me.chkLoginFingerPrint.UseVisualStyleBackColor = True
        '
        'btnLoc
        '
        resources.ApplyResources(Me.btnLoc, "btnLoc")
        Me.btnLoc.Name = "btnLoc"
        Me.btnLoc.UseVisualStyleBackColor = True
        '
        'cboDefLocation
        '
        Me.cboDefLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboDefLocation, "cboDefLocation")
        Me.cboDefLocation.FormattingEnabled = True
        Me.cboDefLocation.Name = "cboDefLocation"
        '
        'Label58
        '
        resources.ApplyResources(Me.Label58, "Label58")
        Me.Label58.Name = "Label58"
        '
        'rdoClockAMPM
        '
        resources.ApplyResources(Me.rdoClockAMPM, "rdoClockAMPM")
        Me.rdoClockAMPM.Name = "rdoClockAMPM"
        Me.rdoClockAMPM.UseVisualStyleBackColor = True
        '
        'GroupBox31
        '
        Me.GroupBox31.Controls.Add(Me.chkStreamSurveillance)
        Me.GroupBox31.Controls.Add(Me.Label74)
        Me.GroupBox31.Controls.Add(Me.nuCamUploadFreq)
        Me.GroupBox31.Controls.Add(Me.Label75)
        Me.GroupBox31.Controls.Add(Me.Label73)
        Me.GroupBox31.Controls.Add(Me.nuSurveillanceDays)
        Me.GroupBox31.Controls.Add(Me.Label72)
        resources.ApplyResources(Me.GroupBox31, "GroupBox31")
        Me.GroupBox31.Name = "GroupBox31"
        Me.GroupBox31.TabStop = False
        '
        'chkStreamSurveillance
        '
        resources.ApplyResources(Me.chkStreamSurveillance, "chkStreamSurveillance")
        Me.chkStreamSurveillance.Checked = True
        Me.chkStreamSurveillance.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStreamSurveillance.Name = "chkStreamSurveillance"
        Me.chkStreamSurveillance.UseVisualStyleBackColor = True
        '
        'Label74
        '
        resources.ApplyResources(Me.Label74, "Label74")
        Me.Label74.Name = "Label74"
        '
        'nuCamUploadFreq
        '
        resources.ApplyResources(Me.nuCamUploadFreq, "nuCamUploadFreq")
        Me.nuCamUploadFreq.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuCamUploadFreq.Name = "nuCamUploadFreq"
        Me.nuCamUploadFreq.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label75
        '
        resources.ApplyResources(Me.Label75, "Label75")
        Me.Label75.Name = "Label75"
        '
        'Label73
        '
        resources.ApplyResources(Me.Label73, "Label73")
        Me.Label73.Name = "Label73"
        '
        'nuSurveillanceDays
        '
        resources.ApplyResources(Me.nuSurveillanceDays, "nuSurveillanceDays")
        Me.nuSurveillanceDays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuSurveillanceDays.Name = "nuSurveillanceDays"
        Me.nuSurveillanceDays.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'Label72
        '
        resources.ApplyResources(Me.Label72, "Label72")
        Me.Label72.Name = "Label72"
        '
        'chkOnSurveillance
        '
        resources.ApplyResources(Me.chkOnSurveillance, "chkOnSurveillance")
        Me.chkOnSurveillance.Name = "chkOnSurveillance"
        Me.chkOnSurveillance.UseVisualStyleBackColor = True
        '
        'btnCam8Clear
        '
        resources.ApplyResources(Me.btnCam8Clear, "btnCam8Clear")
        Me.btnCam8Clear.Name = "btnCam8Clear"
        Me.btnCam8Clear.UseVisualStyleBackColor = True
        '
        'txtCam8
        '
        resources.ApplyResources(Me.txtCam8, "txtCam8")
        Me.txtCam8.Name = "txtCam8"
        '
        'btnCam8
        '
        resources.ApplyResources(Me.btnCam8, "btnCam8")
        Me.btnCam8.Name = "btnCam8"
        Me.btnCam8.UseVisualStyleBackColor = True
        '
        'btnCam7Clear
        '
        resources.ApplyResources(Me.btnCam7Clear, "btnCam7Clear")
        Me.btnCam7Clear.Name = "btnCam7Clear"
        Me.btnCam7Clear.UseVisualStyleBackColor = True
        '
        'txtCam7
        '
        resources.ApplyResources(Me.txtCam7, "txtCam7")
        Me.txtCam7.Name = "txtCam7"
        '
        'btnCam7
        '
        resources.ApplyResources(Me.btnCam7, "btnCam7")
        Me.btnCam7.Name = "btnCam7"
        Me.btnCam7.UseVisualStyleBackColor = True
        '
        'btnCam6Clear
        '
        resources.ApplyResources(Me.btnCam6Clear, "btnCam6Clear")
        Me.btnCam6Clear.Name = "btnCam6Clear"
        Me.btnCam6Clear.UseVisualStyleBackColor = True
        '
        'txtCam6
        '
        resources.ApplyResources(Me.txtCam6, "txtCam6")
        Me.txtCam6.Name = "txtCam6"
        '
        'btnCam6
        '
        resources.ApplyResources(Me.btnCam6, "btnCam6")
        Me.btnCam6.Name = "btnCam6"
        Me.btnCam6.UseVisualStyleBackColor = True
        '
        'btnCam5Clear
        '
        resources.ApplyResources(Me.btnCam5Clear, "btnCam5Clear")
        Me.btnCam5Clear.Name = "btnCam5Clear"
        Me.btnCam5Clear.UseVisualStyleBackColor = True
        '
        'txtCam5
        '
        resources.ApplyResources(Me.txtCam5, "txtCam5")
        Me.txtCam5.Name = "txtCam5"
        '
        'btnCam5
        '
        resources.ApplyResources(Me.btnCam5, "btnCam5")
        Me.btnCam5.Name = "btnCam5"
        Me.btnCam5.UseVisualStyleBackColor = True
        '
        'btnCam4Clear
        '
        resources.ApplyResources(Me.btnCam4Clear, "btnCam4Clear")
        Me.btnCam4Clear.Name = "btnCam4Clear"
        Me.btnCam4Clear.UseVisualStyleBackColor = True
        '
        'txtCam4
        '
        resources.ApplyResources(Me.txtCam4, "txtCam4")
        Me.txtCam4.Name = "txtCam4"
        '
        'btnCam4
        '
        resources.ApplyResources(Me.btnCam4, "btnCam4")
        Me.btnCam4.Name = "btnCam4"
        Me.btnCam4.UseVisualStyleBackColor = True
        '
        'btnCam3Clear
        '
        resources.ApplyResources(Me.btnCam3Clear, "btnCam3Clear")
        Me.btnCam3Clear.Name = "btnCam3Clear"
        Me.btnCam3Clear.UseVisualStyleBackColor = True
        '
        'txtCam3
        '
        resources.ApplyResources(Me.txtCam3, "txtCam3")
        Me.txtCam3.Name = "txtCam3"
        '
        'btnCam3
        '
        resources.ApplyResources(Me.btnCam3, "btnCam3")
        Me.btnCam3.Name = "btnCam3"
        Me.btnCam3.UseVisualStyleBackColor = True
        '
        'btnCam2Clear
        '
        resources.ApplyResources(Me.btnCam2Clear, "btnCam2Clear")
        Me.btnCam2Clear.Name = "btnCam2Clear"
        Me.btnCam2Clear.UseVisualStyleBackColor = True
        '
        'txtCam2
        '
        resources.ApplyResources(Me.txtCam2, "txtCam2")
        Me.txtCam2.Name = "txtCam2"
        '
        'btnCam2
        '
        resources.ApplyResources(Me.btnCam2, "btnCam2")
        Me.btnCam2.Name = "btnCam2"
        Me.btnCam2.UseVisualStyleBackColor = True
        '
        'btnCam1Clear
        '
        resources.ApplyResources(Me.btnCam1Clear, "btnCam1Clear")
        Me.btnCam1Clear.Name = "btnCam1Clear"
        Me.btnCam1Clear.UseVisualStyleBackColor = True
        '
        'txtCam1
        '
        resources.ApplyResources(Me.txtCam1, "txtCam1")
        Me.txtCam1.Name = "txtCam1"
        '
        'btnCam1
        '
        resources.ApplyResources(Me.btnCam1, "btnCam1")
        Me.btnCam1.Name = "btnCam1"
        Me.btnCam1.UseVisualStyleBackColor = True
        '
        'lstDevice
        '
        Me.lstDevice.FormattingEnabled = True
        resources.ApplyResources(Me.lstDevice, "lstDevice")
        Me.lstDevice.Name = "lstDevice"
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.btnLoc)
        Me.GroupBox22.Controls.Add(Me.cboDefLocation)
        Me.GroupBox22.Controls.Add(Me.Label58)
        resources.ApplyResources(Me.GroupBox22, "GroupBox22")
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.TabStop = False
        '
        'rdoClock24hour
        '
        resources.ApplyResources(Me.rdoClock24hour, "rdoClock24hour")
        Me.rdoClock24hour.Checked = True
        Me.rdoClock24hour.Name = "rdoClock24hour"
        Me.rdoClock24hour.TabStop = True
        Me.rdoClock24hour.UseVisualStyleBackColor = True
        '
        'gbDigitalClock
        '
        Me.gbDigitalClock.Controls.Add(Me.rdoClockAMPM)
        Me.gbDigitalClock.Controls.Add(Me.rdoClock24hour)
        resources.ApplyResources(Me.gbDigitalClock, "gbDigitalClock")
        Me.gbDigitalClock.Name = "gbDigitalClock"
        Me.gbDigitalClock.TabStop = False
        '
        'txtFskipMemNo
        '
        resources.ApplyResources(Me.txtFskipMemNo, "txtFskipMemNo")
        Me.txtFskipMemNo.Name = "txtFskipMemNo"
        '
        'txtHSkipMemNo
        '
        resources.ApplyResources(Me.txtHSkipMemNo, "txtHSkipMemNo")
        Me.txtHSkipMemNo.Name = "txtHSkipMemNo"
        '
        'txtMemNoPreview
        '
        resources.ApplyResources(Me.txtMemNoPreview, "txtMemNoPreview")
        Me.txtMemNoPreview.Name = "txtMemNoPreview"
        Me.txtMemNoPreview.ReadOnly = True
        '
        'nuMemNo
        '
        resources.ApplyResources(Me.nuMemNo, "nuMemNo")
        Me.nuMemNo.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nuMemNo.Name = "nuMemNo"
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Name = "Label49"
        '
        'chkMagnetCard4Mem
        '
        resources.ApplyResources(Me.chkMagnetCard4Mem, "chkMagnetCard4Mem")
        Me.chkMagnetCard4Mem.Name = "chkMagnetCard4Mem"
        Me.chkMagnetCard4Mem.UseVisualStyleBackColor = True
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'txtFskipName
        '
        resources.ApplyResources(Me.txtFskipName, "txtFskipName")
        Me.txtFskipName.Name = "txtFskipName"
        '
        'txtFskipPassword
        '
        resources.ApplyResources(Me.txtFskipPassword, "txtFskipPassword")
        Me.txtFskipPassword.Name = "txtFskipPassword"
        '
        'txtFskipUsername
        '
        resources.ApplyResources(Me.txtFskipUsername, "txtFskipUsername")
        Me.txtFskipUsername.Name = "txtFskipUsername"
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Name = "Label47"
        '
        'txtHSkipName
        '
        resources.ApplyResources(Me.txtHSkipName, "txtHSkipName")
        Me.txtHSkipName.Name = "txtHSkipName"
        '
        'txtHSkipPassword
        '
        resources.ApplyResources(Me.txtHSkipPassword, "txtHSkipPassword")
        Me.txtHSkipPassword.Name = "txtHSkipPassword"
        '
        'Label46
        '
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.Name = "Label46"
        '
        'nuName
        '
        resources.ApplyResources(Me.nuName, "nuName")
        Me.nuName.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nuName.Name = "nuName"
        '
        'txtHSkipUsername
        '
        resources.ApplyResources(Me.txtHSkipUsername, "txtHSkipUsername")
        Me.txtHSkipUsername.Name = "txtHSkipUsername"
        '
        'txtNamePreview
        '
        resources.ApplyResources(Me.txtNamePreview, "txtNamePreview")
        Me.txtNamePreview.Name = "txtNamePreview"
        Me.txtNamePreview.ReadOnly = True
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        '
        'btnTest
        '
        resources.ApplyResources(Me.btnTest, "btnTest")
        Me.btnTest.Name = "btnTest"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'txtPasswordPreview
        '
        resources.ApplyResources(Me.txtPasswordPreview, "txtPasswordPreview")
        Me.txtPasswordPreview.Name = "txtPasswordPreview"
        Me.txtPasswordPreview.ReadOnly = True
        '
        'txtUserNamePreview
        '
        resources.ApplyResources(Me.txtUserNamePreview, "txtUserNamePreview")
        Me.txtUserNamePreview.Name = "txtUserNamePreview"
        Me.txtUserNamePreview.ReadOnly = True
        '
        'txtTestString
        '
        resources.ApplyResources(Me.txtTestString, "txtTestString")
        Me.txtTestString.Name = "txtTestString"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'nuPassword
        '
        resources.ApplyResources(Me.nuPassword, "nuPassword")
        Me.nuPassword.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nuPassword.Name = "nuPassword"
        '
        'nuUsername
        '
        resources.ApplyResources(Me.nuUsername, "nuUsername")
        Me.nuUsername.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.nuUsername.Name = "nuUsername"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'txtFootertoSkip
        '
        resources.ApplyResources(Me.txtFootertoSkip, "txtFootertoSkip")
        Me.txtFootertoSkip.Name = "txtFootertoSkip"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'txtSpliter
        '
        resources.ApplyResources(Me.txtSpliter, "txtSpliter")
        Me.txtSpliter.Name = "txtSpliter"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'txtHeadertoSkip
        '
        resources.ApplyResources(Me.txtHeadertoSkip, "txtHeadertoSkip")
        Me.txtHeadertoSkip.Name = "txtHeadertoSkip"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Backups
        '
        resources.ApplyResources(Me.Backups, "Backups")
        '
        'pbPragmaCheck
        '
        resources.ApplyResources(Me.pbPragmaCheck, "pbPragmaCheck")
        Me.pbPragmaCheck.Name = "pbPragmaCheck"
        '
        'backupDate
        '
        resources.ApplyResources(Me.backupDate, "backupDate")
        '
        'btnRestoreData
        '
        resources.ApplyResources(Me.btnRestoreData, "btnRestoreData")
        Me.btnRestoreData.Name = "btnRestoreData"
        Me.btnRestoreData.UseVisualStyleBackColor = True
        '
        'btnCopyData
        '
        resources.ApplyResources(Me.btnCopyData, "btnCopyData")
        Me.btnCopyData.Name = "btnCopyData"
        Me.btnCopyData.UseVisualStyleBackColor = True
        '
        'chkAutoBackup
        '
        resources.ApplyResources(Me.chkAutoBackup, "chkAutoBackup")
        Me.chkAutoBackup.Name = "chkAutoBackup"
        Me.chkAutoBackup.UseVisualStyleBackColor = True
        '
        'lstBackup
        '
        Me.lstBackup.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Backups, Me.backupDate})
        resources.ApplyResources(Me.lstBackup, "lstBackup")
        Me.lstBackup.Name = "lstBackup"
        Me.lstBackup.UseCompatibleStateImageBehavior = False
        Me.lstBackup.View = System.Windows.Forms.View.Details
        '
        'btnSaveAs
        '
        resources.ApplyResources(Me.btnSaveAs, "btnSaveAs")
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.UseVisualStyleBackColor = True
        '
        'btnRestoreBackup
        '
        resources.ApplyResources(Me.btnRestoreBackup, "btnRestoreBackup")
        Me.btnRestoreBackup.Name = "btnRestoreBackup"
        Me.btnRestoreBackup.UseVisualStyleBackColor = True
        '
        'btnBackupNow
        '
        resources.ApplyResources(Me.btnBackupNow, "btnBackupNow")
        Me.btnBackupNow.Name = "btnBackupNow"
        Me.btnBackupNow.UseVisualStyleBackColor = True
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
        'ckhFooterOrderReceipt
        '
        resources.ApplyResources(Me.ckhFooterOrderReceipt, "ckhFooterOrderReceipt")
        Me.ckhFooterOrderReceipt.Name = "ckhFooterOrderReceipt"
        Me.ckhFooterOrderReceipt.UseVisualStyleBackColor = True
        '
        'rtfFooter
        '
        resources.ApplyResources(Me.rtfFooter, "rtfFooter")
        Me.rtfFooter.Name = "rtfFooter"
        '
        'grpReceiptFooter
        '
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterPrintItem)
        Me.grpReceiptFooter.Controls.Add(Me.lblFooterAlign)
        Me.grpReceiptFooter.Controls.Add(Me.txtTextNett)
        Me.grpReceiptFooter.Controls.Add(Me.txtTextBeforeRounding)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterBeforeRounding)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterTaxDesc)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterSrvc)
        Me.grpReceiptFooter.Controls.Add(Me.cboFooterAlign)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterTax)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterRecepit)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterChange)
        Me.grpReceiptFooter.Controls.Add(Me.ckhFooterOrderReceipt)
        Me.grpReceiptFooter.Controls.Add(Me.chkFooterTendered)
        Me.grpReceiptFooter.Controls.Add(Me.rtfFooter)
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
        'chkFooterPrintItem
        '
        resources.ApplyResources(Me.chkFooterPrintItem, "chkFooterPrintItem")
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
        'chkFooterChange
        '
        resources.ApplyResources(Me.chkFooterChange, "chkFooterChange")
        Me.chkFooterChange.Name = "chkFooterChange"
        Me.chkFooterChange.UseVisualStyleBackColor = True
        '
        'chkFooterTendered
        '
        resources.ApplyResources(Me.chkFooterTendered, "chkFooterTendered")
        Me.chkFooterTendered.Name = "chkFooterTendered"
        Me.chkFooterTendered.UseVisualStyleBackColor = True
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
        'GroupBox17
        '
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
        Me.GroupBox13.Controls.Add(Me.cboTaxCode)
        Me.GroupBox13.Controls.Add(Me.Label84)
        Me.GroupBox13.Controls.Add(Me.Label83)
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
        'cboTaxCode
        '
        Me.cboTaxCode.FormattingEnabled = True
        resources.ApplyResources(Me.cboTaxCode, "cboTaxCode")
        Me.cboTaxCode.Name = "cboTaxCode"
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
        'txtCurrency
        '
        resources.ApplyResources(Me.txtCurrency, "txtCurrency")
        Me.txtCurrency.Name = "txtCurrency"
        Me.tt.SetToolTip(Me.txtCurrency, resources.GetString("txtCurrency.ToolTip"))
        '
        'lblCurrency
        '
        resources.ApplyResources(Me.lblCurrency, "lblCurrency")
        Me.lblCurrency.Name = "lblCurrency"
        Me.tt.SetToolTip(Me.lblCurrency, resources.GetString("lblCurrency.ToolTip"))
        '
        'lblCompanyCode
        '
        resources.ApplyResources(Me.lblCompanyCode, "lblCompanyCode")
        Me.lblCompanyCode.Name = "lblCompanyCode"
        Me.tt.SetToolTip(Me.lblCompanyCode, resources.GetString("lblCompanyCode.ToolTip"))
        '
        'txtCompanyCode
        '
        resources.ApplyResources(Me.txtCompanyCode, "txtCompanyCode")
        Me.txtCompanyCode.Name = "txtCompanyCode"
        Me.tt.SetToolTip(Me.txtCompanyCode, resources.GetString("txtCompanyCode.ToolTip"))
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.tt.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'txtAdminID
        '
        resources.ApplyResources(Me.txtAdminID, "txtAdminID")
        Me.txtAdminID.Name = "txtAdminID"
        Me.tt.SetToolTip(Me.txtAdminID, resources.GetString("txtAdminID.ToolTip"))
        '
        'lblAdminID
        '
        resources.ApplyResources(Me.lblAdminID, "lblAdminID")
        Me.lblAdminID.Name = "lblAdminID"
        Me.tt.SetToolTip(Me.lblAdminID, resources.GetString("lblAdminID.ToolTip"))
        '
        'lblCompanyID
        '
        resources.ApplyResources(Me.lblCompanyID, "lblCompanyID")
        Me.lblCompanyID.Name = "lblCompanyID"
        Me.tt.SetToolTip(Me.lblCompanyID, resources.GetString("lblCompanyID.ToolTip"))
        '
        'txtAdminPassword
        '
        resources.ApplyResources(Me.txtAdminPassword, "txtAdminPassword")
        Me.txtAdminPassword.Name = "txtAdminPassword"
        Me.tt.SetToolTip(Me.txtAdminPassword, resources.GetString("txtAdminPassword.ToolTip"))
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        Me.tt.SetToolTip(Me.Label3, resources.GetString("Label3.ToolTip"))
        '
        'txtReceiptNo
        '
        resources.ApplyResources(Me.txtReceiptNo, "txtReceiptNo")
        Me.txtReceiptNo.Name = "txtReceiptNo"
        Me.tt.SetToolTip(Me.txtReceiptNo, resources.GetString("txtReceiptNo.ToolTip"))
        '
        'txtBranchID
        '
        resources.ApplyResources(Me.txtBranchID, "txtBranchID")
        Me.txtBranchID.Name = "txtBranchID"
        Me.tt.SetToolTip(Me.txtBranchID, resources.GetString("txtBranchID.ToolTip"))
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        Me.tt.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        'txtAPIKey
        '
        resources.ApplyResources(Me.txtAPIKey, "txtAPIKey")
        Me.txtAPIKey.Name = "txtAPIKey"
        Me.tt.SetToolTip(Me.txtAPIKey, resources.GetString("txtAPIKey.ToolTip"))
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        Me.tt.SetToolTip(Me.Label13, resources.GetString("Label13.ToolTip"))
        '
        'txtprefix
        '
        resources.ApplyResources(Me.txtprefix, "txtprefix")
        Me.txtprefix.Name = "txtprefix"
        Me.tt.SetToolTip(Me.txtprefix, resources.GetString("txtprefix.ToolTip"))
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        Me.tt.SetToolTip(Me.Label10, resources.GetString("Label10.ToolTip"))
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tSystem)
        Me.TabControl1.Controls.Add(Me.tLogin)
        Me.TabControl1.Controls.Add(Me.tReceipt)
        Me.TabControl1.Controls.Add(Me.tMagCard)
        Me.TabControl1.Controls.Add(Me.tBackup)
        Me.TabControl1.Controls.Add(Me.tPrepaid)
        Me.TabControl1.Controls.Add(Me.tReward)
        Me.TabControl1.Controls.Add(Me.tTax)
        Me.TabControl1.Controls.Add(Me.tWebCam)
        Me.TabControl1.Controls.Add(Me.tCTI)
        Me.TabControl1.Controls.Add(Me.tRunner)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tSystem
        '
        Me.tSystem.Controls.Add(Me.cboCustomerType)
        Me.tSystem.Controls.Add(Me.GroupBox22)
        Me.tSystem.Controls.Add(Me.Label32)
        Me.tSystem.Controls.Add(Me.btnEmailSMS)
        Me.tSystem.Controls.Add(Me.btnAttnTime)
        Me.tSystem.Controls.Add(Me.lblScrollWidth)
        Me.tSystem.Controls.Add(Me.cboScrollBarWidth)
        Me.tSystem.Controls.Add(Me.btnPOSSetting)
        Me.tSystem.Controls.Add(Me.GroupBox30)
        Me.tSystem.Controls.Add(Me.btnFTPSettings)
        Me.tSystem.Controls.Add(Me.btnKeyBinds)
        Me.tSystem.Controls.Add(Me.btnPettyCashSetting)
        Me.tSystem.Controls.Add(Me.GroupBox28)
        Me.tSystem.Controls.Add(Me.btnCurrency)
        Me.tSystem.Controls.Add(Me.chkHeaderGSTNo)
        Me.tSystem.Controls.Add(Me.txtGSTNo)
        Me.tSystem.Controls.Add(Me.Label130)
        Me.tSystem.Controls.Add(Me.txtCompanyID)
        Me.tSystem.Controls.Add(Me.Label10)
        Me.tSystem.Controls.Add(Me.txtprefix)
        Me.tSystem.Controls.Add(Me.Label13)
        Me.tSystem.Controls.Add(Me.txtCurrency)
        Me.tSystem.Controls.Add(Me.txtAPIKey)
        Me.tSystem.Controls.Add(Me.lblCurrency)
        Me.tSystem.Controls.Add(Me.lblCompanyCode)
        Me.tSystem.Controls.Add(Me.txtCompanyCode)
        Me.tSystem.Controls.Add(Me.Label1)
        Me.tSystem.Controls.Add(Me.Label2)
        Me.tSystem.Controls.Add(Me.txtAdminID)
        Me.tSystem.Controls.Add(Me.txtBranchID)
        Me.tSystem.Controls.Add(Me.lblAdminID)
        Me.tSystem.Controls.Add(Me.txtReceiptNo)
        Me.tSystem.Controls.Add(Me.lblCompanyID)
        Me.tSystem.Controls.Add(Me.Label3)
        Me.tSystem.Controls.Add(Me.txtAdminPassword)
        resources.ApplyResources(Me.tSystem, "tSystem")
        Me.tSystem.Name = "tSystem"
        Me.tSystem.UseVisualStyleBackColor = True
        '
        'cboCustomerType
        '
        Me.cboCustomerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCustomerType, "cboCustomerType")
        Me.cboCustomerType.FormattingEnabled = True
        Me.cboCustomerType.Items.AddRange(New Object() {resources.GetString("cboCustomerType.Items"), resources.GetString("cboCustomerType.Items1")})
        Me.cboCustomerType.Name = "cboCustomerType"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        Me.tt.SetToolTip(Me.Label32, resources.GetString("Label32.ToolTip"))
        '
        'btnEmailSMS
        '
        resources.ApplyResources(Me.btnEmailSMS, "btnEmailSMS")
        Me.btnEmailSMS.Name = "btnEmailSMS"
        Me.btnEmailSMS.UseVisualStyleBackColor = True
        '
        'btnAttnTime
        '
        resources.ApplyResources(Me.btnAttnTime, "btnAttnTime")
        Me.btnAttnTime.Name = "btnAttnTime"
        Me.btnAttnTime.UseVisualStyleBackColor = True
        '
        'lblScrollWidth
        '
        resources.ApplyResources(Me.lblScrollWidth, "lblScrollWidth")
        Me.lblScrollWidth.Name = "lblScrollWidth"
        Me.tt.SetToolTip(Me.lblScrollWidth, resources.GetString("lblScrollWidth.ToolTip"))
        '
        'cboScrollBarWidth
        '
        Me.cboScrollBarWidth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboScrollBarWidth, "cboScrollBarWidth")
        Me.cboScrollBarWidth.FormattingEnabled = True
        Me.cboScrollBarWidth.Items.AddRange(New Object() {resources.GetString("cboScrollBarWidth.Items"), resources.GetString("cboScrollBarWidth.Items1"), resources.GetString("cboScrollBarWidth.Items2")})
        Me.cboScrollBarWidth.Name = "cboScrollBarWidth"
        '
        'btnPOSSetting
        '
        resources.ApplyResources(Me.btnPOSSetting, "btnPOSSetting")
        Me.btnPOSSetting.Name = "btnPOSSetting"
        Me.btnPOSSetting.UseVisualStyleBackColor = True
        '
        'btnFTPSettings
        '
        resources.ApplyResources(Me.btnFTPSettings, "btnFTPSettings")
        Me.btnFTPSettings.Name = "btnFTPSettings"
        Me.btnFTPSettings.UseVisualStyleBackColor = True
        '
        'btnKeyBinds
        '
        resources.ApplyResources(Me.btnKeyBinds, "btnKeyBinds")
        Me.btnKeyBinds.Name = "btnKeyBinds"
        Me.btnKeyBinds.UseVisualStyleBackColor = True
        '
        'btnPettyCashSetting
        '
        resources.ApplyResources(Me.btnPettyCashSetting, "btnPettyCashSetting")
        Me.btnPettyCashSetting.Name = "btnPettyCashSetting"
        Me.btnPettyCashSetting.UseVisualStyleBackColor = True
        '
        'GroupBox28
        '
        Me.GroupBox28.Controls.Add(Me.cboLanguage)
        Me.GroupBox28.Controls.Add(Me.Label82)
        resources.ApplyResources(Me.GroupBox28, "GroupBox28")
        Me.GroupBox28.Name = "GroupBox28"
        Me.GroupBox28.TabStop = False
        '
        'cboLanguage
        '
        Me.cboLanguage.FormattingEnabled = True
        Me.cboLanguage.Items.AddRange(New Object() {resources.GetString("cboLanguage.Items"), resources.GetString("cboLanguage.Items1"), resources.GetString("cboLanguage.Items2")})
        resources.ApplyResources(Me.cboLanguage, "cboLanguage")
        Me.cboLanguage.Name = "cboLanguage"
        '
        'Label82
        '
        resources.ApplyResources(Me.Label82, "Label82")
        Me.Label82.Name = "Label82"
        Me.tt.SetToolTip(Me.Label82, resources.GetString("Label82.ToolTip"))
        '
        'btnCurrency
        '
        resources.ApplyResources(Me.btnCurrency, "btnCurrency")
        Me.btnCurrency.Name = "btnCurrency"
        Me.btnCurrency.UseVisualStyleBackColor = True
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
        Me.tt.SetToolTip(Me.txtGSTNo, resources.GetString("txtGSTNo.ToolTip"))
        '
        'Label130
        '
        resources.ApplyResources(Me.Label130, "Label130")
        Me.Label130.Name = "Label130"
        Me.tt.SetToolTip(Me.Label130, resources.GetString("Label130.ToolTip"))
        '
        'tLogin
        '
        Me.tLogin.Controls.Add(Me.GroupBox52)
        Me.tLogin.Controls.Add(Me.GroupBox14)
        Me.tLogin.Controls.Add(Me.GroupBox8)
        Me.tLogin.Controls.Add(Me.gbDigitalClock)
        Me.tLogin.Controls.Add(Me.GroupBox27)
        Me.tLogin.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.tLogin, "tLogin")
        Me.tLogin.Name = "tLogin"
        Me.tLogin.UseVisualStyleBackColor = True
        '
        'GroupBox52
        '
        Me.GroupBox52.Controls.Add(Me.chkAuthByContactStatus)
        Me.GroupBox52.Controls.Add(Me.chkAuthByMemberStatus)
        Me.GroupBox52.Controls.Add(Me.chkAuthByWorkPatternTime)
        resources.ApplyResources(Me.GroupBox52, "GroupBox52")
        Me.GroupBox52.Name = "GroupBox52"
        Me.GroupBox52.TabStop = False
        '
        'chkAuthByContactStatus
        '
        resources.ApplyResources(Me.chkAuthByContactStatus, "chkAuthByContactStatus")
        Me.chkAuthByContactStatus.Name = "chkAuthByContactStatus"
        Me.chkAuthByContactStatus.UseVisualStyleBackColor = True
        '
        'chkAuthByMemberStatus
        '
        resources.ApplyResources(Me.chkAuthByMemberStatus, "chkAuthByMemberStatus")
        Me.chkAuthByMemberStatus.Name = "chkAuthByMemberStatus"
        Me.chkAuthByMemberStatus.UseVisualStyleBackColor = True
        '
        'chkAuthByWorkPatternTime
        '
        resources.ApplyResources(Me.chkAuthByWorkPatternTime, "chkAuthByWorkPatternTime")
        Me.chkAuthByWorkPatternTime.Name = "chkAuthByWorkPatternTime"
        Me.chkAuthByWorkPatternTime.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.Label99)
        Me.GroupBox14.Controls.Add(Me.Label98)
        Me.GroupBox14.Controls.Add(Me.nuRFIDReadFixChars)
        Me.GroupBox14.Controls.Add(Me.Label41)
        Me.GroupBox14.Controls.Add(Me.nuRFIDRemoveTrail)
        Me.GroupBox14.Controls.Add(Me.Label40)
        Me.GroupBox14.Controls.Add(Me.nuRFIDRemoveLead)
        resources.ApplyResources(Me.GroupBox14, "GroupBox14")
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.TabStop = False
        '
        'Label99
        '
        resources.ApplyResources(Me.Label99, "Label99")
        Me.Label99.Name = "Label99"
        '
        'Label98
        '
        resources.ApplyResources(Me.Label98, "Label98")
        Me.Label98.Name = "Label98"
        '
        'nuRFIDReadFixChars
        '
        resources.ApplyResources(Me.nuRFIDReadFixChars, "nuRFIDReadFixChars")
        Me.nuRFIDReadFixChars.Name = "nuRFIDReadFixChars"
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'nuRFIDRemoveTrail
        '
        resources.ApplyResources(Me.nuRFIDRemoveTrail, "nuRFIDRemoveTrail")
        Me.nuRFIDRemoveTrail.Name = "nuRFIDRemoveTrail"
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'nuRFIDRemoveLead
        '
        resources.ApplyResources(Me.nuRFIDRemoveLead, "nuRFIDRemoveLead")
        Me.nuRFIDRemoveLead.Name = "nuRFIDRemoveLead"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.chkAuthLogout)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'chkAuthLogout
        '
        resources.ApplyResources(Me.chkAuthLogout, "chkAuthLogout")
        Me.chkAuthLogout.Name = "chkAuthLogout"
        Me.chkAuthLogout.UseVisualStyleBackColor = True
        '
        'tReceipt
        '
        Me.tReceipt.Controls.Add(Me.GroupBox62)
        Me.tReceipt.Controls.Add(Me.grpReceiptFooter)
        resources.ApplyResources(Me.tReceipt, "tReceipt")
        Me.tReceipt.Name = "tReceipt"
        Me.tReceipt.UseVisualStyleBackColor = True
        '
        'GroupBox62
        '
        Me.GroupBox62.Controls.Add(Me.chkUseLogoOrderFooter)
        Me.GroupBox62.Controls.Add(Me.chkUseLogoCashFooter)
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
        'chkUseLogoOrderFooter
        '
        resources.ApplyResources(Me.chkUseLogoOrderFooter, "chkUseLogoOrderFooter")
        Me.chkUseLogoOrderFooter.Name = "chkUseLogoOrderFooter"
        Me.chkUseLogoOrderFooter.UseVisualStyleBackColor = True
        '
        'chkUseLogoCashFooter
        '
        resources.ApplyResources(Me.chkUseLogoCashFooter, "chkUseLogoCashFooter")
        Me.chkUseLogoCashFooter.Name = "chkUseLogoCashFooter"
        Me.chkUseLogoCashFooter.UseVisualStyleBackColor = True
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
        'tMagCard
        '
        Me.tMagCard.Controls.Add(Me.txtFskipMemNo)
        Me.tMagCard.Controls.Add(Me.txtHeadertoSkip)
        Me.tMagCard.Controls.Add(Me.txtHSkipMemNo)
        Me.tMagCard.Controls.Add(Me.Label22)
        Me.tMagCard.Controls.Add(Me.txtMemNoPreview)
        Me.tMagCard.Controls.Add(Me.Label21)
        Me.tMagCard.Controls.Add(Me.nuMemNo)
        Me.tMagCard.Controls.Add(Me.txtSpliter)
        Me.tMagCard.Controls.Add(Me.Label49)
        Me.tMagCard.Controls.Add(Me.Label25)
        Me.tMagCard.Controls.Add(Me.chkMagnetCard4Mem)
        Me.tMagCard.Controls.Add(Me.txtFootertoSkip)
        Me.tMagCard.Controls.Add(Me.Label48)
        Me.tMagCard.Controls.Add(Me.Label26)
        Me.tMagCard.Controls.Add(Me.txtFskipName)
        Me.tMagCard.Controls.Add(Me.Label27)
        Me.tMagCard.Controls.Add(Me.txtFskipPassword)
        Me.tMagCard.Controls.Add(Me.nuUsername)
        Me.tMagCard.Controls.Add(Me.txtFskipUsername)
        Me.tMagCard.Controls.Add(Me.nuPassword)
        Me.tMagCard.Controls.Add(Me.Label47)
        Me.tMagCard.Controls.Add(Me.Label28)
        Me.tMagCard.Controls.Add(Me.txtHSkipName)
        Me.tMagCard.Controls.Add(Me.txtTestString)
        Me.tMagCard.Controls.Add(Me.txtHSkipPassword)
        Me.tMagCard.Controls.Add(Me.txtUserNamePreview)
        Me.tMagCard.Controls.Add(Me.txtHSkipUsername)
        Me.tMagCard.Controls.Add(Me.txtPasswordPreview)
        Me.tMagCard.Controls.Add(Me.Label46)
        Me.tMagCard.Controls.Add(Me.btnTest)
        Me.tMagCard.Controls.Add(Me.txtNamePreview)
        Me.tMagCard.Controls.Add(Me.Label45)
        Me.tMagCard.Controls.Add(Me.nuName)
        resources.ApplyResources(Me.tMagCard, "tMagCard")
        Me.tMagCard.Name = "tMagCard"
        Me.tMagCard.UseVisualStyleBackColor = True
        '
        'tBackup
        '
        Me.tBackup.Controls.Add(Me.GroupBox9)
        Me.tBackup.Controls.Add(Me.gbCSBackup)
        Me.tBackup.Controls.Add(Me.chkBackupImages)
        Me.tBackup.Controls.Add(Me.chkBackupShared)
        Me.tBackup.Controls.Add(Me.btnRestoreDefaultFirstSync)
        Me.tBackup.Controls.Add(Me.GroupBox75)
        Me.tBackup.Controls.Add(Me.grpExtraBackup)
        Me.tBackup.Controls.Add(Me.grpDBRecTool)
        Me.tBackup.Controls.Add(Me.Button4)
        Me.tBackup.Controls.Add(Me.Button3)
        Me.tBackup.Controls.Add(Me.Button2)
        Me.tBackup.Controls.Add(Me.Button1)
        Me.tBackup.Controls.Add(Me.pbPragmaCheck)
        Me.tBackup.Controls.Add(Me.lstBackup)
        Me.tBackup.Controls.Add(Me.btnBackupNow)
        Me.tBackup.Controls.Add(Me.btnRestoreBackup)
        Me.tBackup.Controls.Add(Me.btnSaveAs)
        Me.tBackup.Controls.Add(Me.btnRestoreData)
        Me.tBackup.Controls.Add(Me.chkAutoBackup)
        Me.tBackup.Controls.Add(Me.btnCopyData)
        resources.ApplyResources(Me.tBackup, "tBackup")
        Me.tBackup.Name = "tBackup"
        Me.tBackup.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.rtbDBRestore)
        Me.GroupBox9.Controls.Add(Me.lblBackupFound)
        Me.GroupBox9.Controls.Add(Me.btnDBRestore)
        Me.GroupBox9.Controls.Add(Me.btnBrowseDBRestore)
        Me.GroupBox9.Controls.Add(Me.txtDBRestore)
        Me.GroupBox9.Controls.Add(Me.Label16)
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'rtbDBRestore
        '
        resources.ApplyResources(Me.rtbDBRestore, "rtbDBRestore")
        Me.rtbDBRestore.Name = "rtbDBRestore"
        '
        'lblBackupFound
        '
        resources.ApplyResources(Me.lblBackupFound, "lblBackupFound")
        Me.lblBackupFound.Name = "lblBackupFound"
        '
        'btnDBRestore
        '
        resources.ApplyResources(Me.btnDBRestore, "btnDBRestore")
        Me.btnDBRestore.Name = "btnDBRestore"
        Me.btnDBRestore.UseVisualStyleBackColor = True
        '
        'btnBrowseDBRestore
        '
        resources.ApplyResources(Me.btnBrowseDBRestore, "btnBrowseDBRestore")
        Me.btnBrowseDBRestore.Name = "btnBrowseDBRestore"
        Me.btnBrowseDBRestore.UseVisualStyleBackColor = True
        '
        'txtDBRestore
        '
        resources.ApplyResources(Me.txtDBRestore, "txtDBRestore")
        Me.txtDBRestore.Name = "txtDBRestore"
        Me.txtDBRestore.ReadOnly = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'gbCSBackup
        '
        Me.gbCSBackup.Controls.Add(Me.chkCSBackup)
        resources.ApplyResources(Me.gbCSBackup, "gbCSBackup")
        Me.gbCSBackup.Name = "gbCSBackup"
        Me.gbCSBackup.TabStop = False
        '
        'chkCSBackup
        '
        resources.ApplyResources(Me.chkCSBackup, "chkCSBackup")
        Me.chkCSBackup.Name = "chkCSBackup"
        Me.chkCSBackup.UseVisualStyleBackColor = True
        '
        'chkBackupImages
        '
        resources.ApplyResources(Me.chkBackupImages, "chkBackupImages")
        Me.chkBackupImages.Name = "chkBackupImages"
        Me.chkBackupImages.UseVisualStyleBackColor = True
        '
        'chkBackupShared
        '
        resources.ApplyResources(Me.chkBackupShared, "chkBackupShared")
        Me.chkBackupShared.Name = "chkBackupShared"
        Me.chkBackupShared.UseVisualStyleBackColor = True
        '
        'btnRestoreDefaultFirstSync
        '
        resources.ApplyResources(Me.btnRestoreDefaultFirstSync, "btnRestoreDefaultFirstSync")
        Me.btnRestoreDefaultFirstSync.Name = "btnRestoreDefaultFirstSync"
        Me.btnRestoreDefaultFirstSync.UseVisualStyleBackColor = True
        '
        'GroupBox75
        '
        Me.GroupBox75.Controls.Add(Me.Label175)
        Me.GroupBox75.Controls.Add(Me.cboDBManagement)
        Me.GroupBox75.Controls.Add(Me.btnBeginManagement)
        Me.GroupBox75.Controls.Add(Me.btnBrowseDBManagement)
        Me.GroupBox75.Controls.Add(Me.txtDBManagement)
        Me.GroupBox75.Controls.Add(Me.Label176)
        resources.ApplyResources(Me.GroupBox75, "GroupBox75")
        Me.GroupBox75.Name = "GroupBox75"
        Me.GroupBox75.TabStop = False
        '
        'Label175
        '
        resources.ApplyResources(Me.Label175, "Label175")
        Me.Label175.Name = "Label175"
        '
        'cboDBManagement
        '
        Me.cboDBManagement.FormattingEnabled = True
        Me.cboDBManagement.Items.AddRange(New Object() {resources.GetString("cboDBManagement.Items")})
        resources.ApplyResources(Me.cboDBManagement, "cboDBManagement")
        Me.cboDBManagement.Name = "cboDBManagement"
        '
        'btnBeginManagement
        '
        resources.ApplyResources(Me.btnBeginManagement, "btnBeginManagement")
        Me.btnBeginManagement.Name = "btnBeginManagement"
        Me.btnBeginManagement.UseVisualStyleBackColor = True
        '
        'btnBrowseDBManagement
        '
        resources.ApplyResources(Me.btnBrowseDBManagement, "btnBrowseDBManagement")
        Me.btnBrowseDBManagement.Name = "btnBrowseDBManagement"
        Me.btnBrowseDBManagement.UseVisualStyleBackColor = True
        '
        'txtDBManagement
        '
        resources.ApplyResources(Me.txtDBManagement, "txtDBManagement")
        Me.txtDBManagement.Name = "txtDBManagement"
        Me.txtDBManagement.ReadOnly = True
        '
        'Label176
        '
        resources.ApplyResources(Me.Label176, "Label176")
        Me.Label176.Name = "Label176"
        '
        'grpExtraBackup
        '
        Me.grpExtraBackup.Controls.Add(Me.chkExtraBackupImg)
        Me.grpExtraBackup.Controls.Add(Me.btnClearExtraBackup)
        Me.grpExtraBackup.Controls.Add(Me.txtExtraBackup)
        Me.grpExtraBackup.Controls.Add(Me.btnExtraBackup)
        Me.grpExtraBackup.Controls.Add(Me.Label174)
        resources.ApplyResources(Me.grpExtraBackup, "grpExtraBackup")
        Me.grpExtraBackup.Name = "grpExtraBackup"
        Me.grpExtraBackup.TabStop = False
        '
        'chkExtraBackupImg
        '
        resources.ApplyResources(Me.chkExtraBackupImg, "chkExtraBackupImg")
        Me.chkExtraBackupImg.Name = "chkExtraBackupImg"
        Me.chkExtraBackupImg.UseVisualStyleBackColor = True
        '
        'btnClearExtraBackup
        '
        resources.ApplyResources(Me.btnClearExtraBackup, "btnClearExtraBackup")
        Me.btnClearExtraBackup.Name = "btnClearExtraBackup"
        Me.btnClearExtraBackup.UseVisualStyleBackColor = True
        '
        'txtExtraBackup
        '
        resources.ApplyResources(Me.txtExtraBackup, "txtExtraBackup")
        Me.txtExtraBackup.Name = "txtExtraBackup"
        Me.txtExtraBackup.ReadOnly = True
        '
        'btnExtraBackup
        '
        resources.ApplyResources(Me.btnExtraBackup, "btnExtraBackup")
        Me.btnExtraBackup.Name = "btnExtraBackup"
        Me.btnExtraBackup.UseVisualStyleBackColor = True
        '
        'Label174
        '
        resources.ApplyResources(Me.Label174, "Label174")
        Me.Label174.Name = "Label174"
        '
        'grpDBRecTool
        '
        Me.grpDBRecTool.Controls.Add(Me.Label172)
        Me.grpDBRecTool.Controls.Add(Me.cboRecoveryMethod)
        Me.grpDBRecTool.Controls.Add(Me.btnBeginRecovery)
        Me.grpDBRecTool.Controls.Add(Me.btnBrowseCorruptDB)
        Me.grpDBRecTool.Controls.Add(Me.txtCorruptDBLoc)
        Me.grpDBRecTool.Controls.Add(Me.Label171)
        resources.ApplyResources(Me.grpDBRecTool, "grpDBRecTool")
        Me.grpDBRecTool.Name = "grpDBRecTool"
        Me.grpDBRecTool.TabStop = False
        '
        'Label172
        '
        resources.ApplyResources(Me.Label172, "Label172")
        Me.Label172.Name = "Label172"
        '
        'cboRecoveryMethod
        '
        Me.cboRecoveryMethod.FormattingEnabled = True
        Me.cboRecoveryMethod.Items.AddRange(New Object() {resources.GetString("cboRecoveryMethod.Items"), resources.GetString("cboRecoveryMethod.Items1"), resources.GetString("cboRecoveryMethod.Items2")})
        resources.ApplyResources(Me.cboRecoveryMethod, "cboRecoveryMethod")
        Me.cboRecoveryMethod.Name = "cboRecoveryMethod"
        '
        'btnBeginRecovery
        '
        resources.ApplyResources(Me.btnBeginRecovery, "btnBeginRecovery")
        Me.btnBeginRecovery.Name = "btnBeginRecovery"
        Me.btnBeginRecovery.UseVisualStyleBackColor = True
        '
        'btnBrowseCorruptDB
        '
        resources.ApplyResources(Me.btnBrowseCorruptDB, "btnBrowseCorruptDB")
        Me.btnBrowseCorruptDB.Name = "btnBrowseCorruptDB"
        Me.btnBrowseCorruptDB.UseVisualStyleBackColor = True
        '
        'txtCorruptDBLoc
        '
        resources.ApplyResources(Me.txtCorruptDBLoc, "txtCorruptDBLoc")
        Me.txtCorruptDBLoc.Name = "txtCorruptDBLoc"
        Me.txtCorruptDBLoc.ReadOnly = True
        '
        'Label171
        '
        resources.ApplyResources(Me.Label171, "Label171")
        Me.Label171.Name = "Label171"
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'tPrepaid
        '
        Me.tPrepaid.Controls.Add(Me.GroupBox67)
        Me.tPrepaid.Controls.Add(Me.GroupBox64)
        Me.tPrepaid.Controls.Add(Me.GroupBox58)
        resources.ApplyResources(Me.tPrepaid, "tPrepaid")
        Me.tPrepaid.Name = "tPrepaid"
        Me.tPrepaid.UseVisualStyleBackColor = True
        '
        'GroupBox67
        '
        Me.GroupBox67.Controls.Add(Me.chkPrepaidCtrlOnline)
        resources.ApplyResources(Me.GroupBox67, "GroupBox67")
        Me.GroupBox67.Name = "GroupBox67"
        Me.GroupBox67.TabStop = False
        '
        'chkPrepaidCtrlOnline
        '
        resources.ApplyResources(Me.chkPrepaidCtrlOnline, "chkPrepaidCtrlOnline")
        Me.chkPrepaidCtrlOnline.Name = "chkPrepaidCtrlOnline"
        Me.chkPrepaidCtrlOnline.UseVisualStyleBackColor = True
        '
        'GroupBox64
        '
        Me.GroupBox64.Controls.Add(Me.rdoRefundPrepaidCredit_NotAllow)
        Me.GroupBox64.Controls.Add(Me.rdoRefundPrepaidCredit_NoRefund)
        Me.GroupBox64.Controls.Add(Me.rdoRefundPrepaidCredit_prompt)
        Me.GroupBox64.Controls.Add(Me.rdoRefundPrepaidCredit_allow)
        resources.ApplyResources(Me.GroupBox64, "GroupBox64")
        Me.GroupBox64.Name = "GroupBox64"
        Me.GroupBox64.TabStop = False
        '
        'rdoRefundPrepaidCredit_NotAllow
        '
        resources.ApplyResources(Me.rdoRefundPrepaidCredit_NotAllow, "rdoRefundPrepaidCredit_NotAllow")
        Me.rdoRefundPrepaidCredit_NotAllow.Name = "rdoRefundPrepaidCredit_NotAllow"
        Me.rdoRefundPrepaidCredit_NotAllow.TabStop = True
        Me.rdoRefundPrepaidCredit_NotAllow.UseVisualStyleBackColor = True
        '
        'rdoRefundPrepaidCredit_NoRefund
        '
        resources.ApplyResources(Me.rdoRefundPrepaidCredit_NoRefund, "rdoRefundPrepaidCredit_NoRefund")
        Me.rdoRefundPrepaidCredit_NoRefund.Name = "rdoRefundPrepaidCredit_NoRefund"
        Me.rdoRefundPrepaidCredit_NoRefund.TabStop = True
        Me.rdoRefundPrepaidCredit_NoRefund.UseVisualStyleBackColor = True
        '
        'rdoRefundPrepaidCredit_prompt
        '
        resources.ApplyResources(Me.rdoRefundPrepaidCredit_prompt, "rdoRefundPrepaidCredit_prompt")
        Me.rdoRefundPrepaidCredit_prompt.Name = "rdoRefundPrepaidCredit_prompt"
        Me.rdoRefundPrepaidCredit_prompt.TabStop = True
        Me.rdoRefundPrepaidCredit_prompt.UseVisualStyleBackColor = True
        '
        'rdoRefundPrepaidCredit_allow
        '
        resources.ApplyResources(Me.rdoRefundPrepaidCredit_allow, "rdoRefundPrepaidCredit_allow")
        Me.rdoRefundPrepaidCredit_allow.Name = "rdoRefundPrepaidCredit_allow"
        Me.rdoRefundPrepaidCredit_allow.TabStop = True
        Me.rdoRefundPrepaidCredit_allow.UseVisualStyleBackColor = True
        '
        'GroupBox58
        '
        Me.GroupBox58.Controls.Add(Me.Label140)
        Me.GroupBox58.Controls.Add(Me.cboActionAfterVoidPrepaidReceipt)
        Me.GroupBox58.Controls.Add(Me.chkAllowVoidPrepaidReceipt)
        resources.ApplyResources(Me.GroupBox58, "GroupBox58")
        Me.GroupBox58.Name = "GroupBox58"
        Me.GroupBox58.TabStop = False
        '
        'Label140
        '
        resources.ApplyResources(Me.Label140, "Label140")
        Me.Label140.Name = "Label140"
        '
        'cboActionAfterVoidPrepaidReceipt
        '
        Me.cboActionAfterVoidPrepaidReceipt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActionAfterVoidPrepaidReceipt.FormattingEnabled = True
        Me.cboActionAfterVoidPrepaidReceipt.Items.AddRange(New Object() {resources.GetString("cboActionAfterVoidPrepaidReceipt.Items"), resources.GetString("cboActionAfterVoidPrepaidReceipt.Items1"), resources.GetString("cboActionAfterVoidPrepaidReceipt.Items2")})
        resources.ApplyResources(Me.cboActionAfterVoidPrepaidReceipt, "cboActionAfterVoidPrepaidReceipt")
        Me.cboActionAfterVoidPrepaidReceipt.Name = "cboActionAfterVoidPrepaidReceipt"
        '
        'chkAllowVoidPrepaidReceipt
        '
        resources.ApplyResources(Me.chkAllowVoidPrepaidReceipt, "chkAllowVoidPrepaidReceipt")
        Me.chkAllowVoidPrepaidReceipt.Name = "chkAllowVoidPrepaidReceipt"
        Me.chkAllowVoidPrepaidReceipt.UseVisualStyleBackColor = True
        '
        'tReward
        '
        Me.tReward.Controls.Add(Me.GroupBox44)
        Me.tReward.Controls.Add(Me.GroupBox41)
        Me.tReward.Controls.Add(Me.GroupBox71)
        Me.tReward.Controls.Add(Me.GroupBox42)
        Me.tReward.Controls.Add(Me.GroupBox34)
        Me.tReward.Controls.Add(Me.GroupBox40)
        Me.tReward.Controls.Add(Me.GroupBox24)
        resources.ApplyResources(Me.tReward, "tReward")
        Me.tReward.Name = "tReward"
        Me.tReward.UseVisualStyleBackColor = True
        '
        'GroupBox44
        '
        Me.GroupBox44.Controls.Add(Me.chkPrepaidChargeTax)
        resources.ApplyResources(Me.GroupBox44, "GroupBox44")
        Me.GroupBox44.Name = "GroupBox44"
        Me.GroupBox44.TabStop = False
        '
        'chkPrepaidChargeTax
        '
        resources.ApplyResources(Me.chkPrepaidChargeTax, "chkPrepaidChargeTax")
        Me.chkPrepaidChargeTax.Name = "chkPrepaidChargeTax"
        Me.chkPrepaidChargeTax.UseVisualStyleBackColor = True
        '
        'GroupBox41
        '
        Me.GroupBox41.Controls.Add(Me.rdo1stLvlItem)
        Me.GroupBox41.Controls.Add(Me.rdoAllLvlItem)
        resources.ApplyResources(Me.GroupBox41, "GroupBox41")
        Me.GroupBox41.Name = "GroupBox41"
        Me.GroupBox41.TabStop = False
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
        'tTax
        '
        Me.tTax.Controls.Add(Me.GroupBox17)
        Me.tTax.Controls.Add(Me.GroupBox13)
        resources.ApplyResources(Me.tTax, "tTax")
        Me.tTax.Name = "tTax"
        Me.tTax.UseVisualStyleBackColor = True
        '
        'tWebCam
        '
        Me.tWebCam.Controls.Add(Me.GroupBox1)
        Me.tWebCam.Controls.Add(Me.GroupBox31)
        Me.tWebCam.Controls.Add(Me.lstDevice)
        Me.tWebCam.Controls.Add(Me.chkOnSurveillance)
        Me.tWebCam.Controls.Add(Me.btnCam1)
        Me.tWebCam.Controls.Add(Me.btnCam8Clear)
        Me.tWebCam.Controls.Add(Me.txtCam1)
        Me.tWebCam.Controls.Add(Me.txtCam8)
        Me.tWebCam.Controls.Add(Me.btnCam1Clear)
        Me.tWebCam.Controls.Add(Me.btnCam8)
        Me.tWebCam.Controls.Add(Me.btnCam2)
        Me.tWebCam.Controls.Add(Me.btnCam7Clear)
        Me.tWebCam.Controls.Add(Me.txtCam2)
        Me.tWebCam.Controls.Add(Me.txtCam7)
        Me.tWebCam.Controls.Add(Me.btnCam2Clear)
        Me.tWebCam.Controls.Add(Me.btnCam7)
        Me.tWebCam.Controls.Add(Me.btnCam3)
        Me.tWebCam.Controls.Add(Me.btnCam6Clear)
        Me.tWebCam.Controls.Add(Me.txtCam3)
        Me.tWebCam.Controls.Add(Me.txtCam6)
        Me.tWebCam.Controls.Add(Me.btnCam3Clear)
        Me.tWebCam.Controls.Add(Me.btnCam6)
        Me.tWebCam.Controls.Add(Me.btnCam4)
        Me.tWebCam.Controls.Add(Me.btnCam5Clear)
        Me.tWebCam.Controls.Add(Me.txtCam4)
        Me.tWebCam.Controls.Add(Me.txtCam5)
        Me.tWebCam.Controls.Add(Me.btnCam4Clear)
        Me.tWebCam.Controls.Add(Me.btnCam5)
        resources.ApplyResources(Me.tWebCam, "tWebCam")
        Me.tWebCam.Name = "tWebCam"
        Me.tWebCam.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkCCTVEnable)
        Me.GroupBox1.Controls.Add(Me.txtCCTVIP)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.cboCCTVModel)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.txtOnvifPwd)
        Me.GroupBox1.Controls.Add(Me.txtOnvifUn)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtCCTVAdminPwd)
        Me.GroupBox1.Controls.Add(Me.txtCCTVAdminUn)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkCCTVEnable
        '
        resources.ApplyResources(Me.chkCCTVEnable, "chkCCTVEnable")
        Me.chkCCTVEnable.Checked = True
        Me.chkCCTVEnable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCCTVEnable.Name = "chkCCTVEnable"
        Me.chkCCTVEnable.UseVisualStyleBackColor = True
        '
        'txtCCTVIP
        '
        resources.ApplyResources(Me.txtCCTVIP, "txtCCTVIP")
        Me.txtCCTVIP.Name = "txtCCTVIP"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'cboCCTVModel
        '
        Me.cboCCTVModel.DropDownWidth = 250
        Me.cboCCTVModel.FormattingEnabled = True
        Me.cboCCTVModel.Items.AddRange(New Object() {resources.GetString("cboCCTVModel.Items"), resources.GetString("cboCCTVModel.Items1"), resources.GetString("cboCCTVModel.Items2")})
        resources.ApplyResources(Me.cboCCTVModel, "cboCCTVModel")
        Me.cboCCTVModel.Name = "cboCCTVModel"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtOnvifPwd
        '
        resources.ApplyResources(Me.txtOnvifPwd, "txtOnvifPwd")
        Me.txtOnvifPwd.Name = "txtOnvifPwd"
        '
        'txtOnvifUn
        '
        resources.ApplyResources(Me.txtOnvifUn, "txtOnvifUn")
        Me.txtOnvifUn.Name = "txtOnvifUn"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtCCTVAdminPwd
        '
        resources.ApplyResources(Me.txtCCTVAdminPwd, "txtCCTVAdminPwd")
        Me.txtCCTVAdminPwd.Name = "txtCCTVAdminPwd"
        '
        'txtCCTVAdminUn
        '
        resources.ApplyResources(Me.txtCCTVAdminUn, "txtCCTVAdminUn")
        Me.txtCCTVAdminUn.Name = "txtCCTVAdminUn"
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
        'tCTI
        '
        Me.tCTI.Controls.Add(Me.GroupBox55)
        resources.ApplyResources(Me.tCTI, "tCTI")
        Me.tCTI.Name = "tCTI"
        Me.tCTI.UseVisualStyleBackColor = True
        '
        'GroupBox55
        '
        Me.GroupBox55.Controls.Add(Me.GroupBox57)
        Me.GroupBox55.Controls.Add(Me.GroupBox56)
        resources.ApplyResources(Me.GroupBox55, "GroupBox55")
        Me.GroupBox55.Name = "GroupBox55"
        Me.GroupBox55.TabStop = False
        '
        'GroupBox57
        '
        Me.GroupBox57.Controls.Add(Me.txtCTISSHPort)
        Me.GroupBox57.Controls.Add(Me.txtCTISSHIP)
        Me.GroupBox57.Controls.Add(Me.Label136)
        Me.GroupBox57.Controls.Add(Me.Label137)
        Me.GroupBox57.Controls.Add(Me.txtCTISSHPassword)
        Me.GroupBox57.Controls.Add(Me.Label138)
        Me.GroupBox57.Controls.Add(Me.Label139)
        Me.GroupBox57.Controls.Add(Me.txtCTISSHUsername)
        resources.ApplyResources(Me.GroupBox57, "GroupBox57")
        Me.GroupBox57.Name = "GroupBox57"
        Me.GroupBox57.TabStop = False
        '
        'txtCTISSHPort
        '
        resources.ApplyResources(Me.txtCTISSHPort, "txtCTISSHPort")
        Me.txtCTISSHPort.Name = "txtCTISSHPort"
        '
        'txtCTISSHIP
        '
        resources.ApplyResources(Me.txtCTISSHIP, "txtCTISSHIP")
        Me.txtCTISSHIP.Name = "txtCTISSHIP"
        '
        'Label136
        '
        resources.ApplyResources(Me.Label136, "Label136")
        Me.Label136.Name = "Label136"
        '
        'Label137
        '
        resources.ApplyResources(Me.Label137, "Label137")
        Me.Label137.Name = "Label137"
        '
        'txtCTISSHPassword
        '
        resources.ApplyResources(Me.txtCTISSHPassword, "txtCTISSHPassword")
        Me.txtCTISSHPassword.Name = "txtCTISSHPassword"
        '
        'Label138
        '
        resources.ApplyResources(Me.Label138, "Label138")
        Me.Label138.Name = "Label138"
        '
        'Label139
        '
        resources.ApplyResources(Me.Label139, "Label139")
        Me.Label139.Name = "Label139"
        '
        'txtCTISSHUsername
        '
        resources.ApplyResources(Me.txtCTISSHUsername, "txtCTISSHUsername")
        Me.txtCTISSHUsername.Name = "txtCTISSHUsername"
        '
        'GroupBox56
        '
        Me.GroupBox56.Controls.Add(Me.txtCTIMySQLPort)
        Me.GroupBox56.Controls.Add(Me.txtCTIMySQLIP)
        Me.GroupBox56.Controls.Add(Me.Label129)
        Me.GroupBox56.Controls.Add(Me.Label126)
        Me.GroupBox56.Controls.Add(Me.txtCTIMySQLPassword)
        Me.GroupBox56.Controls.Add(Me.Label127)
        Me.GroupBox56.Controls.Add(Me.Label128)
        Me.GroupBox56.Controls.Add(Me.txtCTIMySQLUsername)
        resources.ApplyResources(Me.GroupBox56, "GroupBox56")
        Me.GroupBox56.Name = "GroupBox56"
        Me.GroupBox56.TabStop = False
        '
        'txtCTIMySQLPort
        '
        resources.ApplyResources(Me.txtCTIMySQLPort, "txtCTIMySQLPort")
        Me.txtCTIMySQLPort.Name = "txtCTIMySQLPort"
        '
        'txtCTIMySQLIP
        '
        resources.ApplyResources(Me.txtCTIMySQLIP, "txtCTIMySQLIP")
        Me.txtCTIMySQLIP.Name = "txtCTIMySQLIP"
        '
        'Label129
        '
        resources.ApplyResources(Me.Label129, "Label129")
        Me.Label129.Name = "Label129"
        '
        'Label126
        '
        resources.ApplyResources(Me.Label126, "Label126")
        Me.Label126.Name = "Label126"
        '
        'txtCTIMySQLPassword
        '
        resources.ApplyResources(Me.txtCTIMySQLPassword, "txtCTIMySQLPassword")
        Me.txtCTIMySQLPassword.Name = "txtCTIMySQLPassword"
        '
        'Label127
        '
        resources.ApplyResources(Me.Label127, "Label127")
        Me.Label127.Name = "Label127"
        '
        'Label128
        '
        resources.ApplyResources(Me.Label128, "Label128")
        Me.Label128.Name = "Label128"
        '
        'txtCTIMySQLUsername
        '
        resources.ApplyResources(Me.txtCTIMySQLUsername, "txtCTIMySQLUsername")
        Me.txtCTIMySQLUsername.Name = "txtCTIMySQLUsername"
        '
        'tRunner
        '
        Me.tRunner.Controls.Add(Me.Button5)
        Me.tRunner.Controls.Add(Me.GroupBox2)
        Me.tRunner.Controls.Add(Me.GroupBox79)
        Me.tRunner.Controls.Add(Me.GroupBox78)
        Me.tRunner.Controls.Add(Me.GroupBox77)
        resources.ApplyResources(Me.tRunner, "tRunner")
        Me.tRunner.Name = "tRunner"
        Me.tRunner.UseVisualStyleBackColor = True
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label81)
        Me.GroupBox2.Controls.Add(Me.Label71)
        Me.GroupBox2.Controls.Add(Me.nuAutoBackupRunnerInterval)
        Me.GroupBox2.Controls.Add(Me.chkAutoBackUpRunnerEnable)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label81
        '
        resources.ApplyResources(Me.Label81, "Label81")
        Me.Label81.Name = "Label81"
        '
        'Label71
        '
        resources.ApplyResources(Me.Label71, "Label71")
        Me.Label71.Name = "Label71"
        '
        'nuAutoBackupRunnerInterval
        '
        resources.ApplyResources(Me.nuAutoBackupRunnerInterval, "nuAutoBackupRunnerInterval")
        Me.nuAutoBackupRunnerInterval.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.nuAutoBackupRunnerInterval.Name = "nuAutoBackupRunnerInterval"
        Me.nuAutoBackupRunnerInterval.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'chkAutoBackUpRunnerEnable
        '
        resources.ApplyResources(Me.chkAutoBackUpRunnerEnable, "chkAutoBackUpRunnerEnable")
        Me.chkAutoBackUpRunnerEnable.Name = "chkAutoBackUpRunnerEnable"
        Me.chkAutoBackUpRunnerEnable.UseVisualStyleBackColor = True
        '
        'GroupBox79
        '
        Me.GroupBox79.Controls.Add(Me.Label17)
        Me.GroupBox79.Controls.Add(Me.Label15)
        Me.GroupBox79.Controls.Add(Me.nuBackgroundSyncFullChance)
        Me.GroupBox79.Controls.Add(Me.chkBackgroundSyncAttn)
        Me.GroupBox79.Controls.Add(Me.Label4)
        Me.GroupBox79.Controls.Add(Me.cboWindowsState)
        Me.GroupBox79.Controls.Add(Me.chkBackgroundSync)
        Me.GroupBox79.Controls.Add(Me.btnRefreshTask)
        Me.GroupBox79.Controls.Add(Me.btnDeleteSchedule)
        Me.GroupBox79.Controls.Add(Me.GroupBox80)
        Me.GroupBox79.Controls.Add(Me.btnSetSchedule)
        resources.ApplyResources(Me.GroupBox79, "GroupBox79")
        Me.GroupBox79.Name = "GroupBox79"
        Me.GroupBox79.TabStop = False
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        Me.tt.SetToolTip(Me.Label17, resources.GetString("Label17.ToolTip"))
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        Me.tt.SetToolTip(Me.Label15, resources.GetString("Label15.ToolTip"))
        '
        'nuBackgroundSyncFullChance
        '
        resources.ApplyResources(Me.nuBackgroundSyncFullChance, "nuBackgroundSyncFullChance")
        Me.nuBackgroundSyncFullChance.Name = "nuBackgroundSyncFullChance"
        Me.nuBackgroundSyncFullChance.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'chkBackgroundSyncAttn
        '
        resources.ApplyResources(Me.chkBackgroundSyncAttn, "chkBackgroundSyncAttn")
        Me.chkBackgroundSyncAttn.Name = "chkBackgroundSyncAttn"
        Me.chkBackgroundSyncAttn.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        Me.tt.SetToolTip(Me.Label4, resources.GetString("Label4.ToolTip"))
        '
        'cboWindowsState
        '
        Me.cboWindowsState.FormattingEnabled = True
        Me.cboWindowsState.Items.AddRange(New Object() {resources.GetString("cboWindowsState.Items"), resources.GetString("cboWindowsState.Items1")})
        resources.ApplyResources(Me.cboWindowsState, "cboWindowsState")
        Me.cboWindowsState.Name = "cboWindowsState"
        '
        'chkBackgroundSync
        '
        resources.ApplyResources(Me.chkBackgroundSync, "chkBackgroundSync")
        Me.chkBackgroundSync.Name = "chkBackgroundSync"
        Me.chkBackgroundSync.UseVisualStyleBackColor = True
        '
        'btnRefreshTask
        '
        resources.ApplyResources(Me.btnRefreshTask, "btnRefreshTask")
        Me.btnRefreshTask.Name = "btnRefreshTask"
        Me.btnRefreshTask.UseVisualStyleBackColor = True
        '
        'btnDeleteSchedule
        '
        resources.ApplyResources(Me.btnDeleteSchedule, "btnDeleteSchedule")
        Me.btnDeleteSchedule.Name = "btnDeleteSchedule"
        Me.btnDeleteSchedule.UseVisualStyleBackColor = True
        '
        'GroupBox80
        '
        Me.GroupBox80.Controls.Add(Me.chkRunnerPopUpAlert)
        Me.GroupBox80.Controls.Add(Me.chkEnableTask)
        Me.GroupBox80.Controls.Add(Me.lblTaskInfo)
        Me.GroupBox80.Controls.Add(Me.nuRTask_day)
        Me.GroupBox80.Controls.Add(Me.Label187)
        Me.GroupBox80.Controls.Add(Me.Label185)
        Me.GroupBox80.Controls.Add(Me.nuRTask_minute)
        Me.GroupBox80.Controls.Add(Me.nuRTask_hour)
        Me.GroupBox80.Controls.Add(Me.Label186)
        resources.ApplyResources(Me.GroupBox80, "GroupBox80")
        Me.GroupBox80.Name = "GroupBox80"
        Me.GroupBox80.TabStop = False
        '
        'chkRunnerPopUpAlert
        '
        resources.ApplyResources(Me.chkRunnerPopUpAlert, "chkRunnerPopUpAlert")
        Me.chkRunnerPopUpAlert.Name = "chkRunnerPopUpAlert"
        Me.chkRunnerPopUpAlert.UseVisualStyleBackColor = True
        '
        'chkEnableTask
        '
        resources.ApplyResources(Me.chkEnableTask, "chkEnableTask")
        Me.chkEnableTask.Name = "chkEnableTask"
        Me.chkEnableTask.UseVisualStyleBackColor = True
        '
        'lblTaskInfo
        '
        Me.lblTaskInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblTaskInfo, "lblTaskInfo")
        Me.lblTaskInfo.Name = "lblTaskInfo"
        '
        'nuRTask_day
        '
        resources.ApplyResources(Me.nuRTask_day, "nuRTask_day")
        Me.nuRTask_day.Name = "nuRTask_day"
        '
        'Label187
        '
        resources.ApplyResources(Me.Label187, "Label187")
        Me.Label187.Name = "Label187"
        '
        'Label185
        '
        resources.ApplyResources(Me.Label185, "Label185")
        Me.Label185.Name = "Label185"
        '
        'nuRTask_minute
        '
        resources.ApplyResources(Me.nuRTask_minute, "nuRTask_minute")
        Me.nuRTask_minute.Name = "nuRTask_minute"
        Me.nuRTask_minute.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'nuRTask_hour
        '
        resources.ApplyResources(Me.nuRTask_hour, "nuRTask_hour")
        Me.nuRTask_hour.Name = "nuRTask_hour"
        '
        'Label186
        '
        resources.ApplyResources(Me.Label186, "Label186")
        Me.Label186.Name = "Label186"
        '
        'btnSetSchedule
        '
        resources.ApplyResources(Me.btnSetSchedule, "btnSetSchedule")
        Me.btnSetSchedule.Name = "btnSetSchedule"
        Me.btnSetSchedule.UseVisualStyleBackColor = True
        '
        'GroupBox78
        '
        Me.GroupBox78.Controls.Add(Me.Label42)
        Me.GroupBox78.Controls.Add(Me.Label181)
        Me.GroupBox78.Controls.Add(Me.cboRunnerLoc)
        Me.GroupBox78.Controls.Add(Me.txtRunnerPassword)
        Me.GroupBox78.Controls.Add(Me.Label180)
        Me.GroupBox78.Controls.Add(Me.txtRunnerUserName)
        resources.ApplyResources(Me.GroupBox78, "GroupBox78")
        Me.GroupBox78.Name = "GroupBox78"
        Me.GroupBox78.TabStop = False
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        Me.tt.SetToolTip(Me.Label42, resources.GetString("Label42.ToolTip"))
        '
        'Label181
        '
        resources.ApplyResources(Me.Label181, "Label181")
        Me.Label181.Name = "Label181"
        Me.tt.SetToolTip(Me.Label181, resources.GetString("Label181.ToolTip"))
        '
        'cboRunnerLoc
        '
        Me.cboRunnerLoc.FormattingEnabled = True
        resources.ApplyResources(Me.cboRunnerLoc, "cboRunnerLoc")
        Me.cboRunnerLoc.Name = "cboRunnerLoc"
        '
        'txtRunnerPassword
        '
        resources.ApplyResources(Me.txtRunnerPassword, "txtRunnerPassword")
        Me.txtRunnerPassword.Name = "txtRunnerPassword"
        Me.tt.SetToolTip(Me.txtRunnerPassword, resources.GetString("txtRunnerPassword.ToolTip"))
        '
        'Label180
        '
        resources.ApplyResources(Me.Label180, "Label180")
        Me.Label180.Name = "Label180"
        Me.tt.SetToolTip(Me.Label180, resources.GetString("Label180.ToolTip"))
        '
        'txtRunnerUserName
        '
        resources.ApplyResources(Me.txtRunnerUserName, "txtRunnerUserName")
        Me.txtRunnerUserName.Name = "txtRunnerUserName"
        Me.tt.SetToolTip(Me.txtRunnerUserName, resources.GetString("txtRunnerUserName.ToolTip"))
        '
        'GroupBox77
        '
        Me.GroupBox77.Controls.Add(Me.Label14)
        Me.GroupBox77.Controls.Add(Me.nuPrepaidResetMonthlyOn)
        Me.GroupBox77.Controls.Add(Me.Label12)
        Me.GroupBox77.Controls.Add(Me.btnSetPrepaidResetIndividually)
        Me.GroupBox77.Controls.Add(Me.rdoPrepaidResetIndividually)
        Me.GroupBox77.Controls.Add(Me.rdoPrepaidResetCollectively)
        Me.GroupBox77.Controls.Add(Me.chkPrepaidResetWhenMemberExpire)
        Me.GroupBox77.Controls.Add(Me.Label184)
        Me.GroupBox77.Controls.Add(Me.txtPrepaidResetValue)
        Me.GroupBox77.Controls.Add(Me.Label183)
        Me.GroupBox77.Controls.Add(Me.Label182)
        Me.GroupBox77.Controls.Add(Me.cboPrepaidResetFrequency)
        Me.GroupBox77.Controls.Add(Me.chkPrepaidCreditsResetEnable)
        resources.ApplyResources(Me.GroupBox77, "GroupBox77")
        Me.GroupBox77.Name = "GroupBox77"
        Me.GroupBox77.TabStop = False
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'nuPrepaidResetMonthlyOn
        '
        resources.ApplyResources(Me.nuPrepaidResetMonthlyOn, "nuPrepaidResetMonthlyOn")
        Me.nuPrepaidResetMonthlyOn.Maximum = New Decimal(New Integer() {28, 0, 0, 0})
        Me.nuPrepaidResetMonthlyOn.Name = "nuPrepaidResetMonthlyOn"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'btnSetPrepaidResetIndividually
        '
        resources.ApplyResources(Me.btnSetPrepaidResetIndividually, "btnSetPrepaidResetIndividually")
        Me.btnSetPrepaidResetIndividually.Name = "btnSetPrepaidResetIndividually"
        Me.btnSetPrepaidResetIndividually.UseVisualStyleBackColor = True
        '
        'rdoPrepaidResetIndividually
        '
        resources.ApplyResources(Me.rdoPrepaidResetIndividually, "rdoPrepaidResetIndividually")
        Me.rdoPrepaidResetIndividually.Name = "rdoPrepaidResetIndividually"
        Me.rdoPrepaidResetIndividually.UseVisualStyleBackColor = True
        '
        'rdoPrepaidResetCollectively
        '
        resources.ApplyResources(Me.rdoPrepaidResetCollectively, "rdoPrepaidResetCollectively")
        Me.rdoPrepaidResetCollectively.Checked = True
        Me.rdoPrepaidResetCollectively.Name = "rdoPrepaidResetCollectively"
        Me.rdoPrepaidResetCollectively.TabStop = True
        Me.rdoPrepaidResetCollectively.UseVisualStyleBackColor = True
        '
        'chkPrepaidResetWhenMemberExpire
        '
        resources.ApplyResources(Me.chkPrepaidResetWhenMemberExpire, "chkPrepaidResetWhenMemberExpire")
        Me.chkPrepaidResetWhenMemberExpire.Name = "chkPrepaidResetWhenMemberExpire"
        Me.chkPrepaidResetWhenMemberExpire.UseVisualStyleBackColor = True
        '
        'Label184
        '
        resources.ApplyResources(Me.Label184, "Label184")
        Me.Label184.Name = "Label184"
        Me.tt.SetToolTip(Me.Label184, resources.GetString("Label184.ToolTip"))
        '
        'txtPrepaidResetValue
        '
        resources.ApplyResources(Me.txtPrepaidResetValue, "txtPrepaidResetValue")
        Me.txtPrepaidResetValue.Name = "txtPrepaidResetValue"
        Me.tt.SetToolTip(Me.txtPrepaidResetValue, resources.GetString("txtPrepaidResetValue.ToolTip"))
        '
        'Label183
        '
        resources.ApplyResources(Me.Label183, "Label183")
        Me.Label183.Name = "Label183"
        Me.tt.SetToolTip(Me.Label183, resources.GetString("Label183.ToolTip"))
        '
        'Label182
        '
        resources.ApplyResources(Me.Label182, "Label182")
        Me.Label182.Name = "Label182"
        Me.tt.SetToolTip(Me.Label182, resources.GetString("Label182.ToolTip"))
        '
        'cboPrepaidResetFrequency
        '
        Me.cboPrepaidResetFrequency.FormattingEnabled = True
        Me.cboPrepaidResetFrequency.Items.AddRange(New Object() {resources.GetString("cboPrepaidResetFrequency.Items"), resources.GetString("cboPrepaidResetFrequency.Items1"), resources.GetString("cboPrepaidResetFrequency.Items2"), resources.GetString("cboPrepaidResetFrequency.Items3")})
        resources.ApplyResources(Me.cboPrepaidResetFrequency, "cboPrepaidResetFrequency")
        Me.cboPrepaidResetFrequency.Name = "cboPrepaidResetFrequency"
        '
        'chkPrepaidCreditsResetEnable
        '
        resources.ApplyResources(Me.chkPrepaidCreditsResetEnable, "chkPrepaidCreditsResetEnable")
        Me.chkPrepaidCreditsResetEnable.Name = "chkPrepaidCreditsResetEnable"
        Me.chkPrepaidCreditsResetEnable.UseVisualStyleBackColor = True
        '
        'SettingList
        '
        Me.SettingList.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.Setting, Me.Description})
        Me.SettingList.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.SettingList, "SettingList")
        Me.SettingList.Name = "SettingList"
        Me.SettingList.BeginUnboundLoad()
        Me.SettingList.AppendNode(New Object() {"General", ""}, -1)
        Me.SettingList.AppendNode(New Object() {"System", ""}, -1)
        Me.SettingList.AppendNode(New Object() {"Company Info", Nothing}, 1)
        Me.SettingList.AppendNode(New Object() {"Currency", "decimal"}, 1)
        Me.SettingList.AppendNode(New Object() {"Data Migration", Nothing}, 1)
        Me.SettingList.AppendNode(New Object() {"Username/Password", "admin"}, 1)
        Me.SettingList.AppendNode(New Object() {"View Permission", ""}, 1)
        Me.SettingList.AppendNode(New Object() {"Modules", "order online"}, 1)
        Me.SettingList.AppendNode(New Object() {"Login", ""}, 1)
        Me.SettingList.AppendNode(New Object() {"Logout", ""}, 1)
        Me.SettingList.AppendNode(New Object() {"POS Terminal", ""}, 1)
        Me.SettingList.AppendNode(New Object() {"Alerts", Nothing}, 1)
        Me.SettingList.AppendNode(New Object() {"Contact", "Purchase history"}, -1)
        Me.SettingList.AppendNode(New Object() {"AlienVoIP", Nothing}, 12)
        Me.SettingList.AppendNode(New Object() {"SMS", Nothing}, 12)
        Me.SettingList.AppendNode(New Object() {"Email SMTP", Nothing}, 12)
        Me.SettingList.AppendNode(New Object() {"Membership", "member"}, 12)
        Me.SettingList.AppendNode(New Object() {"Appointment", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"Vendor", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"Attendance", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"Attendance Setting", Nothing}, 19)
        Me.SettingList.AppendNode(New Object() {"Attendance Clock", Nothing}, 19)
        Me.SettingList.AppendNode(New Object() {"Admin Attendance", Nothing}, 19)
        Me.SettingList.AppendNode(New Object() {"Event Attendance", Nothing}, 19)
        Me.SettingList.AppendNode(New Object() {"Purchase Order", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"P.O. Number", "Purchase Order Number"}, 24)
        Me.SettingList.AppendNode(New Object() {"Account", ""}, -1)
        Me.SettingList.AppendNode(New Object() {"Service Charge", "Tax, VAT, GST, Service Charge, fiscal"}, 26)
        Me.SettingList.AppendNode(New Object() {"Sales", "Sales Ledger"}, 26)
        Me.SettingList.AppendNode(New Object() {"Purchase", "Purchase Ledger"}, 26)
        Me.SettingList.AppendNode(New Object() {"Fiscal Year", Nothing}, 26)
        Me.SettingList.AppendNode(New Object() {"Inventory", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"Inventory Setting", "Stock summary email, under sales email, reorder email"}, 31)
        Me.SettingList.AppendNode(New Object() {"Item", Nothing}, 31)
        Me.SettingList.AppendNode(New Object() {"Unit", Nothing}, 31)
        Me.SettingList.AppendNode(New Object() {"Set", Nothing}, 31)
        Me.SettingList.AppendNode(New Object() {"Cash Sales", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"Payment", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"Payment Setting", "credit card"}, 37)
        Me.SettingList.AppendNode(New Object() {"Payment Voucher", Nothing}, 37)
        Me.SettingList.AppendNode(New Object() {"Layout", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"Shop Layout", Nothing}, 40)
        Me.SettingList.AppendNode(New Object() {"POS Layout", Nothing}, 40)
        Me.SettingList.AppendNode(New Object() {"Sync Setting", "Https"}, -1)
        Me.SettingList.AppendNode(New Object() {"Petty Cash", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"JobSheet", "Optical"}, -1)
        Me.SettingList.AppendNode(New Object() {"POS System", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"Setting", "receipt size, A4, compulsary, receiptless, receipt layout, SMS, limit, exchange"}, 46)
        Me.SettingList.AppendNode(New Object() {"Receipt Header", Nothing}, 46)
        Me.SettingList.AppendNode(New Object() {"Receipt Contact", Nothing}, 46)
        Me.SettingList.AppendNode(New Object() {"Receipt Detail", "group item"}, 46)
        Me.SettingList.AppendNode(New Object() {"Receipt Footer", Nothing}, 46)
        Me.SettingList.AppendNode(New Object() {"Status", "Take away, Dine in, Delivery"}, 46)
        Me.SettingList.AppendNode(New Object() {"Queue", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"Queue Manager", Nothing}, 53)
        Me.SettingList.AppendNode(New Object() {"Queue Number", Nothing}, 53)
        Me.SettingList.AppendNode(New Object() {"Queue Kitchen", Nothing}, 53)
        Me.SettingList.AppendNode(New Object() {"Runner", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"Reminder", "Birthday, Recurrence"}, 57)
        Me.SettingList.AppendNode(New Object() {"Sync", Nothing}, 57)
        Me.SettingList.AppendNode(New Object() {"Devices", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"Customer Display (Stand Display)", Nothing}, 60)
        Me.SettingList.AppendNode(New Object() {"Cash Drawer Trigger", Nothing}, 60)
        Me.SettingList.AppendNode(New Object() {"Weight Scale", Nothing}, 60)
        Me.SettingList.AppendNode(New Object() {"2nd Monitor", Nothing}, 60)
        Me.SettingList.AppendNode(New Object() {"Ipay88 Terminal", Nothing}, 60)
        Me.SettingList.AppendNode(New Object() {"Lazada", "credit card, tng"}, -1)
        Me.SettingList.AppendNode(New Object() {"Kiosk", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"Customer Kiosk", Nothing}, 67)
        Me.SettingList.AppendNode(New Object() {"Order Kiosk", Nothing}, 67)
        Me.SettingList.AppendNode(New Object() {"XpressWaiter", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"XpressWaiter App", Nothing}, 70)
        Me.SettingList.AppendNode(New Object() {"Order App", Nothing}, 70)
        Me.SettingList.AppendNode(New Object() {"Printing", Nothing}, -1)
        Me.SettingList.AppendNode(New Object() {"Category Printer", Nothing}, 73)
        Me.SettingList.AppendNode(New Object() {"Printers", "Item Stickers"}, 73)
        Me.SettingList.AppendNode(New Object() {"Print Settings", Nothing}, 73)
        Me.SettingList.AppendNode(New Object() {"Printer Ports", Nothing}, 73)
        Me.SettingList.AppendNode(New Object() {"Vehicles", Nothing}, -1)
        Me.SettingList.EndUnboundLoad()
        Me.SettingList.OptionsBehavior.Editable = False
        Me.SettingList.OptionsFind.AlwaysVisible = True
        Me.SettingList.OptionsView.AutoWidth = False
        Me.SettingList.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFocus
        '
        'Setting
        '
        resources.ApplyResources(Me.Setting, "Setting")
        Me.Setting.FieldName = "Setting"
        Me.Setting.Name = "Setting"
        Me.Setting.OptionsFilter.AutoFilterCondition = DevExpress.XtraTreeList.Columns.AutoFilterCondition.Contains
        '
        'Description
        '
        resources.ApplyResources(Me.Description, "Description")
        Me.Description.FieldName = "Description"
        Me.Description.Name = "Description"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.CanOverflow = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSaveSetting, Me.tsBtnHelp, Me.tsBtnGuide})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSaveSetting
        '
        resources.ApplyResources(Me.tsBtnSaveSetting, "tsBtnSaveSetting")
        Me.tsBtnSaveSetting.Name = "tsBtnSaveSetting"
        '
        'tsBtnHelp
        '
        resources.ApplyResources(Me.tsBtnHelp, "tsBtnHelp")
        Me.tsBtnHelp.Name = "tsBtnHelp"
        '
        'tsBtnGuide
        '
        resources.ApplyResources(Me.tsBtnGuide, "tsBtnGuide")
        Me.tsBtnGuide.Name = "tsBtnGuide"
        '
        'tt
        '
        Me.tt.AutoPopDelay = 2000
        Me.tt.InitialDelay = 500
        Me.tt.ReshowDelay = 100
        Me.tt.UseAnimation = False
        Me.tt.UseFading = False
        '
        'container
        '
        resources.ApplyResources(Me.container, "container")
        Me.container.Name = "container"
        '
        'container.Panel1
        '
        Me.container.Panel1.Controls.Add(Me.SettingList)
        '
        'container.Panel2
        '
        Me.container.Panel2.BackColor = System.Drawing.Color.White
        Me.container.Panel2.Controls.Add(Me.TabControl1)
        '
        'frmSetting3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.container)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frmSetting3x"
        Me.TopMost = True
        Me.GroupBox42.ResumeLayout(False)
        Me.GroupBox42.PerformLayout()
        Me.GroupBox40.ResumeLayout(False)
        Me.GroupBox40.PerformLayout()
        CType(Me.nuMinQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwAutoDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox34.ResumeLayout(False)
        Me.GroupBox34.PerformLayout()
        Me.GroupBox45.ResumeLayout(False)
        Me.GroupBox45.PerformLayout()
        CType(Me.nuPointResetFre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        CType(Me.nuAutoDiscCondDisc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuAutoDiscCondBuyTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuAutoDiscCondBuyFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwAutoDiscCond, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox30.ResumeLayout(False)
        Me.GroupBox30.PerformLayout()
        Me.GroupBox27.ResumeLayout(False)
        Me.GroupBox27.PerformLayout()
        Me.GroupBox31.ResumeLayout(False)
        Me.GroupBox31.PerformLayout()
        CType(Me.nuCamUploadFreq, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuSurveillanceDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.gbDigitalClock.ResumeLayout(False)
        Me.gbDigitalClock.PerformLayout()
        CType(Me.nuMemNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuUsername, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpReceiptFooter.ResumeLayout(False)
        Me.grpReceiptFooter.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tSystem.ResumeLayout(False)
        Me.tSystem.PerformLayout()
        Me.GroupBox28.ResumeLayout(False)
        Me.GroupBox28.PerformLayout()
        Me.tLogin.ResumeLayout(False)
        Me.GroupBox52.ResumeLayout(False)
        Me.GroupBox52.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        CType(Me.nuRFIDReadFixChars, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuRFIDRemoveTrail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuRFIDRemoveLead, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.tReceipt.ResumeLayout(False)
        Me.GroupBox62.ResumeLayout(False)
        Me.GroupBox62.PerformLayout()
        CType(Me.picReceiptLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tMagCard.ResumeLayout(False)
        Me.tMagCard.PerformLayout()
        Me.tBackup.ResumeLayout(False)
        Me.tBackup.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.gbCSBackup.ResumeLayout(False)
        Me.gbCSBackup.PerformLayout()
        Me.GroupBox75.ResumeLayout(False)
        Me.GroupBox75.PerformLayout()
        Me.grpExtraBackup.ResumeLayout(False)
        Me.grpExtraBackup.PerformLayout()
        Me.grpDBRecTool.ResumeLayout(False)
        Me.grpDBRecTool.PerformLayout()
        Me.tPrepaid.ResumeLayout(False)
        Me.GroupBox67.ResumeLayout(False)
        Me.GroupBox67.PerformLayout()
        Me.GroupBox64.ResumeLayout(False)
        Me.GroupBox64.PerformLayout()
        Me.GroupBox58.ResumeLayout(False)
        Me.GroupBox58.PerformLayout()
        Me.tReward.ResumeLayout(False)
        Me.GroupBox44.ResumeLayout(False)
        Me.GroupBox44.PerformLayout()
        Me.GroupBox41.ResumeLayout(False)
        Me.GroupBox41.PerformLayout()
        Me.GroupBox71.ResumeLayout(False)
        Me.GroupBox71.PerformLayout()
        Me.tTax.ResumeLayout(False)
        Me.tWebCam.ResumeLayout(False)
        Me.tWebCam.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tCTI.ResumeLayout(False)
        Me.GroupBox55.ResumeLayout(False)
        Me.GroupBox57.ResumeLayout(False)
        Me.GroupBox57.PerformLayout()
        Me.GroupBox56.ResumeLayout(False)
        Me.GroupBox56.PerformLayout()
        Me.tRunner.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nuAutoBackupRunnerInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox79.ResumeLayout(False)
        Me.GroupBox79.PerformLayout()
        CType(Me.nuBackgroundSyncFullChance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox80.ResumeLayout(False)
        Me.GroupBox80.PerformLayout()
        CType(Me.nuRTask_day, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuRTask_minute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuRTask_hour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox78.ResumeLayout(False)
        Me.GroupBox78.PerformLayout()
        Me.GroupBox77.ResumeLayout(False)
        Me.GroupBox77.PerformLayout()
        CType(Me.nuPrepaidResetMonthlyOn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SettingList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.container.Panel1.ResumeLayout(False)
        Me.container.Panel2.ResumeLayout(False)
        CType(Me.container, System.ComponentModel.ISupportInitialize).EndInit()
        Me.container.ResumeLayout(False)
        InitializeControls()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
