<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPosSettingEmailSMS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosSettingEmailSMS))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tsGeneral = New System.Windows.Forms.TabPage()
        Me.GroupBox33 = New System.Windows.Forms.GroupBox()
        Me.gcEmailVendorReport = New DevExpress.XtraGrid.GridControl()
        Me.gvEmailVendorReport = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcEmailReport = New DevExpress.XtraGrid.GridControl()
        Me.gvEmailReport = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkSendToAllVendors = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboEmailDay = New System.Windows.Forms.ComboBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.nuEmailHour = New System.Windows.Forms.NumericUpDown()
        Me.nuEmailMinute = New System.Windows.Forms.NumericUpDown()
        Me.cboEmailAMPM = New System.Windows.Forms.ComboBox()
        Me.chkEmailReportAttachCSV = New System.Windows.Forms.CheckBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.chkSendLastWeekReport = New System.Windows.Forms.CheckBox()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.chkSendLastMonthReport = New System.Windows.Forms.CheckBox()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboEmailWeek = New System.Windows.Forms.ComboBox()
        Me.btnPath = New System.Windows.Forms.Button()
        Me.cboEmailDate = New System.Windows.Forms.ComboBox()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.btnSendNow = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkGeneratePDFReport = New System.Windows.Forms.CheckBox()
        Me.lblSelectReport = New System.Windows.Forms.Label()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.btnSaveReportStat = New System.Windows.Forms.Button()
        Me.cboReportSendStat = New System.Windows.Forms.ComboBox()
        Me.tEmail = New System.Windows.Forms.TabPage()
        Me.lblBMOlink = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkEmailWithCAEmail = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSMTPPort = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.txtEmailBcc = New System.Windows.Forms.TextBox()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.txtEmailCc = New System.Windows.Forms.TextBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.txtEmailSendTo = New System.Windows.Forms.TextBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.txtSMTPPassword = New System.Windows.Forms.TextBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.chkSMTPSSL = New System.Windows.Forms.CheckBox()
        Me.txtSMTPUsername = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.txtSMTPHost = New System.Windows.Forms.TextBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.tVoco = New System.Windows.Forms.TabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtVTdest = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbVocoText = New System.Windows.Forms.LinkLabel()
        Me.txtVTCredit = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtVTpwd = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtVTun = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.saveFolderDlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tsGeneral.SuspendLayout()
        Me.GroupBox33.SuspendLayout()
        CType(Me.gcEmailVendorReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEmailVendorReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcEmailReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEmailReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nuEmailHour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuEmailMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tEmail.SuspendLayout()
        Me.tVoco.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TabControl1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tsGeneral)
        Me.TabControl1.Controls.Add(Me.tEmail)
        Me.TabControl1.Controls.Add(Me.tVoco)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tsGeneral
        '
        Me.tsGeneral.Controls.Add(Me.GroupBox33)
        resources.ApplyResources(Me.tsGeneral, "tsGeneral")
        Me.tsGeneral.Name = "tsGeneral"
        Me.tsGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox33
        '
        Me.GroupBox33.Controls.Add(Me.gcEmailVendorReport)
        Me.GroupBox33.Controls.Add(Me.gcEmailReport)
        Me.GroupBox33.Controls.Add(Me.GroupBox3)
        Me.GroupBox33.Controls.Add(Me.GroupBox2)
        Me.GroupBox33.Controls.Add(Me.Label5)
        Me.GroupBox33.Controls.Add(Me.chkGeneratePDFReport)
        Me.GroupBox33.Controls.Add(Me.lblSelectReport)
        Me.GroupBox33.Controls.Add(Me.Label112)
        Me.GroupBox33.Controls.Add(Me.btnSaveReportStat)
        Me.GroupBox33.Controls.Add(Me.cboReportSendStat)
        resources.ApplyResources(Me.GroupBox33, "GroupBox33")
        Me.GroupBox33.Name = "GroupBox33"
        Me.GroupBox33.TabStop = False
        '
        'gcEmailVendorReport
        '
        resources.ApplyResources(Me.gcEmailVendorReport, "gcEmailVendorReport")
        Me.gcEmailVendorReport.MainView = Me.gvEmailVendorReport
        Me.gcEmailVendorReport.Name = "gcEmailVendorReport"
        Me.gcEmailVendorReport.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvEmailVendorReport})
        '
        'gvEmailVendorReport
        '
        Me.gvEmailVendorReport.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvEmailVendorReport.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvEmailVendorReport.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvEmailVendorReport.GridControl = Me.gcEmailVendorReport
        Me.gvEmailVendorReport.Name = "gvEmailVendorReport"
        Me.gvEmailVendorReport.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvEmailVendorReport.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvEmailVendorReport.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvEmailVendorReport.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvEmailVendorReport.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvEmailVendorReport.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvEmailVendorReport.OptionsView.EnableAppearanceEvenRow = True
        Me.gvEmailVendorReport.OptionsView.ShowAutoFilterRow = True
        Me.gvEmailVendorReport.OptionsView.ShowGroupPanel = False
        '
        'gcEmailReport
        '
        resources.ApplyResources(Me.gcEmailReport, "gcEmailReport")
        Me.gcEmailReport.MainView = Me.gvEmailReport
        Me.gcEmailReport.Name = "gcEmailReport"
        Me.gcEmailReport.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvEmailReport})
        '
        'gvEmailReport
        '
        Me.gvEmailReport.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvEmailReport.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvEmailReport.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvEmailReport.GridControl = Me.gcEmailReport
        Me.gvEmailReport.Name = "gvEmailReport"
        Me.gvEmailReport.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvEmailReport.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvEmailReport.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvEmailReport.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvEmailReport.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvEmailReport.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvEmailReport.OptionsView.EnableAppearanceEvenRow = True
        Me.gvEmailReport.OptionsView.ShowAutoFilterRow = True
        Me.gvEmailReport.OptionsView.ShowGroupPanel = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.chkSendToAllVendors)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'chkSendToAllVendors
        '
        resources.ApplyResources(Me.chkSendToAllVendors, "chkSendToAllVendors")
        Me.chkSendToAllVendors.Name = "chkSendToAllVendors"
        Me.chkSendToAllVendors.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboEmailDay)
        Me.GroupBox2.Controls.Add(Me.Label85)
        Me.GroupBox2.Controls.Add(Me.nuEmailHour)
        Me.GroupBox2.Controls.Add(Me.nuEmailMinute)
        Me.GroupBox2.Controls.Add(Me.cboEmailAMPM)
        Me.GroupBox2.Controls.Add(Me.chkEmailReportAttachCSV)
        Me.GroupBox2.Controls.Add(Me.Label86)
        Me.GroupBox2.Controls.Add(Me.chkSendLastWeekReport)
        Me.GroupBox2.Controls.Add(Me.Label87)
        Me.GroupBox2.Controls.Add(Me.chkSendLastMonthReport)
        Me.GroupBox2.Controls.Add(Me.Label107)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.cboEmailWeek)
        Me.GroupBox2.Controls.Add(Me.btnPath)
        Me.GroupBox2.Controls.Add(Me.cboEmailDate)
        Me.GroupBox2.Controls.Add(Me.txtPath)
        Me.GroupBox2.Controls.Add(Me.ComboBox1)
        Me.GroupBox2.Controls.Add(Me.btnSendNow)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'cboEmailDay
        '
        Me.cboEmailDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboEmailDay, "cboEmailDay")
        Me.cboEmailDay.FormattingEnabled = True
        Me.cboEmailDay.Items.AddRange(New Object() {resources.GetString("cboEmailDay.Items"), resources.GetString("cboEmailDay.Items1")})
        Me.cboEmailDay.Name = "cboEmailDay"
        '
        'Label85
        '
        resources.ApplyResources(Me.Label85, "Label85")
        Me.Label85.Name = "Label85"
        '
        'nuEmailHour
        '
        resources.ApplyResources(Me.nuEmailHour, "nuEmailHour")
        Me.nuEmailHour.Maximum = New Decimal(New Integer() {13, 0, 0, 0})
        Me.nuEmailHour.Name = "nuEmailHour"
        Me.nuEmailHour.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'nuEmailMinute
        '
        resources.ApplyResources(Me.nuEmailMinute, "nuEmailMinute")
        Me.nuEmailMinute.Increment = New Decimal(New Integer() {15, 0, 0, 0})
        Me.nuEmailMinute.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nuEmailMinute.Name = "nuEmailMinute"
        '
        'cboEmailAMPM
        '
        Me.cboEmailAMPM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboEmailAMPM, "cboEmailAMPM")
        Me.cboEmailAMPM.FormattingEnabled = True
        Me.cboEmailAMPM.Items.AddRange(New Object() {resources.GetString("cboEmailAMPM.Items"), resources.GetString("cboEmailAMPM.Items1")})
        Me.cboEmailAMPM.Name = "cboEmailAMPM"
        '
        'chkEmailReportAttachCSV
        '
        resources.ApplyResources(Me.chkEmailReportAttachCSV, "chkEmailReportAttachCSV")
        Me.chkEmailReportAttachCSV.Name = "chkEmailReportAttachCSV"
        Me.chkEmailReportAttachCSV.UseVisualStyleBackColor = True
        '
        'Label86
        '
        resources.ApplyResources(Me.Label86, "Label86")
        Me.Label86.Name = "Label86"
        '
        'chkSendLastWeekReport
        '
        resources.ApplyResources(Me.chkSendLastWeekReport, "chkSendLastWeekReport")
        Me.chkSendLastWeekReport.Name = "chkSendLastWeekReport"
        Me.chkSendLastWeekReport.UseVisualStyleBackColor = True
        '
        'Label87
        '
        resources.ApplyResources(Me.Label87, "Label87")
        Me.Label87.Name = "Label87"
        '
        'chkSendLastMonthReport
        '
        resources.ApplyResources(Me.chkSendLastMonthReport, "chkSendLastMonthReport")
        Me.chkSendLastMonthReport.Name = "chkSendLastMonthReport"
        Me.chkSendLastMonthReport.UseVisualStyleBackColor = True
        '
        'Label107
        '
        resources.ApplyResources(Me.Label107, "Label107")
        Me.Label107.Name = "Label107"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'cboEmailWeek
        '
        resources.ApplyResources(Me.cboEmailWeek, "cboEmailWeek")
        Me.cboEmailWeek.FormattingEnabled = True
        Me.cboEmailWeek.Items.AddRange(New Object() {resources.GetString("cboEmailWeek.Items"), resources.GetString("cboEmailWeek.Items1"), resources.GetString("cboEmailWeek.Items2"), resources.GetString("cboEmailWeek.Items3"), resources.GetString("cboEmailWeek.Items4"), resources.GetString("cboEmailWeek.Items5"), resources.GetString("cboEmailWeek.Items6")})
        Me.cboEmailWeek.Name = "cboEmailWeek"
        '
        'btnPath
        '
        resources.ApplyResources(Me.btnPath, "btnPath")
        Me.btnPath.Name = "btnPath"
        Me.btnPath.UseVisualStyleBackColor = True
        '
        'cboEmailDate
        '
        resources.ApplyResources(Me.cboEmailDate, "cboEmailDate")
        Me.cboEmailDate.FormattingEnabled = True
        Me.cboEmailDate.Items.AddRange(New Object() {resources.GetString("cboEmailDate.Items"), resources.GetString("cboEmailDate.Items1"), resources.GetString("cboEmailDate.Items2"), resources.GetString("cboEmailDate.Items3"), resources.GetString("cboEmailDate.Items4"), resources.GetString("cboEmailDate.Items5"), resources.GetString("cboEmailDate.Items6"), resources.GetString("cboEmailDate.Items7"), resources.GetString("cboEmailDate.Items8"), resources.GetString("cboEmailDate.Items9"), resources.GetString("cboEmailDate.Items10"), resources.GetString("cboEmailDate.Items11"), resources.GetString("cboEmailDate.Items12"), resources.GetString("cboEmailDate.Items13"), resources.GetString("cboEmailDate.Items14"), resources.GetString("cboEmailDate.Items15"), resources.GetString("cboEmailDate.Items16"), resources.GetString("cboEmailDate.Items17"), resources.GetString("cboEmailDate.Items18"), resources.GetString("cboEmailDate.Items19"), resources.GetString("cboEmailDate.Items20"), resources.GetString("cboEmailDate.Items21"), resources.GetString("cboEmailDate.Items22"), resources.GetString("cboEmailDate.Items23"), resources.GetString("cboEmailDate.Items24"), resources.GetString("cboEmailDate.Items25"), resources.GetString("cboEmailDate.Items26"), resources.GetString("cboEmailDate.Items27"), resources.GetString("cboEmailDate.Items28"), resources.GetString("cboEmailDate.Items29")})
        Me.cboEmailDate.Name = "cboEmailDate"
        '
        'txtPath
        '
        resources.ApplyResources(Me.txtPath, "txtPath")
        Me.txtPath.Name = "txtPath"
        '
        'ComboBox1
        '
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {resources.GetString("ComboBox1.Items"), resources.GetString("ComboBox1.Items1"), resources.GetString("ComboBox1.Items2"), resources.GetString("ComboBox1.Items3"), resources.GetString("ComboBox1.Items4"), resources.GetString("ComboBox1.Items5"), resources.GetString("ComboBox1.Items6"), resources.GetString("ComboBox1.Items7"), resources.GetString("ComboBox1.Items8"), resources.GetString("ComboBox1.Items9"), resources.GetString("ComboBox1.Items10"), resources.GetString("ComboBox1.Items11")})
        Me.ComboBox1.Name = "ComboBox1"
        '
        'btnSendNow
        '
        resources.ApplyResources(Me.btnSendNow, "btnSendNow")
        Me.btnSendNow.Name = "btnSendNow"
        Me.btnSendNow.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'chkGeneratePDFReport
        '
        resources.ApplyResources(Me.chkGeneratePDFReport, "chkGeneratePDFReport")
        Me.chkGeneratePDFReport.Name = "chkGeneratePDFReport"
        Me.chkGeneratePDFReport.UseVisualStyleBackColor = True
        '
        'lblSelectReport
        '
        resources.ApplyResources(Me.lblSelectReport, "lblSelectReport")
        Me.lblSelectReport.Name = "lblSelectReport"
        '
        'Label112
        '
        resources.ApplyResources(Me.Label112, "Label112")
        Me.Label112.Name = "Label112"
        '
        'btnSaveReportStat
        '
        resources.ApplyResources(Me.btnSaveReportStat, "btnSaveReportStat")
        Me.btnSaveReportStat.Name = "btnSaveReportStat"
        Me.btnSaveReportStat.UseVisualStyleBackColor = True
        '
        'cboReportSendStat
        '
        Me.cboReportSendStat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboReportSendStat, "cboReportSendStat")
        Me.cboReportSendStat.FormattingEnabled = True
        Me.cboReportSendStat.Items.AddRange(New Object() {resources.GetString("cboReportSendStat.Items"), resources.GetString("cboReportSendStat.Items1")})
        Me.cboReportSendStat.Name = "cboReportSendStat"
        '
        'tEmail
        '
        Me.tEmail.Controls.Add(Me.lblBMOlink)
        Me.tEmail.Controls.Add(Me.Label1)
        Me.tEmail.Controls.Add(Me.chkEmailWithCAEmail)
        Me.tEmail.Controls.Add(Me.Label3)
        Me.tEmail.Controls.Add(Me.txtSMTPPort)
        Me.tEmail.Controls.Add(Me.Label2)
        Me.tEmail.Controls.Add(Me.Label106)
        Me.tEmail.Controls.Add(Me.Label99)
        Me.tEmail.Controls.Add(Me.txtEmailBcc)
        Me.tEmail.Controls.Add(Me.Label98)
        Me.tEmail.Controls.Add(Me.txtEmailCc)
        Me.tEmail.Controls.Add(Me.Label89)
        Me.tEmail.Controls.Add(Me.txtEmailSendTo)
        Me.tEmail.Controls.Add(Me.Label84)
        Me.tEmail.Controls.Add(Me.txtSMTPPassword)
        Me.tEmail.Controls.Add(Me.Label81)
        Me.tEmail.Controls.Add(Me.chkSMTPSSL)
        Me.tEmail.Controls.Add(Me.txtSMTPUsername)
        Me.tEmail.Controls.Add(Me.Label82)
        Me.tEmail.Controls.Add(Me.txtSMTPHost)
        Me.tEmail.Controls.Add(Me.Label83)
        resources.ApplyResources(Me.tEmail, "tEmail")
        Me.tEmail.Name = "tEmail"
        Me.tEmail.UseVisualStyleBackColor = True
        '
        'lblBMOlink
        '
        resources.ApplyResources(Me.lblBMOlink, "lblBMOlink")
        Me.lblBMOlink.Name = "lblBMOlink"
        Me.lblBMOlink.TabStop = True
        Me.lblBMOlink.UseCompatibleTextRendering = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkEmailWithCAEmail
        '
        resources.ApplyResources(Me.chkEmailWithCAEmail, "chkEmailWithCAEmail")
        Me.chkEmailWithCAEmail.Name = "chkEmailWithCAEmail"
        Me.chkEmailWithCAEmail.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtSMTPPort
        '
        resources.ApplyResources(Me.txtSMTPPort, "txtSMTPPort")
        Me.txtSMTPPort.Name = "txtSMTPPort"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label106
        '
        resources.ApplyResources(Me.Label106, "Label106")
        Me.Label106.Name = "Label106"
        '
        'Label99
        '
        resources.ApplyResources(Me.Label99, "Label99")
        Me.Label99.Name = "Label99"
        '
        'txtEmailBcc
        '
        resources.ApplyResources(Me.txtEmailBcc, "txtEmailBcc")
        Me.txtEmailBcc.Name = "txtEmailBcc"
        '
        'Label98
        '
        resources.ApplyResources(Me.Label98, "Label98")
        Me.Label98.Name = "Label98"
        '
        'txtEmailCc
        '
        resources.ApplyResources(Me.txtEmailCc, "txtEmailCc")
        Me.txtEmailCc.Name = "txtEmailCc"
        '
        'Label89
        '
        resources.ApplyResources(Me.Label89, "Label89")
        Me.Label89.Name = "Label89"
        '
        'txtEmailSendTo
        '
        resources.ApplyResources(Me.txtEmailSendTo, "txtEmailSendTo")
        Me.txtEmailSendTo.Name = "txtEmailSendTo"
        '
        'Label84
        '
        resources.ApplyResources(Me.Label84, "Label84")
        Me.Label84.Name = "Label84"
        '
        'txtSMTPPassword
        '
        resources.ApplyResources(Me.txtSMTPPassword, "txtSMTPPassword")
        Me.txtSMTPPassword.Name = "txtSMTPPassword"
        '
        'Label81
        '
        resources.ApplyResources(Me.Label81, "Label81")
        Me.Label81.Name = "Label81"
        '
        'chkSMTPSSL
        '
        resources.ApplyResources(Me.chkSMTPSSL, "chkSMTPSSL")
        Me.chkSMTPSSL.Name = "chkSMTPSSL"
        Me.chkSMTPSSL.UseVisualStyleBackColor = True
        '
        'txtSMTPUsername
        '
        resources.ApplyResources(Me.txtSMTPUsername, "txtSMTPUsername")
        Me.txtSMTPUsername.Name = "txtSMTPUsername"
        '
        'Label82
        '
        resources.ApplyResources(Me.Label82, "Label82")
        Me.Label82.Name = "Label82"
        '
        'txtSMTPHost
        '
        resources.ApplyResources(Me.txtSMTPHost, "txtSMTPHost")
        Me.txtSMTPHost.Name = "txtSMTPHost"
        '
        'Label83
        '
        resources.ApplyResources(Me.Label83, "Label83")
        Me.Label83.Name = "Label83"
        '
        'tVoco
        '
        Me.tVoco.Controls.Add(Me.Label11)
        Me.tVoco.Controls.Add(Me.Label10)
        Me.tVoco.Controls.Add(Me.txtVTdest)
        Me.tVoco.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.tVoco, "tVoco")
        Me.tVoco.Name = "tVoco"
        Me.tVoco.UseVisualStyleBackColor = True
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
        'txtVTdest
        '
        resources.ApplyResources(Me.txtVTdest, "txtVTdest")
        Me.txtVTdest.Name = "txtVTdest"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lbVocoText)
        Me.GroupBox1.Controls.Add(Me.txtVTCredit)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtVTpwd)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.txtVTun)
        Me.GroupBox1.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lbVocoText
        '
        resources.ApplyResources(Me.lbVocoText, "lbVocoText")
        Me.lbVocoText.Name = "lbVocoText"
        Me.lbVocoText.TabStop = True
        '
        'txtVTCredit
        '
        resources.ApplyResources(Me.txtVTCredit, "txtVTCredit")
        Me.txtVTCredit.Name = "txtVTCredit"
        Me.txtVTCredit.ReadOnly = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtVTpwd
        '
        resources.ApplyResources(Me.txtVTpwd, "txtVTpwd")
        Me.txtVTpwd.Name = "txtVTpwd"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtVTun
        '
        resources.ApplyResources(Me.txtVTun, "txtVTun")
        Me.txtVTun.Name = "txtVTun"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'frmPosSettingEmailSMS
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmPosSettingEmailSMS"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tsGeneral.ResumeLayout(False)
        Me.GroupBox33.ResumeLayout(False)
        Me.GroupBox33.PerformLayout()
        CType(Me.gcEmailVendorReport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvEmailVendorReport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcEmailReport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvEmailReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nuEmailHour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuEmailMinute, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tEmail.ResumeLayout(False)
        Me.tEmail.PerformLayout()
        Me.tVoco.ResumeLayout(False)
        Me.tVoco.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsGeneral As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox33 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSelectReport As System.Windows.Forms.Label
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboEmailDate As System.Windows.Forms.ComboBox
    Friend WithEvents cboEmailWeek As System.Windows.Forms.ComboBox
    Friend WithEvents Label107 As System.Windows.Forms.Label
    Friend WithEvents btnSaveReportStat As System.Windows.Forms.Button
    Friend WithEvents cboReportSendStat As System.Windows.Forms.ComboBox
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents cboEmailDay As System.Windows.Forms.ComboBox
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents cboEmailAMPM As System.Windows.Forms.ComboBox
    Friend WithEvents nuEmailMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuEmailHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents tEmail As System.Windows.Forms.TabPage
    Friend WithEvents tVoco As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lbVocoText As System.Windows.Forms.LinkLabel
    Friend WithEvents txtVTCredit As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtVTpwd As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtVTun As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPPort As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents txtEmailBcc As System.Windows.Forms.TextBox
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents txtEmailCc As System.Windows.Forms.TextBox
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents txtEmailSendTo As System.Windows.Forms.TextBox
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents chkSMTPSSL As System.Windows.Forms.CheckBox
    Friend WithEvents txtSMTPUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPHost As System.Windows.Forms.TextBox
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents chkGeneratePDFReport As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtVTdest As System.Windows.Forms.TextBox
    Friend WithEvents btnSendNow As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents btnPath As System.Windows.Forms.Button
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents saveFolderDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chkEmailWithCAEmail As System.Windows.Forms.CheckBox
    Friend WithEvents chkSendLastWeekReport As System.Windows.Forms.CheckBox
    Friend WithEvents chkSendLastMonthReport As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmailReportAttachCSV As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblBMOlink As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkSendToAllVendors As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents gcEmailVendorReport As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvEmailVendorReport As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcEmailReport As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvEmailReport As DevExpress.XtraGrid.Views.Grid.GridView
End Class
