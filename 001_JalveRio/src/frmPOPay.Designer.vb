<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPOPay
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPOPay))
        Me.gvPODtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcPOList = New DevExpress.XtraGrid.GridControl()
        Me.gvPOList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tGeneral = New System.Windows.Forms.TabPage()
        Me.chkDate = New System.Windows.Forms.CheckBox()
        Me.cboBranch = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtVendor = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dtpPOTo = New System.Windows.Forms.DateTimePicker()
        Me.txtPONo = New System.Windows.Forms.TextBox()
        Me.dtpPOFrom = New System.Windows.Forms.DateTimePicker()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.btnAttach = New System.Windows.Forms.Button()
        Me.nuAmt = New System.Windows.Forms.NumericUpDown()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtAttach = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dtpAttachDate = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblSelectedPO = New System.Windows.Forms.Label()
        Me.gcPOAttach = New DevExpress.XtraGrid.GridControl()
        Me.gvPOAttach = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsTotal = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsTaxed = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.NewVendorBillToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.tPopulatePO = New System.Windows.Forms.Timer(Me.components)
        Me.lblPopulatingPO = New System.Windows.Forms.Label()
        Me.folderDlg = New System.Windows.Forms.FolderBrowserDialog()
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
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tGeneral.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.nuAmt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcPOAttach, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPOAttach, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.gcPOList.Size = New System.Drawing.Size(989, 168)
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
        Me.gvPOList.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.SmartTag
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
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(989, 561)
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
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(989, 561)
        Me.SplitContainer1.SplitterDistance = 142
        Me.SplitContainer1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 91.10213!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 8.897877!))
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(989, 142)
        Me.TableLayoutPanel1.TabIndex = 205
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tGeneral)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(895, 136)
        Me.TabControl1.TabIndex = 204
        '
        'tGeneral
        '
        Me.tGeneral.Controls.Add(Me.chkDate)
        Me.tGeneral.Controls.Add(Me.cboBranch)
        Me.tGeneral.Controls.Add(Me.Label4)
        Me.tGeneral.Controls.Add(Me.txtVendor)
        Me.tGeneral.Controls.Add(Me.Label3)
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
        Me.tGeneral.Size = New System.Drawing.Size(887, 107)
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
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.btnReset)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(904, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(82, 136)
        Me.Panel1.TabIndex = 205
        '
        'btnSearch
        '
        Me.btnSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
        Me.btnSearch.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSearch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSearch.Location = New System.Drawing.Point(3, 3)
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
        Me.btnReset.Location = New System.Drawing.Point(3, 67)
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
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.StatusStrip1)
        Me.SplitContainer2.Panel2Collapsed = True
        Me.SplitContainer2.Size = New System.Drawing.Size(989, 415)
        Me.SplitContainer2.SplitterDistance = 227
        Me.SplitContainer2.TabIndex = 1
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.gcPOList)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Size = New System.Drawing.Size(989, 415)
        Me.SplitContainer3.SplitterDistance = 168
        Me.SplitContainer3.TabIndex = 2
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer4.IsSplitterFixed = True
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnAttach)
        Me.SplitContainer4.Panel1.Controls.Add(Me.nuAmt)
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnDelete)
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnCancel)
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnInsert)
        Me.SplitContainer4.Panel1.Controls.Add(Me.txtRemark)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label11)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer4.Panel1.Controls.Add(Me.txtAttach)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label9)
        Me.SplitContainer4.Panel1.Controls.Add(Me.dtpAttachDate)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer4.Panel1.Controls.Add(Me.lblSelectedPO)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.gcPOAttach)
        Me.SplitContainer4.Size = New System.Drawing.Size(989, 243)
        Me.SplitContainer4.SplitterDistance = 67
        Me.SplitContainer4.TabIndex = 0
        '
        'btnAttach
        '
        Me.btnAttach.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnAttach.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnAttach.Location = New System.Drawing.Point(437, 29)
        Me.btnAttach.Name = "btnAttach"
        Me.btnAttach.Size = New System.Drawing.Size(36, 24)
        Me.btnAttach.TabIndex = 318
        Me.btnAttach.Text = "..."
        Me.btnAttach.UseVisualStyleBackColor = True
        '
        'nuAmt
        '
        Me.nuAmt.DecimalPlaces = 4
        Me.nuAmt.Location = New System.Drawing.Point(73, 32)
        Me.nuAmt.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.nuAmt.Name = "nuAmt"
        Me.nuAmt.Size = New System.Drawing.Size(120, 20)
        Me.nuAmt.TabIndex = 317
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(891, 35)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 316
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(810, 35)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 315
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnInsert
        '
        Me.btnInsert.Location = New System.Drawing.Point(729, 35)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(75, 23)
        Me.btnInsert.TabIndex = 2
        Me.btnInsert.Text = "Insert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'txtRemark
        '
        Me.txtRemark.Location = New System.Drawing.Point(511, 10)
        Me.txtRemark.Multiline = True
        Me.txtRemark.Name = "txtRemark"
        Me.txtRemark.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemark.Size = New System.Drawing.Size(204, 34)
        Me.txtRemark.TabIndex = 313
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(449, 10)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 16)
        Me.Label11.TabIndex = 197
        Me.Label11.Text = "Remark"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(226, 35)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(45, 16)
        Me.Label10.TabIndex = 196
        Me.Label10.Text = "Attach"
        '
        'txtAttach
        '
        Me.txtAttach.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtAttach.Location = New System.Drawing.Point(280, 32)
        Me.txtAttach.Name = "txtAttach"
        Me.txtAttach.ReadOnly = True
        Me.txtAttach.Size = New System.Drawing.Size(151, 22)
        Me.txtAttach.TabIndex = 195
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(235, 10)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(37, 16)
        Me.Label9.TabIndex = 194
        Me.Label9.Text = "Date"
        '
        'dtpAttachDate
        '
        Me.dtpAttachDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpAttachDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpAttachDate.Location = New System.Drawing.Point(280, 6)
        Me.dtpAttachDate.Name = "dtpAttachDate"
        Me.dtpAttachDate.Size = New System.Drawing.Size(151, 20)
        Me.dtpAttachDate.TabIndex = 193
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(13, 34)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 16)
        Me.Label6.TabIndex = 169
        Me.Label6.Text = "Amount"
        '
        'lblSelectedPO
        '
        Me.lblSelectedPO.AutoSize = True
        Me.lblSelectedPO.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblSelectedPO.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSelectedPO.Location = New System.Drawing.Point(13, 6)
        Me.lblSelectedPO.Name = "lblSelectedPO"
        Me.lblSelectedPO.Size = New System.Drawing.Size(105, 16)
        Me.lblSelectedPO.TabIndex = 167
        Me.lblSelectedPO.Text = "No PO Selected"
        '
        'gcPOAttach
        '
        Me.gcPOAttach.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcPOAttach.Location = New System.Drawing.Point(0, 0)
        Me.gcPOAttach.MainView = Me.gvPOAttach
        Me.gcPOAttach.Name = "gcPOAttach"
        Me.gcPOAttach.Size = New System.Drawing.Size(989, 172)
        Me.gcPOAttach.TabIndex = 3
        Me.gcPOAttach.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPOAttach})
        '
        'gvPOAttach
        '
        Me.gvPOAttach.GridControl = Me.gcPOAttach
        Me.gvPOAttach.IndicatorWidth = 40
        Me.gvPOAttach.Name = "gvPOAttach"
        Me.gvPOAttach.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvPOAttach.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvPOAttach.OptionsView.RowAutoHeight = True
        Me.gvPOAttach.OptionsView.ShowGroupPanel = False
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
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewVendorBillToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(989, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'NewVendorBillToolStripMenuItem
        '
        Me.NewVendorBillToolStripMenuItem.Image = Global.JalveRio.My.Resources.Resources.new_doc
        Me.NewVendorBillToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NewVendorBillToolStripMenuItem.Name = "NewVendorBillToolStripMenuItem"
        Me.NewVendorBillToolStripMenuItem.Size = New System.Drawing.Size(99, 36)
        Me.NewVendorBillToolStripMenuItem.Text = "New PO"
        Me.NewVendorBillToolStripMenuItem.Visible = False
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
        'frmPOPay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(989, 585)
        Me.Controls.Add(Me.lblPopulatingPO)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPOPay"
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
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tGeneral.ResumeLayout(False)
        Me.tGeneral.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.nuAmt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcPOAttach, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPOAttach, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tGeneral As System.Windows.Forms.TabPage
    Friend WithEvents txtVendor As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dtpPOTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents txtPONo As System.Windows.Forms.TextBox
    Friend WithEvents dtpPOFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsTotal As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsTaxed As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents NewVendorBillToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gcPOList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPOList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents gvPODtl As DevExpress.XtraGrid.Views.Grid.GridView
    Public WithEvents tPopulatePO As System.Windows.Forms.Timer
    Friend WithEvents lblPopulatingPO As System.Windows.Forms.Label
    Friend WithEvents cboBranch As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents folderDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkDate As System.Windows.Forms.CheckBox
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtAttach As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents dtpAttachDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblSelectedPO As System.Windows.Forms.Label
    Friend WithEvents gcPOAttach As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPOAttach As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents nuAmt As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Friend WithEvents btnAttach As System.Windows.Forms.Button
End Class
