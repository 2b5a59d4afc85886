Partial Class frmAdmin3x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdmin3x))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabPersonal = New System.Windows.Forms.TabPage()
        Me.picEmpImage = New System.Windows.Forms.PictureBox()
        Me.cboSex = New System.Windows.Forms.ComboBox()
        Me.cboNationality = New System.Windows.Forms.ComboBox()
        Me.cboCountry = New System.Windows.Forms.ComboBox()
        Me.cboMaritalStatus = New System.Windows.Forms.ComboBox()
        Me.txtPostCode = New System.Windows.Forms.TextBox()
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.txtTown = New System.Windows.Forms.TextBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.txtWebSite = New System.Windows.Forms.TextBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.txtFaxNo = New System.Windows.Forms.TextBox()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.txtOfficePhone = New System.Windows.Forms.TextBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.txtHomePhone = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.txtHandPhone = New System.Windows.Forms.TextBox()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.dtpDOB = New System.Windows.Forms.DateTimePicker()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.txtReligion = New System.Windows.Forms.TextBox()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.txtRace = New System.Windows.Forms.TextBox()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.btnBrowsePhoto = New System.Windows.Forms.Button()
        Me.txtImage = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtPassport = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtIC = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtNickName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabSysAccount = New System.Windows.Forms.TabPage()
        Me.txtAllow_max_give_disc = New System.Windows.Forms.TextBox()
        Me.Label126 = New System.Windows.Forms.Label()
        Me.txtPasswordOri = New System.Windows.Forms.TextBox()
        Me.txtUsernameOri = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblFingerPrint = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboDefaultLoc = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtConPassword = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboGroupPerm = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboUserType = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tabEmployment = New System.Windows.Forms.TabPage()
        Me.cboWorkPattern = New System.Windows.Forms.ComboBox()
        Me.Label144 = New System.Windows.Forms.Label()
        Me.txtWorkPattern = New System.Windows.Forms.TextBox()
        Me.txtNotes = New System.Windows.Forms.TextBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.cboApprovalType = New System.Windows.Forms.ComboBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cboEmployeeType = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.dtpDateRetire = New System.Windows.Forms.DateTimePicker()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtReason_Resign = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.dtpDateResign = New System.Windows.Forms.DateTimePicker()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.dtpLast_Pay_Raise = New System.Windows.Forms.DateTimePicker()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.dtpContract_Expired_Date = New System.Windows.Forms.DateTimePicker()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.dtpContract_Start_Date = New System.Windows.Forms.DateTimePicker()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.dtpDateConfirm = New System.Windows.Forms.DateTimePicker()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.dtpDateJoin = New System.Windows.Forms.DateTimePicker()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtIncomeTax = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtSocso = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtEPFNo = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cboEmploymentStat = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtSalesTarget = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtBadgeNo = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtJobDesc = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtJobTitle = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cboSection = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboDepartment = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboBranch = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tabBankInfo = New System.Windows.Forms.TabPage()
        Me.txtBankAccType2 = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.txtBankAccNo2 = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.txtBankAccName2 = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtBankName2 = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.txtBankAccType1 = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtBankAccNo1 = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.txtBankAccName1 = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.txtBankName1 = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.tabEmergency = New System.Windows.Forms.TabPage()
        Me.txtEmer_Relation1 = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.txtEmer_Phone1 = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.txtEmer_Address1 = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.txtEmer_Name1 = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.tabFamily = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.cboSex_Child3 = New System.Windows.Forms.ComboBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.dtpDob_Child3 = New System.Windows.Forms.DateTimePicker()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.txtName_Child3 = New System.Windows.Forms.TextBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.cboSex_Child2 = New System.Windows.Forms.ComboBox()
        Me.dtpDob_Child2 = New System.Windows.Forms.DateTimePicker()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.txtName_Child2 = New System.Windows.Forms.TextBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.dtpDob_Child1 = New System.Windows.Forms.DateTimePicker()
        Me.cboSex_Child1 = New System.Windows.Forms.ComboBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.txtName_Child1 = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtSp_Employer_Phone = New System.Windows.Forms.TextBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.txtSp_Employer_Postcode = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.txtSp_Employer_State = New System.Windows.Forms.TextBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.txtSp_Employer_City = New System.Windows.Forms.TextBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.txtSp_Employer_Add = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.txtSp_Employer = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.txtSp_Occupation = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.txtSp_Incometaxno = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.txtSp_Icno = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.txtSp_Name = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.tabMedical = New System.Windows.Forms.TabPage()
        Me.Label125 = New System.Windows.Forms.Label()
        Me.txtDoctor_Remark = New System.Windows.Forms.TextBox()
        Me.txtOther_f = New System.Windows.Forms.TextBox()
        Me.txtOther_c = New System.Windows.Forms.TextBox()
        Me.cboAids_f = New System.Windows.Forms.ComboBox()
        Me.cboConvultion_f = New System.Windows.Forms.ComboBox()
        Me.cboTuberculosis_f = New System.Windows.Forms.ComboBox()
        Me.cboHigh_blood_pressure_f = New System.Windows.Forms.ComboBox()
        Me.cboDiabetic_f = New System.Windows.Forms.ComboBox()
        Me.cboasthma_f = New System.Windows.Forms.ComboBox()
        Me.cboAids_c = New System.Windows.Forms.ComboBox()
        Me.cboConvultion_c = New System.Windows.Forms.ComboBox()
        Me.cboTuberculosis_c = New System.Windows.Forms.ComboBox()
        Me.cboHigh_blood_pressure_c = New System.Windows.Forms.ComboBox()
        Me.cboDiabetic_c = New System.Windows.Forms.ComboBox()
        Me.cboAsthma_c = New System.Windows.Forms.ComboBox()
        Me.Label124 = New System.Windows.Forms.Label()
        Me.Label123 = New System.Windows.Forms.Label()
        Me.Label122 = New System.Windows.Forms.Label()
        Me.Label121 = New System.Windows.Forms.Label()
        Me.Label120 = New System.Windows.Forms.Label()
        Me.Label119 = New System.Windows.Forms.Label()
        Me.Label118 = New System.Windows.Forms.Label()
        Me.Label117 = New System.Windows.Forms.Label()
        Me.Label116 = New System.Windows.Forms.Label()
        Me.Label115 = New System.Windows.Forms.Label()
        Me.Label114 = New System.Windows.Forms.Label()
        Me.Label113 = New System.Windows.Forms.Label()
        Me.Label112 = New System.Windows.Forms.Label()
        Me.Label111 = New System.Windows.Forms.Label()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.txtRespiratory_System = New System.Windows.Forms.TextBox()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.txtRelevant_Family_Medical_History = New System.Windows.Forms.TextBox()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.txtSurgical_History = New System.Windows.Forms.TextBox()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.txtRelevent_Medical_History = New System.Windows.Forms.TextBox()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.txtAllegies = New System.Windows.Forms.TextBox()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.txtPr = New System.Windows.Forms.TextBox()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.txtCardio = New System.Windows.Forms.TextBox()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.txtCentral_Nervous_System = New System.Windows.Forms.TextBox()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.txtBlood_Pressure = New System.Windows.Forms.TextBox()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.txtCervical_Glands = New System.Windows.Forms.TextBox()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.txtNasal_pharynx = New System.Windows.Forms.TextBox()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.txtHearing = New System.Windows.Forms.TextBox()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.txtAided_r = New System.Windows.Forms.TextBox()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.txtAided_l = New System.Windows.Forms.TextBox()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.txtWeight = New System.Windows.Forms.TextBox()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.txtDigestive_System = New System.Windows.Forms.TextBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.txtLiver = New System.Windows.Forms.TextBox()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.txtThyroid = New System.Windows.Forms.TextBox()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.txtSkin = New System.Windows.Forms.TextBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.txtColour_vision = New System.Windows.Forms.TextBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.txtVision_r = New System.Windows.Forms.TextBox()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.txtVision_l = New System.Windows.Forms.TextBox()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.tabEducation = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.cboEdu_eng_training = New System.Windows.Forms.ComboBox()
        Me.txtEdu_plan = New System.Windows.Forms.TextBox()
        Me.cboEdu_degree_plan = New System.Windows.Forms.ComboBox()
        Me.txtEdu_eng_year = New System.Windows.Forms.TextBox()
        Me.Label136 = New System.Windows.Forms.Label()
        Me.Label137 = New System.Windows.Forms.Label()
        Me.txtEdu_intend_major2 = New System.Windows.Forms.TextBox()
        Me.Label138 = New System.Windows.Forms.Label()
        Me.txtEdu_intend_major1 = New System.Windows.Forms.TextBox()
        Me.Label139 = New System.Windows.Forms.Label()
        Me.Label140 = New System.Windows.Forms.Label()
        Me.Label141 = New System.Windows.Forms.Label()
        Me.dtpEdu_graduated_date = New System.Windows.Forms.DateTimePicker()
        Me.cboEdu_hs_graduate = New System.Windows.Forms.ComboBox()
        Me.txtEdu_hs_result = New System.Windows.Forms.TextBox()
        Me.Label127 = New System.Windows.Forms.Label()
        Me.txtEdu_hs_major = New System.Windows.Forms.TextBox()
        Me.Label128 = New System.Windows.Forms.Label()
        Me.txtEdu_date_left = New System.Windows.Forms.TextBox()
        Me.Label129 = New System.Windows.Forms.Label()
        Me.txtEdu_date_attend = New System.Windows.Forms.TextBox()
        Me.Label130 = New System.Windows.Forms.Label()
        Me.txtEdu_school_name = New System.Windows.Forms.TextBox()
        Me.Label132 = New System.Windows.Forms.Label()
        Me.Label133 = New System.Windows.Forms.Label()
        Me.Label134 = New System.Windows.Forms.Label()
        Me.tabAgent = New System.Windows.Forms.TabPage()
        Me.Label145 = New System.Windows.Forms.Label()
        Me.txtAgentCommTarget = New System.Windows.Forms.TextBox()
        Me.Label146 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtAgentComm = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.tabLeavePolicy = New System.Windows.Forms.TabPage()
        Me.btnRunLeaveYearly = New System.Windows.Forms.Button()
        Me.Label143 = New System.Windows.Forms.Label()
        Me.cboRunYear = New System.Windows.Forms.ComboBox()
        Me.Label142 = New System.Windows.Forms.Label()
        Me.cboRunDay = New System.Windows.Forms.ComboBox()
        Me.Label135 = New System.Windows.Forms.Label()
        Me.cboRunMonth = New System.Windows.Forms.ComboBox()
        Me.btnRunLeave = New System.Windows.Forms.Button()
        Me.dgwTransaction = New System.Windows.Forms.DataGridView()
        Me.btnTransaction = New System.Windows.Forms.Button()
        Me.Label131 = New System.Windows.Forms.Label()
        Me.cboYear = New System.Windows.Forms.ComboBox()
        Me.btnShowLeavePolicy = New System.Windows.Forms.Button()
        Me.dgwLeavePolicy = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnAttendance = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnWorkPattern = New System.Windows.Forms.ToolStripButton()
        Me.tsGroupPermission = New System.Windows.Forms.ToolStripButton()
        Me.tsReadFromMyCard = New System.Windows.Forms.ToolStripButton()
        Me.Save = New System.Windows.Forms.Button()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.txtMaxAllowExtraDisc = New System.Windows.Forms.TextBox()
        Me.Label147 = New System.Windows.Forms.Label()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabPersonal.SuspendLayout()
        CType(Me.picEmpImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSysAccount.SuspendLayout()
        Me.tabEmployment.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabBankInfo.SuspendLayout()
        Me.tabEmergency.SuspendLayout()
        Me.tabFamily.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tabMedical.SuspendLayout()
        Me.tabEducation.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.tabAgent.SuspendLayout()
        Me.tabLeavePolicy.SuspendLayout()
        CType(Me.dgwTransaction, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwLeavePolicy, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TabControl1.Controls.Add(Me.tabPersonal)
        Me.TabControl1.Controls.Add(Me.tabSysAccount)
        Me.TabControl1.Controls.Add(Me.tabEmployment)
        Me.TabControl1.Controls.Add(Me.tabBankInfo)
        Me.TabControl1.Controls.Add(Me.tabEmergency)
        Me.TabControl1.Controls.Add(Me.tabFamily)
        Me.TabControl1.Controls.Add(Me.tabMedical)
        Me.TabControl1.Controls.Add(Me.tabEducation)
        Me.TabControl1.Controls.Add(Me.tabAgent)
        Me.TabControl1.Controls.Add(Me.tabLeavePolicy)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tabPersonal
        '
        Me.tabPersonal.Controls.Add(Me.picEmpImage)
        Me.tabPersonal.Controls.Add(Me.cboSex)
        Me.tabPersonal.Controls.Add(Me.cboNationality)
        Me.tabPersonal.Controls.Add(Me.cboCountry)
        Me.tabPersonal.Controls.Add(Me.cboMaritalStatus)
        Me.tabPersonal.Controls.Add(Me.txtPostCode)
        Me.tabPersonal.Controls.Add(Me.txtState)
        Me.tabPersonal.Controls.Add(Me.txtTown)
        Me.tabPersonal.Controls.Add(Me.Label84)
        Me.tabPersonal.Controls.Add(Me.Label83)
        Me.tabPersonal.Controls.Add(Me.Label82)
        Me.tabPersonal.Controls.Add(Me.Label81)
        Me.tabPersonal.Controls.Add(Me.txtWebSite)
        Me.tabPersonal.Controls.Add(Me.Label80)
        Me.tabPersonal.Controls.Add(Me.txtFaxNo)
        Me.tabPersonal.Controls.Add(Me.Label79)
        Me.tabPersonal.Controls.Add(Me.txtOfficePhone)
        Me.tabPersonal.Controls.Add(Me.Label78)
        Me.tabPersonal.Controls.Add(Me.txtHomePhone)
        Me.tabPersonal.Controls.Add(Me.Label77)
        Me.tabPersonal.Controls.Add(Me.txtHandPhone)
        Me.tabPersonal.Controls.Add(Me.Label76)
        Me.tabPersonal.Controls.Add(Me.dtpDOB)
        Me.tabPersonal.Controls.Add(Me.Label75)
        Me.tabPersonal.Controls.Add(Me.Label74)
        Me.tabPersonal.Controls.Add(Me.txtReligion)
        Me.tabPersonal.Controls.Add(Me.Label73)
        Me.tabPersonal.Controls.Add(Me.txtRace)
        Me.tabPersonal.Controls.Add(Me.Label71)
        Me.tabPersonal.Controls.Add(Me.Label70)
        Me.tabPersonal.Controls.Add(Me.Label69)
        Me.tabPersonal.Controls.Add(Me.btnBrowsePhoto)
        Me.tabPersonal.Controls.Add(Me.txtImage)
        Me.tabPersonal.Controls.Add(Me.txtEmail)
        Me.tabPersonal.Controls.Add(Me.Label28)
        Me.tabPersonal.Controls.Add(Me.txtAddress)
        Me.tabPersonal.Controls.Add(Me.Label5)
        Me.tabPersonal.Controls.Add(Me.txtPassport)
        Me.tabPersonal.Controls.Add(Me.Label4)
        Me.tabPersonal.Controls.Add(Me.txtIC)
        Me.tabPersonal.Controls.Add(Me.Label3)
        Me.tabPersonal.Controls.Add(Me.txtNickName)
        Me.tabPersonal.Controls.Add(Me.Label2)
        Me.tabPersonal.Controls.Add(Me.txtName)
        Me.tabPersonal.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.tabPersonal, "tabPersonal")
        Me.tabPersonal.Name = "tabPersonal"
        Me.tabPersonal.UseVisualStyleBackColor = True
        '
        'picEmpImage
        '
        Me.picEmpImage.Image = My.Resources.Resources.noPhoto
        resources.ApplyResources(Me.picEmpImage, "picEmpImage")
        Me.picEmpImage.Name = "picEmpImage"
        Me.picEmpImage.TabStop = False
        '
        'cboSex
        '
        Me.cboSex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSex.FormattingEnabled = True
        resources.ApplyResources(Me.cboSex, "cboSex")
        Me.cboSex.Name = "cboSex"
        '
        'cboNationality
        '
        Me.cboNationality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNationality.FormattingEnabled = True
        resources.ApplyResources(Me.cboNationality, "cboNationality")
        Me.cboNationality.Name = "cboNationality"
        '
        'cboCountry
        '
        Me.cboCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCountry.FormattingEnabled = True
        resources.ApplyResources(Me.cboCountry, "cboCountry")
        Me.cboCountry.Name = "cboCountry"
        '
        'cboMaritalStatus
        '
        Me.cboMaritalStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaritalStatus.FormattingEnabled = True
        resources.ApplyResources(Me.cboMaritalStatus, "cboMaritalStatus")
        Me.cboMaritalStatus.Name = "cboMaritalStatus"
        '
        'txtPostCode
        '
        resources.ApplyResources(Me.txtPostCode, "txtPostCode")
        Me.txtPostCode.Name = "txtPostCode"
        '
        'txtState
        '
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'txtTown
        '
        resources.ApplyResources(Me.txtTown, "txtTown")
        Me.txtTown.Name = "txtTown"
        '
        'Label84
        '
        resources.ApplyResources(Me.Label84, "Label84")
        Me.Label84.Name = "Label84"
        '
        'Label83
        '
        resources.ApplyResources(Me.Label83, "Label83")
        Me.Label83.Name = "Label83"
        '
        'Label82
        '
        resources.ApplyResources(Me.Label82, "Label82")
        Me.Label82.Name = "Label82"
        '
        'Label81
        '
        resources.ApplyResources(Me.Label81, "Label81")
        Me.Label81.Name = "Label81"
        '
        'txtWebSite
        '
        resources.ApplyResources(Me.txtWebSite, "txtWebSite")
        Me.txtWebSite.Name = "txtWebSite"
        '
        'Label80
        '
        resources.ApplyResources(Me.Label80, "Label80")
        Me.Label80.Name = "Label80"
        '
        'txtFaxNo
        '
        resources.ApplyResources(Me.txtFaxNo, "txtFaxNo")
        Me.txtFaxNo.Name = "txtFaxNo"
        '
        'Label79
        '
        resources.ApplyResources(Me.Label79, "Label79")
        Me.Label79.Name = "Label79"
        '
        'txtOfficePhone
        '
        resources.ApplyResources(Me.txtOfficePhone, "txtOfficePhone")
        Me.txtOfficePhone.Name = "txtOfficePhone"
        '
        'Label78
        '
        resources.ApplyResources(Me.Label78, "Label78")
        Me.Label78.Name = "Label78"
        '
        'txtHomePhone
        '
        resources.ApplyResources(Me.txtHomePhone, "txtHomePhone")
        Me.txtHomePhone.Name = "txtHomePhone"
        '
        'Label77
        '
        resources.ApplyResources(Me.Label77, "Label77")
        Me.Label77.Name = "Label77"
        '
        'txtHandPhone
        '
        resources.ApplyResources(Me.txtHandPhone, "txtHandPhone")
        Me.txtHandPhone.Name = "txtHandPhone"
        '
        'Label76
        '
        resources.ApplyResources(Me.Label76, "Label76")
        Me.Label76.Name = "Label76"
        '
        'dtpDOB
        '
        resources.ApplyResources(Me.dtpDOB, "dtpDOB")
        Me.dtpDOB.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDOB.Name = "dtpDOB"
        Me.dtpDOB.Value = New Date(2014, 7, 30, 0, 0, 0, 0)
        '
        'Label75
        '
        resources.ApplyResources(Me.Label75, "Label75")
        Me.Label75.Name = "Label75"
        '
        'Label74
        '
        resources.ApplyResources(Me.Label74, "Label74")
        Me.Label74.Name = "Label74"
        '
        'txtReligion
        '
        resources.ApplyResources(Me.txtReligion, "txtReligion")
        Me.txtReligion.Name = "txtReligion"
        '
        'Label73
        '
        resources.ApplyResources(Me.Label73, "Label73")
        Me.Label73.Name = "Label73"
        '
        'txtRace
        '
        resources.ApplyResources(Me.txtRace, "txtRace")
        Me.txtRace.Name = "txtRace"
        '
        'Label71
        '
        resources.ApplyResources(Me.Label71, "Label71")
        Me.Label71.Name = "Label71"
        '
        'Label70
        '
        resources.ApplyResources(Me.Label70, "Label70")
        Me.Label70.Name = "Label70"
        '
        'Label69
        '
        resources.ApplyResources(Me.Label69, "Label69")
        Me.Label69.Name = "Label69"
        '
        'btnBrowsePhoto
        '
        resources.ApplyResources(Me.btnBrowsePhoto, "btnBrowsePhoto")
        Me.btnBrowsePhoto.Name = "btnBrowsePhoto"
        Me.btnBrowsePhoto.UseVisualStyleBackColor = True
        '
        'txtImage
        '
        resources.ApplyResources(Me.txtImage, "txtImage")
        Me.txtImage.Name = "txtImage"
        '
        'txtEmail
        '
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.Name = "txtEmail"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'txtAddress
        '
        resources.ApplyResources(Me.txtAddress, "txtAddress")
        Me.txtAddress.Name = "txtAddress"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtPassport
        '
        resources.ApplyResources(Me.txtPassport, "txtPassport")
        Me.txtPassport.Name = "txtPassport"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtIC
        '
        resources.ApplyResources(Me.txtIC, "txtIC")
        Me.txtIC.Name = "txtIC"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtNickName
        '
        resources.ApplyResources(Me.txtNickName, "txtNickName")
        Me.txtNickName.Name = "txtNickName"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtName
        '
        resources.ApplyResources(Me.txtName, "txtName")
        Me.txtName.Name = "txtName"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tabSysAccount
        '
        Me.tabSysAccount.Controls.Add(Me.txtMaxAllowExtraDisc)
        Me.tabSysAccount.Controls.Add(Me.Label147)
        Me.tabSysAccount.Controls.Add(Me.txtAllow_max_give_disc)
        Me.tabSysAccount.Controls.Add(Me.Label126)
        Me.tabSysAccount.Controls.Add(Me.txtPasswordOri)
        Me.tabSysAccount.Controls.Add(Me.txtUsernameOri)
        Me.tabSysAccount.Controls.Add(Me.Label16)
        Me.tabSysAccount.Controls.Add(Me.lblFingerPrint)
        Me.tabSysAccount.Controls.Add(Me.Label12)
        Me.tabSysAccount.Controls.Add(Me.cboDefaultLoc)
        Me.tabSysAccount.Controls.Add(Me.Label11)
        Me.tabSysAccount.Controls.Add(Me.txtConPassword)
        Me.tabSysAccount.Controls.Add(Me.Label10)
        Me.tabSysAccount.Controls.Add(Me.txtPassword)
        Me.tabSysAccount.Controls.Add(Me.Label9)
        Me.tabSysAccount.Controls.Add(Me.txtUsername)
        Me.tabSysAccount.Controls.Add(Me.Label8)
        Me.tabSysAccount.Controls.Add(Me.cboGroupPerm)
        Me.tabSysAccount.Controls.Add(Me.Label7)
        Me.tabSysAccount.Controls.Add(Me.cboUserType)
        Me.tabSysAccount.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.tabSysAccount, "tabSysAccount")
        Me.tabSysAccount.Name = "tabSysAccount"
        Me.tabSysAccount.UseVisualStyleBackColor = True
        '
        'txtAllow_max_give_disc
        '
        resources.ApplyResources(Me.txtAllow_max_give_disc, "txtAllow_max_give_disc")
        Me.txtAllow_max_give_disc.Name = "txtAllow_max_give_disc"
        '
        'Label126
        '
        resources.ApplyResources(Me.Label126, "Label126")
        Me.Label126.Name = "Label126"
        '
        'txtPasswordOri
        '
        resources.ApplyResources(Me.txtPasswordOri, "txtPasswordOri")
        Me.txtPasswordOri.Name = "txtPasswordOri"
        '
        'txtUsernameOri
        '
        resources.ApplyResources(Me.txtUsernameOri, "txtUsernameOri")
        Me.txtUsernameOri.Name = "txtUsernameOri"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'lblFingerPrint
        '
        resources.ApplyResources(Me.lblFingerPrint, "lblFingerPrint")
        Me.lblFingerPrint.Name = "lblFingerPrint"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'cboDefaultLoc
        '
        Me.cboDefaultLoc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultLoc.FormattingEnabled = True
        resources.ApplyResources(Me.cboDefaultLoc, "cboDefaultLoc")
        Me.cboDefaultLoc.Name = "cboDefaultLoc"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'txtConPassword
        '
        resources.ApplyResources(Me.txtConPassword, "txtConPassword")
        Me.txtConPassword.Name = "txtConPassword"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtUsername
        '
        resources.ApplyResources(Me.txtUsername, "txtUsername")
        Me.txtUsername.Name = "txtUsername"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'cboGroupPerm
        '
        Me.cboGroupPerm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroupPerm.FormattingEnabled = True
        resources.ApplyResources(Me.cboGroupPerm, "cboGroupPerm")
        Me.cboGroupPerm.Name = "cboGroupPerm"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'cboUserType
        '
        Me.cboUserType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUserType.FormattingEnabled = True
        resources.ApplyResources(Me.cboUserType, "cboUserType")
        Me.cboUserType.Name = "cboUserType"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'tabEmployment
        '
        Me.tabEmployment.Controls.Add(Me.cboWorkPattern)
        Me.tabEmployment.Controls.Add(Me.Label144)
        Me.tabEmployment.Controls.Add(Me.txtWorkPattern)
        Me.tabEmployment.Controls.Add(Me.txtNotes)
        Me.tabEmployment.Controls.Add(Me.Label57)
        Me.tabEmployment.Controls.Add(Me.cboApprovalType)
        Me.tabEmployment.Controls.Add(Me.Label37)
        Me.tabEmployment.Controls.Add(Me.cboEmployeeType)
        Me.tabEmployment.Controls.Add(Me.Label25)
        Me.tabEmployment.Controls.Add(Me.GroupBox2)
        Me.tabEmployment.Controls.Add(Me.GroupBox1)
        Me.tabEmployment.Controls.Add(Me.cboEmploymentStat)
        Me.tabEmployment.Controls.Add(Me.Label21)
        Me.tabEmployment.Controls.Add(Me.txtSalesTarget)
        Me.tabEmployment.Controls.Add(Me.Label20)
        Me.tabEmployment.Controls.Add(Me.txtBadgeNo)
        Me.tabEmployment.Controls.Add(Me.Label19)
        Me.tabEmployment.Controls.Add(Me.txtJobDesc)
        Me.tabEmployment.Controls.Add(Me.Label18)
        Me.tabEmployment.Controls.Add(Me.txtJobTitle)
        Me.tabEmployment.Controls.Add(Me.Label17)
        Me.tabEmployment.Controls.Add(Me.cboSection)
        Me.tabEmployment.Controls.Add(Me.Label15)
        Me.tabEmployment.Controls.Add(Me.cboDepartment)
        Me.tabEmployment.Controls.Add(Me.Label13)
        Me.tabEmployment.Controls.Add(Me.cboBranch)
        Me.tabEmployment.Controls.Add(Me.Label14)
        resources.ApplyResources(Me.tabEmployment, "tabEmployment")
        Me.tabEmployment.Name = "tabEmployment"
        Me.tabEmployment.UseVisualStyleBackColor = True
        '
        'cboWorkPattern
        '
        Me.cboWorkPattern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWorkPattern.FormattingEnabled = True
        resources.ApplyResources(Me.cboWorkPattern, "cboWorkPattern")
        Me.cboWorkPattern.Name = "cboWorkPattern"
        '
        'Label144
        '
        resources.ApplyResources(Me.Label144, "Label144")
        Me.Label144.Name = "Label144"
        '
        'txtWorkPattern
        '
        resources.ApplyResources(Me.txtWorkPattern, "txtWorkPattern")
        Me.txtWorkPattern.Name = "txtWorkPattern"
        Me.txtWorkPattern.ReadOnly = True
        '
        'txtNotes
        '
        resources.ApplyResources(Me.txtNotes, "txtNotes")
        Me.txtNotes.Name = "txtNotes"
        '
        'Label57
        '
        resources.ApplyResources(Me.Label57, "Label57")
        Me.Label57.Name = "Label57"
        '
        'cboApprovalType
        '
        Me.cboApprovalType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboApprovalType.FormattingEnabled = True
        resources.ApplyResources(Me.cboApprovalType, "cboApprovalType")
        Me.cboApprovalType.Name = "cboApprovalType"
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'cboEmployeeType
        '
        Me.cboEmployeeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmployeeType.DropDownWidth = 200
        Me.cboEmployeeType.FormattingEnabled = True
        resources.ApplyResources(Me.cboEmployeeType, "cboEmployeeType")
        Me.cboEmployeeType.Name = "cboEmployeeType"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.dtpDateRetire)
        Me.GroupBox2.Controls.Add(Me.Label36)
        Me.GroupBox2.Controls.Add(Me.txtReason_Resign)
        Me.GroupBox2.Controls.Add(Me.Label35)
        Me.GroupBox2.Controls.Add(Me.dtpDateResign)
        Me.GroupBox2.Controls.Add(Me.Label34)
        Me.GroupBox2.Controls.Add(Me.dtpLast_Pay_Raise)
        Me.GroupBox2.Controls.Add(Me.Label33)
        Me.GroupBox2.Controls.Add(Me.dtpContract_Expired_Date)
        Me.GroupBox2.Controls.Add(Me.Label32)
        Me.GroupBox2.Controls.Add(Me.dtpContract_Start_Date)
        Me.GroupBox2.Controls.Add(Me.Label31)
        Me.GroupBox2.Controls.Add(Me.dtpDateConfirm)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.dtpDateJoin)
        Me.GroupBox2.Controls.Add(Me.Label29)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'dtpDateRetire
        '
        resources.ApplyResources(Me.dtpDateRetire, "dtpDateRetire")
        Me.dtpDateRetire.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateRetire.Name = "dtpDateRetire"
        Me.dtpDateRetire.Value = New Date(2014, 7, 30, 0, 0, 0, 0)
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'txtReason_Resign
        '
        resources.ApplyResources(Me.txtReason_Resign, "txtReason_Resign")
        Me.txtReason_Resign.Name = "txtReason_Resign"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'dtpDateResign
        '
        resources.ApplyResources(Me.dtpDateResign, "dtpDateResign")
        Me.dtpDateResign.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateResign.Name = "dtpDateResign"
        Me.dtpDateResign.Value = New Date(2014, 7, 30, 0, 0, 0, 0)
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'dtpLast_Pay_Raise
        '
        resources.ApplyResources(Me.dtpLast_Pay_Raise, "dtpLast_Pay_Raise")
        Me.dtpLast_Pay_Raise.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpLast_Pay_Raise.Name = "dtpLast_Pay_Raise"
        Me.dtpLast_Pay_Raise.Value = New Date(2014, 7, 30, 0, 0, 0, 0)
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'dtpContract_Expired_Date
        '
        resources.ApplyResources(Me.dtpContract_Expired_Date, "dtpContract_Expired_Date")
        Me.dtpContract_Expired_Date.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpContract_Expired_Date.Name = "dtpContract_Expired_Date"
        Me.dtpContract_Expired_Date.Value = New Date(2014, 7, 30, 0, 0, 0, 0)
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'dtpContract_Start_Date
        '
        resources.ApplyResources(Me.dtpContract_Start_Date, "dtpContract_Start_Date")
        Me.dtpContract_Start_Date.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpContract_Start_Date.Name = "dtpContract_Start_Date"
        Me.dtpContract_Start_Date.Value = New Date(2014, 7, 30, 0, 0, 0, 0)
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'dtpDateConfirm
        '
        resources.ApplyResources(Me.dtpDateConfirm, "dtpDateConfirm")
        Me.dtpDateConfirm.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateConfirm.Name = "dtpDateConfirm"
        Me.dtpDateConfirm.Value = New Date(2014, 7, 30, 0, 0, 0, 0)
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'dtpDateJoin
        '
        resources.ApplyResources(Me.dtpDateJoin, "dtpDateJoin")
        Me.dtpDateJoin.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateJoin.Name = "dtpDateJoin"
        Me.dtpDateJoin.Value = New Date(2014, 7, 30, 0, 0, 0, 0)
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtIncomeTax)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.txtSocso)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.txtEPFNo)
        Me.GroupBox1.Controls.Add(Me.Label23)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'txtIncomeTax
        '
        resources.ApplyResources(Me.txtIncomeTax, "txtIncomeTax")
        Me.txtIncomeTax.Name = "txtIncomeTax"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'txtSocso
        '
        resources.ApplyResources(Me.txtSocso, "txtSocso")
        Me.txtSocso.Name = "txtSocso"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'txtEPFNo
        '
        resources.ApplyResources(Me.txtEPFNo, "txtEPFNo")
        Me.txtEPFNo.Name = "txtEPFNo"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'cboEmploymentStat
        '
        Me.cboEmploymentStat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEmploymentStat.FormattingEnabled = True
        Me.cboEmploymentStat.Items.AddRange(New Object() {resources.GetString("cboEmploymentStat.Items"), resources.GetString("cboEmploymentStat.Items1"), resources.GetString("cboEmploymentStat.Items2"), resources.GetString("cboEmploymentStat.Items3")})
        resources.ApplyResources(Me.cboEmploymentStat, "cboEmploymentStat")
        Me.cboEmploymentStat.Name = "cboEmploymentStat"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'txtSalesTarget
        '
        resources.ApplyResources(Me.txtSalesTarget, "txtSalesTarget")
        Me.txtSalesTarget.Name = "txtSalesTarget"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'txtBadgeNo
        '
        resources.ApplyResources(Me.txtBadgeNo, "txtBadgeNo")
        Me.txtBadgeNo.Name = "txtBadgeNo"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'txtJobDesc
        '
        resources.ApplyResources(Me.txtJobDesc, "txtJobDesc")
        Me.txtJobDesc.Name = "txtJobDesc"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'txtJobTitle
        '
        resources.ApplyResources(Me.txtJobTitle, "txtJobTitle")
        Me.txtJobTitle.Name = "txtJobTitle"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'cboSection
        '
        Me.cboSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSection.DropDownWidth = 200
        Me.cboSection.FormattingEnabled = True
        resources.ApplyResources(Me.cboSection, "cboSection")
        Me.cboSection.Name = "cboSection"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'cboDepartment
        '
        Me.cboDepartment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDepartment.DropDownWidth = 200
        Me.cboDepartment.FormattingEnabled = True
        resources.ApplyResources(Me.cboDepartment, "cboDepartment")
        Me.cboDepartment.Name = "cboDepartment"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'cboBranch
        '
        Me.cboBranch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBranch.DropDownWidth = 200
        Me.cboBranch.FormattingEnabled = True
        resources.ApplyResources(Me.cboBranch, "cboBranch")
        Me.cboBranch.Name = "cboBranch"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'tabBankInfo
        '
        Me.tabBankInfo.Controls.Add(Me.txtBankAccType2)
        Me.tabBankInfo.Controls.Add(Me.Label42)
        Me.tabBankInfo.Controls.Add(Me.txtBankAccNo2)
        Me.tabBankInfo.Controls.Add(Me.Label43)
        Me.tabBankInfo.Controls.Add(Me.txtBankAccName2)
        Me.tabBankInfo.Controls.Add(Me.Label44)
        Me.tabBankInfo.Controls.Add(Me.txtBankName2)
        Me.tabBankInfo.Controls.Add(Me.Label45)
        Me.tabBankInfo.Controls.Add(Me.txtBankAccType1)
        Me.tabBankInfo.Controls.Add(Me.Label41)
        Me.tabBankInfo.Controls.Add(Me.txtBankAccNo1)
        Me.tabBankInfo.Controls.Add(Me.Label38)
        Me.tabBankInfo.Controls.Add(Me.txtBankAccName1)
        Me.tabBankInfo.Controls.Add(Me.Label39)
        Me.tabBankInfo.Controls.Add(Me.txtBankName1)
        Me.tabBankInfo.Controls.Add(Me.Label40)
        resources.ApplyResources(Me.tabBankInfo, "tabBankInfo")
        Me.tabBankInfo.Name = "tabBankInfo"
        Me.tabBankInfo.UseVisualStyleBackColor = True
        '
        'txtBankAccType2
        '
        resources.ApplyResources(Me.txtBankAccType2, "txtBankAccType2")
        Me.txtBankAccType2.Name = "txtBankAccType2"
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        '
        'txtBankAccNo2
        '
        resources.ApplyResources(Me.txtBankAccNo2, "txtBankAccNo2")
        Me.txtBankAccNo2.Name = "txtBankAccNo2"
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Name = "Label43"
        '
        'txtBankAccName2
        '
        resources.ApplyResources(Me.txtBankAccName2, "txtBankAccName2")
        Me.txtBankAccName2.Name = "txtBankAccName2"
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Name = "Label44"
        '
        'txtBankName2
        '
        resources.ApplyResources(Me.txtBankName2, "txtBankName2")
        Me.txtBankName2.Name = "txtBankName2"
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        '
        'txtBankAccType1
        '
        resources.ApplyResources(Me.txtBankAccType1, "txtBankAccType1")
        Me.txtBankAccType1.Name = "txtBankAccType1"
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'txtBankAccNo1
        '
        resources.ApplyResources(Me.txtBankAccNo1, "txtBankAccNo1")
        Me.txtBankAccNo1.Name = "txtBankAccNo1"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'txtBankAccName1
        '
        resources.ApplyResources(Me.txtBankAccName1, "txtBankAccName1")
        Me.txtBankAccName1.Name = "txtBankAccName1"
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'txtBankName1
        '
        resources.ApplyResources(Me.txtBankName1, "txtBankName1")
        Me.txtBankName1.Name = "txtBankName1"
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'tabEmergency
        '
        Me.tabEmergency.Controls.Add(Me.txtEmer_Relation1)
        Me.tabEmergency.Controls.Add(Me.Label46)
        Me.tabEmergency.Controls.Add(Me.txtEmer_Phone1)
        Me.tabEmergency.Controls.Add(Me.Label47)
        Me.tabEmergency.Controls.Add(Me.txtEmer_Address1)
        Me.tabEmergency.Controls.Add(Me.Label48)
        Me.tabEmergency.Controls.Add(Me.txtEmer_Name1)
        Me.tabEmergency.Controls.Add(Me.Label49)
        resources.ApplyResources(Me.tabEmergency, "tabEmergency")
        Me.tabEmergency.Name = "tabEmergency"
        Me.tabEmergency.UseVisualStyleBackColor = True
        '
        'txtEmer_Relation1
        '
        resources.ApplyResources(Me.txtEmer_Relation1, "txtEmer_Relation1")
        Me.txtEmer_Relation1.Name = "txtEmer_Relation1"
        '
        'Label46
        '
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.Name = "Label46"
        '
        'txtEmer_Phone1
        '
        resources.ApplyResources(Me.txtEmer_Phone1, "txtEmer_Phone1")
        Me.txtEmer_Phone1.Name = "txtEmer_Phone1"
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Name = "Label47"
        '
        'txtEmer_Address1
        '
        resources.ApplyResources(Me.txtEmer_Address1, "txtEmer_Address1")
        Me.txtEmer_Address1.Name = "txtEmer_Address1"
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'txtEmer_Name1
        '
        resources.ApplyResources(Me.txtEmer_Name1, "txtEmer_Name1")
        Me.txtEmer_Name1.Name = "txtEmer_Name1"
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Name = "Label49"
        '
        'tabFamily
        '
        Me.tabFamily.Controls.Add(Me.GroupBox6)
        Me.tabFamily.Controls.Add(Me.GroupBox5)
        Me.tabFamily.Controls.Add(Me.GroupBox4)
        Me.tabFamily.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.tabFamily, "tabFamily")
        Me.tabFamily.Name = "tabFamily"
        Me.tabFamily.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cboSex_Child3)
        Me.GroupBox6.Controls.Add(Me.Label52)
        Me.GroupBox6.Controls.Add(Me.dtpDob_Child3)
        Me.GroupBox6.Controls.Add(Me.Label64)
        Me.GroupBox6.Controls.Add(Me.txtName_Child3)
        Me.GroupBox6.Controls.Add(Me.Label65)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'cboSex_Child3
        '
        Me.cboSex_Child3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSex_Child3.FormattingEnabled = True
        resources.ApplyResources(Me.cboSex_Child3, "cboSex_Child3")
        Me.cboSex_Child3.Name = "cboSex_Child3"
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
        '
        'dtpDob_Child3
        '
        resources.ApplyResources(Me.dtpDob_Child3, "dtpDob_Child3")
        Me.dtpDob_Child3.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDob_Child3.Name = "dtpDob_Child3"
        Me.dtpDob_Child3.Value = New Date(2014, 7, 30, 0, 0, 0, 0)
        '
        'Label64
        '
        resources.ApplyResources(Me.Label64, "Label64")
        Me.Label64.Name = "Label64"
        '
        'txtName_Child3
        '
        resources.ApplyResources(Me.txtName_Child3, "txtName_Child3")
        Me.txtName_Child3.Name = "txtName_Child3"
        '
        'Label65
        '
        resources.ApplyResources(Me.Label65, "Label65")
        Me.Label65.Name = "Label65"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label66)
        Me.GroupBox5.Controls.Add(Me.cboSex_Child2)
        Me.GroupBox5.Controls.Add(Me.dtpDob_Child2)
        Me.GroupBox5.Controls.Add(Me.Label67)
        Me.GroupBox5.Controls.Add(Me.txtName_Child2)
        Me.GroupBox5.Controls.Add(Me.Label68)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'Label66
        '
        resources.ApplyResources(Me.Label66, "Label66")
        Me.Label66.Name = "Label66"
        '
        'cboSex_Child2
        '
        Me.cboSex_Child2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSex_Child2.FormattingEnabled = True
        resources.ApplyResources(Me.cboSex_Child2, "cboSex_Child2")
        Me.cboSex_Child2.Name = "cboSex_Child2"
        '
        'dtpDob_Child2
        '
        resources.ApplyResources(Me.dtpDob_Child2, "dtpDob_Child2")
        Me.dtpDob_Child2.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDob_Child2.Name = "dtpDob_Child2"
        Me.dtpDob_Child2.Value = New Date(2014, 7, 30, 0, 0, 0, 0)
        '
        'Label67
        '
        resources.ApplyResources(Me.Label67, "Label67")
        Me.Label67.Name = "Label67"
        '
        'txtName_Child2
        '
        resources.ApplyResources(Me.txtName_Child2, "txtName_Child2")
        Me.txtName_Child2.Name = "txtName_Child2"
        '
        'Label68
        '
        resources.ApplyResources(Me.Label68, "Label68")
        Me.Label68.Name = "Label68"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label63)
        Me.GroupBox4.Controls.Add(Me.dtpDob_Child1)
        Me.GroupBox4.Controls.Add(Me.cboSex_Child1)
        Me.GroupBox4.Controls.Add(Me.Label62)
        Me.GroupBox4.Controls.Add(Me.txtName_Child1)
        Me.GroupBox4.Controls.Add(Me.Label72)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Label63
        '
        resources.ApplyResources(Me.Label63, "Label63")
        Me.Label63.Name = "Label63"
        '
        'dtpDob_Child1
        '
        resources.ApplyResources(Me.dtpDob_Child1, "dtpDob_Child1")
        Me.dtpDob_Child1.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDob_Child1.Name = "dtpDob_Child1"
        Me.dtpDob_Child1.Value = New Date(2014, 7, 30, 0, 0, 0, 0)
        '
        'cboSex_Child1
        '
        Me.cboSex_Child1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSex_Child1.FormattingEnabled = True
        resources.ApplyResources(Me.cboSex_Child1, "cboSex_Child1")
        Me.cboSex_Child1.Name = "cboSex_Child1"
        '
        'Label62
        '
        resources.ApplyResources(Me.Label62, "Label62")
        Me.Label62.Name = "Label62"
        '
        'txtName_Child1
        '
        resources.ApplyResources(Me.txtName_Child1, "txtName_Child1")
        Me.txtName_Child1.Name = "txtName_Child1"
        '
        'Label72
        '
        resources.ApplyResources(Me.Label72, "Label72")
        Me.Label72.Name = "Label72"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtSp_Employer_Phone)
        Me.GroupBox3.Controls.Add(Me.Label61)
        Me.GroupBox3.Controls.Add(Me.txtSp_Employer_Postcode)
        Me.GroupBox3.Controls.Add(Me.Label60)
        Me.GroupBox3.Controls.Add(Me.txtSp_Employer_State)
        Me.GroupBox3.Controls.Add(Me.Label58)
        Me.GroupBox3.Controls.Add(Me.txtSp_Employer_City)
        Me.GroupBox3.Controls.Add(Me.Label59)
        Me.GroupBox3.Controls.Add(Me.txtSp_Employer_Add)
        Me.GroupBox3.Controls.Add(Me.Label56)
        Me.GroupBox3.Controls.Add(Me.txtSp_Employer)
        Me.GroupBox3.Controls.Add(Me.Label55)
        Me.GroupBox3.Controls.Add(Me.txtSp_Occupation)
        Me.GroupBox3.Controls.Add(Me.Label54)
        Me.GroupBox3.Controls.Add(Me.txtSp_Incometaxno)
        Me.GroupBox3.Controls.Add(Me.Label53)
        Me.GroupBox3.Controls.Add(Me.txtSp_Icno)
        Me.GroupBox3.Controls.Add(Me.Label50)
        Me.GroupBox3.Controls.Add(Me.txtSp_Name)
        Me.GroupBox3.Controls.Add(Me.Label51)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'txtSp_Employer_Phone
        '
        resources.ApplyResources(Me.txtSp_Employer_Phone, "txtSp_Employer_Phone")
        Me.txtSp_Employer_Phone.Name = "txtSp_Employer_Phone"
        '
        'Label61
        '
        resources.ApplyResources(Me.Label61, "Label61")
        Me.Label61.Name = "Label61"
        '
        'txtSp_Employer_Postcode
        '
        resources.ApplyResources(Me.txtSp_Employer_Postcode, "txtSp_Employer_Postcode")
        Me.txtSp_Employer_Postcode.Name = "txtSp_Employer_Postcode"
        '
        'Label60
        '
        resources.ApplyResources(Me.Label60, "Label60")
        Me.Label60.Name = "Label60"
        '
        'txtSp_Employer_State
        '
        resources.ApplyResources(Me.txtSp_Employer_State, "txtSp_Employer_State")
        Me.txtSp_Employer_State.Name = "txtSp_Employer_State"
        '
        'Label58
        '
        resources.ApplyResources(Me.Label58, "Label58")
        Me.Label58.Name = "Label58"
        '
        'txtSp_Employer_City
        '
        resources.ApplyResources(Me.txtSp_Employer_City, "txtSp_Employer_City")
        Me.txtSp_Employer_City.Name = "txtSp_Employer_City"
        '
        'Label59
        '
        resources.ApplyResources(Me.Label59, "Label59")
        Me.Label59.Name = "Label59"
        '
        'txtSp_Employer_Add
        '
        resources.ApplyResources(Me.txtSp_Employer_Add, "txtSp_Employer_Add")
        Me.txtSp_Employer_Add.Name = "txtSp_Employer_Add"
        '
        'Label56
        '
        resources.ApplyResources(Me.Label56, "Label56")
        Me.Label56.Name = "Label56"
        '
        'txtSp_Employer
        '
        resources.ApplyResources(Me.txtSp_Employer, "txtSp_Employer")
        Me.txtSp_Employer.Name = "txtSp_Employer"
        '
        'Label55
        '
        resources.ApplyResources(Me.Label55, "Label55")
        Me.Label55.Name = "Label55"
        '
        'txtSp_Occupation
        '
        resources.ApplyResources(Me.txtSp_Occupation, "txtSp_Occupation")
        Me.txtSp_Occupation.Name = "txtSp_Occupation"
        '
        'Label54
        '
        resources.ApplyResources(Me.Label54, "Label54")
        Me.Label54.Name = "Label54"
        '
        'txtSp_Incometaxno
        '
        resources.ApplyResources(Me.txtSp_Incometaxno, "txtSp_Incometaxno")
        Me.txtSp_Incometaxno.Name = "txtSp_Incometaxno"
        '
        'Label53
        '
        resources.ApplyResources(Me.Label53, "Label53")
        Me.Label53.Name = "Label53"
        '
        'txtSp_Icno
        '
        resources.ApplyResources(Me.txtSp_Icno, "txtSp_Icno")
        Me.txtSp_Icno.Name = "txtSp_Icno"
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
        '
        'txtSp_Name
        '
        resources.ApplyResources(Me.txtSp_Name, "txtSp_Name")
        Me.txtSp_Name.Name = "txtSp_Name"
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Name = "Label51"
        '
        'tabMedical
        '
        Me.tabMedical.Controls.Add(Me.Label125)
        Me.tabMedical.Controls.Add(Me.txtDoctor_Remark)
        Me.tabMedical.Controls.Add(Me.txtOther_f)
        Me.tabMedical.Controls.Add(Me.txtOther_c)
        Me.tabMedical.Controls.Add(Me.cboAids_f)
        Me.tabMedical.Controls.Add(Me.cboConvultion_f)
        Me.tabMedical.Controls.Add(Me.cboTuberculosis_f)
        Me.tabMedical.Controls.Add(Me.cboHigh_blood_pressure_f)
        Me.tabMedical.Controls.Add(Me.cboDiabetic_f)
        Me.tabMedical.Controls.Add(Me.cboasthma_f)
        Me.tabMedical.Controls.Add(Me.cboAids_c)
        Me.tabMedical.Controls.Add(Me.cboConvultion_c)
        Me.tabMedical.Controls.Add(Me.cboTuberculosis_c)
        Me.tabMedical.Controls.Add(Me.cboHigh_blood_pressure_c)
        Me.tabMedical.Controls.Add(Me.cboDiabetic_c)
        Me.tabMedical.Controls.Add(Me.cboAsthma_c)
        Me.tabMedical.Controls.Add(Me.Label124)
        Me.tabMedical.Controls.Add(Me.Label123)
        Me.tabMedical.Controls.Add(Me.Label122)
        Me.tabMedical.Controls.Add(Me.Label121)
        Me.tabMedical.Controls.Add(Me.Label120)
        Me.tabMedical.Controls.Add(Me.Label119)
        Me.tabMedical.Controls.Add(Me.Label118)
        Me.tabMedical.Controls.Add(Me.Label117)
        Me.tabMedical.Controls.Add(Me.Label116)
        Me.tabMedical.Controls.Add(Me.Label115)
        Me.tabMedical.Controls.Add(Me.Label114)
        Me.tabMedical.Controls.Add(Me.Label113)
        Me.tabMedical.Controls.Add(Me.Label112)
        Me.tabMedical.Controls.Add(Me.Label111)
        Me.tabMedical.Controls.Add(Me.Label110)
        Me.tabMedical.Controls.Add(Me.Label102)
        Me.tabMedical.Controls.Add(Me.Label101)
        Me.tabMedical.Controls.Add(Me.txtRespiratory_System)
        Me.tabMedical.Controls.Add(Me.Label109)
        Me.tabMedical.Controls.Add(Me.txtRelevant_Family_Medical_History)
        Me.tabMedical.Controls.Add(Me.Label103)
        Me.tabMedical.Controls.Add(Me.txtSurgical_History)
        Me.tabMedical.Controls.Add(Me.Label104)
        Me.tabMedical.Controls.Add(Me.txtRelevent_Medical_History)
        Me.tabMedical.Controls.Add(Me.Label105)
        Me.tabMedical.Controls.Add(Me.txtAllegies)
        Me.tabMedical.Controls.Add(Me.Label106)
        Me.tabMedical.Controls.Add(Me.txtPr)
        Me.tabMedical.Controls.Add(Me.Label107)
        Me.tabMedical.Controls.Add(Me.txtCardio)
        Me.tabMedical.Controls.Add(Me.Label108)
        Me.tabMedical.Controls.Add(Me.txtCentral_Nervous_System)
        Me.tabMedical.Controls.Add(Me.Label93)
        Me.tabMedical.Controls.Add(Me.txtBlood_Pressure)
        Me.tabMedical.Controls.Add(Me.Label94)
        Me.tabMedical.Controls.Add(Me.txtCervical_Glands)
        Me.tabMedical.Controls.Add(Me.Label95)
        Me.tabMedical.Controls.Add(Me.txtNasal_pharynx)
        Me.tabMedical.Controls.Add(Me.Label96)
        Me.tabMedical.Controls.Add(Me.txtHearing)
        Me.tabMedical.Controls.Add(Me.Label97)
        Me.tabMedical.Controls.Add(Me.txtAided_r)
        Me.tabMedical.Controls.Add(Me.Label98)
        Me.tabMedical.Controls.Add(Me.txtAided_l)
        Me.tabMedical.Controls.Add(Me.Label99)
        Me.tabMedical.Controls.Add(Me.txtWeight)
        Me.tabMedical.Controls.Add(Me.Label100)
        Me.tabMedical.Controls.Add(Me.txtDigestive_System)
        Me.tabMedical.Controls.Add(Me.Label92)
        Me.tabMedical.Controls.Add(Me.txtLiver)
        Me.tabMedical.Controls.Add(Me.Label91)
        Me.tabMedical.Controls.Add(Me.txtThyroid)
        Me.tabMedical.Controls.Add(Me.Label90)
        Me.tabMedical.Controls.Add(Me.txtSkin)
        Me.tabMedical.Controls.Add(Me.Label89)
        Me.tabMedical.Controls.Add(Me.txtColour_vision)
        Me.tabMedical.Controls.Add(Me.Label85)
        Me.tabMedical.Controls.Add(Me.txtVision_r)
        Me.tabMedical.Controls.Add(Me.Label86)
        Me.tabMedical.Controls.Add(Me.txtVision_l)
        Me.tabMedical.Controls.Add(Me.Label87)
        Me.tabMedical.Controls.Add(Me.txtHeight)
        Me.tabMedical.Controls.Add(Me.Label88)
        resources.ApplyResources(Me.tabMedical, "tabMedical")
        Me.tabMedical.Name = "tabMedical"
        Me.tabMedical.UseVisualStyleBackColor = True
        '
        'Label125
        '
        resources.ApplyResources(Me.Label125, "Label125")
        Me.Label125.Name = "Label125"
        '
        'txtDoctor_Remark
        '
        resources.ApplyResources(Me.txtDoctor_Remark, "txtDoctor_Remark")
        Me.txtDoctor_Remark.Name = "txtDoctor_Remark"
        '
        'txtOther_f
        '
        resources.ApplyResources(Me.txtOther_f, "txtOther_f")
        Me.txtOther_f.Name = "txtOther_f"
        '
        'txtOther_c
        '
        resources.ApplyResources(Me.txtOther_c, "txtOther_c")
        Me.txtOther_c.Name = "txtOther_c"
        '
        'cboAids_f
        '
        Me.cboAids_f.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAids_f.FormattingEnabled = True
        Me.cboAids_f.Items.AddRange(New Object() {resources.GetString("cboAids_f.Items"), resources.GetString("cboAids_f.Items1")})
        resources.ApplyResources(Me.cboAids_f, "cboAids_f")
        Me.cboAids_f.Name = "cboAids_f"
        '
        'cboConvultion_f
        '
        Me.cboConvultion_f.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConvultion_f.FormattingEnabled = True
        Me.cboConvultion_f.Items.AddRange(New Object() {resources.GetString("cboConvultion_f.Items"), resources.GetString("cboConvultion_f.Items1")})
        resources.ApplyResources(Me.cboConvultion_f, "cboConvultion_f")
        Me.cboConvultion_f.Name = "cboConvultion_f"
        '
        'cboTuberculosis_f
        '
        Me.cboTuberculosis_f.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTuberculosis_f.FormattingEnabled = True
        Me.cboTuberculosis_f.Items.AddRange(New Object() {resources.GetString("cboTuberculosis_f.Items"), resources.GetString("cboTuberculosis_f.Items1")})
        resources.ApplyResources(Me.cboTuberculosis_f, "cboTuberculosis_f")
        Me.cboTuberculosis_f.Name = "cboTuberculosis_f"
        '
        'cboHigh_blood_pressure_f
        '
        Me.cboHigh_blood_pressure_f.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHigh_blood_pressure_f.FormattingEnabled = True
        Me.cboHigh_blood_pressure_f.Items.AddRange(New Object() {resources.GetString("cboHigh_blood_pressure_f.Items"), resources.GetString("cboHigh_blood_pressure_f.Items1")})
        resources.ApplyResources(Me.cboHigh_blood_pressure_f, "cboHigh_blood_pressure_f")
        Me.cboHigh_blood_pressure_f.Name = "cboHigh_blood_pressure_f"
        '
        'cboDiabetic_f
        '
        Me.cboDiabetic_f.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDiabetic_f.FormattingEnabled = True
        Me.cboDiabetic_f.Items.AddRange(New Object() {resources.GetString("cboDiabetic_f.Items"), resources.GetString("cboDiabetic_f.Items1")})
        resources.ApplyResources(Me.cboDiabetic_f, "cboDiabetic_f")
        Me.cboDiabetic_f.Name = "cboDiabetic_f"
        '
        'cboasthma_f
        '
        Me.cboasthma_f.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboasthma_f.FormattingEnabled = True
        Me.cboasthma_f.Items.AddRange(New Object() {resources.GetString("cboasthma_f.Items"), resources.GetString("cboasthma_f.Items1")})
        resources.ApplyResources(Me.cboasthma_f, "cboasthma_f")
        Me.cboasthma_f.Name = "cboasthma_f"
        '
        'cboAids_c
        '
        Me.cboAids_c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAids_c.FormattingEnabled = True
        Me.cboAids_c.Items.AddRange(New Object() {resources.GetString("cboAids_c.Items"), resources.GetString("cboAids_c.Items1")})
        resources.ApplyResources(Me.cboAids_c, "cboAids_c")
        Me.cboAids_c.Name = "cboAids_c"
        '
        'cboConvultion_c
        '
        Me.cboConvultion_c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConvultion_c.FormattingEnabled = True
        Me.cboConvultion_c.Items.AddRange(New Object() {resources.GetString("cboConvultion_c.Items"), resources.GetString("cboConvultion_c.Items1")})
        resources.ApplyResources(Me.cboConvultion_c, "cboConvultion_c")
        Me.cboConvultion_c.Name = "cboConvultion_c"
        '
        'cboTuberculosis_c
        '
        Me.cboTuberculosis_c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTuberculosis_c.FormattingEnabled = True
        Me.cboTuberculosis_c.Items.AddRange(New Object() {resources.GetString("cboTuberculosis_c.Items"), resources.GetString("cboTuberculosis_c.Items1")})
        resources.ApplyResources(Me.cboTuberculosis_c, "cboTuberculosis_c")
        Me.cboTuberculosis_c.Name = "cboTuberculosis_c"
        '
        'cboHigh_blood_pressure_c
        '
        Me.cboHigh_blood_pressure_c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHigh_blood_pressure_c.FormattingEnabled = True
        Me.cboHigh_blood_pressure_c.Items.AddRange(New Object() {resources.GetString("cboHigh_blood_pressure_c.Items"), resources.GetString("cboHigh_blood_pressure_c.Items1")})
        resources.ApplyResources(Me.cboHigh_blood_pressure_c, "cboHigh_blood_pressure_c")
        Me.cboHigh_blood_pressure_c.Name = "cboHigh_blood_pressure_c"
        '
        'cboDiabetic_c
        '
        Me.cboDiabetic_c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDiabetic_c.FormattingEnabled = True
        Me.cboDiabetic_c.Items.AddRange(New Object() {resources.GetString("cboDiabetic_c.Items"), resources.GetString("cboDiabetic_c.Items1")})
        resources.ApplyResources(Me.cboDiabetic_c, "cboDiabetic_c")
        Me.cboDiabetic_c.Name = "cboDiabetic_c"
        '
        'cboAsthma_c
        '
        Me.cboAsthma_c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAsthma_c.FormattingEnabled = True
        Me.cboAsthma_c.Items.AddRange(New Object() {resources.GetString("cboAsthma_c.Items"), resources.GetString("cboAsthma_c.Items1")})
        resources.ApplyResources(Me.cboAsthma_c, "cboAsthma_c")
        Me.cboAsthma_c.Name = "cboAsthma_c"
        '
        'Label124
        '
        resources.ApplyResources(Me.Label124, "Label124")
        Me.Label124.Name = "Label124"
        '
        'Label123
        '
        resources.ApplyResources(Me.Label123, "Label123")
        Me.Label123.Name = "Label123"
        '
        'Label122
        '
        resources.ApplyResources(Me.Label122, "Label122")
        Me.Label122.Name = "Label122"
        '
        'Label121
        '
        resources.ApplyResources(Me.Label121, "Label121")
        Me.Label121.Name = "Label121"
        '
        'Label120
        '
        resources.ApplyResources(Me.Label120, "Label120")
        Me.Label120.Name = "Label120"
        '
        'Label119
        '
        resources.ApplyResources(Me.Label119, "Label119")
        Me.Label119.Name = "Label119"
        '
        'Label118
        '
        resources.ApplyResources(Me.Label118, "Label118")
        Me.Label118.Name = "Label118"
        '
        'Label117
        '
        resources.ApplyResources(Me.Label117, "Label117")
        Me.Label117.Name = "Label117"
        '
        'Label116
        '
        resources.ApplyResources(Me.Label116, "Label116")
        Me.Label116.Name = "Label116"
        '
        'Label115
        '
        resources.ApplyResources(Me.Label115, "Label115")
        Me.Label115.Name = "Label115"
        '
        'Label114
        '
        resources.ApplyResources(Me.Label114, "Label114")
        Me.Label114.Name = "Label114"
        '
        'Label113
        '
        resources.ApplyResources(Me.Label113, "Label113")
        Me.Label113.Name = "Label113"
        '
        'Label112
        '
        resources.ApplyResources(Me.Label112, "Label112")
        Me.Label112.Name = "Label112"
        '
        'Label111
        '
        resources.ApplyResources(Me.Label111, "Label111")
        Me.Label111.Name = "Label111"
        '
        'Label110
        '
        resources.ApplyResources(Me.Label110, "Label110")
        Me.Label110.Name = "Label110"
        '
        'Label102
        '
        resources.ApplyResources(Me.Label102, "Label102")
        Me.Label102.Name = "Label102"
        '
        'Label101
        '
        resources.ApplyResources(Me.Label101, "Label101")
        Me.Label101.Name = "Label101"
        '
        'txtRespiratory_System
        '
        resources.ApplyResources(Me.txtRespiratory_System, "txtRespiratory_System")
        Me.txtRespiratory_System.Name = "txtRespiratory_System"
        '
        'Label109
        '
        resources.ApplyResources(Me.Label109, "Label109")
        Me.Label109.Name = "Label109"
        '
        'txtRelevant_Family_Medical_History
        '
        resources.ApplyResources(Me.txtRelevant_Family_Medical_History, "txtRelevant_Family_Medical_History")
        Me.txtRelevant_Family_Medical_History.Name = "txtRelevant_Family_Medical_History"
        '
        'Label103
        '
        resources.ApplyResources(Me.Label103, "Label103")
        Me.Label103.Name = "Label103"
        '
        'txtSurgical_History
        '
        resources.ApplyResources(Me.txtSurgical_History, "txtSurgical_History")
        Me.txtSurgical_History.Name = "txtSurgical_History"
        '
        'Label104
        '
        resources.ApplyResources(Me.Label104, "Label104")
        Me.Label104.Name = "Label104"
        '
        'txtRelevent_Medical_History
        '
        resources.ApplyResources(Me.txtRelevent_Medical_History, "txtRelevent_Medical_History")
        Me.txtRelevent_Medical_History.Name = "txtRelevent_Medical_History"
        '
        'Label105
        '
        resources.ApplyResources(Me.Label105, "Label105")
        Me.Label105.Name = "Label105"
        '
        'txtAllegies
        '
        resources.ApplyResources(Me.txtAllegies, "txtAllegies")
        Me.txtAllegies.Name = "txtAllegies"
        '
        'Label106
        '
        resources.ApplyResources(Me.Label106, "Label106")
        Me.Label106.Name = "Label106"
        '
        'txtPr
        '
        resources.ApplyResources(Me.txtPr, "txtPr")
        Me.txtPr.Name = "txtPr"
        '
        'Label107
        '
        resources.ApplyResources(Me.Label107, "Label107")
        Me.Label107.Name = "Label107"
        '
        'txtCardio
        '
        resources.ApplyResources(Me.txtCardio, "txtCardio")
        Me.txtCardio.Name = "txtCardio"
        '
        'Label108
        '
        resources.ApplyResources(Me.Label108, "Label108")
        Me.Label108.Name = "Label108"
        '
        'txtCentral_Nervous_System
        '
        resources.ApplyResources(Me.txtCentral_Nervous_System, "txtCentral_Nervous_System")
        Me.txtCentral_Nervous_System.Name = "txtCentral_Nervous_System"
        '
        'Label93
        '
        resources.ApplyResources(Me.Label93, "Label93")
        Me.Label93.Name = "Label93"
        '
        'txtBlood_Pressure
        '
        resources.ApplyResources(Me.txtBlood_Pressure, "txtBlood_Pressure")
        Me.txtBlood_Pressure.Name = "txtBlood_Pressure"
        '
        'Label94
        '
        resources.ApplyResources(Me.Label94, "Label94")
        Me.Label94.Name = "Label94"
        '
        'txtCervical_Glands
        '
        resources.ApplyResources(Me.txtCervical_Glands, "txtCervical_Glands")
        Me.txtCervical_Glands.Name = "txtCervical_Glands"
        '
        'Label95
        '
        resources.ApplyResources(Me.Label95, "Label95")
        Me.Label95.Name = "Label95"
        '
        'txtNasal_pharynx
        '
        resources.ApplyResources(Me.txtNasal_pharynx, "txtNasal_pharynx")
        Me.txtNasal_pharynx.Name = "txtNasal_pharynx"
        '
        'Label96
        '
        resources.ApplyResources(Me.Label96, "Label96")
        Me.Label96.Name = "Label96"
        '
        'txtHearing
        '
        resources.ApplyResources(Me.txtHearing, "txtHearing")
        Me.txtHearing.Name = "txtHearing"
        '
        'Label97
        '
        resources.ApplyResources(Me.Label97, "Label97")
        Me.Label97.Name = "Label97"
        '
        'txtAided_r
        '
        resources.ApplyResources(Me.txtAided_r, "txtAided_r")
        Me.txtAided_r.Name = "txtAided_r"
        '
        'Label98
        '
        resources.ApplyResources(Me.Label98, "Label98")
        Me.Label98.Name = "Label98"
        '
        'txtAided_l
        '
        resources.ApplyResources(Me.txtAided_l, "txtAided_l")
        Me.txtAided_l.Name = "txtAided_l"
        '
        'Label99
        '
        resources.ApplyResources(Me.Label99, "Label99")
        Me.Label99.Name = "Label99"
        '
        'txtWeight
        '
        resources.ApplyResources(Me.txtWeight, "txtWeight")
        Me.txtWeight.Name = "txtWeight"
        '
        'Label100
        '
        resources.ApplyResources(Me.Label100, "Label100")
        Me.Label100.Name = "Label100"
        '
        'txtDigestive_System
        '
        resources.ApplyResources(Me.txtDigestive_System, "txtDigestive_System")
        Me.txtDigestive_System.Name = "txtDigestive_System"
        '
        'Label92
        '
        resources.ApplyResources(Me.Label92, "Label92")
        Me.Label92.Name = "Label92"
        '
        'txtLiver
        '
        resources.ApplyResources(Me.txtLiver, "txtLiver")
        Me.txtLiver.Name = "txtLiver"
        '
        'Label91
        '
        resources.ApplyResources(Me.Label91, "Label91")
        Me.Label91.Name = "Label91"
        '
        'txtThyroid
        '
        resources.ApplyResources(Me.txtThyroid, "txtThyroid")
        Me.txtThyroid.Name = "txtThyroid"
        '
        'Label90
        '
        resources.ApplyResources(Me.Label90, "Label90")
        Me.Label90.Name = "Label90"
        '
        'txtSkin
        '
        resources.ApplyResources(Me.txtSkin, "txtSkin")
        Me.txtSkin.Name = "txtSkin"
        '
        'Label89
        '
        resources.ApplyResources(Me.Label89, "Label89")
        Me.Label89.Name = "Label89"
        '
        'txtColour_vision
        '
        resources.ApplyResources(Me.txtColour_vision, "txtColour_vision")
        Me.txtColour_vision.Name = "txtColour_vision"
        '
        'Label85
        '
        resources.ApplyResources(Me.Label85, "Label85")
        Me.Label85.Name = "Label85"
        '
        'txtVision_r
        '
        resources.ApplyResources(Me.txtVision_r, "txtVision_r")
        Me.txtVision_r.Name = "txtVision_r"
        '
        'Label86
        '
        resources.ApplyResources(Me.Label86, "Label86")
        Me.Label86.Name = "Label86"
        '
        'txtVision_l
        '
        resources.ApplyResources(Me.txtVision_l, "txtVision_l")
        Me.txtVision_l.Name = "txtVision_l"
        '
        'Label87
        '
        resources.ApplyResources(Me.Label87, "Label87")
        Me.Label87.Name = "Label87"
        '
        'txtHeight
        '
        resources.ApplyResources(Me.txtHeight, "txtHeight")
        Me.txtHeight.Name = "txtHeight"
        '
        'Label88
        '
        resources.ApplyResources(Me.Label88, "Label88")
        Me.Label88.Name = "Label88"
        '
        'tabEducation
        '
        Me.tabEducation.Controls.Add(Me.GroupBox7)
        resources.ApplyResources(Me.tabEducation, "tabEducation")
        Me.tabEducation.Name = "tabEducation"
        Me.tabEducation.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.cboEdu_eng_training)
        Me.GroupBox7.Controls.Add(Me.txtEdu_plan)
        Me.GroupBox7.Controls.Add(Me.cboEdu_degree_plan)
        Me.GroupBox7.Controls.Add(Me.txtEdu_eng_year)
        Me.GroupBox7.Controls.Add(Me.Label136)
        Me.GroupBox7.Controls.Add(Me.Label137)
        Me.GroupBox7.Controls.Add(Me.txtEdu_intend_major2)
        Me.GroupBox7.Controls.Add(Me.Label138)
        Me.GroupBox7.Controls.Add(Me.txtEdu_intend_major1)
        Me.GroupBox7.Controls.Add(Me.Label139)
        Me.GroupBox7.Controls.Add(Me.Label140)
        Me.GroupBox7.Controls.Add(Me.Label141)
        Me.GroupBox7.Controls.Add(Me.dtpEdu_graduated_date)
        Me.GroupBox7.Controls.Add(Me.cboEdu_hs_graduate)
        Me.GroupBox7.Controls.Add(Me.txtEdu_hs_result)
        Me.GroupBox7.Controls.Add(Me.Label127)
        Me.GroupBox7.Controls.Add(Me.txtEdu_hs_major)
        Me.GroupBox7.Controls.Add(Me.Label128)
        Me.GroupBox7.Controls.Add(Me.txtEdu_date_left)
        Me.GroupBox7.Controls.Add(Me.Label129)
        Me.GroupBox7.Controls.Add(Me.txtEdu_date_attend)
        Me.GroupBox7.Controls.Add(Me.Label130)
        Me.GroupBox7.Controls.Add(Me.txtEdu_school_name)
        Me.GroupBox7.Controls.Add(Me.Label132)
        Me.GroupBox7.Controls.Add(Me.Label133)
        Me.GroupBox7.Controls.Add(Me.Label134)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'cboEdu_eng_training
        '
        Me.cboEdu_eng_training.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEdu_eng_training.FormattingEnabled = True
        Me.cboEdu_eng_training.Items.AddRange(New Object() {resources.GetString("cboEdu_eng_training.Items"), resources.GetString("cboEdu_eng_training.Items1")})
        resources.ApplyResources(Me.cboEdu_eng_training, "cboEdu_eng_training")
        Me.cboEdu_eng_training.Name = "cboEdu_eng_training"
        '
        'txtEdu_plan
        '
        resources.ApplyResources(Me.txtEdu_plan, "txtEdu_plan")
        Me.txtEdu_plan.Name = "txtEdu_plan"
        '
        'cboEdu_degree_plan
        '
        Me.cboEdu_degree_plan.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEdu_degree_plan.FormattingEnabled = True
        Me.cboEdu_degree_plan.Items.AddRange(New Object() {resources.GetString("cboEdu_degree_plan.Items"), resources.GetString("cboEdu_degree_plan.Items1")})
        resources.ApplyResources(Me.cboEdu_degree_plan, "cboEdu_degree_plan")
        Me.cboEdu_degree_plan.Name = "cboEdu_degree_plan"
        '
        'txtEdu_eng_year
        '
        resources.ApplyResources(Me.txtEdu_eng_year, "txtEdu_eng_year")
        Me.txtEdu_eng_year.Name = "txtEdu_eng_year"
        '
        'Label136
        '
        resources.ApplyResources(Me.Label136, "Label136")
        Me.Label136.Name = "Label136"
        '
        'Label137
        '
        resources.ApplyResources(Me.Label137, "Label137")
        Me.Label137.Name = "Label137"
        '
        'txtEdu_intend_major2
        '
        resources.ApplyResources(Me.txtEdu_intend_major2, "txtEdu_intend_major2")
        Me.txtEdu_intend_major2.Name = "txtEdu_intend_major2"
        '
        'Label138
        '
        resources.ApplyResources(Me.Label138, "Label138")
        Me.Label138.Name = "Label138"
        '
        'txtEdu_intend_major1
        '
        resources.ApplyResources(Me.txtEdu_intend_major1, "txtEdu_intend_major1")
        Me.txtEdu_intend_major1.Name = "txtEdu_intend_major1"
        '
        'Label139
        '
        resources.ApplyResources(Me.Label139, "Label139")
        Me.Label139.Name = "Label139"
        '
        'Label140
        '
        resources.ApplyResources(Me.Label140, "Label140")
        Me.Label140.Name = "Label140"
        '
        'Label141
        '
        resources.ApplyResources(Me.Label141, "Label141")
        Me.Label141.Name = "Label141"
        '
        'dtpEdu_graduated_date
        '
        resources.ApplyResources(Me.dtpEdu_graduated_date, "dtpEdu_graduated_date")
        Me.dtpEdu_graduated_date.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEdu_graduated_date.Name = "dtpEdu_graduated_date"
        Me.dtpEdu_graduated_date.Value = New Date(2014, 7, 30, 0, 0, 0, 0)
        '
        'cboEdu_hs_graduate
        '
        Me.cboEdu_hs_graduate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEdu_hs_graduate.FormattingEnabled = True
        Me.cboEdu_hs_graduate.Items.AddRange(New Object() {resources.GetString("cboEdu_hs_graduate.Items"), resources.GetString("cboEdu_hs_graduate.Items1")})
        resources.ApplyResources(Me.cboEdu_hs_graduate, "cboEdu_hs_graduate")
        Me.cboEdu_hs_graduate.Name = "cboEdu_hs_graduate"
        '
        'txtEdu_hs_result
        '
        resources.ApplyResources(Me.txtEdu_hs_result, "txtEdu_hs_result")
        Me.txtEdu_hs_result.Name = "txtEdu_hs_result"
        '
        'Label127
        '
        resources.ApplyResources(Me.Label127, "Label127")
        Me.Label127.Name = "Label127"
        '
        'txtEdu_hs_major
        '
        resources.ApplyResources(Me.txtEdu_hs_major, "txtEdu_hs_major")
        Me.txtEdu_hs_major.Name = "txtEdu_hs_major"
        '
        'Label128
        '
        resources.ApplyResources(Me.Label128, "Label128")
        Me.Label128.Name = "Label128"
        '
        'txtEdu_date_left
        '
        resources.ApplyResources(Me.txtEdu_date_left, "txtEdu_date_left")
        Me.txtEdu_date_left.Name = "txtEdu_date_left"
        '
        'Label129
        '
        resources.ApplyResources(Me.Label129, "Label129")
        Me.Label129.Name = "Label129"
        '
        'txtEdu_date_attend
        '
        resources.ApplyResources(Me.txtEdu_date_attend, "txtEdu_date_attend")
        Me.txtEdu_date_attend.Name = "txtEdu_date_attend"
        '
        'Label130
        '
        resources.ApplyResources(Me.Label130, "Label130")
        Me.Label130.Name = "Label130"
        '
        'txtEdu_school_name
        '
        resources.ApplyResources(Me.txtEdu_school_name, "txtEdu_school_name")
        Me.txtEdu_school_name.Name = "txtEdu_school_name"
        '
        'Label132
        '
        resources.ApplyResources(Me.Label132, "Label132")
        Me.Label132.Name = "Label132"
        '
        'Label133
        '
        resources.ApplyResources(Me.Label133, "Label133")
        Me.Label133.Name = "Label133"
        '
        'Label134
        '
        resources.ApplyResources(Me.Label134, "Label134")
        Me.Label134.Name = "Label134"
        '
        'tabAgent
        '
        Me.tabAgent.Controls.Add(Me.Label145)
        Me.tabAgent.Controls.Add(Me.txtAgentCommTarget)
        Me.tabAgent.Controls.Add(Me.Label146)
        Me.tabAgent.Controls.Add(Me.Label27)
        Me.tabAgent.Controls.Add(Me.txtAgentComm)
        Me.tabAgent.Controls.Add(Me.Label26)
        resources.ApplyResources(Me.tabAgent, "tabAgent")
        Me.tabAgent.Name = "tabAgent"
        Me.tabAgent.UseVisualStyleBackColor = True
        '
        'Label145
        '
        resources.ApplyResources(Me.Label145, "Label145")
        Me.Label145.Name = "Label145"
        '
        'txtAgentCommTarget
        '
        resources.ApplyResources(Me.txtAgentCommTarget, "txtAgentCommTarget")
        Me.txtAgentCommTarget.Name = "txtAgentCommTarget"
        '
        'Label146
        '
        resources.ApplyResources(Me.Label146, "Label146")
        Me.Label146.Name = "Label146"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'txtAgentComm
        '
        resources.ApplyResources(Me.txtAgentComm, "txtAgentComm")
        Me.txtAgentComm.Name = "txtAgentComm"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'tabLeavePolicy
        '
        Me.tabLeavePolicy.Controls.Add(Me.btnRunLeaveYearly)
        Me.tabLeavePolicy.Controls.Add(Me.Label143)
        Me.tabLeavePolicy.Controls.Add(Me.cboRunYear)
        Me.tabLeavePolicy.Controls.Add(Me.Label142)
        Me.tabLeavePolicy.Controls.Add(Me.cboRunDay)
        Me.tabLeavePolicy.Controls.Add(Me.Label135)
        Me.tabLeavePolicy.Controls.Add(Me.cboRunMonth)
        Me.tabLeavePolicy.Controls.Add(Me.btnRunLeave)
        Me.tabLeavePolicy.Controls.Add(Me.dgwTransaction)
        Me.tabLeavePolicy.Controls.Add(Me.btnTransaction)
        Me.tabLeavePolicy.Controls.Add(Me.Label131)
        Me.tabLeavePolicy.Controls.Add(Me.cboYear)
        Me.tabLeavePolicy.Controls.Add(Me.btnShowLeavePolicy)
        Me.tabLeavePolicy.Controls.Add(Me.dgwLeavePolicy)
        resources.ApplyResources(Me.tabLeavePolicy, "tabLeavePolicy")
        Me.tabLeavePolicy.Name = "tabLeavePolicy"
        Me.tabLeavePolicy.UseVisualStyleBackColor = True
        '
        'btnRunLeaveYearly
        '
        resources.ApplyResources(Me.btnRunLeaveYearly, "btnRunLeaveYearly")
        Me.btnRunLeaveYearly.Name = "btnRunLeaveYearly"
        Me.btnRunLeaveYearly.UseVisualStyleBackColor = True
        '
        'Label143
        '
        resources.ApplyResources(Me.Label143, "Label143")
        Me.Label143.Name = "Label143"
        '
        'cboRunYear
        '
        Me.cboRunYear.DisplayMember = "200"
        Me.cboRunYear.FormattingEnabled = True
        resources.ApplyResources(Me.cboRunYear, "cboRunYear")
        Me.cboRunYear.Name = "cboRunYear"
        '
        'Label142
        '
        resources.ApplyResources(Me.Label142, "Label142")
        Me.Label142.Name = "Label142"
        '
        'cboRunDay
        '
        Me.cboRunDay.DisplayMember = "200"
        Me.cboRunDay.FormattingEnabled = True
        Me.cboRunDay.Items.AddRange(New Object() {resources.GetString("cboRunDay.Items"), resources.GetString("cboRunDay.Items1"), resources.GetString("cboRunDay.Items2"), resources.GetString("cboRunDay.Items3"), resources.GetString("cboRunDay.Items4"), resources.GetString("cboRunDay.Items5"), resources.GetString("cboRunDay.Items6"), resources.GetString("cboRunDay.Items7"), resources.GetString("cboRunDay.Items8"), resources.GetString("cboRunDay.Items9"), resources.GetString("cboRunDay.Items10"), resources.GetString("cboRunDay.Items11"), resources.GetString("cboRunDay.Items12"), resources.GetString("cboRunDay.Items13"), resources.GetString("cboRunDay.Items14"), resources.GetString("cboRunDay.Items15"), resources.GetString("cboRunDay.Items16"), resources.GetString("cboRunDay.Items17"), resources.GetString("cboRunDay.Items18"), resources.GetString("cboRunDay.Items19"), resources.GetString("cboRunDay.Items20"), resources.GetString("cboRunDay.Items21"), resources.GetString("cboRunDay.Items22"), resources.GetString("cboRunDay.Items23"), resources.GetString("cboRunDay.Items24"), resources.GetString("cboRunDay.Items25"), resources.GetString("cboRunDay.Items26"), resources.GetString("cboRunDay.Items27"), resources.GetString("cboRunDay.Items28"), resources.GetString("cboRunDay.Items29"), resources.GetString("cboRunDay.Items30")})
        resources.ApplyResources(Me.cboRunDay, "cboRunDay")
        Me.cboRunDay.Name = "cboRunDay"
        '
        'Label135
        '
        resources.ApplyResources(Me.Label135, "Label135")
        Me.Label135.Name = "Label135"
        '
        'cboRunMonth
        '
        Me.cboRunMonth.DisplayMember = "200"
        Me.cboRunMonth.FormattingEnabled = True
        Me.cboRunMonth.Items.AddRange(New Object() {resources.GetString("cboRunMonth.Items"), resources.GetString("cboRunMonth.Items1"), resources.GetString("cboRunMonth.Items2"), resources.GetString("cboRunMonth.Items3"), resources.GetString("cboRunMonth.Items4"), resources.GetString("cboRunMonth.Items5"), resources.GetString("cboRunMonth.Items6"), resources.GetString("cboRunMonth.Items7"), resources.GetString("cboRunMonth.Items8"), resources.GetString("cboRunMonth.Items9"), resources.GetString("cboRunMonth.Items10"), resources.GetString("cboRunMonth.Items11")})
        resources.ApplyResources(Me.cboRunMonth, "cboRunMonth")
        Me.cboRunMonth.Name = "cboRunMonth"
        '
        'btnRunLeave
        '
        resources.ApplyResources(Me.btnRunLeave, "btnRunLeave")
        Me.btnRunLeave.Name = "btnRunLeave"
        Me.btnRunLeave.UseVisualStyleBackColor = True
        '
        'dgwTransaction
        '
        Me.dgwTransaction.AllowUserToAddRows = False
        Me.dgwTransaction.AllowUserToDeleteRows = False
        Me.dgwTransaction.AllowUserToResizeRows = False
        Me.dgwTransaction.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwTransaction, "dgwTransaction")
        Me.dgwTransaction.Name = "dgwTransaction"
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgwTransaction.RowsDefaultCellStyle = DataGridViewCellStyle1
        '
        'btnTransaction
        '
        resources.ApplyResources(Me.btnTransaction, "btnTransaction")
        Me.btnTransaction.Name = "btnTransaction"
        Me.btnTransaction.UseVisualStyleBackColor = True
        '
        'Label131
        '
        resources.ApplyResources(Me.Label131, "Label131")
        Me.Label131.Name = "Label131"
        '
        'cboYear
        '
        Me.cboYear.DisplayMember = "200"
        Me.cboYear.FormattingEnabled = True
        resources.ApplyResources(Me.cboYear, "cboYear")
        Me.cboYear.Name = "cboYear"
        '
        'btnShowLeavePolicy
        '
        resources.ApplyResources(Me.btnShowLeavePolicy, "btnShowLeavePolicy")
        Me.btnShowLeavePolicy.Name = "btnShowLeavePolicy"
        Me.btnShowLeavePolicy.UseVisualStyleBackColor = True
        '
        'dgwLeavePolicy
        '
        Me.dgwLeavePolicy.AllowUserToAddRows = False
        Me.dgwLeavePolicy.AllowUserToDeleteRows = False
        Me.dgwLeavePolicy.AllowUserToResizeRows = False
        Me.dgwLeavePolicy.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwLeavePolicy, "dgwLeavePolicy")
        Me.dgwLeavePolicy.Name = "dgwLeavePolicy"
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgwLeavePolicy.RowsDefaultCellStyle = DataGridViewCellStyle2
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave, Me.tsBtnAttendance, Me.tsBtnWorkPattern, Me.tsGroupPermission, Me.tsReadFromMyCard})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        Me.tsBtnSave.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'tsBtnAttendance
        '
        resources.ApplyResources(Me.tsBtnAttendance, "tsBtnAttendance")
        Me.tsBtnAttendance.Name = "tsBtnAttendance"
        '
        'tsBtnWorkPattern
        '
        resources.ApplyResources(Me.tsBtnWorkPattern, "tsBtnWorkPattern")
        Me.tsBtnWorkPattern.Name = "tsBtnWorkPattern"
        '
        'tsGroupPermission
        '
        resources.ApplyResources(Me.tsGroupPermission, "tsGroupPermission")
        Me.tsGroupPermission.Name = "tsGroupPermission"
        '
        'tsReadFromMyCard
        '
        resources.ApplyResources(Me.tsReadFromMyCard, "tsReadFromMyCard")
        Me.tsReadFromMyCard.Name = "tsReadFromMyCard"
        '
        'Save
        '
        resources.ApplyResources(Me.Save, "Save")
        Me.Save.Name = "Save"
        Me.Save.UseVisualStyleBackColor = True
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'txtMaxAllowExtraDisc
        '
        resources.ApplyResources(Me.txtMaxAllowExtraDisc, "txtMaxAllowExtraDisc")
        Me.txtMaxAllowExtraDisc.Name = "txtMaxAllowExtraDisc"
        '
        'Label147
        '
        resources.ApplyResources(Me.Label147, "Label147")
        Me.Label147.Name = "Label147"
        '
        'frmAdmin3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.Save)
        Me.Name = "frmAdmin3x"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tabPersonal.ResumeLayout(False)
        Me.tabPersonal.PerformLayout()
        CType(Me.picEmpImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSysAccount.ResumeLayout(False)
        Me.tabSysAccount.PerformLayout()
        Me.tabEmployment.ResumeLayout(False)
        Me.tabEmployment.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabBankInfo.ResumeLayout(False)
        Me.tabBankInfo.PerformLayout()
        Me.tabEmergency.ResumeLayout(False)
        Me.tabEmergency.PerformLayout()
        Me.tabFamily.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tabMedical.ResumeLayout(False)
        Me.tabMedical.PerformLayout()
        Me.tabEducation.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.tabAgent.ResumeLayout(False)
        Me.tabAgent.PerformLayout()
        Me.tabLeavePolicy.ResumeLayout(False)
        Me.tabLeavePolicy.PerformLayout()
        CType(Me.dgwTransaction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwLeavePolicy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
