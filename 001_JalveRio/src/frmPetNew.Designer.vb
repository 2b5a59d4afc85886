<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPetNew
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPetNew))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.tcVendor = New System.Windows.Forms.TabControl()
        Me.tpGeneralInfo = New System.Windows.Forms.TabPage()
        Me.btnContacts = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbAlive = New System.Windows.Forms.RadioButton()
        Me.rbDeceased = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbMale = New System.Windows.Forms.RadioButton()
        Me.rbMaleC = New System.Windows.Forms.RadioButton()
        Me.rbFemale = New System.Windows.Forms.RadioButton()
        Me.rbFemaleS = New System.Windows.Forms.RadioButton()
        Me.txtMicrochip = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtpVaccination = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtWeight = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblAge = New System.Windows.Forms.Label()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.cboBreed = New System.Windows.Forms.ComboBox()
        Me.dtpDob = New System.Windows.Forms.DateTimePicker()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboColor = New System.Windows.Forms.ComboBox()
        Me.cboCustomer = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnUploadImg = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDownloadImg = New System.Windows.Forms.ToolStripButton()
        Me.Save = New System.Windows.Forms.Button()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pgcPetImg = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.tcVendor.SuspendLayout()
        Me.tpGeneralInfo.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.pgcPetImg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.tcVendor)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(930, 589)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(930, 628)
        Me.ToolStripContainer1.TabIndex = 5
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'tcVendor
        '
        Me.tcVendor.Controls.Add(Me.tpGeneralInfo)
        Me.tcVendor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcVendor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.tcVendor.Location = New System.Drawing.Point(0, 0)
        Me.tcVendor.Name = "tcVendor"
        Me.tcVendor.SelectedIndex = 0
        Me.tcVendor.Size = New System.Drawing.Size(930, 589)
        Me.tcVendor.TabIndex = 0
        '
        'tpGeneralInfo
        '
        Me.tpGeneralInfo.Controls.Add(Me.SplitContainer1)
        Me.tpGeneralInfo.Location = New System.Drawing.Point(4, 25)
        Me.tpGeneralInfo.Name = "tpGeneralInfo"
        Me.tpGeneralInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneralInfo.Size = New System.Drawing.Size(922, 560)
        Me.tpGeneralInfo.TabIndex = 1
        Me.tpGeneralInfo.Text = "Basic Info"
        Me.tpGeneralInfo.UseVisualStyleBackColor = True
        '
        'btnContacts
        '
        Me.btnContacts.Image = CType(resources.GetObject("btnContacts.Image"), System.Drawing.Image)
        Me.btnContacts.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnContacts.Location = New System.Drawing.Point(443, 130)
        Me.btnContacts.Name = "btnContacts"
        Me.btnContacts.Size = New System.Drawing.Size(33, 26)
        Me.btnContacts.TabIndex = 141
        Me.btnContacts.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(135, 112)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(226, 16)
        Me.Label10.TabIndex = 57
        Me.Label10.Text = "* Fill in manually if selection not found"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(135, 190)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(226, 16)
        Me.Label8.TabIndex = 56
        Me.Label8.Text = "* Fill in manually if selection not found"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(135, 66)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(226, 16)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "* Fill in manually if selection not found"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbAlive)
        Me.GroupBox2.Controls.Add(Me.rbDeceased)
        Me.GroupBox2.Location = New System.Drawing.Point(138, 497)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(286, 49)
        Me.GroupBox2.TabIndex = 54
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Status"
        '
        'rbAlive
        '
        Me.rbAlive.AutoSize = True
        Me.rbAlive.Checked = True
        Me.rbAlive.Location = New System.Drawing.Point(6, 21)
        Me.rbAlive.Name = "rbAlive"
        Me.rbAlive.Size = New System.Drawing.Size(56, 20)
        Me.rbAlive.TabIndex = 51
        Me.rbAlive.TabStop = True
        Me.rbAlive.Text = "Alive"
        Me.rbAlive.UseVisualStyleBackColor = True
        '
        'rbDeceased
        '
        Me.rbDeceased.AutoSize = True
        Me.rbDeceased.Location = New System.Drawing.Point(149, 21)
        Me.rbDeceased.Name = "rbDeceased"
        Me.rbDeceased.Size = New System.Drawing.Size(90, 20)
        Me.rbDeceased.TabIndex = 52
        Me.rbDeceased.Text = "Deceased"
        Me.rbDeceased.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbMale)
        Me.GroupBox1.Controls.Add(Me.rbMaleC)
        Me.GroupBox1.Controls.Add(Me.rbFemale)
        Me.GroupBox1.Controls.Add(Me.rbFemaleS)
        Me.GroupBox1.Location = New System.Drawing.Point(138, 414)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(286, 77)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Gender"
        '
        'rbMale
        '
        Me.rbMale.AutoSize = True
        Me.rbMale.Checked = True
        Me.rbMale.Location = New System.Drawing.Point(6, 21)
        Me.rbMale.Name = "rbMale"
        Me.rbMale.Size = New System.Drawing.Size(98, 20)
        Me.rbMale.TabIndex = 38
        Me.rbMale.TabStop = True
        Me.rbMale.Text = "Male (Intact)"
        Me.rbMale.UseVisualStyleBackColor = True
        '
        'rbMaleC
        '
        Me.rbMaleC.AutoSize = True
        Me.rbMaleC.Location = New System.Drawing.Point(6, 47)
        Me.rbMaleC.Name = "rbMaleC"
        Me.rbMaleC.Size = New System.Drawing.Size(125, 20)
        Me.rbMaleC.TabIndex = 41
        Me.rbMaleC.Text = "Male (Castrated)"
        Me.rbMaleC.UseVisualStyleBackColor = True
        '
        'rbFemale
        '
        Me.rbFemale.AutoSize = True
        Me.rbFemale.Location = New System.Drawing.Point(149, 21)
        Me.rbFemale.Name = "rbFemale"
        Me.rbFemale.Size = New System.Drawing.Size(114, 20)
        Me.rbFemale.TabIndex = 37
        Me.rbFemale.Text = "Female (Intact)"
        Me.rbFemale.UseVisualStyleBackColor = True
        '
        'rbFemaleS
        '
        Me.rbFemaleS.AutoSize = True
        Me.rbFemaleS.Location = New System.Drawing.Point(149, 47)
        Me.rbFemaleS.Name = "rbFemaleS"
        Me.rbFemaleS.Size = New System.Drawing.Size(131, 20)
        Me.rbFemaleS.TabIndex = 42
        Me.rbFemaleS.Text = "Female (Spayed)"
        Me.rbFemaleS.UseVisualStyleBackColor = True
        '
        'txtMicrochip
        '
        Me.txtMicrochip.Location = New System.Drawing.Point(138, 358)
        Me.txtMicrochip.Name = "txtMicrochip"
        Me.txtMicrochip.Size = New System.Drawing.Size(338, 22)
        Me.txtMicrochip.TabIndex = 49
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(3, 361)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 16)
        Me.Label6.TabIndex = 48
        Me.Label6.Text = "Microchip No."
        '
        'dtpVaccination
        '
        Me.dtpVaccination.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.dtpVaccination.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpVaccination.Location = New System.Drawing.Point(138, 330)
        Me.dtpVaccination.Name = "dtpVaccination"
        Me.dtpVaccination.Size = New System.Drawing.Size(151, 22)
        Me.dtpVaccination.TabIndex = 47
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(3, 335)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 16)
        Me.Label3.TabIndex = 46
        Me.Label3.Text = "Recent Vaccination"
        '
        'txtWeight
        '
        Me.txtWeight.Location = New System.Drawing.Point(138, 302)
        Me.txtWeight.Name = "txtWeight"
        Me.txtWeight.Size = New System.Drawing.Size(338, 22)
        Me.txtWeight.TabIndex = 45
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(3, 305)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 16)
        Me.Label2.TabIndex = 44
        Me.Label2.Text = "Weight"
        '
        'lblAge
        '
        Me.lblAge.AutoSize = True
        Me.lblAge.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAge.Location = New System.Drawing.Point(295, 389)
        Me.lblAge.Name = "lblAge"
        Me.lblAge.Size = New System.Drawing.Size(33, 16)
        Me.lblAge.TabIndex = 43
        Me.lblAge.Text = "Age"
        '
        'cboType
        '
        Me.cboType.FormattingEnabled = True
        Me.cboType.Location = New System.Drawing.Point(138, 39)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(338, 24)
        Me.cboType.TabIndex = 40
        '
        'cboBreed
        '
        Me.cboBreed.FormattingEnabled = True
        Me.cboBreed.Location = New System.Drawing.Point(138, 85)
        Me.cboBreed.Name = "cboBreed"
        Me.cboBreed.Size = New System.Drawing.Size(338, 24)
        Me.cboBreed.TabIndex = 39
        '
        'dtpDob
        '
        Me.dtpDob.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.dtpDob.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDob.Location = New System.Drawing.Point(138, 386)
        Me.dtpDob.Name = "dtpDob"
        Me.dtpDob.Size = New System.Drawing.Size(151, 22)
        Me.dtpDob.TabIndex = 35
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label15.Location = New System.Drawing.Point(3, 389)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(37, 16)
        Me.Label15.TabIndex = 34
        Me.Label15.Text = "DOB"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(3, 88)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(45, 16)
        Me.Label14.TabIndex = 31
        Me.Label14.Text = "Breed"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(3, 42)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 16)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "Type"
        '
        'cboColor
        '
        Me.cboColor.FormattingEnabled = True
        Me.cboColor.Location = New System.Drawing.Point(138, 163)
        Me.cboColor.Name = "cboColor"
        Me.cboColor.Size = New System.Drawing.Size(338, 24)
        Me.cboColor.TabIndex = 26
        '
        'cboCustomer
        '
        Me.cboCustomer.FormattingEnabled = True
        Me.cboCustomer.Location = New System.Drawing.Point(138, 131)
        Me.cboCustomer.Name = "cboCustomer"
        Me.cboCustomer.Size = New System.Drawing.Size(299, 24)
        Me.cboCustomer.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(3, 134)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 16)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "Customer"
        '
        'txtRemark
        '
        Me.txtRemark.Location = New System.Drawing.Point(138, 209)
        Me.txtRemark.Multiline = True
        Me.txtRemark.Name = "txtRemark"
        Me.txtRemark.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtRemark.Size = New System.Drawing.Size(338, 87)
        Me.txtRemark.TabIndex = 20
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(3, 166)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 16)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Color"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(3, 212)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Remark/Allergy"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(138, 7)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(338, 22)
        Me.txtName.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(3, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Pet Name"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave, Me.btnUpdate, Me.tsBtnDelete, Me.tsBtnUploadImg, Me.tsBtnDownloadImg})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(528, 39)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "Save"
        '
        'tsBtnSave
        '
        Me.tsBtnSave.Image = My.Resources.Resources.save_32x32
        Me.tsBtnSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnSave.Name = "tsBtnSave"
        Me.tsBtnSave.Size = New System.Drawing.Size(115, 36)
        Me.tsBtnSave.Text = "Save as new"
        '
        'btnUpdate
        '
        Me.btnUpdate.Image = My.Resources.Resources.save_32x32
        Me.btnUpdate.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(87, 36)
        Me.btnUpdate.Text = "Update"
        '
        'tsBtnDelete
        '
        Me.tsBtnDelete.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.tsBtnDelete.Image = CType(resources.GetObject("tsBtnDelete.Image"), System.Drawing.Image)
        Me.tsBtnDelete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnDelete.Name = "tsBtnDelete"
        Me.tsBtnDelete.Size = New System.Drawing.Size(81, 36)
        Me.tsBtnDelete.Text = "Delete"
        '
        'tsBtnUploadImg
        '
        Me.tsBtnUploadImg.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.tsBtnUploadImg.Image = CType(resources.GetObject("tsBtnUploadImg.Image"), System.Drawing.Image)
        Me.tsBtnUploadImg.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnUploadImg.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnUploadImg.Name = "tsBtnUploadImg"
        Me.tsBtnUploadImg.Size = New System.Drawing.Size(113, 36)
        Me.tsBtnUploadImg.Text = "Upload Img"
        '
        'tsBtnDownloadImg
        '
        Me.tsBtnDownloadImg.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.tsBtnDownloadImg.Image = CType(resources.GetObject("tsBtnDownloadImg.Image"), System.Drawing.Image)
        Me.tsBtnDownloadImg.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnDownloadImg.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnDownloadImg.Name = "tsBtnDownloadImg"
        Me.tsBtnDownloadImg.Size = New System.Drawing.Size(129, 36)
        Me.tsBtnDownloadImg.Text = "Download Img"
        '
        'Save
        '
        Me.Save.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Save.Location = New System.Drawing.Point(478, 330)
        Me.Save.Name = "Save"
        Me.Save.Size = New System.Drawing.Size(117, 28)
        Me.Save.TabIndex = 4
        Me.Save.Text = "Save"
        Me.Save.UseVisualStyleBackColor = True
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnContacts)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtName)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label8)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label7)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtRemark)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label9)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboCustomer)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtMicrochip)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboColor)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label13)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpVaccination)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label14)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label15)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtWeight)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpDob)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboBreed)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblAge)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboType)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pgcPetImg)
        Me.SplitContainer1.Size = New System.Drawing.Size(916, 554)
        Me.SplitContainer1.SplitterDistance = 484
        Me.SplitContainer1.TabIndex = 142
        '
        'pgcPetImg
        '
        Me.pgcPetImg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pgcPetImg.Location = New System.Drawing.Point(0, 0)
        Me.pgcPetImg.Name = "pgcPetImg"
        Me.pgcPetImg.Size = New System.Drawing.Size(428, 554)
        Me.pgcPetImg.TabIndex = 144
        '
        'frmPetNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(930, 628)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.Save)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPetNew"
        Me.Text = "Pet"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.tcVendor.ResumeLayout(False)
        Me.tpGeneralInfo.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.pgcPetImg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tcVendor As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneralInfo As System.Windows.Forms.TabPage
    Friend WithEvents dtpDob As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboColor As System.Windows.Forms.ComboBox
    Friend WithEvents cboCustomer As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUpdate As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnUploadImg As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnDownloadImg As System.Windows.Forms.ToolStripButton
    Friend WithEvents Save As System.Windows.Forms.Button
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents rbMale As System.Windows.Forms.RadioButton
    Friend WithEvents rbFemale As System.Windows.Forms.RadioButton
    Friend WithEvents cboType As System.Windows.Forms.ComboBox
    Friend WithEvents cboBreed As System.Windows.Forms.ComboBox
    Friend WithEvents lblAge As System.Windows.Forms.Label
    Friend WithEvents rbFemaleS As System.Windows.Forms.RadioButton
    Friend WithEvents rbMaleC As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbAlive As System.Windows.Forms.RadioButton
    Friend WithEvents rbDeceased As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMicrochip As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtpVaccination As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtWeight As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents btnContacts As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents pgcPetImg As DevExpress.XtraVerticalGrid.PropertyGridControl
End Class
