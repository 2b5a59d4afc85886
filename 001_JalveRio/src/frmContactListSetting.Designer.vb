<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContactListSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContactListSetting))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tsEmail = New System.Windows.Forms.TabPage()
        Me.GroupBox33 = New System.Windows.Forms.GroupBox()
        Me.lblBMOlink = New System.Windows.Forms.LinkLabel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkEmailWithCAEmail = New System.Windows.Forms.CheckBox()
        Me.lblSelectReport = New System.Windows.Forms.Label()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.cboEmailDate = New System.Windows.Forms.ComboBox()
        Me.cboEmailWeek = New System.Windows.Forms.ComboBox()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.txtEmailBcc = New System.Windows.Forms.TextBox()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.txtEmailCc = New System.Windows.Forms.TextBox()
        Me.btnSaveReportStat = New System.Windows.Forms.Button()
        Me.cboReportSendStat = New System.Windows.Forms.ComboBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.txtEmailSendTo = New System.Windows.Forms.TextBox()
        Me.dgwEmailReport = New System.Windows.Forms.DataGridView()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.cboEmailDay = New System.Windows.Forms.ComboBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.cboEmailAMPM = New System.Windows.Forms.ComboBox()
        Me.nuEmailMinute = New System.Windows.Forms.NumericUpDown()
        Me.nuEmailHour = New System.Windows.Forms.NumericUpDown()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.txtSMTPPassword = New System.Windows.Forms.TextBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.chkSMTPSSL = New System.Windows.Forms.CheckBox()
        Me.txtSMTPUsername = New System.Windows.Forms.TextBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.txtSMTPHost = New System.Windows.Forms.TextBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.tsRewards = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboActionAfterVoidRedeemReceipt = New System.Windows.Forms.ComboBox()
        Me.chkAllowVoidRedeemReceipt = New System.Windows.Forms.CheckBox()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.btnAutoDiscCondRefresh = New System.Windows.Forms.Button()
        Me.cboAutoDiscCondItemCode = New System.Windows.Forms.ComboBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.btnAddAutoDiscCond = New System.Windows.Forms.Button()
        Me.btnDelAutoDiscCond = New System.Windows.Forms.Button()
        Me.btnUpdateAutoDiscCond = New System.Windows.Forms.Button()
        Me.cboAutoDiscCondType = New System.Windows.Forms.ComboBox()
        Me.nuAutoDiscCondDisc = New System.Windows.Forms.NumericUpDown()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.nuAutoDiscCondBuyTo = New System.Windows.Forms.NumericUpDown()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.nuAutoDiscCondBuyFr = New System.Windows.Forms.NumericUpDown()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.dgwAutoDiscCond = New System.Windows.Forms.DataGridView()
        Me.GroupBox40 = New System.Windows.Forms.GroupBox()
        Me.txtAutoDiscountValue = New System.Windows.Forms.TextBox()
        Me.cboAutoDiscountType = New System.Windows.Forms.ComboBox()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.chkAutoDiscountIncludeCurrent = New System.Windows.Forms.CheckBox()
        Me.cboAutoDiscountRange = New System.Windows.Forms.ComboBox()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.txtAutoDiscountMin = New System.Windows.Forms.TextBox()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.chkAutoDiscountNonMember = New System.Windows.Forms.CheckBox()
        Me.chkAutoDiscountMember = New System.Windows.Forms.CheckBox()
        Me.GroupBox42 = New System.Windows.Forms.GroupBox()
        Me.rdoOnlyOneItem = New System.Windows.Forms.RadioButton()
        Me.rdoAllItemsFollow = New System.Windows.Forms.RadioButton()
        Me.GroupBox34 = New System.Windows.Forms.GroupBox()
        Me.cboPointResetMonth = New System.Windows.Forms.ComboBox()
        Me.cboPointResetDay = New System.Windows.Forms.ComboBox()
        Me.cboPointResetWeek = New System.Windows.Forms.ComboBox()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.cboPointResetAge = New System.Windows.Forms.ComboBox()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.nuPointResetFre = New System.Windows.Forms.NumericUpDown()
        Me.chkSetRedeemExpiry = New System.Windows.Forms.CheckBox()
        Me.chkPartialRedemption = New System.Windows.Forms.CheckBox()
        Me.tsMembership = New System.Windows.Forms.TabPage()
        Me.txtMemSuffix = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMemPrefix = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tsEmail.SuspendLayout()
        Me.GroupBox33.SuspendLayout()
        CType(Me.dgwEmailReport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuEmailMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuEmailHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsRewards.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        CType(Me.nuAutoDiscCondDisc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuAutoDiscCondBuyTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuAutoDiscCondBuyFr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwAutoDiscCond, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox40.SuspendLayout()
        Me.GroupBox42.SuspendLayout()
        Me.GroupBox34.SuspendLayout()
        CType(Me.nuPointResetFre, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsMembership.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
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
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tsEmail)
        Me.TabControl1.Controls.Add(Me.tsRewards)
        Me.TabControl1.Controls.Add(Me.tsMembership)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tsEmail
        '
        Me.tsEmail.Controls.Add(Me.GroupBox33)
        resources.ApplyResources(Me.tsEmail, "tsEmail")
        Me.tsEmail.Name = "tsEmail"
        Me.tsEmail.UseVisualStyleBackColor = True
        '
        'GroupBox33
        '
        Me.GroupBox33.Controls.Add(Me.lblBMOlink)
        Me.GroupBox33.Controls.Add(Me.Label4)
        Me.GroupBox33.Controls.Add(Me.chkEmailWithCAEmail)
        Me.GroupBox33.Controls.Add(Me.lblSelectReport)
        Me.GroupBox33.Controls.Add(Me.Label112)
        Me.GroupBox33.Controls.Add(Me.ComboBox1)
        Me.GroupBox33.Controls.Add(Me.cboEmailDate)
        Me.GroupBox33.Controls.Add(Me.cboEmailWeek)
        Me.GroupBox33.Controls.Add(Me.Label107)
        Me.GroupBox33.Controls.Add(Me.Label106)
        Me.GroupBox33.Controls.Add(Me.Label99)
        Me.GroupBox33.Controls.Add(Me.txtEmailBcc)
        Me.GroupBox33.Controls.Add(Me.Label98)
        Me.GroupBox33.Controls.Add(Me.txtEmailCc)
        Me.GroupBox33.Controls.Add(Me.btnSaveReportStat)
        Me.GroupBox33.Controls.Add(Me.cboReportSendStat)
        Me.GroupBox33.Controls.Add(Me.Label89)
        Me.GroupBox33.Controls.Add(Me.txtEmailSendTo)
        Me.GroupBox33.Controls.Add(Me.dgwEmailReport)
        Me.GroupBox33.Controls.Add(Me.Label87)
        Me.GroupBox33.Controls.Add(Me.cboEmailDay)
        Me.GroupBox33.Controls.Add(Me.Label86)
        Me.GroupBox33.Controls.Add(Me.cboEmailAMPM)
        Me.GroupBox33.Controls.Add(Me.nuEmailMinute)
        Me.GroupBox33.Controls.Add(Me.nuEmailHour)
        Me.GroupBox33.Controls.Add(Me.Label85)
        Me.GroupBox33.Controls.Add(Me.Label84)
        Me.GroupBox33.Controls.Add(Me.txtSMTPPassword)
        Me.GroupBox33.Controls.Add(Me.Label81)
        Me.GroupBox33.Controls.Add(Me.chkSMTPSSL)
        Me.GroupBox33.Controls.Add(Me.txtSMTPUsername)
        Me.GroupBox33.Controls.Add(Me.Label82)
        Me.GroupBox33.Controls.Add(Me.txtSMTPHost)
        Me.GroupBox33.Controls.Add(Me.Label83)
        resources.ApplyResources(Me.GroupBox33, "GroupBox33")
        Me.GroupBox33.Name = "GroupBox33"
        Me.GroupBox33.TabStop = False
        '
        'lblBMOlink
        '
        resources.ApplyResources(Me.lblBMOlink, "lblBMOlink")
        Me.lblBMOlink.Name = "lblBMOlink"
        Me.lblBMOlink.TabStop = True
        Me.lblBMOlink.UseCompatibleTextRendering = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'chkEmailWithCAEmail
        '
        resources.ApplyResources(Me.chkEmailWithCAEmail, "chkEmailWithCAEmail")
        Me.chkEmailWithCAEmail.Name = "chkEmailWithCAEmail"
        Me.chkEmailWithCAEmail.UseVisualStyleBackColor = True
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
        'ComboBox1
        '
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {resources.GetString("ComboBox1.Items"), resources.GetString("ComboBox1.Items1"), resources.GetString("ComboBox1.Items2"), resources.GetString("ComboBox1.Items3"), resources.GetString("ComboBox1.Items4"), resources.GetString("ComboBox1.Items5"), resources.GetString("ComboBox1.Items6"), resources.GetString("ComboBox1.Items7"), resources.GetString("ComboBox1.Items8"), resources.GetString("ComboBox1.Items9"), resources.GetString("ComboBox1.Items10"), resources.GetString("ComboBox1.Items11")})
        Me.ComboBox1.Name = "ComboBox1"
        '
        'cboEmailDate
        '
        resources.ApplyResources(Me.cboEmailDate, "cboEmailDate")
        Me.cboEmailDate.FormattingEnabled = True
        Me.cboEmailDate.Items.AddRange(New Object() {resources.GetString("cboEmailDate.Items"), resources.GetString("cboEmailDate.Items1"), resources.GetString("cboEmailDate.Items2"), resources.GetString("cboEmailDate.Items3"), resources.GetString("cboEmailDate.Items4"), resources.GetString("cboEmailDate.Items5"), resources.GetString("cboEmailDate.Items6"), resources.GetString("cboEmailDate.Items7"), resources.GetString("cboEmailDate.Items8"), resources.GetString("cboEmailDate.Items9"), resources.GetString("cboEmailDate.Items10"), resources.GetString("cboEmailDate.Items11"), resources.GetString("cboEmailDate.Items12"), resources.GetString("cboEmailDate.Items13"), resources.GetString("cboEmailDate.Items14"), resources.GetString("cboEmailDate.Items15"), resources.GetString("cboEmailDate.Items16"), resources.GetString("cboEmailDate.Items17"), resources.GetString("cboEmailDate.Items18"), resources.GetString("cboEmailDate.Items19"), resources.GetString("cboEmailDate.Items20"), resources.GetString("cboEmailDate.Items21"), resources.GetString("cboEmailDate.Items22"), resources.GetString("cboEmailDate.Items23"), resources.GetString("cboEmailDate.Items24"), resources.GetString("cboEmailDate.Items25"), resources.GetString("cboEmailDate.Items26"), resources.GetString("cboEmailDate.Items27"), resources.GetString("cboEmailDate.Items28"), resources.GetString("cboEmailDate.Items29")})
        Me.cboEmailDate.Name = "cboEmailDate"
        '
        'cboEmailWeek
        '
        resources.ApplyResources(Me.cboEmailWeek, "cboEmailWeek")
        Me.cboEmailWeek.FormattingEnabled = True
        Me.cboEmailWeek.Items.AddRange(New Object() {resources.GetString("cboEmailWeek.Items"), resources.GetString("cboEmailWeek.Items1"), resources.GetString("cboEmailWeek.Items2"), resources.GetString("cboEmailWeek.Items3"), resources.GetString("cboEmailWeek.Items4"), resources.GetString("cboEmailWeek.Items5"), resources.GetString("cboEmailWeek.Items6")})
        Me.cboEmailWeek.Name = "cboEmailWeek"
        '
        'Label107
        '
        resources.ApplyResources(Me.Label107, "Label107")
        Me.Label107.Name = "Label107"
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
        'dgwEmailReport
        '
        Me.dgwEmailReport.AllowUserToAddRows = False
        Me.dgwEmailReport.AllowUserToDeleteRows = False
        Me.dgwEmailReport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwEmailReport, "dgwEmailReport")
        Me.dgwEmailReport.Name = "dgwEmailReport"
        Me.dgwEmailReport.ReadOnly = True
        '
        'Label87
        '
        resources.ApplyResources(Me.Label87, "Label87")
        Me.Label87.Name = "Label87"
        '
        'cboEmailDay
        '
        Me.cboEmailDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboEmailDay, "cboEmailDay")
        Me.cboEmailDay.FormattingEnabled = True
        Me.cboEmailDay.Items.AddRange(New Object() {resources.GetString("cboEmailDay.Items"), resources.GetString("cboEmailDay.Items1"), resources.GetString("cboEmailDay.Items2")})
        Me.cboEmailDay.Name = "cboEmailDay"
        '
        'Label86
        '
        resources.ApplyResources(Me.Label86, "Label86")
        Me.Label86.Name = "Label86"
        '
        'cboEmailAMPM
        '
        Me.cboEmailAMPM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboEmailAMPM, "cboEmailAMPM")
        Me.cboEmailAMPM.FormattingEnabled = True
        Me.cboEmailAMPM.Items.AddRange(New Object() {resources.GetString("cboEmailAMPM.Items"), resources.GetString("cboEmailAMPM.Items1")})
        Me.cboEmailAMPM.Name = "cboEmailAMPM"
        '
        'nuEmailMinute
        '
        resources.ApplyResources(Me.nuEmailMinute, "nuEmailMinute")
        Me.nuEmailMinute.Increment = New Decimal(New Integer() {15, 0, 0, 0})
        Me.nuEmailMinute.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nuEmailMinute.Name = "nuEmailMinute"
        '
        'nuEmailHour
        '
        resources.ApplyResources(Me.nuEmailHour, "nuEmailHour")
        Me.nuEmailHour.Maximum = New Decimal(New Integer() {13, 0, 0, 0})
        Me.nuEmailHour.Name = "nuEmailHour"
        Me.nuEmailHour.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Label85
        '
        resources.ApplyResources(Me.Label85, "Label85")
        Me.Label85.Name = "Label85"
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
        'tsRewards
        '
        Me.tsRewards.Controls.Add(Me.GroupBox1)
        Me.tsRewards.Controls.Add(Me.GroupBox24)
        Me.tsRewards.Controls.Add(Me.GroupBox40)
        Me.tsRewards.Controls.Add(Me.GroupBox42)
        Me.tsRewards.Controls.Add(Me.GroupBox34)
        resources.ApplyResources(Me.tsRewards, "tsRewards")
        Me.tsRewards.Name = "tsRewards"
        Me.tsRewards.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cboActionAfterVoidRedeemReceipt)
        Me.GroupBox1.Controls.Add(Me.chkAllowVoidRedeemReceipt)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboActionAfterVoidRedeemReceipt
        '
        Me.cboActionAfterVoidRedeemReceipt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboActionAfterVoidRedeemReceipt.FormattingEnabled = True
        Me.cboActionAfterVoidRedeemReceipt.Items.AddRange(New Object() {resources.GetString("cboActionAfterVoidRedeemReceipt.Items"), resources.GetString("cboActionAfterVoidRedeemReceipt.Items1"), resources.GetString("cboActionAfterVoidRedeemReceipt.Items2")})
        resources.ApplyResources(Me.cboActionAfterVoidRedeemReceipt, "cboActionAfterVoidRedeemReceipt")
        Me.cboActionAfterVoidRedeemReceipt.Name = "cboActionAfterVoidRedeemReceipt"
        '
        'chkAllowVoidRedeemReceipt
        '
        resources.ApplyResources(Me.chkAllowVoidRedeemReceipt, "chkAllowVoidRedeemReceipt")
        Me.chkAllowVoidRedeemReceipt.Name = "chkAllowVoidRedeemReceipt"
        Me.chkAllowVoidRedeemReceipt.UseVisualStyleBackColor = True
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.btnAutoDiscCondRefresh)
        Me.GroupBox24.Controls.Add(Me.cboAutoDiscCondItemCode)
        Me.GroupBox24.Controls.Add(Me.Label65)
        Me.GroupBox24.Controls.Add(Me.btnAddAutoDiscCond)
        Me.GroupBox24.Controls.Add(Me.btnDelAutoDiscCond)
        Me.GroupBox24.Controls.Add(Me.btnUpdateAutoDiscCond)
        Me.GroupBox24.Controls.Add(Me.cboAutoDiscCondType)
        Me.GroupBox24.Controls.Add(Me.nuAutoDiscCondDisc)
        Me.GroupBox24.Controls.Add(Me.Label64)
        Me.GroupBox24.Controls.Add(Me.nuAutoDiscCondBuyTo)
        Me.GroupBox24.Controls.Add(Me.Label60)
        Me.GroupBox24.Controls.Add(Me.nuAutoDiscCondBuyFr)
        Me.GroupBox24.Controls.Add(Me.Label59)
        Me.GroupBox24.Controls.Add(Me.dgwAutoDiscCond)
        resources.ApplyResources(Me.GroupBox24, "GroupBox24")
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.TabStop = False
        '
        'btnAutoDiscCondRefresh
        '
        resources.ApplyResources(Me.btnAutoDiscCondRefresh, "btnAutoDiscCondRefresh")
        Me.btnAutoDiscCondRefresh.Name = "btnAutoDiscCondRefresh"
        Me.btnAutoDiscCondRefresh.UseVisualStyleBackColor = True
        '
        'cboAutoDiscCondItemCode
        '
        Me.cboAutoDiscCondItemCode.FormattingEnabled = True
        resources.ApplyResources(Me.cboAutoDiscCondItemCode, "cboAutoDiscCondItemCode")
        Me.cboAutoDiscCondItemCode.Name = "cboAutoDiscCondItemCode"
        '
        'Label65
        '
        resources.ApplyResources(Me.Label65, "Label65")
        Me.Label65.Name = "Label65"
        '
        'btnAddAutoDiscCond
        '
        resources.ApplyResources(Me.btnAddAutoDiscCond, "btnAddAutoDiscCond")
        Me.btnAddAutoDiscCond.Name = "btnAddAutoDiscCond"
        Me.btnAddAutoDiscCond.UseVisualStyleBackColor = True
        '
        'btnDelAutoDiscCond
        '
        resources.ApplyResources(Me.btnDelAutoDiscCond, "btnDelAutoDiscCond")
        Me.btnDelAutoDiscCond.Name = "btnDelAutoDiscCond"
        Me.btnDelAutoDiscCond.UseVisualStyleBackColor = True
        '
        'btnUpdateAutoDiscCond
        '
        resources.ApplyResources(Me.btnUpdateAutoDiscCond, "btnUpdateAutoDiscCond")
        Me.btnUpdateAutoDiscCond.Name = "btnUpdateAutoDiscCond"
        Me.btnUpdateAutoDiscCond.UseVisualStyleBackColor = True
        '
        'cboAutoDiscCondType
        '
        Me.cboAutoDiscCondType.FormattingEnabled = True
        Me.cboAutoDiscCondType.Items.AddRange(New Object() {resources.GetString("cboAutoDiscCondType.Items"), resources.GetString("cboAutoDiscCondType.Items1")})
        resources.ApplyResources(Me.cboAutoDiscCondType, "cboAutoDiscCondType")
        Me.cboAutoDiscCondType.Name = "cboAutoDiscCondType"
        '
        'nuAutoDiscCondDisc
        '
        resources.ApplyResources(Me.nuAutoDiscCondDisc, "nuAutoDiscCondDisc")
        Me.nuAutoDiscCondDisc.Name = "nuAutoDiscCondDisc"
        '
        'Label64
        '
        resources.ApplyResources(Me.Label64, "Label64")
        Me.Label64.Name = "Label64"
        '
        'nuAutoDiscCondBuyTo
        '
        resources.ApplyResources(Me.nuAutoDiscCondBuyTo, "nuAutoDiscCondBuyTo")
        Me.nuAutoDiscCondBuyTo.Name = "nuAutoDiscCondBuyTo"
        '
        'Label60
        '
        resources.ApplyResources(Me.Label60, "Label60")
        Me.Label60.Name = "Label60"
        '
        'nuAutoDiscCondBuyFr
        '
        resources.ApplyResources(Me.nuAutoDiscCondBuyFr, "nuAutoDiscCondBuyFr")
        Me.nuAutoDiscCondBuyFr.Name = "nuAutoDiscCondBuyFr"
        '
        'Label59
        '
        resources.ApplyResources(Me.Label59, "Label59")
        Me.Label59.Name = "Label59"
        '
        'dgwAutoDiscCond
        '
        Me.dgwAutoDiscCond.AllowUserToAddRows = False
        Me.dgwAutoDiscCond.AllowUserToDeleteRows = False
        Me.dgwAutoDiscCond.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwAutoDiscCond, "dgwAutoDiscCond")
        Me.dgwAutoDiscCond.Name = "dgwAutoDiscCond"
        Me.dgwAutoDiscCond.ReadOnly = True
        '
        'GroupBox40
        '
        Me.GroupBox40.Controls.Add(Me.txtAutoDiscountValue)
        Me.GroupBox40.Controls.Add(Me.cboAutoDiscountType)
        Me.GroupBox40.Controls.Add(Me.Label110)
        Me.GroupBox40.Controls.Add(Me.chkAutoDiscountIncludeCurrent)
        Me.GroupBox40.Controls.Add(Me.cboAutoDiscountRange)
        Me.GroupBox40.Controls.Add(Me.Label109)
        Me.GroupBox40.Controls.Add(Me.txtAutoDiscountMin)
        Me.GroupBox40.Controls.Add(Me.Label108)
        Me.GroupBox40.Controls.Add(Me.chkAutoDiscountNonMember)
        Me.GroupBox40.Controls.Add(Me.chkAutoDiscountMember)
        resources.ApplyResources(Me.GroupBox40, "GroupBox40")
        Me.GroupBox40.Name = "GroupBox40"
        Me.GroupBox40.TabStop = False
        '
        'txtAutoDiscountValue
        '
        resources.ApplyResources(Me.txtAutoDiscountValue, "txtAutoDiscountValue")
        Me.txtAutoDiscountValue.Name = "txtAutoDiscountValue"
        '
        'cboAutoDiscountType
        '
        resources.ApplyResources(Me.cboAutoDiscountType, "cboAutoDiscountType")
        Me.cboAutoDiscountType.FormattingEnabled = True
        Me.cboAutoDiscountType.Items.AddRange(New Object() {resources.GetString("cboAutoDiscountType.Items"), resources.GetString("cboAutoDiscountType.Items1")})
        Me.cboAutoDiscountType.Name = "cboAutoDiscountType"
        '
        'Label110
        '
        resources.ApplyResources(Me.Label110, "Label110")
        Me.Label110.Name = "Label110"
        '
        'chkAutoDiscountIncludeCurrent
        '
        resources.ApplyResources(Me.chkAutoDiscountIncludeCurrent, "chkAutoDiscountIncludeCurrent")
        Me.chkAutoDiscountIncludeCurrent.Name = "chkAutoDiscountIncludeCurrent"
        Me.chkAutoDiscountIncludeCurrent.UseVisualStyleBackColor = True
        '
        'cboAutoDiscountRange
        '
        resources.ApplyResources(Me.cboAutoDiscountRange, "cboAutoDiscountRange")
        Me.cboAutoDiscountRange.FormattingEnabled = True
        Me.cboAutoDiscountRange.Items.AddRange(New Object() {resources.GetString("cboAutoDiscountRange.Items"), resources.GetString("cboAutoDiscountRange.Items1"), resources.GetString("cboAutoDiscountRange.Items2"), resources.GetString("cboAutoDiscountRange.Items3")})
        Me.cboAutoDiscountRange.Name = "cboAutoDiscountRange"
        '
        'Label109
        '
        resources.ApplyResources(Me.Label109, "Label109")
        Me.Label109.Name = "Label109"
        '
        'txtAutoDiscountMin
        '
        resources.ApplyResources(Me.txtAutoDiscountMin, "txtAutoDiscountMin")
        Me.txtAutoDiscountMin.Name = "txtAutoDiscountMin"
        '
        'Label108
        '
        resources.ApplyResources(Me.Label108, "Label108")
        Me.Label108.Name = "Label108"
        '
        'chkAutoDiscountNonMember
        '
        resources.ApplyResources(Me.chkAutoDiscountNonMember, "chkAutoDiscountNonMember")
        Me.chkAutoDiscountNonMember.Name = "chkAutoDiscountNonMember"
        Me.chkAutoDiscountNonMember.UseVisualStyleBackColor = True
        '
        'chkAutoDiscountMember
        '
        resources.ApplyResources(Me.chkAutoDiscountMember, "chkAutoDiscountMember")
        Me.chkAutoDiscountMember.Name = "chkAutoDiscountMember"
        Me.chkAutoDiscountMember.UseVisualStyleBackColor = True
        '
        'GroupBox42
        '
        Me.GroupBox42.Controls.Add(Me.rdoOnlyOneItem)
        Me.GroupBox42.Controls.Add(Me.rdoAllItemsFollow)
        resources.ApplyResources(Me.GroupBox42, "GroupBox42")
        Me.GroupBox42.Name = "GroupBox42"
        Me.GroupBox42.TabStop = False
        '
        'rdoOnlyOneItem
        '
        resources.ApplyResources(Me.rdoOnlyOneItem, "rdoOnlyOneItem")
        Me.rdoOnlyOneItem.Name = "rdoOnlyOneItem"
        Me.rdoOnlyOneItem.UseVisualStyleBackColor = True
        '
        'rdoAllItemsFollow
        '
        resources.ApplyResources(Me.rdoAllItemsFollow, "rdoAllItemsFollow")
        Me.rdoAllItemsFollow.Checked = True
        Me.rdoAllItemsFollow.Name = "rdoAllItemsFollow"
        Me.rdoAllItemsFollow.TabStop = True
        Me.rdoAllItemsFollow.UseVisualStyleBackColor = True
        '
        'GroupBox34
        '
        Me.GroupBox34.Controls.Add(Me.cboPointResetMonth)
        Me.GroupBox34.Controls.Add(Me.cboPointResetDay)
        Me.GroupBox34.Controls.Add(Me.cboPointResetWeek)
        Me.GroupBox34.Controls.Add(Me.Label97)
        Me.GroupBox34.Controls.Add(Me.Label96)
        Me.GroupBox34.Controls.Add(Me.cboPointResetAge)
        Me.GroupBox34.Controls.Add(Me.Label95)
        Me.GroupBox34.Controls.Add(Me.nuPointResetFre)
        Me.GroupBox34.Controls.Add(Me.chkSetRedeemExpiry)
        Me.GroupBox34.Controls.Add(Me.chkPartialRedemption)
        resources.ApplyResources(Me.GroupBox34, "GroupBox34")
        Me.GroupBox34.Name = "GroupBox34"
        Me.GroupBox34.TabStop = False
        '
        'cboPointResetMonth
        '
        resources.ApplyResources(Me.cboPointResetMonth, "cboPointResetMonth")
        Me.cboPointResetMonth.FormattingEnabled = True
        Me.cboPointResetMonth.Items.AddRange(New Object() {resources.GetString("cboPointResetMonth.Items"), resources.GetString("cboPointResetMonth.Items1"), resources.GetString("cboPointResetMonth.Items2"), resources.GetString("cboPointResetMonth.Items3"), resources.GetString("cboPointResetMonth.Items4"), resources.GetString("cboPointResetMonth.Items5"), resources.GetString("cboPointResetMonth.Items6"), resources.GetString("cboPointResetMonth.Items7"), resources.GetString("cboPointResetMonth.Items8"), resources.GetString("cboPointResetMonth.Items9"), resources.GetString("cboPointResetMonth.Items10"), resources.GetString("cboPointResetMonth.Items11")})
        Me.cboPointResetMonth.Name = "cboPointResetMonth"
        '
        'cboPointResetDay
        '
        resources.ApplyResources(Me.cboPointResetDay, "cboPointResetDay")
        Me.cboPointResetDay.FormattingEnabled = True
        Me.cboPointResetDay.Items.AddRange(New Object() {resources.GetString("cboPointResetDay.Items"), resources.GetString("cboPointResetDay.Items1"), resources.GetString("cboPointResetDay.Items2"), resources.GetString("cboPointResetDay.Items3"), resources.GetString("cboPointResetDay.Items4"), resources.GetString("cboPointResetDay.Items5"), resources.GetString("cboPointResetDay.Items6"), resources.GetString("cboPointResetDay.Items7"), resources.GetString("cboPointResetDay.Items8"), resources.GetString("cboPointResetDay.Items9"), resources.GetString("cboPointResetDay.Items10"), resources.GetString("cboPointResetDay.Items11"), resources.GetString("cboPointResetDay.Items12"), resources.GetString("cboPointResetDay.Items13"), resources.GetString("cboPointResetDay.Items14"), resources.GetString("cboPointResetDay.Items15"), resources.GetString("cboPointResetDay.Items16"), resources.GetString("cboPointResetDay.Items17"), resources.GetString("cboPointResetDay.Items18"), resources.GetString("cboPointResetDay.Items19"), resources.GetString("cboPointResetDay.Items20"), resources.GetString("cboPointResetDay.Items21"), resources.GetString("cboPointResetDay.Items22"), resources.GetString("cboPointResetDay.Items23"), resources.GetString("cboPointResetDay.Items24"), resources.GetString("cboPointResetDay.Items25"), resources.GetString("cboPointResetDay.Items26"), resources.GetString("cboPointResetDay.Items27"), resources.GetString("cboPointResetDay.Items28"), resources.GetString("cboPointResetDay.Items29")})
        Me.cboPointResetDay.Name = "cboPointResetDay"
        '
        'cboPointResetWeek
        '
        resources.ApplyResources(Me.cboPointResetWeek, "cboPointResetWeek")
        Me.cboPointResetWeek.FormattingEnabled = True
        Me.cboPointResetWeek.Items.AddRange(New Object() {resources.GetString("cboPointResetWeek.Items"), resources.GetString("cboPointResetWeek.Items1"), resources.GetString("cboPointResetWeek.Items2"), resources.GetString("cboPointResetWeek.Items3"), resources.GetString("cboPointResetWeek.Items4"), resources.GetString("cboPointResetWeek.Items5"), resources.GetString("cboPointResetWeek.Items6")})
        Me.cboPointResetWeek.Name = "cboPointResetWeek"
        '
        'Label97
        '
        resources.ApplyResources(Me.Label97, "Label97")
        Me.Label97.Name = "Label97"
        '
        'Label96
        '
        resources.ApplyResources(Me.Label96, "Label96")
        Me.Label96.Name = "Label96"
        '
        'cboPointResetAge
        '
        resources.ApplyResources(Me.cboPointResetAge, "cboPointResetAge")
        Me.cboPointResetAge.FormattingEnabled = True
        Me.cboPointResetAge.Items.AddRange(New Object() {resources.GetString("cboPointResetAge.Items"), resources.GetString("cboPointResetAge.Items1"), resources.GetString("cboPointResetAge.Items2")})
        Me.cboPointResetAge.Name = "cboPointResetAge"
        '
        'Label95
        '
        resources.ApplyResources(Me.Label95, "Label95")
        Me.Label95.Name = "Label95"
        '
        'nuPointResetFre
        '
        resources.ApplyResources(Me.nuPointResetFre, "nuPointResetFre")
        Me.nuPointResetFre.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuPointResetFre.Name = "nuPointResetFre"
        Me.nuPointResetFre.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkSetRedeemExpiry
        '
        resources.ApplyResources(Me.chkSetRedeemExpiry, "chkSetRedeemExpiry")
        Me.chkSetRedeemExpiry.Name = "chkSetRedeemExpiry"
        Me.chkSetRedeemExpiry.UseVisualStyleBackColor = True
        '
        'chkPartialRedemption
        '
        resources.ApplyResources(Me.chkPartialRedemption, "chkPartialRedemption")
        Me.chkPartialRedemption.Name = "chkPartialRedemption"
        Me.chkPartialRedemption.UseVisualStyleBackColor = True
        '
        'tsMembership
        '
        Me.tsMembership.Controls.Add(Me.txtMemSuffix)
        Me.tsMembership.Controls.Add(Me.Label3)
        Me.tsMembership.Controls.Add(Me.txtMemPrefix)
        Me.tsMembership.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.tsMembership, "tsMembership")
        Me.tsMembership.Name = "tsMembership"
        Me.tsMembership.UseVisualStyleBackColor = True
        '
        'txtMemSuffix
        '
        resources.ApplyResources(Me.txtMemSuffix, "txtMemSuffix")
        Me.txtMemSuffix.Name = "txtMemSuffix"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtMemPrefix
        '
        resources.ApplyResources(Me.txtMemPrefix, "txtMemPrefix")
        Me.txtMemPrefix.Name = "txtMemPrefix"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'frmContactListSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmContactListSetting"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tsEmail.ResumeLayout(False)
        Me.GroupBox33.ResumeLayout(False)
        Me.GroupBox33.PerformLayout()
        CType(Me.dgwEmailReport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuEmailMinute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuEmailHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsRewards.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        CType(Me.nuAutoDiscCondDisc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuAutoDiscCondBuyTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuAutoDiscCondBuyFr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwAutoDiscCond, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox40.ResumeLayout(False)
        Me.GroupBox40.PerformLayout()
        Me.GroupBox42.ResumeLayout(False)
        Me.GroupBox42.PerformLayout()
        Me.GroupBox34.ResumeLayout(False)
        Me.GroupBox34.PerformLayout()
        CType(Me.nuPointResetFre, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsMembership.ResumeLayout(False)
        Me.tsMembership.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tsEmail As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox33 As System.Windows.Forms.GroupBox
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents cboEmailDate As System.Windows.Forms.ComboBox
    Friend WithEvents cboEmailWeek As System.Windows.Forms.ComboBox
    Friend WithEvents Label107 As System.Windows.Forms.Label
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents txtEmailBcc As System.Windows.Forms.TextBox
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents txtEmailCc As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveReportStat As System.Windows.Forms.Button
    Friend WithEvents cboReportSendStat As System.Windows.Forms.ComboBox
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents txtEmailSendTo As System.Windows.Forms.TextBox
    Friend WithEvents dgwEmailReport As System.Windows.Forms.DataGridView
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents cboEmailDay As System.Windows.Forms.ComboBox
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents cboEmailAMPM As System.Windows.Forms.ComboBox
    Friend WithEvents nuEmailMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuEmailHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents chkSMTPSSL As System.Windows.Forms.CheckBox
    Friend WithEvents txtSMTPUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents txtSMTPHost As System.Windows.Forms.TextBox
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents lblSelectReport As System.Windows.Forms.Label
    Friend WithEvents tsRewards As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox34 As System.Windows.Forms.GroupBox
    Friend WithEvents cboPointResetMonth As System.Windows.Forms.ComboBox
    Friend WithEvents cboPointResetDay As System.Windows.Forms.ComboBox
    Friend WithEvents cboPointResetWeek As System.Windows.Forms.ComboBox
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents cboPointResetAge As System.Windows.Forms.ComboBox
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents nuPointResetFre As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkSetRedeemExpiry As System.Windows.Forms.CheckBox
    Friend WithEvents chkPartialRedemption As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox42 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoOnlyOneItem As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAllItemsFollow As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox40 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAutoDiscountValue As System.Windows.Forms.TextBox
    Friend WithEvents cboAutoDiscountType As System.Windows.Forms.ComboBox
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents chkAutoDiscountIncludeCurrent As System.Windows.Forms.CheckBox
    Friend WithEvents cboAutoDiscountRange As System.Windows.Forms.ComboBox
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents txtAutoDiscountMin As System.Windows.Forms.TextBox
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents chkAutoDiscountNonMember As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoDiscountMember As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    Friend WithEvents btnAutoDiscCondRefresh As System.Windows.Forms.Button
    Friend WithEvents cboAutoDiscCondItemCode As System.Windows.Forms.ComboBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents btnAddAutoDiscCond As System.Windows.Forms.Button
    Friend WithEvents btnDelAutoDiscCond As System.Windows.Forms.Button
    Friend WithEvents btnUpdateAutoDiscCond As System.Windows.Forms.Button
    Friend WithEvents cboAutoDiscCondType As System.Windows.Forms.ComboBox
    Friend WithEvents nuAutoDiscCondDisc As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents nuAutoDiscCondBuyTo As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents nuAutoDiscCondBuyFr As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents dgwAutoDiscCond As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboActionAfterVoidRedeemReceipt As System.Windows.Forms.ComboBox
    Friend WithEvents chkAllowVoidRedeemReceipt As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmailWithCAEmail As System.Windows.Forms.CheckBox
    Friend WithEvents tsMembership As System.Windows.Forms.TabPage
    Friend WithEvents txtMemSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMemPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblBMOlink As System.Windows.Forms.LinkLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
