Partial Class frmPONew
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPONew))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.tcPODetails = New System.Windows.Forms.TabControl()
        Me.tabReceive = New System.Windows.Forms.TabPage()
        Me.gbReceiveItem = New System.Windows.Forms.GroupBox()
        Me.chkManualRecvDate = New System.Windows.Forms.CheckBox()
        Me.dtpManualRecvDate = New System.Windows.Forms.DateTimePicker()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.btnAutoFillReceive = New System.Windows.Forms.Button()
        Me.btnReceive = New System.Windows.Forms.Button()
        Me.btnCSVSample = New System.Windows.Forms.Button()
        Me.btnImportSerial = New System.Windows.Forms.Button()
        Me.dtpInvDate = New System.Windows.Forms.DateTimePicker()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtInvNo = New System.Windows.Forms.TextBox()
        Me.dtpDODate = New System.Windows.Forms.DateTimePicker()
        Me.dtpSerialCustomExpiry = New System.Windows.Forms.DateTimePicker()
        Me.lblSerial_custom_expiry = New System.Windows.Forms.Label()
        Me.dtpSerialMfgExpiry = New System.Windows.Forms.DateTimePicker()
        Me.lblSerial_mfg_expiry = New System.Windows.Forms.Label()
        Me.btnUpdateReceive = New System.Windows.Forms.Button()
        Me.txtQtyReceive = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtItemCodeReceive = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtDOTerm = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtDONo = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.ItemDetail = New System.Windows.Forms.TabPage()
        Me.txtSerialCtrl = New System.Windows.Forms.TextBox()
        Me.txtinvglacct = New System.Windows.Forms.TextBox()
        Me.txtTaxableAmount = New System.Windows.Forms.TextBox()
        Me.txtReceived = New System.Windows.Forms.TextBox()
        Me.txtQty = New System.Windows.Forms.TextBox()
        Me.txtItemCode = New System.Windows.Forms.TextBox()
        Me.txtUnit = New System.Windows.Forms.TextBox()
        Me.txtTaxedAmt = New System.Windows.Forms.TextBox()
        Me.txtItemDtlTax = New System.Windows.Forms.TextBox()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.txtUPrice = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btnItemCode = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.cboTaxCode = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cboTaxValueType = New System.Windows.Forms.ComboBox()
        Me.cboTaxType = New System.Windows.Forms.ComboBox()
        Me.lblTax = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.leVendorCode = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblNextPossiblePO = New System.Windows.Forms.Label()
        Me.btnDeleteItem = New System.Windows.Forms.Button()
        Me.btnItemList = New System.Windows.Forms.Button()
        Me.rcTnC = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.nuTrackingNo = New System.Windows.Forms.NumericUpDown()
        Me.cboCurrency = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboRequestedBy = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.rcHiddenNote = New System.Windows.Forms.RichTextBox()
        Me.rcNote = New System.Windows.Forms.RichTextBox()
        Me.cboApprovedBy = New System.Windows.Forms.ComboBox()
        Me.cboPreparedBy = New System.Windows.Forms.ComboBox()
        Me.cboTerm = New System.Windows.Forms.ComboBox()
        Me.cboShippingMethod = New System.Windows.Forms.ComboBox()
        Me.cboShipTo = New System.Windows.Forms.ComboBox()
        Me.dtpDeliveryDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpPODate = New System.Windows.Forms.DateTimePicker()
        Me.txtAttn = New System.Windows.Forms.TextBox()
        Me.txtPONo = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnDeletePO = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.dgwPOdetails = New System.Windows.Forms.DataGridView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslTotalAmt = New System.Windows.Forms.ToolStripStatusLabel()
        Me.gcPODtl = New DevExpress.XtraGrid.GridControl()
        Me.gvPODtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.StatusSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorTermsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShippingMethodsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.PODtlBindS = New System.Windows.Forms.BindingSource(Me.components)
        Me.tmTime = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.tcPODetails.SuspendLayout()
        Me.tabReceive.SuspendLayout()
        Me.gbReceiveItem.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.ItemDetail.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.leVendorCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuTrackingNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwPOdetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.gcPODtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPODtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PODtlBindS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(984, 573)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(984, 612)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'tcPODetails
        '
        Me.tcPODetails.Controls.Add(Me.tabReceive)
        Me.tcPODetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcPODetails.Location = New System.Drawing.Point(0, 0)
        Me.tcPODetails.Name = "tcPODetails"
        Me.tcPODetails.SelectedIndex = 0
        Me.tcPODetails.Size = New System.Drawing.Size(984, 148)
        Me.tcPODetails.TabIndex = 0
        '
        'tabReceive
        '
        Me.tabReceive.Controls.Add(Me.gbReceiveItem)
        Me.tabReceive.Location = New System.Drawing.Point(4, 22)
        Me.tabReceive.Name = "tabReceive"
        Me.tabReceive.Padding = New System.Windows.Forms.Padding(3)
        Me.tabReceive.Size = New System.Drawing.Size(976, 122)
        Me.tabReceive.TabIndex = 2
        Me.tabReceive.Text = "Receive Item"
        Me.tabReceive.UseVisualStyleBackColor = True
        '
        'gbReceiveItem
        '
        Me.gbReceiveItem.Controls.Add(Me.chkManualRecvDate)
        Me.gbReceiveItem.Controls.Add(Me.dtpManualRecvDate)
        Me.gbReceiveItem.Controls.Add(Me.Label36)
        Me.gbReceiveItem.Controls.Add(Me.btnAutoFillReceive)
        Me.gbReceiveItem.Controls.Add(Me.btnReceive)
        Me.gbReceiveItem.Controls.Add(Me.btnCSVSample)
        Me.gbReceiveItem.Controls.Add(Me.btnImportSerial)
        Me.gbReceiveItem.Controls.Add(Me.dtpInvDate)
        Me.gbReceiveItem.Controls.Add(Me.Label35)
        Me.gbReceiveItem.Controls.Add(Me.txtInvNo)
        Me.gbReceiveItem.Controls.Add(Me.dtpDODate)
        Me.gbReceiveItem.Controls.Add(Me.dtpSerialCustomExpiry)
        Me.gbReceiveItem.Controls.Add(Me.lblSerial_custom_expiry)
        Me.gbReceiveItem.Controls.Add(Me.dtpSerialMfgExpiry)
        Me.gbReceiveItem.Controls.Add(Me.lblSerial_mfg_expiry)
        Me.gbReceiveItem.Controls.Add(Me.btnUpdateReceive)
        Me.gbReceiveItem.Controls.Add(Me.txtQtyReceive)
        Me.gbReceiveItem.Controls.Add(Me.Label34)
        Me.gbReceiveItem.Controls.Add(Me.txtItemCodeReceive)
        Me.gbReceiveItem.Controls.Add(Me.Label33)
        Me.gbReceiveItem.Controls.Add(Me.txtDOTerm)
        Me.gbReceiveItem.Controls.Add(Me.Label32)
        Me.gbReceiveItem.Controls.Add(Me.txtDONo)
        Me.gbReceiveItem.Controls.Add(Me.Label29)
        Me.gbReceiveItem.Controls.Add(Me.Label30)
        Me.gbReceiveItem.Controls.Add(Me.Label31)
        Me.gbReceiveItem.Controls.Add(Me.TabControl1)
        Me.gbReceiveItem.Enabled = False
        Me.gbReceiveItem.Location = New System.Drawing.Point(7, 7)
        Me.gbReceiveItem.Name = "gbReceiveItem"
        Me.gbReceiveItem.Size = New System.Drawing.Size(957, 112)
        Me.gbReceiveItem.TabIndex = 0
        Me.gbReceiveItem.TabStop = False
        Me.gbReceiveItem.Text = "Receive Information"
        '
        'chkManualRecvDate
        '
        Me.chkManualRecvDate.AutoSize = True
        Me.chkManualRecvDate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkManualRecvDate.Location = New System.Drawing.Point(228, 17)
        Me.chkManualRecvDate.Name = "chkManualRecvDate"
        Me.chkManualRecvDate.Size = New System.Drawing.Size(92, 17)
        Me.chkManualRecvDate.TabIndex = 257
        Me.chkManualRecvDate.Text = "Receive Date"
        Me.chkManualRecvDate.UseVisualStyleBackColor = True
        '
        'dtpManualRecvDate
        '
        Me.dtpManualRecvDate.CustomFormat = "dd/MM/yyyy HH:mm:ss"
        Me.dtpManualRecvDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.dtpManualRecvDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpManualRecvDate.Location = New System.Drawing.Point(326, 15)
        Me.dtpManualRecvDate.Name = "dtpManualRecvDate"
        Me.dtpManualRecvDate.Size = New System.Drawing.Size(157, 22)
        Me.dtpManualRecvDate.TabIndex = 256
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label36.Location = New System.Drawing.Point(774, 48)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(143, 26)
        Me.Label36.TabIndex = 255
        Me.Label36.Text = "*Note: This will not fill " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "            serial controlled items"
        '
        'btnAutoFillReceive
        '
        Me.btnAutoFillReceive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnAutoFillReceive.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnAutoFillReceive.Location = New System.Drawing.Point(777, 77)
        Me.btnAutoFillReceive.Name = "btnAutoFillReceive"
        Me.btnAutoFillReceive.Size = New System.Drawing.Size(97, 31)
        Me.btnAutoFillReceive.TabIndex = 254
        Me.btnAutoFillReceive.Text = "Auto Fill Receive"
        Me.btnAutoFillReceive.UseVisualStyleBackColor = True
        '
        'btnReceive
        '
        Me.btnReceive.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnReceive.Location = New System.Drawing.Point(230, 77)
        Me.btnReceive.Name = "btnReceive"
        Me.btnReceive.Size = New System.Drawing.Size(75, 31)
        Me.btnReceive.TabIndex = 241
        Me.btnReceive.Text = "Receive"
        Me.btnReceive.UseVisualStyleBackColor = True
        '
        'btnCSVSample
        '
        Me.btnCSVSample.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnCSVSample.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCSVSample.Location = New System.Drawing.Point(310, 77)
        Me.btnCSVSample.Name = "btnCSVSample"
        Me.btnCSVSample.Size = New System.Drawing.Size(81, 31)
        Me.btnCSVSample.TabIndex = 253
        Me.btnCSVSample.Text = "CSV Sample"
        Me.btnCSVSample.UseVisualStyleBackColor = True
        '
        'btnImportSerial
        '
        Me.btnImportSerial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnImportSerial.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnImportSerial.Location = New System.Drawing.Point(523, 81)
        Me.btnImportSerial.Name = "btnImportSerial"
        Me.btnImportSerial.Size = New System.Drawing.Size(129, 23)
        Me.btnImportSerial.TabIndex = 252
        Me.btnImportSerial.Text = "Import Serial From CSV"
        Me.btnImportSerial.UseVisualStyleBackColor = True
        Me.btnImportSerial.Visible = False
        '
        'dtpInvDate
        '
        Me.dtpInvDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpInvDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpInvDate.Location = New System.Drawing.Point(92, 87)
        Me.dtpInvDate.Name = "dtpInvDate"
        Me.dtpInvDate.Size = New System.Drawing.Size(121, 20)
        Me.dtpInvDate.TabIndex = 250
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(38, 93)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(48, 13)
        Me.Label35.TabIndex = 249
        Me.Label35.Text = "Inv Date"
        '
        'txtInvNo
        '
        Me.txtInvNo.Location = New System.Drawing.Point(92, 63)
        Me.txtInvNo.Name = "txtInvNo"
        Me.txtInvNo.Size = New System.Drawing.Size(121, 20)
        Me.txtInvNo.TabIndex = 247
        '
        'dtpDODate
        '
        Me.dtpDODate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpDODate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDODate.Location = New System.Drawing.Point(92, 39)
        Me.dtpDODate.Name = "dtpDODate"
        Me.dtpDODate.Size = New System.Drawing.Size(121, 20)
        Me.dtpDODate.TabIndex = 246
        '
        'dtpSerialCustomExpiry
        '
        Me.dtpSerialCustomExpiry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpSerialCustomExpiry.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSerialCustomExpiry.Location = New System.Drawing.Point(620, 41)
        Me.dtpSerialCustomExpiry.Name = "dtpSerialCustomExpiry"
        Me.dtpSerialCustomExpiry.Size = New System.Drawing.Size(113, 20)
        Me.dtpSerialCustomExpiry.TabIndex = 245
        Me.dtpSerialCustomExpiry.Visible = False
        '
        'lblSerial_custom_expiry
        '
        Me.lblSerial_custom_expiry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerial_custom_expiry.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSerial_custom_expiry.Location = New System.Drawing.Point(617, 18)
        Me.lblSerial_custom_expiry.Name = "lblSerial_custom_expiry"
        Me.lblSerial_custom_expiry.Size = New System.Drawing.Size(119, 16)
        Me.lblSerial_custom_expiry.TabIndex = 244
        Me.lblSerial_custom_expiry.Text = "Custom Expiry"
        Me.lblSerial_custom_expiry.Visible = False
        '
        'dtpSerialMfgExpiry
        '
        Me.dtpSerialMfgExpiry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpSerialMfgExpiry.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpSerialMfgExpiry.Location = New System.Drawing.Point(496, 41)
        Me.dtpSerialMfgExpiry.Name = "dtpSerialMfgExpiry"
        Me.dtpSerialMfgExpiry.Size = New System.Drawing.Size(119, 20)
        Me.dtpSerialMfgExpiry.TabIndex = 242
        Me.dtpSerialMfgExpiry.Visible = False
        '
        'lblSerial_mfg_expiry
        '
        Me.lblSerial_mfg_expiry.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerial_mfg_expiry.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSerial_mfg_expiry.Location = New System.Drawing.Point(493, 18)
        Me.lblSerial_mfg_expiry.Name = "lblSerial_mfg_expiry"
        Me.lblSerial_mfg_expiry.Size = New System.Drawing.Size(98, 16)
        Me.lblSerial_mfg_expiry.TabIndex = 243
        Me.lblSerial_mfg_expiry.Text = "Mfg Expiry"
        Me.lblSerial_mfg_expiry.Visible = False
        '
        'btnUpdateReceive
        '
        Me.btnUpdateReceive.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnUpdateReceive.Location = New System.Drawing.Point(658, 67)
        Me.btnUpdateReceive.Name = "btnUpdateReceive"
        Me.btnUpdateReceive.Size = New System.Drawing.Size(75, 31)
        Me.btnUpdateReceive.TabIndex = 240
        Me.btnUpdateReceive.Text = "Update"
        Me.btnUpdateReceive.UseVisualStyleBackColor = True
        Me.btnUpdateReceive.Visible = False
        '
        'txtQtyReceive
        '
        Me.txtQtyReceive.Location = New System.Drawing.Point(326, 68)
        Me.txtQtyReceive.Name = "txtQtyReceive"
        Me.txtQtyReceive.Size = New System.Drawing.Size(164, 20)
        Me.txtQtyReceive.TabIndex = 237
        Me.txtQtyReceive.Visible = False
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label34.Location = New System.Drawing.Point(273, 71)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(47, 13)
        Me.Label34.TabIndex = 236
        Me.Label34.Text = "Receive"
        Me.Label34.Visible = False
        '
        'txtItemCodeReceive
        '
        Me.txtItemCodeReceive.Location = New System.Drawing.Point(326, 41)
        Me.txtItemCodeReceive.Name = "txtItemCodeReceive"
        Me.txtItemCodeReceive.ReadOnly = True
        Me.txtItemCodeReceive.Size = New System.Drawing.Size(164, 20)
        Me.txtItemCodeReceive.TabIndex = 235
        Me.txtItemCodeReceive.Visible = False
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label33.Location = New System.Drawing.Point(266, 43)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(55, 13)
        Me.Label33.TabIndex = 234
        Me.Label33.Text = "Item Code"
        Me.Label33.Visible = False
        '
        'txtDOTerm
        '
        Me.txtDOTerm.Location = New System.Drawing.Point(830, 14)
        Me.txtDOTerm.Name = "txtDOTerm"
        Me.txtDOTerm.Size = New System.Drawing.Size(121, 20)
        Me.txtDOTerm.TabIndex = 211
        Me.txtDOTerm.Visible = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(793, 17)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(31, 13)
        Me.Label32.TabIndex = 210
        Me.Label32.Text = "Term"
        Me.Label32.Visible = False
        '
        'txtDONo
        '
        Me.txtDONo.Location = New System.Drawing.Point(92, 15)
        Me.txtDONo.Name = "txtDONo"
        Me.txtDONo.Size = New System.Drawing.Size(121, 20)
        Me.txtDONo.TabIndex = 207
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(44, 69)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(42, 13)
        Me.Label29.TabIndex = 206
        Me.Label29.Text = "Inv No."
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(37, 45)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(49, 13)
        Me.Label30.TabIndex = 205
        Me.Label30.Text = "DO Date"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(38, 18)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(48, 13)
        Me.Label31.TabIndex = 204
        Me.Label31.Text = "D/O No."
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.ItemDetail)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(6, 89)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(904, 138)
        Me.TabControl1.TabIndex = 251
        Me.TabControl1.Visible = False
        '
        'ItemDetail
        '
        Me.ItemDetail.Controls.Add(Me.txtSerialCtrl)
        Me.ItemDetail.Controls.Add(Me.txtinvglacct)
        Me.ItemDetail.Controls.Add(Me.txtTaxableAmount)
        Me.ItemDetail.Controls.Add(Me.txtReceived)
        Me.ItemDetail.Controls.Add(Me.txtQty)
        Me.ItemDetail.Controls.Add(Me.txtItemCode)
        Me.ItemDetail.Controls.Add(Me.txtUnit)
        Me.ItemDetail.Controls.Add(Me.txtTaxedAmt)
        Me.ItemDetail.Controls.Add(Me.txtItemDtlTax)
        Me.ItemDetail.Controls.Add(Me.txtDesc)
        Me.ItemDetail.Controls.Add(Me.txtUPrice)
        Me.ItemDetail.Controls.Add(Me.Label28)
        Me.ItemDetail.Controls.Add(Me.Label25)
        Me.ItemDetail.Controls.Add(Me.Label24)
        Me.ItemDetail.Controls.Add(Me.Label19)
        Me.ItemDetail.Controls.Add(Me.Label17)
        Me.ItemDetail.Controls.Add(Me.btnItemCode)
        Me.ItemDetail.Controls.Add(Me.Label5)
        Me.ItemDetail.Controls.Add(Me.Label26)
        Me.ItemDetail.Controls.Add(Me.cboTaxCode)
        Me.ItemDetail.Controls.Add(Me.Label23)
        Me.ItemDetail.Controls.Add(Me.cboTaxValueType)
        Me.ItemDetail.Controls.Add(Me.cboTaxType)
        Me.ItemDetail.Controls.Add(Me.lblTax)
        Me.ItemDetail.Controls.Add(Me.Label18)
        Me.ItemDetail.Controls.Add(Me.Label16)
        Me.ItemDetail.Controls.Add(Me.btnDelete)
        Me.ItemDetail.Controls.Add(Me.btnClear)
        Me.ItemDetail.Controls.Add(Me.btnInsert)
        Me.ItemDetail.Location = New System.Drawing.Point(4, 22)
        Me.ItemDetail.Name = "ItemDetail"
        Me.ItemDetail.Padding = New System.Windows.Forms.Padding(3)
        Me.ItemDetail.Size = New System.Drawing.Size(896, 112)
        Me.ItemDetail.TabIndex = 0
        Me.ItemDetail.Text = "TabPage1"
        Me.ItemDetail.UseVisualStyleBackColor = True
        '
        'txtSerialCtrl
        '
        Me.txtSerialCtrl.Location = New System.Drawing.Point(-198, 68)
        Me.txtSerialCtrl.Name = "txtSerialCtrl"
        Me.txtSerialCtrl.Size = New System.Drawing.Size(42, 20)
        Me.txtSerialCtrl.TabIndex = 289
        Me.txtSerialCtrl.UseWaitCursor = True
        Me.txtSerialCtrl.Visible = False
        '
        'txtinvglacct
        '
        Me.txtinvglacct.Location = New System.Drawing.Point(-301, 68)
        Me.txtinvglacct.Name = "txtinvglacct"
        Me.txtinvglacct.Size = New System.Drawing.Size(41, 20)
        Me.txtinvglacct.TabIndex = 285
        Me.txtinvglacct.UseWaitCursor = True
        Me.txtinvglacct.Visible = False
        '
        'txtTaxableAmount
        '
        Me.txtTaxableAmount.Location = New System.Drawing.Point(180, -11)
        Me.txtTaxableAmount.Name = "txtTaxableAmount"
        Me.txtTaxableAmount.Size = New System.Drawing.Size(127, 20)
        Me.txtTaxableAmount.TabIndex = 283
        Me.txtTaxableAmount.UseWaitCursor = True
        '
        'txtReceived
        '
        Me.txtReceived.Location = New System.Drawing.Point(22, 68)
        Me.txtReceived.Name = "txtReceived"
        Me.txtReceived.ReadOnly = True
        Me.txtReceived.Size = New System.Drawing.Size(84, 20)
        Me.txtReceived.TabIndex = 274
        Me.txtReceived.UseWaitCursor = True
        '
        'txtQty
        '
        Me.txtQty.Location = New System.Drawing.Point(22, -10)
        Me.txtQty.Name = "txtQty"
        Me.txtQty.Size = New System.Drawing.Size(84, 20)
        Me.txtQty.TabIndex = 268
        Me.txtQty.UseWaitCursor = True
        '
        'txtItemCode
        '
        Me.txtItemCode.Location = New System.Drawing.Point(-301, -11)
        Me.txtItemCode.Name = "txtItemCode"
        Me.txtItemCode.Size = New System.Drawing.Size(164, 20)
        Me.txtItemCode.TabIndex = 262
        Me.txtItemCode.UseWaitCursor = True
        '
        'txtUnit
        '
        Me.txtUnit.Location = New System.Drawing.Point(366, 23)
        Me.txtUnit.Name = "txtUnit"
        Me.txtUnit.Size = New System.Drawing.Size(84, 20)
        Me.txtUnit.TabIndex = 287
        Me.txtUnit.UseWaitCursor = True
        '
        'txtTaxedAmt
        '
        Me.txtTaxedAmt.Location = New System.Drawing.Point(524, 50)
        Me.txtTaxedAmt.Name = "txtTaxedAmt"
        Me.txtTaxedAmt.ReadOnly = True
        Me.txtTaxedAmt.Size = New System.Drawing.Size(127, 20)
        Me.txtTaxedAmt.TabIndex = 280
        Me.txtTaxedAmt.UseWaitCursor = True
        '
        'txtItemDtlTax
        '
        Me.txtItemDtlTax.Location = New System.Drawing.Point(682, 23)
        Me.txtItemDtlTax.Name = "txtItemDtlTax"
        Me.txtItemDtlTax.Size = New System.Drawing.Size(86, 20)
        Me.txtItemDtlTax.TabIndex = 276
        Me.txtItemDtlTax.UseWaitCursor = True
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(43, 22)
        Me.txtDesc.Multiline = True
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDesc.Size = New System.Drawing.Size(201, 47)
        Me.txtDesc.TabIndex = 272
        Me.txtDesc.UseWaitCursor = True
        '
        'txtUPrice
        '
        Me.txtUPrice.Location = New System.Drawing.Point(366, 49)
        Me.txtUPrice.Name = "txtUPrice"
        Me.txtUPrice.Size = New System.Drawing.Size(84, 20)
        Me.txtUPrice.TabIndex = 270
        Me.txtUPrice.UseWaitCursor = True
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label28.Location = New System.Drawing.Point(-258, 70)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(45, 13)
        Me.Label28.TabIndex = 288
        Me.Label28.Text = "serialctrl"
        Me.Label28.UseWaitCursor = True
        Me.Label28.Visible = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label25.Location = New System.Drawing.Point(-361, 70)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(50, 13)
        Me.Label25.TabIndex = 284
        Me.Label25.Text = "invglacct"
        Me.Label25.UseWaitCursor = True
        Me.Label25.Visible = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label24.Location = New System.Drawing.Point(108, -7)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(66, 13)
        Me.Label24.TabIndex = 282
        Me.Label24.Text = "Taxable Amt"
        Me.Label24.UseWaitCursor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label19.Location = New System.Drawing.Point(-47, 71)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(53, 13)
        Me.Label19.TabIndex = 273
        Me.Label19.Text = "Received"
        Me.Label19.UseWaitCursor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label17.Location = New System.Drawing.Point(-47, -7)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(23, 13)
        Me.Label17.TabIndex = 267
        Me.Label17.Text = "Qty"
        Me.Label17.UseWaitCursor = True
        '
        'btnItemCode
        '
        Me.btnItemCode.Image = CType(resources.GetObject("btnItemCode.Image"), System.Drawing.Image)
        Me.btnItemCode.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnItemCode.Location = New System.Drawing.Point(-131, -14)
        Me.btnItemCode.Name = "btnItemCode"
        Me.btnItemCode.Size = New System.Drawing.Size(31, 26)
        Me.btnItemCode.TabIndex = 263
        Me.btnItemCode.UseVisualStyleBackColor = True
        Me.btnItemCode.UseWaitCursor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(-361, -9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 13)
        Me.Label5.TabIndex = 261
        Me.Label5.Text = "Item Code"
        Me.Label5.UseWaitCursor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label26.Location = New System.Drawing.Point(297, 26)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(26, 13)
        Me.Label26.TabIndex = 286
        Me.Label26.Text = "Unit"
        Me.Label26.UseWaitCursor = True
        '
        'cboTaxCode
        '
        Me.cboTaxCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxCode.FormattingEnabled = True
        Me.cboTaxCode.Items.AddRange(New Object() {"", "%", "Amt"})
        Me.cboTaxCode.Location = New System.Drawing.Point(524, 23)
        Me.cboTaxCode.Name = "cboTaxCode"
        Me.cboTaxCode.Size = New System.Drawing.Size(73, 21)
        Me.cboTaxCode.TabIndex = 281
        Me.cboTaxCode.UseWaitCursor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label23.Location = New System.Drawing.Point(460, 53)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(58, 13)
        Me.Label23.TabIndex = 279
        Me.Label23.Text = "Taxed Amt"
        Me.Label23.UseWaitCursor = True
        '
        'cboTaxValueType
        '
        Me.cboTaxValueType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxValueType.FormattingEnabled = True
        Me.cboTaxValueType.Items.AddRange(New Object() {"", "incl", "excl"})
        Me.cboTaxValueType.Location = New System.Drawing.Point(774, 23)
        Me.cboTaxValueType.Name = "cboTaxValueType"
        Me.cboTaxValueType.Size = New System.Drawing.Size(73, 21)
        Me.cboTaxValueType.TabIndex = 278
        Me.cboTaxValueType.UseWaitCursor = True
        '
        'cboTaxType
        '
        Me.cboTaxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxType.FormattingEnabled = True
        Me.cboTaxType.Items.AddRange(New Object() {"", "%", "Amt"})
        Me.cboTaxType.Location = New System.Drawing.Point(603, 23)
        Me.cboTaxType.Name = "cboTaxType"
        Me.cboTaxType.Size = New System.Drawing.Size(73, 21)
        Me.cboTaxType.TabIndex = 277
        Me.cboTaxType.UseWaitCursor = True
        '
        'lblTax
        '
        Me.lblTax.AutoSize = True
        Me.lblTax.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTax.Location = New System.Drawing.Point(493, 26)
        Me.lblTax.Name = "lblTax"
        Me.lblTax.Size = New System.Drawing.Size(25, 13)
        Me.lblTax.TabIndex = 275
        Me.lblTax.Text = "Tax"
        Me.lblTax.UseWaitCursor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label18.Location = New System.Drawing.Point(-23, 25)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 13)
        Me.Label18.TabIndex = 271
        Me.Label18.Text = "Description"
        Me.Label18.UseWaitCursor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label16.Location = New System.Drawing.Point(297, 52)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(53, 13)
        Me.Label16.TabIndex = 269
        Me.Label16.Text = "Unit Price"
        Me.Label16.UseWaitCursor = True
        '
        'btnDelete
        '
        Me.btnDelete.Enabled = False
        Me.btnDelete.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnDelete.Location = New System.Drawing.Point(828, 49)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 31)
        Me.btnDelete.TabIndex = 266
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        Me.btnDelete.UseWaitCursor = True
        '
        'btnClear
        '
        Me.btnClear.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnClear.Location = New System.Drawing.Point(666, 49)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 31)
        Me.btnClear.TabIndex = 265
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = True
        Me.btnClear.UseWaitCursor = True
        '
        'btnInsert
        '
        Me.btnInsert.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnInsert.Location = New System.Drawing.Point(747, 49)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(75, 31)
        Me.btnInsert.TabIndex = 264
        Me.btnInsert.Text = "Insert"
        Me.btnInsert.UseVisualStyleBackColor = True
        Me.btnInsert.UseWaitCursor = True
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(896, 112)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.leVendorCode)
        Me.Panel2.Controls.Add(Me.lblNextPossiblePO)
        Me.Panel2.Controls.Add(Me.btnDeleteItem)
        Me.Panel2.Controls.Add(Me.btnItemList)
        Me.Panel2.Controls.Add(Me.rcTnC)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Controls.Add(Me.nuTrackingNo)
        Me.Panel2.Controls.Add(Me.cboCurrency)
        Me.Panel2.Controls.Add(Me.Label27)
        Me.Panel2.Controls.Add(Me.Label22)
        Me.Panel2.Controls.Add(Me.cboRequestedBy)
        Me.Panel2.Controls.Add(Me.Label21)
        Me.Panel2.Controls.Add(Me.cboStatus)
        Me.Panel2.Controls.Add(Me.rcHiddenNote)
        Me.Panel2.Controls.Add(Me.rcNote)
        Me.Panel2.Controls.Add(Me.cboApprovedBy)
        Me.Panel2.Controls.Add(Me.cboPreparedBy)
        Me.Panel2.Controls.Add(Me.cboTerm)
        Me.Panel2.Controls.Add(Me.cboShippingMethod)
        Me.Panel2.Controls.Add(Me.cboShipTo)
        Me.Panel2.Controls.Add(Me.dtpDeliveryDate)
        Me.Panel2.Controls.Add(Me.dtpPODate)
        Me.Panel2.Controls.Add(Me.txtAttn)
        Me.Panel2.Controls.Add(Me.txtPONo)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.btnReset)
        Me.Panel2.Controls.Add(Me.btnDeletePO)
        Me.Panel2.Controls.Add(Me.btnSave)
        Me.Panel2.Controls.Add(Me.dgwPOdetails)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(984, 165)
        Me.Panel2.TabIndex = 1
        '
        'leVendorCode
        '
        Me.leVendorCode.EditValue = ""
        Me.leVendorCode.Location = New System.Drawing.Point(83, 7)
        Me.leVendorCode.Name = "leVendorCode"
        Me.leVendorCode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.leVendorCode.Properties.NullText = ""
        Me.leVendorCode.Properties.View = Me.GridLookUpEdit1View
        Me.leVendorCode.Size = New System.Drawing.Size(141, 20)
        Me.leVendorCode.TabIndex = 304
        '
        'GridLookUpEdit1View
        '
        Me.GridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridLookUpEdit1View.Name = "GridLookUpEdit1View"
        Me.GridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        Me.GridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'lblNextPossiblePO
        '
        Me.lblNextPossiblePO.AutoSize = True
        Me.lblNextPossiblePO.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblNextPossiblePO.Location = New System.Drawing.Point(83, 94)
        Me.lblNextPossiblePO.Name = "lblNextPossiblePO"
        Me.lblNextPossiblePO.Size = New System.Drawing.Size(93, 13)
        Me.lblNextPossiblePO.TabIndex = 250
        Me.lblNextPossiblePO.Text = "lblNextPossiblePO"
        '
        'btnDeleteItem
        '
        Me.btnDeleteItem.Location = New System.Drawing.Point(815, 139)
        Me.btnDeleteItem.Name = "btnDeleteItem"
        Me.btnDeleteItem.Size = New System.Drawing.Size(73, 23)
        Me.btnDeleteItem.TabIndex = 249
        Me.btnDeleteItem.Text = "Delete Item"
        Me.btnDeleteItem.UseVisualStyleBackColor = True
        '
        'btnItemList
        '
        Me.btnItemList.Location = New System.Drawing.Point(740, 139)
        Me.btnItemList.Name = "btnItemList"
        Me.btnItemList.Size = New System.Drawing.Size(73, 23)
        Me.btnItemList.TabIndex = 248
        Me.btnItemList.Text = "Add Item"
        Me.btnItemList.UseVisualStyleBackColor = True
        '
        'rcTnC
        '
        Me.rcTnC.Location = New System.Drawing.Point(738, 24)
        Me.rcTnC.Multiline = True
        Me.rcTnC.Name = "rcTnC"
        Me.rcTnC.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.rcTnC.Size = New System.Drawing.Size(224, 60)
        Me.rcTnC.TabIndex = 247
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label20.Location = New System.Drawing.Point(735, 8)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(33, 13)
        Me.Label20.TabIndex = 246
        Me.Label20.Text = "T && C"
        '
        'nuTrackingNo
        '
        Me.nuTrackingNo.Location = New System.Drawing.Point(321, 118)
        Me.nuTrackingNo.Maximum = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.nuTrackingNo.Name = "nuTrackingNo"
        Me.nuTrackingNo.Size = New System.Drawing.Size(121, 20)
        Me.nuTrackingNo.TabIndex = 220
        '
        'cboCurrency
        '
        Me.cboCurrency.FormattingEnabled = True
        Me.cboCurrency.Location = New System.Drawing.Point(83, 49)
        Me.cboCurrency.Name = "cboCurrency"
        Me.cboCurrency.Size = New System.Drawing.Size(141, 21)
        Me.cboCurrency.TabIndex = 219
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(28, 52)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(49, 13)
        Me.Label27.TabIndex = 218
        Me.Label27.Text = "Currency"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(256, 120)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(59, 13)
        Me.Label22.TabIndex = 216
        Me.Label22.Text = "Tracking #"
        '
        'cboRequestedBy
        '
        Me.cboRequestedBy.FormattingEnabled = True
        Me.cboRequestedBy.Location = New System.Drawing.Point(321, 96)
        Me.cboRequestedBy.Name = "cboRequestedBy"
        Me.cboRequestedBy.Size = New System.Drawing.Size(121, 21)
        Me.cboRequestedBy.TabIndex = 215
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(243, 99)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(74, 13)
        Me.Label21.TabIndex = 214
        Me.Label21.Text = "Requested By"
        '
        'cboStatus
        '
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Location = New System.Drawing.Point(517, 133)
        Me.cboStatus.Name = "cboStatus"
        Me.cboStatus.Size = New System.Drawing.Size(121, 21)
        Me.cboStatus.TabIndex = 212
        '
        'rcHiddenNote
        '
        Me.rcHiddenNote.Location = New System.Drawing.Point(517, 70)
        Me.rcHiddenNote.Name = "rcHiddenNote"
        Me.rcHiddenNote.Size = New System.Drawing.Size(212, 62)
        Me.rcHiddenNote.TabIndex = 211
        Me.rcHiddenNote.Text = ""
        '
        'rcNote
        '
        Me.rcNote.Location = New System.Drawing.Point(517, 7)
        Me.rcNote.Name = "rcNote"
        Me.rcNote.Size = New System.Drawing.Size(212, 62)
        Me.rcNote.TabIndex = 210
        Me.rcNote.Text = ""
        '
        'cboApprovedBy
        '
        Me.cboApprovedBy.FormattingEnabled = True
        Me.cboApprovedBy.Location = New System.Drawing.Point(321, 74)
        Me.cboApprovedBy.Name = "cboApprovedBy"
        Me.cboApprovedBy.Size = New System.Drawing.Size(121, 21)
        Me.cboApprovedBy.TabIndex = 209
        '
        'cboPreparedBy
        '
        Me.cboPreparedBy.FormattingEnabled = True
        Me.cboPreparedBy.Location = New System.Drawing.Point(321, 52)
        Me.cboPreparedBy.Name = "cboPreparedBy"
        Me.cboPreparedBy.Size = New System.Drawing.Size(121, 21)
        Me.cboPreparedBy.TabIndex = 208
        '
        'cboTerm
        '
        Me.cboTerm.FormattingEnabled = True
        Me.cboTerm.Location = New System.Drawing.Point(321, 139)
        Me.cboTerm.Name = "cboTerm"
        Me.cboTerm.Size = New System.Drawing.Size(121, 21)
        Me.cboTerm.TabIndex = 207
        '
        'cboShippingMethod
        '
        Me.cboShippingMethod.FormattingEnabled = True
        Me.cboShippingMethod.Location = New System.Drawing.Point(321, 30)
        Me.cboShippingMethod.Name = "cboShippingMethod"
        Me.cboShippingMethod.Size = New System.Drawing.Size(121, 21)
        Me.cboShippingMethod.TabIndex = 206
        '
        'cboShipTo
        '
        Me.cboShipTo.FormattingEnabled = True
        Me.cboShipTo.Location = New System.Drawing.Point(321, 8)
        Me.cboShipTo.Name = "cboShipTo"
        Me.cboShipTo.Size = New System.Drawing.Size(121, 21)
        Me.cboShipTo.TabIndex = 205
        '
        'dtpDeliveryDate
        '
        Me.dtpDeliveryDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpDeliveryDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDeliveryDate.Location = New System.Drawing.Point(83, 131)
        Me.dtpDeliveryDate.Name = "dtpDeliveryDate"
        Me.dtpDeliveryDate.Size = New System.Drawing.Size(141, 20)
        Me.dtpDeliveryDate.TabIndex = 204
        '
        'dtpPODate
        '
        Me.dtpPODate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpPODate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPODate.Location = New System.Drawing.Point(83, 110)
        Me.dtpPODate.Name = "dtpPODate"
        Me.dtpPODate.Size = New System.Drawing.Size(141, 20)
        Me.dtpPODate.TabIndex = 203
        '
        'txtAttn
        '
        Me.txtAttn.Location = New System.Drawing.Point(83, 28)
        Me.txtAttn.Name = "txtAttn"
        Me.txtAttn.Size = New System.Drawing.Size(141, 20)
        Me.txtAttn.TabIndex = 164
        '
        'txtPONo
        '
        Me.txtPONo.Location = New System.Drawing.Point(83, 71)
        Me.txtPONo.Name = "txtPONo"
        Me.txtPONo.ReadOnly = True
        Me.txtPONo.Size = New System.Drawing.Size(141, 20)
        Me.txtPONo.TabIndex = 163
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(250, 77)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(67, 13)
        Me.Label15.TabIndex = 156
        Me.Label15.Text = "Approved by"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(241, 33)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(81, 13)
        Me.Label14.TabIndex = 155
        Me.Label14.Text = "Shiping Method"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(284, 142)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(31, 13)
        Me.Label13.TabIndex = 154
        Me.Label13.Text = "Term"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(253, 55)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 13)
        Me.Label12.TabIndex = 153
        Me.Label12.Text = "Prepared by"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(29, 112)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 13)
        Me.Label11.TabIndex = 152
        Me.Label11.Text = "PO Date"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 134)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(71, 13)
        Me.Label10.TabIndex = 151
        Me.Label10.Text = "Delivery Date"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(227, -26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(59, 13)
        Me.Label9.TabIndex = 150
        Me.Label9.Text = "Tracking #"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(277, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 13)
        Me.Label8.TabIndex = 149
        Me.Label8.Text = "Ship to"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(45, 74)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 13)
        Me.Label7.TabIndex = 148
        Me.Label7.Text = "PO #"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(51, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(26, 13)
        Me.Label6.TabIndex = 147
        Me.Label6.Text = "Attn"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(487, 10)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(30, 13)
        Me.Label4.TabIndex = 146
        Me.Label4.Text = "Note"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(450, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 13)
        Me.Label3.TabIndex = 145
        Me.Label3.Text = "Hidden Note"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(480, 134)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 13)
        Me.Label2.TabIndex = 144
        Me.Label2.Text = "Status"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 13)
        Me.Label1.TabIndex = 143
        Me.Label1.Text = "Vendor Code"
        '
        'btnReset
        '
        Me.btnReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnReset.Image = CType(resources.GetObject("btnReset.Image"), System.Drawing.Image)
        Me.btnReset.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnReset.Location = New System.Drawing.Point(815, 85)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(73, 53)
        Me.btnReset.TabIndex = 142
        Me.btnReset.Text = "New"
        Me.btnReset.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnDeletePO
        '
        Me.btnDeletePO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnDeletePO.Image = CType(resources.GetObject("btnDeletePO.Image"), System.Drawing.Image)
        Me.btnDeletePO.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnDeletePO.Location = New System.Drawing.Point(889, 85)
        Me.btnDeletePO.Name = "btnDeletePO"
        Me.btnDeletePO.Size = New System.Drawing.Size(73, 53)
        Me.btnDeletePO.TabIndex = 141
        Me.btnDeletePO.Text = "Delete"
        Me.btnDeletePO.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnDeletePO.UseVisualStyleBackColor = True
        Me.btnDeletePO.Visible = False
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSave.Location = New System.Drawing.Point(740, 85)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(73, 53)
        Me.btnSave.TabIndex = 140
        Me.btnSave.Text = "Save"
        Me.btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'dgwPOdetails
        '
        Me.dgwPOdetails.AllowUserToAddRows = False
        Me.dgwPOdetails.AllowUserToDeleteRows = False
        Me.dgwPOdetails.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.dgwPOdetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwPOdetails.Location = New System.Drawing.Point(716, 9)
        Me.dgwPOdetails.Name = "dgwPOdetails"
        Me.dgwPOdetails.ReadOnly = True
        Me.dgwPOdetails.Size = New System.Drawing.Size(221, 138)
        Me.dgwPOdetails.TabIndex = 221
        Me.dgwPOdetails.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsslTotalAmt})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 3)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(984, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(91, 17)
        Me.ToolStripStatusLabel1.Text = "Total Amount :  "
        '
        'tsslTotalAmt
        '
        Me.tsslTotalAmt.Name = "tsslTotalAmt"
        Me.tsslTotalAmt.Size = New System.Drawing.Size(28, 17)
        Me.tsslTotalAmt.Text = "0.00"
        '
        'gcPODtl
        '
        Me.gcPODtl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcPODtl.Location = New System.Drawing.Point(0, 0)
        Me.gcPODtl.MainView = Me.gvPODtl
        Me.gcPODtl.Name = "gcPODtl"
        Me.gcPODtl.Size = New System.Drawing.Size(984, 223)
        Me.gcPODtl.TabIndex = 3
        Me.gcPODtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPODtl})
        '
        'gvPODtl
        '
        Me.gvPODtl.GridControl = Me.gcPODtl
        Me.gvPODtl.IndicatorWidth = 45
        Me.gvPODtl.Name = "gvPODtl"
        Me.gvPODtl.OptionsBehavior.EditingMode = DevExpress.XtraGrid.Views.Grid.GridEditingMode.Inplace
        Me.gvPODtl.OptionsCustomization.AllowColumnMoving = False
        Me.gvPODtl.OptionsCustomization.AllowGroup = False
        Me.gvPODtl.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.gvPODtl.OptionsView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.tsBtnPrint})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(173, 39)
        Me.ToolStrip1.TabIndex = 0
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusSettingToolStripMenuItem, Me.VendorTermsToolStripMenuItem, Me.ShippingMethodsToolStripMenuItem})
        Me.ToolStripButton1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(93, 36)
        Me.ToolStripButton1.Text = "Setting"
        Me.ToolStripButton1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StatusSettingToolStripMenuItem
        '
        Me.StatusSettingToolStripMenuItem.Name = "StatusSettingToolStripMenuItem"
        Me.StatusSettingToolStripMenuItem.Size = New System.Drawing.Size(303, 22)
        Me.StatusSettingToolStripMenuItem.Text = "PO Status  (removed use companyid 0)"
        Me.StatusSettingToolStripMenuItem.Visible = False
        '
        'VendorTermsToolStripMenuItem
        '
        Me.VendorTermsToolStripMenuItem.Name = "VendorTermsToolStripMenuItem"
        Me.VendorTermsToolStripMenuItem.Size = New System.Drawing.Size(303, 22)
        Me.VendorTermsToolStripMenuItem.Text = "Vendor Terms "
        '
        'ShippingMethodsToolStripMenuItem
        '
        Me.ShippingMethodsToolStripMenuItem.Name = "ShippingMethodsToolStripMenuItem"
        Me.ShippingMethodsToolStripMenuItem.Size = New System.Drawing.Size(303, 22)
        Me.ShippingMethodsToolStripMenuItem.Text = "Shipping Methods"
        '
        'tsBtnPrint
        '
        Me.tsBtnPrint.Image = CType(resources.GetObject("tsBtnPrint.Image"), System.Drawing.Image)
        Me.tsBtnPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPrint.Name = "tsBtnPrint"
        Me.tsBtnPrint.Size = New System.Drawing.Size(68, 36)
        Me.tsBtnPrint.Text = "Print"
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "*.csv"
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'PODtlBindS
        '
        Me.PODtlBindS.DataSource = Me.Welsalix3xDataSet
        Me.PODtlBindS.Position = 0
        '
        'tmTime
        '
        Me.tmTime.Enabled = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(984, 573)
        Me.SplitContainer1.SplitterDistance = 165
        Me.SplitContainer1.TabIndex = 1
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
        Me.SplitContainer2.Panel1.Controls.Add(Me.tcPODetails)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Size = New System.Drawing.Size(984, 404)
        Me.SplitContainer2.SplitterDistance = 148
        Me.SplitContainer2.TabIndex = 1
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.gcPODtl)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.StatusStrip1)
        Me.SplitContainer3.Size = New System.Drawing.Size(984, 252)
        Me.SplitContainer3.SplitterDistance = 223
        Me.SplitContainer3.TabIndex = 1
        '
        'frmPONew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 612)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPONew"
        Me.Text = "Purchase Order"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.tcPODetails.ResumeLayout(False)
        Me.tabReceive.ResumeLayout(False)
        Me.gbReceiveItem.ResumeLayout(False)
        Me.gbReceiveItem.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ItemDetail.ResumeLayout(False)
        Me.ItemDetail.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.leVendorCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuTrackingNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwPOdetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.gcPODtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPODtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PODtlBindS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
