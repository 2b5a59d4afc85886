<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLeaveType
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLeaveType))
        Me.dgwLeaveType = New System.Windows.Forms.DataGridView()
        Me.txtLeaveType = New System.Windows.Forms.TextBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgwLeaveMatrix = New System.Windows.Forms.DataGridView()
        Me.btnSaveMatrix = New System.Windows.Forms.Button()
        Me.txtLeaveCode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLeaveDesc = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnUpdateMatrix = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.chkAllowCF = New System.Windows.Forms.CheckBox()
        Me.chkAllowCFExceed = New System.Windows.Forms.CheckBox()
        Me.chkLoad = New System.Windows.Forms.CheckBox()
        Me.chkAllowNegative = New System.Windows.Forms.CheckBox()
        Me.chkOneTime = New System.Windows.Forms.CheckBox()
        Me.cboMarried = New System.Windows.Forms.ComboBox()
        Me.cboSex = New System.Windows.Forms.ComboBox()
        Me.cboEarnMethod = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chkInludeNonWork = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cboParentLeaveType = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.chkAllowApplyOwn = New System.Windows.Forms.CheckBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.chkAllowApplySuper = New System.Windows.Forms.CheckBox()
        Me.cboEmployeeType = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.btnDeleteMatrix = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.lblLeaveTypeDel = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.nuApplyBefore = New System.Windows.Forms.NumericUpDown()
        Me.nuApplyAfter = New System.Windows.Forms.NumericUpDown()
        Me.nuMaxCF = New System.Windows.Forms.NumericUpDown()
        Me.nuLifeTime = New System.Windows.Forms.NumericUpDown()
        Me.nuChild = New System.Windows.Forms.NumericUpDown()
        Me.nuEarnAfterMonths = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.nuMaxApply = New System.Windows.Forms.NumericUpDown()
        Me.dgwLeaveTypeBurnSchedule = New System.Windows.Forms.DataGridView()
        Me.cboMonthToBurn = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.btndeleteToburnMonth = New System.Windows.Forms.Button()
        Me.btnInsertToburnMonth = New System.Windows.Forms.Button()
        Me.nuFromYear = New System.Windows.Forms.NumericUpDown()
        Me.nuToYear = New System.Windows.Forms.NumericUpDown()
        Me.nuLeaveDay = New System.Windows.Forms.NumericUpDown()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cboMustAttch = New System.Windows.Forms.ComboBox()
        Me.btnHelp = New System.Windows.Forms.Button()
        CType(Me.dgwLeaveType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwLeaveMatrix, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuApplyBefore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuApplyAfter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuMaxCF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuLifeTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuChild, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuEarnAfterMonths, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nuMaxApply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwLeaveTypeBurnSchedule, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuFromYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuToYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuLeaveDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgwLeaveType
        '
        Me.dgwLeaveType.AllowUserToAddRows = False
        Me.dgwLeaveType.AllowUserToDeleteRows = False
        Me.dgwLeaveType.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwLeaveType, "dgwLeaveType")
        Me.dgwLeaveType.Name = "dgwLeaveType"
        Me.dgwLeaveType.ReadOnly = True
        Me.dgwLeaveType.RowHeadersVisible = False
        '
        'txtLeaveType
        '
        resources.ApplyResources(Me.txtLeaveType, "txtLeaveType")
        Me.txtLeaveType.Name = "txtLeaveType"
        '
        'Label71
        '
        resources.ApplyResources(Me.Label71, "Label71")
        Me.Label71.Name = "Label71"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'dgwLeaveMatrix
        '
        Me.dgwLeaveMatrix.AllowUserToAddRows = False
        Me.dgwLeaveMatrix.AllowUserToDeleteRows = False
        Me.dgwLeaveMatrix.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwLeaveMatrix, "dgwLeaveMatrix")
        Me.dgwLeaveMatrix.Name = "dgwLeaveMatrix"
        Me.dgwLeaveMatrix.ReadOnly = True
        Me.dgwLeaveMatrix.RowHeadersVisible = False
        '
        'btnSaveMatrix
        '
        resources.ApplyResources(Me.btnSaveMatrix, "btnSaveMatrix")
        Me.btnSaveMatrix.Name = "btnSaveMatrix"
        Me.btnSaveMatrix.UseVisualStyleBackColor = True
        '
        'txtLeaveCode
        '
        resources.ApplyResources(Me.txtLeaveCode, "txtLeaveCode")
        Me.txtLeaveCode.Name = "txtLeaveCode"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtLeaveDesc
        '
        resources.ApplyResources(Me.txtLeaveDesc, "txtLeaveDesc")
        Me.txtLeaveDesc.Name = "txtLeaveDesc"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'btnCopy
        '
        resources.ApplyResources(Me.btnCopy, "btnCopy")
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnUpdateMatrix
        '
        resources.ApplyResources(Me.btnUpdateMatrix, "btnUpdateMatrix")
        Me.btnUpdateMatrix.Name = "btnUpdateMatrix"
        Me.btnUpdateMatrix.UseVisualStyleBackColor = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'chkAllowCF
        '
        resources.ApplyResources(Me.chkAllowCF, "chkAllowCF")
        Me.chkAllowCF.Name = "chkAllowCF"
        Me.chkAllowCF.UseVisualStyleBackColor = True
        '
        'chkAllowCFExceed
        '
        resources.ApplyResources(Me.chkAllowCFExceed, "chkAllowCFExceed")
        Me.chkAllowCFExceed.Name = "chkAllowCFExceed"
        Me.chkAllowCFExceed.UseVisualStyleBackColor = True
        '
        'chkLoad
        '
        resources.ApplyResources(Me.chkLoad, "chkLoad")
        Me.chkLoad.Name = "chkLoad"
        Me.chkLoad.UseVisualStyleBackColor = True
        '
        'chkAllowNegative
        '
        resources.ApplyResources(Me.chkAllowNegative, "chkAllowNegative")
        Me.chkAllowNegative.Name = "chkAllowNegative"
        Me.chkAllowNegative.UseVisualStyleBackColor = True
        '
        'chkOneTime
        '
        resources.ApplyResources(Me.chkOneTime, "chkOneTime")
        Me.chkOneTime.Name = "chkOneTime"
        Me.chkOneTime.UseVisualStyleBackColor = True
        '
        'cboMarried
        '
        Me.cboMarried.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMarried.FormattingEnabled = True
        Me.cboMarried.Items.AddRange(New Object() {resources.GetString("cboMarried.Items"), resources.GetString("cboMarried.Items1"), resources.GetString("cboMarried.Items2")})
        resources.ApplyResources(Me.cboMarried, "cboMarried")
        Me.cboMarried.Name = "cboMarried"
        '
        'cboSex
        '
        Me.cboSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSex.FormattingEnabled = True
        Me.cboSex.Items.AddRange(New Object() {resources.GetString("cboSex.Items"), resources.GetString("cboSex.Items1"), resources.GetString("cboSex.Items2")})
        resources.ApplyResources(Me.cboSex, "cboSex")
        Me.cboSex.Name = "cboSex"
        '
        'cboEarnMethod
        '
        Me.cboEarnMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEarnMethod.FormattingEnabled = True
        Me.cboEarnMethod.Items.AddRange(New Object() {resources.GetString("cboEarnMethod.Items"), resources.GetString("cboEarnMethod.Items1"), resources.GetString("cboEarnMethod.Items2")})
        resources.ApplyResources(Me.cboEarnMethod, "cboEarnMethod")
        Me.cboEarnMethod.Name = "cboEarnMethod"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'chkInludeNonWork
        '
        resources.ApplyResources(Me.chkInludeNonWork, "chkInludeNonWork")
        Me.chkInludeNonWork.Name = "chkInludeNonWork"
        Me.chkInludeNonWork.UseVisualStyleBackColor = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'cboParentLeaveType
        '
        Me.cboParentLeaveType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParentLeaveType.FormattingEnabled = True
        resources.ApplyResources(Me.cboParentLeaveType, "cboParentLeaveType")
        Me.cboParentLeaveType.Name = "cboParentLeaveType"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'chkAllowApplyOwn
        '
        resources.ApplyResources(Me.chkAllowApplyOwn, "chkAllowApplyOwn")
        Me.chkAllowApplyOwn.Name = "chkAllowApplyOwn"
        Me.chkAllowApplyOwn.UseVisualStyleBackColor = True
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'chkAllowApplySuper
        '
        resources.ApplyResources(Me.chkAllowApplySuper, "chkAllowApplySuper")
        Me.chkAllowApplySuper.Name = "chkAllowApplySuper"
        Me.chkAllowApplySuper.UseVisualStyleBackColor = True
        '
        'cboEmployeeType
        '
        Me.cboEmployeeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmployeeType.FormattingEnabled = True
        resources.ApplyResources(Me.cboEmployeeType, "cboEmployeeType")
        Me.cboEmployeeType.Name = "cboEmployeeType"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'btnDeleteMatrix
        '
        resources.ApplyResources(Me.btnDeleteMatrix, "btnDeleteMatrix")
        Me.btnDeleteMatrix.Name = "btnDeleteMatrix"
        Me.btnDeleteMatrix.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'lblLeaveTypeDel
        '
        resources.ApplyResources(Me.lblLeaveTypeDel, "lblLeaveTypeDel")
        Me.lblLeaveTypeDel.Name = "lblLeaveTypeDel"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'nuApplyBefore
        '
        resources.ApplyResources(Me.nuApplyBefore, "nuApplyBefore")
        Me.nuApplyBefore.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuApplyBefore.Name = "nuApplyBefore"
        '
        'nuApplyAfter
        '
        resources.ApplyResources(Me.nuApplyAfter, "nuApplyAfter")
        Me.nuApplyAfter.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuApplyAfter.Name = "nuApplyAfter"
        '
        'nuMaxCF
        '
        resources.ApplyResources(Me.nuMaxCF, "nuMaxCF")
        Me.nuMaxCF.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuMaxCF.Name = "nuMaxCF"
        '
        'nuLifeTime
        '
        resources.ApplyResources(Me.nuLifeTime, "nuLifeTime")
        Me.nuLifeTime.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuLifeTime.Name = "nuLifeTime"
        '
        'nuChild
        '
        resources.ApplyResources(Me.nuChild, "nuChild")
        Me.nuChild.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuChild.Name = "nuChild"
        '
        'nuEarnAfterMonths
        '
        resources.ApplyResources(Me.nuEarnAfterMonths, "nuEarnAfterMonths")
        Me.nuEarnAfterMonths.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuEarnAfterMonths.Name = "nuEarnAfterMonths"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.chkAllowCF)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.chkAllowCFExceed)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.chkLoad)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.chkAllowNegative)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.chkOneTime)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.chkInludeNonWork)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.chkAllowApplyOwn)
        Me.GroupBox1.Controls.Add(Me.chkAllowApplySuper)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.nuApplyAfter)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.nuLifeTime)
        Me.GroupBox2.Controls.Add(Me.nuEarnAfterMonths)
        Me.GroupBox2.Controls.Add(Me.nuMaxCF)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.nuChild)
        Me.GroupBox2.Controls.Add(Me.nuApplyBefore)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.cboMarried)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.cboSex)
        Me.GroupBox2.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'nuMaxApply
        '
        resources.ApplyResources(Me.nuMaxApply, "nuMaxApply")
        Me.nuMaxApply.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuMaxApply.Name = "nuMaxApply"
        '
        'dgwLeaveTypeBurnSchedule
        '
        Me.dgwLeaveTypeBurnSchedule.AllowUserToAddRows = False
        Me.dgwLeaveTypeBurnSchedule.AllowUserToDeleteRows = False
        Me.dgwLeaveTypeBurnSchedule.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwLeaveTypeBurnSchedule, "dgwLeaveTypeBurnSchedule")
        Me.dgwLeaveTypeBurnSchedule.Name = "dgwLeaveTypeBurnSchedule"
        Me.dgwLeaveTypeBurnSchedule.ReadOnly = True
        Me.dgwLeaveTypeBurnSchedule.RowHeadersVisible = False
        '
        'cboMonthToBurn
        '
        Me.cboMonthToBurn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonthToBurn.FormattingEnabled = True
        Me.cboMonthToBurn.Items.AddRange(New Object() {resources.GetString("cboMonthToBurn.Items"), resources.GetString("cboMonthToBurn.Items1"), resources.GetString("cboMonthToBurn.Items2"), resources.GetString("cboMonthToBurn.Items3"), resources.GetString("cboMonthToBurn.Items4"), resources.GetString("cboMonthToBurn.Items5"), resources.GetString("cboMonthToBurn.Items6"), resources.GetString("cboMonthToBurn.Items7"), resources.GetString("cboMonthToBurn.Items8"), resources.GetString("cboMonthToBurn.Items9"), resources.GetString("cboMonthToBurn.Items10"), resources.GetString("cboMonthToBurn.Items11")})
        resources.ApplyResources(Me.cboMonthToBurn, "cboMonthToBurn")
        Me.cboMonthToBurn.Name = "cboMonthToBurn"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'btndeleteToburnMonth
        '
        resources.ApplyResources(Me.btndeleteToburnMonth, "btndeleteToburnMonth")
        Me.btndeleteToburnMonth.Name = "btndeleteToburnMonth"
        Me.btndeleteToburnMonth.UseVisualStyleBackColor = True
        '
        'btnInsertToburnMonth
        '
        resources.ApplyResources(Me.btnInsertToburnMonth, "btnInsertToburnMonth")
        Me.btnInsertToburnMonth.Name = "btnInsertToburnMonth"
        Me.btnInsertToburnMonth.UseVisualStyleBackColor = True
        '
        'nuFromYear
        '
        resources.ApplyResources(Me.nuFromYear, "nuFromYear")
        Me.nuFromYear.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuFromYear.Name = "nuFromYear"
        '
        'nuToYear
        '
        resources.ApplyResources(Me.nuToYear, "nuToYear")
        Me.nuToYear.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuToYear.Name = "nuToYear"
        '
        'nuLeaveDay
        '
        resources.ApplyResources(Me.nuLeaveDay, "nuLeaveDay")
        Me.nuLeaveDay.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuLeaveDay.Name = "nuLeaveDay"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'cboMustAttch
        '
        Me.cboMustAttch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMustAttch.FormattingEnabled = True
        Me.cboMustAttch.Items.AddRange(New Object() {resources.GetString("cboMustAttch.Items"), resources.GetString("cboMustAttch.Items1"), resources.GetString("cboMustAttch.Items2")})
        resources.ApplyResources(Me.cboMustAttch, "cboMustAttch")
        Me.cboMustAttch.Name = "cboMustAttch"
        '
        'btnHelp
        '
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'frmLeaveType
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.cboMustAttch)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.nuLeaveDay)
        Me.Controls.Add(Me.nuToYear)
        Me.Controls.Add(Me.nuFromYear)
        Me.Controls.Add(Me.btnInsertToburnMonth)
        Me.Controls.Add(Me.btndeleteToburnMonth)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.cboMonthToBurn)
        Me.Controls.Add(Me.dgwLeaveTypeBurnSchedule)
        Me.Controls.Add(Me.nuMaxApply)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblLeaveTypeDel)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnDeleteMatrix)
        Me.Controls.Add(Me.cboEmployeeType)
        Me.Controls.Add(Me.cboParentLeaveType)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.cboEarnMethod)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.btnUpdateMatrix)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.txtLeaveDesc)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtLeaveCode)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnSaveMatrix)
        Me.Controls.Add(Me.dgwLeaveMatrix)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtLeaveType)
        Me.Controls.Add(Me.Label71)
        Me.Controls.Add(Me.dgwLeaveType)
        Me.Name = "frmLeaveType"
        CType(Me.dgwLeaveType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwLeaveMatrix, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuApplyBefore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuApplyAfter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuMaxCF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuLifeTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuChild, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuEarnAfterMonths, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nuMaxApply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwLeaveTypeBurnSchedule, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuFromYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuToYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuLeaveDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dgwLeaveType As System.Windows.Forms.DataGridView
    Friend WithEvents txtLeaveType As System.Windows.Forms.TextBox
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgwLeaveMatrix As System.Windows.Forms.DataGridView
    Friend WithEvents btnSaveMatrix As System.Windows.Forms.Button
    Friend WithEvents txtLeaveCode As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLeaveDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnUpdateMatrix As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents chkAllowCF As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowCFExceed As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoad As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllowNegative As System.Windows.Forms.CheckBox
    Friend WithEvents chkOneTime As System.Windows.Forms.CheckBox
    Friend WithEvents cboMarried As System.Windows.Forms.ComboBox
    Friend WithEvents cboSex As System.Windows.Forms.ComboBox
    Friend WithEvents cboEarnMethod As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents chkInludeNonWork As System.Windows.Forms.CheckBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cboParentLeaveType As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents chkAllowApplyOwn As System.Windows.Forms.CheckBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents chkAllowApplySuper As System.Windows.Forms.CheckBox
    Friend WithEvents cboEmployeeType As System.Windows.Forms.ComboBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteMatrix As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents lblLeaveTypeDel As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents nuApplyBefore As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuApplyAfter As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuMaxCF As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuLifeTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuChild As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuEarnAfterMonths As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents nuMaxApply As System.Windows.Forms.NumericUpDown
    Friend WithEvents dgwLeaveTypeBurnSchedule As System.Windows.Forms.DataGridView
    Friend WithEvents cboMonthToBurn As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents btndeleteToburnMonth As System.Windows.Forms.Button
    Friend WithEvents btnInsertToburnMonth As System.Windows.Forms.Button
    Friend WithEvents nuFromYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuToYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuLeaveDay As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents cboMustAttch As System.Windows.Forms.ComboBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
End Class
