<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReportSetting))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox61 = New System.Windows.Forms.GroupBox()
        Me.txtPOSID = New System.Windows.Forms.TextBox()
        Me.Label151 = New System.Windows.Forms.Label()
        Me.txtReportPrefix = New System.Windows.Forms.TextBox()
        Me.Label150 = New System.Windows.Forms.Label()
        Me.chkExportCR = New System.Windows.Forms.CheckBox()
        Me.chkExportLF = New System.Windows.Forms.CheckBox()
        Me.txtTextDelimiter = New System.Windows.Forms.TextBox()
        Me.Label145 = New System.Windows.Forms.Label()
        Me.txtCSVSeparator = New System.Windows.Forms.TextBox()
        Me.Label144 = New System.Windows.Forms.Label()
        Me.txtmachineID = New System.Windows.Forms.TextBox()
        Me.Label143 = New System.Windows.Forms.Label()
        Me.GroupBox63 = New System.Windows.Forms.GroupBox()
        Me.txtFTPPath = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboFTPPOSOffBetweenAMPM = New System.Windows.Forms.ComboBox()
        Me.chkFTPPOSOff = New System.Windows.Forms.CheckBox()
        Me.chkFTPPOSOffBetween = New System.Windows.Forms.CheckBox()
        Me.nuFTPPOSOffBetweenTime = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.nuFTPPOSOffBetweenHours = New System.Windows.Forms.NumericUpDown()
        Me.txtFTPTable = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.txtFTPSSHFingerprint = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboServerType = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnClearSaveCopyAt = New System.Windows.Forms.Button()
        Me.txtFTPDatabase = New System.Windows.Forms.TextBox()
        Me.Label166 = New System.Windows.Forms.Label()
        Me.btnFTPFolder = New System.Windows.Forms.Button()
        Me.txtFTPSaveCopyAt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkFTPEnable = New System.Windows.Forms.CheckBox()
        Me.Label149 = New System.Windows.Forms.Label()
        Me.cboFTPReportDay = New System.Windows.Forms.ComboBox()
        Me.Label148 = New System.Windows.Forms.Label()
        Me.cboFTPAMPM = New System.Windows.Forms.ComboBox()
        Me.nuFTPMinute = New System.Windows.Forms.NumericUpDown()
        Me.nuFTPHour = New System.Windows.Forms.NumericUpDown()
        Me.cboFTPReport = New System.Windows.Forms.ComboBox()
        Me.Label147 = New System.Windows.Forms.Label()
        Me.txtFTPPassword = New System.Windows.Forms.TextBox()
        Me.Label146 = New System.Windows.Forms.Label()
        Me.txtFTPUsername = New System.Windows.Forms.TextBox()
        Me.Label133 = New System.Windows.Forms.Label()
        Me.txtFTPPort = New System.Windows.Forms.TextBox()
        Me.Label134 = New System.Windows.Forms.Label()
        Me.txtFTPAddress = New System.Windows.Forms.TextBox()
        Me.Label135 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.gbCustomer = New System.Windows.Forms.GroupBox()
        Me.chkReportCustomerCustomMemberNo = New System.Windows.Forms.CheckBox()
        Me.chkReportCustomerIC = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkZReportVirtualInCollected = New System.Windows.Forms.CheckBox()
        Me.chkZReportTaxInSales = New System.Windows.Forms.CheckBox()
        Me.chkZReportFloat = New System.Windows.Forms.CheckBox()
        Me.rdoZReportCollectedReceiptDate = New System.Windows.Forms.RadioButton()
        Me.rdoZReportCollectedInsertDate = New System.Windows.Forms.RadioButton()
        Me.chkZReportGrossIncDiscount = New System.Windows.Forms.CheckBox()
        Me.chkZReportGrossIncTax = New System.Windows.Forms.CheckBox()
        Me.chkZReportGrossIncService = New System.Windows.Forms.CheckBox()
        Me.chkZReportGrossIncNet = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtReportCenterSignatureRole = New System.Windows.Forms.TextBox()
        Me.txtReportRightSignatureRole = New System.Windows.Forms.TextBox()
        Me.txtReportLeftSignatureRole = New System.Windows.Forms.TextBox()
        Me.chkReportCenterSignature = New System.Windows.Forms.CheckBox()
        Me.chkReportRightSignature = New System.Windows.Forms.CheckBox()
        Me.chkReportLeftSignature = New System.Windows.Forms.CheckBox()
        Me.GroupBox44 = New System.Windows.Forms.GroupBox()
        Me.lbldashlinecolor = New System.Windows.Forms.Label()
        Me.cboReportDashlineColor = New System.Windows.Forms.ComboBox()
        Me.chkNoSubCat = New System.Windows.Forms.CheckBox()
        Me.GroupBox62 = New System.Windows.Forms.GroupBox()
        Me.chkUseReportLogo = New System.Windows.Forms.CheckBox()
        Me.chkUseLogoReportFooter = New System.Windows.Forms.CheckBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.picReportLogo = New System.Windows.Forms.PictureBox()
        Me.btnReportLogo = New System.Windows.Forms.Button()
        Me.txtReportLogo = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkUseReportImage = New System.Windows.Forms.CheckBox()
        Me.picReportHeader = New System.Windows.Forms.PictureBox()
        Me.btnReportImage = New System.Windows.Forms.Button()
        Me.txtReportImage = New System.Windows.Forms.TextBox()
        Me.txtReportHeader1 = New System.Windows.Forms.TextBox()
        Me.txtReportHeader2 = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtReportHeader3 = New System.Windows.Forms.TextBox()
        Me.txtReportHeader6 = New System.Windows.Forms.TextBox()
        Me.chkUseReportHeader = New System.Windows.Forms.CheckBox()
        Me.txtReportHeader4 = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label142 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.txtReportHeader5 = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dtpDinnerTo = New System.Windows.Forms.DateTimePicker()
        Me.dtpDinnerFrom = New System.Windows.Forms.DateTimePicker()
        Me.dtpLunchTo = New System.Windows.Forms.DateTimePicker()
        Me.dtpLunchFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpBreakfastTo = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpBreakfastFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.dgwShiftPeriod = New System.Windows.Forms.DataGridView()
        Me.txtPeriodName = New System.Windows.Forms.TextBox()
        Me.cboTo = New System.Windows.Forms.ComboBox()
        Me.cboFrom = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.folderDlgFTP = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox61.SuspendLayout()
        Me.GroupBox63.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.nuFTPPOSOffBetweenTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuFTPPOSOffBetweenHours, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuFTPMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuFTPHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.gbCustomer.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox44.SuspendLayout()
        Me.GroupBox62.SuspendLayout()
        CType(Me.picReportLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.picReportHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.dgwShiftPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox61)
        Me.TabPage1.Controls.Add(Me.GroupBox63)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox61
        '
        Me.GroupBox61.Controls.Add(Me.txtPOSID)
        Me.GroupBox61.Controls.Add(Me.Label151)
        Me.GroupBox61.Controls.Add(Me.txtReportPrefix)
        Me.GroupBox61.Controls.Add(Me.Label150)
        Me.GroupBox61.Controls.Add(Me.chkExportCR)
        Me.GroupBox61.Controls.Add(Me.chkExportLF)
        Me.GroupBox61.Controls.Add(Me.txtTextDelimiter)
        Me.GroupBox61.Controls.Add(Me.Label145)
        Me.GroupBox61.Controls.Add(Me.txtCSVSeparator)
        Me.GroupBox61.Controls.Add(Me.Label144)
        Me.GroupBox61.Controls.Add(Me.txtmachineID)
        Me.GroupBox61.Controls.Add(Me.Label143)
        resources.ApplyResources(Me.GroupBox61, "GroupBox61")
        Me.GroupBox61.Name = "GroupBox61"
        Me.GroupBox61.TabStop = False
        '
        'txtPOSID
        '
        resources.ApplyResources(Me.txtPOSID, "txtPOSID")
        Me.txtPOSID.Name = "txtPOSID"
        '
        'Label151
        '
        resources.ApplyResources(Me.Label151, "Label151")
        Me.Label151.Name = "Label151"
        '
        'txtReportPrefix
        '
        resources.ApplyResources(Me.txtReportPrefix, "txtReportPrefix")
        Me.txtReportPrefix.Name = "txtReportPrefix"
        '
        'Label150
        '
        resources.ApplyResources(Me.Label150, "Label150")
        Me.Label150.Name = "Label150"
        '
        'chkExportCR
        '
        resources.ApplyResources(Me.chkExportCR, "chkExportCR")
        Me.chkExportCR.Checked = True
        Me.chkExportCR.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExportCR.Name = "chkExportCR"
        Me.chkExportCR.UseVisualStyleBackColor = True
        '
        'chkExportLF
        '
        resources.ApplyResources(Me.chkExportLF, "chkExportLF")
        Me.chkExportLF.Checked = True
        Me.chkExportLF.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExportLF.Name = "chkExportLF"
        Me.chkExportLF.UseVisualStyleBackColor = True
        '
        'txtTextDelimiter
        '
        resources.ApplyResources(Me.txtTextDelimiter, "txtTextDelimiter")
        Me.txtTextDelimiter.Name = "txtTextDelimiter"
        '
        'Label145
        '
        resources.ApplyResources(Me.Label145, "Label145")
        Me.Label145.Name = "Label145"
        '
        'txtCSVSeparator
        '
        resources.ApplyResources(Me.txtCSVSeparator, "txtCSVSeparator")
        Me.txtCSVSeparator.Name = "txtCSVSeparator"
        '
        'Label144
        '
        resources.ApplyResources(Me.Label144, "Label144")
        Me.Label144.Name = "Label144"
        '
        'txtmachineID
        '
        resources.ApplyResources(Me.txtmachineID, "txtmachineID")
        Me.txtmachineID.Name = "txtmachineID"
        '
        'Label143
        '
        resources.ApplyResources(Me.Label143, "Label143")
        Me.Label143.Name = "Label143"
        '
        'GroupBox63
        '
        Me.GroupBox63.Controls.Add(Me.txtFTPPath)
        Me.GroupBox63.Controls.Add(Me.Label13)
        Me.GroupBox63.Controls.Add(Me.GroupBox5)
        Me.GroupBox63.Controls.Add(Me.txtFTPTable)
        Me.GroupBox63.Controls.Add(Me.Label10)
        Me.GroupBox63.Controls.Add(Me.btnHelp)
        Me.GroupBox63.Controls.Add(Me.txtFTPSSHFingerprint)
        Me.GroupBox63.Controls.Add(Me.Label8)
        Me.GroupBox63.Controls.Add(Me.cboServerType)
        Me.GroupBox63.Controls.Add(Me.Label4)
        Me.GroupBox63.Controls.Add(Me.btnClearSaveCopyAt)
        Me.GroupBox63.Controls.Add(Me.txtFTPDatabase)
        Me.GroupBox63.Controls.Add(Me.Label166)
        Me.GroupBox63.Controls.Add(Me.btnFTPFolder)
        Me.GroupBox63.Controls.Add(Me.txtFTPSaveCopyAt)
        Me.GroupBox63.Controls.Add(Me.Label1)
        Me.GroupBox63.Controls.Add(Me.chkFTPEnable)
        Me.GroupBox63.Controls.Add(Me.Label149)
        Me.GroupBox63.Controls.Add(Me.cboFTPReportDay)
        Me.GroupBox63.Controls.Add(Me.Label148)
        Me.GroupBox63.Controls.Add(Me.cboFTPAMPM)
        Me.GroupBox63.Controls.Add(Me.nuFTPMinute)
        Me.GroupBox63.Controls.Add(Me.nuFTPHour)
        Me.GroupBox63.Controls.Add(Me.cboFTPReport)
        Me.GroupBox63.Controls.Add(Me.Label147)
        Me.GroupBox63.Controls.Add(Me.txtFTPPassword)
        Me.GroupBox63.Controls.Add(Me.Label146)
        Me.GroupBox63.Controls.Add(Me.txtFTPUsername)
        Me.GroupBox63.Controls.Add(Me.Label133)
        Me.GroupBox63.Controls.Add(Me.txtFTPPort)
        Me.GroupBox63.Controls.Add(Me.Label134)
        Me.GroupBox63.Controls.Add(Me.txtFTPAddress)
        Me.GroupBox63.Controls.Add(Me.Label135)
        resources.ApplyResources(Me.GroupBox63, "GroupBox63")
        Me.GroupBox63.Name = "GroupBox63"
        Me.GroupBox63.TabStop = False
        '
        'txtFTPPath
        '
        resources.ApplyResources(Me.txtFTPPath, "txtFTPPath")
        Me.txtFTPPath.Name = "txtFTPPath"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.cboFTPPOSOffBetweenAMPM)
        Me.GroupBox5.Controls.Add(Me.chkFTPPOSOff)
        Me.GroupBox5.Controls.Add(Me.chkFTPPOSOffBetween)
        Me.GroupBox5.Controls.Add(Me.nuFTPPOSOffBetweenTime)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.nuFTPPOSOffBetweenHours)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'cboFTPPOSOffBetweenAMPM
        '
        Me.cboFTPPOSOffBetweenAMPM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboFTPPOSOffBetweenAMPM, "cboFTPPOSOffBetweenAMPM")
        Me.cboFTPPOSOffBetweenAMPM.FormattingEnabled = True
        Me.cboFTPPOSOffBetweenAMPM.Items.AddRange(New Object() {resources.GetString("cboFTPPOSOffBetweenAMPM.Items"), resources.GetString("cboFTPPOSOffBetweenAMPM.Items1")})
        Me.cboFTPPOSOffBetweenAMPM.Name = "cboFTPPOSOffBetweenAMPM"
        '
        'chkFTPPOSOff
        '
        resources.ApplyResources(Me.chkFTPPOSOff, "chkFTPPOSOff")
        Me.chkFTPPOSOff.Name = "chkFTPPOSOff"
        Me.chkFTPPOSOff.UseVisualStyleBackColor = True
        '
        'chkFTPPOSOffBetween
        '
        resources.ApplyResources(Me.chkFTPPOSOffBetween, "chkFTPPOSOffBetween")
        Me.chkFTPPOSOffBetween.Name = "chkFTPPOSOffBetween"
        Me.chkFTPPOSOffBetween.UseVisualStyleBackColor = True
        '
        'nuFTPPOSOffBetweenTime
        '
        resources.ApplyResources(Me.nuFTPPOSOffBetweenTime, "nuFTPPOSOffBetweenTime")
        Me.nuFTPPOSOffBetweenTime.Maximum = New Decimal(New Integer() {13, 0, 0, 0})
        Me.nuFTPPOSOffBetweenTime.Name = "nuFTPPOSOffBetweenTime"
        Me.nuFTPPOSOffBetweenTime.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'nuFTPPOSOffBetweenHours
        '
        resources.ApplyResources(Me.nuFTPPOSOffBetweenHours, "nuFTPPOSOffBetweenHours")
        Me.nuFTPPOSOffBetweenHours.Increment = New Decimal(New Integer() {15, 0, 0, 0})
        Me.nuFTPPOSOffBetweenHours.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.nuFTPPOSOffBetweenHours.Name = "nuFTPPOSOffBetweenHours"
        Me.nuFTPPOSOffBetweenHours.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'txtFTPTable
        '
        resources.ApplyResources(Me.txtFTPTable, "txtFTPTable")
        Me.txtFTPTable.Name = "txtFTPTable"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'btnHelp
        '
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'txtFTPSSHFingerprint
        '
        resources.ApplyResources(Me.txtFTPSSHFingerprint, "txtFTPSSHFingerprint")
        Me.txtFTPSSHFingerprint.Name = "txtFTPSSHFingerprint"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'cboServerType
        '
        Me.cboServerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboServerType, "cboServerType")
        Me.cboServerType.FormattingEnabled = True
        Me.cboServerType.Items.AddRange(New Object() {resources.GetString("cboServerType.Items"), resources.GetString("cboServerType.Items1"), resources.GetString("cboServerType.Items2"), resources.GetString("cboServerType.Items3")})
        Me.cboServerType.Name = "cboServerType"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'btnClearSaveCopyAt
        '
        resources.ApplyResources(Me.btnClearSaveCopyAt, "btnClearSaveCopyAt")
        Me.btnClearSaveCopyAt.Name = "btnClearSaveCopyAt"
        Me.btnClearSaveCopyAt.UseVisualStyleBackColor = True
        '
        'txtFTPDatabase
        '
        resources.ApplyResources(Me.txtFTPDatabase, "txtFTPDatabase")
        Me.txtFTPDatabase.Name = "txtFTPDatabase"
        '
        'Label166
        '
        resources.ApplyResources(Me.Label166, "Label166")
        Me.Label166.Name = "Label166"
        '
        'btnFTPFolder
        '
        resources.ApplyResources(Me.btnFTPFolder, "btnFTPFolder")
        Me.btnFTPFolder.Name = "btnFTPFolder"
        Me.btnFTPFolder.UseVisualStyleBackColor = True
        '
        'txtFTPSaveCopyAt
        '
        resources.ApplyResources(Me.txtFTPSaveCopyAt, "txtFTPSaveCopyAt")
        Me.txtFTPSaveCopyAt.Name = "txtFTPSaveCopyAt"
        Me.txtFTPSaveCopyAt.ReadOnly = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkFTPEnable
        '
        resources.ApplyResources(Me.chkFTPEnable, "chkFTPEnable")
        Me.chkFTPEnable.Name = "chkFTPEnable"
        Me.chkFTPEnable.UseVisualStyleBackColor = True
        '
        'Label149
        '
        resources.ApplyResources(Me.Label149, "Label149")
        Me.Label149.Name = "Label149"
        '
        'cboFTPReportDay
        '
        Me.cboFTPReportDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboFTPReportDay, "cboFTPReportDay")
        Me.cboFTPReportDay.FormattingEnabled = True
        Me.cboFTPReportDay.Items.AddRange(New Object() {resources.GetString("cboFTPReportDay.Items"), resources.GetString("cboFTPReportDay.Items1")})
        Me.cboFTPReportDay.Name = "cboFTPReportDay"
        '
        'Label148
        '
        resources.ApplyResources(Me.Label148, "Label148")
        Me.Label148.Name = "Label148"
        '
        'cboFTPAMPM
        '
        Me.cboFTPAMPM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboFTPAMPM, "cboFTPAMPM")
        Me.cboFTPAMPM.FormattingEnabled = True
        Me.cboFTPAMPM.Items.AddRange(New Object() {resources.GetString("cboFTPAMPM.Items"), resources.GetString("cboFTPAMPM.Items1")})
        Me.cboFTPAMPM.Name = "cboFTPAMPM"
        '
        'nuFTPMinute
        '
        resources.ApplyResources(Me.nuFTPMinute, "nuFTPMinute")
        Me.nuFTPMinute.Increment = New Decimal(New Integer() {15, 0, 0, 0})
        Me.nuFTPMinute.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.nuFTPMinute.Name = "nuFTPMinute"
        '
        'nuFTPHour
        '
        resources.ApplyResources(Me.nuFTPHour, "nuFTPHour")
        Me.nuFTPHour.Maximum = New Decimal(New Integer() {13, 0, 0, 0})
        Me.nuFTPHour.Name = "nuFTPHour"
        Me.nuFTPHour.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'cboFTPReport
        '
        Me.cboFTPReport.FormattingEnabled = True
        Me.cboFTPReport.Items.AddRange(New Object() {resources.GetString("cboFTPReport.Items"), resources.GetString("cboFTPReport.Items1"), resources.GetString("cboFTPReport.Items2"), resources.GetString("cboFTPReport.Items3"), resources.GetString("cboFTPReport.Items4"), resources.GetString("cboFTPReport.Items5"), resources.GetString("cboFTPReport.Items6"), resources.GetString("cboFTPReport.Items7"), resources.GetString("cboFTPReport.Items8"), resources.GetString("cboFTPReport.Items9"), resources.GetString("cboFTPReport.Items10"), resources.GetString("cboFTPReport.Items11"), resources.GetString("cboFTPReport.Items12"), resources.GetString("cboFTPReport.Items13"), resources.GetString("cboFTPReport.Items14"), resources.GetString("cboFTPReport.Items15"), resources.GetString("cboFTPReport.Items16"), resources.GetString("cboFTPReport.Items17"), resources.GetString("cboFTPReport.Items18"), resources.GetString("cboFTPReport.Items19")})
        resources.ApplyResources(Me.cboFTPReport, "cboFTPReport")
        Me.cboFTPReport.Name = "cboFTPReport"
        '
        'Label147
        '
        resources.ApplyResources(Me.Label147, "Label147")
        Me.Label147.Name = "Label147"
        '
        'txtFTPPassword
        '
        resources.ApplyResources(Me.txtFTPPassword, "txtFTPPassword")
        Me.txtFTPPassword.Name = "txtFTPPassword"
        '
        'Label146
        '
        resources.ApplyResources(Me.Label146, "Label146")
        Me.Label146.Name = "Label146"
        '
        'txtFTPUsername
        '
        resources.ApplyResources(Me.txtFTPUsername, "txtFTPUsername")
        Me.txtFTPUsername.Name = "txtFTPUsername"
        '
        'Label133
        '
        resources.ApplyResources(Me.Label133, "Label133")
        Me.Label133.Name = "Label133"
        '
        'txtFTPPort
        '
        resources.ApplyResources(Me.txtFTPPort, "txtFTPPort")
        Me.txtFTPPort.Name = "txtFTPPort"
        '
        'Label134
        '
        resources.ApplyResources(Me.Label134, "Label134")
        Me.Label134.Name = "Label134"
        '
        'txtFTPAddress
        '
        resources.ApplyResources(Me.txtFTPAddress, "txtFTPAddress")
        Me.txtFTPAddress.Name = "txtFTPAddress"
        '
        'Label135
        '
        resources.ApplyResources(Me.Label135, "Label135")
        Me.Label135.Name = "Label135"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.gbCustomer)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.GroupBox44)
        Me.TabPage2.Controls.Add(Me.GroupBox62)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'gbCustomer
        '
        Me.gbCustomer.Controls.Add(Me.chkReportCustomerCustomMemberNo)
        Me.gbCustomer.Controls.Add(Me.chkReportCustomerIC)
        resources.ApplyResources(Me.gbCustomer, "gbCustomer")
        Me.gbCustomer.Name = "gbCustomer"
        Me.gbCustomer.TabStop = False
        '
        'chkReportCustomerCustomMemberNo
        '
        resources.ApplyResources(Me.chkReportCustomerCustomMemberNo, "chkReportCustomerCustomMemberNo")
        Me.chkReportCustomerCustomMemberNo.Name = "chkReportCustomerCustomMemberNo"
        Me.chkReportCustomerCustomMemberNo.UseVisualStyleBackColor = True
        '
        'chkReportCustomerIC
        '
        resources.ApplyResources(Me.chkReportCustomerIC, "chkReportCustomerIC")
        Me.chkReportCustomerIC.Name = "chkReportCustomerIC"
        Me.chkReportCustomerIC.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkZReportVirtualInCollected)
        Me.GroupBox1.Controls.Add(Me.chkZReportTaxInSales)
        Me.GroupBox1.Controls.Add(Me.chkZReportFloat)
        Me.GroupBox1.Controls.Add(Me.rdoZReportCollectedReceiptDate)
        Me.GroupBox1.Controls.Add(Me.rdoZReportCollectedInsertDate)
        Me.GroupBox1.Controls.Add(Me.chkZReportGrossIncDiscount)
        Me.GroupBox1.Controls.Add(Me.chkZReportGrossIncTax)
        Me.GroupBox1.Controls.Add(Me.chkZReportGrossIncService)
        Me.GroupBox1.Controls.Add(Me.chkZReportGrossIncNet)
        Me.GroupBox1.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkZReportVirtualInCollected
        '
        resources.ApplyResources(Me.chkZReportVirtualInCollected, "chkZReportVirtualInCollected")
        Me.chkZReportVirtualInCollected.Name = "chkZReportVirtualInCollected"
        Me.chkZReportVirtualInCollected.UseVisualStyleBackColor = True
        '
        'chkZReportTaxInSales
        '
        resources.ApplyResources(Me.chkZReportTaxInSales, "chkZReportTaxInSales")
        Me.chkZReportTaxInSales.Name = "chkZReportTaxInSales"
        Me.chkZReportTaxInSales.UseVisualStyleBackColor = True
        '
        'chkZReportFloat
        '
        resources.ApplyResources(Me.chkZReportFloat, "chkZReportFloat")
        Me.chkZReportFloat.Name = "chkZReportFloat"
        Me.chkZReportFloat.UseVisualStyleBackColor = True
        '
        'rdoZReportCollectedReceiptDate
        '
        resources.ApplyResources(Me.rdoZReportCollectedReceiptDate, "rdoZReportCollectedReceiptDate")
        Me.rdoZReportCollectedReceiptDate.Name = "rdoZReportCollectedReceiptDate"
        Me.rdoZReportCollectedReceiptDate.TabStop = True
        Me.rdoZReportCollectedReceiptDate.UseVisualStyleBackColor = True
        '
        'rdoZReportCollectedInsertDate
        '
        resources.ApplyResources(Me.rdoZReportCollectedInsertDate, "rdoZReportCollectedInsertDate")
        Me.rdoZReportCollectedInsertDate.Name = "rdoZReportCollectedInsertDate"
        Me.rdoZReportCollectedInsertDate.TabStop = True
        Me.rdoZReportCollectedInsertDate.UseVisualStyleBackColor = True
        '
        'chkZReportGrossIncDiscount
        '
        resources.ApplyResources(Me.chkZReportGrossIncDiscount, "chkZReportGrossIncDiscount")
        Me.chkZReportGrossIncDiscount.Name = "chkZReportGrossIncDiscount"
        Me.chkZReportGrossIncDiscount.UseVisualStyleBackColor = True
        '
        'chkZReportGrossIncTax
        '
        resources.ApplyResources(Me.chkZReportGrossIncTax, "chkZReportGrossIncTax")
        Me.chkZReportGrossIncTax.Checked = True
        Me.chkZReportGrossIncTax.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkZReportGrossIncTax.Name = "chkZReportGrossIncTax"
        Me.chkZReportGrossIncTax.UseVisualStyleBackColor = True
        '
        'chkZReportGrossIncService
        '
        resources.ApplyResources(Me.chkZReportGrossIncService, "chkZReportGrossIncService")
        Me.chkZReportGrossIncService.Checked = True
        Me.chkZReportGrossIncService.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkZReportGrossIncService.Name = "chkZReportGrossIncService"
        Me.chkZReportGrossIncService.UseVisualStyleBackColor = True
        '
        'chkZReportGrossIncNet
        '
        resources.ApplyResources(Me.chkZReportGrossIncNet, "chkZReportGrossIncNet")
        Me.chkZReportGrossIncNet.Checked = True
        Me.chkZReportGrossIncNet.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkZReportGrossIncNet.Name = "chkZReportGrossIncNet"
        Me.chkZReportGrossIncNet.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.txtReportCenterSignatureRole)
        Me.GroupBox4.Controls.Add(Me.txtReportRightSignatureRole)
        Me.GroupBox4.Controls.Add(Me.txtReportLeftSignatureRole)
        Me.GroupBox4.Controls.Add(Me.chkReportCenterSignature)
        Me.GroupBox4.Controls.Add(Me.chkReportRightSignature)
        Me.GroupBox4.Controls.Add(Me.chkReportLeftSignature)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtReportCenterSignatureRole
        '
        resources.ApplyResources(Me.txtReportCenterSignatureRole, "txtReportCenterSignatureRole")
        Me.txtReportCenterSignatureRole.Name = "txtReportCenterSignatureRole"
        '
        'txtReportRightSignatureRole
        '
        resources.ApplyResources(Me.txtReportRightSignatureRole, "txtReportRightSignatureRole")
        Me.txtReportRightSignatureRole.Name = "txtReportRightSignatureRole"
        '
        'txtReportLeftSignatureRole
        '
        resources.ApplyResources(Me.txtReportLeftSignatureRole, "txtReportLeftSignatureRole")
        Me.txtReportLeftSignatureRole.Name = "txtReportLeftSignatureRole"
        '
        'chkReportCenterSignature
        '
        resources.ApplyResources(Me.chkReportCenterSignature, "chkReportCenterSignature")
        Me.chkReportCenterSignature.Name = "chkReportCenterSignature"
        Me.chkReportCenterSignature.UseVisualStyleBackColor = True
        '
        'chkReportRightSignature
        '
        resources.ApplyResources(Me.chkReportRightSignature, "chkReportRightSignature")
        Me.chkReportRightSignature.Name = "chkReportRightSignature"
        Me.chkReportRightSignature.UseVisualStyleBackColor = True
        '
        'chkReportLeftSignature
        '
        resources.ApplyResources(Me.chkReportLeftSignature, "chkReportLeftSignature")
        Me.chkReportLeftSignature.Name = "chkReportLeftSignature"
        Me.chkReportLeftSignature.UseVisualStyleBackColor = True
        '
        'GroupBox44
        '
        Me.GroupBox44.Controls.Add(Me.lbldashlinecolor)
        Me.GroupBox44.Controls.Add(Me.cboReportDashlineColor)
        Me.GroupBox44.Controls.Add(Me.chkNoSubCat)
        resources.ApplyResources(Me.GroupBox44, "GroupBox44")
        Me.GroupBox44.Name = "GroupBox44"
        Me.GroupBox44.TabStop = False
        '
        'lbldashlinecolor
        '
        resources.ApplyResources(Me.lbldashlinecolor, "lbldashlinecolor")
        Me.lbldashlinecolor.Name = "lbldashlinecolor"
        '
        'cboReportDashlineColor
        '
        Me.cboReportDashlineColor.FormattingEnabled = True
        Me.cboReportDashlineColor.Items.AddRange(New Object() {resources.GetString("cboReportDashlineColor.Items"), resources.GetString("cboReportDashlineColor.Items1"), resources.GetString("cboReportDashlineColor.Items2"), resources.GetString("cboReportDashlineColor.Items3"), resources.GetString("cboReportDashlineColor.Items4"), resources.GetString("cboReportDashlineColor.Items5")})
        resources.ApplyResources(Me.cboReportDashlineColor, "cboReportDashlineColor")
        Me.cboReportDashlineColor.Name = "cboReportDashlineColor"
        '
        'chkNoSubCat
        '
        resources.ApplyResources(Me.chkNoSubCat, "chkNoSubCat")
        Me.chkNoSubCat.Name = "chkNoSubCat"
        Me.chkNoSubCat.UseVisualStyleBackColor = True
        '
        'GroupBox62
        '
        Me.GroupBox62.Controls.Add(Me.chkUseReportLogo)
        Me.GroupBox62.Controls.Add(Me.chkUseLogoReportFooter)
        Me.GroupBox62.Controls.Add(Me.Label69)
        Me.GroupBox62.Controls.Add(Me.picReportLogo)
        Me.GroupBox62.Controls.Add(Me.btnReportLogo)
        Me.GroupBox62.Controls.Add(Me.txtReportLogo)
        resources.ApplyResources(Me.GroupBox62, "GroupBox62")
        Me.GroupBox62.Name = "GroupBox62"
        Me.GroupBox62.TabStop = False
        '
        'chkUseReportLogo
        '
        resources.ApplyResources(Me.chkUseReportLogo, "chkUseReportLogo")
        Me.chkUseReportLogo.Name = "chkUseReportLogo"
        Me.chkUseReportLogo.UseVisualStyleBackColor = True
        '
        'chkUseLogoReportFooter
        '
        resources.ApplyResources(Me.chkUseLogoReportFooter, "chkUseLogoReportFooter")
        Me.chkUseLogoReportFooter.Name = "chkUseLogoReportFooter"
        Me.chkUseLogoReportFooter.UseVisualStyleBackColor = True
        '
        'Label69
        '
        resources.ApplyResources(Me.Label69, "Label69")
        Me.Label69.Name = "Label69"
        '
        'picReportLogo
        '
        Me.picReportLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picReportLogo, "picReportLogo")
        Me.picReportLogo.Name = "picReportLogo"
        Me.picReportLogo.TabStop = False
        '
        'btnReportLogo
        '
        resources.ApplyResources(Me.btnReportLogo, "btnReportLogo")
        Me.btnReportLogo.Name = "btnReportLogo"
        Me.btnReportLogo.UseVisualStyleBackColor = True
        '
        'txtReportLogo
        '
        resources.ApplyResources(Me.txtReportLogo, "txtReportLogo")
        Me.txtReportLogo.Name = "txtReportLogo"
        Me.txtReportLogo.ReadOnly = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkUseReportImage)
        Me.GroupBox3.Controls.Add(Me.picReportHeader)
        Me.GroupBox3.Controls.Add(Me.btnReportImage)
        Me.GroupBox3.Controls.Add(Me.txtReportImage)
        Me.GroupBox3.Controls.Add(Me.txtReportHeader1)
        Me.GroupBox3.Controls.Add(Me.txtReportHeader2)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.txtReportHeader3)
        Me.GroupBox3.Controls.Add(Me.txtReportHeader6)
        Me.GroupBox3.Controls.Add(Me.chkUseReportHeader)
        Me.GroupBox3.Controls.Add(Me.txtReportHeader4)
        Me.GroupBox3.Controls.Add(Me.Label77)
        Me.GroupBox3.Controls.Add(Me.Label142)
        Me.GroupBox3.Controls.Add(Me.Label78)
        Me.GroupBox3.Controls.Add(Me.txtReportHeader5)
        Me.GroupBox3.Controls.Add(Me.Label79)
        Me.GroupBox3.Controls.Add(Me.Label80)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'chkUseReportImage
        '
        resources.ApplyResources(Me.chkUseReportImage, "chkUseReportImage")
        Me.chkUseReportImage.Name = "chkUseReportImage"
        Me.chkUseReportImage.UseVisualStyleBackColor = True
        '
        'picReportHeader
        '
        Me.picReportHeader.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.picReportHeader, "picReportHeader")
        Me.picReportHeader.Name = "picReportHeader"
        Me.picReportHeader.TabStop = False
        '
        'btnReportImage
        '
        resources.ApplyResources(Me.btnReportImage, "btnReportImage")
        Me.btnReportImage.Name = "btnReportImage"
        Me.btnReportImage.UseVisualStyleBackColor = True
        '
        'txtReportImage
        '
        resources.ApplyResources(Me.txtReportImage, "txtReportImage")
        Me.txtReportImage.Name = "txtReportImage"
        Me.txtReportImage.ReadOnly = True
        '
        'txtReportHeader1
        '
        resources.ApplyResources(Me.txtReportHeader1, "txtReportHeader1")
        Me.txtReportHeader1.Name = "txtReportHeader1"
        '
        'txtReportHeader2
        '
        resources.ApplyResources(Me.txtReportHeader2, "txtReportHeader2")
        Me.txtReportHeader2.Name = "txtReportHeader2"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'txtReportHeader3
        '
        resources.ApplyResources(Me.txtReportHeader3, "txtReportHeader3")
        Me.txtReportHeader3.Name = "txtReportHeader3"
        '
        'txtReportHeader6
        '
        resources.ApplyResources(Me.txtReportHeader6, "txtReportHeader6")
        Me.txtReportHeader6.Name = "txtReportHeader6"
        '
        'chkUseReportHeader
        '
        resources.ApplyResources(Me.chkUseReportHeader, "chkUseReportHeader")
        Me.chkUseReportHeader.Name = "chkUseReportHeader"
        Me.chkUseReportHeader.UseVisualStyleBackColor = True
        '
        'txtReportHeader4
        '
        resources.ApplyResources(Me.txtReportHeader4, "txtReportHeader4")
        Me.txtReportHeader4.Name = "txtReportHeader4"
        '
        'Label77
        '
        resources.ApplyResources(Me.Label77, "Label77")
        Me.Label77.Name = "Label77"
        '
        'Label142
        '
        resources.ApplyResources(Me.Label142, "Label142")
        Me.Label142.Name = "Label142"
        '
        'Label78
        '
        resources.ApplyResources(Me.Label78, "Label78")
        Me.Label78.Name = "Label78"
        '
        'txtReportHeader5
        '
        resources.ApplyResources(Me.txtReportHeader5, "txtReportHeader5")
        Me.txtReportHeader5.Name = "txtReportHeader5"
        '
        'Label79
        '
        resources.ApplyResources(Me.Label79, "Label79")
        Me.Label79.Name = "Label79"
        '
        'Label80
        '
        resources.ApplyResources(Me.Label80, "Label80")
        Me.Label80.Name = "Label80"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dtpDinnerTo)
        Me.GroupBox2.Controls.Add(Me.dtpDinnerFrom)
        Me.GroupBox2.Controls.Add(Me.dtpLunchTo)
        Me.GroupBox2.Controls.Add(Me.dtpLunchFrom)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.dtpBreakfastTo)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.dtpBreakfastFrom)
        Me.GroupBox2.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'dtpDinnerTo
        '
        resources.ApplyResources(Me.dtpDinnerTo, "dtpDinnerTo")
        Me.dtpDinnerTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDinnerTo.Name = "dtpDinnerTo"
        Me.dtpDinnerTo.ShowUpDown = True
        '
        'dtpDinnerFrom
        '
        resources.ApplyResources(Me.dtpDinnerFrom, "dtpDinnerFrom")
        Me.dtpDinnerFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDinnerFrom.Name = "dtpDinnerFrom"
        Me.dtpDinnerFrom.ShowUpDown = True
        '
        'dtpLunchTo
        '
        resources.ApplyResources(Me.dtpLunchTo, "dtpLunchTo")
        Me.dtpLunchTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpLunchTo.Name = "dtpLunchTo"
        Me.dtpLunchTo.ShowUpDown = True
        '
        'dtpLunchFrom
        '
        resources.ApplyResources(Me.dtpLunchFrom, "dtpLunchFrom")
        Me.dtpLunchFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpLunchFrom.Name = "dtpLunchFrom"
        Me.dtpLunchFrom.ShowUpDown = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'dtpBreakfastTo
        '
        resources.ApplyResources(Me.dtpBreakfastTo, "dtpBreakfastTo")
        Me.dtpBreakfastTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpBreakfastTo.Name = "dtpBreakfastTo"
        Me.dtpBreakfastTo.ShowUpDown = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'dtpBreakfastFrom
        '
        resources.ApplyResources(Me.dtpBreakfastFrom, "dtpBreakfastFrom")
        Me.dtpBreakfastFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpBreakfastFrom.Name = "dtpBreakfastFrom"
        Me.dtpBreakfastFrom.ShowUpDown = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox7)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.btnUpdate)
        Me.GroupBox7.Controls.Add(Me.btnDelete)
        Me.GroupBox7.Controls.Add(Me.dgwShiftPeriod)
        Me.GroupBox7.Controls.Add(Me.txtPeriodName)
        Me.GroupBox7.Controls.Add(Me.cboTo)
        Me.GroupBox7.Controls.Add(Me.cboFrom)
        Me.GroupBox7.Controls.Add(Me.Label27)
        Me.GroupBox7.Controls.Add(Me.Label28)
        Me.GroupBox7.Controls.Add(Me.btnInsert)
        Me.GroupBox7.Controls.Add(Me.Label45)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'dgwShiftPeriod
        '
        Me.dgwShiftPeriod.AllowUserToAddRows = False
        Me.dgwShiftPeriod.AllowUserToDeleteRows = False
        Me.dgwShiftPeriod.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwShiftPeriod, "dgwShiftPeriod")
        Me.dgwShiftPeriod.Name = "dgwShiftPeriod"
        Me.dgwShiftPeriod.ReadOnly = True
        '
        'txtPeriodName
        '
        resources.ApplyResources(Me.txtPeriodName, "txtPeriodName")
        Me.txtPeriodName.Name = "txtPeriodName"
        '
        'cboTo
        '
        Me.cboTo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboTo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTo.FormatString = "t"
        Me.cboTo.FormattingEnabled = True
        resources.ApplyResources(Me.cboTo, "cboTo")
        Me.cboTo.Name = "cboTo"
        '
        'cboFrom
        '
        Me.cboFrom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboFrom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFrom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFrom.FormatString = "t"
        Me.cboFrom.FormattingEnabled = True
        resources.ApplyResources(Me.cboFrom, "cboFrom")
        Me.cboFrom.Name = "cboFrom"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'btnInsert
        '
        resources.ApplyResources(Me.btnInsert, "btnInsert")
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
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
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "*.jpg"
        '
        'frmReportSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmReportSetting"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox61.ResumeLayout(False)
        Me.GroupBox61.PerformLayout()
        Me.GroupBox63.ResumeLayout(False)
        Me.GroupBox63.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.nuFTPPOSOffBetweenTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuFTPPOSOffBetweenHours, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuFTPMinute, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuFTPHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.gbCustomer.ResumeLayout(False)
        Me.gbCustomer.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox44.ResumeLayout(False)
        Me.GroupBox44.PerformLayout()
        Me.GroupBox62.ResumeLayout(False)
        Me.GroupBox62.PerformLayout()
        CType(Me.picReportLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.picReportHeader, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.dgwShiftPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox61 As System.Windows.Forms.GroupBox
    Friend WithEvents txtTextDelimiter As System.Windows.Forms.TextBox
    Friend WithEvents Label145 As System.Windows.Forms.Label
    Friend WithEvents txtCSVSeparator As System.Windows.Forms.TextBox
    Friend WithEvents Label144 As System.Windows.Forms.Label
    Friend WithEvents txtmachineID As System.Windows.Forms.TextBox
    Friend WithEvents Label143 As System.Windows.Forms.Label
    Friend WithEvents chkExportCR As System.Windows.Forms.CheckBox
    Friend WithEvents chkExportLF As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox63 As System.Windows.Forms.GroupBox
    Friend WithEvents chkFTPEnable As System.Windows.Forms.CheckBox
    Friend WithEvents Label149 As System.Windows.Forms.Label
    Friend WithEvents cboFTPReportDay As System.Windows.Forms.ComboBox
    Friend WithEvents Label148 As System.Windows.Forms.Label
    Friend WithEvents cboFTPAMPM As System.Windows.Forms.ComboBox
    Friend WithEvents nuFTPMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuFTPHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboFTPReport As System.Windows.Forms.ComboBox
    Friend WithEvents Label147 As System.Windows.Forms.Label
    Friend WithEvents txtFTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label146 As System.Windows.Forms.Label
    Friend WithEvents txtFTPUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label133 As System.Windows.Forms.Label
    Friend WithEvents txtFTPPort As System.Windows.Forms.TextBox
    Friend WithEvents Label134 As System.Windows.Forms.Label
    Friend WithEvents txtFTPAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label135 As System.Windows.Forms.Label
    Friend WithEvents txtPOSID As System.Windows.Forms.TextBox
    Friend WithEvents Label151 As System.Windows.Forms.Label
    Friend WithEvents txtReportPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label150 As System.Windows.Forms.Label
    Friend WithEvents GroupBox44 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNoSubCat As System.Windows.Forms.CheckBox
    Friend WithEvents txtFTPSaveCopyAt As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents folderDlgFTP As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnFTPFolder As System.Windows.Forms.Button
    Friend WithEvents chkFTPPOSOff As System.Windows.Forms.CheckBox
    Friend WithEvents txtFTPDatabase As System.Windows.Forms.TextBox
    Friend WithEvents Label166 As System.Windows.Forms.Label
    Public WithEvents btnClearSaveCopyAt As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents dtpLunchFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtpBreakfastTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtpBreakfastFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtReportHeader1 As System.Windows.Forms.TextBox
    Friend WithEvents txtReportHeader2 As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtReportHeader3 As System.Windows.Forms.TextBox
    Friend WithEvents txtReportHeader6 As System.Windows.Forms.TextBox
    Friend WithEvents chkUseReportHeader As System.Windows.Forms.CheckBox
    Friend WithEvents txtReportHeader4 As System.Windows.Forms.TextBox
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label142 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents txtReportHeader5 As System.Windows.Forms.TextBox
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents dtpDinnerTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDinnerFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpLunchTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents chkUseReportImage As System.Windows.Forms.CheckBox
    Friend WithEvents picReportHeader As System.Windows.Forms.PictureBox
    Friend WithEvents btnReportImage As System.Windows.Forms.Button
    Friend WithEvents txtReportImage As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox62 As System.Windows.Forms.GroupBox
    Friend WithEvents chkUseLogoReportFooter As System.Windows.Forms.CheckBox
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents picReportLogo As System.Windows.Forms.PictureBox
    Friend WithEvents btnReportLogo As System.Windows.Forms.Button
    Friend WithEvents txtReportLogo As System.Windows.Forms.TextBox
    Friend WithEvents chkUseReportLogo As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents dgwShiftPeriod As System.Windows.Forms.DataGridView
    Friend WithEvents txtPeriodName As System.Windows.Forms.TextBox
    Friend WithEvents cboTo As System.Windows.Forms.ComboBox
    Friend WithEvents cboFrom As System.Windows.Forms.ComboBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtReportCenterSignatureRole As System.Windows.Forms.TextBox
    Friend WithEvents txtReportRightSignatureRole As System.Windows.Forms.TextBox
    Friend WithEvents txtReportLeftSignatureRole As System.Windows.Forms.TextBox
    Friend WithEvents chkReportCenterSignature As System.Windows.Forms.CheckBox
    Friend WithEvents chkReportRightSignature As System.Windows.Forms.CheckBox
    Friend WithEvents chkReportLeftSignature As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lbldashlinecolor As System.Windows.Forms.Label
    Friend WithEvents cboReportDashlineColor As System.Windows.Forms.ComboBox
    Friend WithEvents cboServerType As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFTPSSHFingerprint As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkZReportGrossIncDiscount As System.Windows.Forms.CheckBox
    Friend WithEvents chkZReportGrossIncTax As System.Windows.Forms.CheckBox
    Friend WithEvents chkZReportGrossIncService As System.Windows.Forms.CheckBox
    Friend WithEvents chkZReportGrossIncNet As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents gbCustomer As System.Windows.Forms.GroupBox
    Friend WithEvents chkReportCustomerCustomMemberNo As System.Windows.Forms.CheckBox
    Friend WithEvents chkReportCustomerIC As System.Windows.Forms.CheckBox
    Friend WithEvents txtFTPTable As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents rdoZReportCollectedReceiptDate As System.Windows.Forms.RadioButton
    Friend WithEvents rdoZReportCollectedInsertDate As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cboFTPPOSOffBetweenAMPM As System.Windows.Forms.ComboBox
    Friend WithEvents chkFTPPOSOffBetween As System.Windows.Forms.CheckBox
    Friend WithEvents nuFTPPOSOffBetweenTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents nuFTPPOSOffBetweenHours As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkZReportFloat As System.Windows.Forms.CheckBox
    Friend WithEvents txtFTPPath As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkZReportVirtualInCollected As System.Windows.Forms.CheckBox
    Friend WithEvents chkZReportTaxInSales As System.Windows.Forms.CheckBox
End Class
