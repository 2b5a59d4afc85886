<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccNewCN
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAccNewCN))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.splitInvHeader = New System.Windows.Forms.SplitContainer()
        Me.tInvoice = New System.Windows.Forms.TabControl()
        Me.tsCN = New System.Windows.Forms.TabPage()
        Me.leInvoice = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtAttn = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkRefund = New System.Windows.Forms.CheckBox()
        Me.grpShipTo = New System.Windows.Forms.GroupBox()
        Me.btnCustAddress = New System.Windows.Forms.Button()
        Me.txtAddLine1 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtAddLine3 = New System.Windows.Forms.TextBox()
        Me.txtAddLine2 = New System.Windows.Forms.TextBox()
        Me.txtCNNo = New System.Windows.Forms.TextBox()
        Me.cboCurrency = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnSearchCustomer = New System.Windows.Forms.Button()
        Me.lblNextPossibleCN = New System.Windows.Forms.Label()
        Me.chkCustomCNNo = New System.Windows.Forms.CheckBox()
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpCNDate = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tAttachment = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnDiscountAllowed = New System.Windows.Forms.Button()
        Me.btnDeliveryCharge = New System.Windows.Forms.Button()
        Me.btnTaxRounding = New System.Windows.Forms.Button()
        Me.btnAddServiceCharge = New System.Windows.Forms.Button()
        Me.txtCNNettLocal = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtCNNett = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txttotal = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.tcItemDetail = New System.Windows.Forms.TabControl()
        Me.tDetail = New System.Windows.Forms.TabPage()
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
        Me.gcCNDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvCNDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsSetting = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VoidToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DelteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsSaveasNewCN = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnClear = New System.Windows.Forms.ToolStripButton()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.splitInvHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitInvHeader.Panel1.SuspendLayout()
        Me.splitInvHeader.Panel2.SuspendLayout()
        Me.splitInvHeader.SuspendLayout()
        Me.tInvoice.SuspendLayout()
        Me.tsCN.SuspendLayout()
        CType(Me.leInvoice.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpShipTo.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.tcItemDetail.SuspendLayout()
        Me.tDetail.SuspendLayout()
        CType(Me.glueItemName_suggest.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemName_suggest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcCNDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCNDtl, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.splitInvHeader.Name = "splitInvHeader"
        '
        'splitInvHeader.Panel1
        '
        Me.splitInvHeader.Panel1.Controls.Add(Me.tInvoice)
        '
        'splitInvHeader.Panel2
        '
        Me.splitInvHeader.Panel2.Controls.Add(Me.TableLayoutPanel2)
        '
        'tInvoice
        '
        Me.tInvoice.Controls.Add(Me.tsCN)
        Me.tInvoice.Controls.Add(Me.tAttachment)
        resources.ApplyResources(Me.tInvoice, "tInvoice")
        Me.tInvoice.Name = "tInvoice"
        Me.tInvoice.SelectedIndex = 0
        '
        'tsCN
        '
        Me.tsCN.Controls.Add(Me.leInvoice)
        Me.tsCN.Controls.Add(Me.Label3)
        Me.tsCN.Controls.Add(Me.txtDescription)
        Me.tsCN.Controls.Add(Me.Label4)
        Me.tsCN.Controls.Add(Me.txtAttn)
        Me.tsCN.Controls.Add(Me.Label2)
        Me.tsCN.Controls.Add(Me.chkRefund)
        Me.tsCN.Controls.Add(Me.grpShipTo)
        Me.tsCN.Controls.Add(Me.txtCNNo)
        Me.tsCN.Controls.Add(Me.cboCurrency)
        Me.tsCN.Controls.Add(Me.Label14)
        Me.tsCN.Controls.Add(Me.Label6)
        Me.tsCN.Controls.Add(Me.btnSearchCustomer)
        Me.tsCN.Controls.Add(Me.lblNextPossibleCN)
        Me.tsCN.Controls.Add(Me.chkCustomCNNo)
        Me.tsCN.Controls.Add(Me.txtCustomer)
        Me.tsCN.Controls.Add(Me.Label1)
        Me.tsCN.Controls.Add(Me.dtpCNDate)
        Me.tsCN.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.tsCN, "tsCN")
        Me.tsCN.Name = "tsCN"
        Me.tsCN.UseVisualStyleBackColor = True
        '
        'leInvoice
        '
        resources.ApplyResources(Me.leInvoice, "leInvoice")
        Me.leInvoice.Name = "leInvoice"
        Me.leInvoice.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leInvoice.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leInvoice.Properties.NullText = resources.GetString("leInvoice.Properties.NullText")
        Me.leInvoice.Properties.View = Me.GridLookUpEdit1View
        '
        'GridLookUpEdit1View
        '
        Me.GridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridLookUpEdit1View.Name = "GridLookUpEdit1View"
        Me.GridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        Me.GridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtDescription
        '
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtAttn
        '
        resources.ApplyResources(Me.txtAttn, "txtAttn")
        Me.txtAttn.Name = "txtAttn"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'chkRefund
        '
        resources.ApplyResources(Me.chkRefund, "chkRefund")
        Me.chkRefund.Checked = True
        Me.chkRefund.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRefund.Name = "chkRefund"
        Me.chkRefund.UseVisualStyleBackColor = True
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
        'txtCNNo
        '
        resources.ApplyResources(Me.txtCNNo, "txtCNNo")
        Me.txtCNNo.Name = "txtCNNo"
        Me.txtCNNo.ReadOnly = True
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
        'lblNextPossibleCN
        '
        resources.ApplyResources(Me.lblNextPossibleCN, "lblNextPossibleCN")
        Me.lblNextPossibleCN.Name = "lblNextPossibleCN"
        '
        'chkCustomCNNo
        '
        resources.ApplyResources(Me.chkCustomCNNo, "chkCustomCNNo")
        Me.chkCustomCNNo.Name = "chkCustomCNNo"
        Me.chkCustomCNNo.UseVisualStyleBackColor = True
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
        'dtpCNDate
        '
        Me.dtpCNDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpCNDate, "dtpCNDate")
        Me.dtpCNDate.Name = "dtpCNDate"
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
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.Panel3, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.tcItemDetail, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.gcCNDtl, 0, 1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btnDiscountAllowed)
        Me.Panel3.Controls.Add(Me.btnDeliveryCharge)
        Me.Panel3.Controls.Add(Me.btnTaxRounding)
        Me.Panel3.Controls.Add(Me.btnAddServiceCharge)
        Me.Panel3.Controls.Add(Me.txtCNNettLocal)
        Me.Panel3.Controls.Add(Me.Label35)
        Me.Panel3.Controls.Add(Me.txtCNNett)
        Me.Panel3.Controls.Add(Me.Label34)
        Me.Panel3.Controls.Add(Me.txttotal)
        Me.Panel3.Controls.Add(Me.Label29)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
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
        'txtCNNettLocal
        '
        resources.ApplyResources(Me.txtCNNettLocal, "txtCNNettLocal")
        Me.txtCNNettLocal.Name = "txtCNNettLocal"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'txtCNNett
        '
        resources.ApplyResources(Me.txtCNNett, "txtCNNett")
        Me.txtCNNett.Name = "txtCNNett"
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
        'tcItemDetail
        '
        Me.tcItemDetail.Controls.Add(Me.tDetail)
        resources.ApplyResources(Me.tcItemDetail, "tcItemDetail")
        Me.tcItemDetail.Name = "tcItemDetail"
        Me.tcItemDetail.SelectedIndex = 0
        '
        'tDetail
        '
        Me.tDetail.Controls.Add(Me.btnInsert)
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
        'glueItemName_suggest
        '
        resources.ApplyResources(Me.glueItemName_suggest, "glueItemName_suggest")
        Me.glueItemName_suggest.Name = "glueItemName_suggest"
        Me.glueItemName_suggest.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("glueItemName_suggest.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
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
        'gcCNDtl
        '
        resources.ApplyResources(Me.gcCNDtl, "gcCNDtl")
        Me.gcCNDtl.MainView = Me.gvCNDtl
        Me.gcCNDtl.Name = "gcCNDtl"
        Me.gcCNDtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvCNDtl})
        '
        'gvCNDtl
        '
        Me.gvCNDtl.GridControl = Me.gcCNDtl
        Me.gvCNDtl.IndicatorWidth = 30
        Me.gvCNDtl.Name = "gvCNDtl"
        Me.gvCNDtl.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvCNDtl.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.gvCNDtl.OptionsView.ShowFooter = True
        Me.gvCNDtl.OptionsView.ShowGroupPanel = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSetting, Me.ToolStripDropDownButton1, Me.ToolStripDropDownButton2, Me.ToolStripSeparator1, Me.tsSaveasNewCN, Me.tsBtnSave, Me.tsBtnClear})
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
        resources.ApplyResources(Me.ToolStripDropDownButton2, "ToolStripDropDownButton2")
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'tsSaveasNewCN
        '
        Me.tsSaveasNewCN.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsSaveasNewCN, "tsSaveasNewCN")
        Me.tsSaveasNewCN.Name = "tsSaveasNewCN"
        '
        'tsBtnSave
        '
        Me.tsBtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'tsBtnClear
        '
        Me.tsBtnClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        resources.ApplyResources(Me.tsBtnClear, "tsBtnClear")
        Me.tsBtnClear.Name = "tsBtnClear"
        '
        'btnInsert
        '
        resources.ApplyResources(Me.btnInsert, "btnInsert")
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'frmAccNewCN
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmAccNewCN"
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
        Me.tsCN.ResumeLayout(False)
        Me.tsCN.PerformLayout()
        CType(Me.leInvoice.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpShipTo.ResumeLayout(False)
        Me.grpShipTo.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.tcItemDetail.ResumeLayout(False)
        Me.tDetail.ResumeLayout(False)
        Me.tDetail.PerformLayout()
        CType(Me.glueItemName_suggest.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemName_suggest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcCNDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCNDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents splitInvHeader As System.Windows.Forms.SplitContainer
    Friend WithEvents tInvoice As System.Windows.Forms.TabControl
    Friend WithEvents tsCN As System.Windows.Forms.TabPage
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCNNo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents tAttachment As System.Windows.Forms.TabPage
    Friend WithEvents txtAddLine2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddLine1 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtAddLine3 As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtMfgCode As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents txttotal As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtCNNettLocal As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents txtCNNett As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents btnSearchCustomer As System.Windows.Forms.Button
    Friend WithEvents dtpCNDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents cboLocation As System.Windows.Forms.ComboBox
    Friend WithEvents tcItemDetail As System.Windows.Forms.TabControl
    Friend WithEvents tDetail As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents chkCustomCNNo As System.Windows.Forms.CheckBox
    Public WithEvents btnCustAddress As System.Windows.Forms.Button
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DelteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VoidToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents btnSearchSerial As System.Windows.Forms.Button
    Friend WithEvents txtPhyChk As System.Windows.Forms.TextBox
    Friend WithEvents lblNextPossibleCN As System.Windows.Forms.Label
    Friend WithEvents grpShipTo As System.Windows.Forms.GroupBox
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsBtnClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents gcCNDtl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvCNDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents txtTaxAdjust As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Public WithEvents btnOption As System.Windows.Forms.Button
    Friend WithEvents tsSaveasNewCN As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnTaxRounding As System.Windows.Forms.Button
    Friend WithEvents btnAddServiceCharge As System.Windows.Forms.Button
    Friend WithEvents btnDiscountAllowed As System.Windows.Forms.Button
    Friend WithEvents tsSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeliveryCharge As System.Windows.Forms.Button
    Friend WithEvents chkRefund As System.Windows.Forms.CheckBox
    Friend WithEvents txtAttn As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents glueItemName_suggest As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents gvItemName_suggest As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents leInvoice As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ToolStripDropDownButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnInsert As System.Windows.Forms.Button
End Class
