Partial Class frmContactEdit
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ContextButton1 As DevExpress.Utils.ContextButton = New DevExpress.Utils.ContextButton()
        Dim ContextButton2 As DevExpress.Utils.ContextButton = New DevExpress.Utils.ContextButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContactEdit))
        Me.tsContact = New System.Windows.Forms.ToolStripContainer()
        Me.scPropertygridLeftInfoRight = New System.Windows.Forms.SplitContainer()
        Me.scLeft = New System.Windows.Forms.SplitContainer()
        Me.scTree = New System.Windows.Forms.SplitContainer()
        Me.btnSearchNode = New System.Windows.Forms.Button()
        Me.txtSearchNode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.treeContact = New System.Windows.Forms.TreeView()
        Me.pgcContact = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit4 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit5 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemDateEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.RepositoryItemTextEdit6 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit8 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit9 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.te_state = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemComboBox3 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.rile_prepaidBalanceResetFrequency = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemTextEdit11 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit12 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit13 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit14 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit15 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit17 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit18 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit19 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemTextEdit20 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.rilm_country = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.RepositoryItemMemoEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.rile_country = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.rile_contactSource = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.contactPhoto = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.rile_debtorCode = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.rile_term = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.de_gstVerifiedOn = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.te_gstNo = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.te_bizRegNo = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.te_bankName1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.te_bankBranch1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.te_bankAccHolderName1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.te_bankAccNo1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.te_bankName2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.te_bankBranch2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.te_bankAccHolderName2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.te_bankAccNo2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.rile_memberCategory = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.rile_memberStatus = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.de_memberDateJoin = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.te_creditLimit = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.te_prepaidBalanceResetValue = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.rile_gender = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.rile_admin = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.rile_status = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.te_memberRefNo = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.ribe_referrer = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.ribe_upline = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.rile_branchuuid = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.ribe_sponsor = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.ribe_recommender = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.rime_ibo = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.rigle_debtorCode = New DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEdit()
        Me.RepositoryItemGridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.catMain = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.vgStatus = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgPhoto = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgSalutation = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgName = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgContact_Person = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgPassport = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgNationality = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgDob = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgAge = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgRace = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgGender = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.catContacts = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.vgPhone1 = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgEmail = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgFax = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgPhone3 = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgPhone2 = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.catAddress = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.vgAddress = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgPostcode = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgCity = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgState = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgCountry = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.catPrepaidReset = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.vgPrepaidBalanceResetFrequency = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgPrepaidBalanceResetValue = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.catMembership = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.vgMemberCategory = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgMemberStatus = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgMemberDateJoin = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgCustom_Member_No = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgSponsor = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vgRecommender = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vgUpline = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vgReferrer = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vgMemRefNo = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.catOther = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.vgJobCompany = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgRemark = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgJobField = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgCreditLimit = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgAdmin = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgIBO = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vgBranch = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.vgContactSource = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgJobPosition = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.catAccounting = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.vgDebtorCode = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgTerm = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgGSTVerifiedOn = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgGSTNo = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgBizRegNo = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.catBankInfo1 = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.vgBankName1 = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgBankBranch1 = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgBankAccHolderName1 = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgBankAccNo1 = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.catBankInfo2 = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.vgBankName2 = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgBankBranch2 = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgBankAccHolderName2 = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.vgBankAccNo2 = New DevExpress.XtraVerticalGrid.Rows.PGridEditorRow()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtMobile = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtICPassport = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tcBottom = New System.Windows.Forms.TabControl()
        Me.tCredits = New System.Windows.Forms.TabPage()
        Me.txtCurrentCredit = New System.Windows.Forms.TextBox()
        Me.txtRedeemValue = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnRedeemHist = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.gcCredits = New DevExpress.XtraGrid.GridControl()
        Me.gvCredits = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnPrepaidCreditHistory = New System.Windows.Forms.Button()
        Me.tMembership = New System.Windows.Forms.TabPage()
        Me.chkEditMember = New System.Windows.Forms.CheckBox()
        Me.gcMembership = New DevExpress.XtraGrid.GridControl()
        Me.gvMembership = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tCustGroup = New System.Windows.Forms.TabPage()
        Me.chkEditContactGroupPayment = New System.Windows.Forms.CheckBox()
        Me.chkEditContactGroup = New System.Windows.Forms.CheckBox()
        Me.btnPayment = New System.Windows.Forms.Button()
        Me.btnNextPayment = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btnInvoice = New System.Windows.Forms.Button()
        Me.gcPaymentMatrix = New DevExpress.XtraGrid.GridControl()
        Me.gvPaymentMatrix = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.BtnEditGroup = New System.Windows.Forms.Button()
        Me.gcGroup = New DevExpress.XtraGrid.GridControl()
        Me.gvGroup = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tAppointment = New System.Windows.Forms.TabPage()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnDailyList = New System.Windows.Forms.Button()
        Me.btnCalendar = New System.Windows.Forms.Button()
        Me.BtnSaveEvents = New System.Windows.Forms.Button()
        Me.gcAppointment = New DevExpress.XtraGrid.GridControl()
        Me.gvAppointment = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tAssignTo = New System.Windows.Forms.TabPage()
        Me.btnEmailSelected = New System.Windows.Forms.Button()
        Me.btnExcludeAdmin = New System.Windows.Forms.Button()
        Me.gcEmployee = New DevExpress.XtraGrid.GridControl()
        Me.gvEmployee = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnEmail = New System.Windows.Forms.Button()
        Me.btnIncludeAdmin = New System.Windows.Forms.Button()
        Me.gcAssignTo = New DevExpress.XtraGrid.GridControl()
        Me.gvAssignTo = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tService = New System.Windows.Forms.TabPage()
        Me.btnNewHist = New System.Windows.Forms.Button()
        Me.btnNewSrvcGroup = New System.Windows.Forms.Button()
        Me.gcServHist = New DevExpress.XtraGrid.GridControl()
        Me.gvServHist = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnEditServiceRecordGroup = New System.Windows.Forms.Button()
        Me.tAltAddress = New System.Windows.Forms.TabPage()
        Me.gcAltContact = New DevExpress.XtraGrid.GridControl()
        Me.gvAltContact = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tEducation = New System.Windows.Forms.TabPage()
        Me.gcEducation = New DevExpress.XtraGrid.GridControl()
        Me.gvEducation = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tVoucher = New System.Windows.Forms.TabPage()
        Me.gcVoucher = New DevExpress.XtraGrid.GridControl()
        Me.gvVoucher = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tCallRecords = New System.Windows.Forms.TabPage()
        Me.gcCDR = New DevExpress.XtraGrid.GridControl()
        Me.gvCDR = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.cboGrpPerm = New System.Windows.Forms.ComboBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.chkEnableLogin = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.tsReadFromMyCard = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnNew = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnReset = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnJobSheet = New System.Windows.Forms.ToolStripButton()
        Me.tsLoadJobSheet = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnRelation = New System.Windows.Forms.ToolStripButton()
        Me.tsAging = New System.Windows.Forms.ToolStripButton()
        Me.tsPuschaseHist = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ServicesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsNewTask = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsTasksList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsNewServiceHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsServiceHistoryList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.COntactInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatementOfAccountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CallDetailRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AgingReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SMSEmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendContactInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDlg = New System.Windows.Forms.SaveFileDialog()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.contactBindS = New System.Windows.Forms.BindingSource(Me.components)
        Me.imgCat = New System.Windows.Forms.ImageList(Me.components)
        Me.tsContact.ContentPanel.SuspendLayout()
        Me.tsContact.TopToolStripPanel.SuspendLayout()
        Me.tsContact.SuspendLayout()
        CType(Me.scPropertygridLeftInfoRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scPropertygridLeftInfoRight.Panel1.SuspendLayout()
        Me.scPropertygridLeftInfoRight.Panel2.SuspendLayout()
        Me.scPropertygridLeftInfoRight.SuspendLayout()
        CType(Me.scLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scLeft.Panel1.SuspendLayout()
        Me.scLeft.Panel2.SuspendLayout()
        Me.scLeft.SuspendLayout()
        CType(Me.scTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scTree.Panel1.SuspendLayout()
        Me.scTree.Panel2.SuspendLayout()
        Me.scTree.SuspendLayout()
        CType(Me.pgcContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemDateEdit1.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.te_state, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rile_prepaidBalanceResetFrequency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rilm_country, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemMemoEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rile_country, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rile_contactSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.contactPhoto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rile_debtorCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rile_term, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.de_gstVerifiedOn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.de_gstVerifiedOn.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.te_gstNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.te_bizRegNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.te_bankName1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.te_bankBranch1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.te_bankAccHolderName1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.te_bankAccNo1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.te_bankName2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.te_bankBranch2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.te_bankAccHolderName2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.te_bankAccNo2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rile_memberCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rile_memberStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.de_memberDateJoin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.de_memberDateJoin.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.te_creditLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.te_prepaidBalanceResetValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rile_gender, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rile_admin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rile_status, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.te_memberRefNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ribe_referrer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ribe_upline, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rile_branchuuid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ribe_sponsor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ribe_recommender, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rime_ibo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rigle_debtorCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemGridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcBottom.SuspendLayout()
        Me.tCredits.SuspendLayout()
        CType(Me.gcCredits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCredits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tMembership.SuspendLayout()
        CType(Me.gcMembership, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvMembership, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tCustGroup.SuspendLayout()
        CType(Me.gcPaymentMatrix, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPaymentMatrix, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tAppointment.SuspendLayout()
        CType(Me.gcAppointment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvAppointment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tAssignTo.SuspendLayout()
        CType(Me.gcEmployee, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEmployee, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcAssignTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvAssignTo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tService.SuspendLayout()
        CType(Me.gcServHist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvServHist, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tAltAddress.SuspendLayout()
        CType(Me.gcAltContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvAltContact, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tEducation.SuspendLayout()
        CType(Me.gcEducation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvEducation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tVoucher.SuspendLayout()
        CType(Me.gcVoucher, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvVoucher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tCallRecords.SuspendLayout()
        CType(Me.gcCDR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCDR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.contactBindS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsContact.ContentPanel
        '
        Me.tsContact.ContentPanel.Controls.Add(Me.scPropertygridLeftInfoRight)
        resources.ApplyResources(Me.tsContact.ContentPanel, "tsContact.ContentPanel")
        resources.ApplyResources(Me.tsContact, "tsContact")
        Me.tsContact.Name = "tsContact"
        '
        'tsContact.TopToolStripPanel
        '
        Me.tsContact.TopToolStripPanel.Controls.Add(Me.ToolStrip2)
        Me.tsContact.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'scPropertygridLeftInfoRight
        '
        resources.ApplyResources(Me.scPropertygridLeftInfoRight, "scPropertygridLeftInfoRight")
        Me.scPropertygridLeftInfoRight.Name = "scPropertygridLeftInfoRight"
        '
        'scPropertygridLeftInfoRight.Panel1
        '
        Me.scPropertygridLeftInfoRight.Panel1.Controls.Add(Me.scLeft)
        '
        'scPropertygridLeftInfoRight.Panel2
        '
        Me.scPropertygridLeftInfoRight.Panel2.Controls.Add(Me.txtEmail)
        Me.scPropertygridLeftInfoRight.Panel2.Controls.Add(Me.Label7)
        Me.scPropertygridLeftInfoRight.Panel2.Controls.Add(Me.txtMobile)
        Me.scPropertygridLeftInfoRight.Panel2.Controls.Add(Me.Label5)
        Me.scPropertygridLeftInfoRight.Panel2.Controls.Add(Me.txtICPassport)
        Me.scPropertygridLeftInfoRight.Panel2.Controls.Add(Me.Label3)
        Me.scPropertygridLeftInfoRight.Panel2.Controls.Add(Me.txtName)
        Me.scPropertygridLeftInfoRight.Panel2.Controls.Add(Me.Label1)
        Me.scPropertygridLeftInfoRight.Panel2.Controls.Add(Me.tcBottom)
        '
        'scLeft
        '
        resources.ApplyResources(Me.scLeft, "scLeft")
        Me.scLeft.Name = "scLeft"
        '
        'scLeft.Panel1
        '
        Me.scLeft.Panel1.Controls.Add(Me.scTree)
        '
        'scLeft.Panel2
        '
        Me.scLeft.Panel2.Controls.Add(Me.pgcContact)
        '
        'scTree
        '
        resources.ApplyResources(Me.scTree, "scTree")
        Me.scTree.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scTree.Name = "scTree"
        '
        'scTree.Panel1
        '
        Me.scTree.Panel1.Controls.Add(Me.btnSearchNode)
        Me.scTree.Panel1.Controls.Add(Me.txtSearchNode)
        Me.scTree.Panel1.Controls.Add(Me.Label2)
        '
        'scTree.Panel2
        '
        Me.scTree.Panel2.Controls.Add(Me.treeContact)
        '
        'btnSearchNode
        '
        resources.ApplyResources(Me.btnSearchNode, "btnSearchNode")
        Me.btnSearchNode.Name = "btnSearchNode"
        Me.btnSearchNode.UseVisualStyleBackColor = True
        '
        'txtSearchNode
        '
        resources.ApplyResources(Me.txtSearchNode, "txtSearchNode")
        Me.txtSearchNode.Name = "txtSearchNode"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'treeContact
        '
        Me.treeContact.AllowDrop = True
        resources.ApplyResources(Me.treeContact, "treeContact")
        Me.treeContact.Name = "treeContact"
        '
        'pgcContact
        '
        Me.pgcContact.Appearance.RowHeaderPanel.Font = CType(resources.GetObject("pgcContact.Appearance.RowHeaderPanel.Font"), System.Drawing.Font)
        Me.pgcContact.Appearance.RowHeaderPanel.Options.UseFont = True
        Me.pgcContact.AutoGenerateRows = False
        Me.pgcContact.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.pgcContact, "pgcContact")
        Me.pgcContact.Name = "pgcContact"
        Me.pgcContact.OptionsBehavior.PropertySort = DevExpress.XtraVerticalGrid.PropertySort.NoSort
        Me.pgcContact.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2, Me.RepositoryItemTextEdit3, Me.RepositoryItemTextEdit4, Me.RepositoryItemTextEdit5, Me.RepositoryItemDateEdit1, Me.RepositoryItemTextEdit6, Me.RepositoryItemTextEdit8, Me.RepositoryItemTextEdit9, Me.te_state, Me.RepositoryItemComboBox3, Me.rile_prepaidBalanceResetFrequency, Me.RepositoryItemTextEdit11, Me.RepositoryItemTextEdit12, Me.RepositoryItemTextEdit13, Me.RepositoryItemTextEdit14, Me.RepositoryItemTextEdit15, Me.RepositoryItemTextEdit17, Me.RepositoryItemTextEdit18, Me.RepositoryItemTextEdit19, Me.RepositoryItemTextEdit20, Me.rilm_country, Me.RepositoryItemMemoEdit2, Me.rile_country, Me.rile_contactSource, Me.contactPhoto, Me.rile_debtorCode, Me.rile_term, Me.de_gstVerifiedOn, Me.te_gstNo, Me.te_bizRegNo, Me.te_bankName1, Me.te_bankBranch1, Me.te_bankAccHolderName1, Me.te_bankAccNo1, Me.te_bankName2, Me.te_bankBranch2, Me.te_bankAccHolderName2, Me.te_bankAccNo2, Me.rile_memberCategory, Me.rile_memberStatus, Me.de_memberDateJoin, Me.te_creditLimit, Me.te_prepaidBalanceResetValue, Me.rile_gender, Me.rile_admin, Me.rile_status, Me.te_memberRefNo, Me.ribe_referrer, Me.ribe_upline, Me.rile_branchuuid, Me.ribe_sponsor, Me.ribe_recommender, Me.rime_ibo, Me.rigle_debtorCode})
        Me.pgcContact.Rows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.catMain, Me.catContacts, Me.catAddress, Me.catPrepaidReset, Me.catMembership, Me.catOther, Me.catAccounting, Me.catBankInfo1, Me.catBankInfo2})
        '
        'RepositoryItemTextEdit1
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit1, "RepositoryItemTextEdit1")
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'RepositoryItemTextEdit2
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit2, "RepositoryItemTextEdit2")
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'RepositoryItemTextEdit3
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit3, "RepositoryItemTextEdit3")
        Me.RepositoryItemTextEdit3.Name = "RepositoryItemTextEdit3"
        '
        'RepositoryItemTextEdit4
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit4, "RepositoryItemTextEdit4")
        Me.RepositoryItemTextEdit4.Name = "RepositoryItemTextEdit4"
        '
        'RepositoryItemTextEdit5
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit5, "RepositoryItemTextEdit5")
        Me.RepositoryItemTextEdit5.Name = "RepositoryItemTextEdit5"
        '
        'RepositoryItemDateEdit1
        '
        resources.ApplyResources(Me.RepositoryItemDateEdit1, "RepositoryItemDateEdit1")
        Me.RepositoryItemDateEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemDateEdit1.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemDateEdit1.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemDateEdit1.CalendarTimeProperties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemDateEdit1.Name = "RepositoryItemDateEdit1"
        '
        'RepositoryItemTextEdit6
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit6, "RepositoryItemTextEdit6")
        Me.RepositoryItemTextEdit6.Name = "RepositoryItemTextEdit6"
        '
        'RepositoryItemTextEdit8
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit8, "RepositoryItemTextEdit8")
        Me.RepositoryItemTextEdit8.Name = "RepositoryItemTextEdit8"
        '
        'RepositoryItemTextEdit9
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit9, "RepositoryItemTextEdit9")
        Me.RepositoryItemTextEdit9.Name = "RepositoryItemTextEdit9"
        '
        'te_state
        '
        resources.ApplyResources(Me.te_state, "te_state")
        Me.te_state.Name = "te_state"
        '
        'RepositoryItemComboBox3
        '
        resources.ApplyResources(Me.RepositoryItemComboBox3, "RepositoryItemComboBox3")
        Me.RepositoryItemComboBox3.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemComboBox3.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemComboBox3.Items.AddRange(New Object() {resources.GetString("RepositoryItemComboBox3.Items"), resources.GetString("RepositoryItemComboBox3.Items1"), resources.GetString("RepositoryItemComboBox3.Items2"), resources.GetString("RepositoryItemComboBox3.Items3"), resources.GetString("RepositoryItemComboBox3.Items4"), resources.GetString("RepositoryItemComboBox3.Items5"), resources.GetString("RepositoryItemComboBox3.Items6")})
        Me.RepositoryItemComboBox3.Name = "RepositoryItemComboBox3"
        '
        'rile_prepaidBalanceResetFrequency
        '
        resources.ApplyResources(Me.rile_prepaidBalanceResetFrequency, "rile_prepaidBalanceResetFrequency")
        Me.rile_prepaidBalanceResetFrequency.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rile_prepaidBalanceResetFrequency.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rile_prepaidBalanceResetFrequency.Items.AddRange(New Object() {resources.GetString("rile_prepaidBalanceResetFrequency.Items"), resources.GetString("rile_prepaidBalanceResetFrequency.Items1"), resources.GetString("rile_prepaidBalanceResetFrequency.Items2"), resources.GetString("rile_prepaidBalanceResetFrequency.Items3"), resources.GetString("rile_prepaidBalanceResetFrequency.Items4")})
        Me.rile_prepaidBalanceResetFrequency.Name = "rile_prepaidBalanceResetFrequency"
        '
        'RepositoryItemTextEdit11
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit11, "RepositoryItemTextEdit11")
        Me.RepositoryItemTextEdit11.Name = "RepositoryItemTextEdit11"
        '
        'RepositoryItemTextEdit12
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit12, "RepositoryItemTextEdit12")
        Me.RepositoryItemTextEdit12.Name = "RepositoryItemTextEdit12"
        '
        'RepositoryItemTextEdit13
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit13, "RepositoryItemTextEdit13")
        Me.RepositoryItemTextEdit13.Name = "RepositoryItemTextEdit13"
        '
        'RepositoryItemTextEdit14
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit14, "RepositoryItemTextEdit14")
        Me.RepositoryItemTextEdit14.Name = "RepositoryItemTextEdit14"
        '
        'RepositoryItemTextEdit15
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit15, "RepositoryItemTextEdit15")
        Me.RepositoryItemTextEdit15.Name = "RepositoryItemTextEdit15"
        '
        'RepositoryItemTextEdit17
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit17, "RepositoryItemTextEdit17")
        Me.RepositoryItemTextEdit17.Name = "RepositoryItemTextEdit17"
        '
        'RepositoryItemTextEdit18
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit18, "RepositoryItemTextEdit18")
        Me.RepositoryItemTextEdit18.Name = "RepositoryItemTextEdit18"
        '
        'RepositoryItemTextEdit19
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit19, "RepositoryItemTextEdit19")
        Me.RepositoryItemTextEdit19.Name = "RepositoryItemTextEdit19"
        '
        'RepositoryItemTextEdit20
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit20, "RepositoryItemTextEdit20")
        Me.RepositoryItemTextEdit20.Name = "RepositoryItemTextEdit20"
        '
        'rilm_country
        '
        Me.rilm_country.Name = "rilm_country"
        '
        'RepositoryItemMemoEdit2
        '
        Me.RepositoryItemMemoEdit2.Name = "RepositoryItemMemoEdit2"
        '
        'rile_country
        '
        resources.ApplyResources(Me.rile_country, "rile_country")
        Me.rile_country.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rile_country.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rile_country.Name = "rile_country"
        '
        'rile_contactSource
        '
        resources.ApplyResources(Me.rile_contactSource, "rile_contactSource")
        Me.rile_contactSource.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rile_contactSource.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rile_contactSource.Name = "rile_contactSource"
        '
        'contactPhoto
        '
        ContextButton1.Alignment = DevExpress.Utils.ContextItemAlignment.FarTop
        ContextButton1.Height = 30
        ContextButton1.Id = New System.Guid("33fbec54-b95a-4b2b-9573-1cfcd3d20056")
        ContextButton1.ImageOptions.Image = CType(resources.GetObject("resource.Image"), System.Drawing.Image)
        ContextButton1.Name = "cbtnGetImage"
        resources.ApplyResources(ContextButton1, "ContextButton1")
        ContextButton1.Visibility = DevExpress.Utils.ContextItemVisibility.Hidden
        '
        'ContextButton2
        '
        ContextButton2.Alignment = DevExpress.Utils.ContextItemAlignment.FarTop
        ContextButton2.Id = New System.Guid("9bbdfe87-0d6b-4e6e-a0b4-daee54cb79b4")
        ContextButton2.ImageOptions.Image = CType(resources.GetObject("resource.Image1"), System.Drawing.Image)
        ContextButton2.Name = "cbtnViewImage"
        ContextButton2.Visibility = DevExpress.Utils.ContextItemVisibility.Hidden
        Me.contactPhoto.ContextButtons.Add(ContextButton1)
        Me.contactPhoto.ContextButtons.Add(ContextButton2)
        Me.contactPhoto.Name = "contactPhoto"
        Me.contactPhoto.ShowMenu = False
        Me.contactPhoto.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        Me.contactPhoto.ZoomAccelerationFactor = 1.0R
        '
        'rile_debtorCode
        '
        resources.ApplyResources(Me.rile_debtorCode, "rile_debtorCode")
        Me.rile_debtorCode.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rile_debtorCode.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rile_debtorCode.Name = "rile_debtorCode"
        '
        'rile_term
        '
        resources.ApplyResources(Me.rile_term, "rile_term")
        Me.rile_term.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rile_term.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rile_term.Name = "rile_term"
        '
        'de_gstVerifiedOn
        '
        resources.ApplyResources(Me.de_gstVerifiedOn, "de_gstVerifiedOn")
        Me.de_gstVerifiedOn.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("de_gstVerifiedOn.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.de_gstVerifiedOn.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("de_gstVerifiedOn.CalendarTimeProperties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.de_gstVerifiedOn.Name = "de_gstVerifiedOn"
        '
        'te_gstNo
        '
        resources.ApplyResources(Me.te_gstNo, "te_gstNo")
        Me.te_gstNo.Name = "te_gstNo"
        '
        'te_bizRegNo
        '
        resources.ApplyResources(Me.te_bizRegNo, "te_bizRegNo")
        Me.te_bizRegNo.Name = "te_bizRegNo"
        '
        'te_bankName1
        '
        resources.ApplyResources(Me.te_bankName1, "te_bankName1")
        Me.te_bankName1.Name = "te_bankName1"
        '
        'te_bankBranch1
        '
        resources.ApplyResources(Me.te_bankBranch1, "te_bankBranch1")
        Me.te_bankBranch1.Name = "te_bankBranch1"
        '
        'te_bankAccHolderName1
        '
        resources.ApplyResources(Me.te_bankAccHolderName1, "te_bankAccHolderName1")
        Me.te_bankAccHolderName1.Name = "te_bankAccHolderName1"
        '
        'te_bankAccNo1
        '
        resources.ApplyResources(Me.te_bankAccNo1, "te_bankAccNo1")
        Me.te_bankAccNo1.Name = "te_bankAccNo1"
        '
        'te_bankName2
        '
        resources.ApplyResources(Me.te_bankName2, "te_bankName2")
        Me.te_bankName2.Name = "te_bankName2"
        '
        'te_bankBranch2
        '
        resources.ApplyResources(Me.te_bankBranch2, "te_bankBranch2")
        Me.te_bankBranch2.Name = "te_bankBranch2"
        '
        'te_bankAccHolderName2
        '
        resources.ApplyResources(Me.te_bankAccHolderName2, "te_bankAccHolderName2")
        Me.te_bankAccHolderName2.Name = "te_bankAccHolderName2"
        '
        'te_bankAccNo2
        '
        resources.ApplyResources(Me.te_bankAccNo2, "te_bankAccNo2")
        Me.te_bankAccNo2.Name = "te_bankAccNo2"
        '
        'rile_memberCategory
        '
        resources.ApplyResources(Me.rile_memberCategory, "rile_memberCategory")
        Me.rile_memberCategory.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rile_memberCategory.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rile_memberCategory.Name = "rile_memberCategory"
        '
        'rile_memberStatus
        '
        resources.ApplyResources(Me.rile_memberStatus, "rile_memberStatus")
        Me.rile_memberStatus.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rile_memberStatus.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rile_memberStatus.Name = "rile_memberStatus"
        '
        'de_memberDateJoin
        '
        resources.ApplyResources(Me.de_memberDateJoin, "de_memberDateJoin")
        Me.de_memberDateJoin.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("de_memberDateJoin.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.de_memberDateJoin.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("de_memberDateJoin.CalendarTimeProperties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.de_memberDateJoin.Name = "de_memberDateJoin"
        '
        'te_creditLimit
        '
        resources.ApplyResources(Me.te_creditLimit, "te_creditLimit")
        Me.te_creditLimit.Name = "te_creditLimit"
        '
        'te_prepaidBalanceResetValue
        '
        resources.ApplyResources(Me.te_prepaidBalanceResetValue, "te_prepaidBalanceResetValue")
        Me.te_prepaidBalanceResetValue.Name = "te_prepaidBalanceResetValue"
        '
        'rile_gender
        '
        resources.ApplyResources(Me.rile_gender, "rile_gender")
        Me.rile_gender.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rile_gender.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rile_gender.Items.AddRange(New Object() {resources.GetString("rile_gender.Items"), resources.GetString("rile_gender.Items1")})
        Me.rile_gender.Name = "rile_gender"
        '
        'rile_admin
        '
        resources.ApplyResources(Me.rile_admin, "rile_admin")
        Me.rile_admin.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rile_admin.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rile_admin.Name = "rile_admin"
        '
        'rile_status
        '
        resources.ApplyResources(Me.rile_status, "rile_status")
        Me.rile_status.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rile_status.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rile_status.Items.AddRange(New Object() {resources.GetString("rile_status.Items"), resources.GetString("rile_status.Items1")})
        Me.rile_status.Name = "rile_status"
        '
        'te_memberRefNo
        '
        resources.ApplyResources(Me.te_memberRefNo, "te_memberRefNo")
        Me.te_memberRefNo.Name = "te_memberRefNo"
        '
        'ribe_referrer
        '
        resources.ApplyResources(Me.ribe_referrer, "ribe_referrer")
        Me.ribe_referrer.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ribe_referrer.Name = "ribe_referrer"
        '
        'ribe_upline
        '
        resources.ApplyResources(Me.ribe_upline, "ribe_upline")
        Me.ribe_upline.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ribe_upline.Name = "ribe_upline"
        '
        'rile_branchuuid
        '
        resources.ApplyResources(Me.rile_branchuuid, "rile_branchuuid")
        Me.rile_branchuuid.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rile_branchuuid.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rile_branchuuid.Name = "rile_branchuuid"
        '
        'ribe_sponsor
        '
        resources.ApplyResources(Me.ribe_sponsor, "ribe_sponsor")
        Me.ribe_sponsor.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ribe_sponsor.Name = "ribe_sponsor"
        '
        'ribe_recommender
        '
        resources.ApplyResources(Me.ribe_recommender, "ribe_recommender")
        Me.ribe_recommender.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ribe_recommender.Name = "ribe_recommender"
        '
        'rime_ibo
        '
        Me.rime_ibo.Name = "rime_ibo"
        '
        'rigle_debtorCode
        '
        resources.ApplyResources(Me.rigle_debtorCode, "rigle_debtorCode")
        Me.rigle_debtorCode.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("rigle_debtorCode.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.rigle_debtorCode.Name = "rigle_debtorCode"
        Me.rigle_debtorCode.View = Me.RepositoryItemGridLookUpEdit1View
        '
        'RepositoryItemGridLookUpEdit1View
        '
        Me.RepositoryItemGridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.RepositoryItemGridLookUpEdit1View.Name = "RepositoryItemGridLookUpEdit1View"
        Me.RepositoryItemGridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.RepositoryItemGridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        Me.RepositoryItemGridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'catMain
        '
        Me.catMain.Appearance.Font = CType(resources.GetObject("catMain.Appearance.Font"), System.Drawing.Font)
        Me.catMain.Appearance.Options.UseFont = True
        Me.catMain.ChildRows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.vgStatus, Me.vgPhoto, Me.vgSalutation, Me.vgName, Me.vgContact_Person, Me.vgPassport, Me.vgNationality, Me.vgDob, Me.vgAge, Me.vgRace, Me.vgGender})
        Me.catMain.Name = "catMain"
        Me.catMain.Properties.Caption = resources.GetString("catMain.Properties.Caption")
        '
        'vgStatus
        '
        Me.vgStatus.IsChildRowsLoaded = True
        Me.vgStatus.Name = "vgStatus"
        Me.vgStatus.Properties.Caption = resources.GetString("vgStatus.Properties.Caption")
        Me.vgStatus.Properties.FieldName = "status"
        Me.vgStatus.Properties.RowEdit = Me.rile_status
        '
        'vgPhoto
        '
        resources.ApplyResources(Me.vgPhoto, "vgPhoto")
        Me.vgPhoto.IsChildRowsLoaded = True
        Me.vgPhoto.Name = "vgPhoto"
        Me.vgPhoto.OptionsRow.DblClickExpanding = False
        Me.vgPhoto.Properties.Caption = resources.GetString("vgPhoto.Properties.Caption")
        Me.vgPhoto.Properties.FieldName = "photo"
        Me.vgPhoto.Properties.RowEdit = Me.contactPhoto
        '
        'vgSalutation
        '
        Me.vgSalutation.IsChildRowsLoaded = True
        Me.vgSalutation.Name = "vgSalutation"
        Me.vgSalutation.Properties.Caption = resources.GetString("vgSalutation.Properties.Caption")
        Me.vgSalutation.Properties.FieldName = "salutation"
        Me.vgSalutation.Properties.RowEdit = Me.RepositoryItemTextEdit2
        '
        'vgName
        '
        Me.vgName.IsChildRowsLoaded = True
        Me.vgName.Name = "vgName"
        Me.vgName.Properties.Caption = resources.GetString("vgName.Properties.Caption")
        Me.vgName.Properties.FieldName = "name"
        Me.vgName.Properties.RowEdit = Me.RepositoryItemTextEdit1
        '
        'vgContact_Person
        '
        Me.vgContact_Person.IsChildRowsLoaded = True
        Me.vgContact_Person.Name = "vgContact_Person"
        Me.vgContact_Person.Properties.Caption = resources.GetString("vgContact_Person.Properties.Caption")
        Me.vgContact_Person.Properties.FieldName = "contact_person"
        Me.vgContact_Person.Properties.RowEdit = Me.RepositoryItemTextEdit3
        '
        'vgPassport
        '
        Me.vgPassport.IsChildRowsLoaded = True
        Me.vgPassport.Name = "vgPassport"
        Me.vgPassport.Properties.Caption = resources.GetString("vgPassport.Properties.Caption")
        Me.vgPassport.Properties.FieldName = "passport"
        Me.vgPassport.Properties.RowEdit = Me.RepositoryItemTextEdit4
        '
        'vgNationality
        '
        Me.vgNationality.IsChildRowsLoaded = True
        Me.vgNationality.Name = "vgNationality"
        Me.vgNationality.Properties.Caption = resources.GetString("vgNationality.Properties.Caption")
        Me.vgNationality.Properties.FieldName = "nationality"
        Me.vgNationality.Properties.RowEdit = Me.RepositoryItemTextEdit5
        '
        'vgDob
        '
        resources.ApplyResources(Me.vgDob, "vgDob")
        Me.vgDob.IsChildRowsLoaded = True
        Me.vgDob.Name = "vgDob"
        Me.vgDob.Properties.Caption = resources.GetString("vgDob.Properties.Caption")
        Me.vgDob.Properties.FieldName = "dob"
        Me.vgDob.Properties.RowEdit = Me.RepositoryItemDateEdit1
        '
        'vgAge
        '
        Me.vgAge.IsChildRowsLoaded = True
        Me.vgAge.Name = "vgAge"
        Me.vgAge.Properties.Caption = resources.GetString("vgAge.Properties.Caption")
        Me.vgAge.Properties.FieldName = "age"
        Me.vgAge.Properties.RowEdit = Me.RepositoryItemTextEdit6
        '
        'vgRace
        '
        Me.vgRace.IsChildRowsLoaded = True
        Me.vgRace.Name = "vgRace"
        Me.vgRace.Properties.Caption = resources.GetString("vgRace.Properties.Caption")
        Me.vgRace.Properties.FieldName = "race"
        Me.vgRace.Properties.RowEdit = Me.RepositoryItemComboBox3
        '
        'vgGender
        '
        Me.vgGender.IsChildRowsLoaded = True
        Me.vgGender.Name = "vgGender"
        Me.vgGender.Properties.Caption = resources.GetString("vgGender.Properties.Caption")
        Me.vgGender.Properties.FieldName = "gender"
        Me.vgGender.Properties.RowEdit = Me.rile_gender
        '
        'catContacts
        '
        Me.catContacts.Appearance.Font = CType(resources.GetObject("catContacts.Appearance.Font"), System.Drawing.Font)
        Me.catContacts.Appearance.Options.UseFont = True
        Me.catContacts.ChildRows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.vgPhone1, Me.vgEmail, Me.vgFax, Me.vgPhone3, Me.vgPhone2})
        Me.catContacts.Name = "catContacts"
        Me.catContacts.Properties.Caption = resources.GetString("catContacts.Properties.Caption")
        '
        'vgPhone1
        '
        Me.vgPhone1.IsChildRowsLoaded = True
        Me.vgPhone1.Name = "vgPhone1"
        Me.vgPhone1.Properties.Caption = resources.GetString("vgPhone1.Properties.Caption")
        Me.vgPhone1.Properties.FieldName = "phone1"
        Me.vgPhone1.Properties.RowEdit = Me.RepositoryItemTextEdit11
        '
        'vgEmail
        '
        Me.vgEmail.IsChildRowsLoaded = True
        Me.vgEmail.Name = "vgEmail"
        Me.vgEmail.Properties.Caption = resources.GetString("vgEmail.Properties.Caption")
        Me.vgEmail.Properties.FieldName = "email"
        Me.vgEmail.Properties.RowEdit = Me.RepositoryItemTextEdit17
        '
        'vgFax
        '
        Me.vgFax.IsChildRowsLoaded = True
        Me.vgFax.Name = "vgFax"
        Me.vgFax.Properties.Caption = resources.GetString("vgFax.Properties.Caption")
        Me.vgFax.Properties.FieldName = "fax"
        Me.vgFax.Properties.RowEdit = Me.RepositoryItemTextEdit14
        '
        'vgPhone3
        '
        Me.vgPhone3.IsChildRowsLoaded = True
        Me.vgPhone3.Name = "vgPhone3"
        Me.vgPhone3.Properties.Caption = resources.GetString("vgPhone3.Properties.Caption")
        Me.vgPhone3.Properties.FieldName = "phone3"
        Me.vgPhone3.Properties.RowEdit = Me.RepositoryItemTextEdit13
        '
        'vgPhone2
        '
        Me.vgPhone2.IsChildRowsLoaded = True
        Me.vgPhone2.Name = "vgPhone2"
        Me.vgPhone2.Properties.Caption = resources.GetString("vgPhone2.Properties.Caption")
        Me.vgPhone2.Properties.FieldName = "phone2"
        Me.vgPhone2.Properties.RowEdit = Me.RepositoryItemTextEdit12
        '
        'catAddress
        '
        Me.catAddress.Appearance.Font = CType(resources.GetObject("catAddress.Appearance.Font"), System.Drawing.Font)
        Me.catAddress.Appearance.Options.UseFont = True
        Me.catAddress.ChildRows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.vgAddress, Me.vgPostcode, Me.vgCity, Me.vgState, Me.vgCountry})
        Me.catAddress.Name = "catAddress"
        Me.catAddress.Properties.Caption = resources.GetString("catAddress.Properties.Caption")
        '
        'vgAddress
        '
        resources.ApplyResources(Me.vgAddress, "vgAddress")
        Me.vgAddress.IsChildRowsLoaded = True
        Me.vgAddress.Name = "vgAddress"
        Me.vgAddress.Properties.Caption = resources.GetString("vgAddress.Properties.Caption")
        Me.vgAddress.Properties.FieldName = "address"
        Me.vgAddress.Properties.RowEdit = Me.rilm_country
        '
        'vgPostcode
        '
        Me.vgPostcode.IsChildRowsLoaded = True
        Me.vgPostcode.Name = "vgPostcode"
        Me.vgPostcode.Properties.Caption = resources.GetString("vgPostcode.Properties.Caption")
        Me.vgPostcode.Properties.FieldName = "postcode"
        Me.vgPostcode.Properties.RowEdit = Me.RepositoryItemTextEdit8
        '
        'vgCity
        '
        Me.vgCity.IsChildRowsLoaded = True
        Me.vgCity.Name = "vgCity"
        Me.vgCity.Properties.Caption = resources.GetString("vgCity.Properties.Caption")
        Me.vgCity.Properties.FieldName = "city"
        Me.vgCity.Properties.RowEdit = Me.RepositoryItemTextEdit9
        '
        'vgState
        '
        Me.vgState.IsChildRowsLoaded = True
        Me.vgState.Name = "vgState"
        Me.vgState.Properties.Caption = resources.GetString("vgState.Properties.Caption")
        Me.vgState.Properties.FieldName = "state"
        Me.vgState.Properties.RowEdit = Me.te_state
        '
        'vgCountry
        '
        Me.vgCountry.IsChildRowsLoaded = True
        Me.vgCountry.Name = "vgCountry"
        Me.vgCountry.Properties.Caption = resources.GetString("vgCountry.Properties.Caption")
        Me.vgCountry.Properties.FieldName = "country"
        Me.vgCountry.Properties.RowEdit = Me.rile_country
        '
        'catPrepaidReset
        '
        Me.catPrepaidReset.Appearance.Font = CType(resources.GetObject("catPrepaidReset.Appearance.Font"), System.Drawing.Font)
        Me.catPrepaidReset.Appearance.Options.UseFont = True
        Me.catPrepaidReset.ChildRows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.vgPrepaidBalanceResetFrequency, Me.vgPrepaidBalanceResetValue})
        Me.catPrepaidReset.Name = "catPrepaidReset"
        Me.catPrepaidReset.Properties.Caption = resources.GetString("catPrepaidReset.Properties.Caption")
        '
        'vgPrepaidBalanceResetFrequency
        '
        Me.vgPrepaidBalanceResetFrequency.IsChildRowsLoaded = True
        Me.vgPrepaidBalanceResetFrequency.Name = "vgPrepaidBalanceResetFrequency"
        Me.vgPrepaidBalanceResetFrequency.Properties.Caption = resources.GetString("vgPrepaidBalanceResetFrequency.Properties.Caption")
        Me.vgPrepaidBalanceResetFrequency.Properties.FieldName = "credit_balance_reset_frequency"
        Me.vgPrepaidBalanceResetFrequency.Properties.RowEdit = Me.rile_prepaidBalanceResetFrequency
        '
        'vgPrepaidBalanceResetValue
        '
        Me.vgPrepaidBalanceResetValue.IsChildRowsLoaded = True
        Me.vgPrepaidBalanceResetValue.Name = "vgPrepaidBalanceResetValue"
        Me.vgPrepaidBalanceResetValue.Properties.Caption = resources.GetString("vgPrepaidBalanceResetValue.Properties.Caption")
        Me.vgPrepaidBalanceResetValue.Properties.FieldName = "credit_balance_reset_value"
        Me.vgPrepaidBalanceResetValue.Properties.RowEdit = Me.te_prepaidBalanceResetValue
        '
        'catMembership
        '
        Me.catMembership.Appearance.Font = CType(resources.GetObject("catMembership.Appearance.Font"), System.Drawing.Font)
        Me.catMembership.Appearance.Options.UseFont = True
        Me.catMembership.ChildRows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.vgMemberCategory, Me.vgMemberStatus, Me.vgMemberDateJoin, Me.vgCustom_Member_No, Me.vgSponsor, Me.vgRecommender, Me.vgUpline, Me.vgReferrer, Me.vgMemRefNo})
        Me.catMembership.Name = "catMembership"
        Me.catMembership.Properties.Caption = resources.GetString("catMembership.Properties.Caption")
        '
        'vgMemberCategory
        '
        Me.vgMemberCategory.IsChildRowsLoaded = True
        Me.vgMemberCategory.Name = "vgMemberCategory"
        Me.vgMemberCategory.Properties.Caption = resources.GetString("vgMemberCategory.Properties.Caption")
        Me.vgMemberCategory.Properties.FieldName = "membership_category_uuid"
        Me.vgMemberCategory.Properties.RowEdit = Me.rile_memberCategory
        '
        'vgMemberStatus
        '
        Me.vgMemberStatus.IsChildRowsLoaded = True
        Me.vgMemberStatus.Name = "vgMemberStatus"
        Me.vgMemberStatus.Properties.Caption = resources.GetString("vgMemberStatus.Properties.Caption")
        Me.vgMemberStatus.Properties.FieldName = "membership_status"
        Me.vgMemberStatus.Properties.RowEdit = Me.rile_memberStatus
        '
        'vgMemberDateJoin
        '
        Me.vgMemberDateJoin.IsChildRowsLoaded = True
        Me.vgMemberDateJoin.Name = "vgMemberDateJoin"
        Me.vgMemberDateJoin.Properties.Caption = resources.GetString("vgMemberDateJoin.Properties.Caption")
        Me.vgMemberDateJoin.Properties.FieldName = "memberjoindate"
        Me.vgMemberDateJoin.Properties.RowEdit = Me.de_memberDateJoin
        '
        'vgCustom_Member_No
        '
        Me.vgCustom_Member_No.IsChildRowsLoaded = True
        Me.vgCustom_Member_No.Name = "vgCustom_Member_No"
        Me.vgCustom_Member_No.Properties.Caption = resources.GetString("vgCustom_Member_No.Properties.Caption")
        Me.vgCustom_Member_No.Properties.FieldName = "custom_member_no"
        Me.vgCustom_Member_No.Properties.RowEdit = Me.RepositoryItemTextEdit15
        '
        'vgSponsor
        '
        Me.vgSponsor.Name = "vgSponsor"
        Me.vgSponsor.Properties.Caption = resources.GetString("vgSponsor.Properties.Caption")
        Me.vgSponsor.Properties.FieldName = "sponsor"
        Me.vgSponsor.Properties.RowEdit = Me.ribe_sponsor
        '
        'vgRecommender
        '
        Me.vgRecommender.Name = "vgRecommender"
        Me.vgRecommender.Properties.Caption = resources.GetString("vgRecommender.Properties.Caption")
        Me.vgRecommender.Properties.FieldName = "recommender"
        Me.vgRecommender.Properties.RowEdit = Me.ribe_recommender
        '
        'vgUpline
        '
        Me.vgUpline.Name = "vgUpline"
        Me.vgUpline.Properties.Caption = resources.GetString("vgUpline.Properties.Caption")
        Me.vgUpline.Properties.FieldName = "upline"
        Me.vgUpline.Properties.RowEdit = Me.ribe_upline
        '
        'vgReferrer
        '
        Me.vgReferrer.Name = "vgReferrer"
        Me.vgReferrer.Properties.Caption = resources.GetString("vgReferrer.Properties.Caption")
        Me.vgReferrer.Properties.FieldName = "referrer"
        Me.vgReferrer.Properties.RowEdit = Me.ribe_referrer
        '
        'vgMemRefNo
        '
        Me.vgMemRefNo.Name = "vgMemRefNo"
        Me.vgMemRefNo.Properties.Caption = resources.GetString("vgMemRefNo.Properties.Caption")
        Me.vgMemRefNo.Properties.FieldName = "membership_ref_no"
        Me.vgMemRefNo.Properties.ReadOnly = True
        Me.vgMemRefNo.Properties.RowEdit = Me.te_memberRefNo
        '
        'catOther
        '
        Me.catOther.Appearance.Font = CType(resources.GetObject("catOther.Appearance.Font"), System.Drawing.Font)
        Me.catOther.Appearance.Options.UseFont = True
        Me.catOther.ChildRows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.vgJobCompany, Me.vgRemark, Me.vgJobField, Me.vgCreditLimit, Me.vgAdmin, Me.vgIBO, Me.vgBranch, Me.vgContactSource, Me.vgJobPosition})
        Me.catOther.Name = "catOther"
        Me.catOther.Properties.Caption = resources.GetString("catOther.Properties.Caption")
        '
        'vgJobCompany
        '
        Me.vgJobCompany.IsChildRowsLoaded = True
        Me.vgJobCompany.Name = "vgJobCompany"
        Me.vgJobCompany.Properties.Caption = resources.GetString("vgJobCompany.Properties.Caption")
        Me.vgJobCompany.Properties.FieldName = "jobCompany"
        Me.vgJobCompany.Properties.RowEdit = Me.RepositoryItemTextEdit20
        '
        'vgRemark
        '
        resources.ApplyResources(Me.vgRemark, "vgRemark")
        Me.vgRemark.IsChildRowsLoaded = True
        Me.vgRemark.Name = "vgRemark"
        Me.vgRemark.Properties.Caption = resources.GetString("vgRemark.Properties.Caption")
        Me.vgRemark.Properties.FieldName = "remark"
        Me.vgRemark.Properties.RowEdit = Me.RepositoryItemMemoEdit2
        '
        'vgJobField
        '
        resources.ApplyResources(Me.vgJobField, "vgJobField")
        Me.vgJobField.IsChildRowsLoaded = True
        Me.vgJobField.Name = "vgJobField"
        Me.vgJobField.Properties.Caption = resources.GetString("vgJobField.Properties.Caption")
        Me.vgJobField.Properties.FieldName = "jobField"
        Me.vgJobField.Properties.RowEdit = Me.RepositoryItemTextEdit19
        '
        'vgCreditLimit
        '
        resources.ApplyResources(Me.vgCreditLimit, "vgCreditLimit")
        Me.vgCreditLimit.IsChildRowsLoaded = True
        Me.vgCreditLimit.Name = "vgCreditLimit"
        Me.vgCreditLimit.Properties.Caption = resources.GetString("vgCreditLimit.Properties.Caption")
        Me.vgCreditLimit.Properties.FieldName = "credit_limit"
        Me.vgCreditLimit.Properties.RowEdit = Me.te_creditLimit
        '
        'vgAdmin
        '
        Me.vgAdmin.IsChildRowsLoaded = True
        Me.vgAdmin.Name = "vgAdmin"
        Me.vgAdmin.Properties.Caption = resources.GetString("vgAdmin.Properties.Caption")
        Me.vgAdmin.Properties.FieldName = "admin_id"
        Me.vgAdmin.Properties.RowEdit = Me.rile_admin
        '
        'vgIBO
        '
        resources.ApplyResources(Me.vgIBO, "vgIBO")
        Me.vgIBO.Name = "vgIBO"
        Me.vgIBO.Properties.Caption = resources.GetString("vgIBO.Properties.Caption")
        Me.vgIBO.Properties.FieldName = "ibo"
        Me.vgIBO.Properties.RowEdit = Me.rime_ibo
        '
        'vgBranch
        '
        Me.vgBranch.Name = "vgBranch"
        Me.vgBranch.Properties.Caption = resources.GetString("vgBranch.Properties.Caption")
        Me.vgBranch.Properties.FieldName = "branchuuid"
        Me.vgBranch.Properties.RowEdit = Me.rile_branchuuid
        '
        'vgContactSource
        '
        Me.vgContactSource.IsChildRowsLoaded = True
        Me.vgContactSource.Name = "vgContactSource"
        Me.vgContactSource.Properties.Caption = resources.GetString("vgContactSource.Properties.Caption")
        Me.vgContactSource.Properties.FieldName = "contactSource"
        Me.vgContactSource.Properties.RowEdit = Me.rile_contactSource
        '
        'vgJobPosition
        '
        Me.vgJobPosition.IsChildRowsLoaded = True
        Me.vgJobPosition.Name = "vgJobPosition"
        Me.vgJobPosition.Properties.Caption = resources.GetString("vgJobPosition.Properties.Caption")
        Me.vgJobPosition.Properties.FieldName = "jobPosition"
        Me.vgJobPosition.Properties.RowEdit = Me.RepositoryItemTextEdit18
        '
        'catAccounting
        '
        Me.catAccounting.Appearance.Font = CType(resources.GetObject("catAccounting.Appearance.Font"), System.Drawing.Font)
        Me.catAccounting.Appearance.Options.UseFont = True
        Me.catAccounting.ChildRows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.vgDebtorCode, Me.vgTerm, Me.vgGSTVerifiedOn, Me.vgGSTNo, Me.vgBizRegNo})
        Me.catAccounting.Name = "catAccounting"
        Me.catAccounting.Properties.Caption = resources.GetString("catAccounting.Properties.Caption")
        '
        'vgDebtorCode
        '
        Me.vgDebtorCode.IsChildRowsLoaded = True
        Me.vgDebtorCode.Name = "vgDebtorCode"
        Me.vgDebtorCode.Properties.Caption = resources.GetString("vgDebtorCode.Properties.Caption")
        Me.vgDebtorCode.Properties.FieldName = "glaccuuid"
        Me.vgDebtorCode.Properties.RowEdit = Me.rigle_debtorCode
        '
        'vgTerm
        '
        Me.vgTerm.IsChildRowsLoaded = True
        Me.vgTerm.Name = "vgTerm"
        Me.vgTerm.Properties.Caption = resources.GetString("vgTerm.Properties.Caption")
        Me.vgTerm.Properties.FieldName = "term"
        Me.vgTerm.Properties.RowEdit = Me.rile_term
        '
        'vgGSTVerifiedOn
        '
        Me.vgGSTVerifiedOn.IsChildRowsLoaded = True
        Me.vgGSTVerifiedOn.Name = "vgGSTVerifiedOn"
        Me.vgGSTVerifiedOn.Properties.Caption = resources.GetString("vgGSTVerifiedOn.Properties.Caption")
        Me.vgGSTVerifiedOn.Properties.FieldName = "gst_verified_on"
        Me.vgGSTVerifiedOn.Properties.RowEdit = Me.de_gstVerifiedOn
        '
        'vgGSTNo
        '
        Me.vgGSTNo.IsChildRowsLoaded = True
        Me.vgGSTNo.Name = "vgGSTNo"
        Me.vgGSTNo.Properties.Caption = resources.GetString("vgGSTNo.Properties.Caption")
        Me.vgGSTNo.Properties.FieldName = "gstno"
        Me.vgGSTNo.Properties.RowEdit = Me.te_gstNo
        '
        'vgBizRegNo
        '
        Me.vgBizRegNo.IsChildRowsLoaded = True
        Me.vgBizRegNo.Name = "vgBizRegNo"
        Me.vgBizRegNo.Properties.Caption = resources.GetString("vgBizRegNo.Properties.Caption")
        Me.vgBizRegNo.Properties.FieldName = "customerbrn"
        Me.vgBizRegNo.Properties.RowEdit = Me.te_bizRegNo
        '
        'catBankInfo1
        '
        Me.catBankInfo1.Appearance.Font = CType(resources.GetObject("catBankInfo1.Appearance.Font"), System.Drawing.Font)
        Me.catBankInfo1.Appearance.Options.UseFont = True
        Me.catBankInfo1.ChildRows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.vgBankName1, Me.vgBankBranch1, Me.vgBankAccHolderName1, Me.vgBankAccNo1})
        Me.catBankInfo1.Name = "catBankInfo1"
        Me.catBankInfo1.Properties.Caption = resources.GetString("catBankInfo1.Properties.Caption")
        '
        'vgBankName1
        '
        Me.vgBankName1.IsChildRowsLoaded = True
        Me.vgBankName1.Name = "vgBankName1"
        Me.vgBankName1.Properties.Caption = resources.GetString("vgBankName1.Properties.Caption")
        Me.vgBankName1.Properties.FieldName = "bank_name"
        Me.vgBankName1.Properties.RowEdit = Me.te_bankName1
        '
        'vgBankBranch1
        '
        Me.vgBankBranch1.IsChildRowsLoaded = True
        Me.vgBankBranch1.Name = "vgBankBranch1"
        Me.vgBankBranch1.Properties.Caption = resources.GetString("vgBankBranch1.Properties.Caption")
        Me.vgBankBranch1.Properties.FieldName = "bank_branch"
        Me.vgBankBranch1.Properties.RowEdit = Me.te_bankBranch1
        '
        'vgBankAccHolderName1
        '
        Me.vgBankAccHolderName1.IsChildRowsLoaded = True
        Me.vgBankAccHolderName1.Name = "vgBankAccHolderName1"
        Me.vgBankAccHolderName1.Properties.Caption = resources.GetString("vgBankAccHolderName1.Properties.Caption")
        Me.vgBankAccHolderName1.Properties.FieldName = "bank_acc_holder_name"
        Me.vgBankAccHolderName1.Properties.RowEdit = Me.te_bankAccHolderName1
        '
        'vgBankAccNo1
        '
        Me.vgBankAccNo1.IsChildRowsLoaded = True
        Me.vgBankAccNo1.Name = "vgBankAccNo1"
        Me.vgBankAccNo1.Properties.Caption = resources.GetString("vgBankAccNo1.Properties.Caption")
        Me.vgBankAccNo1.Properties.FieldName = "bank_acc_no"
        Me.vgBankAccNo1.Properties.RowEdit = Me.te_bankAccNo1
        '
        'catBankInfo2
        '
        Me.catBankInfo2.Appearance.Font = CType(resources.GetObject("catBankInfo2.Appearance.Font"), System.Drawing.Font)
        Me.catBankInfo2.Appearance.Options.UseFont = True
        Me.catBankInfo2.ChildRows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.vgBankName2, Me.vgBankBranch2, Me.vgBankAccHolderName2, Me.vgBankAccNo2})
        Me.catBankInfo2.Name = "catBankInfo2"
        Me.catBankInfo2.Properties.Caption = resources.GetString("catBankInfo2.Properties.Caption")
        '
        'vgBankName2
        '
        Me.vgBankName2.IsChildRowsLoaded = True
        Me.vgBankName2.Name = "vgBankName2"
        Me.vgBankName2.Properties.Caption = resources.GetString("vgBankName2.Properties.Caption")
        Me.vgBankName2.Properties.FieldName = "bank_name2"
        Me.vgBankName2.Properties.RowEdit = Me.te_bankName2
        '
        'vgBankBranch2
        '
        Me.vgBankBranch2.IsChildRowsLoaded = True
        Me.vgBankBranch2.Name = "vgBankBranch2"
        Me.vgBankBranch2.Properties.Caption = resources.GetString("vgBankBranch2.Properties.Caption")
        Me.vgBankBranch2.Properties.FieldName = "bank_branch2"
        Me.vgBankBranch2.Properties.RowEdit = Me.te_bankBranch2
        '
        'vgBankAccHolderName2
        '
        Me.vgBankAccHolderName2.IsChildRowsLoaded = True
        Me.vgBankAccHolderName2.Name = "vgBankAccHolderName2"
        Me.vgBankAccHolderName2.Properties.Caption = resources.GetString("vgBankAccHolderName2.Properties.Caption")
        Me.vgBankAccHolderName2.Properties.FieldName = "bank_acc2_holder_name"
        Me.vgBankAccHolderName2.Properties.RowEdit = Me.te_bankAccHolderName2
        '
        'vgBankAccNo2
        '
        Me.vgBankAccNo2.IsChildRowsLoaded = True
        Me.vgBankAccNo2.Name = "vgBankAccNo2"
        Me.vgBankAccNo2.Properties.Caption = resources.GetString("vgBankAccNo2.Properties.Caption")
        Me.vgBankAccNo2.Properties.FieldName = "bank_acc_no2"
        Me.vgBankAccNo2.Properties.RowEdit = Me.te_bankAccNo2
        '
        'txtEmail
        '
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.Name = "txtEmail"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtMobile
        '
        resources.ApplyResources(Me.txtMobile, "txtMobile")
        Me.txtMobile.Name = "txtMobile"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtICPassport
        '
        resources.ApplyResources(Me.txtICPassport, "txtICPassport")
        Me.txtICPassport.Name = "txtICPassport"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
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
        'tcBottom
        '
        Me.tcBottom.Controls.Add(Me.tCredits)
        Me.tcBottom.Controls.Add(Me.tMembership)
        Me.tcBottom.Controls.Add(Me.tCustGroup)
        Me.tcBottom.Controls.Add(Me.tAppointment)
        Me.tcBottom.Controls.Add(Me.tAssignTo)
        Me.tcBottom.Controls.Add(Me.tService)
        Me.tcBottom.Controls.Add(Me.tAltAddress)
        Me.tcBottom.Controls.Add(Me.tEducation)
        Me.tcBottom.Controls.Add(Me.tVoucher)
        Me.tcBottom.Controls.Add(Me.tCallRecords)
        Me.tcBottom.Controls.Add(Me.TabPage1)
        resources.ApplyResources(Me.tcBottom, "tcBottom")
        Me.tcBottom.Name = "tcBottom"
        Me.tcBottom.SelectedIndex = 0
        '
        'tCredits
        '
        Me.tCredits.Controls.Add(Me.txtCurrentCredit)
        Me.tCredits.Controls.Add(Me.txtRedeemValue)
        Me.tCredits.Controls.Add(Me.Label12)
        Me.tCredits.Controls.Add(Me.btnRedeemHist)
        Me.tCredits.Controls.Add(Me.Label32)
        Me.tCredits.Controls.Add(Me.gcCredits)
        Me.tCredits.Controls.Add(Me.btnPrepaidCreditHistory)
        resources.ApplyResources(Me.tCredits, "tCredits")
        Me.tCredits.Name = "tCredits"
        Me.tCredits.UseVisualStyleBackColor = True
        '
        'txtCurrentCredit
        '
        resources.ApplyResources(Me.txtCurrentCredit, "txtCurrentCredit")
        Me.txtCurrentCredit.Name = "txtCurrentCredit"
        Me.txtCurrentCredit.ReadOnly = True
        '
        'txtRedeemValue
        '
        resources.ApplyResources(Me.txtRedeemValue, "txtRedeemValue")
        Me.txtRedeemValue.Name = "txtRedeemValue"
        Me.txtRedeemValue.ReadOnly = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'btnRedeemHist
        '
        resources.ApplyResources(Me.btnRedeemHist, "btnRedeemHist")
        Me.btnRedeemHist.Name = "btnRedeemHist"
        Me.btnRedeemHist.UseVisualStyleBackColor = True
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'gcCredits
        '
        resources.ApplyResources(Me.gcCredits, "gcCredits")
        Me.gcCredits.MainView = Me.gvCredits
        Me.gcCredits.Name = "gcCredits"
        Me.gcCredits.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvCredits})
        '
        'gvCredits
        '
        Me.gvCredits.GridControl = Me.gcCredits
        Me.gvCredits.IndicatorWidth = 35
        Me.gvCredits.Name = "gvCredits"
        Me.gvCredits.OptionsView.ShowAutoFilterRow = True
        Me.gvCredits.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvCredits.OptionsView.ShowFooter = True
        Me.gvCredits.OptionsView.ShowGroupPanel = False
        '
        'btnPrepaidCreditHistory
        '
        resources.ApplyResources(Me.btnPrepaidCreditHistory, "btnPrepaidCreditHistory")
        Me.btnPrepaidCreditHistory.Name = "btnPrepaidCreditHistory"
        Me.btnPrepaidCreditHistory.UseVisualStyleBackColor = True
        '
        'tMembership
        '
        Me.tMembership.Controls.Add(Me.chkEditMember)
        Me.tMembership.Controls.Add(Me.gcMembership)
        resources.ApplyResources(Me.tMembership, "tMembership")
        Me.tMembership.Name = "tMembership"
        Me.tMembership.UseVisualStyleBackColor = True
        '
        'chkEditMember
        '
        resources.ApplyResources(Me.chkEditMember, "chkEditMember")
        Me.chkEditMember.Name = "chkEditMember"
        Me.chkEditMember.UseVisualStyleBackColor = True
        '
        'gcMembership
        '
        resources.ApplyResources(Me.gcMembership, "gcMembership")
        Me.gcMembership.MainView = Me.gvMembership
        Me.gcMembership.Name = "gcMembership"
        Me.gcMembership.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvMembership})
        '
        'gvMembership
        '
        Me.gvMembership.GridControl = Me.gcMembership
        Me.gvMembership.IndicatorWidth = 35
        Me.gvMembership.Name = "gvMembership"
        Me.gvMembership.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.gvMembership.OptionsSelection.InvertSelection = True
        Me.gvMembership.OptionsSelection.MultiSelect = True
        Me.gvMembership.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvMembership.OptionsView.ShowAutoFilterRow = True
        Me.gvMembership.OptionsView.ShowGroupPanel = False
        '
        'tCustGroup
        '
        Me.tCustGroup.Controls.Add(Me.chkEditContactGroupPayment)
        Me.tCustGroup.Controls.Add(Me.chkEditContactGroup)
        Me.tCustGroup.Controls.Add(Me.btnPayment)
        Me.tCustGroup.Controls.Add(Me.btnNextPayment)
        Me.tCustGroup.Controls.Add(Me.Button1)
        Me.tCustGroup.Controls.Add(Me.btnInvoice)
        Me.tCustGroup.Controls.Add(Me.gcPaymentMatrix)
        Me.tCustGroup.Controls.Add(Me.BtnEditGroup)
        Me.tCustGroup.Controls.Add(Me.gcGroup)
        resources.ApplyResources(Me.tCustGroup, "tCustGroup")
        Me.tCustGroup.Name = "tCustGroup"
        Me.tCustGroup.UseVisualStyleBackColor = True
        '
        'chkEditContactGroupPayment
        '
        resources.ApplyResources(Me.chkEditContactGroupPayment, "chkEditContactGroupPayment")
        Me.chkEditContactGroupPayment.Name = "chkEditContactGroupPayment"
        Me.chkEditContactGroupPayment.UseVisualStyleBackColor = True
        '
        'chkEditContactGroup
        '
        resources.ApplyResources(Me.chkEditContactGroup, "chkEditContactGroup")
        Me.chkEditContactGroup.Name = "chkEditContactGroup"
        Me.chkEditContactGroup.UseVisualStyleBackColor = True
        '
        'btnPayment
        '
        resources.ApplyResources(Me.btnPayment, "btnPayment")
        Me.btnPayment.Name = "btnPayment"
        Me.btnPayment.UseVisualStyleBackColor = True
        '
        'btnNextPayment
        '
        resources.ApplyResources(Me.btnNextPayment, "btnNextPayment")
        Me.btnNextPayment.Name = "btnNextPayment"
        Me.btnNextPayment.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'btnInvoice
        '
        resources.ApplyResources(Me.btnInvoice, "btnInvoice")
        Me.btnInvoice.Name = "btnInvoice"
        Me.btnInvoice.UseVisualStyleBackColor = True
        '
        'gcPaymentMatrix
        '
        resources.ApplyResources(Me.gcPaymentMatrix, "gcPaymentMatrix")
        Me.gcPaymentMatrix.MainView = Me.gvPaymentMatrix
        Me.gcPaymentMatrix.Name = "gcPaymentMatrix"
        Me.gcPaymentMatrix.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPaymentMatrix})
        '
        'gvPaymentMatrix
        '
        Me.gvPaymentMatrix.GridControl = Me.gcPaymentMatrix
        Me.gvPaymentMatrix.IndicatorWidth = 35
        Me.gvPaymentMatrix.Name = "gvPaymentMatrix"
        Me.gvPaymentMatrix.OptionsView.ShowGroupPanel = False
        '
        'BtnEditGroup
        '
        resources.ApplyResources(Me.BtnEditGroup, "BtnEditGroup")
        Me.BtnEditGroup.Name = "BtnEditGroup"
        Me.BtnEditGroup.UseVisualStyleBackColor = True
        '
        'gcGroup
        '
        resources.ApplyResources(Me.gcGroup, "gcGroup")
        Me.gcGroup.MainView = Me.gvGroup
        Me.gcGroup.Name = "gcGroup"
        Me.gcGroup.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvGroup})
        '
        'gvGroup
        '
        Me.gvGroup.GridControl = Me.gcGroup
        Me.gvGroup.IndicatorWidth = 35
        Me.gvGroup.Name = "gvGroup"
        Me.gvGroup.OptionsView.ShowGroupPanel = False
        '
        'tAppointment
        '
        Me.tAppointment.Controls.Add(Me.btnRefresh)
        Me.tAppointment.Controls.Add(Me.btnDailyList)
        Me.tAppointment.Controls.Add(Me.btnCalendar)
        Me.tAppointment.Controls.Add(Me.BtnSaveEvents)
        Me.tAppointment.Controls.Add(Me.gcAppointment)
        resources.ApplyResources(Me.tAppointment, "tAppointment")
        Me.tAppointment.Name = "tAppointment"
        Me.tAppointment.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'btnDailyList
        '
        resources.ApplyResources(Me.btnDailyList, "btnDailyList")
        Me.btnDailyList.Name = "btnDailyList"
        Me.btnDailyList.UseVisualStyleBackColor = True
        '
        'btnCalendar
        '
        resources.ApplyResources(Me.btnCalendar, "btnCalendar")
        Me.btnCalendar.Name = "btnCalendar"
        Me.btnCalendar.UseVisualStyleBackColor = True
        '
        'BtnSaveEvents
        '
        resources.ApplyResources(Me.BtnSaveEvents, "BtnSaveEvents")
        Me.BtnSaveEvents.Name = "BtnSaveEvents"
        Me.BtnSaveEvents.UseVisualStyleBackColor = True
        '
        'gcAppointment
        '
        resources.ApplyResources(Me.gcAppointment, "gcAppointment")
        Me.gcAppointment.MainView = Me.gvAppointment
        Me.gcAppointment.Name = "gcAppointment"
        Me.gcAppointment.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAppointment})
        '
        'gvAppointment
        '
        Me.gvAppointment.GridControl = Me.gcAppointment
        Me.gvAppointment.IndicatorWidth = 35
        Me.gvAppointment.Name = "gvAppointment"
        Me.gvAppointment.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.gvAppointment.OptionsSelection.InvertSelection = True
        Me.gvAppointment.OptionsSelection.MultiSelect = True
        Me.gvAppointment.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvAppointment.OptionsView.ShowAutoFilterRow = True
        Me.gvAppointment.OptionsView.ShowGroupPanel = False
        '
        'tAssignTo
        '
        Me.tAssignTo.Controls.Add(Me.btnEmailSelected)
        Me.tAssignTo.Controls.Add(Me.btnExcludeAdmin)
        Me.tAssignTo.Controls.Add(Me.gcEmployee)
        Me.tAssignTo.Controls.Add(Me.btnEmail)
        Me.tAssignTo.Controls.Add(Me.btnIncludeAdmin)
        Me.tAssignTo.Controls.Add(Me.gcAssignTo)
        resources.ApplyResources(Me.tAssignTo, "tAssignTo")
        Me.tAssignTo.Name = "tAssignTo"
        Me.tAssignTo.UseVisualStyleBackColor = True
        '
        'btnEmailSelected
        '
        resources.ApplyResources(Me.btnEmailSelected, "btnEmailSelected")
        Me.btnEmailSelected.Name = "btnEmailSelected"
        Me.btnEmailSelected.UseVisualStyleBackColor = True
        '
        'btnExcludeAdmin
        '
        resources.ApplyResources(Me.btnExcludeAdmin, "btnExcludeAdmin")
        Me.btnExcludeAdmin.Name = "btnExcludeAdmin"
        Me.btnExcludeAdmin.UseVisualStyleBackColor = True
        '
        'gcEmployee
        '
        resources.ApplyResources(Me.gcEmployee, "gcEmployee")
        Me.gcEmployee.MainView = Me.gvEmployee
        Me.gcEmployee.Name = "gcEmployee"
        Me.gcEmployee.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvEmployee})
        '
        'gvEmployee
        '
        Me.gvEmployee.GridControl = Me.gcEmployee
        Me.gvEmployee.IndicatorWidth = 35
        Me.gvEmployee.Name = "gvEmployee"
        Me.gvEmployee.OptionsSelection.CheckBoxSelectorColumnWidth = 50
        Me.gvEmployee.OptionsSelection.MultiSelect = True
        Me.gvEmployee.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvEmployee.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvEmployee.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvEmployee.OptionsView.ShowAutoFilterRow = True
        Me.gvEmployee.OptionsView.ShowGroupPanel = False
        '
        'btnEmail
        '
        resources.ApplyResources(Me.btnEmail, "btnEmail")
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.UseVisualStyleBackColor = True
        '
        'btnIncludeAdmin
        '
        resources.ApplyResources(Me.btnIncludeAdmin, "btnIncludeAdmin")
        Me.btnIncludeAdmin.Name = "btnIncludeAdmin"
        Me.btnIncludeAdmin.UseVisualStyleBackColor = True
        '
        'gcAssignTo
        '
        resources.ApplyResources(Me.gcAssignTo, "gcAssignTo")
        Me.gcAssignTo.MainView = Me.gvAssignTo
        Me.gcAssignTo.Name = "gcAssignTo"
        Me.gcAssignTo.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAssignTo})
        '
        'gvAssignTo
        '
        Me.gvAssignTo.GridControl = Me.gcAssignTo
        Me.gvAssignTo.IndicatorWidth = 35
        Me.gvAssignTo.Name = "gvAssignTo"
        Me.gvAssignTo.OptionsView.ShowGroupPanel = False
        '
        'tService
        '
        Me.tService.Controls.Add(Me.btnNewHist)
        Me.tService.Controls.Add(Me.btnNewSrvcGroup)
        Me.tService.Controls.Add(Me.gcServHist)
        Me.tService.Controls.Add(Me.btnEditServiceRecordGroup)
        resources.ApplyResources(Me.tService, "tService")
        Me.tService.Name = "tService"
        '
        'btnNewHist
        '
        resources.ApplyResources(Me.btnNewHist, "btnNewHist")
        Me.btnNewHist.Name = "btnNewHist"
        Me.btnNewHist.UseVisualStyleBackColor = True
        '
        'btnNewSrvcGroup
        '
        resources.ApplyResources(Me.btnNewSrvcGroup, "btnNewSrvcGroup")
        Me.btnNewSrvcGroup.Name = "btnNewSrvcGroup"
        Me.btnNewSrvcGroup.UseVisualStyleBackColor = True
        '
        'gcServHist
        '
        resources.ApplyResources(Me.gcServHist, "gcServHist")
        Me.gcServHist.MainView = Me.gvServHist
        Me.gcServHist.Name = "gcServHist"
        Me.gcServHist.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvServHist})
        '
        'gvServHist
        '
        Me.gvServHist.GridControl = Me.gcServHist
        Me.gvServHist.IndicatorWidth = 35
        Me.gvServHist.Name = "gvServHist"
        Me.gvServHist.OptionsView.RowAutoHeight = True
        Me.gvServHist.OptionsView.ShowAutoFilterRow = True
        '
        'btnEditServiceRecordGroup
        '
        resources.ApplyResources(Me.btnEditServiceRecordGroup, "btnEditServiceRecordGroup")
        Me.btnEditServiceRecordGroup.Name = "btnEditServiceRecordGroup"
        Me.btnEditServiceRecordGroup.UseVisualStyleBackColor = True
        '
        'tAltAddress
        '
        Me.tAltAddress.Controls.Add(Me.gcAltContact)
        resources.ApplyResources(Me.tAltAddress, "tAltAddress")
        Me.tAltAddress.Name = "tAltAddress"
        Me.tAltAddress.UseVisualStyleBackColor = True
        '
        'gcAltContact
        '
        Me.gcAltContact.EmbeddedNavigator.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.gcAltContact, "gcAltContact")
        Me.gcAltContact.MainView = Me.gvAltContact
        Me.gcAltContact.Name = "gcAltContact"
        Me.gcAltContact.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAltContact})
        '
        'gvAltContact
        '
        Me.gvAltContact.GridControl = Me.gcAltContact
        Me.gvAltContact.IndicatorWidth = 35
        Me.gvAltContact.Name = "gvAltContact"
        Me.gvAltContact.OptionsView.ShowGroupPanel = False
        Me.gvAltContact.OptionsView.ShowViewCaption = True
        '
        'tEducation
        '
        Me.tEducation.Controls.Add(Me.gcEducation)
        resources.ApplyResources(Me.tEducation, "tEducation")
        Me.tEducation.Name = "tEducation"
        Me.tEducation.UseVisualStyleBackColor = True
        '
        'gcEducation
        '
        resources.ApplyResources(Me.gcEducation, "gcEducation")
        Me.gcEducation.MainView = Me.gvEducation
        Me.gcEducation.Name = "gcEducation"
        Me.gcEducation.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvEducation})
        '
        'gvEducation
        '
        Me.gvEducation.GridControl = Me.gcEducation
        Me.gvEducation.IndicatorWidth = 35
        Me.gvEducation.Name = "gvEducation"
        Me.gvEducation.OptionsView.ShowGroupPanel = False
        '
        'tVoucher
        '
        Me.tVoucher.Controls.Add(Me.gcVoucher)
        resources.ApplyResources(Me.tVoucher, "tVoucher")
        Me.tVoucher.Name = "tVoucher"
        Me.tVoucher.UseVisualStyleBackColor = True
        '
        'gcVoucher
        '
        resources.ApplyResources(Me.gcVoucher, "gcVoucher")
        Me.gcVoucher.MainView = Me.gvVoucher
        Me.gcVoucher.Name = "gcVoucher"
        Me.gcVoucher.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvVoucher})
        '
        'gvVoucher
        '
        Me.gvVoucher.GridControl = Me.gcVoucher
        Me.gvVoucher.IndicatorWidth = 35
        Me.gvVoucher.Name = "gvVoucher"
        Me.gvVoucher.OptionsView.ShowGroupPanel = False
        '
        'tCallRecords
        '
        Me.tCallRecords.Controls.Add(Me.gcCDR)
        resources.ApplyResources(Me.tCallRecords, "tCallRecords")
        Me.tCallRecords.Name = "tCallRecords"
        Me.tCallRecords.UseVisualStyleBackColor = True
        '
        'gcCDR
        '
        resources.ApplyResources(Me.gcCDR, "gcCDR")
        Me.gcCDR.MainView = Me.gvCDR
        Me.gcCDR.Name = "gcCDR"
        Me.gcCDR.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvCDR})
        '
        'gvCDR
        '
        Me.gvCDR.GridControl = Me.gcCDR
        Me.gvCDR.IndicatorWidth = 35
        Me.gvCDR.Name = "gvCDR"
        Me.gvCDR.OptionsBehavior.Editable = False
        Me.gvCDR.OptionsView.ShowAutoFilterRow = True
        Me.gvCDR.OptionsView.ShowGroupPanel = False
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txtPassword)
        Me.TabPage1.Controls.Add(Me.TextBox7)
        Me.TabPage1.Controls.Add(Me.cboGrpPerm)
        Me.TabPage1.Controls.Add(Me.TextBox6)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.Label28)
        Me.TabPage1.Controls.Add(Me.chkEnableLogin)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.Label26)
        Me.TabPage1.Controls.Add(Me.txtUsername)
        Me.TabPage1.Controls.Add(Me.Label27)
        Me.TabPage1.Controls.Add(Me.TextBox5)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'txtPassword
        '
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.ReadOnly = True
        '
        'TextBox7
        '
        resources.ApplyResources(Me.TextBox7, "TextBox7")
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        '
        'cboGrpPerm
        '
        Me.cboGrpPerm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboGrpPerm, "cboGrpPerm")
        Me.cboGrpPerm.FormattingEnabled = True
        Me.cboGrpPerm.Name = "cboGrpPerm"
        '
        'TextBox6
        '
        resources.ApplyResources(Me.TextBox6, "TextBox6")
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'chkEnableLogin
        '
        resources.ApplyResources(Me.chkEnableLogin, "chkEnableLogin")
        Me.chkEnableLogin.Name = "chkEnableLogin"
        Me.chkEnableLogin.UseVisualStyleBackColor = True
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
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'txtUsername
        '
        resources.ApplyResources(Me.txtUsername, "txtUsername")
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.ReadOnly = True
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'TextBox5
        '
        resources.ApplyResources(Me.TextBox5, "TextBox5")
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        '
        'ToolStrip2
        '
        resources.ApplyResources(Me.ToolStrip2, "ToolStrip2")
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsReadFromMyCard, Me.tsBtnNew, Me.tsBtnUpdate, Me.tsBtnReset, Me.tsBtnJobSheet, Me.tsLoadJobSheet, Me.tsBtnRelation, Me.tsAging, Me.tsPuschaseHist, Me.tsBtnDelete})
        Me.ToolStrip2.Name = "ToolStrip2"
        '
        'tsReadFromMyCard
        '
        resources.ApplyResources(Me.tsReadFromMyCard, "tsReadFromMyCard")
        Me.tsReadFromMyCard.Name = "tsReadFromMyCard"
        '
        'tsBtnNew
        '
        resources.ApplyResources(Me.tsBtnNew, "tsBtnNew")
        Me.tsBtnNew.Name = "tsBtnNew"
        Me.tsBtnNew.Tag = "New"
        '
        'tsBtnUpdate
        '
        resources.ApplyResources(Me.tsBtnUpdate, "tsBtnUpdate")
        Me.tsBtnUpdate.Name = "tsBtnUpdate"
        '
        'tsBtnReset
        '
        resources.ApplyResources(Me.tsBtnReset, "tsBtnReset")
        Me.tsBtnReset.Name = "tsBtnReset"
        '
        'tsBtnJobSheet
        '
        resources.ApplyResources(Me.tsBtnJobSheet, "tsBtnJobSheet")
        Me.tsBtnJobSheet.Name = "tsBtnJobSheet"
        '
        'tsLoadJobSheet
        '
        resources.ApplyResources(Me.tsLoadJobSheet, "tsLoadJobSheet")
        Me.tsLoadJobSheet.Name = "tsLoadJobSheet"
        '
        'tsBtnRelation
        '
        resources.ApplyResources(Me.tsBtnRelation, "tsBtnRelation")
        Me.tsBtnRelation.Name = "tsBtnRelation"
        '
        'tsAging
        '
        Me.tsAging.Image = My.Resources.Resources.window_app_list_info_32
        resources.ApplyResources(Me.tsAging, "tsAging")
        Me.tsAging.Name = "tsAging"
        '
        'tsPuschaseHist
        '
        Me.tsPuschaseHist.Image = My.Resources.Resources.window_app_list_info_32
        resources.ApplyResources(Me.tsPuschaseHist, "tsPuschaseHist")
        Me.tsPuschaseHist.Name = "tsPuschaseHist"
        '
        'tsBtnDelete
        '
        resources.ApplyResources(Me.tsBtnDelete, "tsBtnDelete")
        Me.tsBtnDelete.Name = "tsBtnDelete"
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ServicesToolStripMenuItem, Me.ReportToolStripMenuItem, Me.SMSEmailToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'ServicesToolStripMenuItem
        '
        Me.ServicesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsNewTask, Me.tsTasksList, Me.ToolStripMenuItem5, Me.tsNewServiceHistory, Me.tsServiceHistoryList})
        resources.ApplyResources(Me.ServicesToolStripMenuItem, "ServicesToolStripMenuItem")
        Me.ServicesToolStripMenuItem.Name = "ServicesToolStripMenuItem"
        '
        'tsNewTask
        '
        Me.tsNewTask.Name = "tsNewTask"
        resources.ApplyResources(Me.tsNewTask, "tsNewTask")
        '
        'tsTasksList
        '
        Me.tsTasksList.Name = "tsTasksList"
        resources.ApplyResources(Me.tsTasksList, "tsTasksList")
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        '
        'tsNewServiceHistory
        '
        Me.tsNewServiceHistory.Name = "tsNewServiceHistory"
        resources.ApplyResources(Me.tsNewServiceHistory, "tsNewServiceHistory")
        '
        'tsServiceHistoryList
        '
        Me.tsServiceHistoryList.Name = "tsServiceHistoryList"
        resources.ApplyResources(Me.tsServiceHistoryList, "tsServiceHistoryList")
        '
        'ReportToolStripMenuItem
        '
        Me.ReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.COntactInfoToolStripMenuItem, Me.StatementOfAccountToolStripMenuItem, Me.CallDetailRecordsToolStripMenuItem, Me.AgingReportToolStripMenuItem})
        resources.ApplyResources(Me.ReportToolStripMenuItem, "ReportToolStripMenuItem")
        Me.ReportToolStripMenuItem.Name = "ReportToolStripMenuItem"
        '
        'COntactInfoToolStripMenuItem
        '
        Me.COntactInfoToolStripMenuItem.Name = "COntactInfoToolStripMenuItem"
        resources.ApplyResources(Me.COntactInfoToolStripMenuItem, "COntactInfoToolStripMenuItem")
        '
        'StatementOfAccountToolStripMenuItem
        '
        Me.StatementOfAccountToolStripMenuItem.Name = "StatementOfAccountToolStripMenuItem"
        resources.ApplyResources(Me.StatementOfAccountToolStripMenuItem, "StatementOfAccountToolStripMenuItem")
        '
        'CallDetailRecordsToolStripMenuItem
        '
        Me.CallDetailRecordsToolStripMenuItem.Name = "CallDetailRecordsToolStripMenuItem"
        resources.ApplyResources(Me.CallDetailRecordsToolStripMenuItem, "CallDetailRecordsToolStripMenuItem")
        '
        'AgingReportToolStripMenuItem
        '
        Me.AgingReportToolStripMenuItem.Name = "AgingReportToolStripMenuItem"
        resources.ApplyResources(Me.AgingReportToolStripMenuItem, "AgingReportToolStripMenuItem")
        '
        'SMSEmailToolStripMenuItem
        '
        Me.SMSEmailToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SMSToolStripMenuItem, Me.SendContactInfoToolStripMenuItem, Me.EmailToolStripMenuItem})
        resources.ApplyResources(Me.SMSEmailToolStripMenuItem, "SMSEmailToolStripMenuItem")
        Me.SMSEmailToolStripMenuItem.Name = "SMSEmailToolStripMenuItem"
        '
        'SMSToolStripMenuItem
        '
        Me.SMSToolStripMenuItem.Name = "SMSToolStripMenuItem"
        resources.ApplyResources(Me.SMSToolStripMenuItem, "SMSToolStripMenuItem")
        '
        'SendContactInfoToolStripMenuItem
        '
        Me.SendContactInfoToolStripMenuItem.Name = "SendContactInfoToolStripMenuItem"
        resources.ApplyResources(Me.SendContactInfoToolStripMenuItem, "SendContactInfoToolStripMenuItem")
        '
        'EmailToolStripMenuItem
        '
        Me.EmailToolStripMenuItem.Name = "EmailToolStripMenuItem"
        resources.ApplyResources(Me.EmailToolStripMenuItem, "EmailToolStripMenuItem")
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'contactBindS
        '
        Me.contactBindS.DataSource = Me.Welsalix3xDataSet
        Me.contactBindS.Position = 0
        '
        'imgCat
        '
        Me.imgCat.ImageStream = CType(resources.GetObject("imgCat.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgCat.TransparentColor = System.Drawing.Color.Transparent
        Me.imgCat.Images.SetKeyName(0, "memcard.png")
        Me.imgCat.Images.SetKeyName(1, "maleFind.png")
        Me.imgCat.Images.SetKeyName(2, "sms16.png")
        '
        'frmContactEdit
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tsContact)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmContactEdit"
        Me.TopMost = True
        Me.tsContact.ContentPanel.ResumeLayout(False)
        Me.tsContact.TopToolStripPanel.ResumeLayout(False)
        Me.tsContact.TopToolStripPanel.PerformLayout()
        Me.tsContact.ResumeLayout(False)
        Me.tsContact.PerformLayout()
        Me.scPropertygridLeftInfoRight.Panel1.ResumeLayout(False)
        Me.scPropertygridLeftInfoRight.Panel2.ResumeLayout(False)
        Me.scPropertygridLeftInfoRight.Panel2.PerformLayout()
        CType(Me.scPropertygridLeftInfoRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scPropertygridLeftInfoRight.ResumeLayout(False)
        Me.scLeft.Panel1.ResumeLayout(False)
        Me.scLeft.Panel2.ResumeLayout(False)
        CType(Me.scLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scLeft.ResumeLayout(False)
        Me.scTree.Panel1.ResumeLayout(False)
        Me.scTree.Panel1.PerformLayout()
        Me.scTree.Panel2.ResumeLayout(False)
        CType(Me.scTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scTree.ResumeLayout(False)
        CType(Me.pgcContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit1.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemDateEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.te_state, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rile_prepaidBalanceResetFrequency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rilm_country, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemMemoEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rile_country, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rile_contactSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.contactPhoto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rile_debtorCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rile_term, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.de_gstVerifiedOn.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.de_gstVerifiedOn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.te_gstNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.te_bizRegNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.te_bankName1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.te_bankBranch1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.te_bankAccHolderName1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.te_bankAccNo1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.te_bankName2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.te_bankBranch2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.te_bankAccHolderName2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.te_bankAccNo2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rile_memberCategory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rile_memberStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.de_memberDateJoin.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.de_memberDateJoin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.te_creditLimit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.te_prepaidBalanceResetValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rile_gender, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rile_admin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rile_status, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.te_memberRefNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ribe_referrer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ribe_upline, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rile_branchuuid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ribe_sponsor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ribe_recommender, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rime_ibo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rigle_debtorCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemGridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcBottom.ResumeLayout(False)
        Me.tCredits.ResumeLayout(False)
        Me.tCredits.PerformLayout()
        CType(Me.gcCredits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCredits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tMembership.ResumeLayout(False)
        Me.tMembership.PerformLayout()
        CType(Me.gcMembership, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvMembership, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tCustGroup.ResumeLayout(False)
        Me.tCustGroup.PerformLayout()
        CType(Me.gcPaymentMatrix, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPaymentMatrix, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tAppointment.ResumeLayout(False)
        CType(Me.gcAppointment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvAppointment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tAssignTo.ResumeLayout(False)
        CType(Me.gcEmployee, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvEmployee, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcAssignTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvAssignTo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tService.ResumeLayout(False)
        CType(Me.gcServHist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvServHist, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tAltAddress.ResumeLayout(False)
        CType(Me.gcAltContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvAltContact, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tEducation.ResumeLayout(False)
        CType(Me.gcEducation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvEducation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tVoucher.ResumeLayout(False)
        CType(Me.gcVoucher, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvVoucher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tCallRecords.ResumeLayout(False)
        CType(Me.gcCDR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCDR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.contactBindS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
