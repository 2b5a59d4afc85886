Partial Class frmOptoJobSheet
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptoJobSheet))
        Me.tscJob = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.txtLEye = New System.Windows.Forms.TextBox()
        Me.txtREye = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkPrintREye = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtRemarkR = New System.Windows.Forms.TextBox()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.txtPrefix = New System.Windows.Forms.TextBox()
        Me.txtJobNo = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.chkPrintLEye = New System.Windows.Forms.CheckBox()
        Me.txtReceiptNo = New System.Windows.Forms.TextBox()
        Me.pbREye = New System.Windows.Forms.PictureBox()
        Me.btnLoadReceipt = New System.Windows.Forms.Button()
        Me.txtRemarkL = New System.Windows.Forms.TextBox()
        Me.dtpJobDate = New System.Windows.Forms.DateTimePicker()
        Me.btnNewR = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtHistory = New System.Windows.Forms.TextBox()
        Me.btnLoadCustomer = New System.Windows.Forms.Button()
        Me.btnModifyR = New System.Windows.Forms.Button()
        Me.txtCustomerName = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnRevertR = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnNewL = New System.Windows.Forms.Button()
        Me.txtFrame = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnRevertL = New System.Windows.Forms.Button()
        Me.txtLenses = New System.Windows.Forms.TextBox()
        Me.btnModifyL = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.txtLADDVA = New System.Windows.Forms.TextBox()
        Me.txtRADDVA = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.txtLDIA = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtRDIA = New System.Windows.Forms.TextBox()
        Me.txtLBC = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txtRBC = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtLPD = New System.Windows.Forms.TextBox()
        Me.txtRPD = New System.Windows.Forms.TextBox()
        Me.txtLOCHT = New System.Windows.Forms.TextBox()
        Me.txtLSegHT = New System.Windows.Forms.TextBox()
        Me.chkPrintInfo = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtROCHT = New System.Windows.Forms.TextBox()
        Me.txtRSegHT = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtLADD = New System.Windows.Forms.TextBox()
        Me.txtLVA = New System.Windows.Forms.TextBox()
        Me.txtRADD = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtRVA = New System.Windows.Forms.TextBox()
        Me.txtLAX = New System.Windows.Forms.TextBox()
        Me.txtRAX = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtLCYL = New System.Windows.Forms.TextBox()
        Me.txtRCYL = New System.Windows.Forms.TextBox()
        Me.txtLSPH = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtRSPH = New System.Windows.Forms.TextBox()
        Me.txtNPD = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblNPD = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.txtLADDVAPrev = New System.Windows.Forms.TextBox()
        Me.txtRADDVAPrev = New System.Windows.Forms.TextBox()
        Me.txtLDIAPrev = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtRDIAPrev = New System.Windows.Forms.TextBox()
        Me.txtLBCPrev = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtRBCPrev = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.cboTypePrev = New System.Windows.Forms.ComboBox()
        Me.btnLoadPrevious = New System.Windows.Forms.Button()
        Me.dtpDatePrev = New System.Windows.Forms.DateTimePicker()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtLPDPrev = New System.Windows.Forms.TextBox()
        Me.txtRPDPrev = New System.Windows.Forms.TextBox()
        Me.txtLOCHTPrev = New System.Windows.Forms.TextBox()
        Me.txtLSegHTPrev = New System.Windows.Forms.TextBox()
        Me.chkPrintInfoPrev = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtROCHTPrev = New System.Windows.Forms.TextBox()
        Me.txtRSegHTPrev = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtLADDPrev = New System.Windows.Forms.TextBox()
        Me.txtLVAPrev = New System.Windows.Forms.TextBox()
        Me.txtRADDPrev = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtRVAPrev = New System.Windows.Forms.TextBox()
        Me.txtLAXPrev = New System.Windows.Forms.TextBox()
        Me.txtRAXPrev = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtLCYLPrev = New System.Windows.Forms.TextBox()
        Me.txtRCYLPrev = New System.Windows.Forms.TextBox()
        Me.txtLSPHPrev = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtRSPHPrev = New System.Windows.Forms.TextBox()
        Me.txtNPDPrev = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txtLADDVAPres = New System.Windows.Forms.TextBox()
        Me.txtRADDVAPres = New System.Windows.Forms.TextBox()
        Me.txtLDIAPres = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txtRDIAPres = New System.Windows.Forms.TextBox()
        Me.txtLBCPres = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.txtRBCPres = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.cboTypePres = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtLPDPres = New System.Windows.Forms.TextBox()
        Me.txtRPDPres = New System.Windows.Forms.TextBox()
        Me.txtLOCHTPres = New System.Windows.Forms.TextBox()
        Me.txtLSegHTPres = New System.Windows.Forms.TextBox()
        Me.chkPrintInfoPres = New System.Windows.Forms.CheckBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtROCHTPres = New System.Windows.Forms.TextBox()
        Me.txtRSegHTPres = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtLVAPres = New System.Windows.Forms.TextBox()
        Me.txtRVAPres = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.txtLADDPres = New System.Windows.Forms.TextBox()
        Me.txtRADDPres = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtLAXPres = New System.Windows.Forms.TextBox()
        Me.txtRAXPres = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtLCYLPres = New System.Windows.Forms.TextBox()
        Me.txtRCYLPres = New System.Windows.Forms.TextBox()
        Me.txtLSPHPres = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtRSPHPres = New System.Windows.Forms.TextBox()
        Me.txtNPDPres = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.pbLEye = New System.Windows.Forms.PictureBox()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.gcPurchaseHistory = New DevExpress.XtraGrid.GridControl()
        Me.gvPurchaseHistory = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcReceipt = New DevExpress.XtraGrid.GridControl()
        Me.gvReceipt = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.pgcOptoJobSheetImg = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSetting = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnSaveAs = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnOpen = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayoutSharedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnUploadImg = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDownloadImg = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDlg = New System.Windows.Forms.SaveFileDialog()
        Me.tscJob.ContentPanel.SuspendLayout()
        Me.tscJob.TopToolStripPanel.SuspendLayout()
        Me.tscJob.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.pbREye, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.pbLEye, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.gcPurchaseHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPurchaseHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.pgcOptoJobSheetImg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tscJob
        '
        '
        'tscJob.ContentPanel
        '
        Me.tscJob.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.tscJob.ContentPanel, "tscJob.ContentPanel")
        resources.ApplyResources(Me.tscJob, "tscJob")
        Me.tscJob.Name = "tscJob"
        '
        'tscJob.TopToolStripPanel
        '
        Me.tscJob.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtLEye)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtREye)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkPrintREye)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label15)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtRemarkR)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtRemark)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtPrefix)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtJobNo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label41)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label17)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkPrintLEye)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtReceiptNo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pbREye)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnLoadReceipt)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtRemarkL)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpJobDate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnNewR)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtHistory)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnLoadCustomer)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnModifyR)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtCustomerName)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label42)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnRevertR)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label12)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnNewL)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtFrame)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label21)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label13)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnRevertL)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtLenses)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnModifyL)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.pbLEye)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl2)
        '
        'txtLEye
        '
        resources.ApplyResources(Me.txtLEye, "txtLEye")
        Me.txtLEye.Name = "txtLEye"
        '
        'txtREye
        '
        resources.ApplyResources(Me.txtREye, "txtREye")
        Me.txtREye.Name = "txtREye"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'chkPrintREye
        '
        resources.ApplyResources(Me.chkPrintREye, "chkPrintREye")
        Me.chkPrintREye.Name = "chkPrintREye"
        Me.chkPrintREye.UseVisualStyleBackColor = True
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'txtRemarkR
        '
        resources.ApplyResources(Me.txtRemarkR, "txtRemarkR")
        Me.txtRemarkR.Name = "txtRemarkR"
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'txtPrefix
        '
        resources.ApplyResources(Me.txtPrefix, "txtPrefix")
        Me.txtPrefix.Name = "txtPrefix"
        Me.txtPrefix.ReadOnly = True
        '
        'txtJobNo
        '
        resources.ApplyResources(Me.txtJobNo, "txtJobNo")
        Me.txtJobNo.Name = "txtJobNo"
        Me.txtJobNo.ReadOnly = True
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'chkPrintLEye
        '
        resources.ApplyResources(Me.chkPrintLEye, "chkPrintLEye")
        Me.chkPrintLEye.Name = "chkPrintLEye"
        Me.chkPrintLEye.UseVisualStyleBackColor = True
        '
        'txtReceiptNo
        '
        resources.ApplyResources(Me.txtReceiptNo, "txtReceiptNo")
        Me.txtReceiptNo.Name = "txtReceiptNo"
        '
        'pbREye
        '
        Me.pbREye.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.pbREye, "pbREye")
        Me.pbREye.Name = "pbREye"
        Me.pbREye.TabStop = False
        '
        'btnLoadReceipt
        '
        resources.ApplyResources(Me.btnLoadReceipt, "btnLoadReceipt")
        Me.btnLoadReceipt.Name = "btnLoadReceipt"
        Me.btnLoadReceipt.UseVisualStyleBackColor = True
        '
        'txtRemarkL
        '
        resources.ApplyResources(Me.txtRemarkL, "txtRemarkL")
        Me.txtRemarkL.Name = "txtRemarkL"
        '
        'dtpJobDate
        '
        resources.ApplyResources(Me.dtpJobDate, "dtpJobDate")
        Me.dtpJobDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpJobDate.Name = "dtpJobDate"
        '
        'btnNewR
        '
        resources.ApplyResources(Me.btnNewR, "btnNewR")
        Me.btnNewR.Name = "btnNewR"
        Me.btnNewR.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtHistory
        '
        resources.ApplyResources(Me.txtHistory, "txtHistory")
        Me.txtHistory.Name = "txtHistory"
        '
        'btnLoadCustomer
        '
        resources.ApplyResources(Me.btnLoadCustomer, "btnLoadCustomer")
        Me.btnLoadCustomer.Name = "btnLoadCustomer"
        Me.btnLoadCustomer.UseVisualStyleBackColor = True
        '
        'btnModifyR
        '
        resources.ApplyResources(Me.btnModifyR, "btnModifyR")
        Me.btnModifyR.Name = "btnModifyR"
        Me.btnModifyR.UseVisualStyleBackColor = True
        '
        'txtCustomerName
        '
        resources.ApplyResources(Me.txtCustomerName, "txtCustomerName")
        Me.txtCustomerName.Name = "txtCustomerName"
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnRevertR
        '
        resources.ApplyResources(Me.btnRevertR, "btnRevertR")
        Me.btnRevertR.Name = "btnRevertR"
        Me.btnRevertR.UseVisualStyleBackColor = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'btnNewL
        '
        resources.ApplyResources(Me.btnNewL, "btnNewL")
        Me.btnNewL.Name = "btnNewL"
        Me.btnNewL.UseVisualStyleBackColor = True
        '
        'txtFrame
        '
        resources.ApplyResources(Me.txtFrame, "txtFrame")
        Me.txtFrame.Name = "txtFrame"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'btnRevertL
        '
        resources.ApplyResources(Me.btnRevertL, "btnRevertL")
        Me.btnRevertL.Name = "btnRevertL"
        Me.btnRevertL.UseVisualStyleBackColor = True
        '
        'txtLenses
        '
        resources.ApplyResources(Me.txtLenses, "txtLenses")
        Me.txtLenses.Name = "txtLenses"
        '
        'btnModifyL
        '
        resources.ApplyResources(Me.btnModifyL, "btnModifyL")
        Me.btnModifyL.Name = "btnModifyL"
        Me.btnModifyL.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label52)
        Me.GroupBox1.Controls.Add(Me.txtLADDVA)
        Me.GroupBox1.Controls.Add(Me.txtRADDVA)
        Me.GroupBox1.Controls.Add(Me.Label45)
        Me.GroupBox1.Controls.Add(Me.cboType)
        Me.GroupBox1.Controls.Add(Me.txtLDIA)
        Me.GroupBox1.Controls.Add(Me.Label44)
        Me.GroupBox1.Controls.Add(Me.txtRDIA)
        Me.GroupBox1.Controls.Add(Me.txtLBC)
        Me.GroupBox1.Controls.Add(Me.Label43)
        Me.GroupBox1.Controls.Add(Me.txtRBC)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.txtLPD)
        Me.GroupBox1.Controls.Add(Me.txtRPD)
        Me.GroupBox1.Controls.Add(Me.txtLOCHT)
        Me.GroupBox1.Controls.Add(Me.txtLSegHT)
        Me.GroupBox1.Controls.Add(Me.chkPrintInfo)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.txtROCHT)
        Me.GroupBox1.Controls.Add(Me.txtRSegHT)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtLADD)
        Me.GroupBox1.Controls.Add(Me.txtLVA)
        Me.GroupBox1.Controls.Add(Me.txtRADD)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.txtRVA)
        Me.GroupBox1.Controls.Add(Me.txtLAX)
        Me.GroupBox1.Controls.Add(Me.txtRAX)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtLCYL)
        Me.GroupBox1.Controls.Add(Me.txtRCYL)
        Me.GroupBox1.Controls.Add(Me.txtLSPH)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtRSPH)
        Me.GroupBox1.Controls.Add(Me.txtNPD)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.lblNPD)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
        '
        'txtLADDVA
        '
        resources.ApplyResources(Me.txtLADDVA, "txtLADDVA")
        Me.txtLADDVA.Name = "txtLADDVA"
        '
        'txtRADDVA
        '
        resources.ApplyResources(Me.txtRADDVA, "txtRADDVA")
        Me.txtRADDVA.Name = "txtRADDVA"
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        '
        'cboType
        '
        Me.cboType.FormattingEnabled = True
        Me.cboType.Items.AddRange(New Object() {resources.GetString("cboType.Items"), resources.GetString("cboType.Items1")})
        resources.ApplyResources(Me.cboType, "cboType")
        Me.cboType.Name = "cboType"
        '
        'txtLDIA
        '
        resources.ApplyResources(Me.txtLDIA, "txtLDIA")
        Me.txtLDIA.Name = "txtLDIA"
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Name = "Label44"
        '
        'txtRDIA
        '
        resources.ApplyResources(Me.txtRDIA, "txtRDIA")
        Me.txtRDIA.Name = "txtRDIA"
        '
        'txtLBC
        '
        resources.ApplyResources(Me.txtLBC, "txtLBC")
        Me.txtLBC.Name = "txtLBC"
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Name = "Label43"
        '
        'txtRBC
        '
        resources.ApplyResources(Me.txtRBC, "txtRBC")
        Me.txtRBC.Name = "txtRBC"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'txtLPD
        '
        resources.ApplyResources(Me.txtLPD, "txtLPD")
        Me.txtLPD.Name = "txtLPD"
        '
        'txtRPD
        '
        resources.ApplyResources(Me.txtRPD, "txtRPD")
        Me.txtRPD.Name = "txtRPD"
        '
        'txtLOCHT
        '
        resources.ApplyResources(Me.txtLOCHT, "txtLOCHT")
        Me.txtLOCHT.Name = "txtLOCHT"
        '
        'txtLSegHT
        '
        resources.ApplyResources(Me.txtLSegHT, "txtLSegHT")
        Me.txtLSegHT.Name = "txtLSegHT"
        '
        'chkPrintInfo
        '
        resources.ApplyResources(Me.chkPrintInfo, "chkPrintInfo")
        Me.chkPrintInfo.Checked = True
        Me.chkPrintInfo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPrintInfo.Name = "chkPrintInfo"
        Me.chkPrintInfo.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'txtROCHT
        '
        resources.ApplyResources(Me.txtROCHT, "txtROCHT")
        Me.txtROCHT.Name = "txtROCHT"
        '
        'txtRSegHT
        '
        resources.ApplyResources(Me.txtRSegHT, "txtRSegHT")
        Me.txtRSegHT.Name = "txtRSegHT"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtLADD
        '
        resources.ApplyResources(Me.txtLADD, "txtLADD")
        Me.txtLADD.Name = "txtLADD"
        '
        'txtLVA
        '
        resources.ApplyResources(Me.txtLVA, "txtLVA")
        Me.txtLVA.Name = "txtLVA"
        '
        'txtRADD
        '
        resources.ApplyResources(Me.txtRADD, "txtRADD")
        Me.txtRADD.Name = "txtRADD"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtRVA
        '
        resources.ApplyResources(Me.txtRVA, "txtRVA")
        Me.txtRVA.Name = "txtRVA"
        '
        'txtLAX
        '
        resources.ApplyResources(Me.txtLAX, "txtLAX")
        Me.txtLAX.Name = "txtLAX"
        '
        'txtRAX
        '
        resources.ApplyResources(Me.txtRAX, "txtRAX")
        Me.txtRAX.Name = "txtRAX"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtLCYL
        '
        resources.ApplyResources(Me.txtLCYL, "txtLCYL")
        Me.txtLCYL.Name = "txtLCYL"
        '
        'txtRCYL
        '
        resources.ApplyResources(Me.txtRCYL, "txtRCYL")
        Me.txtRCYL.Name = "txtRCYL"
        '
        'txtLSPH
        '
        resources.ApplyResources(Me.txtLSPH, "txtLSPH")
        Me.txtLSPH.Name = "txtLSPH"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtRSPH
        '
        resources.ApplyResources(Me.txtRSPH, "txtRSPH")
        Me.txtRSPH.Name = "txtRSPH"
        '
        'txtNPD
        '
        resources.ApplyResources(Me.txtNPD, "txtNPD")
        Me.txtNPD.Name = "txtNPD"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'lblNPD
        '
        resources.ApplyResources(Me.lblNPD, "lblNPD")
        Me.lblNPD.Name = "lblNPD"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label53)
        Me.GroupBox2.Controls.Add(Me.txtLADDVAPrev)
        Me.GroupBox2.Controls.Add(Me.txtRADDVAPrev)
        Me.GroupBox2.Controls.Add(Me.txtLDIAPrev)
        Me.GroupBox2.Controls.Add(Me.Label48)
        Me.GroupBox2.Controls.Add(Me.txtRDIAPrev)
        Me.GroupBox2.Controls.Add(Me.txtLBCPrev)
        Me.GroupBox2.Controls.Add(Me.Label49)
        Me.GroupBox2.Controls.Add(Me.txtRBCPrev)
        Me.GroupBox2.Controls.Add(Me.Label46)
        Me.GroupBox2.Controls.Add(Me.cboTypePrev)
        Me.GroupBox2.Controls.Add(Me.btnLoadPrevious)
        Me.GroupBox2.Controls.Add(Me.dtpDatePrev)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.txtLPDPrev)
        Me.GroupBox2.Controls.Add(Me.txtRPDPrev)
        Me.GroupBox2.Controls.Add(Me.txtLOCHTPrev)
        Me.GroupBox2.Controls.Add(Me.txtLSegHTPrev)
        Me.GroupBox2.Controls.Add(Me.chkPrintInfoPrev)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.txtROCHTPrev)
        Me.GroupBox2.Controls.Add(Me.txtRSegHTPrev)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.txtLADDPrev)
        Me.GroupBox2.Controls.Add(Me.txtLVAPrev)
        Me.GroupBox2.Controls.Add(Me.txtRADDPrev)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.txtRVAPrev)
        Me.GroupBox2.Controls.Add(Me.txtLAXPrev)
        Me.GroupBox2.Controls.Add(Me.txtRAXPrev)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.txtLCYLPrev)
        Me.GroupBox2.Controls.Add(Me.txtRCYLPrev)
        Me.GroupBox2.Controls.Add(Me.txtLSPHPrev)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.txtRSPHPrev)
        Me.GroupBox2.Controls.Add(Me.txtNPDPrev)
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.Label29)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label53
        '
        resources.ApplyResources(Me.Label53, "Label53")
        Me.Label53.Name = "Label53"
        '
        'txtLADDVAPrev
        '
        resources.ApplyResources(Me.txtLADDVAPrev, "txtLADDVAPrev")
        Me.txtLADDVAPrev.Name = "txtLADDVAPrev"
        '
        'txtRADDVAPrev
        '
        resources.ApplyResources(Me.txtRADDVAPrev, "txtRADDVAPrev")
        Me.txtRADDVAPrev.Name = "txtRADDVAPrev"
        '
        'txtLDIAPrev
        '
        resources.ApplyResources(Me.txtLDIAPrev, "txtLDIAPrev")
        Me.txtLDIAPrev.Name = "txtLDIAPrev"
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'txtRDIAPrev
        '
        resources.ApplyResources(Me.txtRDIAPrev, "txtRDIAPrev")
        Me.txtRDIAPrev.Name = "txtRDIAPrev"
        '
        'txtLBCPrev
        '
        resources.ApplyResources(Me.txtLBCPrev, "txtLBCPrev")
        Me.txtLBCPrev.Name = "txtLBCPrev"
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Name = "Label49"
        '
        'txtRBCPrev
        '
        resources.ApplyResources(Me.txtRBCPrev, "txtRBCPrev")
        Me.txtRBCPrev.Name = "txtRBCPrev"
        '
        'Label46
        '
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.Name = "Label46"
        '
        'cboTypePrev
        '
        Me.cboTypePrev.FormattingEnabled = True
        Me.cboTypePrev.Items.AddRange(New Object() {resources.GetString("cboTypePrev.Items"), resources.GetString("cboTypePrev.Items1")})
        resources.ApplyResources(Me.cboTypePrev, "cboTypePrev")
        Me.cboTypePrev.Name = "cboTypePrev"
        '
        'btnLoadPrevious
        '
        resources.ApplyResources(Me.btnLoadPrevious, "btnLoadPrevious")
        Me.btnLoadPrevious.Name = "btnLoadPrevious"
        Me.btnLoadPrevious.UseVisualStyleBackColor = True
        '
        'dtpDatePrev
        '
        resources.ApplyResources(Me.dtpDatePrev, "dtpDatePrev")
        Me.dtpDatePrev.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDatePrev.Name = "dtpDatePrev"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'txtLPDPrev
        '
        resources.ApplyResources(Me.txtLPDPrev, "txtLPDPrev")
        Me.txtLPDPrev.Name = "txtLPDPrev"
        '
        'txtRPDPrev
        '
        resources.ApplyResources(Me.txtRPDPrev, "txtRPDPrev")
        Me.txtRPDPrev.Name = "txtRPDPrev"
        '
        'txtLOCHTPrev
        '
        resources.ApplyResources(Me.txtLOCHTPrev, "txtLOCHTPrev")
        Me.txtLOCHTPrev.Name = "txtLOCHTPrev"
        '
        'txtLSegHTPrev
        '
        resources.ApplyResources(Me.txtLSegHTPrev, "txtLSegHTPrev")
        Me.txtLSegHTPrev.Name = "txtLSegHTPrev"
        '
        'chkPrintInfoPrev
        '
        resources.ApplyResources(Me.chkPrintInfoPrev, "chkPrintInfoPrev")
        Me.chkPrintInfoPrev.Name = "chkPrintInfoPrev"
        Me.chkPrintInfoPrev.UseVisualStyleBackColor = True
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'txtROCHTPrev
        '
        resources.ApplyResources(Me.txtROCHTPrev, "txtROCHTPrev")
        Me.txtROCHTPrev.Name = "txtROCHTPrev"
        '
        'txtRSegHTPrev
        '
        resources.ApplyResources(Me.txtRSegHTPrev, "txtRSegHTPrev")
        Me.txtRSegHTPrev.Name = "txtRSegHTPrev"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'txtLADDPrev
        '
        resources.ApplyResources(Me.txtLADDPrev, "txtLADDPrev")
        Me.txtLADDPrev.Name = "txtLADDPrev"
        '
        'txtLVAPrev
        '
        resources.ApplyResources(Me.txtLVAPrev, "txtLVAPrev")
        Me.txtLVAPrev.Name = "txtLVAPrev"
        '
        'txtRADDPrev
        '
        resources.ApplyResources(Me.txtRADDPrev, "txtRADDPrev")
        Me.txtRADDPrev.Name = "txtRADDPrev"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'txtRVAPrev
        '
        resources.ApplyResources(Me.txtRVAPrev, "txtRVAPrev")
        Me.txtRVAPrev.Name = "txtRVAPrev"
        '
        'txtLAXPrev
        '
        resources.ApplyResources(Me.txtLAXPrev, "txtLAXPrev")
        Me.txtLAXPrev.Name = "txtLAXPrev"
        '
        'txtRAXPrev
        '
        resources.ApplyResources(Me.txtRAXPrev, "txtRAXPrev")
        Me.txtRAXPrev.Name = "txtRAXPrev"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'txtLCYLPrev
        '
        resources.ApplyResources(Me.txtLCYLPrev, "txtLCYLPrev")
        Me.txtLCYLPrev.Name = "txtLCYLPrev"
        '
        'txtRCYLPrev
        '
        resources.ApplyResources(Me.txtRCYLPrev, "txtRCYLPrev")
        Me.txtRCYLPrev.Name = "txtRCYLPrev"
        '
        'txtLSPHPrev
        '
        resources.ApplyResources(Me.txtLSPHPrev, "txtLSPHPrev")
        Me.txtLSPHPrev.Name = "txtLSPHPrev"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'txtRSPHPrev
        '
        resources.ApplyResources(Me.txtRSPHPrev, "txtRSPHPrev")
        Me.txtRSPHPrev.Name = "txtRSPHPrev"
        '
        'txtNPDPrev
        '
        resources.ApplyResources(Me.txtNPDPrev, "txtNPDPrev")
        Me.txtNPDPrev.Name = "txtNPDPrev"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label54)
        Me.GroupBox3.Controls.Add(Me.txtLADDVAPres)
        Me.GroupBox3.Controls.Add(Me.txtRADDVAPres)
        Me.GroupBox3.Controls.Add(Me.txtLDIAPres)
        Me.GroupBox3.Controls.Add(Me.Label50)
        Me.GroupBox3.Controls.Add(Me.txtRDIAPres)
        Me.GroupBox3.Controls.Add(Me.txtLBCPres)
        Me.GroupBox3.Controls.Add(Me.Label51)
        Me.GroupBox3.Controls.Add(Me.txtRBCPres)
        Me.GroupBox3.Controls.Add(Me.Label47)
        Me.GroupBox3.Controls.Add(Me.cboTypePres)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Controls.Add(Me.txtLPDPres)
        Me.GroupBox3.Controls.Add(Me.txtRPDPres)
        Me.GroupBox3.Controls.Add(Me.txtLOCHTPres)
        Me.GroupBox3.Controls.Add(Me.txtLSegHTPres)
        Me.GroupBox3.Controls.Add(Me.chkPrintInfoPres)
        Me.GroupBox3.Controls.Add(Me.Label31)
        Me.GroupBox3.Controls.Add(Me.Label32)
        Me.GroupBox3.Controls.Add(Me.txtROCHTPres)
        Me.GroupBox3.Controls.Add(Me.txtRSegHTPres)
        Me.GroupBox3.Controls.Add(Me.Label33)
        Me.GroupBox3.Controls.Add(Me.Label34)
        Me.GroupBox3.Controls.Add(Me.txtLVAPres)
        Me.GroupBox3.Controls.Add(Me.txtRVAPres)
        Me.GroupBox3.Controls.Add(Me.Label35)
        Me.GroupBox3.Controls.Add(Me.txtLADDPres)
        Me.GroupBox3.Controls.Add(Me.txtRADDPres)
        Me.GroupBox3.Controls.Add(Me.Label36)
        Me.GroupBox3.Controls.Add(Me.txtLAXPres)
        Me.GroupBox3.Controls.Add(Me.txtRAXPres)
        Me.GroupBox3.Controls.Add(Me.Label37)
        Me.GroupBox3.Controls.Add(Me.txtLCYLPres)
        Me.GroupBox3.Controls.Add(Me.txtRCYLPres)
        Me.GroupBox3.Controls.Add(Me.txtLSPHPres)
        Me.GroupBox3.Controls.Add(Me.Label38)
        Me.GroupBox3.Controls.Add(Me.txtRSPHPres)
        Me.GroupBox3.Controls.Add(Me.txtNPDPres)
        Me.GroupBox3.Controls.Add(Me.Label39)
        Me.GroupBox3.Controls.Add(Me.Label40)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Label54
        '
        resources.ApplyResources(Me.Label54, "Label54")
        Me.Label54.Name = "Label54"
        '
        'txtLADDVAPres
        '
        resources.ApplyResources(Me.txtLADDVAPres, "txtLADDVAPres")
        Me.txtLADDVAPres.Name = "txtLADDVAPres"
        '
        'txtRADDVAPres
        '
        resources.ApplyResources(Me.txtRADDVAPres, "txtRADDVAPres")
        Me.txtRADDVAPres.Name = "txtRADDVAPres"
        '
        'txtLDIAPres
        '
        resources.ApplyResources(Me.txtLDIAPres, "txtLDIAPres")
        Me.txtLDIAPres.Name = "txtLDIAPres"
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
        '
        'txtRDIAPres
        '
        resources.ApplyResources(Me.txtRDIAPres, "txtRDIAPres")
        Me.txtRDIAPres.Name = "txtRDIAPres"
        '
        'txtLBCPres
        '
        resources.ApplyResources(Me.txtLBCPres, "txtLBCPres")
        Me.txtLBCPres.Name = "txtLBCPres"
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Name = "Label51"
        '
        'txtRBCPres
        '
        resources.ApplyResources(Me.txtRBCPres, "txtRBCPres")
        Me.txtRBCPres.Name = "txtRBCPres"
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Name = "Label47"
        '
        'cboTypePres
        '
        Me.cboTypePres.FormattingEnabled = True
        Me.cboTypePres.Items.AddRange(New Object() {resources.GetString("cboTypePres.Items"), resources.GetString("cboTypePres.Items1")})
        resources.ApplyResources(Me.cboTypePres, "cboTypePres")
        Me.cboTypePres.Name = "cboTypePres"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'txtLPDPres
        '
        resources.ApplyResources(Me.txtLPDPres, "txtLPDPres")
        Me.txtLPDPres.Name = "txtLPDPres"
        '
        'txtRPDPres
        '
        resources.ApplyResources(Me.txtRPDPres, "txtRPDPres")
        Me.txtRPDPres.Name = "txtRPDPres"
        '
        'txtLOCHTPres
        '
        resources.ApplyResources(Me.txtLOCHTPres, "txtLOCHTPres")
        Me.txtLOCHTPres.Name = "txtLOCHTPres"
        '
        'txtLSegHTPres
        '
        resources.ApplyResources(Me.txtLSegHTPres, "txtLSegHTPres")
        Me.txtLSegHTPres.Name = "txtLSegHTPres"
        '
        'chkPrintInfoPres
        '
        resources.ApplyResources(Me.chkPrintInfoPres, "chkPrintInfoPres")
        Me.chkPrintInfoPres.Name = "chkPrintInfoPres"
        Me.chkPrintInfoPres.UseVisualStyleBackColor = True
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'txtROCHTPres
        '
        resources.ApplyResources(Me.txtROCHTPres, "txtROCHTPres")
        Me.txtROCHTPres.Name = "txtROCHTPres"
        '
        'txtRSegHTPres
        '
        resources.ApplyResources(Me.txtRSegHTPres, "txtRSegHTPres")
        Me.txtRSegHTPres.Name = "txtRSegHTPres"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'txtLVAPres
        '
        resources.ApplyResources(Me.txtLVAPres, "txtLVAPres")
        Me.txtLVAPres.Name = "txtLVAPres"
        '
        'txtRVAPres
        '
        resources.ApplyResources(Me.txtRVAPres, "txtRVAPres")
        Me.txtRVAPres.Name = "txtRVAPres"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'txtLADDPres
        '
        resources.ApplyResources(Me.txtLADDPres, "txtLADDPres")
        Me.txtLADDPres.Name = "txtLADDPres"
        '
        'txtRADDPres
        '
        resources.ApplyResources(Me.txtRADDPres, "txtRADDPres")
        Me.txtRADDPres.Name = "txtRADDPres"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'txtLAXPres
        '
        resources.ApplyResources(Me.txtLAXPres, "txtLAXPres")
        Me.txtLAXPres.Name = "txtLAXPres"
        '
        'txtRAXPres
        '
        resources.ApplyResources(Me.txtRAXPres, "txtRAXPres")
        Me.txtRAXPres.Name = "txtRAXPres"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'txtLCYLPres
        '
        resources.ApplyResources(Me.txtLCYLPres, "txtLCYLPres")
        Me.txtLCYLPres.Name = "txtLCYLPres"
        '
        'txtRCYLPres
        '
        resources.ApplyResources(Me.txtRCYLPres, "txtRCYLPres")
        Me.txtRCYLPres.Name = "txtRCYLPres"
        '
        'txtLSPHPres
        '
        resources.ApplyResources(Me.txtLSPHPres, "txtLSPHPres")
        Me.txtLSPHPres.Name = "txtLSPHPres"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'txtRSPHPres
        '
        resources.ApplyResources(Me.txtRSPHPres, "txtRSPHPres")
        Me.txtRSPHPres.Name = "txtRSPHPres"
        '
        'txtNPDPres
        '
        resources.ApplyResources(Me.txtNPDPres, "txtNPDPres")
        Me.txtNPDPres.Name = "txtNPDPres"
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'pbLEye
        '
        Me.pbLEye.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.pbLEye, "pbLEye")
        Me.pbLEye.Name = "pbLEye"
        Me.pbLEye.TabStop = False
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        resources.ApplyResources(Me.TabControl2, "TabControl2")
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.SplitContainer2)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcPurchaseHistory)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.gcReceipt)
        '
        'gcPurchaseHistory
        '
        resources.ApplyResources(Me.gcPurchaseHistory, "gcPurchaseHistory")
        Me.gcPurchaseHistory.MainView = Me.gvPurchaseHistory
        Me.gcPurchaseHistory.Name = "gcPurchaseHistory"
        Me.gcPurchaseHistory.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPurchaseHistory})
        '
        'gvPurchaseHistory
        '
        Me.gvPurchaseHistory.GridControl = Me.gcPurchaseHistory
        Me.gvPurchaseHistory.Name = "gvPurchaseHistory"
        '
        'gcReceipt
        '
        resources.ApplyResources(Me.gcReceipt, "gcReceipt")
        Me.gcReceipt.MainView = Me.gvReceipt
        Me.gcReceipt.Name = "gcReceipt"
        Me.gcReceipt.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvReceipt})
        '
        'gvReceipt
        '
        Me.gvReceipt.GridControl = Me.gcReceipt
        Me.gvReceipt.Name = "gvReceipt"
        '
        'TabPage4
        '
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Controls.Add(Me.pgcOptoJobSheetImg)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'pgcOptoJobSheetImg
        '
        resources.ApplyResources(Me.pgcOptoJobSheetImg, "pgcOptoJobSheetImg")
        Me.pgcOptoJobSheetImg.Name = "pgcOptoJobSheetImg"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSetting, Me.tsBtnSaveAs, Me.tsBtnOpen, Me.tsBtnUpdate, Me.tsBtnDelete, Me.tsBtnPrint, Me.tsBtnUploadImg, Me.tsBtnDownloadImg})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSetting
        '
        resources.ApplyResources(Me.tsBtnSetting, "tsBtnSetting")
        Me.tsBtnSetting.Name = "tsBtnSetting"
        '
        'tsBtnSaveAs
        '
        resources.ApplyResources(Me.tsBtnSaveAs, "tsBtnSaveAs")
        Me.tsBtnSaveAs.Name = "tsBtnSaveAs"
        '
        'tsBtnOpen
        '
        resources.ApplyResources(Me.tsBtnOpen, "tsBtnOpen")
        Me.tsBtnOpen.Name = "tsBtnOpen"
        '
        'tsBtnUpdate
        '
        resources.ApplyResources(Me.tsBtnUpdate, "tsBtnUpdate")
        Me.tsBtnUpdate.Name = "tsBtnUpdate"
        '
        'tsBtnDelete
        '
        resources.ApplyResources(Me.tsBtnDelete, "tsBtnDelete")
        Me.tsBtnDelete.Name = "tsBtnDelete"
        '
        'tsBtnPrint
        '
        Me.tsBtnPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintToolStripMenuItem, Me.LayoutSharedToolStripMenuItem})
        resources.ApplyResources(Me.tsBtnPrint, "tsBtnPrint")
        Me.tsBtnPrint.Name = "tsBtnPrint"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        '
        'LayoutSharedToolStripMenuItem
        '
        Me.LayoutSharedToolStripMenuItem.Name = "LayoutSharedToolStripMenuItem"
        resources.ApplyResources(Me.LayoutSharedToolStripMenuItem, "LayoutSharedToolStripMenuItem")
        '
        'tsBtnUploadImg
        '
        resources.ApplyResources(Me.tsBtnUploadImg, "tsBtnUploadImg")
        Me.tsBtnUploadImg.Name = "tsBtnUploadImg"
        '
        'tsBtnDownloadImg
        '
        resources.ApplyResources(Me.tsBtnDownloadImg, "tsBtnDownloadImg")
        Me.tsBtnDownloadImg.Name = "tsBtnDownloadImg"
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'frmOptoJobSheet
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tscJob)
        Me.Name = "frmOptoJobSheet"
        Me.TopMost = True
        Me.tscJob.ContentPanel.ResumeLayout(False)
        Me.tscJob.TopToolStripPanel.ResumeLayout(False)
        Me.tscJob.TopToolStripPanel.PerformLayout()
        Me.tscJob.ResumeLayout(False)
        Me.tscJob.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.pbREye, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.pbLEye, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.gcPurchaseHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPurchaseHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.pgcOptoJobSheetImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
