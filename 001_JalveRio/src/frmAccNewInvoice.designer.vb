Partial Class frmAccNewInvoice
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAccNewInvoice))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.splitInvHeader = New System.Windows.Forms.SplitContainer()
        Me.tInvoice = New System.Windows.Forms.TabControl()
        Me.tsInvoice = New System.Windows.Forms.TabPage()
        Me.chkCreateDO = New System.Windows.Forms.CheckBox()
        Me.txtRate = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpShipTo = New System.Windows.Forms.GroupBox()
        Me.btnCustAddress = New System.Windows.Forms.Button()
        Me.txtAddLine1 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtAddLine3 = New System.Windows.Forms.TextBox()
        Me.txtAddLine2 = New System.Windows.Forms.TextBox()
        Me.pgInvoice = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.btnBulkInvoice = New System.Windows.Forms.Button()
        Me.txtInvoiceNo = New System.Windows.Forms.TextBox()
        Me.cboCurrency = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnSearchCustomer = New System.Windows.Forms.Button()
        Me.lblNextPossibleINV = New System.Windows.Forms.Label()
        Me.chkCustomInvNo = New System.Windows.Forms.CheckBox()
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpInvoiceDate = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tAttachment = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tcItemDetail = New System.Windows.Forms.TabControl()
        Me.tDetail = New System.Windows.Forms.TabPage()
        Me.btnNewItem = New DevExpress.XtraEditors.SimpleButton()
        Me.glueItemName_suggest = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.gvItemName_suggest = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnOption = New System.Windows.Forms.Button()
        Me.txtPhyChk = New System.Windows.Forms.TextBox()
        Me.btnSearchSerial = New System.Windows.Forms.Button()
        Me.txtTaxAdjust = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cboLocation = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.txtMfgCode = New System.Windows.Forms.TextBox()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.gcinvDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvinvDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chkRoundingEnabled = New System.Windows.Forms.CheckBox()
        Me.txtRounding = New System.Windows.Forms.TextBox()
        Me.btnExtraDiscount = New System.Windows.Forms.Button()
        Me.btnDiscountAllowed = New System.Windows.Forms.Button()
        Me.btnDeliveryCharge = New System.Windows.Forms.Button()
        Me.btnTaxRounding = New System.Windows.Forms.Button()
        Me.btnAddServiceCharge = New System.Windows.Forms.Button()
        Me.txtInvoiceNettLocal = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtInvoiceNett = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txttotal = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsSetting = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VoidToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DelteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PrintInvoiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintingSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnCustomer = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsSaveasNewInvoice = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnOR = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnClear = New System.Windows.Forms.ToolStripButton()
        Me.tNewItem = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.splitInvHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitInvHeader.Panel1.SuspendLayout()
        Me.splitInvHeader.Panel2.SuspendLayout()
        Me.splitInvHeader.SuspendLayout()
        Me.tInvoice.SuspendLayout()
        Me.tsInvoice.SuspendLayout()
        Me.grpShipTo.SuspendLayout()
        CType(Me.pgInvoice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tcItemDetail.SuspendLayout()
        Me.tDetail.SuspendLayout()
        CType(Me.glueItemName_suggest.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemName_suggest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.gcinvDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvinvDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.splitInvHeader)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.ToolStripContainer1.TopToolStripPanel, "ToolStripContainer1.TopToolStripPanel")
        '
        'splitInvHeader
        '
        resources.ApplyResources(Me.splitInvHeader, "splitInvHeader")
        Me.splitInvHeader.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitInvHeader.Name = "splitInvHeader"
        '
        'splitInvHeader.Panel1
        '
        Me.splitInvHeader.Panel1.Controls.Add(Me.tInvoice)
        '
        'splitInvHeader.Panel2
        '
        Me.splitInvHeader.Panel2.Controls.Add(Me.SplitContainer1)
        '
        'tInvoice
        '
        Me.tInvoice.Controls.Add(Me.tsInvoice)
        Me.tInvoice.Controls.Add(Me.tAttachment)
        resources.ApplyResources(Me.tInvoice, "tInvoice")
        Me.tInvoice.Name = "tInvoice"
        Me.tInvoice.SelectedIndex = 0
        '
        'tsInvoice
        '
        Me.tsInvoice.Controls.Add(Me.chkCreateDO)
        Me.tsInvoice.Controls.Add(Me.txtRate)
        Me.tsInvoice.Controls.Add(Me.Label2)
        Me.tsInvoice.Controls.Add(Me.grpShipTo)
        Me.tsInvoice.Controls.Add(Me.pgInvoice)
        Me.tsInvoice.Controls.Add(Me.btnBulkInvoice)
        Me.tsInvoice.Controls.Add(Me.txtInvoiceNo)
        Me.tsInvoice.Controls.Add(Me.cboCurrency)
        Me.tsInvoice.Controls.Add(Me.Label14)
        Me.tsInvoice.Controls.Add(Me.Label6)
        Me.tsInvoice.Controls.Add(Me.btnSearchCustomer)
        Me.tsInvoice.Controls.Add(Me.lblNextPossibleINV)
        Me.tsInvoice.Controls.Add(Me.chkCustomInvNo)
        Me.tsInvoice.Controls.Add(Me.txtCustomer)
        Me.tsInvoice.Controls.Add(Me.Label1)
        Me.tsInvoice.Controls.Add(Me.dtpInvoiceDate)
        Me.tsInvoice.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.tsInvoice, "tsInvoice")
        Me.tsInvoice.Name = "tsInvoice"
        Me.tsInvoice.UseVisualStyleBackColor = True
        '
        'chkCreateDO
        '
        resources.ApplyResources(Me.chkCreateDO, "chkCreateDO")
        Me.chkCreateDO.Name = "chkCreateDO"
        Me.chkCreateDO.UseVisualStyleBackColor = True
        '
        'txtRate
        '
        resources.ApplyResources(Me.txtRate, "txtRate")
        Me.txtRate.Name = "txtRate"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'grpShipTo
        '
        Me.grpShipTo.Controls.Add(Me.btnCustAddress)
        Me.grpShipTo.Controls.Add(Me.txtAddLine1)
        Me.grpShipTo.Controls.Add(Me.Label15)
        Me.grpShipTo.Controls.Add(Me.txtAddLine3)
        Me.grpShipTo.Controls.Add(Me.txtAddLine2)
        resources.ApplyResources(Me.grpShipTo, "grpShipTo")
        Me.grpShipTo.Name = "grpShipTo"
        Me.grpShipTo.TabStop = False
        '
        'btnCustAddress
        '
        resources.ApplyResources(Me.btnCustAddress, "btnCustAddress")
        Me.btnCustAddress.Name = "btnCustAddress"
        Me.btnCustAddress.UseVisualStyleBackColor = True
        '
        'txtAddLine1
        '
        resources.ApplyResources(Me.txtAddLine1, "txtAddLine1")
        Me.txtAddLine1.Name = "txtAddLine1"
        Me.txtAddLine1.ReadOnly = True
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'txtAddLine3
        '
        resources.ApplyResources(Me.txtAddLine3, "txtAddLine3")
        Me.txtAddLine3.Name = "txtAddLine3"
        Me.txtAddLine3.ReadOnly = True
        '
        'txtAddLine2
        '
        resources.ApplyResources(Me.txtAddLine2, "txtAddLine2")
        Me.txtAddLine2.Name = "txtAddLine2"
        Me.txtAddLine2.ReadOnly = True
        '
        'pgInvoice
        '
        resources.ApplyResources(Me.pgInvoice, "pgInvoice")
        Me.pgInvoice.Name = "pgInvoice"
        '
        'btnBulkInvoice
        '
        resources.ApplyResources(Me.btnBulkInvoice, "btnBulkInvoice")
        Me.btnBulkInvoice.Name = "btnBulkInvoice"
        Me.btnBulkInvoice.UseVisualStyleBackColor = True
        '
        'txtInvoiceNo
        '
        resources.ApplyResources(Me.txtInvoiceNo, "txtInvoiceNo")
        Me.txtInvoiceNo.Name = "txtInvoiceNo"
        Me.txtInvoiceNo.ReadOnly = True
        '
        'cboCurrency
        '
        Me.cboCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrency.FormattingEnabled = True
        resources.ApplyResources(Me.cboCurrency, "cboCurrency")
        Me.cboCurrency.Name = "cboCurrency"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'btnSearchCustomer
        '
        resources.ApplyResources(Me.btnSearchCustomer, "btnSearchCustomer")
        Me.btnSearchCustomer.Name = "btnSearchCustomer"
        Me.btnSearchCustomer.UseVisualStyleBackColor = True
        '
        'lblNextPossibleINV
        '
        resources.ApplyResources(Me.lblNextPossibleINV, "lblNextPossibleINV")
        Me.lblNextPossibleINV.Name = "lblNextPossibleINV"
        '
        'chkCustomInvNo
        '
        resources.ApplyResources(Me.chkCustomInvNo, "chkCustomInvNo")
        Me.chkCustomInvNo.Name = "chkCustomInvNo"
        Me.chkCustomInvNo.UseVisualStyleBackColor = True
        '
        'txtCustomer
        '
        resources.ApplyResources(Me.txtCustomer, "txtCustomer")
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.ReadOnly = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'dtpInvoiceDate
        '
        Me.dtpInvoiceDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpInvoiceDate, "dtpInvoiceDate")
        Me.dtpInvoiceDate.Name = "dtpInvoiceDate"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'tAttachment
        '
        resources.ApplyResources(Me.tAttachment, "tAttachment")
        Me.tAttachment.Name = "tAttachment"
        Me.tAttachment.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tcItemDetail)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        '
        'tcItemDetail
        '
        Me.tcItemDetail.Controls.Add(Me.tDetail)
        resources.ApplyResources(Me.tcItemDetail, "tcItemDetail")
        Me.tcItemDetail.Name = "tcItemDetail"
        Me.tcItemDetail.SelectedIndex = 0
        '
        'tDetail
        '
        Me.tDetail.Controls.Add(Me.btnNewItem)
        Me.tDetail.Controls.Add(Me.glueItemName_suggest)
        Me.tDetail.Controls.Add(Me.btnOption)
        Me.tDetail.Controls.Add(Me.txtPhyChk)
        Me.tDetail.Controls.Add(Me.btnSearchSerial)
        Me.tDetail.Controls.Add(Me.txtTaxAdjust)
        Me.tDetail.Controls.Add(Me.Label40)
        Me.tDetail.Controls.Add(Me.Label16)
        Me.tDetail.Controls.Add(Me.cboLocation)
        Me.tDetail.Controls.Add(Me.Label18)
        Me.tDetail.Controls.Add(Me.btnDown)
        Me.tDetail.Controls.Add(Me.txtMfgCode)
        Me.tDetail.Controls.Add(Me.btnUp)
        Me.tDetail.Controls.Add(Me.btnDelete)
        Me.tDetail.Controls.Add(Me.btnClear)
        resources.ApplyResources(Me.tDetail, "tDetail")
        Me.tDetail.Name = "tDetail"
        Me.tDetail.UseVisualStyleBackColor = True
        '
        'btnNewItem
        '
        Me.btnNewItem.ImageOptions.Image = CType(resources.GetObject("btnNewItem.ImageOptions.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.btnNewItem, "btnNewItem")
        Me.btnNewItem.Name = "btnNewItem"
        '
        'glueItemName_suggest
        '
        resources.ApplyResources(Me.glueItemName_suggest, "glueItemName_suggest")
        Me.glueItemName_suggest.Name = "glueItemName_suggest"
        Me.glueItemName_suggest.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("glueItemName_suggest.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.glueItemName_suggest.Properties.NullText = resources.GetString("glueItemName_suggest.Properties.NullText")
        Me.glueItemName_suggest.Properties.PopupFormMinSize = New System.Drawing.Size(700, 0)
        Me.glueItemName_suggest.Properties.View = Me.gvItemName_suggest
        '
        'gvItemName_suggest
        '
        Me.gvItemName_suggest.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvItemName_suggest.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvItemName_suggest.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvItemName_suggest.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvItemName_suggest.Name = "gvItemName_suggest"
        Me.gvItemName_suggest.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvItemName_suggest.OptionsView.EnableAppearanceEvenRow = True
        Me.gvItemName_suggest.OptionsView.ShowGroupPanel = False
        '
        'btnOption
        '
        resources.ApplyResources(Me.btnOption, "btnOption")
        Me.btnOption.Name = "btnOption"
        Me.btnOption.UseVisualStyleBackColor = True
        '
        'txtPhyChk
        '
        resources.ApplyResources(Me.txtPhyChk, "txtPhyChk")
        Me.txtPhyChk.Name = "txtPhyChk"
        Me.txtPhyChk.ReadOnly = True
        '
        'btnSearchSerial
        '
        resources.ApplyResources(Me.btnSearchSerial, "btnSearchSerial")
        Me.btnSearchSerial.Name = "btnSearchSerial"
        Me.btnSearchSerial.UseVisualStyleBackColor = True
        '
        'txtTaxAdjust
        '
        resources.ApplyResources(Me.txtTaxAdjust, "txtTaxAdjust")
        Me.txtTaxAdjust.Name = "txtTaxAdjust"
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'cboLocation
        '
        Me.cboLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboLocation, "cboLocation")
        Me.cboLocation.FormattingEnabled = True
        Me.cboLocation.Name = "cboLocation"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'btnDown
        '
        resources.ApplyResources(Me.btnDown, "btnDown")
        Me.btnDown.Name = "btnDown"
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'txtMfgCode
        '
        resources.ApplyResources(Me.txtMfgCode, "txtMfgCode")
        Me.txtMfgCode.Name = "txtMfgCode"
        '
        'btnUp
        '
        resources.ApplyResources(Me.btnUp, "btnUp")
        Me.btnUp.Name = "btnUp"
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcinvDtl)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Panel3)
        '
        'gcinvDtl
        '
        resources.ApplyResources(Me.gcinvDtl, "gcinvDtl")
        Me.gcinvDtl.MainView = Me.gvinvDtl
        Me.gcinvDtl.Name = "gcinvDtl"
        Me.gcinvDtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvinvDtl})
        '
        'gvinvDtl
        '
        Me.gvinvDtl.GridControl = Me.gcinvDtl
        Me.gvinvDtl.IndicatorWidth = 30
        Me.gvinvDtl.Name = "gvinvDtl"
        Me.gvinvDtl.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvinvDtl.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.gvinvDtl.OptionsView.ShowFooter = True
        Me.gvinvDtl.OptionsView.ShowGroupPanel = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.chkRoundingEnabled)
        Me.Panel3.Controls.Add(Me.txtRounding)
        Me.Panel3.Controls.Add(Me.btnExtraDiscount)
        Me.Panel3.Controls.Add(Me.btnDiscountAllowed)
        Me.Panel3.Controls.Add(Me.btnDeliveryCharge)
        Me.Panel3.Controls.Add(Me.btnTaxRounding)
        Me.Panel3.Controls.Add(Me.btnAddServiceCharge)
        Me.Panel3.Controls.Add(Me.txtInvoiceNettLocal)
        Me.Panel3.Controls.Add(Me.Label35)
        Me.Panel3.Controls.Add(Me.txtInvoiceNett)
        Me.Panel3.Controls.Add(Me.Label34)
        Me.Panel3.Controls.Add(Me.txttotal)
        Me.Panel3.Controls.Add(Me.Label29)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'chkRoundingEnabled
        '
        resources.ApplyResources(Me.chkRoundingEnabled, "chkRoundingEnabled")
        Me.chkRoundingEnabled.Name = "chkRoundingEnabled"
        Me.chkRoundingEnabled.UseVisualStyleBackColor = True
        '
        'txtRounding
        '
        resources.ApplyResources(Me.txtRounding, "txtRounding")
        Me.txtRounding.Name = "txtRounding"
        Me.txtRounding.ReadOnly = True
        '
        'btnExtraDiscount
        '
        resources.ApplyResources(Me.btnExtraDiscount, "btnExtraDiscount")
        Me.btnExtraDiscount.Name = "btnExtraDiscount"
        Me.btnExtraDiscount.UseVisualStyleBackColor = True
        '
        'btnDiscountAllowed
        '
        resources.ApplyResources(Me.btnDiscountAllowed, "btnDiscountAllowed")
        Me.btnDiscountAllowed.Name = "btnDiscountAllowed"
        Me.btnDiscountAllowed.UseVisualStyleBackColor = True
        '
        'btnDeliveryCharge
        '
        resources.ApplyResources(Me.btnDeliveryCharge, "btnDeliveryCharge")
        Me.btnDeliveryCharge.Name = "btnDeliveryCharge"
        Me.btnDeliveryCharge.UseVisualStyleBackColor = True
        '
        'btnTaxRounding
        '
        resources.ApplyResources(Me.btnTaxRounding, "btnTaxRounding")
        Me.btnTaxRounding.Name = "btnTaxRounding"
        Me.btnTaxRounding.UseVisualStyleBackColor = True
        '
        'btnAddServiceCharge
        '
        resources.ApplyResources(Me.btnAddServiceCharge, "btnAddServiceCharge")
        Me.btnAddServiceCharge.Name = "btnAddServiceCharge"
        Me.btnAddServiceCharge.UseVisualStyleBackColor = True
        '
        'txtInvoiceNettLocal
        '
        resources.ApplyResources(Me.txtInvoiceNettLocal, "txtInvoiceNettLocal")
        Me.txtInvoiceNettLocal.Name = "txtInvoiceNettLocal"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'txtInvoiceNett
        '
        resources.ApplyResources(Me.txtInvoiceNett, "txtInvoiceNett")
        Me.txtInvoiceNett.Name = "txtInvoiceNett"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'txttotal
        '
        resources.ApplyResources(Me.txttotal, "txttotal")
        Me.txttotal.Name = "txttotal"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSetting, Me.ToolStripDropDownButton1, Me.ToolStripDropDownButton2, Me.tsBtnCustomer, Me.ToolStripSeparator1, Me.tsSaveasNewInvoice, Me.tsBtnSave, Me.tsBtnOR, Me.tsBtnClear})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsSetting
        '
        Me.tsSetting.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsSetting, "tsSetting")
        Me.tsSetting.Name = "tsSetting"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.UpdateToolStripMenuItem, Me.VoidToolStripMenuItem, Me.DelteToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripDropDownButton1, "ToolStripDropDownButton1")
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        resources.ApplyResources(Me.NewToolStripMenuItem, "NewToolStripMenuItem")
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        resources.ApplyResources(Me.UpdateToolStripMenuItem, "UpdateToolStripMenuItem")
        '
        'VoidToolStripMenuItem
        '
        Me.VoidToolStripMenuItem.Name = "VoidToolStripMenuItem"
        resources.ApplyResources(Me.VoidToolStripMenuItem, "VoidToolStripMenuItem")
        '
        'DelteToolStripMenuItem
        '
        Me.DelteToolStripMenuItem.Name = "DelteToolStripMenuItem"
        resources.ApplyResources(Me.DelteToolStripMenuItem, "DelteToolStripMenuItem")
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintInvoiceToolStripMenuItem, Me.PrintingSettingToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripDropDownButton2, "ToolStripDropDownButton2")
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        '
        'PrintInvoiceToolStripMenuItem
        '
        Me.PrintInvoiceToolStripMenuItem.Name = "PrintInvoiceToolStripMenuItem"
        resources.ApplyResources(Me.PrintInvoiceToolStripMenuItem, "PrintInvoiceToolStripMenuItem")
        '
        'PrintingSettingToolStripMenuItem
        '
        Me.PrintingSettingToolStripMenuItem.Name = "PrintingSettingToolStripMenuItem"
        resources.ApplyResources(Me.PrintingSettingToolStripMenuItem, "PrintingSettingToolStripMenuItem")
        '
        'tsBtnCustomer
        '
        resources.ApplyResources(Me.tsBtnCustomer, "tsBtnCustomer")
        Me.tsBtnCustomer.Name = "tsBtnCustomer"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsSaveasNewInvoice
        '
        Me.tsSaveasNewInvoice.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsSaveasNewInvoice, "tsSaveasNewInvoice")
        Me.tsSaveasNewInvoice.Name = "tsSaveasNewInvoice"
        '
        'tsBtnSave
        '
        Me.tsBtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'tsBtnOR
        '
        resources.ApplyResources(Me.tsBtnOR, "tsBtnOR")
        Me.tsBtnOR.Name = "tsBtnOR"
        '
        'tsBtnClear
        '
        Me.tsBtnClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnClear, "tsBtnClear")
        Me.tsBtnClear.Name = "tsBtnClear"
        '
        'tNewItem
        '
        Me.tNewItem.Interval = 1000
        '
        'frmAccNewInvoice
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmAccNewInvoice"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.splitInvHeader.Panel1.ResumeLayout(False)
        Me.splitInvHeader.Panel2.ResumeLayout(False)
        CType(Me.splitInvHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitInvHeader.ResumeLayout(False)
        Me.tInvoice.ResumeLayout(False)
        Me.tsInvoice.ResumeLayout(False)
        Me.tsInvoice.PerformLayout()
        Me.grpShipTo.ResumeLayout(False)
        Me.grpShipTo.PerformLayout()
        CType(Me.pgInvoice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tcItemDetail.ResumeLayout(False)
        Me.tDetail.ResumeLayout(False)
        Me.tDetail.PerformLayout()
        CType(Me.glueItemName_suggest.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemName_suggest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.gcinvDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvinvDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
