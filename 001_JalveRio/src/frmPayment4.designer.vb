Partial Class frmPayment4
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPayment4))
        Me.grpCreditCard = New System.Windows.Forms.GroupBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtCCAppCode = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txtCCTraceNo = New System.Windows.Forms.TextBox()
        Me.btnSwipeCredit = New System.Windows.Forms.Button()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txtCCBankChargesValue = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtCCBankChargesPercent = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtCCPay = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtCreditCardTendered = New System.Windows.Forms.TextBox()
        Me.chkCompleteCCWithCash = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtBalCreditCard = New System.Windows.Forms.TextBox()
        Me.cboCreditCardBankName = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtCreditCardAmt = New System.Windows.Forms.TextBox()
        Me.lblBankName = New System.Windows.Forms.Label()
        Me.lblLast4 = New System.Windows.Forms.Label()
        Me.txtLastFourDigits = New System.Windows.Forms.TextBox()
        Me.lblCC = New System.Windows.Forms.Label()
        Me.cboCreditCardType = New System.Windows.Forms.ComboBox()
        Me.grpCheque = New System.Windows.Forms.GroupBox()
        Me.dtpChequeDate = New System.Windows.Forms.DateTimePicker()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtChequeTendered = New System.Windows.Forms.TextBox()
        Me.chkCompleteChequeWithCash = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtBalCheque = New System.Windows.Forms.TextBox()
        Me.cboChequeBankName = New System.Windows.Forms.ComboBox()
        Me.txtCheckNo = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtChequeAmt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblChequeNo = New System.Windows.Forms.Label()
        Me.grpDebitCard = New System.Windows.Forms.GroupBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.txtDCPay = New System.Windows.Forms.TextBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.btnSwipeDebit = New System.Windows.Forms.Button()
        Me.txtDCAppCode = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.chkCompleteDCWithCash = New System.Windows.Forms.CheckBox()
        Me.txtDCTraceNo = New System.Windows.Forms.TextBox()
        Me.txtDebitCardTendered = New System.Windows.Forms.TextBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtDCBankChargesValue = New System.Windows.Forms.TextBox()
        Me.txtBalDebitCard = New System.Windows.Forms.TextBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.cboDebitCardBankName = New System.Windows.Forms.ComboBox()
        Me.txtDCBankChargesPercent = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtDebitCardAmt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtLast4DebitCard = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboDebitCardType = New System.Windows.Forms.ComboBox()
        Me.grpVoucher = New System.Windows.Forms.GroupBox()
        Me.btnVoucherPay = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtTotalWithVoucher = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtVoucherValue = New System.Windows.Forms.TextBox()
        Me.btnEnterVoucher = New System.Windows.Forms.Button()
        Me.dgwVoucher = New System.Windows.Forms.DataGridView()
        Me.lblVoucherNo = New System.Windows.Forms.Label()
        Me.txtVoucherNo = New System.Windows.Forms.TextBox()
        Me.grpDebtPayment = New System.Windows.Forms.GroupBox()
        Me.btnPayDebt = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtDebtChange = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtDebtRemain = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPayDebt = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDebt = New System.Windows.Forms.TextBox()
        Me.Contact = New System.Windows.Forms.Label()
        Me.cboContactList = New System.Windows.Forms.ComboBox()
        Me.grpPrepaid = New System.Windows.Forms.GroupBox()
        Me.lblRedeemPointsRequired = New System.Windows.Forms.Label()
        Me.lblRedeemRatio = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtBalPrepaidCredit = New System.Windows.Forms.TextBox()
        Me.txtBalance = New System.Windows.Forms.TextBox()
        Me.btnItemSetting = New System.Windows.Forms.Button()
        Me.btnExact = New System.Windows.Forms.Button()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnPayPrepaid = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboContacts = New System.Windows.Forms.ComboBox()
        Me.grpGroupon = New System.Windows.Forms.GroupBox()
        Me.grpAllowance = New System.Windows.Forms.GroupBox()
        Me.lblAutoDiscount = New System.Windows.Forms.Label()
        Me.btnPayAllowance = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cboEmployee = New System.Windows.Forms.ComboBox()
        Me.grpRoomService = New System.Windows.Forms.GroupBox()
        Me.txtRoom = New System.Windows.Forms.TextBox()
        Me.btnPayRoomService = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cboRoom = New System.Windows.Forms.ComboBox()
        Me.grpVoucherOffline = New System.Windows.Forms.GroupBox()
        Me.btnDeleteVoucherOff = New System.Windows.Forms.Button()
        Me.btnPayVoucherOff = New System.Windows.Forms.Button()
        Me.btnSearchVoucherOff = New System.Windows.Forms.Button()
        Me.dgwVoucherOff = New System.Windows.Forms.DataGridView()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtVoucherNoOff = New System.Windows.Forms.TextBox()
        Me.grpMemCard = New System.Windows.Forms.GroupBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.txtMemCardTendered = New System.Windows.Forms.TextBox()
        Me.chkCompleteMemCardWithCash = New System.Windows.Forms.CheckBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.txtBalMemCard = New System.Windows.Forms.TextBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.txtMemCardAmt = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cboMemCardContacts = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cboMemCards = New System.Windows.Forms.ComboBox()
        Me.grpPrivilegeCard = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtPriCardRemark = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtPriCardNo = New System.Windows.Forms.TextBox()
        Me.chkCompletePCWithCash = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtPriCardBal = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtPriCardAmt = New System.Windows.Forms.TextBox()
        Me.grp3rdPartyVoucher = New System.Windows.Forms.GroupBox()
        Me.btnRemove3rdPartyVoucher = New System.Windows.Forms.Button()
        Me.cbo3rdPartyVoucherType = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txt3rdPartyVoucherValue = New System.Windows.Forms.TextBox()
        Me.btnAdd3rdPartyVoucher = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txt3rdPartyVoucherRemark = New System.Windows.Forms.TextBox()
        Me.btnDelete3rdPartyVoucher = New System.Windows.Forms.Button()
        Me.btnPay3rdPartyVoucher = New System.Windows.Forms.Button()
        Me.dgw3rdPartyVoucher = New System.Windows.Forms.DataGridView()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txt3rdPartyVoucherNo = New System.Windows.Forms.TextBox()
        Me.grpOtherPayments = New System.Windows.Forms.GroupBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.txtOtherPay = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtOtherPaymentTypesExtraAmount = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.txtOtherPaymentTypesExtraPercent = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtOtherTendered = New System.Windows.Forms.TextBox()
        Me.chkCompleteOtherWithCash = New System.Windows.Forms.CheckBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.txtBalOther = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.txtOtherPaymentTypesAmount = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtOtherPaymentTypesRemark = New System.Windows.Forms.TextBox()
        Me.btnPayOtherPaymentTypes = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.cboOtherPaymentTypes = New System.Windows.Forms.ComboBox()
        Me.grpOnlineTransfer = New System.Windows.Forms.GroupBox()
        Me.cboOnlineTransferBankName = New System.Windows.Forms.ComboBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.txtOnlineTransferRemark = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtOnlineTendered = New System.Windows.Forms.TextBox()
        Me.chkCompleteOnlineWithCash = New System.Windows.Forms.CheckBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.txtBalOnline = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtOnlineAmount = New System.Windows.Forms.TextBox()
        Me.grpNETS = New System.Windows.Forms.GroupBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtNETSTendered = New System.Windows.Forms.TextBox()
        Me.chkCompleteNETSWithCash = New System.Windows.Forms.CheckBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtBalNETS = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtNETSAmount = New System.Windows.Forms.TextBox()
        Me.grpPoints = New System.Windows.Forms.GroupBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txtPointsTendered = New System.Windows.Forms.TextBox()
        Me.chkCompletePointsWithCash = New System.Windows.Forms.CheckBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.txtBalPoints = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txtPointsAmount = New System.Windows.Forms.TextBox()
        Me.grpAlipay = New System.Windows.Forms.GroupBox()
        Me.tlpAlipay = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPaymentFullfilled = New System.Windows.Forms.Label()
        Me.pbAlipay = New System.Windows.Forms.PictureBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.btnQueryAlipay = New System.Windows.Forms.Button()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.txtBalAlipay = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.txtAlipayAmount = New System.Windows.Forms.TextBox()
        Me.tmQueryAlipay = New System.Windows.Forms.Timer(Me.components)
        Me.btnSetting = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.XwKey1 = New xwKeyBoard.xwKey()
        Me.grpIPay88 = New System.Windows.Forms.GroupBox()
        Me.btnIpay88Requery = New System.Windows.Forms.Button()
        Me.gcIpay88Requery = New DevExpress.XtraGrid.GridControl()
        Me.gvIpay88Requery = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.cboIpay88Contacts = New System.Windows.Forms.ComboBox()
        Me.txtIpay88TransID = New System.Windows.Forms.TextBox()
        Me.txtIpay88RefNo = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.txtIpay88Barcode = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.txtBalIpay88 = New System.Windows.Forms.TextBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.txtIpay88Amount = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.TabPage15 = New System.Windows.Forms.TabPage()
        Me.TabPage16 = New System.Windows.Forms.TabPage()
        Me.TabPage17 = New System.Windows.Forms.TabPage()
        Me.TabPage18 = New System.Windows.Forms.TabPage()
        Me.TabPage19 = New System.Windows.Forms.TabPage()
        Me.grpIpay88Terminal = New System.Windows.Forms.GroupBox()
        Me.optCard = New System.Windows.Forms.RadioButton()
        Me.optScan = New System.Windows.Forms.RadioButton()
        Me.treePaymentType = New DevExpress.XtraTreeList.TreeList()
        Me.tlistPaymentType = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.tmQueryIpay88 = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.grpCreditCard.SuspendLayout()
        Me.grpCheque.SuspendLayout()
        Me.grpDebitCard.SuspendLayout()
        Me.grpVoucher.SuspendLayout()
        CType(Me.dgwVoucher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDebtPayment.SuspendLayout()
        Me.grpPrepaid.SuspendLayout()
        Me.grpAllowance.SuspendLayout()
        Me.grpRoomService.SuspendLayout()
        Me.grpVoucherOffline.SuspendLayout()
        CType(Me.dgwVoucherOff, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMemCard.SuspendLayout()
        Me.grpPrivilegeCard.SuspendLayout()
        Me.grp3rdPartyVoucher.SuspendLayout()
        CType(Me.dgw3rdPartyVoucher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOtherPayments.SuspendLayout()
        Me.grpOnlineTransfer.SuspendLayout()
        Me.grpNETS.SuspendLayout()
        Me.grpPoints.SuspendLayout()
        Me.grpAlipay.SuspendLayout()
        Me.tlpAlipay.SuspendLayout()
        CType(Me.pbAlipay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpIPay88.SuspendLayout()
        CType(Me.gcIpay88Requery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvIpay88Requery, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage10.SuspendLayout()
        Me.TabPage11.SuspendLayout()
        Me.TabPage12.SuspendLayout()
        Me.TabPage13.SuspendLayout()
        Me.TabPage14.SuspendLayout()
        Me.TabPage15.SuspendLayout()
        Me.TabPage16.SuspendLayout()
        Me.TabPage17.SuspendLayout()
        Me.TabPage18.SuspendLayout()
        Me.TabPage19.SuspendLayout()
        Me.grpIpay88Terminal.SuspendLayout()
        CType(Me.treePaymentType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpCreditCard
        '
        Me.grpCreditCard.Controls.Add(Me.Label51)
        Me.grpCreditCard.Controls.Add(Me.txtCCAppCode)
        Me.grpCreditCard.Controls.Add(Me.Label50)
        Me.grpCreditCard.Controls.Add(Me.txtCCTraceNo)
        Me.grpCreditCard.Controls.Add(Me.btnSwipeCredit)
        Me.grpCreditCard.Controls.Add(Me.Label43)
        Me.grpCreditCard.Controls.Add(Me.txtCCBankChargesValue)
        Me.grpCreditCard.Controls.Add(Me.Label42)
        Me.grpCreditCard.Controls.Add(Me.txtCCBankChargesPercent)
        Me.grpCreditCard.Controls.Add(Me.Label41)
        Me.grpCreditCard.Controls.Add(Me.txtCCPay)
        Me.grpCreditCard.Controls.Add(Me.Label35)
        Me.grpCreditCard.Controls.Add(Me.txtCreditCardTendered)
        Me.grpCreditCard.Controls.Add(Me.chkCompleteCCWithCash)
        Me.grpCreditCard.Controls.Add(Me.Label21)
        Me.grpCreditCard.Controls.Add(Me.txtBalCreditCard)
        Me.grpCreditCard.Controls.Add(Me.cboCreditCardBankName)
        Me.grpCreditCard.Controls.Add(Me.Label15)
        Me.grpCreditCard.Controls.Add(Me.txtCreditCardAmt)
        Me.grpCreditCard.Controls.Add(Me.lblBankName)
        Me.grpCreditCard.Controls.Add(Me.lblLast4)
        Me.grpCreditCard.Controls.Add(Me.txtLastFourDigits)
        Me.grpCreditCard.Controls.Add(Me.lblCC)
        Me.grpCreditCard.Controls.Add(Me.cboCreditCardType)
        resources.ApplyResources(Me.grpCreditCard, "grpCreditCard")
        Me.grpCreditCard.Name = "grpCreditCard"
        Me.grpCreditCard.TabStop = False
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Name = "Label51"
        '
        'txtCCAppCode
        '
        resources.ApplyResources(Me.txtCCAppCode, "txtCCAppCode")
        Me.txtCCAppCode.Name = "txtCCAppCode"
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
        '
        'txtCCTraceNo
        '
        resources.ApplyResources(Me.txtCCTraceNo, "txtCCTraceNo")
        Me.txtCCTraceNo.Name = "txtCCTraceNo"
        '
        'btnSwipeCredit
        '
        resources.ApplyResources(Me.btnSwipeCredit, "btnSwipeCredit")
        Me.btnSwipeCredit.Name = "btnSwipeCredit"
        Me.btnSwipeCredit.UseVisualStyleBackColor = True
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Name = "Label43"
        '
        'txtCCBankChargesValue
        '
        resources.ApplyResources(Me.txtCCBankChargesValue, "txtCCBankChargesValue")
        Me.txtCCBankChargesValue.Name = "txtCCBankChargesValue"
        Me.txtCCBankChargesValue.ReadOnly = True
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        '
        'txtCCBankChargesPercent
        '
        resources.ApplyResources(Me.txtCCBankChargesPercent, "txtCCBankChargesPercent")
        Me.txtCCBankChargesPercent.Name = "txtCCBankChargesPercent"
        Me.txtCCBankChargesPercent.ReadOnly = True
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'txtCCPay
        '
        resources.ApplyResources(Me.txtCCPay, "txtCCPay")
        Me.txtCCPay.Name = "txtCCPay"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'txtCreditCardTendered
        '
        resources.ApplyResources(Me.txtCreditCardTendered, "txtCreditCardTendered")
        Me.txtCreditCardTendered.Name = "txtCreditCardTendered"
        '
        'chkCompleteCCWithCash
        '
        resources.ApplyResources(Me.chkCompleteCCWithCash, "chkCompleteCCWithCash")
        Me.chkCompleteCCWithCash.Name = "chkCompleteCCWithCash"
        Me.chkCompleteCCWithCash.UseVisualStyleBackColor = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'txtBalCreditCard
        '
        resources.ApplyResources(Me.txtBalCreditCard, "txtBalCreditCard")
        Me.txtBalCreditCard.Name = "txtBalCreditCard"
        Me.txtBalCreditCard.ReadOnly = True
        Me.txtBalCreditCard.TabStop = False
        '
        'cboCreditCardBankName
        '
        Me.cboCreditCardBankName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCreditCardBankName, "cboCreditCardBankName")
        Me.cboCreditCardBankName.FormattingEnabled = True
        Me.cboCreditCardBankName.Name = "cboCreditCardBankName"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'txtCreditCardAmt
        '
        resources.ApplyResources(Me.txtCreditCardAmt, "txtCreditCardAmt")
        Me.txtCreditCardAmt.Name = "txtCreditCardAmt"
        Me.txtCreditCardAmt.ReadOnly = True
        '
        'lblBankName
        '
        resources.ApplyResources(Me.lblBankName, "lblBankName")
        Me.lblBankName.Name = "lblBankName"
        '
        'lblLast4
        '
        resources.ApplyResources(Me.lblLast4, "lblLast4")
        Me.lblLast4.Name = "lblLast4"
        '
        'txtLastFourDigits
        '
        resources.ApplyResources(Me.txtLastFourDigits, "txtLastFourDigits")
        Me.txtLastFourDigits.Name = "txtLastFourDigits"
        '
        'lblCC
        '
        resources.ApplyResources(Me.lblCC, "lblCC")
        Me.lblCC.Name = "lblCC"
        '
        'cboCreditCardType
        '
        Me.cboCreditCardType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCreditCardType, "cboCreditCardType")
        Me.cboCreditCardType.FormattingEnabled = True
        Me.cboCreditCardType.Name = "cboCreditCardType"
        '
        'grpCheque
        '
        Me.grpCheque.Controls.Add(Me.dtpChequeDate)
        Me.grpCheque.Controls.Add(Me.Label36)
        Me.grpCheque.Controls.Add(Me.txtChequeTendered)
        Me.grpCheque.Controls.Add(Me.chkCompleteChequeWithCash)
        Me.grpCheque.Controls.Add(Me.Label22)
        Me.grpCheque.Controls.Add(Me.txtBalCheque)
        Me.grpCheque.Controls.Add(Me.cboChequeBankName)
        Me.grpCheque.Controls.Add(Me.txtCheckNo)
        Me.grpCheque.Controls.Add(Me.Label20)
        Me.grpCheque.Controls.Add(Me.Label1)
        Me.grpCheque.Controls.Add(Me.txtChequeAmt)
        Me.grpCheque.Controls.Add(Me.Label2)
        Me.grpCheque.Controls.Add(Me.lblChequeNo)
        resources.ApplyResources(Me.grpCheque, "grpCheque")
        Me.grpCheque.Name = "grpCheque"
        Me.grpCheque.TabStop = False
        '
        'dtpChequeDate
        '
        resources.ApplyResources(Me.dtpChequeDate, "dtpChequeDate")
        Me.dtpChequeDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpChequeDate.Name = "dtpChequeDate"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'txtChequeTendered
        '
        resources.ApplyResources(Me.txtChequeTendered, "txtChequeTendered")
        Me.txtChequeTendered.Name = "txtChequeTendered"
        '
        'chkCompleteChequeWithCash
        '
        resources.ApplyResources(Me.chkCompleteChequeWithCash, "chkCompleteChequeWithCash")
        Me.chkCompleteChequeWithCash.Name = "chkCompleteChequeWithCash"
        Me.chkCompleteChequeWithCash.UseVisualStyleBackColor = True
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'txtBalCheque
        '
        resources.ApplyResources(Me.txtBalCheque, "txtBalCheque")
        Me.txtBalCheque.Name = "txtBalCheque"
        Me.txtBalCheque.ReadOnly = True
        Me.txtBalCheque.TabStop = False
        '
        'cboChequeBankName
        '
        Me.cboChequeBankName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboChequeBankName, "cboChequeBankName")
        Me.cboChequeBankName.FormattingEnabled = True
        Me.cboChequeBankName.Name = "cboChequeBankName"
        '
        'txtCheckNo
        '
        resources.ApplyResources(Me.txtCheckNo, "txtCheckNo")
        Me.txtCheckNo.Name = "txtCheckNo"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtChequeAmt
        '
        resources.ApplyResources(Me.txtChequeAmt, "txtChequeAmt")
        Me.txtChequeAmt.Name = "txtChequeAmt"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'lblChequeNo
        '
        resources.ApplyResources(Me.lblChequeNo, "lblChequeNo")
        Me.lblChequeNo.Name = "lblChequeNo"
        '
        'grpDebitCard
        '
        Me.grpDebitCard.Controls.Add(Me.Label71)
        Me.grpDebitCard.Controls.Add(Me.txtDCPay)
        Me.grpDebitCard.Controls.Add(Me.Label67)
        Me.grpDebitCard.Controls.Add(Me.btnSwipeDebit)
        Me.grpDebitCard.Controls.Add(Me.txtDCAppCode)
        Me.grpDebitCard.Controls.Add(Me.Label37)
        Me.grpDebitCard.Controls.Add(Me.Label68)
        Me.grpDebitCard.Controls.Add(Me.chkCompleteDCWithCash)
        Me.grpDebitCard.Controls.Add(Me.txtDCTraceNo)
        Me.grpDebitCard.Controls.Add(Me.txtDebitCardTendered)
        Me.grpDebitCard.Controls.Add(Me.Label69)
        Me.grpDebitCard.Controls.Add(Me.Label23)
        Me.grpDebitCard.Controls.Add(Me.txtDCBankChargesValue)
        Me.grpDebitCard.Controls.Add(Me.txtBalDebitCard)
        Me.grpDebitCard.Controls.Add(Me.Label70)
        Me.grpDebitCard.Controls.Add(Me.cboDebitCardBankName)
        Me.grpDebitCard.Controls.Add(Me.txtDCBankChargesPercent)
        Me.grpDebitCard.Controls.Add(Me.Label18)
        Me.grpDebitCard.Controls.Add(Me.txtDebitCardAmt)
        Me.grpDebitCard.Controls.Add(Me.Label3)
        Me.grpDebitCard.Controls.Add(Me.Label4)
        Me.grpDebitCard.Controls.Add(Me.txtLast4DebitCard)
        Me.grpDebitCard.Controls.Add(Me.Label5)
        Me.grpDebitCard.Controls.Add(Me.cboDebitCardType)
        resources.ApplyResources(Me.grpDebitCard, "grpDebitCard")
        Me.grpDebitCard.Name = "grpDebitCard"
        Me.grpDebitCard.TabStop = False
        '
        'Label71
        '
        resources.ApplyResources(Me.Label71, "Label71")
        Me.Label71.Name = "Label71"
        '
        'txtDCPay
        '
        resources.ApplyResources(Me.txtDCPay, "txtDCPay")
        Me.txtDCPay.Name = "txtDCPay"
        '
        'Label67
        '
        resources.ApplyResources(Me.Label67, "Label67")
        Me.Label67.Name = "Label67"
        '
        'btnSwipeDebit
        '
        resources.ApplyResources(Me.btnSwipeDebit, "btnSwipeDebit")
        Me.btnSwipeDebit.Name = "btnSwipeDebit"
        Me.btnSwipeDebit.UseVisualStyleBackColor = True
        '
        'txtDCAppCode
        '
        resources.ApplyResources(Me.txtDCAppCode, "txtDCAppCode")
        Me.txtDCAppCode.Name = "txtDCAppCode"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'Label68
        '
        resources.ApplyResources(Me.Label68, "Label68")
        Me.Label68.Name = "Label68"
        '
        'chkCompleteDCWithCash
        '
        resources.ApplyResources(Me.chkCompleteDCWithCash, "chkCompleteDCWithCash")
        Me.chkCompleteDCWithCash.Name = "chkCompleteDCWithCash"
        Me.chkCompleteDCWithCash.UseVisualStyleBackColor = True
        '
        'txtDCTraceNo
        '
        resources.ApplyResources(Me.txtDCTraceNo, "txtDCTraceNo")
        Me.txtDCTraceNo.Name = "txtDCTraceNo"
        '
        'txtDebitCardTendered
        '
        resources.ApplyResources(Me.txtDebitCardTendered, "txtDebitCardTendered")
        Me.txtDebitCardTendered.Name = "txtDebitCardTendered"
        '
        'Label69
        '
        resources.ApplyResources(Me.Label69, "Label69")
        Me.Label69.Name = "Label69"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'txtDCBankChargesValue
        '
        resources.ApplyResources(Me.txtDCBankChargesValue, "txtDCBankChargesValue")
        Me.txtDCBankChargesValue.Name = "txtDCBankChargesValue"
        Me.txtDCBankChargesValue.ReadOnly = True
        '
        'txtBalDebitCard
        '
        resources.ApplyResources(Me.txtBalDebitCard, "txtBalDebitCard")
        Me.txtBalDebitCard.Name = "txtBalDebitCard"
        Me.txtBalDebitCard.ReadOnly = True
        Me.txtBalDebitCard.TabStop = False
        '
        'Label70
        '
        resources.ApplyResources(Me.Label70, "Label70")
        Me.Label70.Name = "Label70"
        '
        'cboDebitCardBankName
        '
        Me.cboDebitCardBankName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboDebitCardBankName, "cboDebitCardBankName")
        Me.cboDebitCardBankName.FormattingEnabled = True
        Me.cboDebitCardBankName.Name = "cboDebitCardBankName"
        '
        'txtDCBankChargesPercent
        '
        resources.ApplyResources(Me.txtDCBankChargesPercent, "txtDCBankChargesPercent")
        Me.txtDCBankChargesPercent.Name = "txtDCBankChargesPercent"
        Me.txtDCBankChargesPercent.ReadOnly = True
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'txtDebitCardAmt
        '
        resources.ApplyResources(Me.txtDebitCardAmt, "txtDebitCardAmt")
        Me.txtDebitCardAmt.Name = "txtDebitCardAmt"
        Me.txtDebitCardAmt.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtLast4DebitCard
        '
        resources.ApplyResources(Me.txtLast4DebitCard, "txtLast4DebitCard")
        Me.txtLast4DebitCard.Name = "txtLast4DebitCard"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cboDebitCardType
        '
        Me.cboDebitCardType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboDebitCardType, "cboDebitCardType")
        Me.cboDebitCardType.FormattingEnabled = True
        Me.cboDebitCardType.Name = "cboDebitCardType"
        '
        'grpVoucher
        '
        Me.grpVoucher.Controls.Add(Me.btnVoucherPay)
        Me.grpVoucher.Controls.Add(Me.Label12)
        Me.grpVoucher.Controls.Add(Me.txtTotalWithVoucher)
        Me.grpVoucher.Controls.Add(Me.Label11)
        Me.grpVoucher.Controls.Add(Me.txtVoucherValue)
        Me.grpVoucher.Controls.Add(Me.btnEnterVoucher)
        Me.grpVoucher.Controls.Add(Me.dgwVoucher)
        Me.grpVoucher.Controls.Add(Me.lblVoucherNo)
        Me.grpVoucher.Controls.Add(Me.txtVoucherNo)
        resources.ApplyResources(Me.grpVoucher, "grpVoucher")
        Me.grpVoucher.Name = "grpVoucher"
        Me.grpVoucher.TabStop = False
        '
        'btnVoucherPay
        '
        Me.btnVoucherPay.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.btnVoucherPay, "btnVoucherPay")
        Me.btnVoucherPay.Name = "btnVoucherPay"
        Me.btnVoucherPay.UseVisualStyleBackColor = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'txtTotalWithVoucher
        '
        resources.ApplyResources(Me.txtTotalWithVoucher, "txtTotalWithVoucher")
        Me.txtTotalWithVoucher.Name = "txtTotalWithVoucher"
        Me.txtTotalWithVoucher.ReadOnly = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'txtVoucherValue
        '
        resources.ApplyResources(Me.txtVoucherValue, "txtVoucherValue")
        Me.txtVoucherValue.Name = "txtVoucherValue"
        Me.txtVoucherValue.ReadOnly = True
        '
        'btnEnterVoucher
        '
        Me.btnEnterVoucher.Image = My.Resources.Resources.magnifier
        resources.ApplyResources(Me.btnEnterVoucher, "btnEnterVoucher")
        Me.btnEnterVoucher.Name = "btnEnterVoucher"
        Me.btnEnterVoucher.UseVisualStyleBackColor = True
        '
        'dgwVoucher
        '
        Me.dgwVoucher.AllowUserToAddRows = False
        Me.dgwVoucher.AllowUserToDeleteRows = False
        Me.dgwVoucher.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwVoucher, "dgwVoucher")
        Me.dgwVoucher.Name = "dgwVoucher"
        '
        'lblVoucherNo
        '
        resources.ApplyResources(Me.lblVoucherNo, "lblVoucherNo")
        Me.lblVoucherNo.Name = "lblVoucherNo"
        '
        'txtVoucherNo
        '
        resources.ApplyResources(Me.txtVoucherNo, "txtVoucherNo")
        Me.txtVoucherNo.Name = "txtVoucherNo"
        '
        'grpDebtPayment
        '
        Me.grpDebtPayment.Controls.Add(Me.btnPayDebt)
        Me.grpDebtPayment.Controls.Add(Me.Label8)
        Me.grpDebtPayment.Controls.Add(Me.txtDebtChange)
        Me.grpDebtPayment.Controls.Add(Me.Label9)
        Me.grpDebtPayment.Controls.Add(Me.txtDebtRemain)
        Me.grpDebtPayment.Controls.Add(Me.Label6)
        Me.grpDebtPayment.Controls.Add(Me.txtPayDebt)
        Me.grpDebtPayment.Controls.Add(Me.Label7)
        Me.grpDebtPayment.Controls.Add(Me.txtDebt)
        Me.grpDebtPayment.Controls.Add(Me.Contact)
        Me.grpDebtPayment.Controls.Add(Me.cboContactList)
        resources.ApplyResources(Me.grpDebtPayment, "grpDebtPayment")
        Me.grpDebtPayment.Name = "grpDebtPayment"
        Me.grpDebtPayment.TabStop = False
        '
        'btnPayDebt
        '
        Me.btnPayDebt.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.btnPayDebt, "btnPayDebt")
        Me.btnPayDebt.Name = "btnPayDebt"
        Me.btnPayDebt.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtDebtChange
        '
        resources.ApplyResources(Me.txtDebtChange, "txtDebtChange")
        Me.txtDebtChange.Name = "txtDebtChange"
        Me.txtDebtChange.ReadOnly = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtDebtRemain
        '
        resources.ApplyResources(Me.txtDebtRemain, "txtDebtRemain")
        Me.txtDebtRemain.Name = "txtDebtRemain"
        Me.txtDebtRemain.ReadOnly = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtPayDebt
        '
        resources.ApplyResources(Me.txtPayDebt, "txtPayDebt")
        Me.txtPayDebt.Name = "txtPayDebt"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtDebt
        '
        resources.ApplyResources(Me.txtDebt, "txtDebt")
        Me.txtDebt.Name = "txtDebt"
        Me.txtDebt.ReadOnly = True
        '
        'Contact
        '
        resources.ApplyResources(Me.Contact, "Contact")
        Me.Contact.Name = "Contact"
        '
        'cboContactList
        '
        Me.cboContactList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboContactList, "cboContactList")
        Me.cboContactList.FormattingEnabled = True
        Me.cboContactList.Items.AddRange(New Object() {resources.GetString("cboContactList.Items"), resources.GetString("cboContactList.Items1")})
        Me.cboContactList.Name = "cboContactList"
        '
        'grpPrepaid
        '
        Me.grpPrepaid.Controls.Add(Me.lblRedeemPointsRequired)
        Me.grpPrepaid.Controls.Add(Me.lblRedeemRatio)
        Me.grpPrepaid.Controls.Add(Me.Label24)
        Me.grpPrepaid.Controls.Add(Me.txtBalPrepaidCredit)
        Me.grpPrepaid.Controls.Add(Me.txtBalance)
        Me.grpPrepaid.Controls.Add(Me.btnItemSetting)
        Me.grpPrepaid.Controls.Add(Me.btnExact)
        Me.grpPrepaid.Controls.Add(Me.btnAll)
        Me.grpPrepaid.Controls.Add(Me.btnPayPrepaid)
        Me.grpPrepaid.Controls.Add(Me.Label10)
        Me.grpPrepaid.Controls.Add(Me.txtAmount)
        Me.grpPrepaid.Controls.Add(Me.Label13)
        Me.grpPrepaid.Controls.Add(Me.Label14)
        Me.grpPrepaid.Controls.Add(Me.cboContacts)
        resources.ApplyResources(Me.grpPrepaid, "grpPrepaid")
        Me.grpPrepaid.Name = "grpPrepaid"
        Me.grpPrepaid.TabStop = False
        '
        'lblRedeemPointsRequired
        '
        resources.ApplyResources(Me.lblRedeemPointsRequired, "lblRedeemPointsRequired")
        Me.lblRedeemPointsRequired.Name = "lblRedeemPointsRequired"
        '
        'lblRedeemRatio
        '
        resources.ApplyResources(Me.lblRedeemRatio, "lblRedeemRatio")
        Me.lblRedeemRatio.Name = "lblRedeemRatio"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'txtBalPrepaidCredit
        '
        resources.ApplyResources(Me.txtBalPrepaidCredit, "txtBalPrepaidCredit")
        Me.txtBalPrepaidCredit.Name = "txtBalPrepaidCredit"
        Me.txtBalPrepaidCredit.ReadOnly = True
        Me.txtBalPrepaidCredit.TabStop = False
        '
        'txtBalance
        '
        resources.ApplyResources(Me.txtBalance, "txtBalance")
        Me.txtBalance.Name = "txtBalance"
        Me.txtBalance.ReadOnly = True
        '
        'btnItemSetting
        '
        resources.ApplyResources(Me.btnItemSetting, "btnItemSetting")
        Me.btnItemSetting.Name = "btnItemSetting"
        Me.btnItemSetting.UseVisualStyleBackColor = True
        '
        'btnExact
        '
        resources.ApplyResources(Me.btnExact, "btnExact")
        Me.btnExact.Name = "btnExact"
        Me.btnExact.UseVisualStyleBackColor = True
        '
        'btnAll
        '
        resources.ApplyResources(Me.btnAll, "btnAll")
        Me.btnAll.Name = "btnAll"
        Me.btnAll.UseVisualStyleBackColor = True
        '
        'btnPayPrepaid
        '
        Me.btnPayPrepaid.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.btnPayPrepaid, "btnPayPrepaid")
        Me.btnPayPrepaid.Name = "btnPayPrepaid"
        Me.btnPayPrepaid.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtAmount
        '
        resources.ApplyResources(Me.txtAmount, "txtAmount")
        Me.txtAmount.Name = "txtAmount"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'cboContacts
        '
        Me.cboContacts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboContacts, "cboContacts")
        Me.cboContacts.FormattingEnabled = True
        Me.cboContacts.Name = "cboContacts"
        '
        'grpGroupon
        '
        resources.ApplyResources(Me.grpGroupon, "grpGroupon")
        Me.grpGroupon.Name = "grpGroupon"
        Me.grpGroupon.TabStop = False
        '
        'grpAllowance
        '
        Me.grpAllowance.Controls.Add(Me.lblAutoDiscount)
        Me.grpAllowance.Controls.Add(Me.btnPayAllowance)
        Me.grpAllowance.Controls.Add(Me.btnAdd)
        Me.grpAllowance.Controls.Add(Me.Label16)
        Me.grpAllowance.Controls.Add(Me.cboEmployee)
        resources.ApplyResources(Me.grpAllowance, "grpAllowance")
        Me.grpAllowance.Name = "grpAllowance"
        Me.grpAllowance.TabStop = False
        '
        'lblAutoDiscount
        '
        resources.ApplyResources(Me.lblAutoDiscount, "lblAutoDiscount")
        Me.lblAutoDiscount.Name = "lblAutoDiscount"
        '
        'btnPayAllowance
        '
        Me.btnPayAllowance.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.btnPayAllowance, "btnPayAllowance")
        Me.btnPayAllowance.Name = "btnPayAllowance"
        Me.btnPayAllowance.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'cboEmployee
        '
        Me.cboEmployee.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboEmployee, "cboEmployee")
        Me.cboEmployee.FormattingEnabled = True
        Me.cboEmployee.Name = "cboEmployee"
        '
        'grpRoomService
        '
        Me.grpRoomService.Controls.Add(Me.txtRoom)
        Me.grpRoomService.Controls.Add(Me.btnPayRoomService)
        Me.grpRoomService.Controls.Add(Me.Label19)
        Me.grpRoomService.Controls.Add(Me.cboRoom)
        resources.ApplyResources(Me.grpRoomService, "grpRoomService")
        Me.grpRoomService.Name = "grpRoomService"
        Me.grpRoomService.TabStop = False
        '
        'txtRoom
        '
        resources.ApplyResources(Me.txtRoom, "txtRoom")
        Me.txtRoom.Name = "txtRoom"
        '
        'btnPayRoomService
        '
        Me.btnPayRoomService.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.btnPayRoomService, "btnPayRoomService")
        Me.btnPayRoomService.Name = "btnPayRoomService"
        Me.btnPayRoomService.UseVisualStyleBackColor = True
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'cboRoom
        '
        Me.cboRoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboRoom, "cboRoom")
        Me.cboRoom.FormattingEnabled = True
        Me.cboRoom.Name = "cboRoom"
        '
        'grpVoucherOffline
        '
        Me.grpVoucherOffline.Controls.Add(Me.btnDeleteVoucherOff)
        Me.grpVoucherOffline.Controls.Add(Me.btnPayVoucherOff)
        Me.grpVoucherOffline.Controls.Add(Me.btnSearchVoucherOff)
        Me.grpVoucherOffline.Controls.Add(Me.dgwVoucherOff)
        Me.grpVoucherOffline.Controls.Add(Me.Label27)
        Me.grpVoucherOffline.Controls.Add(Me.txtVoucherNoOff)
        resources.ApplyResources(Me.grpVoucherOffline, "grpVoucherOffline")
        Me.grpVoucherOffline.Name = "grpVoucherOffline"
        Me.grpVoucherOffline.TabStop = False
        '
        'btnDeleteVoucherOff
        '
        Me.btnDeleteVoucherOff.Image = My.Resources.Resources.Stop2
        resources.ApplyResources(Me.btnDeleteVoucherOff, "btnDeleteVoucherOff")
        Me.btnDeleteVoucherOff.Name = "btnDeleteVoucherOff"
        Me.btnDeleteVoucherOff.UseVisualStyleBackColor = True
        '
        'btnPayVoucherOff
        '
        Me.btnPayVoucherOff.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.btnPayVoucherOff, "btnPayVoucherOff")
        Me.btnPayVoucherOff.Name = "btnPayVoucherOff"
        Me.btnPayVoucherOff.UseVisualStyleBackColor = True
        '
        'btnSearchVoucherOff
        '
        Me.btnSearchVoucherOff.Image = My.Resources.Resources.magnifier
        resources.ApplyResources(Me.btnSearchVoucherOff, "btnSearchVoucherOff")
        Me.btnSearchVoucherOff.Name = "btnSearchVoucherOff"
        Me.btnSearchVoucherOff.UseVisualStyleBackColor = True
        '
        'dgwVoucherOff
        '
        Me.dgwVoucherOff.AllowUserToAddRows = False
        Me.dgwVoucherOff.AllowUserToDeleteRows = False
        Me.dgwVoucherOff.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwVoucherOff, "dgwVoucherOff")
        Me.dgwVoucherOff.Name = "dgwVoucherOff"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'txtVoucherNoOff
        '
        resources.ApplyResources(Me.txtVoucherNoOff, "txtVoucherNoOff")
        Me.txtVoucherNoOff.Name = "txtVoucherNoOff"
        '
        'grpMemCard
        '
        Me.grpMemCard.Controls.Add(Me.Label60)
        Me.grpMemCard.Controls.Add(Me.txtMemCardTendered)
        Me.grpMemCard.Controls.Add(Me.chkCompleteMemCardWithCash)
        Me.grpMemCard.Controls.Add(Me.Label61)
        Me.grpMemCard.Controls.Add(Me.txtBalMemCard)
        Me.grpMemCard.Controls.Add(Me.Label62)
        Me.grpMemCard.Controls.Add(Me.txtMemCardAmt)
        Me.grpMemCard.Controls.Add(Me.Label25)
        Me.grpMemCard.Controls.Add(Me.cboMemCardContacts)
        Me.grpMemCard.Controls.Add(Me.Label17)
        Me.grpMemCard.Controls.Add(Me.cboMemCards)
        resources.ApplyResources(Me.grpMemCard, "grpMemCard")
        Me.grpMemCard.Name = "grpMemCard"
        Me.grpMemCard.TabStop = False
        '
        'Label60
        '
        resources.ApplyResources(Me.Label60, "Label60")
        Me.Label60.Name = "Label60"
        '
        'txtMemCardTendered
        '
        resources.ApplyResources(Me.txtMemCardTendered, "txtMemCardTendered")
        Me.txtMemCardTendered.Name = "txtMemCardTendered"
        '
        'chkCompleteMemCardWithCash
        '
        resources.ApplyResources(Me.chkCompleteMemCardWithCash, "chkCompleteMemCardWithCash")
        Me.chkCompleteMemCardWithCash.Name = "chkCompleteMemCardWithCash"
        Me.chkCompleteMemCardWithCash.UseVisualStyleBackColor = True
        '
        'Label61
        '
        resources.ApplyResources(Me.Label61, "Label61")
        Me.Label61.Name = "Label61"
        '
        'txtBalMemCard
        '
        resources.ApplyResources(Me.txtBalMemCard, "txtBalMemCard")
        Me.txtBalMemCard.Name = "txtBalMemCard"
        Me.txtBalMemCard.ReadOnly = True
        Me.txtBalMemCard.TabStop = False
        '
        'Label62
        '
        resources.ApplyResources(Me.Label62, "Label62")
        Me.Label62.Name = "Label62"
        '
        'txtMemCardAmt
        '
        resources.ApplyResources(Me.txtMemCardAmt, "txtMemCardAmt")
        Me.txtMemCardAmt.Name = "txtMemCardAmt"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'cboMemCardContacts
        '
        Me.cboMemCardContacts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboMemCardContacts, "cboMemCardContacts")
        Me.cboMemCardContacts.FormattingEnabled = True
        Me.cboMemCardContacts.Name = "cboMemCardContacts"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'cboMemCards
        '
        Me.cboMemCards.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboMemCards, "cboMemCards")
        Me.cboMemCards.FormattingEnabled = True
        Me.cboMemCards.Name = "cboMemCards"
        '
        'grpPrivilegeCard
        '
        Me.grpPrivilegeCard.Controls.Add(Me.Label30)
        Me.grpPrivilegeCard.Controls.Add(Me.txtPriCardRemark)
        Me.grpPrivilegeCard.Controls.Add(Me.Label29)
        Me.grpPrivilegeCard.Controls.Add(Me.txtPriCardNo)
        Me.grpPrivilegeCard.Controls.Add(Me.chkCompletePCWithCash)
        Me.grpPrivilegeCard.Controls.Add(Me.Label26)
        Me.grpPrivilegeCard.Controls.Add(Me.txtPriCardBal)
        Me.grpPrivilegeCard.Controls.Add(Me.Label28)
        Me.grpPrivilegeCard.Controls.Add(Me.txtPriCardAmt)
        resources.ApplyResources(Me.grpPrivilegeCard, "grpPrivilegeCard")
        Me.grpPrivilegeCard.Name = "grpPrivilegeCard"
        Me.grpPrivilegeCard.TabStop = False
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'txtPriCardRemark
        '
        resources.ApplyResources(Me.txtPriCardRemark, "txtPriCardRemark")
        Me.txtPriCardRemark.Name = "txtPriCardRemark"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'txtPriCardNo
        '
        resources.ApplyResources(Me.txtPriCardNo, "txtPriCardNo")
        Me.txtPriCardNo.Name = "txtPriCardNo"
        '
        'chkCompletePCWithCash
        '
        resources.ApplyResources(Me.chkCompletePCWithCash, "chkCompletePCWithCash")
        Me.chkCompletePCWithCash.Name = "chkCompletePCWithCash"
        Me.chkCompletePCWithCash.UseVisualStyleBackColor = True
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'txtPriCardBal
        '
        resources.ApplyResources(Me.txtPriCardBal, "txtPriCardBal")
        Me.txtPriCardBal.Name = "txtPriCardBal"
        Me.txtPriCardBal.ReadOnly = True
        Me.txtPriCardBal.TabStop = False
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'txtPriCardAmt
        '
        resources.ApplyResources(Me.txtPriCardAmt, "txtPriCardAmt")
        Me.txtPriCardAmt.Name = "txtPriCardAmt"
        '
        'grp3rdPartyVoucher
        '
        Me.grp3rdPartyVoucher.Controls.Add(Me.btnRemove3rdPartyVoucher)
        Me.grp3rdPartyVoucher.Controls.Add(Me.cbo3rdPartyVoucherType)
        Me.grp3rdPartyVoucher.Controls.Add(Me.Label34)
        Me.grp3rdPartyVoucher.Controls.Add(Me.Label33)
        Me.grp3rdPartyVoucher.Controls.Add(Me.txt3rdPartyVoucherValue)
        Me.grp3rdPartyVoucher.Controls.Add(Me.btnAdd3rdPartyVoucher)
        Me.grp3rdPartyVoucher.Controls.Add(Me.Label32)
        Me.grp3rdPartyVoucher.Controls.Add(Me.txt3rdPartyVoucherRemark)
        Me.grp3rdPartyVoucher.Controls.Add(Me.btnDelete3rdPartyVoucher)
        Me.grp3rdPartyVoucher.Controls.Add(Me.btnPay3rdPartyVoucher)
        Me.grp3rdPartyVoucher.Controls.Add(Me.dgw3rdPartyVoucher)
        Me.grp3rdPartyVoucher.Controls.Add(Me.Label31)
        Me.grp3rdPartyVoucher.Controls.Add(Me.txt3rdPartyVoucherNo)
        resources.ApplyResources(Me.grp3rdPartyVoucher, "grp3rdPartyVoucher")
        Me.grp3rdPartyVoucher.Name = "grp3rdPartyVoucher"
        Me.grp3rdPartyVoucher.TabStop = False
        '
        'btnRemove3rdPartyVoucher
        '
        resources.ApplyResources(Me.btnRemove3rdPartyVoucher, "btnRemove3rdPartyVoucher")
        Me.btnRemove3rdPartyVoucher.Name = "btnRemove3rdPartyVoucher"
        Me.btnRemove3rdPartyVoucher.UseVisualStyleBackColor = True
        '
        'cbo3rdPartyVoucherType
        '
        Me.cbo3rdPartyVoucherType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbo3rdPartyVoucherType, "cbo3rdPartyVoucherType")
        Me.cbo3rdPartyVoucherType.FormattingEnabled = True
        Me.cbo3rdPartyVoucherType.Items.AddRange(New Object() {resources.GetString("cbo3rdPartyVoucherType.Items"), resources.GetString("cbo3rdPartyVoucherType.Items1")})
        Me.cbo3rdPartyVoucherType.Name = "cbo3rdPartyVoucherType"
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
        'txt3rdPartyVoucherValue
        '
        resources.ApplyResources(Me.txt3rdPartyVoucherValue, "txt3rdPartyVoucherValue")
        Me.txt3rdPartyVoucherValue.Name = "txt3rdPartyVoucherValue"
        '
        'btnAdd3rdPartyVoucher
        '
        resources.ApplyResources(Me.btnAdd3rdPartyVoucher, "btnAdd3rdPartyVoucher")
        Me.btnAdd3rdPartyVoucher.Name = "btnAdd3rdPartyVoucher"
        Me.btnAdd3rdPartyVoucher.UseVisualStyleBackColor = True
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'txt3rdPartyVoucherRemark
        '
        resources.ApplyResources(Me.txt3rdPartyVoucherRemark, "txt3rdPartyVoucherRemark")
        Me.txt3rdPartyVoucherRemark.Name = "txt3rdPartyVoucherRemark"
        '
        'btnDelete3rdPartyVoucher
        '
        Me.btnDelete3rdPartyVoucher.Image = My.Resources.Resources.Stop2
        resources.ApplyResources(Me.btnDelete3rdPartyVoucher, "btnDelete3rdPartyVoucher")
        Me.btnDelete3rdPartyVoucher.Name = "btnDelete3rdPartyVoucher"
        Me.btnDelete3rdPartyVoucher.UseVisualStyleBackColor = True
        '
        'btnPay3rdPartyVoucher
        '
        Me.btnPay3rdPartyVoucher.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.btnPay3rdPartyVoucher, "btnPay3rdPartyVoucher")
        Me.btnPay3rdPartyVoucher.Name = "btnPay3rdPartyVoucher"
        Me.btnPay3rdPartyVoucher.UseVisualStyleBackColor = True
        '
        'dgw3rdPartyVoucher
        '
        Me.dgw3rdPartyVoucher.AllowUserToAddRows = False
        Me.dgw3rdPartyVoucher.AllowUserToDeleteRows = False
        Me.dgw3rdPartyVoucher.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgw3rdPartyVoucher, "dgw3rdPartyVoucher")
        Me.dgw3rdPartyVoucher.Name = "dgw3rdPartyVoucher"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'txt3rdPartyVoucherNo
        '
        resources.ApplyResources(Me.txt3rdPartyVoucherNo, "txt3rdPartyVoucherNo")
        Me.txt3rdPartyVoucherNo.Name = "txt3rdPartyVoucherNo"
        '
        'grpOtherPayments
        '
        Me.grpOtherPayments.Controls.Add(Me.Label59)
        Me.grpOtherPayments.Controls.Add(Me.txtOtherPay)
        Me.grpOtherPayments.Controls.Add(Me.Label40)
        Me.grpOtherPayments.Controls.Add(Me.txtOtherPaymentTypesExtraAmount)
        Me.grpOtherPayments.Controls.Add(Me.Label58)
        Me.grpOtherPayments.Controls.Add(Me.txtOtherPaymentTypesExtraPercent)
        Me.grpOtherPayments.Controls.Add(Me.Label55)
        Me.grpOtherPayments.Controls.Add(Me.txtOtherTendered)
        Me.grpOtherPayments.Controls.Add(Me.chkCompleteOtherWithCash)
        Me.grpOtherPayments.Controls.Add(Me.Label56)
        Me.grpOtherPayments.Controls.Add(Me.txtBalOther)
        Me.grpOtherPayments.Controls.Add(Me.Label57)
        Me.grpOtherPayments.Controls.Add(Me.txtOtherPaymentTypesAmount)
        Me.grpOtherPayments.Controls.Add(Me.Label39)
        Me.grpOtherPayments.Controls.Add(Me.txtOtherPaymentTypesRemark)
        Me.grpOtherPayments.Controls.Add(Me.btnPayOtherPaymentTypes)
        Me.grpOtherPayments.Controls.Add(Me.Label38)
        Me.grpOtherPayments.Controls.Add(Me.cboOtherPaymentTypes)
        resources.ApplyResources(Me.grpOtherPayments, "grpOtherPayments")
        Me.grpOtherPayments.Name = "grpOtherPayments"
        Me.grpOtherPayments.TabStop = False
        '
        'Label59
        '
        resources.ApplyResources(Me.Label59, "Label59")
        Me.Label59.Name = "Label59"
        '
        'txtOtherPay
        '
        resources.ApplyResources(Me.txtOtherPay, "txtOtherPay")
        Me.txtOtherPay.Name = "txtOtherPay"
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'txtOtherPaymentTypesExtraAmount
        '
        resources.ApplyResources(Me.txtOtherPaymentTypesExtraAmount, "txtOtherPaymentTypesExtraAmount")
        Me.txtOtherPaymentTypesExtraAmount.Name = "txtOtherPaymentTypesExtraAmount"
        Me.txtOtherPaymentTypesExtraAmount.ReadOnly = True
        '
        'Label58
        '
        resources.ApplyResources(Me.Label58, "Label58")
        Me.Label58.Name = "Label58"
        '
        'txtOtherPaymentTypesExtraPercent
        '
        resources.ApplyResources(Me.txtOtherPaymentTypesExtraPercent, "txtOtherPaymentTypesExtraPercent")
        Me.txtOtherPaymentTypesExtraPercent.Name = "txtOtherPaymentTypesExtraPercent"
        Me.txtOtherPaymentTypesExtraPercent.ReadOnly = True
        '
        'Label55
        '
        resources.ApplyResources(Me.Label55, "Label55")
        Me.Label55.Name = "Label55"
        '
        'txtOtherTendered
        '
        resources.ApplyResources(Me.txtOtherTendered, "txtOtherTendered")
        Me.txtOtherTendered.Name = "txtOtherTendered"
        '
        'chkCompleteOtherWithCash
        '
        resources.ApplyResources(Me.chkCompleteOtherWithCash, "chkCompleteOtherWithCash")
        Me.chkCompleteOtherWithCash.Name = "chkCompleteOtherWithCash"
        Me.chkCompleteOtherWithCash.UseVisualStyleBackColor = True
        '
        'Label56
        '
        resources.ApplyResources(Me.Label56, "Label56")
        Me.Label56.Name = "Label56"
        '
        'txtBalOther
        '
        resources.ApplyResources(Me.txtBalOther, "txtBalOther")
        Me.txtBalOther.Name = "txtBalOther"
        Me.txtBalOther.ReadOnly = True
        Me.txtBalOther.TabStop = False
        '
        'Label57
        '
        resources.ApplyResources(Me.Label57, "Label57")
        Me.Label57.Name = "Label57"
        '
        'txtOtherPaymentTypesAmount
        '
        resources.ApplyResources(Me.txtOtherPaymentTypesAmount, "txtOtherPaymentTypesAmount")
        Me.txtOtherPaymentTypesAmount.Name = "txtOtherPaymentTypesAmount"
        Me.txtOtherPaymentTypesAmount.ReadOnly = True
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'txtOtherPaymentTypesRemark
        '
        resources.ApplyResources(Me.txtOtherPaymentTypesRemark, "txtOtherPaymentTypesRemark")
        Me.txtOtherPaymentTypesRemark.Name = "txtOtherPaymentTypesRemark"
        '
        'btnPayOtherPaymentTypes
        '
        Me.btnPayOtherPaymentTypes.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.btnPayOtherPaymentTypes, "btnPayOtherPaymentTypes")
        Me.btnPayOtherPaymentTypes.Name = "btnPayOtherPaymentTypes"
        Me.btnPayOtherPaymentTypes.UseVisualStyleBackColor = True
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'cboOtherPaymentTypes
        '
        Me.cboOtherPaymentTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboOtherPaymentTypes, "cboOtherPaymentTypes")
        Me.cboOtherPaymentTypes.FormattingEnabled = True
        Me.cboOtherPaymentTypes.Name = "cboOtherPaymentTypes"
        '
        'grpOnlineTransfer
        '
        Me.grpOnlineTransfer.Controls.Add(Me.cboOnlineTransferBankName)
        Me.grpOnlineTransfer.Controls.Add(Me.Label73)
        Me.grpOnlineTransfer.Controls.Add(Me.txtOnlineTransferRemark)
        Me.grpOnlineTransfer.Controls.Add(Me.Label72)
        Me.grpOnlineTransfer.Controls.Add(Me.Label44)
        Me.grpOnlineTransfer.Controls.Add(Me.txtOnlineTendered)
        Me.grpOnlineTransfer.Controls.Add(Me.chkCompleteOnlineWithCash)
        Me.grpOnlineTransfer.Controls.Add(Me.Label45)
        Me.grpOnlineTransfer.Controls.Add(Me.txtBalOnline)
        Me.grpOnlineTransfer.Controls.Add(Me.Label46)
        Me.grpOnlineTransfer.Controls.Add(Me.txtOnlineAmount)
        resources.ApplyResources(Me.grpOnlineTransfer, "grpOnlineTransfer")
        Me.grpOnlineTransfer.Name = "grpOnlineTransfer"
        Me.grpOnlineTransfer.TabStop = False
        '
        'cboOnlineTransferBankName
        '
        Me.cboOnlineTransferBankName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboOnlineTransferBankName, "cboOnlineTransferBankName")
        Me.cboOnlineTransferBankName.FormattingEnabled = True
        Me.cboOnlineTransferBankName.Name = "cboOnlineTransferBankName"
        '
        'Label73
        '
        resources.ApplyResources(Me.Label73, "Label73")
        Me.Label73.Name = "Label73"
        '
        'txtOnlineTransferRemark
        '
        resources.ApplyResources(Me.txtOnlineTransferRemark, "txtOnlineTransferRemark")
        Me.txtOnlineTransferRemark.Name = "txtOnlineTransferRemark"
        '
        'Label72
        '
        resources.ApplyResources(Me.Label72, "Label72")
        Me.Label72.Name = "Label72"
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Name = "Label44"
        '
        'txtOnlineTendered
        '
        resources.ApplyResources(Me.txtOnlineTendered, "txtOnlineTendered")
        Me.txtOnlineTendered.Name = "txtOnlineTendered"
        '
        'chkCompleteOnlineWithCash
        '
        resources.ApplyResources(Me.chkCompleteOnlineWithCash, "chkCompleteOnlineWithCash")
        Me.chkCompleteOnlineWithCash.Name = "chkCompleteOnlineWithCash"
        Me.chkCompleteOnlineWithCash.UseVisualStyleBackColor = True
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        '
        'txtBalOnline
        '
        resources.ApplyResources(Me.txtBalOnline, "txtBalOnline")
        Me.txtBalOnline.Name = "txtBalOnline"
        Me.txtBalOnline.ReadOnly = True
        Me.txtBalOnline.TabStop = False
        '
        'Label46
        '
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.Name = "Label46"
        '
        'txtOnlineAmount
        '
        resources.ApplyResources(Me.txtOnlineAmount, "txtOnlineAmount")
        Me.txtOnlineAmount.Name = "txtOnlineAmount"
        '
        'grpNETS
        '
        Me.grpNETS.Controls.Add(Me.Label47)
        Me.grpNETS.Controls.Add(Me.txtNETSTendered)
        Me.grpNETS.Controls.Add(Me.chkCompleteNETSWithCash)
        Me.grpNETS.Controls.Add(Me.Label48)
        Me.grpNETS.Controls.Add(Me.txtBalNETS)
        Me.grpNETS.Controls.Add(Me.Label49)
        Me.grpNETS.Controls.Add(Me.txtNETSAmount)
        resources.ApplyResources(Me.grpNETS, "grpNETS")
        Me.grpNETS.Name = "grpNETS"
        Me.grpNETS.TabStop = False
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Name = "Label47"
        '
        'txtNETSTendered
        '
        resources.ApplyResources(Me.txtNETSTendered, "txtNETSTendered")
        Me.txtNETSTendered.Name = "txtNETSTendered"
        '
        'chkCompleteNETSWithCash
        '
        resources.ApplyResources(Me.chkCompleteNETSWithCash, "chkCompleteNETSWithCash")
        Me.chkCompleteNETSWithCash.Name = "chkCompleteNETSWithCash"
        Me.chkCompleteNETSWithCash.UseVisualStyleBackColor = True
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'txtBalNETS
        '
        resources.ApplyResources(Me.txtBalNETS, "txtBalNETS")
        Me.txtBalNETS.Name = "txtBalNETS"
        Me.txtBalNETS.ReadOnly = True
        Me.txtBalNETS.TabStop = False
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Name = "Label49"
        '
        'txtNETSAmount
        '
        resources.ApplyResources(Me.txtNETSAmount, "txtNETSAmount")
        Me.txtNETSAmount.Name = "txtNETSAmount"
        '
        'grpPoints
        '
        Me.grpPoints.Controls.Add(Me.Label52)
        Me.grpPoints.Controls.Add(Me.txtPointsTendered)
        Me.grpPoints.Controls.Add(Me.chkCompletePointsWithCash)
        Me.grpPoints.Controls.Add(Me.Label53)
        Me.grpPoints.Controls.Add(Me.txtBalPoints)
        Me.grpPoints.Controls.Add(Me.Label54)
        Me.grpPoints.Controls.Add(Me.txtPointsAmount)
        resources.ApplyResources(Me.grpPoints, "grpPoints")
        Me.grpPoints.Name = "grpPoints"
        Me.grpPoints.TabStop = False
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
        '
        'txtPointsTendered
        '
        resources.ApplyResources(Me.txtPointsTendered, "txtPointsTendered")
        Me.txtPointsTendered.Name = "txtPointsTendered"
        '
        'chkCompletePointsWithCash
        '
        resources.ApplyResources(Me.chkCompletePointsWithCash, "chkCompletePointsWithCash")
        Me.chkCompletePointsWithCash.Name = "chkCompletePointsWithCash"
        Me.chkCompletePointsWithCash.UseVisualStyleBackColor = True
        '
        'Label53
        '
        resources.ApplyResources(Me.Label53, "Label53")
        Me.Label53.Name = "Label53"
        '
        'txtBalPoints
        '
        resources.ApplyResources(Me.txtBalPoints, "txtBalPoints")
        Me.txtBalPoints.Name = "txtBalPoints"
        Me.txtBalPoints.ReadOnly = True
        Me.txtBalPoints.TabStop = False
        '
        'Label54
        '
        resources.ApplyResources(Me.Label54, "Label54")
        Me.Label54.Name = "Label54"
        '
        'txtPointsAmount
        '
        resources.ApplyResources(Me.txtPointsAmount, "txtPointsAmount")
        Me.txtPointsAmount.Name = "txtPointsAmount"
        '
        'grpAlipay
        '
        Me.grpAlipay.Controls.Add(Me.tlpAlipay)
        Me.grpAlipay.Controls.Add(Me.Label66)
        Me.grpAlipay.Controls.Add(Me.btnQueryAlipay)
        Me.grpAlipay.Controls.Add(Me.Label63)
        Me.grpAlipay.Controls.Add(Me.TextBox1)
        Me.grpAlipay.Controls.Add(Me.CheckBox1)
        Me.grpAlipay.Controls.Add(Me.Label64)
        Me.grpAlipay.Controls.Add(Me.txtBalAlipay)
        Me.grpAlipay.Controls.Add(Me.Label65)
        Me.grpAlipay.Controls.Add(Me.txtAlipayAmount)
        resources.ApplyResources(Me.grpAlipay, "grpAlipay")
        Me.grpAlipay.Name = "grpAlipay"
        Me.grpAlipay.TabStop = False
        '
        'tlpAlipay
        '
        resources.ApplyResources(Me.tlpAlipay, "tlpAlipay")
        Me.tlpAlipay.Controls.Add(Me.lblPaymentFullfilled, 0, 1)
        Me.tlpAlipay.Controls.Add(Me.pbAlipay, 0, 0)
        Me.tlpAlipay.Name = "tlpAlipay"
        '
        'lblPaymentFullfilled
        '
        resources.ApplyResources(Me.lblPaymentFullfilled, "lblPaymentFullfilled")
        Me.lblPaymentFullfilled.Name = "lblPaymentFullfilled"
        '
        'pbAlipay
        '
        Me.pbAlipay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.pbAlipay, "pbAlipay")
        Me.pbAlipay.Name = "pbAlipay"
        Me.pbAlipay.TabStop = False
        '
        'Label66
        '
        resources.ApplyResources(Me.Label66, "Label66")
        Me.Label66.Name = "Label66"
        '
        'btnQueryAlipay
        '
        resources.ApplyResources(Me.btnQueryAlipay, "btnQueryAlipay")
        Me.btnQueryAlipay.Name = "btnQueryAlipay"
        Me.btnQueryAlipay.UseVisualStyleBackColor = True
        '
        'Label63
        '
        resources.ApplyResources(Me.Label63, "Label63")
        Me.Label63.Name = "Label63"
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label64
        '
        resources.ApplyResources(Me.Label64, "Label64")
        Me.Label64.Name = "Label64"
        '
        'txtBalAlipay
        '
        resources.ApplyResources(Me.txtBalAlipay, "txtBalAlipay")
        Me.txtBalAlipay.Name = "txtBalAlipay"
        Me.txtBalAlipay.ReadOnly = True
        Me.txtBalAlipay.TabStop = False
        '
        'Label65
        '
        resources.ApplyResources(Me.Label65, "Label65")
        Me.Label65.Name = "Label65"
        '
        'txtAlipayAmount
        '
        resources.ApplyResources(Me.txtAlipayAmount, "txtAlipayAmount")
        Me.txtAlipayAmount.Name = "txtAlipayAmount"
        Me.txtAlipayAmount.ReadOnly = True
        '
        'tmQueryAlipay
        '
        Me.tmQueryAlipay.Interval = 1000
        '
        'btnSetting
        '
        resources.ApplyResources(Me.btnSetting, "btnSetting")
        Me.btnSetting.Name = "btnSetting"
        Me.btnSetting.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Image = My.Resources.Resources.Stop2
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.check_4
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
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
        Me.XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.qwerty
        Me.XwKey1.setKey = "1;2;3;4;5;6;7;8;9;0;Q;W;E;R;T;Y;U;I;O;P;A;S;D;F;G;H;J;K;L;<;Z;X;C;V;B;N;M;.; ;clear"
        Me.XwKey1.showCalcTextBox = False
        Me.XwKey1.top_margin = 50
        '
        'grpIPay88
        '
        Me.grpIPay88.Controls.Add(Me.btnIpay88Requery)
        Me.grpIPay88.Controls.Add(Me.gcIpay88Requery)
        Me.grpIPay88.Controls.Add(Me.PictureBox1)
        Me.grpIPay88.Controls.Add(Me.Label74)
        Me.grpIPay88.Controls.Add(Me.cboIpay88Contacts)
        Me.grpIPay88.Controls.Add(Me.txtIpay88TransID)
        Me.grpIPay88.Controls.Add(Me.txtIpay88RefNo)
        Me.grpIPay88.Controls.Add(Me.Label76)
        Me.grpIPay88.Controls.Add(Me.txtIpay88Barcode)
        Me.grpIPay88.Controls.Add(Me.Label77)
        Me.grpIPay88.Controls.Add(Me.txtBalIpay88)
        Me.grpIPay88.Controls.Add(Me.Label78)
        Me.grpIPay88.Controls.Add(Me.txtIpay88Amount)
        resources.ApplyResources(Me.grpIPay88, "grpIPay88")
        Me.grpIPay88.Name = "grpIPay88"
        Me.grpIPay88.TabStop = False
        '
        'btnIpay88Requery
        '
        resources.ApplyResources(Me.btnIpay88Requery, "btnIpay88Requery")
        Me.btnIpay88Requery.Name = "btnIpay88Requery"
        Me.btnIpay88Requery.UseVisualStyleBackColor = True
        '
        'gcIpay88Requery
        '
        resources.ApplyResources(Me.gcIpay88Requery, "gcIpay88Requery")
        Me.gcIpay88Requery.MainView = Me.gvIpay88Requery
        Me.gcIpay88Requery.Name = "gcIpay88Requery"
        Me.gcIpay88Requery.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvIpay88Requery})
        '
        'gvIpay88Requery
        '
        Me.gvIpay88Requery.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvIpay88Requery.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvIpay88Requery.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvIpay88Requery.GridControl = Me.gcIpay88Requery
        Me.gvIpay88Requery.IndicatorWidth = 35
        Me.gvIpay88Requery.Name = "gvIpay88Requery"
        Me.gvIpay88Requery.OptionsBehavior.Editable = False
        Me.gvIpay88Requery.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvIpay88Requery.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvIpay88Requery.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvIpay88Requery.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvIpay88Requery.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvIpay88Requery.OptionsView.EnableAppearanceEvenRow = True
        Me.gvIpay88Requery.OptionsView.ShowGroupPanel = False
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Label74
        '
        resources.ApplyResources(Me.Label74, "Label74")
        Me.Label74.Name = "Label74"
        '
        'cboIpay88Contacts
        '
        Me.cboIpay88Contacts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboIpay88Contacts, "cboIpay88Contacts")
        Me.cboIpay88Contacts.FormattingEnabled = True
        Me.cboIpay88Contacts.Name = "cboIpay88Contacts"
        '
        'txtIpay88TransID
        '
        resources.ApplyResources(Me.txtIpay88TransID, "txtIpay88TransID")
        Me.txtIpay88TransID.Name = "txtIpay88TransID"
        '
        'txtIpay88RefNo
        '
        resources.ApplyResources(Me.txtIpay88RefNo, "txtIpay88RefNo")
        Me.txtIpay88RefNo.Name = "txtIpay88RefNo"
        '
        'Label76
        '
        resources.ApplyResources(Me.Label76, "Label76")
        Me.Label76.Name = "Label76"
        '
        'txtIpay88Barcode
        '
        resources.ApplyResources(Me.txtIpay88Barcode, "txtIpay88Barcode")
        Me.txtIpay88Barcode.Name = "txtIpay88Barcode"
        '
        'Label77
        '
        resources.ApplyResources(Me.Label77, "Label77")
        Me.Label77.Name = "Label77"
        '
        'txtBalIpay88
        '
        resources.ApplyResources(Me.txtBalIpay88, "txtBalIpay88")
        Me.txtBalIpay88.Name = "txtBalIpay88"
        Me.txtBalIpay88.ReadOnly = True
        Me.txtBalIpay88.TabStop = False
        '
        'Label78
        '
        resources.ApplyResources(Me.Label78, "Label78")
        Me.Label78.Name = "Label78"
        '
        'txtIpay88Amount
        '
        resources.ApplyResources(Me.txtIpay88Amount, "txtIpay88Amount")
        Me.txtIpay88Amount.Name = "txtIpay88Amount"
        Me.txtIpay88Amount.ReadOnly = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Controls.Add(Me.TabPage10)
        Me.TabControl1.Controls.Add(Me.TabPage11)
        Me.TabControl1.Controls.Add(Me.TabPage12)
        Me.TabControl1.Controls.Add(Me.TabPage13)
        Me.TabControl1.Controls.Add(Me.TabPage14)
        Me.TabControl1.Controls.Add(Me.TabPage15)
        Me.TabControl1.Controls.Add(Me.TabPage16)
        Me.TabControl1.Controls.Add(Me.TabPage17)
        Me.TabControl1.Controls.Add(Me.TabPage18)
        Me.TabControl1.Controls.Add(Me.TabPage19)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grpCreditCard)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpCheque)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grpDebitCard)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grpOtherPayments)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.grpOnlineTransfer)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.grpNETS)
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.grpPoints)
        Me.TabPage7.Controls.Add(Me.grpPrepaid)
        resources.ApplyResources(Me.TabPage7, "TabPage7")
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.grpAlipay)
        resources.ApplyResources(Me.TabPage8, "TabPage8")
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.grp3rdPartyVoucher)
        resources.ApplyResources(Me.TabPage9, "TabPage9")
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'TabPage10
        '
        Me.TabPage10.Controls.Add(Me.grpVoucher)
        resources.ApplyResources(Me.TabPage10, "TabPage10")
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.UseVisualStyleBackColor = True
        '
        'TabPage11
        '
        Me.TabPage11.Controls.Add(Me.grpVoucherOffline)
        resources.ApplyResources(Me.TabPage11, "TabPage11")
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'TabPage12
        '
        Me.TabPage12.Controls.Add(Me.grpDebtPayment)
        resources.ApplyResources(Me.TabPage12, "TabPage12")
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'TabPage13
        '
        Me.TabPage13.Controls.Add(Me.grpIPay88)
        resources.ApplyResources(Me.TabPage13, "TabPage13")
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'TabPage14
        '
        Me.TabPage14.Controls.Add(Me.grpAllowance)
        resources.ApplyResources(Me.TabPage14, "TabPage14")
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'TabPage15
        '
        Me.TabPage15.Controls.Add(Me.grpMemCard)
        resources.ApplyResources(Me.TabPage15, "TabPage15")
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.UseVisualStyleBackColor = True
        '
        'TabPage16
        '
        Me.TabPage16.Controls.Add(Me.grpPrivilegeCard)
        resources.ApplyResources(Me.TabPage16, "TabPage16")
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.UseVisualStyleBackColor = True
        '
        'TabPage17
        '
        Me.TabPage17.Controls.Add(Me.grpGroupon)
        resources.ApplyResources(Me.TabPage17, "TabPage17")
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.UseVisualStyleBackColor = True
        '
        'TabPage18
        '
        Me.TabPage18.Controls.Add(Me.grpRoomService)
        resources.ApplyResources(Me.TabPage18, "TabPage18")
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.UseVisualStyleBackColor = True
        '
        'TabPage19
        '
        Me.TabPage19.Controls.Add(Me.grpIpay88Terminal)
        resources.ApplyResources(Me.TabPage19, "TabPage19")
        Me.TabPage19.Name = "TabPage19"
        Me.TabPage19.UseVisualStyleBackColor = True
        '
        'grpIpay88Terminal
        '
        Me.grpIpay88Terminal.Controls.Add(Me.optCard)
        Me.grpIpay88Terminal.Controls.Add(Me.optScan)
        resources.ApplyResources(Me.grpIpay88Terminal, "grpIpay88Terminal")
        Me.grpIpay88Terminal.Name = "grpIpay88Terminal"
        Me.grpIpay88Terminal.TabStop = False
        '
        'optCard
        '
        resources.ApplyResources(Me.optCard, "optCard")
        Me.optCard.Checked = True
        Me.optCard.Name = "optCard"
        Me.optCard.TabStop = True
        Me.optCard.UseVisualStyleBackColor = True
        '
        'optScan
        '
        resources.ApplyResources(Me.optScan, "optScan")
        Me.optScan.Name = "optScan"
        Me.optScan.UseVisualStyleBackColor = True
        '
        'treePaymentType
        '
        Me.treePaymentType.Appearance.Row.Font = CType(resources.GetObject("treePaymentType.Appearance.Row.Font"), System.Drawing.Font)
        Me.treePaymentType.Appearance.Row.Options.UseFont = True
        Me.treePaymentType.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.tlistPaymentType})
        Me.treePaymentType.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.treePaymentType, "treePaymentType")
        Me.treePaymentType.Name = "treePaymentType"
        Me.treePaymentType.BeginUnboundLoad()
        Me.treePaymentType.AppendNode(New Object() {"Cash"}, -1)
        Me.treePaymentType.AppendNode(New Object() {"Credit Card"}, -1)
        Me.treePaymentType.AppendNode(New Object() {"Debit Card"}, -1)
        Me.treePaymentType.AppendNode(New Object() {"Prepaid Credit"}, -1)
        Me.treePaymentType.AppendNode(New Object() {"Membership"}, -1)
        Me.treePaymentType.AppendNode(New Object() {"Member Card"}, 4)
        Me.treePaymentType.AppendNode(New Object() {"Privilege Card"}, 4)
        Me.treePaymentType.AppendNode(New Object() {"Points"}, 4)
        Me.treePaymentType.AppendNode(New Object() {"Redeem"}, 4)
        Me.treePaymentType.AppendNode(New Object() {"e-Wallet"}, -1)
        Me.treePaymentType.AppendNode(New Object() {"Alipay"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"Boost Merchant Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"Touch N Go Merchant Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"MCash Merchant Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"Wechat Merchant Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"Alipay Merchant Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"UnionPay Merchant Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"MBB Merchant Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"Grabpay Merchant Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"PrestoPay Merchant Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"ShopeePay Merchant Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"MyRapidTap Merchant Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"Unified Merchant Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"Boost Customer Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"Touch N Go Customer Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"MCash Customer Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"Wechat Customer Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"Alipay Customer Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"UnionPay Customer Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"MBB Customer Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"Grabpay Customer Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"MyRapidTap Customer Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"Unified Customer Scan"}, 9)
        Me.treePaymentType.AppendNode(New Object() {"Multi"}, -1)
        Me.treePaymentType.AppendNode(New Object() {"Voucher"}, -1)
        Me.treePaymentType.AppendNode(New Object() {"Voucher"}, 34)
        Me.treePaymentType.AppendNode(New Object() {"Coupon"}, 34)
        Me.treePaymentType.AppendNode(New Object() {"3rd Party Voucher"}, 34)
        Me.treePaymentType.AppendNode(New Object() {"Groupon"}, 34)
        Me.treePaymentType.AppendNode(New Object() {"Allowance"}, -1)
        Me.treePaymentType.AppendNode(New Object() {"Allowance (OC)"}, 39)
        Me.treePaymentType.AppendNode(New Object() {"Allowance (Entertainment)"}, 39)
        Me.treePaymentType.AppendNode(New Object() {"Others"}, -1)
        Me.treePaymentType.AppendNode(New Object() {"Other"}, 42)
        Me.treePaymentType.AppendNode(New Object() {"Cheque"}, 42)
        Me.treePaymentType.AppendNode(New Object() {"Online Transfer"}, 42)
        Me.treePaymentType.AppendNode(New Object() {"Room Service"}, 42)
        Me.treePaymentType.AppendNode(New Object() {"Credit Term"}, 42)
        Me.treePaymentType.AppendNode(New Object() {"Terminal"}, -1)
        Me.treePaymentType.AppendNode(New Object() {"NETS"}, 48)
        Me.treePaymentType.AppendNode(New Object() {"EFTPOS"}, 48)
        Me.treePaymentType.AppendNode(New Object() {"Ipay88 Terminal"}, -1)
        Me.treePaymentType.EndUnboundLoad()
        Me.treePaymentType.OptionsBehavior.Editable = False
        Me.treePaymentType.OptionsFind.AlwaysVisible = True
        Me.treePaymentType.OptionsView.AutoWidth = False
        Me.treePaymentType.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFocus
        '
        'tlistPaymentType
        '
        Me.tlistPaymentType.AppearanceCell.Font = CType(resources.GetObject("tlistPaymentType.AppearanceCell.Font"), System.Drawing.Font)
        Me.tlistPaymentType.AppearanceCell.Options.UseFont = True
        resources.ApplyResources(Me.tlistPaymentType, "tlistPaymentType")
        Me.tlistPaymentType.FieldName = "PaymentType"
        Me.tlistPaymentType.Name = "tlistPaymentType"
        '
        'tmQueryIpay88
        '
        Me.tmQueryIpay88.Interval = 1000
        '
        'PictureBox2
        '
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'frmPayment4
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.treePaymentType)
        Me.Controls.Add(Me.XwKey1)
        Me.Controls.Add(Me.btnSetting)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Name = "frmPayment4"
        Me.TopMost = True
        Me.grpCreditCard.ResumeLayout(False)
        Me.grpCreditCard.PerformLayout()
        Me.grpCheque.ResumeLayout(False)
        Me.grpCheque.PerformLayout()
        Me.grpDebitCard.ResumeLayout(False)
        Me.grpDebitCard.PerformLayout()
        Me.grpVoucher.ResumeLayout(False)
        Me.grpVoucher.PerformLayout()
        CType(Me.dgwVoucher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDebtPayment.ResumeLayout(False)
        Me.grpDebtPayment.PerformLayout()
        Me.grpPrepaid.ResumeLayout(False)
        Me.grpPrepaid.PerformLayout()
        Me.grpAllowance.ResumeLayout(False)
        Me.grpAllowance.PerformLayout()
        Me.grpRoomService.ResumeLayout(False)
        Me.grpRoomService.PerformLayout()
        Me.grpVoucherOffline.ResumeLayout(False)
        Me.grpVoucherOffline.PerformLayout()
        CType(Me.dgwVoucherOff, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMemCard.ResumeLayout(False)
        Me.grpMemCard.PerformLayout()
        Me.grpPrivilegeCard.ResumeLayout(False)
        Me.grpPrivilegeCard.PerformLayout()
        Me.grp3rdPartyVoucher.ResumeLayout(False)
        Me.grp3rdPartyVoucher.PerformLayout()
        CType(Me.dgw3rdPartyVoucher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOtherPayments.ResumeLayout(False)
        Me.grpOtherPayments.PerformLayout()
        Me.grpOnlineTransfer.ResumeLayout(False)
        Me.grpOnlineTransfer.PerformLayout()
        Me.grpNETS.ResumeLayout(False)
        Me.grpNETS.PerformLayout()
        Me.grpPoints.ResumeLayout(False)
        Me.grpPoints.PerformLayout()
        Me.grpAlipay.ResumeLayout(False)
        Me.grpAlipay.PerformLayout()
        Me.tlpAlipay.ResumeLayout(False)
        CType(Me.pbAlipay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpIPay88.ResumeLayout(False)
        Me.grpIPay88.PerformLayout()
        CType(Me.gcIpay88Requery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvIpay88Requery, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage10.ResumeLayout(False)
        Me.TabPage11.ResumeLayout(False)
        Me.TabPage12.ResumeLayout(False)
        Me.TabPage13.ResumeLayout(False)
        Me.TabPage14.ResumeLayout(False)
        Me.TabPage15.ResumeLayout(False)
        Me.TabPage16.ResumeLayout(False)
        Me.TabPage17.ResumeLayout(False)
        Me.TabPage18.ResumeLayout(False)
        Me.TabPage19.ResumeLayout(False)
        Me.grpIpay88Terminal.ResumeLayout(False)
        Me.grpIpay88Terminal.PerformLayout()
        CType(Me.treePaymentType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
