Partial Class frmTransInfo4x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTransInfo4x))
        Me.txtChange = New System.Windows.Forms.TextBox()
        Me.txtTendered = New System.Windows.Forms.TextBox()
        Me.txtExtraDisc = New System.Windows.Forms.TextBox()
        Me.txtRoundUp = New System.Windows.Forms.TextBox()
        Me.lblchange = New System.Windows.Forms.Label()
        Me.lblTendered = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.printTemp = New System.Windows.Forms.Button()
        Me.lblFullItemKey = New System.Windows.Forms.Label()
        Me.lblDefaultKey = New System.Windows.Forms.Label()
        Me.lblPrintA4Key = New System.Windows.Forms.Label()
        Me.lbl80mmKey = New System.Windows.Forms.Label()
        Me.lblItemStickerKey = New System.Windows.Forms.Label()
        Me.lblCategoryKey = New System.Windows.Forms.Label()
        Me.lblSplitPayKey = New System.Windows.Forms.Label()
        Me.lblDrawerKey = New System.Windows.Forms.Label()
        Me.lblContinueKey = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.timerClose = New System.Windows.Forms.Timer(Me.components)
        Me.lblTimerLeft = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnContinue = New System.Windows.Forms.Button()
        Me.btnOpenDrawer = New System.Windows.Forms.Button()
        Me.btnSplitPay = New System.Windows.Forms.Button()
        Me.btnPrintCategory = New System.Windows.Forms.Button()
        Me.btnPrintItemSticker = New System.Windows.Forms.Button()
        Me.btnPrint80mm = New System.Windows.Forms.Button()
        Me.btnPrintA4 = New System.Windows.Forms.Button()
        Me.btnPrintFull = New System.Windows.Forms.Button()
        Me.btnPrintFullItem = New System.Windows.Forms.Button()
        Me.btnPrintItem = New System.Windows.Forms.Button()
        Me.lblPrintItemKey = New System.Windows.Forms.Label()
        Me.lblEmailKey = New System.Windows.Forms.Label()
        Me.btnEmail = New System.Windows.Forms.Button()
        Me.XwKey1 = New xwKeyBoard.xwKey()
        Me.chkSaveTransContactIfNotExists = New System.Windows.Forms.CheckBox()
        Me.btnSMSReceipt = New System.Windows.Forms.Button()
        Me.btnEmailReceipt = New System.Windows.Forms.Button()
        Me.btnNewExtraDisc = New System.Windows.Forms.Button()
        Me.btnClearAll = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnOrder = New System.Windows.Forms.Button()
        Me.btnUpdateReceipt = New System.Windows.Forms.Button()
        Me.btnOther = New System.Windows.Forms.Button()
        Me.btnExact = New System.Windows.Forms.Button()
        Me.btnCash = New System.Windows.Forms.Button()
        Me.btnNewTendered = New System.Windows.Forms.Button()
        Me.btnTransRemark = New System.Windows.Forms.Button()
        Me.btnDefaultPaymentType2 = New System.Windows.Forms.Button()
        Me.btnDefaultPaymentType = New System.Windows.Forms.Button()
        Me.vPyDtl = New DevExpress.XtraVerticalGrid.VGridControl()
        Me.extraDiscEdit = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.paidHistEdit = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.tenderedEdit = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.vTransNo = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vOpenedBy = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vCustomer = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vTableOrder = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vPax = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vSrvcChargeType = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vServiceCharge = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vBeforeTax = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vTaxType = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vTax = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vDiscount = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vExtraDisc = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vBankChargeType = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vBankCharge = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vGrandTtl = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vPaidHist = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vBalance = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vRoundUp = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vTendered = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vChange = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.btnPaymentHist = New System.Windows.Forms.Button()
        Me.vCustDtl = New DevExpress.XtraVerticalGrid.VGridControl()
        Me.vcCustomerEdit = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.vcAutoSaveEdit = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.vcCustomer = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vcEmail = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vcMobile = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vcMemCategory = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vcMember_prepaid_limit_per_day = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vcMemberFr = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vcMemberTo = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vcMemberStatus = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vcCreditLimit = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vcDebt = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vcPurchased = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.gbEmailSMS = New System.Windows.Forms.GroupBox()
        Me.btnQRCode = New System.Windows.Forms.Button()
        Me.btnPOS = New System.Windows.Forms.Button()
        CType(Me.vPyDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.extraDiscEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.paidHistEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tenderedEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vCustDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vcCustomerEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vcAutoSaveEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbEmailSMS.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtChange
        '
        Me.txtChange.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.txtChange, "txtChange")
        Me.txtChange.Name = "txtChange"
        Me.txtChange.ReadOnly = True
        '
        'txtTendered
        '
        Me.txtTendered.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.txtTendered, "txtTendered")
        Me.txtTendered.Name = "txtTendered"
        '
        'txtExtraDisc
        '
        resources.ApplyResources(Me.txtExtraDisc, "txtExtraDisc")
        Me.txtExtraDisc.Name = "txtExtraDisc"
        '
        'txtRoundUp
        '
        Me.txtRoundUp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.txtRoundUp, "txtRoundUp")
        Me.txtRoundUp.Name = "txtRoundUp"
        Me.txtRoundUp.ReadOnly = True
        '
        'lblchange
        '
        resources.ApplyResources(Me.lblchange, "lblchange")
        Me.lblchange.Name = "lblchange"
        '
        'lblTendered
        '
        resources.ApplyResources(Me.lblTendered, "lblTendered")
        Me.lblTendered.Name = "lblTendered"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Name = "Label3"
        '
        'printTemp
        '
        resources.ApplyResources(Me.printTemp, "printTemp")
        Me.printTemp.Name = "printTemp"
        Me.printTemp.UseVisualStyleBackColor = True
        '
        'lblFullItemKey
        '
        resources.ApplyResources(Me.lblFullItemKey, "lblFullItemKey")
        Me.lblFullItemKey.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblFullItemKey.Name = "lblFullItemKey"
        '
        'lblDefaultKey
        '
        resources.ApplyResources(Me.lblDefaultKey, "lblDefaultKey")
        Me.lblDefaultKey.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblDefaultKey.Name = "lblDefaultKey"
        '
        'lblPrintA4Key
        '
        resources.ApplyResources(Me.lblPrintA4Key, "lblPrintA4Key")
        Me.lblPrintA4Key.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblPrintA4Key.Name = "lblPrintA4Key"
        '
        'lbl80mmKey
        '
        resources.ApplyResources(Me.lbl80mmKey, "lbl80mmKey")
        Me.lbl80mmKey.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lbl80mmKey.Name = "lbl80mmKey"
        '
        'lblItemStickerKey
        '
        resources.ApplyResources(Me.lblItemStickerKey, "lblItemStickerKey")
        Me.lblItemStickerKey.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblItemStickerKey.Name = "lblItemStickerKey"
        '
        'lblCategoryKey
        '
        resources.ApplyResources(Me.lblCategoryKey, "lblCategoryKey")
        Me.lblCategoryKey.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblCategoryKey.Name = "lblCategoryKey"
        '
        'lblSplitPayKey
        '
        resources.ApplyResources(Me.lblSplitPayKey, "lblSplitPayKey")
        Me.lblSplitPayKey.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblSplitPayKey.Name = "lblSplitPayKey"
        '
        'lblDrawerKey
        '
        resources.ApplyResources(Me.lblDrawerKey, "lblDrawerKey")
        Me.lblDrawerKey.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblDrawerKey.Name = "lblDrawerKey"
        '
        'lblContinueKey
        '
        resources.ApplyResources(Me.lblContinueKey, "lblContinueKey")
        Me.lblContinueKey.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblContinueKey.Name = "lblContinueKey"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label21.Name = "Label21"
        '
        'timerClose
        '
        Me.timerClose.Interval = 1000
        '
        'lblTimerLeft
        '
        resources.ApplyResources(Me.lblTimerLeft, "lblTimerLeft")
        Me.lblTimerLeft.ForeColor = System.Drawing.Color.Black
        Me.lblTimerLeft.Name = "lblTimerLeft"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnContinue
        '
        resources.ApplyResources(Me.btnContinue, "btnContinue")
        Me.btnContinue.Name = "btnContinue"
        Me.btnContinue.UseVisualStyleBackColor = True
        '
        'btnOpenDrawer
        '
        resources.ApplyResources(Me.btnOpenDrawer, "btnOpenDrawer")
        Me.btnOpenDrawer.Name = "btnOpenDrawer"
        Me.btnOpenDrawer.UseVisualStyleBackColor = True
        '
        'btnSplitPay
        '
        resources.ApplyResources(Me.btnSplitPay, "btnSplitPay")
        Me.btnSplitPay.Name = "btnSplitPay"
        Me.btnSplitPay.UseVisualStyleBackColor = True
        '
        'btnPrintCategory
        '
        resources.ApplyResources(Me.btnPrintCategory, "btnPrintCategory")
        Me.btnPrintCategory.Name = "btnPrintCategory"
        Me.btnPrintCategory.UseVisualStyleBackColor = True
        '
        'btnPrintItemSticker
        '
        Me.btnPrintItemSticker.Image = Global.JalveRio.My.Resources.Resources.tag_white
        resources.ApplyResources(Me.btnPrintItemSticker, "btnPrintItemSticker")
        Me.btnPrintItemSticker.Name = "btnPrintItemSticker"
        Me.btnPrintItemSticker.UseVisualStyleBackColor = True
        '
        'btnPrint80mm
        '
        resources.ApplyResources(Me.btnPrint80mm, "btnPrint80mm")
        Me.btnPrint80mm.Name = "btnPrint80mm"
        Me.btnPrint80mm.UseVisualStyleBackColor = True
        '
        'btnPrintA4
        '
        resources.ApplyResources(Me.btnPrintA4, "btnPrintA4")
        Me.btnPrintA4.Name = "btnPrintA4"
        Me.btnPrintA4.UseVisualStyleBackColor = True
        '
        'btnPrintFull
        '
        resources.ApplyResources(Me.btnPrintFull, "btnPrintFull")
        Me.btnPrintFull.Name = "btnPrintFull"
        Me.btnPrintFull.UseVisualStyleBackColor = True
        '
        'btnPrintFullItem
        '
        resources.ApplyResources(Me.btnPrintFullItem, "btnPrintFullItem")
        Me.btnPrintFullItem.Name = "btnPrintFullItem"
        Me.btnPrintFullItem.UseVisualStyleBackColor = True
        '
        'btnPrintItem
        '
        Me.btnPrintItem.Image = Global.JalveRio.My.Resources.Resources.receipt_icon_32
        resources.ApplyResources(Me.btnPrintItem, "btnPrintItem")
        Me.btnPrintItem.Name = "btnPrintItem"
        Me.btnPrintItem.UseVisualStyleBackColor = True
        '
        'lblPrintItemKey
        '
        resources.ApplyResources(Me.lblPrintItemKey, "lblPrintItemKey")
        Me.lblPrintItemKey.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblPrintItemKey.Name = "lblPrintItemKey"
        '
        'lblEmailKey
        '
        resources.ApplyResources(Me.lblEmailKey, "lblEmailKey")
        Me.lblEmailKey.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblEmailKey.Name = "lblEmailKey"
        '
        'btnEmail
        '
        Me.btnEmail.Image = Global.JalveRio.My.Resources.Resources.email_forward_32
        resources.ApplyResources(Me.btnEmail, "btnEmail")
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.UseVisualStyleBackColor = True
        '
        'XwKey1
        '
        Me.XwKey1.autoBtnSize = False
        Me.XwKey1.btn_left_margin = 10
        Me.XwKey1.btn_per_row = 10
        Me.XwKey1.button_height = 40
        Me.XwKey1.button_width = 40
        Me.XwKey1.buttonFontSize = 12
        Me.XwKey1.calcBoxFontsize = 12
        Me.XwKey1.DollarSign = "$"
        Me.XwKey1.focusCtrl = Nothing
        resources.ApplyResources(Me.XwKey1, "XwKey1")
        Me.XwKey1.Name = "XwKey1"
        Me.XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.num
        Me.XwKey1.setKey = "1;2;3;4;5;6;7;8;9;0;Q;W;E;R;T;Y;U;I;O;P;A;S;D;F;G;H;J;K;L;<;Z;X;C;V;" & _
    "B;N;M;.; ;clear"
        Me.XwKey1.showCalcTextBox = True
        Me.XwKey1.top_margin = 50
        '
        'chkSaveTransContactIfNotExists
        '
        resources.ApplyResources(Me.chkSaveTransContactIfNotExists, "chkSaveTransContactIfNotExists")
        Me.chkSaveTransContactIfNotExists.Name = "chkSaveTransContactIfNotExists"
        Me.chkSaveTransContactIfNotExists.UseVisualStyleBackColor = True
        '
        'btnSMSReceipt
        '
        resources.ApplyResources(Me.btnSMSReceipt, "btnSMSReceipt")
        Me.btnSMSReceipt.Name = "btnSMSReceipt"
        Me.btnSMSReceipt.UseVisualStyleBackColor = True
        '
        'btnEmailReceipt
        '
        resources.ApplyResources(Me.btnEmailReceipt, "btnEmailReceipt")
        Me.btnEmailReceipt.Name = "btnEmailReceipt"
        Me.btnEmailReceipt.UseVisualStyleBackColor = True
        '
        'btnNewExtraDisc
        '
        resources.ApplyResources(Me.btnNewExtraDisc, "btnNewExtraDisc")
        Me.btnNewExtraDisc.Name = "btnNewExtraDisc"
        Me.btnNewExtraDisc.UseVisualStyleBackColor = True
        '
        'btnClearAll
        '
        Me.btnClearAll.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnClearAll, "btnClearAll")
        Me.btnClearAll.Name = "btnClearAll"
        Me.ToolTip1.SetToolTip(Me.btnClearAll, resources.GetString("btnClearAll.ToolTip"))
        Me.btnClearAll.UseVisualStyleBackColor = False
        '
        'btnOrder
        '
        Me.btnOrder.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnOrder, "btnOrder")
        Me.btnOrder.Name = "btnOrder"
        Me.ToolTip1.SetToolTip(Me.btnOrder, resources.GetString("btnOrder.ToolTip"))
        Me.btnOrder.UseVisualStyleBackColor = False
        '
        'btnUpdateReceipt
        '
        Me.btnUpdateReceipt.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnUpdateReceipt, "btnUpdateReceipt")
        Me.btnUpdateReceipt.Name = "btnUpdateReceipt"
        Me.ToolTip1.SetToolTip(Me.btnUpdateReceipt, resources.GetString("btnUpdateReceipt.ToolTip"))
        Me.btnUpdateReceipt.UseVisualStyleBackColor = False
        '
        'btnOther
        '
        Me.btnOther.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnOther, "btnOther")
        Me.btnOther.Name = "btnOther"
        Me.ToolTip1.SetToolTip(Me.btnOther, resources.GetString("btnOther.ToolTip"))
        Me.btnOther.UseVisualStyleBackColor = False
        '
        'btnExact
        '
        Me.btnExact.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnExact, "btnExact")
        Me.btnExact.Name = "btnExact"
        Me.ToolTip1.SetToolTip(Me.btnExact, resources.GetString("btnExact.ToolTip"))
        Me.btnExact.UseVisualStyleBackColor = False
        '
        'btnCash
        '
        Me.btnCash.BackColor = System.Drawing.Color.SteelBlue
        resources.ApplyResources(Me.btnCash, "btnCash")
        Me.btnCash.Name = "btnCash"
        Me.ToolTip1.SetToolTip(Me.btnCash, resources.GetString("btnCash.ToolTip"))
        Me.btnCash.UseVisualStyleBackColor = False
        '
        'btnNewTendered
        '
        resources.ApplyResources(Me.btnNewTendered, "btnNewTendered")
        Me.btnNewTendered.Name = "btnNewTendered"
        Me.btnNewTendered.UseVisualStyleBackColor = True
        '
        'btnTransRemark
        '
        resources.ApplyResources(Me.btnTransRemark, "btnTransRemark")
        Me.btnTransRemark.Name = "btnTransRemark"
        Me.btnTransRemark.UseVisualStyleBackColor = True
        '
        'btnDefaultPaymentType2
        '
        Me.btnDefaultPaymentType2.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnDefaultPaymentType2, "btnDefaultPaymentType2")
        Me.btnDefaultPaymentType2.Name = "btnDefaultPaymentType2"
        Me.btnDefaultPaymentType2.UseVisualStyleBackColor = False
        '
        'btnDefaultPaymentType
        '
        Me.btnDefaultPaymentType.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnDefaultPaymentType, "btnDefaultPaymentType")
        Me.btnDefaultPaymentType.Name = "btnDefaultPaymentType"
        Me.btnDefaultPaymentType.UseVisualStyleBackColor = False
        '
        'vPyDtl
        '
        Me.vPyDtl.Cursor = System.Windows.Forms.Cursors.SizeNS
        resources.ApplyResources(Me.vPyDtl, "vPyDtl")
        Me.vPyDtl.Name = "vPyDtl"
        Me.vPyDtl.OptionsView.MinRowAutoHeight = 30
        Me.vPyDtl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.extraDiscEdit, Me.paidHistEdit, Me.tenderedEdit})
        Me.vPyDtl.Rows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.vTransNo, Me.vOpenedBy, Me.vCustomer, Me.vTableOrder, Me.vPax, Me.vSrvcChargeType, Me.vServiceCharge, Me.vBeforeTax, Me.vTaxType, Me.vTax, Me.vDiscount, Me.vExtraDisc, Me.vBankChargeType, Me.vBankCharge, Me.vGrandTtl, Me.vPaidHist, Me.vBalance, Me.vRoundUp, Me.vTendered, Me.vChange})
        '
        'extraDiscEdit
        '
        resources.ApplyResources(Me.extraDiscEdit, "extraDiscEdit")
        Me.extraDiscEdit.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.extraDiscEdit.Name = "extraDiscEdit"
        '
        'paidHistEdit
        '
        resources.ApplyResources(Me.paidHistEdit, "paidHistEdit")
        Me.paidHistEdit.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.paidHistEdit.Name = "paidHistEdit"
        '
        'tenderedEdit
        '
        resources.ApplyResources(Me.tenderedEdit, "tenderedEdit")
        Me.tenderedEdit.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.tenderedEdit.Name = "tenderedEdit"
        '
        'vTransNo
        '
        resources.ApplyResources(Me.vTransNo, "vTransNo")
        Me.vTransNo.Name = "vTransNo"
        Me.vTransNo.Properties.Caption = resources.GetString("vTransNo.Properties.Caption")
        '
        'vOpenedBy
        '
        Me.vOpenedBy.Name = "vOpenedBy"
        Me.vOpenedBy.Properties.Caption = resources.GetString("vOpenedBy.Properties.Caption")
        '
        'vCustomer
        '
        Me.vCustomer.Name = "vCustomer"
        Me.vCustomer.Properties.Caption = resources.GetString("vCustomer.Properties.Caption")
        '
        'vTableOrder
        '
        Me.vTableOrder.Name = "vTableOrder"
        Me.vTableOrder.Properties.Caption = resources.GetString("vTableOrder.Properties.Caption")
        '
        'vPax
        '
        Me.vPax.Name = "vPax"
        Me.vPax.Properties.Caption = resources.GetString("vPax.Properties.Caption")
        '
        'vSrvcChargeType
        '
        Me.vSrvcChargeType.Name = "vSrvcChargeType"
        Me.vSrvcChargeType.Properties.Caption = resources.GetString("vSrvcChargeType.Properties.Caption")
        '
        'vServiceCharge
        '
        Me.vServiceCharge.Name = "vServiceCharge"
        Me.vServiceCharge.Properties.Caption = resources.GetString("vServiceCharge.Properties.Caption")
        Me.vServiceCharge.Properties.Format.FormatString = "n2"
        Me.vServiceCharge.Properties.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'vBeforeTax
        '
        Me.vBeforeTax.Name = "vBeforeTax"
        Me.vBeforeTax.Properties.Caption = resources.GetString("vBeforeTax.Properties.Caption")
        Me.vBeforeTax.Properties.Format.FormatString = "n2"
        Me.vBeforeTax.Properties.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'vTaxType
        '
        resources.ApplyResources(Me.vTaxType, "vTaxType")
        Me.vTaxType.Name = "vTaxType"
        Me.vTaxType.Properties.Caption = resources.GetString("vTaxType.Properties.Caption")
        '
        'vTax
        '
        Me.vTax.Name = "vTax"
        Me.vTax.Properties.Caption = resources.GetString("vTax.Properties.Caption")
        Me.vTax.Properties.Format.FormatString = "n2"
        Me.vTax.Properties.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'vDiscount
        '
        Me.vDiscount.Name = "vDiscount"
        Me.vDiscount.Properties.Caption = resources.GetString("vDiscount.Properties.Caption")
        Me.vDiscount.Properties.Format.FormatString = "n2"
        Me.vDiscount.Properties.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'vExtraDisc
        '
        Me.vExtraDisc.Name = "vExtraDisc"
        Me.vExtraDisc.Properties.Caption = resources.GetString("vExtraDisc.Properties.Caption")
        Me.vExtraDisc.Properties.Format.FormatString = "n2"
        Me.vExtraDisc.Properties.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.vExtraDisc.Properties.RowEdit = Me.extraDiscEdit
        '
        'vBankChargeType
        '
        resources.ApplyResources(Me.vBankChargeType, "vBankChargeType")
        Me.vBankChargeType.Name = "vBankChargeType"
        Me.vBankChargeType.Properties.Caption = resources.GetString("vBankChargeType.Properties.Caption")
        '
        'vBankCharge
        '
        Me.vBankCharge.Name = "vBankCharge"
        Me.vBankCharge.Properties.Caption = resources.GetString("vBankCharge.Properties.Caption")
        Me.vBankCharge.Properties.Format.FormatString = "n2"
        Me.vBankCharge.Properties.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'vGrandTtl
        '
        Me.vGrandTtl.Name = "vGrandTtl"
        Me.vGrandTtl.Properties.Caption = resources.GetString("vGrandTtl.Properties.Caption")
        Me.vGrandTtl.Properties.Format.FormatString = "n2"
        Me.vGrandTtl.Properties.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'vPaidHist
        '
        Me.vPaidHist.Name = "vPaidHist"
        Me.vPaidHist.Properties.Caption = resources.GetString("vPaidHist.Properties.Caption")
        Me.vPaidHist.Properties.Format.FormatString = "n2"
        Me.vPaidHist.Properties.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.vPaidHist.Properties.RowEdit = Me.paidHistEdit
        '
        'vBalance
        '
        Me.vBalance.Name = "vBalance"
        Me.vBalance.Properties.Caption = resources.GetString("vBalance.Properties.Caption")
        Me.vBalance.Properties.Format.FormatString = "n2"
        Me.vBalance.Properties.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'vRoundUp
        '
        Me.vRoundUp.Appearance.BackColor = CType(resources.GetObject("vRoundUp.Appearance.BackColor"), System.Drawing.Color)
        Me.vRoundUp.Appearance.Options.UseBackColor = True
        Me.vRoundUp.Name = "vRoundUp"
        Me.vRoundUp.Properties.Caption = resources.GetString("vRoundUp.Properties.Caption")
        Me.vRoundUp.Properties.Format.FormatString = "n2"
        Me.vRoundUp.Properties.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'vTendered
        '
        Me.vTendered.Appearance.BackColor = CType(resources.GetObject("vTendered.Appearance.BackColor"), System.Drawing.Color)
        Me.vTendered.Appearance.Options.UseBackColor = True
        Me.vTendered.Name = "vTendered"
        Me.vTendered.Properties.Caption = resources.GetString("vTendered.Properties.Caption")
        Me.vTendered.Properties.Format.FormatString = "n2"
        Me.vTendered.Properties.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.vTendered.Properties.RowEdit = Me.tenderedEdit
        '
        'vChange
        '
        Me.vChange.Appearance.BackColor = CType(resources.GetObject("vChange.Appearance.BackColor"), System.Drawing.Color)
        Me.vChange.Appearance.Options.UseBackColor = True
        Me.vChange.Name = "vChange"
        Me.vChange.Properties.Caption = resources.GetString("vChange.Properties.Caption")
        Me.vChange.Properties.Format.FormatString = "n2"
        Me.vChange.Properties.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        '
        'btnPaymentHist
        '
        resources.ApplyResources(Me.btnPaymentHist, "btnPaymentHist")
        Me.btnPaymentHist.Name = "btnPaymentHist"
        Me.btnPaymentHist.UseVisualStyleBackColor = True
        '
        'vCustDtl
        '
        Me.vCustDtl.Cursor = System.Windows.Forms.Cursors.SizeNS
        resources.ApplyResources(Me.vCustDtl, "vCustDtl")
        Me.vCustDtl.Name = "vCustDtl"
        Me.vCustDtl.OptionsView.MinRowAutoHeight = 30
        Me.vCustDtl.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.vcCustomerEdit, Me.vcAutoSaveEdit})
        Me.vCustDtl.Rows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.vcCustomer, Me.vcEmail, Me.vcMobile, Me.vcMemCategory, Me.vcMember_prepaid_limit_per_day, Me.vcMemberFr, Me.vcMemberTo, Me.vcMemberStatus, Me.vcCreditLimit, Me.vcDebt, Me.vcPurchased})
        '
        'vcCustomerEdit
        '
        resources.ApplyResources(Me.vcCustomerEdit, "vcCustomerEdit")
        Me.vcCustomerEdit.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.vcCustomerEdit.Name = "vcCustomerEdit"
        '
        'vcAutoSaveEdit
        '
        resources.ApplyResources(Me.vcAutoSaveEdit, "vcAutoSaveEdit")
        Me.vcAutoSaveEdit.Name = "vcAutoSaveEdit"
        '
        'vcCustomer
        '
        Me.vcCustomer.Name = "vcCustomer"
        Me.vcCustomer.Properties.Caption = resources.GetString("vcCustomer.Properties.Caption")
        Me.vcCustomer.Properties.RowEdit = Me.vcCustomerEdit
        '
        'vcEmail
        '
        Me.vcEmail.Name = "vcEmail"
        Me.vcEmail.Properties.Caption = resources.GetString("vcEmail.Properties.Caption")
        '
        'vcMobile
        '
        Me.vcMobile.Name = "vcMobile"
        Me.vcMobile.Properties.Caption = resources.GetString("vcMobile.Properties.Caption")
        '
        'vcMemCategory
        '
        Me.vcMemCategory.Name = "vcMemCategory"
        Me.vcMemCategory.Properties.Caption = resources.GetString("vcMemCategory.Properties.Caption")
        '
        'vcMember_prepaid_limit_per_day
        '
        Me.vcMember_prepaid_limit_per_day.Name = "vcMember_prepaid_limit_per_day"
        Me.vcMember_prepaid_limit_per_day.Properties.Caption = resources.GetString("vcMember_prepaid_limit_per_day.Properties.Caption")
        '
        'vcMemberFr
        '
        Me.vcMemberFr.Name = "vcMemberFr"
        Me.vcMemberFr.Properties.Caption = resources.GetString("vcMemberFr.Properties.Caption")
        '
        'vcMemberTo
        '
        Me.vcMemberTo.Name = "vcMemberTo"
        Me.vcMemberTo.Properties.Caption = resources.GetString("vcMemberTo.Properties.Caption")
        '
        'vcMemberStatus
        '
        Me.vcMemberStatus.Name = "vcMemberStatus"
        Me.vcMemberStatus.Properties.Caption = resources.GetString("vcMemberStatus.Properties.Caption")
        '
        'vcCreditLimit
        '
        Me.vcCreditLimit.Name = "vcCreditLimit"
        Me.vcCreditLimit.Properties.Caption = resources.GetString("vcCreditLimit.Properties.Caption")
        '
        'vcDebt
        '
        Me.vcDebt.Name = "vcDebt"
        Me.vcDebt.Properties.Caption = resources.GetString("vcDebt.Properties.Caption")
        '
        'vcPurchased
        '
        Me.vcPurchased.Name = "vcPurchased"
        Me.vcPurchased.Properties.Caption = resources.GetString("vcPurchased.Properties.Caption")
        '
        'gbEmailSMS
        '
        Me.gbEmailSMS.Controls.Add(Me.chkSaveTransContactIfNotExists)
        Me.gbEmailSMS.Controls.Add(Me.btnEmailReceipt)
        Me.gbEmailSMS.Controls.Add(Me.btnSMSReceipt)
        resources.ApplyResources(Me.gbEmailSMS, "gbEmailSMS")
        Me.gbEmailSMS.Name = "gbEmailSMS"
        Me.gbEmailSMS.TabStop = False
        '
        'btnQRCode
        '
        resources.ApplyResources(Me.btnQRCode, "btnQRCode")
        Me.btnQRCode.Name = "btnQRCode"
        Me.btnQRCode.UseVisualStyleBackColor = True
        '
        'btnPOS
        '
        Me.btnPOS.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.btnPOS, "btnPOS")
        Me.btnPOS.Name = "btnPOS"
        Me.ToolTip1.SetToolTip(Me.btnPOS, resources.GetString("btnPOS.ToolTip"))
        Me.btnPOS.UseVisualStyleBackColor = False
        '
        'frmTransInfo4x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.btnPOS)
        Me.Controls.Add(Me.btnQRCode)
        Me.Controls.Add(Me.gbEmailSMS)
        Me.Controls.Add(Me.vCustDtl)
        Me.Controls.Add(Me.btnPaymentHist)
        Me.Controls.Add(Me.vPyDtl)
        Me.Controls.Add(Me.btnDefaultPaymentType2)
        Me.Controls.Add(Me.btnDefaultPaymentType)
        Me.Controls.Add(Me.btnCash)
        Me.Controls.Add(Me.btnExact)
        Me.Controls.Add(Me.btnOther)
        Me.Controls.Add(Me.btnOrder)
        Me.Controls.Add(Me.btnUpdateReceipt)
        Me.Controls.Add(Me.btnNewTendered)
        Me.Controls.Add(Me.btnTransRemark)
        Me.Controls.Add(Me.btnClearAll)
        Me.Controls.Add(Me.btnNewExtraDisc)
        Me.Controls.Add(Me.XwKey1)
        Me.Controls.Add(Me.lblEmailKey)
        Me.Controls.Add(Me.btnEmail)
        Me.Controls.Add(Me.lblTimerLeft)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.lblContinueKey)
        Me.Controls.Add(Me.lblDrawerKey)
        Me.Controls.Add(Me.lblSplitPayKey)
        Me.Controls.Add(Me.lblCategoryKey)
        Me.Controls.Add(Me.lblItemStickerKey)
        Me.Controls.Add(Me.lbl80mmKey)
        Me.Controls.Add(Me.lblPrintA4Key)
        Me.Controls.Add(Me.lblDefaultKey)
        Me.Controls.Add(Me.lblFullItemKey)
        Me.Controls.Add(Me.lblPrintItemKey)
        Me.Controls.Add(Me.btnPrintItemSticker)
        Me.Controls.Add(Me.btnSplitPay)
        Me.Controls.Add(Me.printTemp)
        Me.Controls.Add(Me.btnPrintCategory)
        Me.Controls.Add(Me.btnPrintFullItem)
        Me.Controls.Add(Me.btnPrint80mm)
        Me.Controls.Add(Me.btnPrintA4)
        Me.Controls.Add(Me.btnContinue)
        Me.Controls.Add(Me.btnOpenDrawer)
        Me.Controls.Add(Me.btnPrintItem)
        Me.Controls.Add(Me.btnPrintFull)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtChange)
        Me.Controls.Add(Me.txtTendered)
        Me.Controls.Add(Me.txtExtraDisc)
        Me.Controls.Add(Me.txtRoundUp)
        Me.Controls.Add(Me.lblchange)
        Me.Controls.Add(Me.lblTendered)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTransInfo4x"
        Me.TopMost = True
        CType(Me.vPyDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.extraDiscEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.paidHistEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tenderedEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vCustDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vcCustomerEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vcAutoSaveEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbEmailSMS.ResumeLayout(False)
        Me.gbEmailSMS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
