<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmiSMSEmail_widget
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmiSMSEmail_widget))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tabSel = New DevExpress.XtraTab.XtraTabControl()
        Me.tEmail = New DevExpress.XtraTab.XtraTabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnGetReport = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboReport = New System.Windows.Forms.ComboBox()
        Me.chkOneByOne = New System.Windows.Forms.CheckBox()
        Me.btnSearchCustomer = New System.Windows.Forms.Button()
        Me.gc_cc = New DevExpress.XtraGrid.GridControl()
        Me.gv_cc = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gc_bcc = New DevExpress.XtraGrid.GridControl()
        Me.gv_bcc = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.gcToEmail = New DevExpress.XtraGrid.GridControl()
        Me.gvToEmail = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblSMSSent = New System.Windows.Forms.Label()
        Me.btnEmail = New System.Windows.Forms.Button()
        Me.cboSMTP = New System.Windows.Forms.ComboBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnClearAttach4 = New System.Windows.Forms.Button()
        Me.btnClearAttach3 = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnClearAttach2 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnClearAttach1 = New System.Windows.Forms.Button()
        Me.btnAddAttach4 = New System.Windows.Forms.Button()
        Me.btnAddAttach3 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnAddAttach2 = New System.Windows.Forms.Button()
        Me.txtSubject = New System.Windows.Forms.TextBox()
        Me.txtAttachment4 = New System.Windows.Forms.TextBox()
        Me.txtAttachment3 = New System.Windows.Forms.TextBox()
        Me.cboccPrefix = New System.Windows.Forms.ComboBox()
        Me.txtAttachment2 = New System.Windows.Forms.TextBox()
        Me.cbobccPrefix = New System.Windows.Forms.ComboBox()
        Me.btnAddAttach1 = New System.Windows.Forms.Button()
        Me.cboToEmailPrefix = New System.Windows.Forms.ComboBox()
        Me.txtAttachment1 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tSMS = New DevExpress.XtraTab.XtraTabPage()
        Me.txtPhones = New System.Windows.Forms.TextBox()
        Me.cboPrefix0 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnIsms = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.txtiSMSCredit = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.HtmlEditor1 = New HTML_Editor.HTMLEditor()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.tmSent = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MailMergeHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewPresetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.gcHist = New DevExpress.XtraGrid.GridControl()
        Me.gvHist = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnInsertImage = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.tabSel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSel.SuspendLayout()
        Me.tEmail.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.gc_cc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_cc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gc_bcc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gv_bcc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcToEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvToEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tSMS.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.gcHist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvHist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tabSel)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.HtmlEditor1)
        '
        'tabSel
        '
        resources.ApplyResources(Me.tabSel, "tabSel")
        Me.tabSel.Name = "tabSel"
        Me.tabSel.SelectedTabPage = Me.tEmail
        Me.tabSel.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tEmail, Me.tSMS})
        '
        'tEmail
        '
        Me.tEmail.Controls.Add(Me.btnInsertImage)
        Me.tEmail.Controls.Add(Me.Label11)
        Me.tEmail.Controls.Add(Me.btnGetReport)
        Me.tEmail.Controls.Add(Me.GroupBox1)
        Me.tEmail.Controls.Add(Me.Label2)
        Me.tEmail.Controls.Add(Me.cboReport)
        Me.tEmail.Controls.Add(Me.chkOneByOne)
        Me.tEmail.Controls.Add(Me.btnSearchCustomer)
        Me.tEmail.Controls.Add(Me.gc_cc)
        Me.tEmail.Controls.Add(Me.gc_bcc)
        Me.tEmail.Controls.Add(Me.Button1)
        Me.tEmail.Controls.Add(Me.gcToEmail)
        Me.tEmail.Controls.Add(Me.lblSMSSent)
        Me.tEmail.Controls.Add(Me.btnEmail)
        Me.tEmail.Controls.Add(Me.cboSMTP)
        Me.tEmail.Controls.Add(Me.btnReset)
        Me.tEmail.Controls.Add(Me.Label5)
        Me.tEmail.Controls.Add(Me.btnClearAttach4)
        Me.tEmail.Controls.Add(Me.btnClearAttach3)
        Me.tEmail.Controls.Add(Me.Label9)
        Me.tEmail.Controls.Add(Me.btnClearAttach2)
        Me.tEmail.Controls.Add(Me.Label8)
        Me.tEmail.Controls.Add(Me.btnClearAttach1)
        Me.tEmail.Controls.Add(Me.btnAddAttach4)
        Me.tEmail.Controls.Add(Me.btnAddAttach3)
        Me.tEmail.Controls.Add(Me.Label7)
        Me.tEmail.Controls.Add(Me.btnAddAttach2)
        Me.tEmail.Controls.Add(Me.txtSubject)
        Me.tEmail.Controls.Add(Me.txtAttachment4)
        Me.tEmail.Controls.Add(Me.txtAttachment3)
        Me.tEmail.Controls.Add(Me.cboccPrefix)
        Me.tEmail.Controls.Add(Me.txtAttachment2)
        Me.tEmail.Controls.Add(Me.cbobccPrefix)
        Me.tEmail.Controls.Add(Me.btnAddAttach1)
        Me.tEmail.Controls.Add(Me.cboToEmailPrefix)
        Me.tEmail.Controls.Add(Me.txtAttachment1)
        Me.tEmail.Controls.Add(Me.Label6)
        Me.tEmail.Name = "tEmail"
        resources.ApplyResources(Me.tEmail, "tEmail")
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'btnGetReport
        '
        resources.ApplyResources(Me.btnGetReport, "btnGetReport")
        Me.btnGetReport.Name = "btnGetReport"
        Me.btnGetReport.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboReportDay)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.dtpTo)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.dtpFrom)
        Me.GroupBox1.Controls.Add(Me.Label10)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'cboReportDay
        '
        Me.cboReportDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboReportDay, "cboReportDay")
        Me.cboReportDay.FormattingEnabled = True
        Me.cboReportDay.Items.AddRange(New Object() {resources.GetString("cboReportDay.Items"), resources.GetString("cboReportDay.Items1"), resources.GetString("cboReportDay.Items2"), resources.GetString("cboReportDay.Items3"), resources.GetString("cboReportDay.Items4"), resources.GetString("cboReportDay.Items5"), resources.GetString("cboReportDay.Items6"), resources.GetString("cboReportDay.Items7"), resources.GetString("cboReportDay.Items8"), resources.GetString("cboReportDay.Items9"), resources.GetString("cboReportDay.Items10"), resources.GetString("cboReportDay.Items11"), resources.GetString("cboReportDay.Items12"), resources.GetString("cboReportDay.Items13"), resources.GetString("cboReportDay.Items14"), resources.GetString("cboReportDay.Items15"), resources.GetString("cboReportDay.Items16"), resources.GetString("cboReportDay.Items17"), resources.GetString("cboReportDay.Items18"), resources.GetString("cboReportDay.Items19"), resources.GetString("cboReportDay.Items20"), resources.GetString("cboReportDay.Items21"), resources.GetString("cboReportDay.Items22"), resources.GetString("cboReportDay.Items23"), resources.GetString("cboReportDay.Items24"), resources.GetString("cboReportDay.Items25"), resources.GetString("cboReportDay.Items26"), resources.GetString("cboReportDay.Items27"), resources.GetString("cboReportDay.Items28"), resources.GetString("cboReportDay.Items29"), resources.GetString("cboReportDay.Items30"), resources.GetString("cboReportDay.Items31"), resources.GetString("cboReportDay.Items32")})
        Me.cboReportDay.Name = "cboReportDay"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'dtpTo
        '
        resources.ApplyResources(Me.dtpTo, "dtpTo")
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTo.Name = "dtpTo"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'dtpFrom
        '
        resources.ApplyResources(Me.dtpFrom, "dtpFrom")
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrom.Name = "dtpFrom"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cboReport
        '
        Me.cboReport.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboReport.FormattingEnabled = True
        resources.ApplyResources(Me.cboReport, "cboReport")
        Me.cboReport.Name = "cboReport"
        '
        'chkOneByOne
        '
        resources.ApplyResources(Me.chkOneByOne, "chkOneByOne")
        Me.chkOneByOne.Checked = True
        Me.chkOneByOne.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOneByOne.Name = "chkOneByOne"
        Me.chkOneByOne.UseVisualStyleBackColor = True
        '
        'btnSearchCustomer
        '
        resources.ApplyResources(Me.btnSearchCustomer, "btnSearchCustomer")
        Me.btnSearchCustomer.Name = "btnSearchCustomer"
        Me.btnSearchCustomer.UseVisualStyleBackColor = True
        '
        'gc_cc
        '
        resources.ApplyResources(Me.gc_cc, "gc_cc")
        Me.gc_cc.MainView = Me.gv_cc
        Me.gc_cc.Name = "gc_cc"
        Me.gc_cc.UseEmbeddedNavigator = True
        Me.gc_cc.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_cc})
        '
        'gv_cc
        '
        Me.gv_cc.GridControl = Me.gc_cc
        Me.gv_cc.Name = "gv_cc"
        Me.gv_cc.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.gv_cc.OptionsView.ShowGroupPanel = False
        '
        'gc_bcc
        '
        resources.ApplyResources(Me.gc_bcc, "gc_bcc")
        Me.gc_bcc.MainView = Me.gv_bcc
        Me.gc_bcc.Name = "gc_bcc"
        Me.gc_bcc.UseEmbeddedNavigator = True
        Me.gc_bcc.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gv_bcc})
        '
        'gv_bcc
        '
        Me.gv_bcc.GridControl = Me.gc_bcc
        Me.gv_bcc.Name = "gv_bcc"
        Me.gv_bcc.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.gv_bcc.OptionsView.ShowGroupPanel = False
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'gcToEmail
        '
        resources.ApplyResources(Me.gcToEmail, "gcToEmail")
        Me.gcToEmail.MainView = Me.gvToEmail
        Me.gcToEmail.Name = "gcToEmail"
        Me.gcToEmail.UseEmbeddedNavigator = True
        Me.gcToEmail.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvToEmail})
        '
        'gvToEmail
        '
        Me.gvToEmail.GridControl = Me.gcToEmail
        Me.gvToEmail.Name = "gvToEmail"
        Me.gvToEmail.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.gvToEmail.OptionsView.ShowGroupPanel = False
        '
        'lblSMSSent
        '
        Me.lblSMSSent.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.lblSMSSent, "lblSMSSent")
        Me.lblSMSSent.Name = "lblSMSSent"
        '
        'btnEmail
        '
        resources.ApplyResources(Me.btnEmail, "btnEmail")
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.UseVisualStyleBackColor = True
        '
        'cboSMTP
        '
        Me.cboSMTP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSMTP.FormattingEnabled = True
        resources.ApplyResources(Me.cboSMTP, "cboSMTP")
        Me.cboSMTP.Name = "cboSMTP"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'btnClearAttach4
        '
        resources.ApplyResources(Me.btnClearAttach4, "btnClearAttach4")
        Me.btnClearAttach4.Name = "btnClearAttach4"
        Me.btnClearAttach4.UseVisualStyleBackColor = True
        '
        'btnClearAttach3
        '
        resources.ApplyResources(Me.btnClearAttach3, "btnClearAttach3")
        Me.btnClearAttach3.Name = "btnClearAttach3"
        Me.btnClearAttach3.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'btnClearAttach2
        '
        resources.ApplyResources(Me.btnClearAttach2, "btnClearAttach2")
        Me.btnClearAttach2.Name = "btnClearAttach2"
        Me.btnClearAttach2.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'btnClearAttach1
        '
        resources.ApplyResources(Me.btnClearAttach1, "btnClearAttach1")
        Me.btnClearAttach1.Name = "btnClearAttach1"
        Me.btnClearAttach1.UseVisualStyleBackColor = True
        '
        'btnAddAttach4
        '
        resources.ApplyResources(Me.btnAddAttach4, "btnAddAttach4")
        Me.btnAddAttach4.Name = "btnAddAttach4"
        Me.btnAddAttach4.UseVisualStyleBackColor = True
        '
        'btnAddAttach3
        '
        resources.ApplyResources(Me.btnAddAttach3, "btnAddAttach3")
        Me.btnAddAttach3.Name = "btnAddAttach3"
        Me.btnAddAttach3.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'btnAddAttach2
        '
        resources.ApplyResources(Me.btnAddAttach2, "btnAddAttach2")
        Me.btnAddAttach2.Name = "btnAddAttach2"
        Me.btnAddAttach2.UseVisualStyleBackColor = True
        '
        'txtSubject
        '
        resources.ApplyResources(Me.txtSubject, "txtSubject")
        Me.txtSubject.Name = "txtSubject"
        '
        'txtAttachment4
        '
        resources.ApplyResources(Me.txtAttachment4, "txtAttachment4")
        Me.txtAttachment4.Name = "txtAttachment4"
        Me.txtAttachment4.ReadOnly = True
        '
        'txtAttachment3
        '
        resources.ApplyResources(Me.txtAttachment3, "txtAttachment3")
        Me.txtAttachment3.Name = "txtAttachment3"
        Me.txtAttachment3.ReadOnly = True
        '
        'cboccPrefix
        '
        Me.cboccPrefix.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboccPrefix.FormattingEnabled = True
        resources.ApplyResources(Me.cboccPrefix, "cboccPrefix")
        Me.cboccPrefix.Name = "cboccPrefix"
        '
        'txtAttachment2
        '
        resources.ApplyResources(Me.txtAttachment2, "txtAttachment2")
        Me.txtAttachment2.Name = "txtAttachment2"
        Me.txtAttachment2.ReadOnly = True
        '
        'cbobccPrefix
        '
        Me.cbobccPrefix.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbobccPrefix.FormattingEnabled = True
        resources.ApplyResources(Me.cbobccPrefix, "cbobccPrefix")
        Me.cbobccPrefix.Name = "cbobccPrefix"
        '
        'btnAddAttach1
        '
        resources.ApplyResources(Me.btnAddAttach1, "btnAddAttach1")
        Me.btnAddAttach1.Name = "btnAddAttach1"
        Me.btnAddAttach1.UseVisualStyleBackColor = True
        '
        'cboToEmailPrefix
        '
        Me.cboToEmailPrefix.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboToEmailPrefix.FormattingEnabled = True
        resources.ApplyResources(Me.cboToEmailPrefix, "cboToEmailPrefix")
        Me.cboToEmailPrefix.Name = "cboToEmailPrefix"
        '
        'txtAttachment1
        '
        resources.ApplyResources(Me.txtAttachment1, "txtAttachment1")
        Me.txtAttachment1.Name = "txtAttachment1"
        Me.txtAttachment1.ReadOnly = True
        '
        'Label6
        '
        Me.Label6.AutoEllipsis = True
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'tSMS
        '
        Me.tSMS.Controls.Add(Me.txtPhones)
        Me.tSMS.Controls.Add(Me.cboPrefix0)
        Me.tSMS.Controls.Add(Me.Label1)
        Me.tSMS.Controls.Add(Me.btnIsms)
        Me.tSMS.Controls.Add(Me.btnRefresh)
        Me.tSMS.Controls.Add(Me.txtiSMSCredit)
        Me.tSMS.Controls.Add(Me.Label4)
        Me.tSMS.Name = "tSMS"
        resources.ApplyResources(Me.tSMS, "tSMS")
        '
        'txtPhones
        '
        resources.ApplyResources(Me.txtPhones, "txtPhones")
        Me.txtPhones.Name = "txtPhones"
        '
        'cboPrefix0
        '
        Me.cboPrefix0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrefix0.FormattingEnabled = True
        resources.ApplyResources(Me.cboPrefix0, "cboPrefix0")
        Me.cboPrefix0.Name = "cboPrefix0"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnIsms
        '
        resources.ApplyResources(Me.btnIsms, "btnIsms")
        Me.btnIsms.Name = "btnIsms"
        Me.btnIsms.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'txtiSMSCredit
        '
        resources.ApplyResources(Me.txtiSMSCredit, "txtiSMSCredit")
        Me.txtiSMSCredit.Name = "txtiSMSCredit"
        Me.txtiSMSCredit.ReadOnly = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'HtmlEditor1
        '
        resources.ApplyResources(Me.HtmlEditor1, "HtmlEditor1")
        Me.HtmlEditor1.HTMLText = resources.GetString("HtmlEditor1.HTMLText")
        Me.HtmlEditor1.Name = "HtmlEditor1"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'tmSent
        '
        Me.tmSent.Interval = 200
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem, Me.NewPresetToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'SettingToolStripMenuItem
        '
        Me.SettingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem1, Me.EmailToolStripMenuItem, Me.MailMergeHelpToolStripMenuItem})
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        '
        'SettingToolStripMenuItem1
        '
        Me.SettingToolStripMenuItem1.Name = "SettingToolStripMenuItem1"
        resources.ApplyResources(Me.SettingToolStripMenuItem1, "SettingToolStripMenuItem1")
        '
        'EmailToolStripMenuItem
        '
        Me.EmailToolStripMenuItem.Name = "EmailToolStripMenuItem"
        resources.ApplyResources(Me.EmailToolStripMenuItem, "EmailToolStripMenuItem")
        '
        'MailMergeHelpToolStripMenuItem
        '
        Me.MailMergeHelpToolStripMenuItem.Name = "MailMergeHelpToolStripMenuItem"
        resources.ApplyResources(Me.MailMergeHelpToolStripMenuItem, "MailMergeHelpToolStripMenuItem")
        '
        'NewPresetToolStripMenuItem
        '
        Me.NewPresetToolStripMenuItem.Name = "NewPresetToolStripMenuItem"
        resources.ApplyResources(Me.NewPresetToolStripMenuItem, "NewPresetToolStripMenuItem")
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcHist)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer1)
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
        Me.gvHist.Name = "gvHist"
        Me.gvHist.OptionsBehavior.Editable = False
        '
        'btnInsertImage
        '
        resources.ApplyResources(Me.btnInsertImage, "btnInsertImage")
        Me.btnInsertImage.Name = "btnInsertImage"
        Me.btnInsertImage.UseVisualStyleBackColor = True
        '
        'frmiSMSEmail_widget
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "frmiSMSEmail_widget"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.tabSel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSel.ResumeLayout(False)
        Me.tEmail.ResumeLayout(False)
        Me.tEmail.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.gc_cc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_cc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gc_bcc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gv_bcc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcToEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvToEmail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tSMS.ResumeLayout(False)
        Me.tSMS.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.gcHist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvHist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboToEmailPrefix As System.Windows.Forms.ComboBox
    Friend WithEvents cboccPrefix As System.Windows.Forms.ComboBox
    Friend WithEvents cbobccPrefix As System.Windows.Forms.ComboBox
    Friend WithEvents btnEmail As System.Windows.Forms.Button
    Friend WithEvents btnIsms As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPhones As System.Windows.Forms.TextBox
    Friend WithEvents cboPrefix0 As System.Windows.Forms.ComboBox
    Friend WithEvents HtmlEditor1 As HTML_Editor.HTMLEditor
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents txtiSMSCredit As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnAddAttach1 As System.Windows.Forms.Button
    Friend WithEvents txtAttachment3 As System.Windows.Forms.TextBox
    Friend WithEvents txtAttachment2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtAttachment4 As System.Windows.Forms.TextBox
    Friend WithEvents btnAddAttach4 As System.Windows.Forms.Button
    Friend WithEvents btnAddAttach3 As System.Windows.Forms.Button
    Friend WithEvents btnAddAttach2 As System.Windows.Forms.Button
    Friend WithEvents btnClearAttach4 As System.Windows.Forms.Button
    Friend WithEvents btnClearAttach3 As System.Windows.Forms.Button
    Friend WithEvents btnClearAttach2 As System.Windows.Forms.Button
    Friend WithEvents btnClearAttach1 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Public WithEvents txtAttachment1 As System.Windows.Forms.TextBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents lblSMSSent As System.Windows.Forms.Label
    Friend WithEvents tmSent As System.Windows.Forms.Timer
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmailToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboSMTP As System.Windows.Forms.ComboBox
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents gcHist As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvHist As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tabSel As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tSMS As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tEmail As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents gcToEmail As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvToEmail As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gc_cc As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_cc As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gc_bcc As DevExpress.XtraGrid.GridControl
    Friend WithEvents gv_bcc As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents MailMergeHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewPresetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSearchCustomer As System.Windows.Forms.Button
    Friend WithEvents chkOneByOne As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboReport As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboReportDay As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnGetReport As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnInsertImage As System.Windows.Forms.Button
End Class
