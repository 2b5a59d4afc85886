Partial Class frmPaymentSetting
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPaymentSetting))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox51 = New System.Windows.Forms.GroupBox()
        Me.gcPaymentTypes = New DevExpress.XtraGrid.GridControl()
        Me.gvPaymentTypes = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnPopulatePaymentTypes = New System.Windows.Forms.Button()
        Me.btnShow = New System.Windows.Forms.Button()
        Me.cboDefaultPaymentType = New System.Windows.Forms.ComboBox()
        Me.Label155 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.txtCreditCard = New System.Windows.Forms.TextBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.dgwCCType = New System.Windows.Forms.DataGridView()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BtnUpdateBank = New System.Windows.Forms.Button()
        Me.txtBank = New System.Windows.Forms.TextBox()
        Me.btnDeleteBank = New System.Windows.Forms.Button()
        Me.btnInsertBank = New System.Windows.Forms.Button()
        Me.dgwCCBank = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnUpdateRoom = New System.Windows.Forms.Button()
        Me.txtRoomNo = New System.Windows.Forms.TextBox()
        Me.btnDeleteRoom = New System.Windows.Forms.Button()
        Me.btnInsertRoom = New System.Windows.Forms.Button()
        Me.dgwRoomNo = New System.Windows.Forms.DataGridView()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nuDefaultAllowanceEnterDisc = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nuDefaultAllowanceOCDisc = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnUpdateMemCard = New System.Windows.Forms.Button()
        Me.txtMemCard = New System.Windows.Forms.TextBox()
        Me.btnDelMemCard = New System.Windows.Forms.Button()
        Me.btnInsertMemCard = New System.Windows.Forms.Button()
        Me.dgwMemCard = New System.Windows.Forms.DataGridView()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.nuCCChargesMinPayAmount = New System.Windows.Forms.NumericUpDown()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.nuDCCharges = New System.Windows.Forms.NumericUpDown()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.nuCCDuplicateCopyReceipt = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.nuCCCharges = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.cboOtherPaymentTypesShortCut = New System.Windows.Forms.ComboBox()
        Me.txtOtherPaymentTypesPercent = New System.Windows.Forms.TextBox()
        Me.cboOtherPaymentTypesPettyCash = New System.Windows.Forms.ComboBox()
        Me.btnUpdateOtherPaymentTypes = New System.Windows.Forms.Button()
        Me.txtOtherPaymentTypes = New System.Windows.Forms.TextBox()
        Me.btnDeleteOtherPaymentTypes = New System.Windows.Forms.Button()
        Me.btnInsertOtherPaymentTypes = New System.Windows.Forms.Button()
        Me.dgwOtherPaymentTypes = New System.Windows.Forms.DataGridView()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.cboPrepaidInsufficient = New System.Windows.Forms.ComboBox()
        Me.chkPrepaidInsufficientEnabled = New System.Windows.Forms.CheckBox()
        Me.nuRedeemMinReceiptTotalValue = New System.Windows.Forms.NumericUpDown()
        Me.chkRedeemMinReceiptTotal = New System.Windows.Forms.CheckBox()
        Me.nuPrepaidMinReceiptTotalValue = New System.Windows.Forms.NumericUpDown()
        Me.chkPrepaidMinReceiptTotal = New System.Windows.Forms.CheckBox()
        Me.chkPrepaidBlockInsertAmt = New System.Windows.Forms.CheckBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.cboMaxRedeemEachTransType = New System.Windows.Forms.ComboBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.nuMaxRedeemEachTrans = New System.Windows.Forms.NumericUpDown()
        Me.chkLimitRedeemEachTrans = New System.Windows.Forms.CheckBox()
        Me.chkAllowPrepaidCreditOnReload = New System.Windows.Forms.CheckBox()
        Me.chkPrepaidBlockPartialPay = New System.Windows.Forms.CheckBox()
        Me.nuMaxPrepaidEachMonth = New System.Windows.Forms.NumericUpDown()
        Me.chkLimitPrepaidEachMonth = New System.Windows.Forms.CheckBox()
        Me.chkPrepaidAcceptButton = New System.Windows.Forms.CheckBox()
        Me.chkPrepaidAllButton = New System.Windows.Forms.CheckBox()
        Me.chkPrepaidExactButton = New System.Windows.Forms.CheckBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtPrepaidKeypadButtons = New System.Windows.Forms.TextBox()
        Me.nuMaxRedeemEachDay = New System.Windows.Forms.NumericUpDown()
        Me.chkLimitRedeemEachDay = New System.Windows.Forms.CheckBox()
        Me.nuMaxPrepaidEachDay = New System.Windows.Forms.NumericUpDown()
        Me.chkLimitPrepaidEachDay = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cboMaxPrepaidEachTransType = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.nuMaxPrepaidEachTrans = New System.Windows.Forms.NumericUpDown()
        Me.chkLimitPrepaidEachTrans = New System.Windows.Forms.CheckBox()
        Me.chkPrepaidCtrlOnline = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.cboDefaultBulkPaymentType = New System.Windows.Forms.ComboBox()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.chkDefaultPaymentTypeBtn2 = New System.Windows.Forms.CheckBox()
        Me.cboDefaultPaymentType2 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkDefaultPaymentTypeBtn = New System.Windows.Forms.CheckBox()
        Me.tabPayment = New System.Windows.Forms.TabControl()
        Me.tGeneral = New System.Windows.Forms.TabPage()
        Me.tIpay88 = New System.Windows.Forms.TabPage()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.btnIPAY88 = New System.Windows.Forms.Button()
        Me.txtIpay88MerchantCode = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtIpay88MerchantKey = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.tAlipay = New System.Windows.Forms.TabPage()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtAlipaySubject = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtAlipayMD5PrivateKey = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblAlipayRequestGatewayDesc = New System.Windows.Forms.Label()
        Me.txtAlipayRequestGateway = New System.Windows.Forms.TextBox()
        Me.lblAlipayRequestGateway = New System.Windows.Forms.Label()
        Me.cboAlipayMerchantIndustry = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtAlipayPartnerID = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtAlipayStoreName = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtAlipayStoreID = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtAlipayMerchantID = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtAlipayMerchantName = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tRFID = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.btnDeleteRFIDTime = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.dtpTimeFrom = New System.Windows.Forms.DateTimePicker()
        Me.dtpTimeTo = New System.Windows.Forms.DateTimePicker()
        Me.dgwRFIDAllowedTimeList = New System.Windows.Forms.DataGridView()
        Me.chkSetRFIDAllowedTime = New System.Windows.Forms.CheckBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.chkRFIDPayKeepOpen = New System.Windows.Forms.CheckBox()
        Me.tPrepaidRedeem = New System.Windows.Forms.TabPage()
        Me.gcContact = New DevExpress.XtraGrid.GridControl()
        Me.gvContact = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox51.SuspendLayout()
        CType(Me.gcPaymentTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPaymentTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgwCCType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.dgwCCBank, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgwRoomNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.nuDefaultAllowanceEnterDisc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDefaultAllowanceOCDisc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.dgwMemCard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.nuCCChargesMinPayAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDCCharges, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuCCDuplicateCopyReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuCCCharges, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        CType(Me.dgwOtherPaymentTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        CType(Me.nuRedeemMinReceiptTotalValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPrepaidMinReceiptTotalValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuMaxRedeemEachTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuMaxPrepaidEachMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuMaxRedeemEachDay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuMaxPrepaidEachDay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuMaxPrepaidEachTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        Me.tabPayment.SuspendLayout()
        Me.tGeneral.SuspendLayout()
        Me.tIpay88.SuspendLayout()
        Me.tAlipay.SuspendLayout()
        Me.tRFID.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        CType(Me.dgwRFIDAllowedTimeList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox10.SuspendLayout()
        Me.tPrepaidRedeem.SuspendLayout()
        CType(Me.gcContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContact, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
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
        'GroupBox51
        '
        Me.GroupBox51.Controls.Add(Me.gcPaymentTypes)
        Me.GroupBox51.Controls.Add(Me.btnPopulatePaymentTypes)
        Me.GroupBox51.Controls.Add(Me.btnShow)
        resources.ApplyResources(Me.GroupBox51, "GroupBox51")
        Me.GroupBox51.Name = "GroupBox51"
        Me.GroupBox51.TabStop = False
        '
        'gcPaymentTypes
        '
        resources.ApplyResources(Me.gcPaymentTypes, "gcPaymentTypes")
        Me.gcPaymentTypes.MainView = Me.gvPaymentTypes
        Me.gcPaymentTypes.Name = "gcPaymentTypes"
        Me.gcPaymentTypes.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPaymentTypes})
        '
        'gvPaymentTypes
        '
        Me.gvPaymentTypes.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvPaymentTypes.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvPaymentTypes.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvPaymentTypes.GridControl = Me.gcPaymentTypes
        Me.gvPaymentTypes.Name = "gvPaymentTypes"
        Me.gvPaymentTypes.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvPaymentTypes.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvPaymentTypes.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvPaymentTypes.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvPaymentTypes.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvPaymentTypes.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvPaymentTypes.OptionsView.EnableAppearanceEvenRow = True
        Me.gvPaymentTypes.OptionsView.ShowAutoFilterRow = True
        Me.gvPaymentTypes.OptionsView.ShowGroupPanel = False
        '
        'btnPopulatePaymentTypes
        '
        resources.ApplyResources(Me.btnPopulatePaymentTypes, "btnPopulatePaymentTypes")
        Me.btnPopulatePaymentTypes.Name = "btnPopulatePaymentTypes"
        Me.btnPopulatePaymentTypes.UseVisualStyleBackColor = True
        '
        'btnShow
        '
        resources.ApplyResources(Me.btnShow, "btnShow")
        Me.btnShow.Name = "btnShow"
        Me.btnShow.UseVisualStyleBackColor = True
        '
        'cboDefaultPaymentType
        '
        Me.cboDefaultPaymentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultPaymentType.DropDownWidth = 300
        resources.ApplyResources(Me.cboDefaultPaymentType, "cboDefaultPaymentType")
        Me.cboDefaultPaymentType.FormattingEnabled = True
        Me.cboDefaultPaymentType.Items.AddRange(New Object() {resources.GetString("cboDefaultPaymentType.Items")})
        Me.cboDefaultPaymentType.Name = "cboDefaultPaymentType"
        '
        'Label155
        '
        resources.ApplyResources(Me.Label155, "Label155")
        Me.Label155.Name = "Label155"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnUpdate)
        Me.GroupBox1.Controls.Add(Me.txtCreditCard)
        Me.GroupBox1.Controls.Add(Me.btnDelete)
        Me.GroupBox1.Controls.Add(Me.btnInsert)
        Me.GroupBox1.Controls.Add(Me.dgwCCType)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'txtCreditCard
        '
        resources.ApplyResources(Me.txtCreditCard, "txtCreditCard")
        Me.txtCreditCard.Name = "txtCreditCard"
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnInsert
        '
        resources.ApplyResources(Me.btnInsert, "btnInsert")
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'dgwCCType
        '
        Me.dgwCCType.AllowUserToAddRows = False
        Me.dgwCCType.AllowUserToDeleteRows = False
        Me.dgwCCType.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwCCType, "dgwCCType")
        Me.dgwCCType.Name = "dgwCCType"
        Me.dgwCCType.ReadOnly = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BtnUpdateBank)
        Me.GroupBox2.Controls.Add(Me.txtBank)
        Me.GroupBox2.Controls.Add(Me.btnDeleteBank)
        Me.GroupBox2.Controls.Add(Me.btnInsertBank)
        Me.GroupBox2.Controls.Add(Me.dgwCCBank)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'BtnUpdateBank
        '
        resources.ApplyResources(Me.BtnUpdateBank, "BtnUpdateBank")
        Me.BtnUpdateBank.Name = "BtnUpdateBank"
        Me.BtnUpdateBank.UseVisualStyleBackColor = True
        '
        'txtBank
        '
        resources.ApplyResources(Me.txtBank, "txtBank")
        Me.txtBank.Name = "txtBank"
        '
        'btnDeleteBank
        '
        resources.ApplyResources(Me.btnDeleteBank, "btnDeleteBank")
        Me.btnDeleteBank.Name = "btnDeleteBank"
        Me.btnDeleteBank.UseVisualStyleBackColor = True
        '
        'btnInsertBank
        '
        resources.ApplyResources(Me.btnInsertBank, "btnInsertBank")
        Me.btnInsertBank.Name = "btnInsertBank"
        Me.btnInsertBank.UseVisualStyleBackColor = True
        '
        'dgwCCBank
        '
        Me.dgwCCBank.AllowUserToAddRows = False
        Me.dgwCCBank.AllowUserToDeleteRows = False
        Me.dgwCCBank.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwCCBank, "dgwCCBank")
        Me.dgwCCBank.Name = "dgwCCBank"
        Me.dgwCCBank.ReadOnly = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnUpdateRoom)
        Me.GroupBox3.Controls.Add(Me.txtRoomNo)
        Me.GroupBox3.Controls.Add(Me.btnDeleteRoom)
        Me.GroupBox3.Controls.Add(Me.btnInsertRoom)
        Me.GroupBox3.Controls.Add(Me.dgwRoomNo)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'btnUpdateRoom
        '
        resources.ApplyResources(Me.btnUpdateRoom, "btnUpdateRoom")
        Me.btnUpdateRoom.Name = "btnUpdateRoom"
        Me.btnUpdateRoom.UseVisualStyleBackColor = True
        '
        'txtRoomNo
        '
        resources.ApplyResources(Me.txtRoomNo, "txtRoomNo")
        Me.txtRoomNo.Name = "txtRoomNo"
        '
        'btnDeleteRoom
        '
        resources.ApplyResources(Me.btnDeleteRoom, "btnDeleteRoom")
        Me.btnDeleteRoom.Name = "btnDeleteRoom"
        Me.btnDeleteRoom.UseVisualStyleBackColor = True
        '
        'btnInsertRoom
        '
        resources.ApplyResources(Me.btnInsertRoom, "btnInsertRoom")
        Me.btnInsertRoom.Name = "btnInsertRoom"
        Me.btnInsertRoom.UseVisualStyleBackColor = True
        '
        'dgwRoomNo
        '
        Me.dgwRoomNo.AllowUserToAddRows = False
        Me.dgwRoomNo.AllowUserToDeleteRows = False
        Me.dgwRoomNo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwRoomNo, "dgwRoomNo")
        Me.dgwRoomNo.Name = "dgwRoomNo"
        Me.dgwRoomNo.ReadOnly = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.nuDefaultAllowanceEnterDisc)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.nuDefaultAllowanceOCDisc)
        Me.GroupBox4.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'nuDefaultAllowanceEnterDisc
        '
        resources.ApplyResources(Me.nuDefaultAllowanceEnterDisc, "nuDefaultAllowanceEnterDisc")
        Me.nuDefaultAllowanceEnterDisc.Name = "nuDefaultAllowanceEnterDisc"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'nuDefaultAllowanceOCDisc
        '
        resources.ApplyResources(Me.nuDefaultAllowanceOCDisc, "nuDefaultAllowanceOCDisc")
        Me.nuDefaultAllowanceOCDisc.Name = "nuDefaultAllowanceOCDisc"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnUpdateMemCard)
        Me.GroupBox5.Controls.Add(Me.txtMemCard)
        Me.GroupBox5.Controls.Add(Me.btnDelMemCard)
        Me.GroupBox5.Controls.Add(Me.btnInsertMemCard)
        Me.GroupBox5.Controls.Add(Me.dgwMemCard)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'btnUpdateMemCard
        '
        resources.ApplyResources(Me.btnUpdateMemCard, "btnUpdateMemCard")
        Me.btnUpdateMemCard.Name = "btnUpdateMemCard"
        Me.btnUpdateMemCard.UseVisualStyleBackColor = True
        '
        'txtMemCard
        '
        resources.ApplyResources(Me.txtMemCard, "txtMemCard")
        Me.txtMemCard.Name = "txtMemCard"
        '
        'btnDelMemCard
        '
        resources.ApplyResources(Me.btnDelMemCard, "btnDelMemCard")
        Me.btnDelMemCard.Name = "btnDelMemCard"
        Me.btnDelMemCard.UseVisualStyleBackColor = True
        '
        'btnInsertMemCard
        '
        resources.ApplyResources(Me.btnInsertMemCard, "btnInsertMemCard")
        Me.btnInsertMemCard.Name = "btnInsertMemCard"
        Me.btnInsertMemCard.UseVisualStyleBackColor = True
        '
        'dgwMemCard
        '
        Me.dgwMemCard.AllowUserToAddRows = False
        Me.dgwMemCard.AllowUserToDeleteRows = False
        Me.dgwMemCard.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwMemCard, "dgwMemCard")
        Me.dgwMemCard.Name = "dgwMemCard"
        Me.dgwMemCard.ReadOnly = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.nuCCChargesMinPayAmount)
        Me.GroupBox6.Controls.Add(Me.Label37)
        Me.GroupBox6.Controls.Add(Me.Label28)
        Me.GroupBox6.Controls.Add(Me.nuDCCharges)
        Me.GroupBox6.Controls.Add(Me.Label29)
        Me.GroupBox6.Controls.Add(Me.nuCCDuplicateCopyReceipt)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.Label7)
        Me.GroupBox6.Controls.Add(Me.nuCCCharges)
        Me.GroupBox6.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'nuCCChargesMinPayAmount
        '
        resources.ApplyResources(Me.nuCCChargesMinPayAmount, "nuCCChargesMinPayAmount")
        Me.nuCCChargesMinPayAmount.Name = "nuCCChargesMinPayAmount"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'nuDCCharges
        '
        Me.nuDCCharges.DecimalPlaces = 2
        Me.nuDCCharges.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        resources.ApplyResources(Me.nuDCCharges, "nuDCCharges")
        Me.nuDCCharges.Name = "nuDCCharges"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'nuCCDuplicateCopyReceipt
        '
        resources.ApplyResources(Me.nuCCDuplicateCopyReceipt, "nuCCDuplicateCopyReceipt")
        Me.nuCCDuplicateCopyReceipt.Name = "nuCCDuplicateCopyReceipt"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'nuCCCharges
        '
        Me.nuCCCharges.DecimalPlaces = 2
        Me.nuCCCharges.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        resources.ApplyResources(Me.nuCCCharges, "nuCCCharges")
        Me.nuCCCharges.Name = "nuCCCharges"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.cboOtherPaymentTypesShortCut)
        Me.GroupBox7.Controls.Add(Me.txtOtherPaymentTypesPercent)
        Me.GroupBox7.Controls.Add(Me.cboOtherPaymentTypesPettyCash)
        Me.GroupBox7.Controls.Add(Me.btnUpdateOtherPaymentTypes)
        Me.GroupBox7.Controls.Add(Me.txtOtherPaymentTypes)
        Me.GroupBox7.Controls.Add(Me.btnDeleteOtherPaymentTypes)
        Me.GroupBox7.Controls.Add(Me.btnInsertOtherPaymentTypes)
        Me.GroupBox7.Controls.Add(Me.dgwOtherPaymentTypes)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'cboOtherPaymentTypesShortCut
        '
        resources.ApplyResources(Me.cboOtherPaymentTypesShortCut, "cboOtherPaymentTypesShortCut")
        Me.cboOtherPaymentTypesShortCut.FormattingEnabled = True
        Me.cboOtherPaymentTypesShortCut.Items.AddRange(New Object() {resources.GetString("cboOtherPaymentTypesShortCut.Items"), resources.GetString("cboOtherPaymentTypesShortCut.Items1")})
        Me.cboOtherPaymentTypesShortCut.Name = "cboOtherPaymentTypesShortCut"
        '
        'txtOtherPaymentTypesPercent
        '
        resources.ApplyResources(Me.txtOtherPaymentTypesPercent, "txtOtherPaymentTypesPercent")
        Me.txtOtherPaymentTypesPercent.Name = "txtOtherPaymentTypesPercent"
        '
        'cboOtherPaymentTypesPettyCash
        '
        resources.ApplyResources(Me.cboOtherPaymentTypesPettyCash, "cboOtherPaymentTypesPettyCash")
        Me.cboOtherPaymentTypesPettyCash.FormattingEnabled = True
        Me.cboOtherPaymentTypesPettyCash.Items.AddRange(New Object() {resources.GetString("cboOtherPaymentTypesPettyCash.Items"), resources.GetString("cboOtherPaymentTypesPettyCash.Items1")})
        Me.cboOtherPaymentTypesPettyCash.Name = "cboOtherPaymentTypesPettyCash"
        '
        'btnUpdateOtherPaymentTypes
        '
        resources.ApplyResources(Me.btnUpdateOtherPaymentTypes, "btnUpdateOtherPaymentTypes")
        Me.btnUpdateOtherPaymentTypes.Name = "btnUpdateOtherPaymentTypes"
        Me.btnUpdateOtherPaymentTypes.UseVisualStyleBackColor = True
        '
        'txtOtherPaymentTypes
        '
        resources.ApplyResources(Me.txtOtherPaymentTypes, "txtOtherPaymentTypes")
        Me.txtOtherPaymentTypes.Name = "txtOtherPaymentTypes"
        '
        'btnDeleteOtherPaymentTypes
        '
        resources.ApplyResources(Me.btnDeleteOtherPaymentTypes, "btnDeleteOtherPaymentTypes")
        Me.btnDeleteOtherPaymentTypes.Name = "btnDeleteOtherPaymentTypes"
        Me.btnDeleteOtherPaymentTypes.UseVisualStyleBackColor = True
        '
        'btnInsertOtherPaymentTypes
        '
        resources.ApplyResources(Me.btnInsertOtherPaymentTypes, "btnInsertOtherPaymentTypes")
        Me.btnInsertOtherPaymentTypes.Name = "btnInsertOtherPaymentTypes"
        Me.btnInsertOtherPaymentTypes.UseVisualStyleBackColor = True
        '
        'dgwOtherPaymentTypes
        '
        Me.dgwOtherPaymentTypes.AllowUserToAddRows = False
        Me.dgwOtherPaymentTypes.AllowUserToDeleteRows = False
        Me.dgwOtherPaymentTypes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwOtherPaymentTypes, "dgwOtherPaymentTypes")
        Me.dgwOtherPaymentTypes.Name = "dgwOtherPaymentTypes"
        Me.dgwOtherPaymentTypes.ReadOnly = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.cboPrepaidInsufficient)
        Me.GroupBox8.Controls.Add(Me.chkPrepaidInsufficientEnabled)
        Me.GroupBox8.Controls.Add(Me.nuRedeemMinReceiptTotalValue)
        Me.GroupBox8.Controls.Add(Me.chkRedeemMinReceiptTotal)
        Me.GroupBox8.Controls.Add(Me.nuPrepaidMinReceiptTotalValue)
        Me.GroupBox8.Controls.Add(Me.chkPrepaidMinReceiptTotal)
        Me.GroupBox8.Controls.Add(Me.chkPrepaidBlockInsertAmt)
        Me.GroupBox8.Controls.Add(Me.Label38)
        Me.GroupBox8.Controls.Add(Me.cboMaxRedeemEachTransType)
        Me.GroupBox8.Controls.Add(Me.Label39)
        Me.GroupBox8.Controls.Add(Me.nuMaxRedeemEachTrans)
        Me.GroupBox8.Controls.Add(Me.chkLimitRedeemEachTrans)
        Me.GroupBox8.Controls.Add(Me.chkAllowPrepaidCreditOnReload)
        Me.GroupBox8.Controls.Add(Me.chkPrepaidBlockPartialPay)
        Me.GroupBox8.Controls.Add(Me.nuMaxPrepaidEachMonth)
        Me.GroupBox8.Controls.Add(Me.chkLimitPrepaidEachMonth)
        Me.GroupBox8.Controls.Add(Me.chkPrepaidAcceptButton)
        Me.GroupBox8.Controls.Add(Me.chkPrepaidAllButton)
        Me.GroupBox8.Controls.Add(Me.chkPrepaidExactButton)
        Me.GroupBox8.Controls.Add(Me.Label30)
        Me.GroupBox8.Controls.Add(Me.txtPrepaidKeypadButtons)
        Me.GroupBox8.Controls.Add(Me.nuMaxRedeemEachDay)
        Me.GroupBox8.Controls.Add(Me.chkLimitRedeemEachDay)
        Me.GroupBox8.Controls.Add(Me.nuMaxPrepaidEachDay)
        Me.GroupBox8.Controls.Add(Me.chkLimitPrepaidEachDay)
        Me.GroupBox8.Controls.Add(Me.Label25)
        Me.GroupBox8.Controls.Add(Me.cboMaxPrepaidEachTransType)
        Me.GroupBox8.Controls.Add(Me.Label24)
        Me.GroupBox8.Controls.Add(Me.nuMaxPrepaidEachTrans)
        Me.GroupBox8.Controls.Add(Me.chkLimitPrepaidEachTrans)
        Me.GroupBox8.Controls.Add(Me.chkPrepaidCtrlOnline)
        resources.ApplyResources(Me.GroupBox8, "GroupBox8")
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.TabStop = False
        '
        'cboPrepaidInsufficient
        '
        Me.cboPrepaidInsufficient.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrepaidInsufficient.DropDownWidth = 300
        resources.ApplyResources(Me.cboPrepaidInsufficient, "cboPrepaidInsufficient")
        Me.cboPrepaidInsufficient.FormattingEnabled = True
        Me.cboPrepaidInsufficient.Items.AddRange(New Object() {resources.GetString("cboPrepaidInsufficient.Items")})
        Me.cboPrepaidInsufficient.Name = "cboPrepaidInsufficient"
        '
        'chkPrepaidInsufficientEnabled
        '
        resources.ApplyResources(Me.chkPrepaidInsufficientEnabled, "chkPrepaidInsufficientEnabled")
        Me.chkPrepaidInsufficientEnabled.Name = "chkPrepaidInsufficientEnabled"
        Me.chkPrepaidInsufficientEnabled.UseVisualStyleBackColor = True
        '
        'nuRedeemMinReceiptTotalValue
        '
        resources.ApplyResources(Me.nuRedeemMinReceiptTotalValue, "nuRedeemMinReceiptTotalValue")
        Me.nuRedeemMinReceiptTotalValue.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.nuRedeemMinReceiptTotalValue.Name = "nuRedeemMinReceiptTotalValue"
        '
        'chkRedeemMinReceiptTotal
        '
        resources.ApplyResources(Me.chkRedeemMinReceiptTotal, "chkRedeemMinReceiptTotal")
        Me.chkRedeemMinReceiptTotal.Name = "chkRedeemMinReceiptTotal"
        Me.chkRedeemMinReceiptTotal.UseVisualStyleBackColor = True
        '
        'nuPrepaidMinReceiptTotalValue
        '
        resources.ApplyResources(Me.nuPrepaidMinReceiptTotalValue, "nuPrepaidMinReceiptTotalValue")
        Me.nuPrepaidMinReceiptTotalValue.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.nuPrepaidMinReceiptTotalValue.Name = "nuPrepaidMinReceiptTotalValue"
        '
        'chkPrepaidMinReceiptTotal
        '
        resources.ApplyResources(Me.chkPrepaidMinReceiptTotal, "chkPrepaidMinReceiptTotal")
        Me.chkPrepaidMinReceiptTotal.Name = "chkPrepaidMinReceiptTotal"
        Me.chkPrepaidMinReceiptTotal.UseVisualStyleBackColor = True
        '
        'chkPrepaidBlockInsertAmt
        '
        resources.ApplyResources(Me.chkPrepaidBlockInsertAmt, "chkPrepaidBlockInsertAmt")
        Me.chkPrepaidBlockInsertAmt.Name = "chkPrepaidBlockInsertAmt"
        Me.chkPrepaidBlockInsertAmt.UseVisualStyleBackColor = True
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'cboMaxRedeemEachTransType
        '
        Me.cboMaxRedeemEachTransType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaxRedeemEachTransType.DropDownWidth = 300
        resources.ApplyResources(Me.cboMaxRedeemEachTransType, "cboMaxRedeemEachTransType")
        Me.cboMaxRedeemEachTransType.FormattingEnabled = True
        Me.cboMaxRedeemEachTransType.Items.AddRange(New Object() {resources.GetString("cboMaxRedeemEachTransType.Items"), resources.GetString("cboMaxRedeemEachTransType.Items1")})
        Me.cboMaxRedeemEachTransType.Name = "cboMaxRedeemEachTransType"
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'nuMaxRedeemEachTrans
        '
        resources.ApplyResources(Me.nuMaxRedeemEachTrans, "nuMaxRedeemEachTrans")
        Me.nuMaxRedeemEachTrans.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.nuMaxRedeemEachTrans.Name = "nuMaxRedeemEachTrans"
        '
        'chkLimitRedeemEachTrans
        '
        resources.ApplyResources(Me.chkLimitRedeemEachTrans, "chkLimitRedeemEachTrans")
        Me.chkLimitRedeemEachTrans.Name = "chkLimitRedeemEachTrans"
        Me.chkLimitRedeemEachTrans.UseVisualStyleBackColor = True
        '
        'chkAllowPrepaidCreditOnReload
        '
        resources.ApplyResources(Me.chkAllowPrepaidCreditOnReload, "chkAllowPrepaidCreditOnReload")
        Me.chkAllowPrepaidCreditOnReload.Name = "chkAllowPrepaidCreditOnReload"
        Me.chkAllowPrepaidCreditOnReload.UseVisualStyleBackColor = True
        '
        'chkPrepaidBlockPartialPay
        '
        resources.ApplyResources(Me.chkPrepaidBlockPartialPay, "chkPrepaidBlockPartialPay")
        Me.chkPrepaidBlockPartialPay.Name = "chkPrepaidBlockPartialPay"
        Me.chkPrepaidBlockPartialPay.UseVisualStyleBackColor = True
        '
        'nuMaxPrepaidEachMonth
        '
        resources.ApplyResources(Me.nuMaxPrepaidEachMonth, "nuMaxPrepaidEachMonth")
        Me.nuMaxPrepaidEachMonth.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.nuMaxPrepaidEachMonth.Name = "nuMaxPrepaidEachMonth"
        '
        'chkLimitPrepaidEachMonth
        '
        resources.ApplyResources(Me.chkLimitPrepaidEachMonth, "chkLimitPrepaidEachMonth")
        Me.chkLimitPrepaidEachMonth.Name = "chkLimitPrepaidEachMonth"
        Me.chkLimitPrepaidEachMonth.UseVisualStyleBackColor = True
        '
        'chkPrepaidAcceptButton
        '
        resources.ApplyResources(Me.chkPrepaidAcceptButton, "chkPrepaidAcceptButton")
        Me.chkPrepaidAcceptButton.Name = "chkPrepaidAcceptButton"
        Me.chkPrepaidAcceptButton.UseVisualStyleBackColor = True
        '
        'chkPrepaidAllButton
        '
        resources.ApplyResources(Me.chkPrepaidAllButton, "chkPrepaidAllButton")
        Me.chkPrepaidAllButton.Name = "chkPrepaidAllButton"
        Me.chkPrepaidAllButton.UseVisualStyleBackColor = True
        '
        'chkPrepaidExactButton
        '
        resources.ApplyResources(Me.chkPrepaidExactButton, "chkPrepaidExactButton")
        Me.chkPrepaidExactButton.Name = "chkPrepaidExactButton"
        Me.chkPrepaidExactButton.UseVisualStyleBackColor = True
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'txtPrepaidKeypadButtons
        '
        resources.ApplyResources(Me.txtPrepaidKeypadButtons, "txtPrepaidKeypadButtons")
        Me.txtPrepaidKeypadButtons.Name = "txtPrepaidKeypadButtons"
        '
        'nuMaxRedeemEachDay
        '
        resources.ApplyResources(Me.nuMaxRedeemEachDay, "nuMaxRedeemEachDay")
        Me.nuMaxRedeemEachDay.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.nuMaxRedeemEachDay.Name = "nuMaxRedeemEachDay"
        '
        'chkLimitRedeemEachDay
        '
        resources.ApplyResources(Me.chkLimitRedeemEachDay, "chkLimitRedeemEachDay")
        Me.chkLimitRedeemEachDay.Name = "chkLimitRedeemEachDay"
        Me.chkLimitRedeemEachDay.UseVisualStyleBackColor = True
        '
        'nuMaxPrepaidEachDay
        '
        resources.ApplyResources(Me.nuMaxPrepaidEachDay, "nuMaxPrepaidEachDay")
        Me.nuMaxPrepaidEachDay.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.nuMaxPrepaidEachDay.Name = "nuMaxPrepaidEachDay"
        '
        'chkLimitPrepaidEachDay
        '
        resources.ApplyResources(Me.chkLimitPrepaidEachDay, "chkLimitPrepaidEachDay")
        Me.chkLimitPrepaidEachDay.Name = "chkLimitPrepaidEachDay"
        Me.chkLimitPrepaidEachDay.UseVisualStyleBackColor = True
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'cboMaxPrepaidEachTransType
        '
        Me.cboMaxPrepaidEachTransType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaxPrepaidEachTransType.DropDownWidth = 300
        resources.ApplyResources(Me.cboMaxPrepaidEachTransType, "cboMaxPrepaidEachTransType")
        Me.cboMaxPrepaidEachTransType.FormattingEnabled = True
        Me.cboMaxPrepaidEachTransType.Items.AddRange(New Object() {resources.GetString("cboMaxPrepaidEachTransType.Items"), resources.GetString("cboMaxPrepaidEachTransType.Items1")})
        Me.cboMaxPrepaidEachTransType.Name = "cboMaxPrepaidEachTransType"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'nuMaxPrepaidEachTrans
        '
        resources.ApplyResources(Me.nuMaxPrepaidEachTrans, "nuMaxPrepaidEachTrans")
        Me.nuMaxPrepaidEachTrans.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.nuMaxPrepaidEachTrans.Name = "nuMaxPrepaidEachTrans"
        '
        'chkLimitPrepaidEachTrans
        '
        resources.ApplyResources(Me.chkLimitPrepaidEachTrans, "chkLimitPrepaidEachTrans")
        Me.chkLimitPrepaidEachTrans.Name = "chkLimitPrepaidEachTrans"
        Me.chkLimitPrepaidEachTrans.UseVisualStyleBackColor = True
        '
        'chkPrepaidCtrlOnline
        '
        resources.ApplyResources(Me.chkPrepaidCtrlOnline, "chkPrepaidCtrlOnline")
        Me.chkPrepaidCtrlOnline.Name = "chkPrepaidCtrlOnline"
        Me.chkPrepaidCtrlOnline.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.cboDefaultBulkPaymentType)
        Me.GroupBox9.Controls.Add(Me.Label91)
        Me.GroupBox9.Controls.Add(Me.chkDefaultPaymentTypeBtn2)
        Me.GroupBox9.Controls.Add(Me.cboDefaultPaymentType2)
        Me.GroupBox9.Controls.Add(Me.Label5)
        Me.GroupBox9.Controls.Add(Me.chkDefaultPaymentTypeBtn)
        Me.GroupBox9.Controls.Add(Me.cboDefaultPaymentType)
        Me.GroupBox9.Controls.Add(Me.Label155)
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'cboDefaultBulkPaymentType
        '
        Me.cboDefaultBulkPaymentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultBulkPaymentType.DropDownWidth = 300
        resources.ApplyResources(Me.cboDefaultBulkPaymentType, "cboDefaultBulkPaymentType")
        Me.cboDefaultBulkPaymentType.FormattingEnabled = True
        Me.cboDefaultBulkPaymentType.Items.AddRange(New Object() {resources.GetString("cboDefaultBulkPaymentType.Items")})
        Me.cboDefaultBulkPaymentType.Name = "cboDefaultBulkPaymentType"
        '
        'Label91
        '
        resources.ApplyResources(Me.Label91, "Label91")
        Me.Label91.Name = "Label91"
        '
        'chkDefaultPaymentTypeBtn2
        '
        resources.ApplyResources(Me.chkDefaultPaymentTypeBtn2, "chkDefaultPaymentTypeBtn2")
        Me.chkDefaultPaymentTypeBtn2.Name = "chkDefaultPaymentTypeBtn2"
        Me.chkDefaultPaymentTypeBtn2.UseVisualStyleBackColor = True
        '
        'cboDefaultPaymentType2
        '
        Me.cboDefaultPaymentType2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultPaymentType2.DropDownWidth = 300
        resources.ApplyResources(Me.cboDefaultPaymentType2, "cboDefaultPaymentType2")
        Me.cboDefaultPaymentType2.FormattingEnabled = True
        Me.cboDefaultPaymentType2.Items.AddRange(New Object() {resources.GetString("cboDefaultPaymentType2.Items")})
        Me.cboDefaultPaymentType2.Name = "cboDefaultPaymentType2"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'chkDefaultPaymentTypeBtn
        '
        resources.ApplyResources(Me.chkDefaultPaymentTypeBtn, "chkDefaultPaymentTypeBtn")
        Me.chkDefaultPaymentTypeBtn.Name = "chkDefaultPaymentTypeBtn"
        Me.chkDefaultPaymentTypeBtn.UseVisualStyleBackColor = True
        '
        'tabPayment
        '
        Me.tabPayment.Controls.Add(Me.tGeneral)
        Me.tabPayment.Controls.Add(Me.tIpay88)
        Me.tabPayment.Controls.Add(Me.tAlipay)
        Me.tabPayment.Controls.Add(Me.tRFID)
        Me.tabPayment.Controls.Add(Me.tPrepaidRedeem)
        resources.ApplyResources(Me.tabPayment, "tabPayment")
        Me.tabPayment.Name = "tabPayment"
        Me.tabPayment.SelectedIndex = 0
        '
        'tGeneral
        '
        Me.tGeneral.Controls.Add(Me.GroupBox51)
        Me.tGeneral.Controls.Add(Me.GroupBox1)
        Me.tGeneral.Controls.Add(Me.GroupBox9)
        Me.tGeneral.Controls.Add(Me.GroupBox2)
        Me.tGeneral.Controls.Add(Me.GroupBox3)
        Me.tGeneral.Controls.Add(Me.GroupBox7)
        Me.tGeneral.Controls.Add(Me.GroupBox4)
        Me.tGeneral.Controls.Add(Me.GroupBox6)
        Me.tGeneral.Controls.Add(Me.GroupBox5)
        resources.ApplyResources(Me.tGeneral, "tGeneral")
        Me.tGeneral.Name = "tGeneral"
        Me.tGeneral.UseVisualStyleBackColor = True
        '
        'tIpay88
        '
        Me.tIpay88.Controls.Add(Me.Label36)
        Me.tIpay88.Controls.Add(Me.Label35)
        Me.tIpay88.Controls.Add(Me.Label34)
        Me.tIpay88.Controls.Add(Me.Label33)
        Me.tIpay88.Controls.Add(Me.btnIPAY88)
        Me.tIpay88.Controls.Add(Me.txtIpay88MerchantCode)
        Me.tIpay88.Controls.Add(Me.Label31)
        Me.tIpay88.Controls.Add(Me.txtIpay88MerchantKey)
        Me.tIpay88.Controls.Add(Me.Label32)
        resources.ApplyResources(Me.tIpay88, "tIpay88")
        Me.tIpay88.Name = "tIpay88"
        Me.tIpay88.UseVisualStyleBackColor = True
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'btnIPAY88
        '
        resources.ApplyResources(Me.btnIPAY88, "btnIPAY88")
        Me.btnIPAY88.Name = "btnIPAY88"
        Me.btnIPAY88.UseVisualStyleBackColor = True
        '
        'txtIpay88MerchantCode
        '
        resources.ApplyResources(Me.txtIpay88MerchantCode, "txtIpay88MerchantCode")
        Me.txtIpay88MerchantCode.Name = "txtIpay88MerchantCode"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'txtIpay88MerchantKey
        '
        resources.ApplyResources(Me.txtIpay88MerchantKey, "txtIpay88MerchantKey")
        Me.txtIpay88MerchantKey.Name = "txtIpay88MerchantKey"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'tAlipay
        '
        Me.tAlipay.Controls.Add(Me.Label22)
        Me.tAlipay.Controls.Add(Me.txtAlipaySubject)
        Me.tAlipay.Controls.Add(Me.Label23)
        Me.tAlipay.Controls.Add(Me.Label18)
        Me.tAlipay.Controls.Add(Me.txtAlipayMD5PrivateKey)
        Me.tAlipay.Controls.Add(Me.Label21)
        Me.tAlipay.Controls.Add(Me.lblAlipayRequestGatewayDesc)
        Me.tAlipay.Controls.Add(Me.txtAlipayRequestGateway)
        Me.tAlipay.Controls.Add(Me.lblAlipayRequestGateway)
        Me.tAlipay.Controls.Add(Me.cboAlipayMerchantIndustry)
        Me.tAlipay.Controls.Add(Me.Label20)
        Me.tAlipay.Controls.Add(Me.Label19)
        Me.tAlipay.Controls.Add(Me.Label17)
        Me.tAlipay.Controls.Add(Me.Label16)
        Me.tAlipay.Controls.Add(Me.Label15)
        Me.tAlipay.Controls.Add(Me.txtAlipayPartnerID)
        Me.tAlipay.Controls.Add(Me.Label14)
        Me.tAlipay.Controls.Add(Me.txtAlipayStoreName)
        Me.tAlipay.Controls.Add(Me.Label13)
        Me.tAlipay.Controls.Add(Me.txtAlipayStoreID)
        Me.tAlipay.Controls.Add(Me.Label12)
        Me.tAlipay.Controls.Add(Me.Label11)
        Me.tAlipay.Controls.Add(Me.txtAlipayMerchantID)
        Me.tAlipay.Controls.Add(Me.Label10)
        Me.tAlipay.Controls.Add(Me.txtAlipayMerchantName)
        Me.tAlipay.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.tAlipay, "tAlipay")
        Me.tAlipay.Name = "tAlipay"
        Me.tAlipay.UseVisualStyleBackColor = True
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'txtAlipaySubject
        '
        resources.ApplyResources(Me.txtAlipaySubject, "txtAlipaySubject")
        Me.txtAlipaySubject.Name = "txtAlipaySubject"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'txtAlipayMD5PrivateKey
        '
        resources.ApplyResources(Me.txtAlipayMD5PrivateKey, "txtAlipayMD5PrivateKey")
        Me.txtAlipayMD5PrivateKey.Name = "txtAlipayMD5PrivateKey"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'lblAlipayRequestGatewayDesc
        '
        resources.ApplyResources(Me.lblAlipayRequestGatewayDesc, "lblAlipayRequestGatewayDesc")
        Me.lblAlipayRequestGatewayDesc.Name = "lblAlipayRequestGatewayDesc"
        '
        'txtAlipayRequestGateway
        '
        resources.ApplyResources(Me.txtAlipayRequestGateway, "txtAlipayRequestGateway")
        Me.txtAlipayRequestGateway.Name = "txtAlipayRequestGateway"
        '
        'lblAlipayRequestGateway
        '
        resources.ApplyResources(Me.lblAlipayRequestGateway, "lblAlipayRequestGateway")
        Me.lblAlipayRequestGateway.Name = "lblAlipayRequestGateway"
        '
        'cboAlipayMerchantIndustry
        '
        resources.ApplyResources(Me.cboAlipayMerchantIndustry, "cboAlipayMerchantIndustry")
        Me.cboAlipayMerchantIndustry.FormattingEnabled = True
        Me.cboAlipayMerchantIndustry.Name = "cboAlipayMerchantIndustry"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'txtAlipayPartnerID
        '
        resources.ApplyResources(Me.txtAlipayPartnerID, "txtAlipayPartnerID")
        Me.txtAlipayPartnerID.Name = "txtAlipayPartnerID"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'txtAlipayStoreName
        '
        resources.ApplyResources(Me.txtAlipayStoreName, "txtAlipayStoreName")
        Me.txtAlipayStoreName.Name = "txtAlipayStoreName"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'txtAlipayStoreID
        '
        resources.ApplyResources(Me.txtAlipayStoreID, "txtAlipayStoreID")
        Me.txtAlipayStoreID.Name = "txtAlipayStoreID"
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
        'txtAlipayMerchantID
        '
        resources.ApplyResources(Me.txtAlipayMerchantID, "txtAlipayMerchantID")
        Me.txtAlipayMerchantID.Name = "txtAlipayMerchantID"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtAlipayMerchantName
        '
        resources.ApplyResources(Me.txtAlipayMerchantName, "txtAlipayMerchantName")
        Me.txtAlipayMerchantName.Name = "txtAlipayMerchantName"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'tRFID
        '
        Me.tRFID.Controls.Add(Me.GroupBox11)
        Me.tRFID.Controls.Add(Me.GroupBox10)
        resources.ApplyResources(Me.tRFID, "tRFID")
        Me.tRFID.Name = "tRFID"
        Me.tRFID.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.gcContact)
        Me.GroupBox11.Controls.Add(Me.btnDeleteRFIDTime)
        Me.GroupBox11.Controls.Add(Me.btnAdd)
        Me.GroupBox11.Controls.Add(Me.Label27)
        Me.GroupBox11.Controls.Add(Me.Label26)
        Me.GroupBox11.Controls.Add(Me.dtpTimeFrom)
        Me.GroupBox11.Controls.Add(Me.dtpTimeTo)
        Me.GroupBox11.Controls.Add(Me.dgwRFIDAllowedTimeList)
        Me.GroupBox11.Controls.Add(Me.chkSetRFIDAllowedTime)
        resources.ApplyResources(Me.GroupBox11, "GroupBox11")
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.TabStop = False
        '
        'btnDeleteRFIDTime
        '
        resources.ApplyResources(Me.btnDeleteRFIDTime, "btnDeleteRFIDTime")
        Me.btnDeleteRFIDTime.Name = "btnDeleteRFIDTime"
        Me.btnDeleteRFIDTime.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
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
        'dtpTimeFrom
        '
        resources.ApplyResources(Me.dtpTimeFrom, "dtpTimeFrom")
        Me.dtpTimeFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTimeFrom.Name = "dtpTimeFrom"
        Me.dtpTimeFrom.ShowUpDown = True
        Me.dtpTimeFrom.Value = New Date(2014, 5, 20, 0, 0, 0, 0)
        '
        'dtpTimeTo
        '
        resources.ApplyResources(Me.dtpTimeTo, "dtpTimeTo")
        Me.dtpTimeTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTimeTo.Name = "dtpTimeTo"
        Me.dtpTimeTo.ShowUpDown = True
        Me.dtpTimeTo.Value = New Date(2014, 5, 20, 0, 0, 0, 0)
        '
        'dgwRFIDAllowedTimeList
        '
        Me.dgwRFIDAllowedTimeList.AllowUserToAddRows = False
        Me.dgwRFIDAllowedTimeList.AllowUserToDeleteRows = False
        Me.dgwRFIDAllowedTimeList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwRFIDAllowedTimeList, "dgwRFIDAllowedTimeList")
        Me.dgwRFIDAllowedTimeList.Name = "dgwRFIDAllowedTimeList"
        Me.dgwRFIDAllowedTimeList.ReadOnly = True
        Me.dgwRFIDAllowedTimeList.RowHeadersVisible = False
        '
        'chkSetRFIDAllowedTime
        '
        resources.ApplyResources(Me.chkSetRFIDAllowedTime, "chkSetRFIDAllowedTime")
        Me.chkSetRFIDAllowedTime.Name = "chkSetRFIDAllowedTime"
        Me.chkSetRFIDAllowedTime.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chkRFIDPayKeepOpen)
        resources.ApplyResources(Me.GroupBox10, "GroupBox10")
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.TabStop = False
        '
        'chkRFIDPayKeepOpen
        '
        resources.ApplyResources(Me.chkRFIDPayKeepOpen, "chkRFIDPayKeepOpen")
        Me.chkRFIDPayKeepOpen.Name = "chkRFIDPayKeepOpen"
        Me.chkRFIDPayKeepOpen.UseVisualStyleBackColor = True
        '
        'tPrepaidRedeem
        '
        Me.tPrepaidRedeem.Controls.Add(Me.GroupBox8)
        resources.ApplyResources(Me.tPrepaidRedeem, "tPrepaidRedeem")
        Me.tPrepaidRedeem.Name = "tPrepaidRedeem"
        Me.tPrepaidRedeem.UseVisualStyleBackColor = True
        '
        'gcContact
        '
        resources.ApplyResources(Me.gcContact, "gcContact")
        Me.gcContact.MainView = Me.gvContact
        Me.gcContact.Name = "gcContact"
        Me.gcContact.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContact})
        '
        'gvContact
        '
        Me.gvContact.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvPerm.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvContact.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvContact.GridControl = Me.gcContact
        Me.gvContact.IndicatorWidth = 35
        Me.gvContact.Name = "gvContact"
        Me.gvContact.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvContact.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvContact.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvContact.OptionsSelection.MultiSelect = True
        Me.gvContact.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvContact.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvContact.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvContact.OptionsView.EnableAppearanceEvenRow = True
        Me.gvContact.OptionsView.ShowAutoFilterRow = True
        Me.gvContact.OptionsView.ShowGroupPanel = False
        '
        'frmPaymentSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabPayment)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmPaymentSetting"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox51.ResumeLayout(False)
        CType(Me.gcPaymentTypes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPaymentTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.dgwCCType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.dgwCCBank, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.dgwRoomNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.nuDefaultAllowanceEnterDisc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDefaultAllowanceOCDisc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.dgwMemCard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        CType(Me.nuCCChargesMinPayAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDCCharges, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuCCDuplicateCopyReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuCCCharges, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.dgwOtherPaymentTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        CType(Me.nuRedeemMinReceiptTotalValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPrepaidMinReceiptTotalValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuMaxRedeemEachTrans, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuMaxPrepaidEachMonth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuMaxRedeemEachDay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuMaxPrepaidEachDay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuMaxPrepaidEachTrans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.tabPayment.ResumeLayout(False)
        Me.tGeneral.ResumeLayout(False)
        Me.tIpay88.ResumeLayout(False)
        Me.tIpay88.PerformLayout()
        Me.tAlipay.ResumeLayout(False)
        Me.tAlipay.PerformLayout()
        Me.tRFID.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        CType(Me.dgwRFIDAllowedTimeList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.tPrepaidRedeem.ResumeLayout(False)
        CType(Me.gcContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContact, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
