Partial Class frmReceipt3x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReceipt3x))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tsReceipt = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.tCCTV = New System.Windows.Forms.TabPage()
        Me.picCCTV1 = New System.Windows.Forms.PictureBox()
        Me.picCCTV4 = New System.Windows.Forms.PictureBox()
        Me.picCCTV2 = New System.Windows.Forms.PictureBox()
        Me.picCCTV3 = New System.Windows.Forms.PictureBox()
        Me.tWebCam = New System.Windows.Forms.TabPage()
        Me.webcam4 = New System.Windows.Forms.PictureBox()
        Me.webcam3 = New System.Windows.Forms.PictureBox()
        Me.webcam2 = New System.Windows.Forms.PictureBox()
        Me.webcam1 = New System.Windows.Forms.PictureBox()
        Me.btnCombineReceipt = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lueServiceBy = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblCalculatingTotal = New System.Windows.Forms.Label()
        Me.lblPopulatingReceipts = New System.Windows.Forms.Label()
        Me.chkAutoCalcTtl = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cboSchConsign = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cboPaymentType2 = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkNotCompleted = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkCompleted = New System.Windows.Forms.CheckBox()
        Me.dtpReceiptFrom = New System.Windows.Forms.DateTimePicker()
        Me.chkVoided = New System.Windows.Forms.CheckBox()
        Me.dtpReceiptto = New System.Windows.Forms.DateTimePicker()
        Me.chkdeposit = New System.Windows.Forms.CheckBox()
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.chkpaid = New System.Windows.Forms.CheckBox()
        Me.chkunpaid = New System.Windows.Forms.CheckBox()
        Me.txtAttach = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.lstItem = New System.Windows.Forms.ListBox()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.chkPickUpNotDone = New System.Windows.Forms.CheckBox()
        Me.chkPickUpDone = New System.Windows.Forms.CheckBox()
        Me.chkPickupDate = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.pickupdtfrom = New System.Windows.Forms.DateTimePicker()
        Me.pickupdtto = New System.Windows.Forms.DateTimePicker()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.dtpWarrantyDateFr = New System.Windows.Forms.DateTimePicker()
        Me.dtpWarrantyDateTo = New System.Windows.Forms.DateTimePicker()
        Me.chkWarrantyDate = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.dtpServiceDateFr = New System.Windows.Forms.DateTimePicker()
        Me.dtpServiceDateTo = New System.Windows.Forms.DateTimePicker()
        Me.chkServiceDate = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.gcReceipt = New DevExpress.XtraGrid.GridControl()
        Me.gvReceipt = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcPayHist = New DevExpress.XtraGrid.GridControl()
        Me.gvPayHist = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tabDtl = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.gcReceiptDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvReceiptDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.dgwAttach = New System.Windows.Forms.DataGridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiptStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditReceiptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MakePaymentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenReceiptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PaymentHistoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitPayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VoidReceiptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiptItemCostsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteReceiptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReceiptToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MmPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.A4PreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MmPrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.A4PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveSelectedToPDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveSelectedToPDFA4ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailSelectedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyDummyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArchivedReceiptsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.bw = New System.ComponentModel.BackgroundWorker()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.receiptBindS = New System.Windows.Forms.BindingSource(Me.components)
        Me.tPopulateReceipt = New System.Windows.Forms.Timer(Me.components)
        Me.tCalcuTotal = New System.Windows.Forms.Timer(Me.components)
        Me.tsReceipt.ContentPanel.SuspendLayout()
        Me.tsReceipt.TopToolStripPanel.SuspendLayout()
        Me.tsReceipt.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.tCCTV.SuspendLayout()
        CType(Me.picCCTV1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCCTV4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCCTV2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCCTV3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tWebCam.SuspendLayout()
        CType(Me.webcam4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.webcam3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.webcam2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.webcam1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.lueServiceBy.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.gcReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReceipt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcPayHist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPayHist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDtl.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.gcReceiptDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReceiptDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        CType(Me.dgwAttach, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.receiptBindS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsReceipt.ContentPanel
        '
        Me.tsReceipt.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.tsReceipt.ContentPanel, "tsReceipt.ContentPanel")
        resources.ApplyResources(Me.tsReceipt, "tsReceipt")
        Me.tsReceipt.Name = "tsReceipt"
        '
        'tsReceipt.TopToolStripPanel
        '
        Me.tsReceipt.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnCombineReceipt)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSearch)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnReset)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        '
        'TabControl2
        '
        resources.ApplyResources(Me.TabControl2, "TabControl2")
        Me.TabControl2.Controls.Add(Me.tCCTV)
        Me.TabControl2.Controls.Add(Me.tWebCam)
        Me.TabControl2.Multiline = True
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        '
        'tCCTV
        '
        Me.tCCTV.Controls.Add(Me.picCCTV1)
        Me.tCCTV.Controls.Add(Me.picCCTV4)
        Me.tCCTV.Controls.Add(Me.picCCTV2)
        Me.tCCTV.Controls.Add(Me.picCCTV3)
        resources.ApplyResources(Me.tCCTV, "tCCTV")
        Me.tCCTV.Name = "tCCTV"
        Me.tCCTV.UseVisualStyleBackColor = True
        '
        'picCCTV1
        '
        resources.ApplyResources(Me.picCCTV1, "picCCTV1")
        Me.picCCTV1.Name = "picCCTV1"
        Me.picCCTV1.TabStop = False
        '
        'picCCTV4
        '
        Me.picCCTV4.Image = My.Resources.Resources.cctv_na
        resources.ApplyResources(Me.picCCTV4, "picCCTV4")
        Me.picCCTV4.Name = "picCCTV4"
        Me.picCCTV4.TabStop = False
        '
        'picCCTV2
        '
        Me.picCCTV2.Image = My.Resources.Resources.cctv_na
        resources.ApplyResources(Me.picCCTV2, "picCCTV2")
        Me.picCCTV2.Name = "picCCTV2"
        Me.picCCTV2.TabStop = False
        '
        'picCCTV3
        '
        Me.picCCTV3.Image = My.Resources.Resources.cctv_na
        resources.ApplyResources(Me.picCCTV3, "picCCTV3")
        Me.picCCTV3.Name = "picCCTV3"
        Me.picCCTV3.TabStop = False
        '
        'tWebCam
        '
        Me.tWebCam.Controls.Add(Me.webcam4)
        Me.tWebCam.Controls.Add(Me.webcam3)
        Me.tWebCam.Controls.Add(Me.webcam2)
        Me.tWebCam.Controls.Add(Me.webcam1)
        resources.ApplyResources(Me.tWebCam, "tWebCam")
        Me.tWebCam.Name = "tWebCam"
        Me.tWebCam.UseVisualStyleBackColor = True
        '
        'webcam4
        '
        resources.ApplyResources(Me.webcam4, "webcam4")
        Me.webcam4.Name = "webcam4"
        Me.webcam4.TabStop = False
        '
        'webcam3
        '
        resources.ApplyResources(Me.webcam3, "webcam3")
        Me.webcam3.Name = "webcam3"
        Me.webcam3.TabStop = False
        '
        'webcam2
        '
        resources.ApplyResources(Me.webcam2, "webcam2")
        Me.webcam2.Name = "webcam2"
        Me.webcam2.TabStop = False
        '
        'webcam1
        '
        resources.ApplyResources(Me.webcam1, "webcam1")
        Me.webcam1.Name = "webcam1"
        Me.webcam1.TabStop = False
        '
        'btnCombineReceipt
        '
        Me.btnCombineReceipt.BackColor = System.Drawing.SystemColors.MenuHighlight
        resources.ApplyResources(Me.btnCombineReceipt, "btnCombineReceipt")
        Me.btnCombineReceipt.Name = "btnCombineReceipt"
        Me.btnCombineReceipt.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.lueServiceBy)
        Me.TabPage1.Controls.Add(Me.lblCalculatingTotal)
        Me.TabPage1.Controls.Add(Me.lblPopulatingReceipts)
        Me.TabPage1.Controls.Add(Me.chkAutoCalcTtl)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.cboSchConsign)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.Label23)
        Me.TabPage1.Controls.Add(Me.cboPaymentType2)
        Me.TabPage1.Controls.Add(Me.Label24)
        Me.TabPage1.Controls.Add(Me.Label22)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.chkNotCompleted)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.chkCompleted)
        Me.TabPage1.Controls.Add(Me.dtpReceiptFrom)
        Me.TabPage1.Controls.Add(Me.chkVoided)
        Me.TabPage1.Controls.Add(Me.dtpReceiptto)
        Me.TabPage1.Controls.Add(Me.chkdeposit)
        Me.TabPage1.Controls.Add(Me.cboReportDay)
        Me.TabPage1.Controls.Add(Me.chkpaid)
        Me.TabPage1.Controls.Add(Me.chkunpaid)
        Me.TabPage1.Controls.Add(Me.txtAttach)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'lueServiceBy
        '
        resources.ApplyResources(Me.lueServiceBy, "lueServiceBy")
        Me.lueServiceBy.Name = "lueServiceBy"
        Me.lueServiceBy.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lueServiceBy.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'lblCalculatingTotal
        '
        resources.ApplyResources(Me.lblCalculatingTotal, "lblCalculatingTotal")
        Me.lblCalculatingTotal.BackColor = System.Drawing.Color.Black
        Me.lblCalculatingTotal.ForeColor = System.Drawing.Color.White
        Me.lblCalculatingTotal.Name = "lblCalculatingTotal"
        '
        'lblPopulatingReceipts
        '
        resources.ApplyResources(Me.lblPopulatingReceipts, "lblPopulatingReceipts")
        Me.lblPopulatingReceipts.BackColor = System.Drawing.Color.Black
        Me.lblPopulatingReceipts.ForeColor = System.Drawing.Color.White
        Me.lblPopulatingReceipts.Name = "lblPopulatingReceipts"
        '
        'chkAutoCalcTtl
        '
        resources.ApplyResources(Me.chkAutoCalcTtl, "chkAutoCalcTtl")
        Me.chkAutoCalcTtl.Name = "chkAutoCalcTtl"
        Me.chkAutoCalcTtl.UseVisualStyleBackColor = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'cboSchConsign
        '
        Me.cboSchConsign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboSchConsign, "cboSchConsign")
        Me.cboSchConsign.FormattingEnabled = True
        Me.cboSchConsign.Items.AddRange(New Object() {resources.GetString("cboSchConsign.Items"), resources.GetString("cboSchConsign.Items1"), resources.GetString("cboSchConsign.Items2")})
        Me.cboSchConsign.Name = "cboSchConsign"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'cboPaymentType2
        '
        Me.cboPaymentType2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboPaymentType2, "cboPaymentType2")
        Me.cboPaymentType2.FormattingEnabled = True
        Me.cboPaymentType2.Name = "cboPaymentType2"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'chkNotCompleted
        '
        resources.ApplyResources(Me.chkNotCompleted, "chkNotCompleted")
        Me.chkNotCompleted.Name = "chkNotCompleted"
        Me.chkNotCompleted.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'chkCompleted
        '
        resources.ApplyResources(Me.chkCompleted, "chkCompleted")
        Me.chkCompleted.Name = "chkCompleted"
        Me.chkCompleted.UseVisualStyleBackColor = True
        '
        'dtpReceiptFrom
        '
        resources.ApplyResources(Me.dtpReceiptFrom, "dtpReceiptFrom")
        Me.dtpReceiptFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptFrom.Name = "dtpReceiptFrom"
        '
        'chkVoided
        '
        resources.ApplyResources(Me.chkVoided, "chkVoided")
        Me.chkVoided.Name = "chkVoided"
        Me.chkVoided.UseVisualStyleBackColor = True
        '
        'dtpReceiptto
        '
        resources.ApplyResources(Me.dtpReceiptto, "dtpReceiptto")
        Me.dtpReceiptto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptto.Name = "dtpReceiptto"
        '
        'chkdeposit
        '
        resources.ApplyResources(Me.chkdeposit, "chkdeposit")
        Me.chkdeposit.Name = "chkdeposit"
        Me.chkdeposit.UseVisualStyleBackColor = True
        '
        'cboReportDay
        '
        Me.cboReportDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboReportDay, "cboReportDay")
        Me.cboReportDay.FormattingEnabled = True
        Me.cboReportDay.Items.AddRange(New Object() {resources.GetString("cboReportDay.Items"), resources.GetString("cboReportDay.Items1"), resources.GetString("cboReportDay.Items2"), resources.GetString("cboReportDay.Items3"), resources.GetString("cboReportDay.Items4"), resources.GetString("cboReportDay.Items5"), resources.GetString("cboReportDay.Items6"), resources.GetString("cboReportDay.Items7"), resources.GetString("cboReportDay.Items8"), resources.GetString("cboReportDay.Items9"), resources.GetString("cboReportDay.Items10"), resources.GetString("cboReportDay.Items11"), resources.GetString("cboReportDay.Items12"), resources.GetString("cboReportDay.Items13"), resources.GetString("cboReportDay.Items14"), resources.GetString("cboReportDay.Items15"), resources.GetString("cboReportDay.Items16"), resources.GetString("cboReportDay.Items17"), resources.GetString("cboReportDay.Items18"), resources.GetString("cboReportDay.Items19"), resources.GetString("cboReportDay.Items20"), resources.GetString("cboReportDay.Items21"), resources.GetString("cboReportDay.Items22"), resources.GetString("cboReportDay.Items23"), resources.GetString("cboReportDay.Items24"), resources.GetString("cboReportDay.Items25"), resources.GetString("cboReportDay.Items26"), resources.GetString("cboReportDay.Items27"), resources.GetString("cboReportDay.Items28"), resources.GetString("cboReportDay.Items29"), resources.GetString("cboReportDay.Items30"), resources.GetString("cboReportDay.Items31"), resources.GetString("cboReportDay.Items32"), resources.GetString("cboReportDay.Items33")})
        Me.cboReportDay.Name = "cboReportDay"
        '
        'chkpaid
        '
        resources.ApplyResources(Me.chkpaid, "chkpaid")
        Me.chkpaid.Name = "chkpaid"
        Me.chkpaid.UseVisualStyleBackColor = True
        '
        'chkunpaid
        '
        resources.ApplyResources(Me.chkunpaid, "chkunpaid")
        Me.chkunpaid.Name = "chkunpaid"
        Me.chkunpaid.UseVisualStyleBackColor = True
        '
        'txtAttach
        '
        resources.ApplyResources(Me.txtAttach, "txtAttach")
        Me.txtAttach.Name = "txtAttach"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.lstItem)
        Me.TabPage4.Controls.Add(Me.btnClear)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'lstItem
        '
        Me.lstItem.FormattingEnabled = True
        resources.ApplyResources(Me.lstItem, "lstItem")
        Me.lstItem.Name = "lstItem"
        Me.lstItem.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.chkPickUpNotDone)
        Me.TabPage3.Controls.Add(Me.chkPickUpDone)
        Me.TabPage3.Controls.Add(Me.chkPickupDate)
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.pickupdtfrom)
        Me.TabPage3.Controls.Add(Me.pickupdtto)
        Me.TabPage3.Controls.Add(Me.Label12)
        Me.TabPage3.Controls.Add(Me.dtpWarrantyDateFr)
        Me.TabPage3.Controls.Add(Me.dtpWarrantyDateTo)
        Me.TabPage3.Controls.Add(Me.chkWarrantyDate)
        Me.TabPage3.Controls.Add(Me.Label13)
        Me.TabPage3.Controls.Add(Me.dtpServiceDateFr)
        Me.TabPage3.Controls.Add(Me.dtpServiceDateTo)
        Me.TabPage3.Controls.Add(Me.chkServiceDate)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'chkPickUpNotDone
        '
        resources.ApplyResources(Me.chkPickUpNotDone, "chkPickUpNotDone")
        Me.chkPickUpNotDone.Checked = True
        Me.chkPickUpNotDone.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPickUpNotDone.Name = "chkPickUpNotDone"
        Me.chkPickUpNotDone.UseVisualStyleBackColor = True
        '
        'chkPickUpDone
        '
        resources.ApplyResources(Me.chkPickUpDone, "chkPickUpDone")
        Me.chkPickUpDone.Checked = True
        Me.chkPickUpDone.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPickUpDone.Name = "chkPickUpDone"
        Me.chkPickUpDone.UseVisualStyleBackColor = True
        '
        'chkPickupDate
        '
        resources.ApplyResources(Me.chkPickupDate, "chkPickupDate")
        Me.chkPickupDate.Name = "chkPickupDate"
        Me.chkPickupDate.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'pickupdtfrom
        '
        resources.ApplyResources(Me.pickupdtfrom, "pickupdtfrom")
        Me.pickupdtfrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.pickupdtfrom.Name = "pickupdtfrom"
        '
        'pickupdtto
        '
        resources.ApplyResources(Me.pickupdtto, "pickupdtto")
        Me.pickupdtto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.pickupdtto.Name = "pickupdtto"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'dtpWarrantyDateFr
        '
        resources.ApplyResources(Me.dtpWarrantyDateFr, "dtpWarrantyDateFr")
        Me.dtpWarrantyDateFr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpWarrantyDateFr.Name = "dtpWarrantyDateFr"
        '
        'dtpWarrantyDateTo
        '
        resources.ApplyResources(Me.dtpWarrantyDateTo, "dtpWarrantyDateTo")
        Me.dtpWarrantyDateTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpWarrantyDateTo.Name = "dtpWarrantyDateTo"
        '
        'chkWarrantyDate
        '
        resources.ApplyResources(Me.chkWarrantyDate, "chkWarrantyDate")
        Me.chkWarrantyDate.Name = "chkWarrantyDate"
        Me.chkWarrantyDate.UseVisualStyleBackColor = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'dtpServiceDateFr
        '
        resources.ApplyResources(Me.dtpServiceDateFr, "dtpServiceDateFr")
        Me.dtpServiceDateFr.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpServiceDateFr.Name = "dtpServiceDateFr"
        '
        'dtpServiceDateTo
        '
        resources.ApplyResources(Me.dtpServiceDateTo, "dtpServiceDateTo")
        Me.dtpServiceDateTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpServiceDateTo.Name = "dtpServiceDateTo"
        '
        'chkServiceDate
        '
        resources.ApplyResources(Me.chkServiceDate, "chkServiceDate")
        Me.chkServiceDate.Name = "chkServiceDate"
        Me.chkServiceDate.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnPrint)
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcReceipt)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.gcPayHist)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tabDtl)
        '
        'btnPrint
        '
        resources.ApplyResources(Me.btnPrint, "btnPrint")
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.UseVisualStyleBackColor = True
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
        Me.gvReceipt.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvReceipt.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvReceipt.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvReceipt.GridControl = Me.gcReceipt
        Me.gvReceipt.IndicatorWidth = 30
        Me.gvReceipt.Name = "gvReceipt"
        Me.gvReceipt.OptionsBehavior.Editable = False
        Me.gvReceipt.OptionsFind.AlwaysVisible = True
        Me.gvReceipt.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvReceipt.OptionsSelection.MultiSelect = True
        Me.gvReceipt.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvReceipt.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvReceipt.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvReceipt.OptionsView.ColumnAutoWidth = False
        Me.gvReceipt.OptionsView.EnableAppearanceEvenRow = True
        Me.gvReceipt.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvReceipt.OptionsView.ShowFooter = True
        Me.gvReceipt.OptionsView.ShowGroupPanel = False
        '
        'gcPayHist
        '
        resources.ApplyResources(Me.gcPayHist, "gcPayHist")
        Me.gcPayHist.MainView = Me.gvPayHist
        Me.gcPayHist.Name = "gcPayHist"
        Me.gcPayHist.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPayHist})
        '
        'gvPayHist
        '
        Me.gvPayHist.GridControl = Me.gcPayHist
        Me.gvPayHist.Name = "gvPayHist"
        Me.gvPayHist.OptionsBehavior.Editable = False
        Me.gvPayHist.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvPayHist.OptionsView.ShowFooter = True
        Me.gvPayHist.OptionsView.ShowGroupPanel = False
        '
        'tabDtl
        '
        Me.tabDtl.Controls.Add(Me.TabPage5)
        Me.tabDtl.Controls.Add(Me.TabPage6)
        resources.ApplyResources(Me.tabDtl, "tabDtl")
        Me.tabDtl.Name = "tabDtl"
        Me.tabDtl.SelectedIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.gcReceiptDtl)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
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
        Me.gvReceiptDtl.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvReceiptDtl.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvReceiptDtl.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvReceiptDtl.GridControl = Me.gcReceiptDtl
        Me.gvReceiptDtl.IndicatorWidth = 30
        Me.gvReceiptDtl.Name = "gvReceiptDtl"
        Me.gvReceiptDtl.OptionsBehavior.Editable = False
        Me.gvReceiptDtl.OptionsView.ColumnAutoWidth = False
        Me.gvReceiptDtl.OptionsView.EnableAppearanceEvenRow = True
        Me.gvReceiptDtl.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvReceiptDtl.OptionsView.ShowGroupPanel = False
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.dgwAttach)
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'dgwAttach
        '
        Me.dgwAttach.AllowUserToAddRows = False
        Me.dgwAttach.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwAttach.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgwAttach.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwAttach.DefaultCellStyle = DataGridViewCellStyle5
        resources.ApplyResources(Me.dgwAttach, "dgwAttach")
        Me.dgwAttach.Name = "dgwAttach"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwAttach.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem, Me.ReceiptStripMenuItem, Me.ReceiptToolStripMenuItem, Me.ReportsToolStripMenuItem, Me.PrintingToolStripMenuItem, Me.CopyDummyToolStripMenuItem, Me.ArchivedReceiptsToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'SettingToolStripMenuItem
        '
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        '
        'ReceiptStripMenuItem
        '
        Me.ReceiptStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditReceiptToolStripMenuItem, Me.MakePaymentToolStripMenuItem, Me.OpenReceiptToolStripMenuItem, Me.PaymentHistoryToolStripMenuItem, Me.SplitPayToolStripMenuItem, Me.VoidReceiptToolStripMenuItem, Me.ReceiptItemCostsToolStripMenuItem, Me.DeleteReceiptToolStripMenuItem})
        Me.ReceiptStripMenuItem.Name = "ReceiptStripMenuItem"
        resources.ApplyResources(Me.ReceiptStripMenuItem, "ReceiptStripMenuItem")
        '
        'EditReceiptToolStripMenuItem
        '
        Me.EditReceiptToolStripMenuItem.Name = "EditReceiptToolStripMenuItem"
        resources.ApplyResources(Me.EditReceiptToolStripMenuItem, "EditReceiptToolStripMenuItem")
        '
        'MakePaymentToolStripMenuItem
        '
        Me.MakePaymentToolStripMenuItem.Name = "MakePaymentToolStripMenuItem"
        resources.ApplyResources(Me.MakePaymentToolStripMenuItem, "MakePaymentToolStripMenuItem")
        '
        'OpenReceiptToolStripMenuItem
        '
        Me.OpenReceiptToolStripMenuItem.Name = "OpenReceiptToolStripMenuItem"
        resources.ApplyResources(Me.OpenReceiptToolStripMenuItem, "OpenReceiptToolStripMenuItem")
        '
        'PaymentHistoryToolStripMenuItem
        '
        Me.PaymentHistoryToolStripMenuItem.Name = "PaymentHistoryToolStripMenuItem"
        resources.ApplyResources(Me.PaymentHistoryToolStripMenuItem, "PaymentHistoryToolStripMenuItem")
        '
        'SplitPayToolStripMenuItem
        '
        Me.SplitPayToolStripMenuItem.Name = "SplitPayToolStripMenuItem"
        resources.ApplyResources(Me.SplitPayToolStripMenuItem, "SplitPayToolStripMenuItem")
        '
        'VoidReceiptToolStripMenuItem
        '
        Me.VoidReceiptToolStripMenuItem.Name = "VoidReceiptToolStripMenuItem"
        resources.ApplyResources(Me.VoidReceiptToolStripMenuItem, "VoidReceiptToolStripMenuItem")
        '
        'ReceiptItemCostsToolStripMenuItem
        '
        Me.ReceiptItemCostsToolStripMenuItem.Name = "ReceiptItemCostsToolStripMenuItem"
        resources.ApplyResources(Me.ReceiptItemCostsToolStripMenuItem, "ReceiptItemCostsToolStripMenuItem")
        '
        'DeleteReceiptToolStripMenuItem
        '
        Me.DeleteReceiptToolStripMenuItem.Name = "DeleteReceiptToolStripMenuItem"
        resources.ApplyResources(Me.DeleteReceiptToolStripMenuItem, "DeleteReceiptToolStripMenuItem")
        '
        'ReceiptToolStripMenuItem
        '
        Me.ReceiptToolStripMenuItem.Name = "ReceiptToolStripMenuItem"
        resources.ApplyResources(Me.ReceiptToolStripMenuItem, "ReceiptToolStripMenuItem")
        '
        'ReportsToolStripMenuItem
        '
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        resources.ApplyResources(Me.ReportsToolStripMenuItem, "ReportsToolStripMenuItem")
        '
        'PrintingToolStripMenuItem
        '
        Me.PrintingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MmPreviewToolStripMenuItem, Me.A4PreviewToolStripMenuItem, Me.MmPrintToolStripMenuItem, Me.A4PrintToolStripMenuItem, Me.SaveSelectedToPDFToolStripMenuItem, Me.SaveSelectedToPDFA4ToolStripMenuItem, Me.EmailSelectedToolStripMenuItem})
        Me.PrintingToolStripMenuItem.Name = "PrintingToolStripMenuItem"
        resources.ApplyResources(Me.PrintingToolStripMenuItem, "PrintingToolStripMenuItem")
        '
        'MmPreviewToolStripMenuItem
        '
        Me.MmPreviewToolStripMenuItem.Name = "MmPreviewToolStripMenuItem"
        resources.ApplyResources(Me.MmPreviewToolStripMenuItem, "MmPreviewToolStripMenuItem")
        '
        'A4PreviewToolStripMenuItem
        '
        Me.A4PreviewToolStripMenuItem.Name = "A4PreviewToolStripMenuItem"
        resources.ApplyResources(Me.A4PreviewToolStripMenuItem, "A4PreviewToolStripMenuItem")
        '
        'MmPrintToolStripMenuItem
        '
        Me.MmPrintToolStripMenuItem.Name = "MmPrintToolStripMenuItem"
        resources.ApplyResources(Me.MmPrintToolStripMenuItem, "MmPrintToolStripMenuItem")
        '
        'A4PrintToolStripMenuItem
        '
        Me.A4PrintToolStripMenuItem.Name = "A4PrintToolStripMenuItem"
        resources.ApplyResources(Me.A4PrintToolStripMenuItem, "A4PrintToolStripMenuItem")
        '
        'SaveSelectedToPDFToolStripMenuItem
        '
        Me.SaveSelectedToPDFToolStripMenuItem.Name = "SaveSelectedToPDFToolStripMenuItem"
        resources.ApplyResources(Me.SaveSelectedToPDFToolStripMenuItem, "SaveSelectedToPDFToolStripMenuItem")
        '
        'SaveSelectedToPDFA4ToolStripMenuItem
        '
        Me.SaveSelectedToPDFA4ToolStripMenuItem.Name = "SaveSelectedToPDFA4ToolStripMenuItem"
        resources.ApplyResources(Me.SaveSelectedToPDFA4ToolStripMenuItem, "SaveSelectedToPDFA4ToolStripMenuItem")
        '
        'EmailSelectedToolStripMenuItem
        '
        Me.EmailSelectedToolStripMenuItem.Name = "EmailSelectedToolStripMenuItem"
        resources.ApplyResources(Me.EmailSelectedToolStripMenuItem, "EmailSelectedToolStripMenuItem")
        '
        'CopyDummyToolStripMenuItem
        '
        Me.CopyDummyToolStripMenuItem.Name = "CopyDummyToolStripMenuItem"
        resources.ApplyResources(Me.CopyDummyToolStripMenuItem, "CopyDummyToolStripMenuItem")
        '
        'ArchivedReceiptsToolStripMenuItem
        '
        Me.ArchivedReceiptsToolStripMenuItem.Name = "ArchivedReceiptsToolStripMenuItem"
        resources.ApplyResources(Me.ArchivedReceiptsToolStripMenuItem, "ArchivedReceiptsToolStripMenuItem")
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'receiptBindS
        '
        Me.receiptBindS.DataSource = Me.Welsalix3xDataSet
        Me.receiptBindS.Position = 0
        '
        'tPopulateReceipt
        '
        Me.tPopulateReceipt.Interval = 500
        '
        'tCalcuTotal
        '
        Me.tCalcuTotal.Interval = 500
        '
        'frmReceipt3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tsReceipt)
        Me.MinimizeBox = False
        Me.Name = "frmReceipt3x"
        Me.TopMost = True
        Me.tsReceipt.ContentPanel.ResumeLayout(False)
        Me.tsReceipt.TopToolStripPanel.ResumeLayout(False)
        Me.tsReceipt.TopToolStripPanel.PerformLayout()
        Me.tsReceipt.ResumeLayout(False)
        Me.tsReceipt.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.tCCTV.ResumeLayout(False)
        CType(Me.picCCTV1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCCTV4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCCTV2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCCTV3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tWebCam.ResumeLayout(False)
        CType(Me.webcam4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.webcam3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.webcam2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.webcam1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.lueServiceBy.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.gcReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvReceipt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcPayHist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPayHist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDtl.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        CType(Me.gcReceiptDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvReceiptDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        CType(Me.dgwAttach, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.receiptBindS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
