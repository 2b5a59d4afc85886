<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPOList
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
        Me.components = New System.ComponentModel.Container()
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPOList))
        Me.gvPODtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcPOList = New DevExpress.XtraGrid.GridControl()
        Me.gvPOList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tGeneral = New System.Windows.Forms.TabPage()
        Me.chkDate = New System.Windows.Forms.CheckBox()
        Me.btnResetColumn = New System.Windows.Forms.Button()
        Me.cboBranch = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkShowInvDo = New System.Windows.Forms.CheckBox()
        Me.btnPayment = New System.Windows.Forms.Button()
        Me.chkUnpaid = New System.Windows.Forms.CheckBox()
        Me.txtVendor = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkPaidFull = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dtpPOTo = New System.Windows.Forms.DateTimePicker()
        Me.txtPONo = New System.Windows.Forms.TextBox()
        Me.dtpPOFrom = New System.Windows.Forms.DateTimePicker()
        Me.btnReceive = New System.Windows.Forms.Button()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsTotal = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsTaxed = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VendorTermsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShippingMethodsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewVendorBillToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayoutSharedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnPrintList = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPrintDtl = New System.Windows.Forms.ToolStripButton()
        Me.tsReports = New System.Windows.Forms.ToolStripMenuItem()
        Me.PODetailReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.POByTaxCodeReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.POInvoiceSummaryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsExportSQLAccounting = New System.Windows.Forms.ToolStripMenuItem()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.tPopulatePO = New System.Windows.Forms.Timer(Me.components)
        Me.lblPopulatingPO = New System.Windows.Forms.Label()
        Me.folderDlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.btnCreateVendorBill = New System.Windows.Forms.Button()
        CType(Me.gvPODtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcPOList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPOList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tGeneral.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.SuspendLayout()
        '
        'gvPODtl
        '
        Me.gvPODtl.GridControl = Me.gcPOList
        Me.gvPODtl.Name = "gvPODtl"
        Me.gvPODtl.OptionsBehavior.Editable = False
        Me.gvPODtl.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        '
        'gcPOList
        '
        Me.gcPOList.Dock = System.Windows.Forms.DockStyle.Fill
        GridLevelNode1.LevelTemplate = Me.gvPODtl
        GridLevelNode1.RelationName = "PODtl"
        Me.gcPOList.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.gcPOList.Location = New System.Drawing.Point(0, 0)
        Me.gcPOList.MainView = Me.gvPOList
        Me.gcPOList.Name = "gcPOList"
        Me.gcPOList.ShowOnlyPredefinedDetails = True
        Me.gcPOList.Size = New System.Drawing.Size(989, 400)
        Me.gcPOList.TabIndex = 1
        Me.gcPOList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPOList, Me.gvPODtl})
        '
        'gvPOList
        '
        Me.gvPOList.GridControl = Me.gcPOList
        Me.gvPOList.IndicatorWidth = 45
        Me.gvPOList.Name = "gvPOList"
        Me.gvPOList.OptionsBehavior.EditingMode = DevExpress.XtraGrid.Views.Grid.GridEditingMode.Inplace
        Me.gvPOList.OptionsDetail.ShowDetailTabs = False
        Me.gvPOList.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvPOList.OptionsPrint.EnableAppearanceEvenRow = True
        Me.gvPOList.OptionsPrint.EnableAppearanceOddRow = True
        Me.gvPOList.OptionsPrint.PrintDetails = True
        Me.gvPOList.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvPOList.OptionsView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.gvPOList.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvPOList.OptionsView.ShowFooter = True
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(989, 542)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(989, 585)
        Me.ToolStripContainer1.TabIndex = 1
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(989, 542)
        Me.SplitContainer1.SplitterDistance = 138
        Me.SplitContainer1.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tGeneral)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(744, 138)
        Me.TabControl1.TabIndex = 204
        '
        'tGeneral
        '
        Me.tGeneral.Controls.Add(Me.chkDate)
        Me.tGeneral.Controls.Add(Me.cboBranch)
        Me.tGeneral.Controls.Add(Me.Label4)
        Me.tGeneral.Controls.Add(Me.chkShowInvDo)
        Me.tGeneral.Controls.Add(Me.chkUnpaid)
        Me.tGeneral.Controls.Add(Me.txtVendor)
        Me.tGeneral.Controls.Add(Me.Label3)
        Me.tGeneral.Controls.Add(Me.chkPaidFull)
        Me.tGeneral.Controls.Add(Me.Label2)
        Me.tGeneral.Controls.Add(Me.Label7)
        Me.tGeneral.Controls.Add(Me.Label1)
        Me.tGeneral.Controls.Add(Me.Label8)
        Me.tGeneral.Controls.Add(Me.dtpPOTo)
        Me.tGeneral.Controls.Add(Me.txtPONo)
        Me.tGeneral.Controls.Add(Me.dtpPOFrom)
        Me.tGeneral.Location = New System.Drawing.Point(4, 25)
        Me.tGeneral.Name = "tGeneral"
        Me.tGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tGeneral.Size = New System.Drawing.Size(736, 109)
        Me.tGeneral.TabIndex = 0
        Me.tGeneral.Text = "General"
        Me.tGeneral.UseVisualStyleBackColor = True
        '
        'chkDate
        '
        Me.chkDate.AutoSize = True
        Me.chkDate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkDate.Location = New System.Drawing.Point(71, 40)
        Me.chkDate.Name = "chkDate"
        Me.chkDate.Size = New System.Drawing.Size(15, 14)
        Me.chkDate.TabIndex = 217
        Me.chkDate.UseVisualStyleBackColor = True
        '
        'btnResetColumn
        '
        Me.btnResetColumn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetColumn.Image = CType(resources.GetObject("btnResetColumn.Image"), System.Drawing.Image)
        Me.btnResetColumn.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnResetColumn.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnResetColumn.Location = New System.Drawing.Point(164, 70)
        Me.btnResetColumn.Name = "btnResetColumn"
        Me.btnResetColumn.Size = New System.Drawing.Size(74, 58)
        Me.btnResetColumn.TabIndex = 207
        Me.btnResetColumn.Text = "Reset Column"
        Me.btnResetColumn.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnResetColumn.UseVisualStyleBackColor = True
        '
        'cboBranch
        '
        Me.cboBranch.FormattingEnabled = True
        Me.cboBranch.Location = New System.Drawing.Point(372, 35)
        Me.cboBranch.Name = "cboBranch"
        Me.cboBranch.Size = New System.Drawing.Size(121, 24)
        Me.cboBranch.TabIndex = 206
        Me.cboBranch.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(312, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 16)
        Me.Label4.TabIndex = 205
        Me.Label4.Text = "Branch"
        Me.Label4.Visible = False
        '
        'chkShowInvDo
        '
        Me.chkShowInvDo.AutoSize = True
        Me.chkShowInvDo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkShowInvDo.Location = New System.Drawing.Point(315, 65)
        Me.chkShowInvDo.Name = "chkShowInvDo"
        Me.chkShowInvDo.Size = New System.Drawing.Size(146, 20)
        Me.chkShowInvDo.TabIndex = 204
        Me.chkShowInvDo.Text = "Show Inv No/DO No"
        Me.chkShowInvDo.UseVisualStyleBackColor = True
        '
        'btnPayment
        '
        Me.btnPayment.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnPayment.Image = CType(resources.GetObject("btnPayment.Image"), System.Drawing.Image)
        Me.btnPayment.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnPayment.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnPayment.Location = New System.Drawing.Point(164, 71)
        Me.btnPayment.Name = "btnPayment"
        Me.btnPayment.Size = New System.Drawing.Size(74, 58)
        Me.btnPayment.TabIndex = 181
        Me.btnPayment.Text = "Payment"
        Me.btnPayment.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnPayment.UseVisualStyleBackColor = True
        Me.btnPayment.Visible = False
        '
        'chkUnpaid
        '
        Me.chkUnpaid.AutoSize = True
        Me.chkUnpaid.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkUnpaid.Location = New System.Drawing.Point(516, 34)
        Me.chkUnpaid.Name = "chkUnpaid"
        Me.chkUnpaid.Size = New System.Drawing.Size(71, 20)
        Me.chkUnpaid.TabIndex = 203
        Me.chkUnpaid.Text = "Unpaid"
        Me.chkUnpaid.UseVisualStyleBackColor = True
        Me.chkUnpaid.Visible = False
        '
        'txtVendor
        '
        Me.txtVendor.Location = New System.Drawing.Point(372, 6)
        Me.txtVendor.Name = "txtVendor"
        Me.txtVendor.Size = New System.Drawing.Size(121, 22)
        Me.txtVendor.TabIndex = 198
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(312, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 16)
        Me.Label3.TabIndex = 197
        Me.Label3.Text = "Vendor"
        '
        'chkPaidFull
        '
        Me.chkPaidFull.AutoSize = True
        Me.chkPaidFull.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkPaidFull.Location = New System.Drawing.Point(516, 8)
        Me.chkPaidFull.Name = "chkPaidFull"
        Me.chkPaidFull.Size = New System.Drawing.Size(79, 20)
        Me.chkPaidFull.TabIndex = 187
        Me.chkPaidFull.Text = "Paid Full"
        Me.chkPaidFull.UseVisualStyleBackColor = True
        Me.chkPaidFull.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(92, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 16)
        Me.Label2.TabIndex = 193
        Me.Label2.Text = "To"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(6, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 16)
        Me.Label7.TabIndex = 165
        Me.Label7.Text = "PO No"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(92, 38)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 16)
        Me.Label1.TabIndex = 192
        Me.Label1.Text = "From"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(6, 38)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 16)
        Me.Label8.TabIndex = 167
        Me.Label8.Text = "PO Date"
        '
        'dtpPOTo
        '
        Me.dtpPOTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpPOTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPOTo.Location = New System.Drawing.Point(137, 60)
        Me.dtpPOTo.Name = "dtpPOTo"
        Me.dtpPOTo.Size = New System.Drawing.Size(151, 20)
        Me.dtpPOTo.TabIndex = 191
        '
        'txtPONo
        '
        Me.txtPONo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtPONo.Location = New System.Drawing.Point(137, 6)
        Me.txtPONo.Name = "txtPONo"
        Me.txtPONo.Size = New System.Drawing.Size(151, 22)
        Me.txtPONo.TabIndex = 164
        '
        'dtpPOFrom
        '
        Me.dtpPOFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpPOFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPOFrom.Location = New System.Drawing.Point(137, 34)
        Me.dtpPOFrom.Name = "dtpPOFrom"
        Me.dtpPOFrom.Size = New System.Drawing.Size(151, 20)
        Me.dtpPOFrom.TabIndex = 190
        '
        'btnReceive
        '
        Me.btnReceive.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnReceive.Image = CType(resources.GetObject("btnReceive.Image"), System.Drawing.Image)
        Me.btnReceive.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnReceive.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnReceive.Location = New System.Drawing.Point(4, 3)
        Me.btnReceive.Name = "btnReceive"
        Me.btnReceive.Size = New System.Drawing.Size(74, 58)
        Me.btnReceive.TabIndex = 181
        Me.btnReceive.Text = "Receive"
        Me.btnReceive.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnReceive.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        Me.btnOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnOpen.Image = CType(resources.GetObject("btnOpen.Image"), System.Drawing.Image)
        Me.btnOpen.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOpen.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOpen.Location = New System.Drawing.Point(84, 3)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(74, 58)
        Me.btnOpen.TabIndex = 180
        Me.btnOpen.Text = "Open"
        Me.btnOpen.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        Me.btnSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
        Me.btnSearch.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSearch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSearch.Location = New System.Drawing.Point(4, 70)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(74, 58)
        Me.btnSearch.TabIndex = 178
        Me.btnSearch.Text = "Search"
        Me.btnSearch.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnReset.Image = CType(resources.GetObject("btnReset.Image"), System.Drawing.Image)
        Me.btnReset.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnReset.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnReset.Location = New System.Drawing.Point(84, 70)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(74, 58)
        Me.btnReset.TabIndex = 179
        Me.btnReset.Text = "Reset"
        Me.btnReset.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcPOList)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.StatusStrip1)
        Me.SplitContainer2.Panel2Collapsed = True
        Me.SplitContainer2.Size = New System.Drawing.Size(989, 400)
        Me.SplitContainer2.SplitterDistance = 227
        Me.SplitContainer2.TabIndex = 1
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsTotal, Me.tsTaxed})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 24)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(150, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsTotal
        '
        Me.tsTotal.Name = "tsTotal"
        Me.tsTotal.Size = New System.Drawing.Size(32, 17)
        Me.tsTotal.Text = "Total"
        Me.tsTotal.Visible = False
        '
        'tsTaxed
        '
        Me.tsTaxed.Name = "tsTaxed"
        Me.tsTaxed.Size = New System.Drawing.Size(37, 17)
        Me.tsTaxed.Text = "Taxed"
        Me.tsTaxed.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AllowMerge = False
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.NewVendorBillToolStripMenuItem, Me.tsBtnPrint, Me.tsBtnPrintList, Me.tsBtnPrintDtl, Me.tsReports, Me.tsExportSQLAccounting})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(989, 43)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsToolStripMenuItem, Me.StatusSettingToolStripMenuItem, Me.VendorTermsToolStripMenuItem, Me.ShippingMethodsToolStripMenuItem})
        Me.ToolStripButton1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(93, 36)
        Me.ToolStripButton1.Text = "Setting"
        Me.ToolStripButton1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'StatusSettingToolStripMenuItem
        '
        Me.StatusSettingToolStripMenuItem.Name = "StatusSettingToolStripMenuItem"
        Me.StatusSettingToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.StatusSettingToolStripMenuItem.Text = "Populate PO Status"
        '
        'VendorTermsToolStripMenuItem
        '
        Me.VendorTermsToolStripMenuItem.Name = "VendorTermsToolStripMenuItem"
        Me.VendorTermsToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.VendorTermsToolStripMenuItem.Text = "Vendor Terms "
        '
        'ShippingMethodsToolStripMenuItem
        '
        Me.ShippingMethodsToolStripMenuItem.Name = "ShippingMethodsToolStripMenuItem"
        Me.ShippingMethodsToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.ShippingMethodsToolStripMenuItem.Text = "Shipping Methods"
        '
        'NewVendorBillToolStripMenuItem
        '
        Me.NewVendorBillToolStripMenuItem.Image = My.Resources.Resources.new_doc
        Me.NewVendorBillToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NewVendorBillToolStripMenuItem.Name = "NewVendorBillToolStripMenuItem"
        Me.NewVendorBillToolStripMenuItem.Size = New System.Drawing.Size(99, 39)
        Me.NewVendorBillToolStripMenuItem.Text = "New PO"
        '
        'tsBtnPrint
        '
        Me.tsBtnPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintPOToolStripMenuItem, Me.LayoutSharedToolStripMenuItem})
        Me.tsBtnPrint.Image = CType(resources.GetObject("tsBtnPrint.Image"), System.Drawing.Image)
        Me.tsBtnPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPrint.Name = "tsBtnPrint"
        Me.tsBtnPrint.Size = New System.Drawing.Size(99, 39)
        Me.tsBtnPrint.Text = "Print PO"
        '
        'PrintPOToolStripMenuItem
        '
        Me.PrintPOToolStripMenuItem.Name = "PrintPOToolStripMenuItem"
        Me.PrintPOToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.PrintPOToolStripMenuItem.Text = "Print PO"
        '
        'LayoutSharedToolStripMenuItem
        '
        Me.LayoutSharedToolStripMenuItem.Name = "LayoutSharedToolStripMenuItem"
        Me.LayoutSharedToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.LayoutSharedToolStripMenuItem.Text = "Layout (Shared)"
        '
        'tsBtnPrintList
        '
        Me.tsBtnPrintList.Image = CType(resources.GetObject("tsBtnPrintList.Image"), System.Drawing.Image)
        Me.tsBtnPrintList.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnPrintList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPrintList.Name = "tsBtnPrintList"
        Me.tsBtnPrintList.Size = New System.Drawing.Size(114, 36)
        Me.tsBtnPrintList.Text = "Print PO List"
        '
        'tsBtnPrintDtl
        '
        Me.tsBtnPrintDtl.Image = CType(resources.GetObject("tsBtnPrintDtl.Image"), System.Drawing.Image)
        Me.tsBtnPrintDtl.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnPrintDtl.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPrintDtl.Name = "tsBtnPrintDtl"
        Me.tsBtnPrintDtl.Size = New System.Drawing.Size(128, 36)
        Me.tsBtnPrintDtl.Text = "Print PO Detail"
        '
        'tsReports
        '
        Me.tsReports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PODetailReportToolStripMenuItem, Me.POByTaxCodeReportToolStripMenuItem, Me.POInvoiceSummaryToolStripMenuItem})
        Me.tsReports.Image = CType(resources.GetObject("tsReports.Image"), System.Drawing.Image)
        Me.tsReports.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsReports.Name = "tsReports"
        Me.tsReports.Size = New System.Drawing.Size(89, 39)
        Me.tsReports.Text = "report"
        '
        'PODetailReportToolStripMenuItem
        '
        Me.PODetailReportToolStripMenuItem.Name = "PODetailReportToolStripMenuItem"
        Me.PODetailReportToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.PODetailReportToolStripMenuItem.Text = "PO Detail Report"
        '
        'POByTaxCodeReportToolStripMenuItem
        '
        Me.POByTaxCodeReportToolStripMenuItem.Name = "POByTaxCodeReportToolStripMenuItem"
        Me.POByTaxCodeReportToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.POByTaxCodeReportToolStripMenuItem.Text = "PO by Tax Code Report"
        '
        'POInvoiceSummaryToolStripMenuItem
        '
        Me.POInvoiceSummaryToolStripMenuItem.Name = "POInvoiceSummaryToolStripMenuItem"
        Me.POInvoiceSummaryToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.POInvoiceSummaryToolStripMenuItem.Text = "PO Invoice Summary"
        '
        'tsExportSQLAccounting
        '
        Me.tsExportSQLAccounting.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsExportSQLAccounting.Name = "tsExportSQLAccounting"
        Me.tsExportSQLAccounting.Size = New System.Drawing.Size(210, 39)
        Me.tsExportSQLAccounting.Text = "Export Result To SQL Accounting"
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'tPopulatePO
        '
        Me.tPopulatePO.Interval = 500
        '
        'lblPopulatingPO
        '
        Me.lblPopulatingPO.AutoSize = True
        Me.lblPopulatingPO.BackColor = System.Drawing.Color.Black
        Me.lblPopulatingPO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblPopulatingPO.ForeColor = System.Drawing.Color.White
        Me.lblPopulatingPO.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPopulatingPO.Location = New System.Drawing.Point(431, 285)
        Me.lblPopulatingPO.Margin = New System.Windows.Forms.Padding(0)
        Me.lblPopulatingPO.Name = "lblPopulatingPO"
        Me.lblPopulatingPO.Size = New System.Drawing.Size(96, 15)
        Me.lblPopulatingPO.TabIndex = 193
        Me.lblPopulatingPO.Text = "lblPopulatingPO"
        Me.lblPopulatingPO.Visible = False
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer3.IsSplitterFixed = True
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.TabControl1)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.btnCreateVendorBill)
        Me.SplitContainer3.Panel2.Controls.Add(Me.btnResetColumn)
        Me.SplitContainer3.Panel2.Controls.Add(Me.btnReceive)
        Me.SplitContainer3.Panel2.Controls.Add(Me.btnOpen)
        Me.SplitContainer3.Panel2.Controls.Add(Me.btnReset)
        Me.SplitContainer3.Panel2.Controls.Add(Me.btnPayment)
        Me.SplitContainer3.Panel2.Controls.Add(Me.btnSearch)
        Me.SplitContainer3.Size = New System.Drawing.Size(989, 138)
        Me.SplitContainer3.SplitterDistance = 744
        Me.SplitContainer3.TabIndex = 2
        '
        'btnCreateVendorBill
        '
        Me.btnCreateVendorBill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnCreateVendorBill.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnCreateVendorBill.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCreateVendorBill.Location = New System.Drawing.Point(164, 3)
        Me.btnCreateVendorBill.Name = "btnCreateVendorBill"
        Me.btnCreateVendorBill.Size = New System.Drawing.Size(74, 58)
        Me.btnCreateVendorBill.TabIndex = 182
        Me.btnCreateVendorBill.Text = "Create Vendor Bill"
        Me.btnCreateVendorBill.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnCreateVendorBill.UseVisualStyleBackColor = True
        '
        'frmPOList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(989, 585)
        Me.Controls.Add(Me.lblPopulatingPO)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPOList"
        Me.Text = "Purchase Order List"
        CType(Me.gvPODtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcPOList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPOList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tGeneral.ResumeLayout(False)
        Me.tGeneral.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tGeneral As System.Windows.Forms.TabPage
    Friend WithEvents chkUnpaid As System.Windows.Forms.CheckBox
    Friend WithEvents txtVendor As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkPaidFull As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dtpPOTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtPONo As System.Windows.Forms.TextBox
    Friend WithEvents dtpPOFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnPayment As System.Windows.Forms.Button
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsTotal As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsTaxed As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents NewVendorBillToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnReceive As System.Windows.Forms.Button
    Friend WithEvents gcPOList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPOList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents gvPODtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tsBtnPrintDtl As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnPrintList As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VendorTermsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShippingMethodsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PODetailReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents POByTaxCodeReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkShowInvDo As System.Windows.Forms.CheckBox
    Public WithEvents tPopulatePO As System.Windows.Forms.Timer
    Friend WithEvents lblPopulatingPO As System.Windows.Forms.Label
    Friend WithEvents cboBranch As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnResetColumn As System.Windows.Forms.Button
    Friend WithEvents POInvoiceSummaryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsExportSQLAccounting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents folderDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPOToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LayoutSharedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkDate As System.Windows.Forms.CheckBox
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnCreateVendorBill As System.Windows.Forms.Button
End Class
