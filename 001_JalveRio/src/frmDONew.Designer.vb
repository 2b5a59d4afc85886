<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDONew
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDONew))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.splitInvHeader = New System.Windows.Forms.SplitContainer()
        Me.tInvoice = New System.Windows.Forms.TabControl()
        Me.tsCN = New System.Windows.Forms.TabPage()
        Me.dtpDeliveryDate = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ledeliver3 = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView3 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ledeliver2 = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ledeliver1 = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnDOtoInv_all = New System.Windows.Forms.Button()
        Me.btnToDOAll = New System.Windows.Forms.Button()
        Me.btnDOtoInv = New System.Windows.Forms.Button()
        Me.btnToDO = New System.Windows.Forms.Button()
        Me.leInvoice = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtAttn = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpShipTo = New System.Windows.Forms.GroupBox()
        Me.btnCustAddress = New System.Windows.Forms.Button()
        Me.txtAddLine1 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtAddLine3 = New System.Windows.Forms.TextBox()
        Me.txtAddLine2 = New System.Windows.Forms.TextBox()
        Me.txtDONo = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnSearchCustomer = New System.Windows.Forms.Button()
        Me.lblNextPossibleDO = New System.Windows.Forms.Label()
        Me.chkCustomDONo = New System.Windows.Forms.CheckBox()
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpDODate = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tAttachment = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.gcInvDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvInvDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcDODtl = New DevExpress.XtraGrid.GridControl()
        Me.gvDODtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsSetting = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VoidToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DelteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsSaveasNewDO = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnClear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.splitInvHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitInvHeader.Panel1.SuspendLayout()
        Me.splitInvHeader.Panel2.SuspendLayout()
        Me.splitInvHeader.SuspendLayout()
        Me.tInvoice.SuspendLayout()
        Me.tsCN.SuspendLayout()
        CType(Me.ledeliver3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ledeliver2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ledeliver1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leInvoice.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpShipTo.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gcInvDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvInvDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcDODtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvDODtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.splitInvHeader)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1021, 566)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1021, 593)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        '
        'splitInvHeader
        '
        Me.splitInvHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitInvHeader.IsSplitterFixed = True
        Me.splitInvHeader.Location = New System.Drawing.Point(0, 0)
        Me.splitInvHeader.Name = "splitInvHeader"
        Me.splitInvHeader.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splitInvHeader.Panel1
        '
        Me.splitInvHeader.Panel1.Controls.Add(Me.tInvoice)
        Me.splitInvHeader.Panel1MinSize = 150
        '
        'splitInvHeader.Panel2
        '
        Me.splitInvHeader.Panel2.Controls.Add(Me.TableLayoutPanel2)
        Me.splitInvHeader.Size = New System.Drawing.Size(1021, 566)
        Me.splitInvHeader.SplitterDistance = 200
        Me.splitInvHeader.TabIndex = 0
        '
        'tInvoice
        '
        Me.tInvoice.Controls.Add(Me.tsCN)
        Me.tInvoice.Controls.Add(Me.tAttachment)
        Me.tInvoice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tInvoice.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.tInvoice.Location = New System.Drawing.Point(0, 0)
        Me.tInvoice.Name = "tInvoice"
        Me.tInvoice.SelectedIndex = 0
        Me.tInvoice.Size = New System.Drawing.Size(1021, 200)
        Me.tInvoice.TabIndex = 1
        '
        'tsCN
        '
        Me.tsCN.Controls.Add(Me.dtpDeliveryDate)
        Me.tsCN.Controls.Add(Me.Label10)
        Me.tsCN.Controls.Add(Me.ledeliver3)
        Me.tsCN.Controls.Add(Me.Label9)
        Me.tsCN.Controls.Add(Me.ledeliver2)
        Me.tsCN.Controls.Add(Me.Label8)
        Me.tsCN.Controls.Add(Me.ledeliver1)
        Me.tsCN.Controls.Add(Me.Label5)
        Me.tsCN.Controls.Add(Me.btnDOtoInv_all)
        Me.tsCN.Controls.Add(Me.btnToDOAll)
        Me.tsCN.Controls.Add(Me.btnDOtoInv)
        Me.tsCN.Controls.Add(Me.btnToDO)
        Me.tsCN.Controls.Add(Me.leInvoice)
        Me.tsCN.Controls.Add(Me.Label3)
        Me.tsCN.Controls.Add(Me.txtRemark)
        Me.tsCN.Controls.Add(Me.Label4)
        Me.tsCN.Controls.Add(Me.txtAttn)
        Me.tsCN.Controls.Add(Me.Label2)
        Me.tsCN.Controls.Add(Me.grpShipTo)
        Me.tsCN.Controls.Add(Me.txtDONo)
        Me.tsCN.Controls.Add(Me.Label6)
        Me.tsCN.Controls.Add(Me.btnSearchCustomer)
        Me.tsCN.Controls.Add(Me.lblNextPossibleDO)
        Me.tsCN.Controls.Add(Me.chkCustomDONo)
        Me.tsCN.Controls.Add(Me.txtCustomer)
        Me.tsCN.Controls.Add(Me.Label1)
        Me.tsCN.Controls.Add(Me.dtpDODate)
        Me.tsCN.Controls.Add(Me.Label7)
        Me.tsCN.Location = New System.Drawing.Point(4, 22)
        Me.tsCN.Name = "tsCN"
        Me.tsCN.Padding = New System.Windows.Forms.Padding(3)
        Me.tsCN.Size = New System.Drawing.Size(1013, 174)
        Me.tsCN.TabIndex = 0
        Me.tsCN.Text = "D.O."
        Me.tsCN.UseVisualStyleBackColor = True
        '
        'dtpDeliveryDate
        '
        Me.dtpDeliveryDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDeliveryDate.Location = New System.Drawing.Point(390, 110)
        Me.dtpDeliveryDate.Name = "dtpDeliveryDate"
        Me.dtpDeliveryDate.Size = New System.Drawing.Size(215, 20)
        Me.dtpDeliveryDate.TabIndex = 317
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(318, 113)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(66, 13)
        Me.Label10.TabIndex = 316
        Me.Label10.Text = "Deliver Date"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ledeliver3
        '
        Me.ledeliver3.EditValue = ""
        Me.ledeliver3.Location = New System.Drawing.Point(80, 146)
        Me.ledeliver3.Name = "ledeliver3"
        Me.ledeliver3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ledeliver3.Properties.NullText = ""
        Me.ledeliver3.Properties.View = Me.GridView3
        Me.ledeliver3.Size = New System.Drawing.Size(215, 20)
        Me.ledeliver3.TabIndex = 315
        '
        'GridView3
        '
        Me.GridView3.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView3.Name = "GridView3"
        Me.GridView3.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView3.OptionsView.ShowAutoFilterRow = True
        Me.GridView3.OptionsView.ShowGroupPanel = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(9, 149)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 13)
        Me.Label9.TabIndex = 314
        Me.Label9.Text = "Deliver By 3"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ledeliver2
        '
        Me.ledeliver2.EditValue = ""
        Me.ledeliver2.Location = New System.Drawing.Point(80, 123)
        Me.ledeliver2.Name = "ledeliver2"
        Me.ledeliver2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ledeliver2.Properties.NullText = ""
        Me.ledeliver2.Properties.View = Me.GridView2
        Me.ledeliver2.Size = New System.Drawing.Size(215, 20)
        Me.ledeliver2.TabIndex = 313
        '
        'GridView2
        '
        Me.GridView2.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView2.OptionsView.ShowAutoFilterRow = True
        Me.GridView2.OptionsView.ShowGroupPanel = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(9, 126)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 13)
        Me.Label8.TabIndex = 312
        Me.Label8.Text = "Deliver By 2"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ledeliver1
        '
        Me.ledeliver1.EditValue = ""
        Me.ledeliver1.Location = New System.Drawing.Point(80, 100)
        Me.ledeliver1.Name = "ledeliver1"
        Me.ledeliver1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ledeliver1.Properties.NullText = ""
        Me.ledeliver1.Properties.View = Me.GridView1
        Me.ledeliver1.Size = New System.Drawing.Size(215, 20)
        Me.ledeliver1.TabIndex = 311
        '
        'GridView1
        '
        Me.GridView1.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView1.OptionsView.ShowAutoFilterRow = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(9, 103)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 13)
        Me.Label5.TabIndex = 310
        Me.Label5.Text = "Deliver By 1"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDOtoInv_all
        '
        Me.btnDOtoInv_all.Location = New System.Drawing.Point(578, 143)
        Me.btnDOtoInv_all.Name = "btnDOtoInv_all"
        Me.btnDOtoInv_all.Size = New System.Drawing.Size(40, 25)
        Me.btnDOtoInv_all.TabIndex = 309
        Me.btnDOtoInv_all.Text = "<<"
        Me.btnDOtoInv_all.UseVisualStyleBackColor = True
        '
        'btnToDOAll
        '
        Me.btnToDOAll.Location = New System.Drawing.Point(440, 143)
        Me.btnToDOAll.Name = "btnToDOAll"
        Me.btnToDOAll.Size = New System.Drawing.Size(40, 25)
        Me.btnToDOAll.TabIndex = 308
        Me.btnToDOAll.Text = ">>"
        Me.btnToDOAll.UseVisualStyleBackColor = True
        '
        'btnDOtoInv
        '
        Me.btnDOtoInv.Location = New System.Drawing.Point(532, 143)
        Me.btnDOtoInv.Name = "btnDOtoInv"
        Me.btnDOtoInv.Size = New System.Drawing.Size(40, 25)
        Me.btnDOtoInv.TabIndex = 307
        Me.btnDOtoInv.Text = "<"
        Me.btnDOtoInv.UseVisualStyleBackColor = True
        '
        'btnToDO
        '
        Me.btnToDO.Location = New System.Drawing.Point(486, 143)
        Me.btnToDO.Name = "btnToDO"
        Me.btnToDO.Size = New System.Drawing.Size(40, 25)
        Me.btnToDO.TabIndex = 306
        Me.btnToDO.Text = ">"
        Me.btnToDO.UseVisualStyleBackColor = True
        '
        'leInvoice
        '
        Me.leInvoice.EditValue = ""
        Me.leInvoice.Location = New System.Drawing.Point(696, 13)
        Me.leInvoice.Name = "leInvoice"
        Me.leInvoice.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.leInvoice.Properties.NullText = ""
        Me.leInvoice.Properties.View = Me.GridLookUpEdit1View
        Me.leInvoice.Size = New System.Drawing.Size(258, 20)
        Me.leInvoice.TabIndex = 305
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
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(634, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 13)
        Me.Label3.TabIndex = 226
        Me.Label3.Text = "Invoice No"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRemark
        '
        Me.txtRemark.Location = New System.Drawing.Point(696, 65)
        Me.txtRemark.Multiline = True
        Me.txtRemark.Name = "txtRemark"
        Me.txtRemark.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemark.Size = New System.Drawing.Size(258, 72)
        Me.txtRemark.TabIndex = 225
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(649, 68)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 224
        Me.Label4.Text = "Remark"
        '
        'txtAttn
        '
        Me.txtAttn.Location = New System.Drawing.Point(696, 39)
        Me.txtAttn.Name = "txtAttn"
        Me.txtAttn.Size = New System.Drawing.Size(160, 20)
        Me.txtAttn.TabIndex = 223
        '
        'Label2
        '
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(631, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 222
        Me.Label2.Text = "Attn"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grpShipTo
        '
        Me.grpShipTo.Controls.Add(Me.btnCustAddress)
        Me.grpShipTo.Controls.Add(Me.txtAddLine1)
        Me.grpShipTo.Controls.Add(Me.Label15)
        Me.grpShipTo.Controls.Add(Me.txtAddLine3)
        Me.grpShipTo.Controls.Add(Me.txtAddLine2)
        Me.grpShipTo.Location = New System.Drawing.Point(341, 9)
        Me.grpShipTo.Name = "grpShipTo"
        Me.grpShipTo.Size = New System.Drawing.Size(264, 95)
        Me.grpShipTo.TabIndex = 0
        Me.grpShipTo.TabStop = False
        Me.grpShipTo.Text = "Contact Address"
        '
        'btnCustAddress
        '
        Me.btnCustAddress.Image = CType(resources.GetObject("btnCustAddress.Image"), System.Drawing.Image)
        Me.btnCustAddress.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCustAddress.Location = New System.Drawing.Point(227, 16)
        Me.btnCustAddress.Name = "btnCustAddress"
        Me.btnCustAddress.Size = New System.Drawing.Size(31, 24)
        Me.btnCustAddress.TabIndex = 68
        Me.btnCustAddress.UseVisualStyleBackColor = True
        '
        'txtAddLine1
        '
        Me.txtAddLine1.Location = New System.Drawing.Point(54, 19)
        Me.txtAddLine1.Name = "txtAddLine1"
        Me.txtAddLine1.ReadOnly = True
        Me.txtAddLine1.Size = New System.Drawing.Size(167, 20)
        Me.txtAddLine1.TabIndex = 13
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label15.Location = New System.Drawing.Point(3, 22)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(45, 13)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Address"
        '
        'txtAddLine3
        '
        Me.txtAddLine3.Location = New System.Drawing.Point(54, 65)
        Me.txtAddLine3.Name = "txtAddLine3"
        Me.txtAddLine3.ReadOnly = True
        Me.txtAddLine3.Size = New System.Drawing.Size(167, 20)
        Me.txtAddLine3.TabIndex = 16
        '
        'txtAddLine2
        '
        Me.txtAddLine2.Location = New System.Drawing.Point(54, 42)
        Me.txtAddLine2.Name = "txtAddLine2"
        Me.txtAddLine2.ReadOnly = True
        Me.txtAddLine2.Size = New System.Drawing.Size(167, 20)
        Me.txtAddLine2.TabIndex = 15
        '
        'txtDONo
        '
        Me.txtDONo.Location = New System.Drawing.Point(80, 6)
        Me.txtDONo.Name = "txtDONo"
        Me.txtDONo.ReadOnly = True
        Me.txtDONo.Size = New System.Drawing.Size(215, 20)
        Me.txtDONo.TabIndex = 11
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(9, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(46, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "D.O. No"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSearchCustomer
        '
        Me.btnSearchCustomer.Image = CType(resources.GetObject("btnSearchCustomer.Image"), System.Drawing.Image)
        Me.btnSearchCustomer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSearchCustomer.Location = New System.Drawing.Point(262, 68)
        Me.btnSearchCustomer.Name = "btnSearchCustomer"
        Me.btnSearchCustomer.Size = New System.Drawing.Size(33, 26)
        Me.btnSearchCustomer.TabIndex = 65
        Me.btnSearchCustomer.UseVisualStyleBackColor = True
        '
        'lblNextPossibleDO
        '
        Me.lblNextPossibleDO.AutoSize = True
        Me.lblNextPossibleDO.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblNextPossibleDO.Location = New System.Drawing.Point(77, 28)
        Me.lblNextPossibleDO.Name = "lblNextPossibleDO"
        Me.lblNextPossibleDO.Size = New System.Drawing.Size(94, 13)
        Me.lblNextPossibleDO.TabIndex = 77
        Me.lblNextPossibleDO.Text = "lblNextPossibleDO"
        '
        'chkCustomDONo
        '
        Me.chkCustomDONo.AutoSize = True
        Me.chkCustomDONo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkCustomDONo.Location = New System.Drawing.Point(179, 28)
        Me.chkCustomDONo.Name = "chkCustomDONo"
        Me.chkCustomDONo.Size = New System.Drawing.Size(97, 17)
        Me.chkCustomDONo.TabIndex = 74
        Me.chkCustomDONo.Text = "Custom DO No"
        Me.chkCustomDONo.UseVisualStyleBackColor = True
        Me.chkCustomDONo.Visible = False
        '
        'txtCustomer
        '
        Me.txtCustomer.Location = New System.Drawing.Point(80, 72)
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.ReadOnly = True
        Me.txtCustomer.Size = New System.Drawing.Size(176, 20)
        Me.txtCustomer.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(9, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Contact"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtpDODate
        '
        Me.dtpDODate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDODate.Location = New System.Drawing.Point(80, 45)
        Me.dtpDODate.Name = "dtpDODate"
        Me.dtpDODate.Size = New System.Drawing.Size(215, 20)
        Me.dtpDODate.TabIndex = 66
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(9, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "D.O. Date"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tAttachment
        '
        Me.tAttachment.Location = New System.Drawing.Point(4, 22)
        Me.tAttachment.Name = "tAttachment"
        Me.tAttachment.Size = New System.Drawing.Size(1013, 174)
        Me.tAttachment.TabIndex = 2
        Me.tAttachment.Text = "Attachment"
        Me.tAttachment.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.SplitContainer1, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(1021, 362)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.gcInvDtl)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcDODtl)
        Me.SplitContainer1.Size = New System.Drawing.Size(1015, 291)
        Me.SplitContainer1.SplitterDistance = 529
        Me.SplitContainer1.TabIndex = 3
        '
        'gcInvDtl
        '
        Me.gcInvDtl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcInvDtl.Location = New System.Drawing.Point(0, 0)
        Me.gcInvDtl.MainView = Me.gvInvDtl
        Me.gcInvDtl.Name = "gcInvDtl"
        Me.gcInvDtl.Size = New System.Drawing.Size(529, 291)
        Me.gcInvDtl.TabIndex = 3
        Me.gcInvDtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvInvDtl})
        '
        'gvInvDtl
        '
        Me.gvInvDtl.GridControl = Me.gcInvDtl
        Me.gvInvDtl.IndicatorWidth = 35
        Me.gvInvDtl.Name = "gvInvDtl"
        Me.gvInvDtl.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvInvDtl.OptionsBehavior.Editable = False
        Me.gvInvDtl.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.gvInvDtl.OptionsView.ShowFooter = True
        Me.gvInvDtl.OptionsView.ShowGroupPanel = False
        '
        'gcDODtl
        '
        Me.gcDODtl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcDODtl.Location = New System.Drawing.Point(0, 0)
        Me.gcDODtl.MainView = Me.gvDODtl
        Me.gcDODtl.Name = "gcDODtl"
        Me.gcDODtl.Size = New System.Drawing.Size(482, 291)
        Me.gcDODtl.TabIndex = 2
        Me.gcDODtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvDODtl})
        '
        'gvDODtl
        '
        Me.gvDODtl.GridControl = Me.gcDODtl
        Me.gvDODtl.IndicatorWidth = 35
        Me.gvDODtl.Name = "gvDODtl"
        Me.gvDODtl.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvDODtl.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.gvDODtl.OptionsView.ShowFooter = True
        Me.gvDODtl.OptionsView.ShowGroupPanel = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Font = New System.Drawing.Font("Segoe UI", 11.25!)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSetting, Me.ToolStripDropDownButton1, Me.ToolStripDropDownButton2, Me.ToolStripSeparator1, Me.tsSaveasNewDO, Me.tsBtnSave, Me.tsBtnClear})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(474, 27)
        Me.ToolStrip1.TabIndex = 0
        '
        'tsSetting
        '
        Me.tsSetting.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSetting.Name = "tsSetting"
        Me.tsSetting.Size = New System.Drawing.Size(60, 24)
        Me.tsSetting.Text = "Setting"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.UpdateToolStripMenuItem, Me.VoidToolStripMenuItem, Me.DelteToolStripMenuItem})
        Me.ToolStripDropDownButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(118, 24)
        Me.ToolStripDropDownButton1.Text = "Delivery Order"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(152, 24)
        Me.NewToolStripMenuItem.Text = "New"
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        Me.UpdateToolStripMenuItem.Size = New System.Drawing.Size(152, 24)
        Me.UpdateToolStripMenuItem.Text = "Update"
        '
        'VoidToolStripMenuItem
        '
        Me.VoidToolStripMenuItem.Name = "VoidToolStripMenuItem"
        Me.VoidToolStripMenuItem.Size = New System.Drawing.Size(152, 24)
        Me.VoidToolStripMenuItem.Text = "Void"
        '
        'DelteToolStripMenuItem
        '
        Me.DelteToolStripMenuItem.Name = "DelteToolStripMenuItem"
        Me.DelteToolStripMenuItem.Size = New System.Drawing.Size(152, 24)
        Me.DelteToolStripMenuItem.Text = "Delete"
        Me.DelteToolStripMenuItem.Visible = False
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton2.Image = CType(resources.GetObject("ToolStripDropDownButton2.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Size = New System.Drawing.Size(43, 24)
        Me.ToolStripDropDownButton2.Text = "Print"
        Me.ToolStripDropDownButton2.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'tsSaveasNewDO
        '
        Me.tsSaveasNewDO.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsSaveasNewDO.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSaveasNewDO.Name = "tsSaveasNewDO"
        Me.tsSaveasNewDO.Size = New System.Drawing.Size(196, 24)
        Me.tsSaveasNewDO.Text = "Save as New Delivery Order"
        '
        'tsBtnSave
        '
        Me.tsBtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsBtnSave.Image = CType(resources.GetObject("tsBtnSave.Image"), System.Drawing.Image)
        Me.tsBtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnSave.Name = "tsBtnSave"
        Me.tsBtnSave.Size = New System.Drawing.Size(44, 24)
        Me.tsBtnSave.Text = "Save"
        '
        'tsBtnClear
        '
        Me.tsBtnClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsBtnClear.Image = CType(resources.GetObject("tsBtnClear.Image"), System.Drawing.Image)
        Me.tsBtnClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnClear.Name = "tsBtnClear"
        Me.tsBtnClear.Size = New System.Drawing.Size(47, 24)
        Me.tsBtnClear.Text = "Clear"
        '
        'frmDONew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1021, 593)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDONew"
        Me.Text = "Delivery Order"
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
        CType(Me.ledeliver3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ledeliver2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ledeliver1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leInvoice.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpShipTo.ResumeLayout(False)
        Me.grpShipTo.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gcInvDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvInvDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcDODtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvDODtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents splitInvHeader As System.Windows.Forms.SplitContainer
    Friend WithEvents tInvoice As System.Windows.Forms.TabControl
    Friend WithEvents tsCN As System.Windows.Forms.TabPage
    Friend WithEvents leInvoice As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtAttn As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grpShipTo As System.Windows.Forms.GroupBox
    Public WithEvents btnCustAddress As System.Windows.Forms.Button
    Friend WithEvents txtAddLine1 As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtAddLine3 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddLine2 As System.Windows.Forms.TextBox
    Friend WithEvents txtDONo As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents btnSearchCustomer As System.Windows.Forms.Button
    Friend WithEvents lblNextPossibleDO As System.Windows.Forms.Label
    Friend WithEvents chkCustomDONo As System.Windows.Forms.CheckBox
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpDODate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tAttachment As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VoidToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DelteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsSaveasNewDO As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents gcDODtl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvDODtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcInvDtl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvInvDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnDOtoInv_all As System.Windows.Forms.Button
    Friend WithEvents btnToDOAll As System.Windows.Forms.Button
    Friend WithEvents btnDOtoInv As System.Windows.Forms.Button
    Friend WithEvents btnToDO As System.Windows.Forms.Button
    Friend WithEvents dtpDeliveryDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ledeliver3 As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView3 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ledeliver2 As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ledeliver1 As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolStripDropDownButton2 As System.Windows.Forms.ToolStripButton
End Class
