Partial Class frmQmng3x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQmng3x))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.dtpReceiptto = New System.Windows.Forms.DateTimePicker()
        Me.dtpDateFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnUndisplay = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgwPosDetail = New System.Windows.Forms.DataGridView()
        Me.dgwReceipt = New System.Windows.Forms.DataGridView()
        Me.btnDisplay = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTextDisplay = New System.Windows.Forms.TextBox()
        Me.tAutoRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.txtQNo = New System.Windows.Forms.TextBox()
        Me.gcQHist = New DevExpress.XtraGrid.GridControl()
        Me.gvQHist = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.gcQReport = New DevExpress.XtraGrid.GridControl()
        Me.gvQReport = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tabCtrlManager = New System.Windows.Forms.TabControl()
        Me.tLayout6 = New System.Windows.Forms.TabPage()
        Me.cboPushType = New System.Windows.Forms.ComboBox()
        Me.btnPushCounter = New System.Windows.Forms.Button()
        Me.btnSetServed = New System.Windows.Forms.Button()
        Me.flowStatus = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnPrintHist = New System.Windows.Forms.Button()
        Me.gcHist = New DevExpress.XtraGrid.GridControl()
        Me.gvHist = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.btnInsertnCall = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.FPSettings = New DevExpress.Utils.FlyoutPanel()
        Me.FlyoutPanelControl1 = New DevExpress.Utils.FlyoutPanelControl()
        Me.btnBarcodePrinter = New System.Windows.Forms.Button()
        Me.txtBarcodePrinter = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.chkManualInsPrint = New System.Windows.Forms.CheckBox()
        Me.SBtnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.lstHistory = New System.Windows.Forms.ListBox()
        Me.PESettings = New DevExpress.XtraEditors.PictureEdit()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.txtCustomNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblLstHistCount = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnCustomCall = New System.Windows.Forms.Button()
        Me.txtCustomCall = New System.Windows.Forms.TextBox()
        Me.gcReceiptDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvReceiptDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnCallQ = New System.Windows.Forms.Button()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.lblCounterNo = New System.Windows.Forms.Label()
        Me.grpSetting = New System.Windows.Forms.GroupBox()
        Me.btnHideReceipt = New System.Windows.Forms.Button()
        Me.btnInsertQ = New System.Windows.Forms.Button()
        Me.btnNextQ = New System.Windows.Forms.Button()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.tLayout2 = New System.Windows.Forms.TabPage()
        Me.btnRefresh2 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnSetDone = New System.Windows.Forms.Button()
        Me.btnSetPreparing = New System.Windows.Forms.Button()
        Me.btnSetCollect = New System.Windows.Forms.Button()
        Me.gcGarbage = New DevExpress.XtraGrid.GridControl()
        Me.gvGarbage = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcCollect = New DevExpress.XtraGrid.GridControl()
        Me.gvCollect = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tLayout5 = New System.Windows.Forms.TabPage()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnRefresh5 = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.dtpVideoOff = New System.Windows.Forms.DateTimePicker()
        Me.dtpVideoStart = New System.Windows.Forms.DateTimePicker()
        Me.gcVideo = New DevExpress.XtraGrid.GridControl()
        Me.gvVideo = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnGetVideo = New System.Windows.Forms.Button()
        Me.txtVideoPath = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtVideoName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnUploadGIF = New System.Windows.Forms.Button()
        Me.PrinterDlg = New System.Windows.Forms.PrintDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarkServedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestartNumberingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SMSSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnline = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesignToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SMSSentReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DailyServedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendSMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.dgwPosDetail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcQHist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvQHist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.gcQReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvQReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCtrlManager.SuspendLayout()
        Me.tLayout6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.gcHist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvHist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FPSettings.SuspendLayout()
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlyoutPanelControl1.SuspendLayout()
        CType(Me.PESettings.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcReceiptDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReceiptDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSetting.SuspendLayout()
        Me.tLayout2.SuspendLayout()
        CType(Me.gcGarbage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvGarbage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcCollect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCollect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tLayout5.SuspendLayout()
        CType(Me.gcVideo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvVideo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'dtpReceiptto
        '
        resources.ApplyResources(Me.dtpReceiptto, "dtpReceiptto")
        Me.dtpReceiptto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptto.Name = "dtpReceiptto"
        '
        'dtpDateFrom
        '
        resources.ApplyResources(Me.dtpDateFrom, "dtpDateFrom")
        Me.dtpDateFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateFrom.Name = "dtpDateFrom"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'btnRefresh
        '
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'btnUndisplay
        '
        resources.ApplyResources(Me.btnUndisplay, "btnUndisplay")
        Me.btnUndisplay.Name = "btnUndisplay"
        Me.btnUndisplay.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'dgwPosDetail
        '
        Me.dgwPosDetail.AllowUserToAddRows = False
        Me.dgwPosDetail.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwPosDetail.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgwPosDetail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwPosDetail.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.dgwPosDetail, "dgwPosDetail")
        Me.dgwPosDetail.Name = "dgwPosDetail"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwPosDetail.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        '
        'dgwReceipt
        '
        Me.dgwReceipt.AllowUserToAddRows = False
        Me.dgwReceipt.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwReceipt.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgwReceipt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwReceipt.DefaultCellStyle = DataGridViewCellStyle5
        resources.ApplyResources(Me.dgwReceipt, "dgwReceipt")
        Me.dgwReceipt.Name = "dgwReceipt"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwReceipt.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        '
        'btnDisplay
        '
        resources.ApplyResources(Me.btnDisplay, "btnDisplay")
        Me.btnDisplay.Name = "btnDisplay"
        Me.btnDisplay.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtTextDisplay
        '
        resources.ApplyResources(Me.txtTextDisplay, "txtTextDisplay")
        Me.txtTextDisplay.Name = "txtTextDisplay"
        '
        'tAutoRefresh
        '
        Me.tAutoRefresh.Interval = 1000
        '
        'txtQNo
        '
        resources.ApplyResources(Me.txtQNo, "txtQNo")
        Me.txtQNo.Name = "txtQNo"
        '
        'gcQHist
        '
        resources.ApplyResources(Me.gcQHist, "gcQHist")
        Me.gcQHist.MainView = Me.gvQHist
        Me.gcQHist.Name = "gcQHist"
        Me.gcQHist.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvQHist})
        '
        'gvQHist
        '
        Me.gvQHist.Appearance.Row.Font = CType(resources.GetObject("gvQHist.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvQHist.Appearance.Row.Options.UseFont = True
        Me.gvQHist.GridControl = Me.gcQHist
        Me.gvQHist.IndicatorWidth = 35
        Me.gvQHist.Name = "gvQHist"
        Me.gvQHist.OptionsBehavior.Editable = False
        Me.gvQHist.OptionsBehavior.ReadOnly = True
        Me.gvQHist.OptionsView.ColumnAutoWidth = False
        Me.gvQHist.OptionsView.ShowAutoFilterRow = True
        Me.gvQHist.OptionsView.ShowFooter = True
        Me.gvQHist.OptionsView.ShowGroupPanel = False
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tabCtrlManager)
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcQHist)
        Me.SplitContainer2.Panel1.Controls.Add(Me.dtpReceiptto)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnSearch)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.gcQReport)
        '
        'gcQReport
        '
        resources.ApplyResources(Me.gcQReport, "gcQReport")
        Me.gcQReport.MainView = Me.gvQReport
        Me.gcQReport.Name = "gcQReport"
        Me.gcQReport.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvQReport})
        '
        'gvQReport
        '
        Me.gvQReport.Appearance.Row.Font = CType(resources.GetObject("gvQReport.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvQReport.Appearance.Row.Options.UseFont = True
        Me.gvQReport.GridControl = Me.gcQReport
        Me.gvQReport.IndicatorWidth = 35
        Me.gvQReport.Name = "gvQReport"
        Me.gvQReport.OptionsBehavior.Editable = False
        Me.gvQReport.OptionsBehavior.ReadOnly = True
        Me.gvQReport.OptionsView.ColumnAutoWidth = False
        Me.gvQReport.OptionsView.ShowAutoFilterRow = True
        Me.gvQReport.OptionsView.ShowFooter = True
        Me.gvQReport.OptionsView.ShowGroupPanel = False
        '
        'tabCtrlManager
        '
        Me.tabCtrlManager.Controls.Add(Me.tLayout6)
        Me.tabCtrlManager.Controls.Add(Me.tLayout2)
        Me.tabCtrlManager.Controls.Add(Me.tLayout5)
        resources.ApplyResources(Me.tabCtrlManager, "tabCtrlManager")
        Me.tabCtrlManager.Name = "tabCtrlManager"
        Me.tabCtrlManager.SelectedIndex = 0
        '
        'tLayout6
        '
        Me.tLayout6.Controls.Add(Me.cboPushType)
        Me.tLayout6.Controls.Add(Me.btnPushCounter)
        Me.tLayout6.Controls.Add(Me.btnSetServed)
        Me.tLayout6.Controls.Add(Me.flowStatus)
        Me.tLayout6.Controls.Add(Me.GroupBox1)
        Me.tLayout6.Controls.Add(Me.dtpDateFrom)
        Me.tLayout6.Controls.Add(Me.btnRefresh)
        Me.tLayout6.Controls.Add(Me.btnCallQ)
        Me.tLayout6.Controls.Add(Me.btnSelect)
        Me.tLayout6.Controls.Add(Me.lblCounterNo)
        Me.tLayout6.Controls.Add(Me.grpSetting)
        Me.tLayout6.Controls.Add(Me.btnNextQ)
        Me.tLayout6.Controls.Add(Me.cboType)
        resources.ApplyResources(Me.tLayout6, "tLayout6")
        Me.tLayout6.Name = "tLayout6"
        Me.tLayout6.UseVisualStyleBackColor = True
        '
        'cboPushType
        '
        Me.cboPushType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboPushType, "cboPushType")
        Me.cboPushType.FormattingEnabled = True
        Me.cboPushType.Name = "cboPushType"
        '
        'btnPushCounter
        '
        resources.ApplyResources(Me.btnPushCounter, "btnPushCounter")
        Me.btnPushCounter.Name = "btnPushCounter"
        Me.btnPushCounter.UseVisualStyleBackColor = True
        '
        'btnSetServed
        '
        resources.ApplyResources(Me.btnSetServed, "btnSetServed")
        Me.btnSetServed.Name = "btnSetServed"
        Me.btnSetServed.UseVisualStyleBackColor = True
        '
        'flowStatus
        '
        resources.ApplyResources(Me.flowStatus, "flowStatus")
        Me.flowStatus.Name = "flowStatus"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnPrintHist)
        Me.GroupBox1.Controls.Add(Me.gcHist)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.btnInsertnCall)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.FPSettings)
        Me.GroupBox1.Controls.Add(Me.lstHistory)
        Me.GroupBox1.Controls.Add(Me.PESettings)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.btnInsert)
        Me.GroupBox1.Controls.Add(Me.txtCustomNo)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lblLstHistCount)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.btnCustomCall)
        Me.GroupBox1.Controls.Add(Me.txtCustomCall)
        Me.GroupBox1.Controls.Add(Me.gcReceiptDtl)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'btnPrintHist
        '
        resources.ApplyResources(Me.btnPrintHist, "btnPrintHist")
        Me.btnPrintHist.Name = "btnPrintHist"
        Me.btnPrintHist.UseVisualStyleBackColor = True
        '
        'gcHist
        '
        resources.ApplyResources(Me.gcHist, "gcHist")
        Me.gcHist.MainView = Me.gvHist
        Me.gcHist.Name = "gcHist"
        Me.gcHist.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvHist})
        '
        'gvHist
        '
        Me.gvHist.GridControl = Me.gcHist
        Me.gvHist.IndicatorWidth = 40
        Me.gvHist.Name = "gvHist"
        Me.gvHist.OptionsBehavior.Editable = False
        Me.gvHist.OptionsBehavior.ReadOnly = True
        Me.gvHist.OptionsView.ShowGroupPanel = False
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'btnInsertnCall
        '
        resources.ApplyResources(Me.btnInsertnCall, "btnInsertnCall")
        Me.btnInsertnCall.Name = "btnInsertnCall"
        Me.btnInsertnCall.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'FPSettings
        '
        Me.FPSettings.Controls.Add(Me.FlyoutPanelControl1)
        resources.ApplyResources(Me.FPSettings, "FPSettings")
        Me.FPSettings.Name = "FPSettings"
        Me.FPSettings.Options.AnchorType = DevExpress.Utils.Win.PopupToolWindowAnchor.Manual
        Me.FPSettings.Options.AnimationType = DevExpress.Utils.Win.PopupToolWindowAnimation.Slide
        Me.FPSettings.Options.CloseOnOuterClick = True
        Me.FPSettings.Options.HorzIndent = 40
        Me.FPSettings.Options.VertIndent = 12
        Me.FPSettings.OwnerControl = Me.GroupBox1
        '
        'FlyoutPanelControl1
        '
        Me.FlyoutPanelControl1.Controls.Add(Me.btnBarcodePrinter)
        Me.FlyoutPanelControl1.Controls.Add(Me.txtBarcodePrinter)
        Me.FlyoutPanelControl1.Controls.Add(Me.Label21)
        Me.FlyoutPanelControl1.Controls.Add(Me.chkManualInsPrint)
        Me.FlyoutPanelControl1.Controls.Add(Me.SBtnSave)
        resources.ApplyResources(Me.FlyoutPanelControl1, "FlyoutPanelControl1")
        Me.FlyoutPanelControl1.FlyoutPanel = Me.FPSettings
        Me.FlyoutPanelControl1.Name = "FlyoutPanelControl1"
        '
        'btnBarcodePrinter
        '
        resources.ApplyResources(Me.btnBarcodePrinter, "btnBarcodePrinter")
        Me.btnBarcodePrinter.Name = "btnBarcodePrinter"
        Me.btnBarcodePrinter.UseVisualStyleBackColor = True
        '
        'txtBarcodePrinter
        '
        resources.ApplyResources(Me.txtBarcodePrinter, "txtBarcodePrinter")
        Me.txtBarcodePrinter.Name = "txtBarcodePrinter"
        Me.txtBarcodePrinter.ReadOnly = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'chkManualInsPrint
        '
        resources.ApplyResources(Me.chkManualInsPrint, "chkManualInsPrint")
        Me.chkManualInsPrint.Name = "chkManualInsPrint"
        Me.chkManualInsPrint.UseVisualStyleBackColor = True
        '
        'SBtnSave
        '
        resources.ApplyResources(Me.SBtnSave, "SBtnSave")
        Me.SBtnSave.Name = "SBtnSave"
        '
        'lstHistory
        '
        resources.ApplyResources(Me.lstHistory, "lstHistory")
        Me.lstHistory.FormattingEnabled = True
        Me.lstHistory.Name = "lstHistory"
        '
        'PESettings
        '
        Me.PESettings.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.PESettings, "PESettings")
        Me.PESettings.Name = "PESettings"
        Me.PESettings.Properties.Appearance.BackColor = CType(resources.GetObject("PESettings.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.PESettings.Properties.Appearance.Options.UseBackColor = True
        Me.PESettings.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PESettings.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.PESettings.Properties.ShowMenu = False
        Me.PESettings.Properties.ZoomAccelerationFactor = 1.0R
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'btnInsert
        '
        resources.ApplyResources(Me.btnInsert, "btnInsert")
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'txtCustomNo
        '
        resources.ApplyResources(Me.txtCustomNo, "txtCustomNo")
        Me.txtCustomNo.Name = "txtCustomNo"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'lblLstHistCount
        '
        resources.ApplyResources(Me.lblLstHistCount, "lblLstHistCount")
        Me.lblLstHistCount.Name = "lblLstHistCount"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'btnCustomCall
        '
        resources.ApplyResources(Me.btnCustomCall, "btnCustomCall")
        Me.btnCustomCall.Name = "btnCustomCall"
        Me.btnCustomCall.UseVisualStyleBackColor = True
        '
        'txtCustomCall
        '
        resources.ApplyResources(Me.txtCustomCall, "txtCustomCall")
        Me.txtCustomCall.Name = "txtCustomCall"
        '
        'gcReceiptDtl
        '
        resources.ApplyResources(Me.gcReceiptDtl, "gcReceiptDtl")
        Me.gcReceiptDtl.MainView = Me.gvReceiptDtl
        Me.gcReceiptDtl.Name = "gcReceiptDtl"
        Me.gcReceiptDtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvReceiptDtl})
        '
        'gvReceiptDtl
        '
        Me.gvReceiptDtl.Appearance.Row.Font = CType(resources.GetObject("gvReceiptDtl.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvReceiptDtl.Appearance.Row.Options.UseFont = True
        Me.gvReceiptDtl.GridControl = Me.gcReceiptDtl
        Me.gvReceiptDtl.Name = "gvReceiptDtl"
        Me.gvReceiptDtl.OptionsBehavior.Editable = False
        Me.gvReceiptDtl.OptionsBehavior.ReadOnly = True
        Me.gvReceiptDtl.OptionsView.ColumnAutoWidth = False
        Me.gvReceiptDtl.OptionsView.ShowGroupPanel = False
        '
        'btnCallQ
        '
        resources.ApplyResources(Me.btnCallQ, "btnCallQ")
        Me.btnCallQ.Name = "btnCallQ"
        Me.btnCallQ.UseVisualStyleBackColor = True
        '
        'btnSelect
        '
        resources.ApplyResources(Me.btnSelect, "btnSelect")
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'lblCounterNo
        '
        resources.ApplyResources(Me.lblCounterNo, "lblCounterNo")
        Me.lblCounterNo.Name = "lblCounterNo"
        '
        'grpSetting
        '
        Me.grpSetting.Controls.Add(Me.btnHideReceipt)
        Me.grpSetting.Controls.Add(Me.btnInsertQ)
        resources.ApplyResources(Me.grpSetting, "grpSetting")
        Me.grpSetting.Name = "grpSetting"
        Me.grpSetting.TabStop = False
        '
        'btnHideReceipt
        '
        resources.ApplyResources(Me.btnHideReceipt, "btnHideReceipt")
        Me.btnHideReceipt.Name = "btnHideReceipt"
        Me.btnHideReceipt.UseVisualStyleBackColor = True
        '
        'btnInsertQ
        '
        resources.ApplyResources(Me.btnInsertQ, "btnInsertQ")
        Me.btnInsertQ.Name = "btnInsertQ"
        Me.btnInsertQ.UseVisualStyleBackColor = True
        '
        'btnNextQ
        '
        resources.ApplyResources(Me.btnNextQ, "btnNextQ")
        Me.btnNextQ.Name = "btnNextQ"
        Me.btnNextQ.UseVisualStyleBackColor = True
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboType, "cboType")
        Me.cboType.FormattingEnabled = True
        Me.cboType.Name = "cboType"
        '
        'tLayout2
        '
        Me.tLayout2.Controls.Add(Me.btnRefresh2)
        Me.tLayout2.Controls.Add(Me.Label7)
        Me.tLayout2.Controls.Add(Me.btnSetDone)
        Me.tLayout2.Controls.Add(Me.btnSetPreparing)
        Me.tLayout2.Controls.Add(Me.btnSetCollect)
        Me.tLayout2.Controls.Add(Me.gcGarbage)
        Me.tLayout2.Controls.Add(Me.gcCollect)
        resources.ApplyResources(Me.tLayout2, "tLayout2")
        Me.tLayout2.Name = "tLayout2"
        Me.tLayout2.UseVisualStyleBackColor = True
        '
        'btnRefresh2
        '
        resources.ApplyResources(Me.btnRefresh2, "btnRefresh2")
        Me.btnRefresh2.Name = "btnRefresh2"
        Me.btnRefresh2.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'btnSetDone
        '
        resources.ApplyResources(Me.btnSetDone, "btnSetDone")
        Me.btnSetDone.Name = "btnSetDone"
        Me.btnSetDone.UseVisualStyleBackColor = True
        '
        'btnSetPreparing
        '
        resources.ApplyResources(Me.btnSetPreparing, "btnSetPreparing")
        Me.btnSetPreparing.Name = "btnSetPreparing"
        Me.btnSetPreparing.UseVisualStyleBackColor = True
        '
        'btnSetCollect
        '
        resources.ApplyResources(Me.btnSetCollect, "btnSetCollect")
        Me.btnSetCollect.Name = "btnSetCollect"
        Me.btnSetCollect.UseVisualStyleBackColor = True
        '
        'gcGarbage
        '
        resources.ApplyResources(Me.gcGarbage, "gcGarbage")
        Me.gcGarbage.MainView = Me.gvGarbage
        Me.gcGarbage.Name = "gcGarbage"
        Me.gcGarbage.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvGarbage})
        '
        'gvGarbage
        '
        Me.gvGarbage.Appearance.Row.Font = CType(resources.GetObject("gvGarbage.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvGarbage.Appearance.Row.Options.UseFont = True
        Me.gvGarbage.GridControl = Me.gcGarbage
        Me.gvGarbage.IndicatorWidth = 35
        Me.gvGarbage.Name = "gvGarbage"
        Me.gvGarbage.OptionsBehavior.Editable = False
        Me.gvGarbage.OptionsBehavior.ReadOnly = True
        Me.gvGarbage.OptionsView.ColumnAutoWidth = False
        Me.gvGarbage.OptionsView.ShowGroupPanel = False
        '
        'gcCollect
        '
        resources.ApplyResources(Me.gcCollect, "gcCollect")
        Me.gcCollect.MainView = Me.gvCollect
        Me.gcCollect.Name = "gcCollect"
        Me.gcCollect.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvCollect})
        '
        'gvCollect
        '
        Me.gvCollect.Appearance.Row.Font = CType(resources.GetObject("gvCollect.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvCollect.Appearance.Row.Options.UseFont = True
        Me.gvCollect.GridControl = Me.gcCollect
        Me.gvCollect.IndicatorWidth = 35
        Me.gvCollect.Name = "gvCollect"
        Me.gvCollect.OptionsBehavior.Editable = False
        Me.gvCollect.OptionsBehavior.ReadOnly = True
        Me.gvCollect.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvCollect.OptionsSelection.MultiSelect = True
        Me.gvCollect.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvCollect.OptionsView.ColumnAutoWidth = False
        Me.gvCollect.OptionsView.ShowAutoFilterRow = True
        Me.gvCollect.OptionsView.ShowGroupPanel = False
        '
        'tLayout5
        '
        Me.tLayout5.Controls.Add(Me.btnDelete)
        Me.tLayout5.Controls.Add(Me.btnRefresh5)
        Me.tLayout5.Controls.Add(Me.Label20)
        Me.tLayout5.Controls.Add(Me.Label19)
        Me.tLayout5.Controls.Add(Me.Label18)
        Me.tLayout5.Controls.Add(Me.Label17)
        Me.tLayout5.Controls.Add(Me.Label16)
        Me.tLayout5.Controls.Add(Me.Label15)
        Me.tLayout5.Controls.Add(Me.Label14)
        Me.tLayout5.Controls.Add(Me.Label13)
        Me.tLayout5.Controls.Add(Me.Label12)
        Me.tLayout5.Controls.Add(Me.btnDown)
        Me.tLayout5.Controls.Add(Me.btnUp)
        Me.tLayout5.Controls.Add(Me.btnUpdate)
        Me.tLayout5.Controls.Add(Me.Label11)
        Me.tLayout5.Controls.Add(Me.Label10)
        Me.tLayout5.Controls.Add(Me.dtpVideoOff)
        Me.tLayout5.Controls.Add(Me.dtpVideoStart)
        Me.tLayout5.Controls.Add(Me.gcVideo)
        Me.tLayout5.Controls.Add(Me.btnGetVideo)
        Me.tLayout5.Controls.Add(Me.txtVideoPath)
        Me.tLayout5.Controls.Add(Me.Label9)
        Me.tLayout5.Controls.Add(Me.txtVideoName)
        Me.tLayout5.Controls.Add(Me.Label8)
        Me.tLayout5.Controls.Add(Me.btnUploadGIF)
        resources.ApplyResources(Me.tLayout5, "tLayout5")
        Me.tLayout5.Name = "tLayout5"
        Me.tLayout5.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnRefresh5
        '
        resources.ApplyResources(Me.btnRefresh5, "btnRefresh5")
        Me.btnRefresh5.Name = "btnRefresh5"
        Me.btnRefresh5.UseVisualStyleBackColor = True
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.ForeColor = System.Drawing.Color.Blue
        Me.Label20.Name = "Label20"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.ForeColor = System.Drawing.Color.Blue
        Me.Label18.Name = "Label18"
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
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.ForeColor = System.Drawing.Color.Blue
        Me.Label14.Name = "Label14"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'btnDown
        '
        resources.ApplyResources(Me.btnDown, "btnDown")
        Me.btnDown.Name = "btnDown"
        Me.btnDown.UseVisualStyleBackColor = True
        '
        'btnUp
        '
        resources.ApplyResources(Me.btnUp, "btnUp")
        Me.btnUp.Name = "btnUp"
        Me.btnUp.UseVisualStyleBackColor = True
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'dtpVideoOff
        '
        resources.ApplyResources(Me.dtpVideoOff, "dtpVideoOff")
        Me.dtpVideoOff.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpVideoOff.Name = "dtpVideoOff"
        '
        'dtpVideoStart
        '
        resources.ApplyResources(Me.dtpVideoStart, "dtpVideoStart")
        Me.dtpVideoStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpVideoStart.Name = "dtpVideoStart"
        '
        'gcVideo
        '
        resources.ApplyResources(Me.gcVideo, "gcVideo")
        Me.gcVideo.MainView = Me.gvVideo
        Me.gcVideo.Name = "gcVideo"
        Me.gcVideo.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvVideo})
        '
        'gvVideo
        '
        Me.gvVideo.GridControl = Me.gcVideo
        Me.gvVideo.Name = "gvVideo"
        Me.gvVideo.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvVideo.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        '
        'btnGetVideo
        '
        resources.ApplyResources(Me.btnGetVideo, "btnGetVideo")
        Me.btnGetVideo.Name = "btnGetVideo"
        Me.btnGetVideo.UseVisualStyleBackColor = True
        '
        'txtVideoPath
        '
        resources.ApplyResources(Me.txtVideoPath, "txtVideoPath")
        Me.txtVideoPath.Name = "txtVideoPath"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtVideoName
        '
        resources.ApplyResources(Me.txtVideoName, "txtVideoName")
        Me.txtVideoName.Name = "txtVideoName"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'btnUploadGIF
        '
        resources.ApplyResources(Me.btnUploadGIF, "btnUploadGIF")
        Me.btnUploadGIF.Name = "btnUploadGIF"
        Me.btnUploadGIF.UseVisualStyleBackColor = True
        '
        'PrinterDlg
        '
        Me.PrinterDlg.UseEXDialog = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem, Me.mnuOnline, Me.ReportsToolStripMenuItem, Me.SMSToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'SettingToolStripMenuItem
        '
        Me.SettingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearDisplayToolStripMenuItem, Me.MarkServedToolStripMenuItem, Me.RestartNumberingToolStripMenuItem, Me.ToolStripMenuItem1, Me.SMSSettingToolStripMenuItem, Me.SettingToolStripMenuItem1})
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        '
        'ClearDisplayToolStripMenuItem
        '
        Me.ClearDisplayToolStripMenuItem.Name = "ClearDisplayToolStripMenuItem"
        resources.ApplyResources(Me.ClearDisplayToolStripMenuItem, "ClearDisplayToolStripMenuItem")
        '
        'MarkServedToolStripMenuItem
        '
        Me.MarkServedToolStripMenuItem.Name = "MarkServedToolStripMenuItem"
        resources.ApplyResources(Me.MarkServedToolStripMenuItem, "MarkServedToolStripMenuItem")
        '
        'RestartNumberingToolStripMenuItem
        '
        Me.RestartNumberingToolStripMenuItem.Name = "RestartNumberingToolStripMenuItem"
        resources.ApplyResources(Me.RestartNumberingToolStripMenuItem, "RestartNumberingToolStripMenuItem")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'SMSSettingToolStripMenuItem
        '
        Me.SMSSettingToolStripMenuItem.Name = "SMSSettingToolStripMenuItem"
        resources.ApplyResources(Me.SMSSettingToolStripMenuItem, "SMSSettingToolStripMenuItem")
        '
        'SettingToolStripMenuItem1
        '
        Me.SettingToolStripMenuItem1.Name = "SettingToolStripMenuItem1"
        resources.ApplyResources(Me.SettingToolStripMenuItem1, "SettingToolStripMenuItem1")
        '
        'mnuOnline
        '
        Me.mnuOnline.Name = "mnuOnline"
        resources.ApplyResources(Me.mnuOnline, "mnuOnline")
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReportListToolStripMenuItem, Me.SMSSentReportToolStripMenuItem, Me.DailyServedToolStripMenuItem})
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        resources.ApplyResources(Me.ReportsToolStripMenuItem, "ReportsToolStripMenuItem")
        '
        'ReportListToolStripMenuItem
        '
        Me.ReportListToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesignToolStripMenuItem, Me.ListToolStripMenuItem})
        Me.ReportListToolStripMenuItem.Name = "ReportListToolStripMenuItem"
        resources.ApplyResources(Me.ReportListToolStripMenuItem, "ReportListToolStripMenuItem")
        '
        'DesignToolStripMenuItem
        '
        Me.DesignToolStripMenuItem.Name = "DesignToolStripMenuItem"
        resources.ApplyResources(Me.DesignToolStripMenuItem, "DesignToolStripMenuItem")
        '
        'ListToolStripMenuItem
        '
        Me.ListToolStripMenuItem.Name = "ListToolStripMenuItem"
        resources.ApplyResources(Me.ListToolStripMenuItem, "ListToolStripMenuItem")
        '
        'SMSSentReportToolStripMenuItem
        '
        Me.SMSSentReportToolStripMenuItem.Name = "SMSSentReportToolStripMenuItem"
        resources.ApplyResources(Me.SMSSentReportToolStripMenuItem, "SMSSentReportToolStripMenuItem")
        '
        'DailyServedToolStripMenuItem
        '
        Me.DailyServedToolStripMenuItem.Name = "DailyServedToolStripMenuItem"
        resources.ApplyResources(Me.DailyServedToolStripMenuItem, "DailyServedToolStripMenuItem")
        '
        'SMSToolStripMenuItem
        '
        Me.SMSToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SendSMSToolStripMenuItem})
        Me.SMSToolStripMenuItem.Name = "SMSToolStripMenuItem"
        resources.ApplyResources(Me.SMSToolStripMenuItem, "SMSToolStripMenuItem")
        '
        'SendSMSToolStripMenuItem
        '
        Me.SendSMSToolStripMenuItem.Name = "SendSMSToolStripMenuItem"
        resources.ApplyResources(Me.SendSMSToolStripMenuItem, "SendSMSToolStripMenuItem")
        '
        'frmQmng3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.txtQNo)
        Me.Controls.Add(Me.btnUndisplay)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dgwPosDetail)
        Me.Controls.Add(Me.dgwReceipt)
        Me.Controls.Add(Me.btnDisplay)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtTextDisplay)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmQmng3x"
        Me.TopMost = True
        CType(Me.dgwPosDetail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcQHist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvQHist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.gcQReport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvQReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCtrlManager.ResumeLayout(False)
        Me.tLayout6.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.gcHist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvHist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FPSettings.ResumeLayout(False)
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlyoutPanelControl1.ResumeLayout(False)
        Me.FlyoutPanelControl1.PerformLayout()
        CType(Me.PESettings.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcReceiptDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvReceiptDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSetting.ResumeLayout(False)
        Me.tLayout2.ResumeLayout(False)
        Me.tLayout2.PerformLayout()
        CType(Me.gcGarbage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvGarbage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcCollect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCollect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tLayout5.ResumeLayout(False)
        Me.tLayout5.PerformLayout()
        CType(Me.gcVideo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvVideo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
