<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServiceHistNew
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServiceHistNew))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.tcVendor = New System.Windows.Forms.TabControl()
        Me.tpGeneralInfo = New System.Windows.Forms.TabPage()
        Me.dtpTimeOut = New System.Windows.Forms.DateTimePicker()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.dtpTimeIn = New System.Windows.Forms.DateTimePicker()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.btnCustomer = New System.Windows.Forms.Button()
        Me.btnEmailSelected = New System.Windows.Forms.Button()
        Me.btnEmail = New System.Windows.Forms.Button()
        Me.dtpReminderDate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSearchCustomer = New System.Windows.Forms.Button()
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboServiceBy = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.dgwServiceBy = New System.Windows.Forms.DataGridView()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnSearchItemCode = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtItemCode = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cboTask = New System.Windows.Forms.ComboBox()
        Me.tpPictures = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.chkCalendarDisplay = New System.Windows.Forms.CheckBox()
        Me.chkTransit = New System.Windows.Forms.CheckBox()
        Me.chkAppointment = New System.Windows.Forms.CheckBox()
        Me.tpReminder = New System.Windows.Forms.TabPage()
        Me.chkReminderCalendarDisplay = New System.Windows.Forms.CheckBox()
        Me.chkRemindCustomer = New System.Windows.Forms.CheckBox()
        Me.chkSMS = New System.Windows.Forms.CheckBox()
        Me.chkRemindAdmin = New System.Windows.Forms.CheckBox()
        Me.chkEmail = New System.Windows.Forms.CheckBox()
        Me.tpCollection = New System.Windows.Forms.TabPage()
        Me.dtpPromisePay = New System.Windows.Forms.DateTimePicker()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.dtpNextCall = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtCurrent = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txt60Days = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txt30Days = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txt90Days = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtCardNo = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtAging = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtClientRef = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtServiceNo = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtLastPayAmt = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.dtpLastPayDate = New System.Windows.Forms.DateTimePicker()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtCPAmt = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.dtpCPDate = New System.Windows.Forms.DateTimePicker()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtPTPAmt = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtPrincipleAmt = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtOutstandingAmt = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtAccNo = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboCollector = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboClient = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.cboCurrency = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtDetail = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.tDocuments = New System.Windows.Forms.TabPage()
        Me.chkPhoto3Print = New System.Windows.Forms.CheckBox()
        Me.btnPic3 = New System.Windows.Forms.Button()
        Me.chkPhoto2Print = New System.Windows.Forms.CheckBox()
        Me.btnPic2 = New System.Windows.Forms.Button()
        Me.chkPhoto1Print = New System.Windows.Forms.CheckBox()
        Me.btnPic1 = New System.Windows.Forms.Button()
        Me.txtVehicle = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnOpenPhoto3 = New System.Windows.Forms.Button()
        Me.PB3 = New System.Windows.Forms.PictureBox()
        Me.btnOpenPhoto2 = New System.Windows.Forms.Button()
        Me.PB2 = New System.Windows.Forms.PictureBox()
        Me.btnOpenPhoto1 = New System.Windows.Forms.Button()
        Me.PB1 = New System.Windows.Forms.PictureBox()
        Me.btnSearchVehicle = New System.Windows.Forms.Button()
        Me.tCDR = New System.Windows.Forms.TabPage()
        Me.btnUpdateCallHist = New System.Windows.Forms.Button()
        Me.dgwCallHist = New System.Windows.Forms.DataGridView()
        Me.btnAvoipCall = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnNewServiceStatus = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnNewParentTask = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnEmail = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPrintServiceRecord = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPrintParentTask = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.lblPet = New System.Windows.Forms.Label()
        Me.cboPet = New System.Windows.Forms.ComboBox()
        Me.txtDoc1 = New System.Windows.Forms.TextBox()
        Me.btnDoc1 = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtDoc3 = New System.Windows.Forms.TextBox()
        Me.btnDoc3 = New System.Windows.Forms.Button()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtDoc2 = New System.Windows.Forms.TextBox()
        Me.btnDoc2 = New System.Windows.Forms.Button()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.tcVendor.SuspendLayout()
        Me.tpGeneralInfo.SuspendLayout()
        CType(Me.dgwServiceBy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpPictures.SuspendLayout()
        Me.tpReminder.SuspendLayout()
        Me.tpCollection.SuspendLayout()
        Me.tDocuments.SuspendLayout()
        CType(Me.PB3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tCDR.SuspendLayout()
        CType(Me.dgwCallHist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.tcVendor)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'tcVendor
        '
        Me.tcVendor.Controls.Add(Me.tpGeneralInfo)
        Me.tcVendor.Controls.Add(Me.tpPictures)
        Me.tcVendor.Controls.Add(Me.tpReminder)
        Me.tcVendor.Controls.Add(Me.tpCollection)
        Me.tcVendor.Controls.Add(Me.tDocuments)
        Me.tcVendor.Controls.Add(Me.tCDR)
        resources.ApplyResources(Me.tcVendor, "tcVendor")
        Me.tcVendor.Name = "tcVendor"
        Me.tcVendor.SelectedIndex = 0
        '
        'tpGeneralInfo
        '
        Me.tpGeneralInfo.Controls.Add(Me.lblPet)
        Me.tpGeneralInfo.Controls.Add(Me.cboPet)
        Me.tpGeneralInfo.Controls.Add(Me.dtpTimeOut)
        Me.tpGeneralInfo.Controls.Add(Me.Label36)
        Me.tpGeneralInfo.Controls.Add(Me.dtpTimeIn)
        Me.tpGeneralInfo.Controls.Add(Me.Label35)
        Me.tpGeneralInfo.Controls.Add(Me.btnCustomer)
        Me.tpGeneralInfo.Controls.Add(Me.btnEmailSelected)
        Me.tpGeneralInfo.Controls.Add(Me.btnEmail)
        Me.tpGeneralInfo.Controls.Add(Me.dtpReminderDate)
        Me.tpGeneralInfo.Controls.Add(Me.Label2)
        Me.tpGeneralInfo.Controls.Add(Me.cboStatus)
        Me.tpGeneralInfo.Controls.Add(Me.Label6)
        Me.tpGeneralInfo.Controls.Add(Me.dtpDate)
        Me.tpGeneralInfo.Controls.Add(Me.Label9)
        Me.tpGeneralInfo.Controls.Add(Me.btnDelete)
        Me.tpGeneralInfo.Controls.Add(Me.btnSearchCustomer)
        Me.tpGeneralInfo.Controls.Add(Me.txtCustomer)
        Me.tpGeneralInfo.Controls.Add(Me.btnAdd)
        Me.tpGeneralInfo.Controls.Add(Me.Label7)
        Me.tpGeneralInfo.Controls.Add(Me.cboServiceBy)
        Me.tpGeneralInfo.Controls.Add(Me.Label19)
        Me.tpGeneralInfo.Controls.Add(Me.dgwServiceBy)
        Me.tpGeneralInfo.Controls.Add(Me.txtDesc)
        Me.tpGeneralInfo.Controls.Add(Me.Label5)
        Me.tpGeneralInfo.Controls.Add(Me.btnSearchItemCode)
        Me.tpGeneralInfo.Controls.Add(Me.Label17)
        Me.tpGeneralInfo.Controls.Add(Me.txtItemCode)
        Me.tpGeneralInfo.Controls.Add(Me.Label16)
        Me.tpGeneralInfo.Controls.Add(Me.cboTask)
        resources.ApplyResources(Me.tpGeneralInfo, "tpGeneralInfo")
        Me.tpGeneralInfo.Name = "tpGeneralInfo"
        Me.tpGeneralInfo.UseVisualStyleBackColor = True
        '
        'dtpTimeOut
        '
        resources.ApplyResources(Me.dtpTimeOut, "dtpTimeOut")
        Me.dtpTimeOut.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTimeOut.Name = "dtpTimeOut"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'dtpTimeIn
        '
        resources.ApplyResources(Me.dtpTimeIn, "dtpTimeIn")
        Me.dtpTimeIn.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTimeIn.Name = "dtpTimeIn"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'btnCustomer
        '
        resources.ApplyResources(Me.btnCustomer, "btnCustomer")
        Me.btnCustomer.Name = "btnCustomer"
        Me.btnCustomer.UseVisualStyleBackColor = True
        '
        'btnEmailSelected
        '
        resources.ApplyResources(Me.btnEmailSelected, "btnEmailSelected")
        Me.btnEmailSelected.Name = "btnEmailSelected"
        Me.btnEmailSelected.UseVisualStyleBackColor = True
        '
        'btnEmail
        '
        resources.ApplyResources(Me.btnEmail, "btnEmail")
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.UseVisualStyleBackColor = True
        '
        'dtpReminderDate
        '
        resources.ApplyResources(Me.dtpReminderDate, "dtpReminderDate")
        Me.dtpReminderDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReminderDate.Name = "dtpReminderDate"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cboStatus
        '
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.FormattingEnabled = True
        resources.ApplyResources(Me.cboStatus, "cboStatus")
        Me.cboStatus.Name = "cboStatus"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'dtpDate
        '
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDate.Name = "dtpDate"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnSearchCustomer
        '
        resources.ApplyResources(Me.btnSearchCustomer, "btnSearchCustomer")
        Me.btnSearchCustomer.Name = "btnSearchCustomer"
        Me.btnSearchCustomer.UseVisualStyleBackColor = True
        '
        'txtCustomer
        '
        resources.ApplyResources(Me.txtCustomer, "txtCustomer")
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.ReadOnly = True
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'cboServiceBy
        '
        Me.cboServiceBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServiceBy.FormattingEnabled = True
        resources.ApplyResources(Me.cboServiceBy, "cboServiceBy")
        Me.cboServiceBy.Name = "cboServiceBy"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'dgwServiceBy
        '
        Me.dgwServiceBy.AllowUserToAddRows = False
        Me.dgwServiceBy.AllowUserToDeleteRows = False
        Me.dgwServiceBy.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwServiceBy, "dgwServiceBy")
        Me.dgwServiceBy.Name = "dgwServiceBy"
        Me.dgwServiceBy.RowHeadersVisible = False
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'btnSearchItemCode
        '
        resources.ApplyResources(Me.btnSearchItemCode, "btnSearchItemCode")
        Me.btnSearchItemCode.Name = "btnSearchItemCode"
        Me.btnSearchItemCode.UseVisualStyleBackColor = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'txtItemCode
        '
        resources.ApplyResources(Me.txtItemCode, "txtItemCode")
        Me.txtItemCode.Name = "txtItemCode"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'cboTask
        '
        Me.cboTask.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTask.DropDownWidth = 300
        Me.cboTask.FormattingEnabled = True
        resources.ApplyResources(Me.cboTask, "cboTask")
        Me.cboTask.Name = "cboTask"
        '
        'tpPictures
        '
        Me.tpPictures.Controls.Add(Me.Label1)
        Me.tpPictures.Controls.Add(Me.txtLocation)
        Me.tpPictures.Controls.Add(Me.chkCalendarDisplay)
        Me.tpPictures.Controls.Add(Me.chkTransit)
        Me.tpPictures.Controls.Add(Me.chkAppointment)
        resources.ApplyResources(Me.tpPictures, "tpPictures")
        Me.tpPictures.Name = "tpPictures"
        Me.tpPictures.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtLocation
        '
        resources.ApplyResources(Me.txtLocation, "txtLocation")
        Me.txtLocation.Name = "txtLocation"
        '
        'chkCalendarDisplay
        '
        resources.ApplyResources(Me.chkCalendarDisplay, "chkCalendarDisplay")
        Me.chkCalendarDisplay.Name = "chkCalendarDisplay"
        Me.chkCalendarDisplay.UseVisualStyleBackColor = True
        '
        'chkTransit
        '
        resources.ApplyResources(Me.chkTransit, "chkTransit")
        Me.chkTransit.Name = "chkTransit"
        Me.chkTransit.UseVisualStyleBackColor = True
        '
        'chkAppointment
        '
        resources.ApplyResources(Me.chkAppointment, "chkAppointment")
        Me.chkAppointment.Checked = True
        Me.chkAppointment.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAppointment.Name = "chkAppointment"
        Me.chkAppointment.UseVisualStyleBackColor = True
        '
        'tpReminder
        '
        Me.tpReminder.Controls.Add(Me.chkReminderCalendarDisplay)
        Me.tpReminder.Controls.Add(Me.chkRemindCustomer)
        Me.tpReminder.Controls.Add(Me.chkSMS)
        Me.tpReminder.Controls.Add(Me.chkRemindAdmin)
        Me.tpReminder.Controls.Add(Me.chkEmail)
        resources.ApplyResources(Me.tpReminder, "tpReminder")
        Me.tpReminder.Name = "tpReminder"
        Me.tpReminder.UseVisualStyleBackColor = True
        '
        'chkReminderCalendarDisplay
        '
        resources.ApplyResources(Me.chkReminderCalendarDisplay, "chkReminderCalendarDisplay")
        Me.chkReminderCalendarDisplay.Name = "chkReminderCalendarDisplay"
        Me.chkReminderCalendarDisplay.UseVisualStyleBackColor = True
        '
        'chkRemindCustomer
        '
        resources.ApplyResources(Me.chkRemindCustomer, "chkRemindCustomer")
        Me.chkRemindCustomer.Name = "chkRemindCustomer"
        Me.chkRemindCustomer.UseVisualStyleBackColor = True
        '
        'chkSMS
        '
        resources.ApplyResources(Me.chkSMS, "chkSMS")
        Me.chkSMS.Name = "chkSMS"
        Me.chkSMS.UseVisualStyleBackColor = True
        '
        'chkRemindAdmin
        '
        resources.ApplyResources(Me.chkRemindAdmin, "chkRemindAdmin")
        Me.chkRemindAdmin.Name = "chkRemindAdmin"
        Me.chkRemindAdmin.UseVisualStyleBackColor = True
        '
        'chkEmail
        '
        resources.ApplyResources(Me.chkEmail, "chkEmail")
        Me.chkEmail.Name = "chkEmail"
        Me.chkEmail.UseVisualStyleBackColor = True
        '
        'tpCollection
        '
        Me.tpCollection.Controls.Add(Me.dtpPromisePay)
        Me.tpCollection.Controls.Add(Me.Label11)
        Me.tpCollection.Controls.Add(Me.dtpNextCall)
        Me.tpCollection.Controls.Add(Me.Label10)
        Me.tpCollection.Controls.Add(Me.txtCurrent)
        Me.tpCollection.Controls.Add(Me.Label34)
        Me.tpCollection.Controls.Add(Me.txt60Days)
        Me.tpCollection.Controls.Add(Me.Label33)
        Me.tpCollection.Controls.Add(Me.txt30Days)
        Me.tpCollection.Controls.Add(Me.Label32)
        Me.tpCollection.Controls.Add(Me.txt90Days)
        Me.tpCollection.Controls.Add(Me.Label31)
        Me.tpCollection.Controls.Add(Me.txtCardNo)
        Me.tpCollection.Controls.Add(Me.Label30)
        Me.tpCollection.Controls.Add(Me.txtAging)
        Me.tpCollection.Controls.Add(Me.Label29)
        Me.tpCollection.Controls.Add(Me.txtClientRef)
        Me.tpCollection.Controls.Add(Me.Label28)
        Me.tpCollection.Controls.Add(Me.txtServiceNo)
        Me.tpCollection.Controls.Add(Me.Label27)
        Me.tpCollection.Controls.Add(Me.txtLastPayAmt)
        Me.tpCollection.Controls.Add(Me.Label25)
        Me.tpCollection.Controls.Add(Me.dtpLastPayDate)
        Me.tpCollection.Controls.Add(Me.Label26)
        Me.tpCollection.Controls.Add(Me.txtCPAmt)
        Me.tpCollection.Controls.Add(Me.Label24)
        Me.tpCollection.Controls.Add(Me.dtpCPDate)
        Me.tpCollection.Controls.Add(Me.Label23)
        Me.tpCollection.Controls.Add(Me.txtPTPAmt)
        Me.tpCollection.Controls.Add(Me.Label21)
        Me.tpCollection.Controls.Add(Me.txtPrincipleAmt)
        Me.tpCollection.Controls.Add(Me.Label20)
        Me.tpCollection.Controls.Add(Me.txtOutstandingAmt)
        Me.tpCollection.Controls.Add(Me.Label18)
        Me.tpCollection.Controls.Add(Me.txtAccNo)
        Me.tpCollection.Controls.Add(Me.Label15)
        Me.tpCollection.Controls.Add(Me.cboCollector)
        Me.tpCollection.Controls.Add(Me.Label13)
        Me.tpCollection.Controls.Add(Me.cboClient)
        Me.tpCollection.Controls.Add(Me.Label12)
        Me.tpCollection.Controls.Add(Me.txtRemark)
        Me.tpCollection.Controls.Add(Me.cboCurrency)
        Me.tpCollection.Controls.Add(Me.Label14)
        Me.tpCollection.Controls.Add(Me.Label4)
        Me.tpCollection.Controls.Add(Me.txtAmount)
        Me.tpCollection.Controls.Add(Me.Label3)
        Me.tpCollection.Controls.Add(Me.txtDetail)
        Me.tpCollection.Controls.Add(Me.Label22)
        resources.ApplyResources(Me.tpCollection, "tpCollection")
        Me.tpCollection.Name = "tpCollection"
        Me.tpCollection.UseVisualStyleBackColor = True
        '
        'dtpPromisePay
        '
        resources.ApplyResources(Me.dtpPromisePay, "dtpPromisePay")
        Me.dtpPromisePay.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPromisePay.Name = "dtpPromisePay"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'dtpNextCall
        '
        resources.ApplyResources(Me.dtpNextCall, "dtpNextCall")
        Me.dtpNextCall.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpNextCall.Name = "dtpNextCall"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtCurrent
        '
        resources.ApplyResources(Me.txtCurrent, "txtCurrent")
        Me.txtCurrent.Name = "txtCurrent"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'txt60Days
        '
        resources.ApplyResources(Me.txt60Days, "txt60Days")
        Me.txt60Days.Name = "txt60Days"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'txt30Days
        '
        resources.ApplyResources(Me.txt30Days, "txt30Days")
        Me.txt30Days.Name = "txt30Days"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'txt90Days
        '
        resources.ApplyResources(Me.txt90Days, "txt90Days")
        Me.txt90Days.Name = "txt90Days"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'txtCardNo
        '
        resources.ApplyResources(Me.txtCardNo, "txtCardNo")
        Me.txtCardNo.Name = "txtCardNo"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'txtAging
        '
        resources.ApplyResources(Me.txtAging, "txtAging")
        Me.txtAging.Name = "txtAging"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'txtClientRef
        '
        resources.ApplyResources(Me.txtClientRef, "txtClientRef")
        Me.txtClientRef.Name = "txtClientRef"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'txtServiceNo
        '
        resources.ApplyResources(Me.txtServiceNo, "txtServiceNo")
        Me.txtServiceNo.Name = "txtServiceNo"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'txtLastPayAmt
        '
        resources.ApplyResources(Me.txtLastPayAmt, "txtLastPayAmt")
        Me.txtLastPayAmt.Name = "txtLastPayAmt"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'dtpLastPayDate
        '
        resources.ApplyResources(Me.dtpLastPayDate, "dtpLastPayDate")
        Me.dtpLastPayDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpLastPayDate.Name = "dtpLastPayDate"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'txtCPAmt
        '
        resources.ApplyResources(Me.txtCPAmt, "txtCPAmt")
        Me.txtCPAmt.Name = "txtCPAmt"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'dtpCPDate
        '
        resources.ApplyResources(Me.dtpCPDate, "dtpCPDate")
        Me.dtpCPDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpCPDate.Name = "dtpCPDate"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'txtPTPAmt
        '
        resources.ApplyResources(Me.txtPTPAmt, "txtPTPAmt")
        Me.txtPTPAmt.Name = "txtPTPAmt"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'txtPrincipleAmt
        '
        resources.ApplyResources(Me.txtPrincipleAmt, "txtPrincipleAmt")
        Me.txtPrincipleAmt.Name = "txtPrincipleAmt"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'txtOutstandingAmt
        '
        resources.ApplyResources(Me.txtOutstandingAmt, "txtOutstandingAmt")
        Me.txtOutstandingAmt.Name = "txtOutstandingAmt"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'txtAccNo
        '
        resources.ApplyResources(Me.txtAccNo, "txtAccNo")
        Me.txtAccNo.Name = "txtAccNo"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'cboCollector
        '
        Me.cboCollector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCollector.FormattingEnabled = True
        resources.ApplyResources(Me.cboCollector, "cboCollector")
        Me.cboCollector.Name = "cboCollector"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'cboClient
        '
        Me.cboClient.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClient.FormattingEnabled = True
        resources.ApplyResources(Me.cboClient, "cboClient")
        Me.cboClient.Name = "cboClient"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'cboCurrency
        '
        Me.cboCurrency.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCurrency.FormattingEnabled = True
        resources.ApplyResources(Me.cboCurrency, "cboCurrency")
        Me.cboCurrency.Name = "cboCurrency"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtAmount
        '
        resources.ApplyResources(Me.txtAmount, "txtAmount")
        Me.txtAmount.Name = "txtAmount"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtDetail
        '
        resources.ApplyResources(Me.txtDetail, "txtDetail")
        Me.txtDetail.Name = "txtDetail"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'tDocuments
        '
        Me.tDocuments.Controls.Add(Me.Label39)
        Me.tDocuments.Controls.Add(Me.txtDoc2)
        Me.tDocuments.Controls.Add(Me.btnDoc2)
        Me.tDocuments.Controls.Add(Me.Label38)
        Me.tDocuments.Controls.Add(Me.txtDoc3)
        Me.tDocuments.Controls.Add(Me.btnDoc3)
        Me.tDocuments.Controls.Add(Me.Label37)
        Me.tDocuments.Controls.Add(Me.txtDoc1)
        Me.tDocuments.Controls.Add(Me.btnDoc1)
        Me.tDocuments.Controls.Add(Me.chkPhoto3Print)
        Me.tDocuments.Controls.Add(Me.btnPic3)
        Me.tDocuments.Controls.Add(Me.chkPhoto2Print)
        Me.tDocuments.Controls.Add(Me.btnPic2)
        Me.tDocuments.Controls.Add(Me.chkPhoto1Print)
        Me.tDocuments.Controls.Add(Me.btnPic1)
        Me.tDocuments.Controls.Add(Me.txtVehicle)
        Me.tDocuments.Controls.Add(Me.Label8)
        Me.tDocuments.Controls.Add(Me.btnOpenPhoto3)
        Me.tDocuments.Controls.Add(Me.PB3)
        Me.tDocuments.Controls.Add(Me.btnOpenPhoto2)
        Me.tDocuments.Controls.Add(Me.PB2)
        Me.tDocuments.Controls.Add(Me.btnOpenPhoto1)
        Me.tDocuments.Controls.Add(Me.PB1)
        Me.tDocuments.Controls.Add(Me.btnSearchVehicle)
        resources.ApplyResources(Me.tDocuments, "tDocuments")
        Me.tDocuments.Name = "tDocuments"
        Me.tDocuments.UseVisualStyleBackColor = True
        '
        'chkPhoto3Print
        '
        resources.ApplyResources(Me.chkPhoto3Print, "chkPhoto3Print")
        Me.chkPhoto3Print.Checked = True
        Me.chkPhoto3Print.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPhoto3Print.Name = "chkPhoto3Print"
        Me.chkPhoto3Print.UseVisualStyleBackColor = True
        '
        'btnPic3
        '
        resources.ApplyResources(Me.btnPic3, "btnPic3")
        Me.btnPic3.Name = "btnPic3"
        Me.btnPic3.UseVisualStyleBackColor = True
        '
        'chkPhoto2Print
        '
        resources.ApplyResources(Me.chkPhoto2Print, "chkPhoto2Print")
        Me.chkPhoto2Print.Checked = True
        Me.chkPhoto2Print.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPhoto2Print.Name = "chkPhoto2Print"
        Me.chkPhoto2Print.UseVisualStyleBackColor = True
        '
        'btnPic2
        '
        resources.ApplyResources(Me.btnPic2, "btnPic2")
        Me.btnPic2.Name = "btnPic2"
        Me.btnPic2.UseVisualStyleBackColor = True
        '
        'chkPhoto1Print
        '
        resources.ApplyResources(Me.chkPhoto1Print, "chkPhoto1Print")
        Me.chkPhoto1Print.Checked = True
        Me.chkPhoto1Print.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPhoto1Print.Name = "chkPhoto1Print"
        Me.chkPhoto1Print.UseVisualStyleBackColor = True
        '
        'btnPic1
        '
        resources.ApplyResources(Me.btnPic1, "btnPic1")
        Me.btnPic1.Name = "btnPic1"
        Me.btnPic1.UseVisualStyleBackColor = True
        '
        'txtVehicle
        '
        resources.ApplyResources(Me.txtVehicle, "txtVehicle")
        Me.txtVehicle.Name = "txtVehicle"
        Me.txtVehicle.ReadOnly = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'btnOpenPhoto3
        '
        resources.ApplyResources(Me.btnOpenPhoto3, "btnOpenPhoto3")
        Me.btnOpenPhoto3.Name = "btnOpenPhoto3"
        Me.btnOpenPhoto3.UseVisualStyleBackColor = True
        '
        'PB3
        '
        Me.PB3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PB3, "PB3")
        Me.PB3.Name = "PB3"
        Me.PB3.TabStop = False
        '
        'btnOpenPhoto2
        '
        resources.ApplyResources(Me.btnOpenPhoto2, "btnOpenPhoto2")
        Me.btnOpenPhoto2.Name = "btnOpenPhoto2"
        Me.btnOpenPhoto2.UseVisualStyleBackColor = True
        '
        'PB2
        '
        Me.PB2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PB2, "PB2")
        Me.PB2.Name = "PB2"
        Me.PB2.TabStop = False
        '
        'btnOpenPhoto1
        '
        resources.ApplyResources(Me.btnOpenPhoto1, "btnOpenPhoto1")
        Me.btnOpenPhoto1.Name = "btnOpenPhoto1"
        Me.btnOpenPhoto1.UseVisualStyleBackColor = True
        '
        'PB1
        '
        Me.PB1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PB1, "PB1")
        Me.PB1.Name = "PB1"
        Me.PB1.TabStop = False
        '
        'btnSearchVehicle
        '
        resources.ApplyResources(Me.btnSearchVehicle, "btnSearchVehicle")
        Me.btnSearchVehicle.Name = "btnSearchVehicle"
        Me.btnSearchVehicle.UseVisualStyleBackColor = True
        '
        'tCDR
        '
        Me.tCDR.Controls.Add(Me.btnUpdateCallHist)
        Me.tCDR.Controls.Add(Me.dgwCallHist)
        Me.tCDR.Controls.Add(Me.btnAvoipCall)
        resources.ApplyResources(Me.tCDR, "tCDR")
        Me.tCDR.Name = "tCDR"
        Me.tCDR.UseVisualStyleBackColor = True
        '
        'btnUpdateCallHist
        '
        resources.ApplyResources(Me.btnUpdateCallHist, "btnUpdateCallHist")
        Me.btnUpdateCallHist.Name = "btnUpdateCallHist"
        Me.btnUpdateCallHist.UseVisualStyleBackColor = True
        '
        'dgwCallHist
        '
        Me.dgwCallHist.AllowUserToAddRows = False
        Me.dgwCallHist.AllowUserToDeleteRows = False
        Me.dgwCallHist.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwCallHist.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        resources.ApplyResources(Me.dgwCallHist, "dgwCallHist")
        Me.dgwCallHist.Name = "dgwCallHist"
        Me.dgwCallHist.RowHeadersVisible = False
        '
        'btnAvoipCall
        '
        resources.ApplyResources(Me.btnAvoipCall, "btnAvoipCall")
        Me.btnAvoipCall.Name = "btnAvoipCall"
        Me.btnAvoipCall.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AllowMerge = False
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave, Me.tsBtnUpdate, Me.tsBtnNewServiceStatus, Me.tsBtnNewParentTask, Me.tsBtnEmail, Me.tsBtnPrintServiceRecord, Me.tsBtnPrintParentTask, Me.tsBtnDelete})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        Me.tsBtnSave.Image = Global.JalveRio.My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'tsBtnUpdate
        '
        Me.tsBtnUpdate.Image = Global.JalveRio.My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsBtnUpdate, "tsBtnUpdate")
        Me.tsBtnUpdate.Name = "tsBtnUpdate"
        '
        'tsBtnNewServiceStatus
        '
        Me.tsBtnNewServiceStatus.Image = Global.JalveRio.My.Resources.Resources.wrench_32x32
        resources.ApplyResources(Me.tsBtnNewServiceStatus, "tsBtnNewServiceStatus")
        Me.tsBtnNewServiceStatus.Name = "tsBtnNewServiceStatus"
        '
        'tsBtnNewParentTask
        '
        resources.ApplyResources(Me.tsBtnNewParentTask, "tsBtnNewParentTask")
        Me.tsBtnNewParentTask.Name = "tsBtnNewParentTask"
        '
        'tsBtnEmail
        '
        resources.ApplyResources(Me.tsBtnEmail, "tsBtnEmail")
        Me.tsBtnEmail.Name = "tsBtnEmail"
        '
        'tsBtnPrintServiceRecord
        '
        resources.ApplyResources(Me.tsBtnPrintServiceRecord, "tsBtnPrintServiceRecord")
        Me.tsBtnPrintServiceRecord.Name = "tsBtnPrintServiceRecord"
        '
        'tsBtnPrintParentTask
        '
        resources.ApplyResources(Me.tsBtnPrintParentTask, "tsBtnPrintParentTask")
        Me.tsBtnPrintParentTask.Name = "tsBtnPrintParentTask"
        '
        'tsBtnDelete
        '
        resources.ApplyResources(Me.tsBtnDelete, "tsBtnDelete")
        Me.tsBtnDelete.Name = "tsBtnDelete"
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'lblPet
        '
        resources.ApplyResources(Me.lblPet, "lblPet")
        Me.lblPet.Name = "lblPet"
        '
        'cboPet
        '
        Me.cboPet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPet.DropDownWidth = 300
        Me.cboPet.FormattingEnabled = True
        resources.ApplyResources(Me.cboPet, "cboPet")
        Me.cboPet.Name = "cboPet"
        '
        'txtDoc1
        '
        resources.ApplyResources(Me.txtDoc1, "txtDoc1")
        Me.txtDoc1.Name = "txtDoc1"
        Me.txtDoc1.ReadOnly = True
        '
        'btnDoc1
        '
        resources.ApplyResources(Me.btnDoc1, "btnDoc1")
        Me.btnDoc1.Name = "btnDoc1"
        Me.btnDoc1.UseVisualStyleBackColor = True
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'txtDoc3
        '
        resources.ApplyResources(Me.txtDoc3, "txtDoc3")
        Me.txtDoc3.Name = "txtDoc3"
        Me.txtDoc3.ReadOnly = True
        '
        'btnDoc3
        '
        resources.ApplyResources(Me.btnDoc3, "btnDoc3")
        Me.btnDoc3.Name = "btnDoc3"
        Me.btnDoc3.UseVisualStyleBackColor = True
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'txtDoc2
        '
        resources.ApplyResources(Me.txtDoc2, "txtDoc2")
        Me.txtDoc2.Name = "txtDoc2"
        Me.txtDoc2.ReadOnly = True
        '
        'btnDoc2
        '
        resources.ApplyResources(Me.btnDoc2, "btnDoc2")
        Me.btnDoc2.Name = "btnDoc2"
        Me.btnDoc2.UseVisualStyleBackColor = True
        '
        'frmServiceHistNew
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmServiceHistNew"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.tcVendor.ResumeLayout(False)
        Me.tpGeneralInfo.ResumeLayout(False)
        Me.tpGeneralInfo.PerformLayout()
        CType(Me.dgwServiceBy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpPictures.ResumeLayout(False)
        Me.tpPictures.PerformLayout()
        Me.tpReminder.ResumeLayout(False)
        Me.tpReminder.PerformLayout()
        Me.tpCollection.ResumeLayout(False)
        Me.tpCollection.PerformLayout()
        Me.tDocuments.ResumeLayout(False)
        Me.tDocuments.PerformLayout()
        CType(Me.PB3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tCDR.ResumeLayout(False)
        CType(Me.dgwCallHist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tcVendor As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneralInfo As System.Windows.Forms.TabPage
    Friend WithEvents tpPictures As System.Windows.Forms.TabPage
    Friend WithEvents tpReminder As System.Windows.Forms.TabPage
    Friend WithEvents tpCollection As System.Windows.Forms.TabPage
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cboTask As System.Windows.Forms.ComboBox
    Public WithEvents btnSearchItemCode As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtItemCode As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents chkCalendarDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents chkTransit As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppointment As System.Windows.Forms.CheckBox
    Friend WithEvents chkReminderCalendarDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemindCustomer As System.Windows.Forms.CheckBox
    Friend WithEvents chkSMS As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemindAdmin As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmail As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtDetail As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboCurrency As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cboServiceBy As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Friend WithEvents tsBtnUpdate As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents dgwServiceBy As System.Windows.Forms.DataGridView
    Public WithEvents btnSearchCustomer As System.Windows.Forms.Button
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tsBtnNewParentTask As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnPrintServiceRecord As System.Windows.Forms.ToolStripButton
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tsBtnPrintParentTask As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnNewServiceStatus As System.Windows.Forms.ToolStripButton
    Friend WithEvents tDocuments As System.Windows.Forms.TabPage
    Public WithEvents btnSearchVehicle As System.Windows.Forms.Button
    Friend WithEvents txtVehicle As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dtpReminderDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tsBtnEmail As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEmailSelected As System.Windows.Forms.Button
    Friend WithEvents btnEmail As System.Windows.Forms.Button
    Public WithEvents btnCustomer As System.Windows.Forms.Button
    Friend WithEvents tCDR As System.Windows.Forms.TabPage
    Friend WithEvents btnUpdateCallHist As System.Windows.Forms.Button
    Friend WithEvents dgwCallHist As System.Windows.Forms.DataGridView
    Friend WithEvents btnAvoipCall As System.Windows.Forms.Button
    Friend WithEvents chkPhoto1Print As System.Windows.Forms.CheckBox
    Friend WithEvents btnOpenPhoto1 As System.Windows.Forms.Button
    Friend WithEvents PB1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnPic1 As System.Windows.Forms.Button
    Friend WithEvents chkPhoto2Print As System.Windows.Forms.CheckBox
    Friend WithEvents btnOpenPhoto2 As System.Windows.Forms.Button
    Friend WithEvents PB2 As System.Windows.Forms.PictureBox
    Friend WithEvents btnPic2 As System.Windows.Forms.Button
    Friend WithEvents chkPhoto3Print As System.Windows.Forms.CheckBox
    Friend WithEvents btnOpenPhoto3 As System.Windows.Forms.Button
    Friend WithEvents PB3 As System.Windows.Forms.PictureBox
    Friend WithEvents btnPic3 As System.Windows.Forms.Button
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtOutstandingAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtAccNo As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cboCollector As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboClient As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtLastPayAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents dtpLastPayDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtCPAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents dtpCPDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtPTPAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtPrincipleAmt As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txt60Days As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txt30Days As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txt90Days As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtCardNo As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtAging As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtClientRef As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtServiceNo As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtCurrent As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents dtpPromisePay As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents dtpNextCall As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents dtpTimeOut As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents dtpTimeIn As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents lblPet As System.Windows.Forms.Label
    Friend WithEvents cboPet As System.Windows.Forms.ComboBox
    Friend WithEvents txtDoc1 As System.Windows.Forms.TextBox
    Friend WithEvents btnDoc1 As System.Windows.Forms.Button
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtDoc2 As System.Windows.Forms.TextBox
    Friend WithEvents btnDoc2 As System.Windows.Forms.Button
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents txtDoc3 As System.Windows.Forms.TextBox
    Friend WithEvents btnDoc3 As System.Windows.Forms.Button
    Friend WithEvents Label37 As System.Windows.Forms.Label
End Class
