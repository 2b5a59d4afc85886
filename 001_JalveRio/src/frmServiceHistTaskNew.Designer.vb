<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServiceHistTaskNew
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServiceHistTaskNew))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tcVendor = New System.Windows.Forms.TabControl()
        Me.tpGeneralInfo = New System.Windows.Forms.TabPage()
        Me.txtGroupNo = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboTaskType = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboPriority = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.txtTransport = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.txtMileage = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpDueDate = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkCalendarDisplay = New System.Windows.Forms.CheckBox()
        Me.dtpTaskStart = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpTaskEnd = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpTaskDate = New System.Windows.Forms.DateTimePicker()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtSubject = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tsReminder = New System.Windows.Forms.TabPage()
        Me.chkRemindSMS = New System.Windows.Forms.CheckBox()
        Me.chkRemindCustomer = New System.Windows.Forms.CheckBox()
        Me.chkRemindEmail = New System.Windows.Forms.CheckBox()
        Me.chkReminder2 = New System.Windows.Forms.CheckBox()
        Me.dtpReminder2 = New System.Windows.Forms.DateTimePicker()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.chkReminder3 = New System.Windows.Forms.CheckBox()
        Me.dtpReminder3 = New System.Windows.Forms.DateTimePicker()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkReminder1 = New System.Windows.Forms.CheckBox()
        Me.dtpReminder1 = New System.Windows.Forms.DateTimePicker()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tsAssign = New System.Windows.Forms.TabPage()
        Me.btnAddDeptMember = New System.Windows.Forms.Button()
        Me.btnAddWholeDept = New System.Windows.Forms.Button()
        Me.btnAddDeptAllMem = New System.Windows.Forms.Button()
        Me.btnAddDeptHead = New System.Windows.Forms.Button()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.cboDepartmentWhole = New System.Windows.Forms.ComboBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.cboDepartmentMember = New System.Windows.Forms.ComboBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.cboDepartmentHead = New System.Windows.Forms.ComboBox()
        Me.cboAdmin = New System.Windows.Forms.ComboBox()
        Me.btnDeleteAdmin = New System.Windows.Forms.Button()
        Me.btnAddAdmin = New System.Windows.Forms.Button()
        Me.dgwServiceBy = New System.Windows.Forms.DataGridView()
        Me.tabDtl = New System.Windows.Forms.TabControl()
        Me.tServiceRecords = New System.Windows.Forms.TabPage()
        Me.dgwServiceRec = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.txtInvoice = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnInvoice = New System.Windows.Forms.Button()
        Me.btnSearchCustomer = New System.Windows.Forms.Button()
        Me.tsBtnSetting = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPrintParentTask = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnServiceHist = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tcVendor.SuspendLayout()
        Me.tpGeneralInfo.SuspendLayout()
        Me.tsReminder.SuspendLayout()
        Me.tsAssign.SuspendLayout()
        CType(Me.dgwServiceBy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDtl.SuspendLayout()
        Me.tServiceRecords.SuspendLayout()
        CType(Me.dgwServiceRec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tcVendor)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tabDtl)
        '
        'tcVendor
        '
        Me.tcVendor.Controls.Add(Me.tpGeneralInfo)
        Me.tcVendor.Controls.Add(Me.tsReminder)
        Me.tcVendor.Controls.Add(Me.tsAssign)
        resources.ApplyResources(Me.tcVendor, "tcVendor")
        Me.tcVendor.Name = "tcVendor"
        Me.tcVendor.SelectedIndex = 0
        '
        'tpGeneralInfo
        '
        Me.tpGeneralInfo.Controls.Add(Me.btnInvoice)
        Me.tpGeneralInfo.Controls.Add(Me.txtInvoice)
        Me.tpGeneralInfo.Controls.Add(Me.Label16)
        Me.tpGeneralInfo.Controls.Add(Me.txtGroupNo)
        Me.tpGeneralInfo.Controls.Add(Me.Label17)
        Me.tpGeneralInfo.Controls.Add(Me.Label15)
        Me.tpGeneralInfo.Controls.Add(Me.cboTaskType)
        Me.tpGeneralInfo.Controls.Add(Me.Label11)
        Me.tpGeneralInfo.Controls.Add(Me.cboPriority)
        Me.tpGeneralInfo.Controls.Add(Me.Label10)
        Me.tpGeneralInfo.Controls.Add(Me.cboStatus)
        Me.tpGeneralInfo.Controls.Add(Me.txtTransport)
        Me.tpGeneralInfo.Controls.Add(Me.Label8)
        Me.tpGeneralInfo.Controls.Add(Me.Label6)
        Me.tpGeneralInfo.Controls.Add(Me.txtLocation)
        Me.tpGeneralInfo.Controls.Add(Me.Label5)
        Me.tpGeneralInfo.Controls.Add(Me.txtDesc)
        Me.tpGeneralInfo.Controls.Add(Me.txtMileage)
        Me.tpGeneralInfo.Controls.Add(Me.Label4)
        Me.tpGeneralInfo.Controls.Add(Me.dtpDueDate)
        Me.tpGeneralInfo.Controls.Add(Me.Label3)
        Me.tpGeneralInfo.Controls.Add(Me.chkCalendarDisplay)
        Me.tpGeneralInfo.Controls.Add(Me.dtpTaskStart)
        Me.tpGeneralInfo.Controls.Add(Me.Label2)
        Me.tpGeneralInfo.Controls.Add(Me.dtpTaskEnd)
        Me.tpGeneralInfo.Controls.Add(Me.Label1)
        Me.tpGeneralInfo.Controls.Add(Me.dtpTaskDate)
        Me.tpGeneralInfo.Controls.Add(Me.Label9)
        Me.tpGeneralInfo.Controls.Add(Me.txtSubject)
        Me.tpGeneralInfo.Controls.Add(Me.Label22)
        Me.tpGeneralInfo.Controls.Add(Me.btnSearchCustomer)
        Me.tpGeneralInfo.Controls.Add(Me.txtCustomer)
        Me.tpGeneralInfo.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.tpGeneralInfo, "tpGeneralInfo")
        Me.tpGeneralInfo.Name = "tpGeneralInfo"
        Me.tpGeneralInfo.UseVisualStyleBackColor = True
        '
        'txtGroupNo
        '
        resources.ApplyResources(Me.txtGroupNo, "txtGroupNo")
        Me.txtGroupNo.Name = "txtGroupNo"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'cboTaskType
        '
        Me.cboTaskType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaskType.FormattingEnabled = True
        resources.ApplyResources(Me.cboTaskType, "cboTaskType")
        Me.cboTaskType.Name = "cboTaskType"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'cboPriority
        '
        Me.cboPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPriority.FormattingEnabled = True
        Me.cboPriority.Items.AddRange(New Object() {resources.GetString("cboPriority.Items"), resources.GetString("cboPriority.Items1"), resources.GetString("cboPriority.Items2")})
        resources.ApplyResources(Me.cboPriority, "cboPriority")
        Me.cboPriority.Name = "cboPriority"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'cboStatus
        '
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Items.AddRange(New Object() {resources.GetString("cboStatus.Items"), resources.GetString("cboStatus.Items1"), resources.GetString("cboStatus.Items2"), resources.GetString("cboStatus.Items3"), resources.GetString("cboStatus.Items4"), resources.GetString("cboStatus.Items5"), resources.GetString("cboStatus.Items6"), resources.GetString("cboStatus.Items7"), resources.GetString("cboStatus.Items8")})
        resources.ApplyResources(Me.cboStatus, "cboStatus")
        Me.cboStatus.Name = "cboStatus"
        '
        'txtTransport
        '
        resources.ApplyResources(Me.txtTransport, "txtTransport")
        Me.txtTransport.Name = "txtTransport"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtLocation
        '
        resources.ApplyResources(Me.txtLocation, "txtLocation")
        Me.txtLocation.Name = "txtLocation"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        '
        'txtMileage
        '
        resources.ApplyResources(Me.txtMileage, "txtMileage")
        Me.txtMileage.Name = "txtMileage"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'dtpDueDate
        '
        Me.dtpDueDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpDueDate, "dtpDueDate")
        Me.dtpDueDate.Name = "dtpDueDate"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'chkCalendarDisplay
        '
        resources.ApplyResources(Me.chkCalendarDisplay, "chkCalendarDisplay")
        Me.chkCalendarDisplay.Name = "chkCalendarDisplay"
        Me.chkCalendarDisplay.UseVisualStyleBackColor = True
        '
        'dtpTaskStart
        '
        Me.dtpTaskStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpTaskStart, "dtpTaskStart")
        Me.dtpTaskStart.Name = "dtpTaskStart"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'dtpTaskEnd
        '
        Me.dtpTaskEnd.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpTaskEnd, "dtpTaskEnd")
        Me.dtpTaskEnd.Name = "dtpTaskEnd"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'dtpTaskDate
        '
        Me.dtpTaskDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpTaskDate, "dtpTaskDate")
        Me.dtpTaskDate.Name = "dtpTaskDate"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtSubject
        '
        resources.ApplyResources(Me.txtSubject, "txtSubject")
        Me.txtSubject.Name = "txtSubject"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'txtCustomer
        '
        resources.ApplyResources(Me.txtCustomer, "txtCustomer")
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.ReadOnly = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'tsReminder
        '
        Me.tsReminder.Controls.Add(Me.chkRemindSMS)
        Me.tsReminder.Controls.Add(Me.chkRemindCustomer)
        Me.tsReminder.Controls.Add(Me.chkRemindEmail)
        Me.tsReminder.Controls.Add(Me.chkReminder2)
        Me.tsReminder.Controls.Add(Me.dtpReminder2)
        Me.tsReminder.Controls.Add(Me.Label14)
        Me.tsReminder.Controls.Add(Me.chkReminder3)
        Me.tsReminder.Controls.Add(Me.dtpReminder3)
        Me.tsReminder.Controls.Add(Me.Label13)
        Me.tsReminder.Controls.Add(Me.chkReminder1)
        Me.tsReminder.Controls.Add(Me.dtpReminder1)
        Me.tsReminder.Controls.Add(Me.Label12)
        resources.ApplyResources(Me.tsReminder, "tsReminder")
        Me.tsReminder.Name = "tsReminder"
        Me.tsReminder.UseVisualStyleBackColor = True
        '
        'chkRemindSMS
        '
        resources.ApplyResources(Me.chkRemindSMS, "chkRemindSMS")
        Me.chkRemindSMS.Name = "chkRemindSMS"
        Me.chkRemindSMS.UseVisualStyleBackColor = True
        '
        'chkRemindCustomer
        '
        resources.ApplyResources(Me.chkRemindCustomer, "chkRemindCustomer")
        Me.chkRemindCustomer.Name = "chkRemindCustomer"
        Me.chkRemindCustomer.UseVisualStyleBackColor = True
        '
        'chkRemindEmail
        '
        resources.ApplyResources(Me.chkRemindEmail, "chkRemindEmail")
        Me.chkRemindEmail.Name = "chkRemindEmail"
        Me.chkRemindEmail.UseVisualStyleBackColor = True
        '
        'chkReminder2
        '
        resources.ApplyResources(Me.chkReminder2, "chkReminder2")
        Me.chkReminder2.Name = "chkReminder2"
        Me.chkReminder2.UseVisualStyleBackColor = True
        '
        'dtpReminder2
        '
        Me.dtpReminder2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpReminder2, "dtpReminder2")
        Me.dtpReminder2.Name = "dtpReminder2"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'chkReminder3
        '
        resources.ApplyResources(Me.chkReminder3, "chkReminder3")
        Me.chkReminder3.Name = "chkReminder3"
        Me.chkReminder3.UseVisualStyleBackColor = True
        '
        'dtpReminder3
        '
        Me.dtpReminder3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpReminder3, "dtpReminder3")
        Me.dtpReminder3.Name = "dtpReminder3"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'chkReminder1
        '
        resources.ApplyResources(Me.chkReminder1, "chkReminder1")
        Me.chkReminder1.Name = "chkReminder1"
        Me.chkReminder1.UseVisualStyleBackColor = True
        '
        'dtpReminder1
        '
        Me.dtpReminder1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpReminder1, "dtpReminder1")
        Me.dtpReminder1.Name = "dtpReminder1"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'tsAssign
        '
        Me.tsAssign.Controls.Add(Me.btnAddDeptMember)
        Me.tsAssign.Controls.Add(Me.btnAddWholeDept)
        Me.tsAssign.Controls.Add(Me.btnAddDeptAllMem)
        Me.tsAssign.Controls.Add(Me.btnAddDeptHead)
        Me.tsAssign.Controls.Add(Me.Label62)
        Me.tsAssign.Controls.Add(Me.cboDepartmentWhole)
        Me.tsAssign.Controls.Add(Me.Label61)
        Me.tsAssign.Controls.Add(Me.cboDepartmentMember)
        Me.tsAssign.Controls.Add(Me.Label60)
        Me.tsAssign.Controls.Add(Me.Label59)
        Me.tsAssign.Controls.Add(Me.cboDepartmentHead)
        Me.tsAssign.Controls.Add(Me.cboAdmin)
        Me.tsAssign.Controls.Add(Me.btnDeleteAdmin)
        Me.tsAssign.Controls.Add(Me.btnAddAdmin)
        Me.tsAssign.Controls.Add(Me.dgwServiceBy)
        resources.ApplyResources(Me.tsAssign, "tsAssign")
        Me.tsAssign.Name = "tsAssign"
        Me.tsAssign.UseVisualStyleBackColor = True
        '
        'btnAddDeptMember
        '
        resources.ApplyResources(Me.btnAddDeptMember, "btnAddDeptMember")
        Me.btnAddDeptMember.Name = "btnAddDeptMember"
        Me.btnAddDeptMember.UseVisualStyleBackColor = True
        '
        'btnAddWholeDept
        '
        resources.ApplyResources(Me.btnAddWholeDept, "btnAddWholeDept")
        Me.btnAddWholeDept.Name = "btnAddWholeDept"
        Me.btnAddWholeDept.UseVisualStyleBackColor = True
        '
        'btnAddDeptAllMem
        '
        resources.ApplyResources(Me.btnAddDeptAllMem, "btnAddDeptAllMem")
        Me.btnAddDeptAllMem.Name = "btnAddDeptAllMem"
        Me.btnAddDeptAllMem.UseVisualStyleBackColor = True
        '
        'btnAddDeptHead
        '
        resources.ApplyResources(Me.btnAddDeptHead, "btnAddDeptHead")
        Me.btnAddDeptHead.Name = "btnAddDeptHead"
        Me.btnAddDeptHead.UseVisualStyleBackColor = True
        '
        'Label62
        '
        resources.ApplyResources(Me.Label62, "Label62")
        Me.Label62.Name = "Label62"
        '
        'cboDepartmentWhole
        '
        Me.cboDepartmentWhole.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboDepartmentWhole.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDepartmentWhole.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboDepartmentWhole, "cboDepartmentWhole")
        Me.cboDepartmentWhole.FormattingEnabled = True
        Me.cboDepartmentWhole.Name = "cboDepartmentWhole"
        '
        'Label61
        '
        resources.ApplyResources(Me.Label61, "Label61")
        Me.Label61.Name = "Label61"
        '
        'cboDepartmentMember
        '
        Me.cboDepartmentMember.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboDepartmentMember.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDepartmentMember.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboDepartmentMember, "cboDepartmentMember")
        Me.cboDepartmentMember.FormattingEnabled = True
        Me.cboDepartmentMember.Name = "cboDepartmentMember"
        '
        'Label60
        '
        resources.ApplyResources(Me.Label60, "Label60")
        Me.Label60.Name = "Label60"
        '
        'Label59
        '
        resources.ApplyResources(Me.Label59, "Label59")
        Me.Label59.Name = "Label59"
        '
        'cboDepartmentHead
        '
        Me.cboDepartmentHead.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboDepartmentHead.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDepartmentHead.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboDepartmentHead, "cboDepartmentHead")
        Me.cboDepartmentHead.FormattingEnabled = True
        Me.cboDepartmentHead.Name = "cboDepartmentHead"
        '
        'cboAdmin
        '
        Me.cboAdmin.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboAdmin.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAdmin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboAdmin, "cboAdmin")
        Me.cboAdmin.FormattingEnabled = True
        Me.cboAdmin.Name = "cboAdmin"
        '
        'btnDeleteAdmin
        '
        resources.ApplyResources(Me.btnDeleteAdmin, "btnDeleteAdmin")
        Me.btnDeleteAdmin.Name = "btnDeleteAdmin"
        Me.btnDeleteAdmin.UseVisualStyleBackColor = True
        '
        'btnAddAdmin
        '
        resources.ApplyResources(Me.btnAddAdmin, "btnAddAdmin")
        Me.btnAddAdmin.Name = "btnAddAdmin"
        Me.btnAddAdmin.UseVisualStyleBackColor = True
        '
        'dgwServiceBy
        '
        Me.dgwServiceBy.AllowUserToAddRows = False
        Me.dgwServiceBy.AllowUserToDeleteRows = False
        Me.dgwServiceBy.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwServiceBy.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.dgwServiceBy, "dgwServiceBy")
        Me.dgwServiceBy.Name = "dgwServiceBy"
        Me.dgwServiceBy.RowHeadersVisible = False
        '
        'tabDtl
        '
        Me.tabDtl.Controls.Add(Me.tServiceRecords)
        resources.ApplyResources(Me.tabDtl, "tabDtl")
        Me.tabDtl.Name = "tabDtl"
        Me.tabDtl.SelectedIndex = 0
        '
        'tServiceRecords
        '
        Me.tServiceRecords.Controls.Add(Me.dgwServiceRec)
        resources.ApplyResources(Me.tServiceRecords, "tServiceRecords")
        Me.tServiceRecords.Name = "tServiceRecords"
        Me.tServiceRecords.UseVisualStyleBackColor = True
        '
        'dgwServiceRec
        '
        Me.dgwServiceRec.AllowUserToAddRows = False
        Me.dgwServiceRec.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwServiceRec.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgwServiceRec.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgwServiceRec.DefaultCellStyle = DataGridViewCellStyle5
        resources.ApplyResources(Me.dgwServiceRec, "dgwServiceRec")
        Me.dgwServiceRec.Name = "dgwServiceRec"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgwServiceRec.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgwServiceRec.RowHeadersVisible = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSetting, Me.tsBtnSave, Me.tsBtnUpdate, Me.tsBtnPrintParentTask, Me.tsBtnServiceHist, Me.tsBtnDelete})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'txtInvoice
        '
        resources.ApplyResources(Me.txtInvoice, "txtInvoice")
        Me.txtInvoice.Name = "txtInvoice"
        Me.txtInvoice.ReadOnly = True
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'btnInvoice
        '
        resources.ApplyResources(Me.btnInvoice, "btnInvoice")
        Me.btnInvoice.Name = "btnInvoice"
        Me.btnInvoice.UseVisualStyleBackColor = True
        '
        'btnSearchCustomer
        '
        resources.ApplyResources(Me.btnSearchCustomer, "btnSearchCustomer")
        Me.btnSearchCustomer.Name = "btnSearchCustomer"
        Me.btnSearchCustomer.UseVisualStyleBackColor = True
        '
        'tsBtnSetting
        '
        resources.ApplyResources(Me.tsBtnSetting, "tsBtnSetting")
        Me.tsBtnSetting.Name = "tsBtnSetting"
        '
        'tsBtnSave
        '
        Me.tsBtnSave.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'tsBtnUpdate
        '
        Me.tsBtnUpdate.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsBtnUpdate, "tsBtnUpdate")
        Me.tsBtnUpdate.Name = "tsBtnUpdate"
        '
        'tsBtnPrintParentTask
        '
        resources.ApplyResources(Me.tsBtnPrintParentTask, "tsBtnPrintParentTask")
        Me.tsBtnPrintParentTask.Name = "tsBtnPrintParentTask"
        '
        'tsBtnServiceHist
        '
        resources.ApplyResources(Me.tsBtnServiceHist, "tsBtnServiceHist")
        Me.tsBtnServiceHist.Name = "tsBtnServiceHist"
        '
        'tsBtnDelete
        '
        resources.ApplyResources(Me.tsBtnDelete, "tsBtnDelete")
        Me.tsBtnDelete.Name = "tsBtnDelete"
        '
        'frmServiceHistTaskNew
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmServiceHistTaskNew"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tcVendor.ResumeLayout(False)
        Me.tpGeneralInfo.ResumeLayout(False)
        Me.tpGeneralInfo.PerformLayout()
        Me.tsReminder.ResumeLayout(False)
        Me.tsReminder.PerformLayout()
        Me.tsAssign.ResumeLayout(False)
        Me.tsAssign.PerformLayout()
        CType(Me.dgwServiceBy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDtl.ResumeLayout(False)
        Me.tServiceRecords.ResumeLayout(False)
        CType(Me.dgwServiceRec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tcVendor As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneralInfo As System.Windows.Forms.TabPage
    Friend WithEvents tsBtnUpdate As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnDelete As System.Windows.Forms.ToolStripButton
    Public WithEvents btnSearchCustomer As System.Windows.Forms.Button
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents dtpTaskStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpTaskEnd As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dtpTaskDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboPriority As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents txtTransport As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents txtMileage As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtpDueDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkCalendarDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents tsReminder As System.Windows.Forms.TabPage
    Friend WithEvents chkRemindSMS As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemindCustomer As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemindEmail As System.Windows.Forms.CheckBox
    Friend WithEvents chkReminder2 As System.Windows.Forms.CheckBox
    Friend WithEvents dtpReminder2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkReminder3 As System.Windows.Forms.CheckBox
    Friend WithEvents dtpReminder3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkReminder1 As System.Windows.Forms.CheckBox
    Friend WithEvents dtpReminder1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cboTaskType As System.Windows.Forms.ComboBox
    Friend WithEvents tsAssign As System.Windows.Forms.TabPage
    Friend WithEvents dgwServiceBy As System.Windows.Forms.DataGridView
    Friend WithEvents tsBtnPrintParentTask As System.Windows.Forms.ToolStripButton
    Friend WithEvents dgwServiceRec As System.Windows.Forms.DataGridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tabDtl As System.Windows.Forms.TabControl
    Friend WithEvents tServiceRecords As System.Windows.Forms.TabPage
    Friend WithEvents txtGroupNo As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents tsBtnSetting As ToolStripButton
    Friend WithEvents tsBtnServiceHist As ToolStripButton
    Friend WithEvents btnAddDeptMember As Button
    Friend WithEvents btnAddWholeDept As Button
    Friend WithEvents btnAddDeptAllMem As Button
    Friend WithEvents btnAddDeptHead As Button
    Friend WithEvents Label62 As Label
    Friend WithEvents cboDepartmentWhole As ComboBox
    Friend WithEvents Label61 As Label
    Friend WithEvents cboDepartmentMember As ComboBox
    Friend WithEvents Label60 As Label
    Friend WithEvents Label59 As Label
    Friend WithEvents cboDepartmentHead As ComboBox
    Friend WithEvents cboAdmin As ComboBox
    Friend WithEvents btnDeleteAdmin As Button
    Friend WithEvents btnAddAdmin As Button
    Public WithEvents btnInvoice As Button
    Friend WithEvents txtInvoice As TextBox
    Friend WithEvents Label16 As Label
End Class
