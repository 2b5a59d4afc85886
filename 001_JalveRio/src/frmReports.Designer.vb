Partial Class frmReports
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReports))
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.btnConfig = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.chkRestartFrom1 = New System.Windows.Forms.CheckBox()
        Me.dtpManualTriggerDateTo = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblSaveCopyTo = New System.Windows.Forms.Label()
        Me.btnSaveCopyNow = New System.Windows.Forms.Button()
        Me.lblMallReport = New System.Windows.Forms.Label()
        Me.dtpManualTriggerDate = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnReupload = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.cboPrinter = New System.Windows.Forms.ComboBox()
        Me.btnReport = New System.Windows.Forms.Button()
        Me.tsReports = New DevExpress.XtraTreeList.TreeList()
        Me.Reports = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.SaveFileDlg = New System.Windows.Forms.SaveFileDialog()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnReportSetting = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnReportEmail = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.tsReports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(932, 678)
        Me.GroupBox3.TabIndex = 82
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Reports"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 18)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(926, 657)
        Me.TableLayoutPanel1.TabIndex = 130
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.cboReportDay)
        Me.FlowLayoutPanel1.Controls.Add(Me.btnConfig)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(920, 34)
        Me.FlowLayoutPanel1.TabIndex = 130
        '
        'cboReportDay
        '
        Me.cboReportDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReportDay.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboReportDay.FormattingEnabled = True
        Me.cboReportDay.Items.AddRange(New Object() {"Today", "Yesterday", "Custom"})
        Me.cboReportDay.Location = New System.Drawing.Point(3, 3)
        Me.cboReportDay.Name = "cboReportDay"
        Me.cboReportDay.Size = New System.Drawing.Size(215, 24)
        Me.cboReportDay.TabIndex = 88
        '
        'btnConfig
        '
        Me.btnConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfig.Location = New System.Drawing.Point(224, 3)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.Size = New System.Drawing.Size(96, 24)
        Me.btnConfig.TabIndex = 92
        Me.btnConfig.Text = "Config"
        Me.btnConfig.UseVisualStyleBackColor = True
        Me.btnConfig.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox8)
        Me.Panel1.Controls.Add(Me.GroupBox6)
        Me.Panel1.Controls.Add(Me.btnReport)
        Me.Panel1.Controls.Add(Me.tsReports)
        Me.Panel1.Location = New System.Drawing.Point(3, 43)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(866, 611)
        Me.Panel1.TabIndex = 131
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.chkRestartFrom1)
        Me.GroupBox8.Controls.Add(Me.dtpManualTriggerDateTo)
        Me.GroupBox8.Controls.Add(Me.Label2)
        Me.GroupBox8.Controls.Add(Me.lblSaveCopyTo)
        Me.GroupBox8.Controls.Add(Me.btnSaveCopyNow)
        Me.GroupBox8.Controls.Add(Me.lblMallReport)
        Me.GroupBox8.Controls.Add(Me.dtpManualTriggerDate)
        Me.GroupBox8.Controls.Add(Me.Label4)
        Me.GroupBox8.Controls.Add(Me.btnReupload)
        Me.GroupBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.GroupBox8.Location = New System.Drawing.Point(511, 430)
        Me.GroupBox8.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox8.Size = New System.Drawing.Size(267, 161)
        Me.GroupBox8.TabIndex = 126
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Manual Trigger"
        '
        'chkRestartFrom1
        '
        Me.chkRestartFrom1.AutoSize = True
        Me.chkRestartFrom1.Location = New System.Drawing.Point(10, 126)
        Me.chkRestartFrom1.Name = "chkRestartFrom1"
        Me.chkRestartFrom1.Size = New System.Drawing.Size(127, 30)
        Me.chkRestartFrom1.TabIndex = 127
        Me.chkRestartFrom1.Text = "Restart From 1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(First Receipt Of Day)"
        Me.chkRestartFrom1.UseVisualStyleBackColor = True
        Me.chkRestartFrom1.Visible = False
        '
        'dtpManualTriggerDateTo
        '
        Me.dtpManualTriggerDateTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpManualTriggerDateTo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpManualTriggerDateTo.Location = New System.Drawing.Point(71, 66)
        Me.dtpManualTriggerDateTo.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpManualTriggerDateTo.Name = "dtpManualTriggerDateTo"
        Me.dtpManualTriggerDateTo.Size = New System.Drawing.Size(188, 20)
        Me.dtpManualTriggerDateTo.TabIndex = 126
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(7, 70)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 125
        Me.Label2.Text = "Date To"
        '
        'lblSaveCopyTo
        '
        Me.lblSaveCopyTo.Location = New System.Drawing.Point(137, 126)
        Me.lblSaveCopyTo.Name = "lblSaveCopyTo"
        Me.lblSaveCopyTo.Size = New System.Drawing.Size(129, 31)
        Me.lblSaveCopyTo.TabIndex = 124
        Me.lblSaveCopyTo.Text = "lblSaveCopyTo"
        '
        'btnSaveCopyNow
        '
        Me.btnSaveCopyNow.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSaveCopyNow.Location = New System.Drawing.Point(140, 94)
        Me.btnSaveCopyNow.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSaveCopyNow.Name = "btnSaveCopyNow"
        Me.btnSaveCopyNow.Size = New System.Drawing.Size(116, 28)
        Me.btnSaveCopyNow.TabIndex = 123
        Me.btnSaveCopyNow.Text = "Save A Copy Now"
        Me.btnSaveCopyNow.UseVisualStyleBackColor = True
        '
        'lblMallReport
        '
        Me.lblMallReport.AutoSize = True
        Me.lblMallReport.Location = New System.Drawing.Point(7, 17)
        Me.lblMallReport.Name = "lblMallReport"
        Me.lblMallReport.Size = New System.Drawing.Size(68, 13)
        Me.lblMallReport.TabIndex = 122
        Me.lblMallReport.Text = "lblMallReport"
        '
        'dtpManualTriggerDate
        '
        Me.dtpManualTriggerDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.dtpManualTriggerDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpManualTriggerDate.Location = New System.Drawing.Point(71, 38)
        Me.dtpManualTriggerDate.Margin = New System.Windows.Forms.Padding(4)
        Me.dtpManualTriggerDate.Name = "dtpManualTriggerDate"
        Me.dtpManualTriggerDate.Size = New System.Drawing.Size(188, 20)
        Me.dtpManualTriggerDate.TabIndex = 121
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(7, 42)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 120
        Me.Label4.Text = "Date From"
        '
        'btnReupload
        '
        Me.btnReupload.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnReupload.Location = New System.Drawing.Point(16, 94)
        Me.btnReupload.Margin = New System.Windows.Forms.Padding(4)
        Me.btnReupload.Name = "btnReupload"
        Me.btnReupload.Size = New System.Drawing.Size(116, 28)
        Me.btnReupload.TabIndex = 119
        Me.btnReupload.Text = "Reupload FTP Now"
        Me.btnReupload.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cboPrinter)
        Me.GroupBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(523, 17)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(200, 58)
        Me.GroupBox6.TabIndex = 123
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Printer Selection"
        '
        'cboPrinter
        '
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPrinter.FormattingEnabled = True
        Me.cboPrinter.Items.AddRange(New Object() {"Report Printer", "Receipt Printer (80)", "Receipt A4 Printer (A4)"})
        Me.cboPrinter.Location = New System.Drawing.Point(12, 21)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(180, 24)
        Me.cboPrinter.TabIndex = 121
        '
        'btnReport
        '
        Me.btnReport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReport.Location = New System.Drawing.Point(567, 102)
        Me.btnReport.Name = "btnReport"
        Me.btnReport.Size = New System.Drawing.Size(156, 85)
        Me.btnReport.TabIndex = 134
        Me.btnReport.Text = "Report"
        Me.btnReport.UseVisualStyleBackColor = True
        '
        'tsReports
        '
        Me.tsReports.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.Reports})
        Me.tsReports.Cursor = System.Windows.Forms.Cursors.Default
        Me.tsReports.Location = New System.Drawing.Point(6, 17)
        Me.tsReports.Name = "tsReports"
        Me.tsReports.BeginUnboundLoad()
        Me.tsReports.AppendNode(New Object() {"General"}, -1)
        Me.tsReports.AppendNode(New Object() {"Export"}, 0)
        Me.tsReports.AppendNode(New Object() {"Print Item"}, 0)
        Me.tsReports.AppendNode(New Object() {"Profit"}, 0)
        Me.tsReports.AppendNode(New Object() {"Order Report"}, 0)
        Me.tsReports.AppendNode(New Object() {"Item Options"}, 0)
        Me.tsReports.AppendNode(New Object() {"Goods Exchange"}, 0)
        Me.tsReports.AppendNode(New Object() {"Customers Visited"}, 0)
        Me.tsReports.AppendNode(New Object() {"Receipts Reports"}, -1)
        Me.tsReports.AppendNode(New Object() {"Receipt Status"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt Extra Discount"}, 8)
        Me.tsReports.AppendNode(New Object() {"Voided by Receipt Date"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt Log"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt with Payment Details"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt by Payment Types with Bank Charge"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt by Partial Payment Types with Details"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt by All Payment Types with Details"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt by Payment Type with Date"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt by Customer with Commission"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt by Customer"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt Details (Exclusive Tax)"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt Details (Inclusive Tax)"}, 8)
        Me.tsReports.AppendNode(New Object() {"Custom Receipt Details (Incl. Tax)"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt with Tax Summary"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt with Tax Summary (with Voucher/Coupon)"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt by Payment Types with Tax only"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt by Payment Types with Service Charge" & _
                    "s only"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt Detail with Commission"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt Detail with Commission (With Tax)"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt by Customer with IC and Custom Member No"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt Details with Remark"}, 8)
        Me.tsReports.AppendNode(New Object() {"Receipt Details with Transaction Remark"}, 8)
        Me.tsReports.AppendNode(New Object() {"Category"}, -1)
        Me.tsReports.AppendNode(New Object() {"Category Sales"}, 32)
        Me.tsReports.AppendNode(New Object() {"Items by Category"}, 32)
        Me.tsReports.AppendNode(New Object() {"Items by Category (80mm)"}, 32)
        Me.tsReports.AppendNode(New Object() {"Items by Category with Barcode"}, 32)
        Me.tsReports.AppendNode(New Object() {"Items by Category by Opened by"}, 32)
        Me.tsReports.AppendNode(New Object() {"Item Sales"}, -1)
        Me.tsReports.AppendNode(New Object() {"Item Sales"}, 38)
        Me.tsReports.AppendNode(New Object() {"Item Sales (80mm)"}, 38)
        Me.tsReports.AppendNode(New Object() {"Item Sales (80mm) With Set"}, 38)
        Me.tsReports.AppendNode(New Object() {"Item Sales with Description"}, 38)
        Me.tsReports.AppendNode(New Object() {"Item Sales (80mm) With Profit and Cost"}, 38)
        Me.tsReports.AppendNode(New Object() {"Item Sales with Total Sales"}, 38)
        Me.tsReports.AppendNode(New Object() {"Item Sales with Total Sales with Open By"}, 38)
        Me.tsReports.AppendNode(New Object() {"Item Sales with Total Sales & Description"}, 38)
        Me.tsReports.AppendNode(New Object() {"Item Sales with Total Sales & Sales + Taxes"}, 38)
        Me.tsReports.AppendNode(New Object() {"Hourly Item Sales"}, 38)
        Me.tsReports.AppendNode(New Object() {"Daily Item Sales"}, 38)
        Me.tsReports.AppendNode(New Object() {"Average Sales Per Pax"}, 38)
        Me.tsReports.AppendNode(New Object() {"Lunch And Dinner Sales"}, 38)
        Me.tsReports.AppendNode(New Object() {"Breakfast, Lunch And Dinner Sales"}, 38)
        Me.tsReports.AppendNode(New Object() {"Breakfast, Lunch And Dinner Sales With Items"}, 38)
        Me.tsReports.AppendNode(New Object() {"Item Sales with Latest Cost"}, 38)
        Me.tsReports.AppendNode(New Object() {"Item Sales with Other Cost"}, 38)
        Me.tsReports.AppendNode(New Object() {"Item Sales with Stock Onhand"}, 38)
        Me.tsReports.AppendNode(New Object() {"Item Sales (Barcode)"}, 38)
        Me.tsReports.AppendNode(New Object() {"Special Item sales report"}, -1)
        Me.tsReports.AppendNode(New Object() {"Item Sales By Discount"}, 58)
        Me.tsReports.AppendNode(New Object() {"Item Sales With Remark"}, 58)
        Me.tsReports.AppendNode(New Object() {"Item Sales Details With Remark"}, 58)
        Me.tsReports.AppendNode(New Object() {"Item Sales Details With Remark 2"}, 58)
        Me.tsReports.AppendNode(New Object() {"Item Sales By Prepaid"}, 58)
        Me.tsReports.AppendNode(New Object() {"Item Sales By Type"}, 58)
        Me.tsReports.AppendNode(New Object() {"Item Sales By Tax Code"}, 58)
        Me.tsReports.AppendNode(New Object() {"Item Details Sales By Tax Code"}, 58)
        Me.tsReports.AppendNode(New Object() {"Item Sales By Serial"}, 58)
        Me.tsReports.AppendNode(New Object() {"Item Sales By Cash"}, 58)
        Me.tsReports.AppendNode(New Object() {"Item Sales By Credit Card"}, 58)
        Me.tsReports.AppendNode(New Object() {"Sales By Customer"}, 58)
        Me.tsReports.AppendNode(New Object() {"Sales By Customer With Contact"}, 58)
        Me.tsReports.AppendNode(New Object() {"Item Sales Report By Qty"}, 58)
        Me.tsReports.AppendNode(New Object() {"Item Sales Report By Member Category"}, 58)
        Me.tsReports.AppendNode(New Object() {"Item Sales Details With Cost & Profit"}, 58)
        Me.tsReports.AppendNode(New Object() {"Open & Service by"}, -1)
        Me.tsReports.AppendNode(New Object() {"Service By"}, 75)
        Me.tsReports.AppendNode(New Object() {"Service By Detail"}, 75)
        Me.tsReports.AppendNode(New Object() {"Service By Detail With Receipt Number"}, 75)
        Me.tsReports.AppendNode(New Object() {"Service By Category"}, 75)
        Me.tsReports.AppendNode(New Object() {"Service By Custom"}, 75)
        Me.tsReports.AppendNode(New Object() {"Service by Commission"}, 75)
        Me.tsReports.AppendNode(New Object() {"Service by Commission (With Tax)"}, 75)
        Me.tsReports.AppendNode(New Object() {"Service by Profit Commission "}, 75)
        Me.tsReports.AppendNode(New Object() {"Opened By"}, 75)
        Me.tsReports.AppendNode(New Object() {"Opened By Detail"}, 75)
        Me.tsReports.AppendNode(New Object() {"Opened By Detail with Servicer"}, 75)
        Me.tsReports.AppendNode(New Object() {"Opened By Detail with Item Description"}, 75)
        Me.tsReports.AppendNode(New Object() {"Opened By Detail with Sales + Tax"}, 75)
        Me.tsReports.AppendNode(New Object() {"Opened by Commission"}, 75)
        Me.tsReports.AppendNode(New Object() {"Inserted By"}, 75)
        Me.tsReports.AppendNode(New Object() {"Service By With All Items And Admin"}, 75)
        Me.tsReports.AppendNode(New Object() {"Delivered By"}, 75)
        Me.tsReports.AppendNode(New Object() {"GST"}, -1)
        Me.tsReports.AppendNode(New Object() {"Item Sales (Include Voided)"}, 93)
        Me.tsReports.AppendNode(New Object() {"Voided By Void Date"}, 93)
        Me.tsReports.AppendNode(New Object() {"GST Audit File"}, 93)
        Me.tsReports.AppendNode(New Object() {"GST by Receipt"}, 93)
        Me.tsReports.AppendNode(New Object() {"GST by Receipt Details"}, 93)
        Me.tsReports.AppendNode(New Object() {"GST by Receipt with Total"}, 93)
        Me.tsReports.AppendNode(New Object() {"GST by Receipt With Payment Details"}, 93)
        Me.tsReports.AppendNode(New Object() {"Sales By Tax type"}, 93)
        Me.tsReports.AppendNode(New Object() {"Summary"}, -1)
        Me.tsReports.AppendNode(New Object() {"Daily Summary w/o tax srvc"}, 102)
        Me.tsReports.AppendNode(New Object() {"Daily Summary w tax srvc"}, 102)
        Me.tsReports.AppendNode(New Object() {"Daily Summary w Tax Code Summary"}, 102)
        Me.tsReports.AppendNode(New Object() {"Daily Sales Report Summary"}, 102)
        Me.tsReports.AppendNode(New Object() {"Daily Item Sales Summary"}, 102)
        Me.tsReports.AppendNode(New Object() {"Monthly Sales Report Summary"}, 102)
        Me.tsReports.AppendNode(New Object() {"Z-report"}, 102)
        Me.tsReports.AppendNode(New Object() {"Summary with Item Categories"}, 102)
        Me.tsReports.AppendNode(New Object() {"Summary Report"}, 102)
        Me.tsReports.AppendNode(New Object() {"Customised Summary Report"}, 102)
        Me.tsReports.AppendNode(New Object() {"Petty Cash Report"}, 102)
        Me.tsReports.AppendNode(New Object() {"Daily Table Serve Pax"}, 102)
        Me.tsReports.AppendNode(New Object() {"Daily Serve Pax Admin"}, 102)
        Me.tsReports.AppendNode(New Object() {"Daily Serve Pax Report"}, 102)
        Me.tsReports.AppendNode(New Object() {"NETS Payment Daily Summary"}, 102)
        Me.tsReports.AppendNode(New Object() {"Monthly Customer Redemption History Summary"}, 102)
        Me.tsReports.AppendNode(New Object() {"Monthly Prepaid Credit History Summary"}, 102)
        Me.tsReports.AppendNode(New Object() {"Stock Reorder/Max Level"}, 102)
        Me.tsReports.AppendNode(New Object() {"Payment Type"}, -1)
        Me.tsReports.AppendNode(New Object() {"Payment Type with Sales (80mm)"}, 121)
        Me.tsReports.AppendNode(New Object() {"Payment Type with Sales"}, 121)
        Me.tsReports.AppendNode(New Object() {"Payment Type(day by day) with Profit"}, 121)
        Me.tsReports.AppendNode(New Object() {"Payment Type(day by day)"}, 121)
        Me.tsReports.AppendNode(New Object() {"Payment Type with Item Sales (80mm)"}, 121)
        Me.tsReports.AppendNode(New Object() {"Payment Type with Item Sales"}, 121)
        Me.tsReports.AppendNode(New Object() {"Payment Type with Collected Values"}, 121)
        Me.tsReports.AppendNode(New Object() {"Payment Type by Customer"}, 121)
        Me.tsReports.AppendNode(New Object() {"Allowance (Entertainment)"}, 121)
        Me.tsReports.AppendNode(New Object() {"Allowance (Entertainment) With Details by Customer"}, 121)
        Me.tsReports.AppendNode(New Object() {"Allowance (OC)"}, 121)
        Me.tsReports.AppendNode(New Object() {"Allowance (OC) With Details by Customer"}, 121)
        Me.tsReports.AppendNode(New Object() {"Aging"}, 121)
        Me.tsReports.AppendNode(New Object() {"Incomplete Payment Receipts"}, 121)
        Me.tsReports.AppendNode(New Object() {"Sales By Points"}, 121)
        Me.tsReports.AppendNode(New Object() {"Credits Cards By Day"}, 121)
        Me.tsReports.AppendNode(New Object() {"Credits Cards By Month"}, 121)
        Me.tsReports.AppendNode(New Object() {"Seleted Payment Type Report"}, 121)
        Me.tsReports.AppendNode(New Object() {"Bank Card Payment History"}, 121)
        Me.tsReports.AppendNode(New Object() {"Room Service"}, 121)
        Me.tsReports.AppendNode(New Object() {"Total Bank Charges"}, 121)
        Me.tsReports.AppendNode(New Object() {"Special/Mall Reports (* Only date from is used)"}, -1)
        Me.tsReports.AppendNode(New Object() {"Hourly Report*"}, 143)
        Me.tsReports.AppendNode(New Object() {"Hourly Report For JalraVan*"}, 143)
        Me.tsReports.AppendNode(New Object() {"JalraVan Report Generator"}, 143)
        Me.tsReports.AppendNode(New Object() {"Hourly Report For Design Village*"}, 143)
        Me.tsReports.AppendNode(New Object() {"TEQ Solutions SDN BHD*"}, 143)
        Me.tsReports.AppendNode(New Object() {"Hourly Report (80mm)*"}, 143)
        Me.tsReports.AppendNode(New Object() {"Far East Organization*"}, 143)
        Me.tsReports.AppendNode(New Object() {"Capitaland*"}, 143)
        Me.tsReports.AppendNode(New Object() {"Gateway@KLIA2"}, 143)
        Me.tsReports.AppendNode(New Object() {"West Coast Plaza*"}, 143)
        Me.tsReports.AppendNode(New Object() {"The Quill City Mall*"}, 143)
        Me.tsReports.AppendNode(New Object() {"Sungei Wang Plaza*"}, 143)
        Me.tsReports.AppendNode(New Object() {"One Utama Mall*"}, 143)
        Me.tsReports.AppendNode(New Object() {"Paradigm Mall*"}, 143)
        Me.tsReports.AppendNode(New Object() {"Hourly Report For The Seletar Mall*"}, 143)
        Me.tsReports.AppendNode(New Object() {"Dpulze Mall*"}, 143)
        Me.tsReports.AppendNode(New Object() {"Atria Mall"}, 143)
        Me.tsReports.AppendNode(New Object() {"Kuantan City Mall*"}, 143)
        Me.tsReports.AppendNode(New Object() {"Melawati Mall*"}, 143)
        Me.tsReports.AppendNode(New Object() {"Hourly Report For Jurong Point*"}, 143)
        Me.tsReports.AppendNode(New Object() {"City Square*"}, 143)
        Me.tsReports.AppendNode(New Object() {"IOI City Mall*"}, 143)
        Me.tsReports.AppendNode(New Object() {"Tangent 360 JSON*"}, 143)
        Me.tsReports.EndUnboundLoad()
        Me.tsReports.OptionsBehavior.Editable = False
        Me.tsReports.OptionsFind.AlwaysVisible = True
        Me.tsReports.OptionsView.AutoWidth = False
        Me.tsReports.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFocus
        Me.tsReports.Size = New System.Drawing.Size(489, 588)
        Me.tsReports.TabIndex = 133
        '
        'Reports
        '
        Me.Reports.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Reports.AppearanceCell.Options.UseFont = True
        Me.Reports.Caption = "Reports"
        Me.Reports.FieldName = "Reports"
        Me.Reports.MinWidth = 52
        Me.Reports.Name = "Reports"
        Me.Reports.Visible = True
        Me.Reports.VisibleIndex = 0
        Me.Reports.Width = 400
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox3)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(932, 678)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(932, 717)
        Me.ToolStripContainer1.TabIndex = 130
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnReportSetting, Me.tsBtnReportEmail})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(107, 39)
        Me.ToolStrip1.TabIndex = 84
        '
        'tsBtnReportSetting
        '
        Me.tsBtnReportSetting.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnReportSetting.Image = CType(resources.GetObject("tsBtnReportSetting.Image"), System.Drawing.Image)
        Me.tsBtnReportSetting.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnReportSetting.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnReportSetting.Name = "tsBtnReportSetting"
        Me.tsBtnReportSetting.Size = New System.Drawing.Size(95, 36)
        Me.tsBtnReportSetting.Text = "Setting"
        '
        'tsBtnReportEmail
        '
        Me.tsBtnReportEmail.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsBtnReportEmail.Image = Global.JalveRio.My.Resources.Resources.email_forward_32
        Me.tsBtnReportEmail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnReportEmail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnReportEmail.Name = "tsBtnReportEmail"
        Me.tsBtnReportEmail.Size = New System.Drawing.Size(84, 36)
        Me.tsBtnReportEmail.Text = "Email"
        Me.tsBtnReportEmail.Visible = False
        '
        'frmReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(932, 717)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmReports"
        Me.Text = "Reports"
        Me.TopMost = True
        Me.GroupBox3.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.tsReports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
