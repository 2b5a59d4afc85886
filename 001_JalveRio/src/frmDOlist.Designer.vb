<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDOlist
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDOlist))
        Me.Label22 = New System.Windows.Forms.Label()
        Me.gcDOList = New DevExpress.XtraGrid.GridControl()
        Me.gvDOList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.chkDate = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.dgwCreditNoteDtl = New System.Windows.Forms.DataGridView()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.CreditNoteListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.btnSearchCustomer = New System.Windows.Forms.Button()
        Me.ReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewCreditNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintDeilveryOrderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayoutSharedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tGeneral = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gcReportList = New DevExpress.XtraGrid.GridControl()
        Me.gvReportList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtDONo = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        CType(Me.gcDOList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvDOList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwCreditNoteDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tGeneral.SuspendLayout()
        CType(Me.gcReportList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReportList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label22
        '
        Me.Label22.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label22.Location = New System.Drawing.Point(6, 10)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(98, 16)
        Me.Label22.TabIndex = 215
        Me.Label22.Text = "Predefine"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gcDOList
        '
        Me.gcDOList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcDOList.Location = New System.Drawing.Point(0, 0)
        Me.gcDOList.MainView = Me.gvDOList
        Me.gcDOList.Name = "gcDOList"
        Me.gcDOList.Size = New System.Drawing.Size(1008, 286)
        Me.gcDOList.TabIndex = 1
        Me.gcDOList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvDOList})
        '
        'gvDOList
        '
        Me.gvDOList.GridControl = Me.gcDOList
        Me.gvDOList.IndicatorWidth = 40
        Me.gvDOList.Name = "gvDOList"
        '
        'chkDate
        '
        Me.chkDate.AutoSize = True
        Me.chkDate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkDate.Location = New System.Drawing.Point(18, 39)
        Me.chkDate.Name = "chkDate"
        Me.chkDate.Size = New System.Drawing.Size(15, 14)
        Me.chkDate.TabIndex = 216
        Me.chkDate.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(79, 64)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(25, 16)
        Me.Label11.TabIndex = 211
        Me.Label11.Text = "To"
        '
        'dgwCreditNoteDtl
        '
        Me.dgwCreditNoteDtl.AllowUserToAddRows = False
        Me.dgwCreditNoteDtl.AllowUserToDeleteRows = False
        Me.dgwCreditNoteDtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwCreditNoteDtl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgwCreditNoteDtl.Location = New System.Drawing.Point(0, 0)
        Me.dgwCreditNoteDtl.Name = "dgwCreditNoteDtl"
        Me.dgwCreditNoteDtl.ReadOnly = True
        Me.dgwCreditNoteDtl.RowHeadersVisible = False
        Me.dgwCreditNoteDtl.Size = New System.Drawing.Size(1008, 123)
        Me.dgwCreditNoteDtl.TabIndex = 1
        '
        'btnReset
        '
        Me.btnReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnReset.Image = CType(resources.GetObject("btnReset.Image"), System.Drawing.Image)
        Me.btnReset.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnReset.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnReset.Location = New System.Drawing.Point(86, 70)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(74, 58)
        Me.btnReset.TabIndex = 179
        Me.btnReset.Text = "Reset"
        Me.btnReset.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(6, 38)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(98, 16)
        Me.Label10.TabIndex = 210
        Me.Label10.Text = "Date From"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcDOList)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.dgwCreditNoteDtl)
        Me.SplitContainer2.Panel2.Controls.Add(Me.StatusStrip1)
        Me.SplitContainer2.Size = New System.Drawing.Size(1008, 435)
        Me.SplitContainer2.SplitterDistance = 286
        Me.SplitContainer2.TabIndex = 1
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 123)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1008, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'dtpFrom
        '
        Me.dtpFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrom.Location = New System.Drawing.Point(110, 34)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Size = New System.Drawing.Size(159, 20)
        Me.dtpFrom.TabIndex = 212
        '
        'CreditNoteListToolStripMenuItem
        '
        Me.CreditNoteListToolStripMenuItem.Name = "CreditNoteListToolStripMenuItem"
        Me.CreditNoteListToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CreditNoteListToolStripMenuItem.Text = "Delivery Order List"
        '
        'dtpTo
        '
        Me.dtpTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTo.Location = New System.Drawing.Point(110, 60)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Size = New System.Drawing.Size(159, 20)
        Me.dtpTo.TabIndex = 213
        '
        'cboReportDay
        '
        Me.cboReportDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReportDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboReportDay.FormattingEnabled = True
        Me.cboReportDay.Items.AddRange(New Object() {"", "Today", "Yesterday", "This Week", "Last Week", "Last 2 Weeks", "This Month", "Last Month", "This Year", "Last Year", "Custom", "0 AM-1 AM", "1 AM-2 AM", "2 AM-3 AM", "3 AM-4 AM", "4 AM-5 AM", "5 AM-6 AM", "6 AM-7 AM", "7 AM-8 AM", "8 AM-9 AM", "9- AM10 AM", "10 AM-11 AM", "11 AM-12 PM", "1 PM-2 PM", "2 PM-3 PM", "3 PM-4 PM", "4 PM-5 PM", "5 PM-6 PM", "6 PM-7 PM", "7 PM-8 PM", "8 PM-9 PM", "9- PM10 PM", "10 PM-11 PM", "11 PM-12 AM"})
        Me.cboReportDay.Location = New System.Drawing.Point(110, 9)
        Me.cboReportDay.Name = "cboReportDay"
        Me.cboReportDay.Size = New System.Drawing.Size(159, 21)
        Me.cboReportDay.TabIndex = 214
        '
        'btnSearchCustomer
        '
        Me.btnSearchCustomer.Image = CType(resources.GetObject("btnSearchCustomer.Image"), System.Drawing.Image)
        Me.btnSearchCustomer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSearchCustomer.Location = New System.Drawing.Point(482, 34)
        Me.btnSearchCustomer.Name = "btnSearchCustomer"
        Me.btnSearchCustomer.Size = New System.Drawing.Size(31, 26)
        Me.btnSearchCustomer.TabIndex = 199
        Me.btnSearchCustomer.UseVisualStyleBackColor = True
        '
        'ReportToolStripMenuItem
        '
        Me.ReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreditNoteListToolStripMenuItem})
        Me.ReportToolStripMenuItem.Image = CType(resources.GetObject("ReportToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ReportToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ReportToolStripMenuItem.Name = "ReportToolStripMenuItem"
        Me.ReportToolStripMenuItem.Size = New System.Drawing.Size(92, 36)
        Me.ReportToolStripMenuItem.Text = "Report"
        '
        'NewCreditNoteToolStripMenuItem
        '
        Me.NewCreditNoteToolStripMenuItem.Image = My.Resources.Resources.new_doc
        Me.NewCreditNoteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NewCreditNoteToolStripMenuItem.Name = "NewCreditNoteToolStripMenuItem"
        Me.NewCreditNoteToolStripMenuItem.Size = New System.Drawing.Size(167, 36)
        Me.NewCreditNoteToolStripMenuItem.Text = "New Delivery Order"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AllowMerge = False
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem, Me.NewCreditNoteToolStripMenuItem, Me.ReportToolStripMenuItem, Me.tsBtnPrint})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1008, 40)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'SettingToolStripMenuItem
        '
        Me.SettingToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        Me.SettingToolStripMenuItem.Size = New System.Drawing.Size(60, 36)
        Me.SettingToolStripMenuItem.Text = "Setting"
        '
        'tsBtnPrint
        '
        Me.tsBtnPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintDeilveryOrderToolStripMenuItem, Me.LayoutSharedToolStripMenuItem})
        Me.tsBtnPrint.Image = CType(resources.GetObject("tsBtnPrint.Image"), System.Drawing.Image)
        Me.tsBtnPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPrint.Name = "tsBtnPrint"
        Me.tsBtnPrint.Size = New System.Drawing.Size(78, 36)
        Me.tsBtnPrint.Text = "Print"
        '
        'PrintDeilveryOrderToolStripMenuItem
        '
        Me.PrintDeilveryOrderToolStripMenuItem.Name = "PrintDeilveryOrderToolStripMenuItem"
        Me.PrintDeilveryOrderToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.PrintDeilveryOrderToolStripMenuItem.Text = "Print Deilvery Order"
        '
        'LayoutSharedToolStripMenuItem
        '
        Me.LayoutSharedToolStripMenuItem.Name = "LayoutSharedToolStripMenuItem"
        Me.LayoutSharedToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.LayoutSharedToolStripMenuItem.Text = "Layout (Shared)"
        '
        'txtCustomer
        '
        Me.txtCustomer.Location = New System.Drawing.Point(362, 34)
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.Size = New System.Drawing.Size(114, 22)
        Me.txtCustomer.TabIndex = 198
        '
        'btnSearch
        '
        Me.btnSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnSearch.Image = CType(resources.GetObject("btnSearch.Image"), System.Drawing.Image)
        Me.btnSearch.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSearch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSearch.Location = New System.Drawing.Point(6, 70)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(74, 58)
        Me.btnSearch.TabIndex = 178
        Me.btnSearch.Text = "Search"
        Me.btnSearch.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        Me.btnOpen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnOpen.Image = CType(resources.GetObject("btnOpen.Image"), System.Drawing.Image)
        Me.btnOpen.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnOpen.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnOpen.Location = New System.Drawing.Point(6, 6)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(74, 58)
        Me.btnOpen.TabIndex = 180
        Me.btnOpen.Text = "Open"
        Me.btnOpen.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 82.31707!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 17.68293!))
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 158)
        Me.TableLayoutPanel1.TabIndex = 205
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tGeneral)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(803, 129)
        Me.TabControl1.TabIndex = 204
        '
        'tGeneral
        '
        Me.tGeneral.Controls.Add(Me.Label1)
        Me.tGeneral.Controls.Add(Me.gcReportList)
        Me.tGeneral.Controls.Add(Me.chkDate)
        Me.tGeneral.Controls.Add(Me.Label22)
        Me.tGeneral.Controls.Add(Me.Label10)
        Me.tGeneral.Controls.Add(Me.Label11)
        Me.tGeneral.Controls.Add(Me.dtpFrom)
        Me.tGeneral.Controls.Add(Me.dtpTo)
        Me.tGeneral.Controls.Add(Me.cboReportDay)
        Me.tGeneral.Controls.Add(Me.btnSearchCustomer)
        Me.tGeneral.Controls.Add(Me.txtCustomer)
        Me.tGeneral.Controls.Add(Me.Label3)
        Me.tGeneral.Controls.Add(Me.Label7)
        Me.tGeneral.Controls.Add(Me.txtDONo)
        Me.tGeneral.Location = New System.Drawing.Point(4, 25)
        Me.tGeneral.Name = "tGeneral"
        Me.tGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tGeneral.Size = New System.Drawing.Size(795, 100)
        Me.tGeneral.TabIndex = 0
        Me.tGeneral.Text = "General"
        Me.tGeneral.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(516, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(179, 16)
        Me.Label1.TabIndex = 218
        Me.Label1.Text = "Select A D.O. Layout To Print"
        '
        'gcReportList
        '
        Me.gcReportList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.gcReportList.Location = New System.Drawing.Point(519, 34)
        Me.gcReportList.MainView = Me.gvReportList
        Me.gcReportList.Name = "gcReportList"
        Me.gcReportList.ShowOnlyPredefinedDetails = True
        Me.gcReportList.Size = New System.Drawing.Size(270, 60)
        Me.gcReportList.TabIndex = 217
        Me.gcReportList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvReportList})
        '
        'gvReportList
        '
        Me.gvReportList.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.gvReportList.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvReportList.GridControl = Me.gcReportList
        Me.gvReportList.IndicatorWidth = 50
        Me.gvReportList.Name = "gvReportList"
        Me.gvReportList.OptionsBehavior.Editable = False
        Me.gvReportList.OptionsBehavior.ReadOnly = True
        Me.gvReportList.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvReportList.OptionsView.EnableAppearanceEvenRow = True
        Me.gvReportList.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.SmartTag
        Me.gvReportList.OptionsView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.gvReportList.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvReportList.OptionsView.ShowGroupPanel = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(278, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 16)
        Me.Label3.TabIndex = 197
        Me.Label3.Text = "Customer"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(288, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 16)
        Me.Label7.TabIndex = 165
        Me.Label7.Text = "D.O. No"
        '
        'txtDONo
        '
        Me.txtDONo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtDONo.Location = New System.Drawing.Point(362, 9)
        Me.txtDONo.Name = "txtDONo"
        Me.txtDONo.Size = New System.Drawing.Size(151, 22)
        Me.txtDONo.TabIndex = 164
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnDelete)
        Me.Panel1.Controls.Add(Me.btnOpen)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.btnReset)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(832, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(173, 152)
        Me.Panel1.TabIndex = 205
        '
        'btnDelete
        '
        Me.btnDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnDelete.Image = My.Resources.Resources.remove_event32
        Me.btnDelete.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnDelete.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnDelete.Location = New System.Drawing.Point(86, 6)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(74, 58)
        Me.btnDelete.TabIndex = 181
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDelete.UseVisualStyleBackColor = True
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1008, 597)
        Me.SplitContainer1.SplitterDistance = 158
        Me.SplitContainer1.TabIndex = 0
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1008, 597)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1008, 637)
        Me.ToolStripContainer1.TabIndex = 2
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'frmDOlist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 637)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDOlist"
        Me.Text = "Delivery Order List"
        CType(Me.gcDOList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvDOList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwCreditNoteDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tGeneral.ResumeLayout(False)
        Me.tGeneral.PerformLayout()
        CType(Me.gcReportList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvReportList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents gcDOList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvDOList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents chkDate As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents dgwCreditNoteDtl As System.Windows.Forms.DataGridView
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents CreditNoteListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboReportDay As System.Windows.Forms.ComboBox
    Public WithEvents btnSearchCustomer As System.Windows.Forms.Button
    Friend WithEvents ReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewCreditNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tGeneral As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDONo As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintDeilveryOrderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LayoutSharedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gcReportList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvReportList As DevExpress.XtraGrid.Views.Grid.GridView
End Class
