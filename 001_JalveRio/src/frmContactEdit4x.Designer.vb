Partial Public Class frmContactEdit4x
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContactEdit4x))
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.tsReadFromMyCard = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnNew = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnJobSheet = New System.Windows.Forms.ToolStripButton()
        Me.tsLoadJobSheet = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnRelation = New System.Windows.Forms.ToolStripButton()
        Me.tsAging = New System.Windows.Forms.ToolStripButton()
        Me.tsPuschaseHist = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.ReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContactInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatementOfAccountToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CallDetailRecordsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AgingReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ServicesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsNewTask = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsTasksList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsNewServiceHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsServiceHistoryList = New System.Windows.Forms.ToolStripMenuItem()
        Me.SMSEmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendContactInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.treeContactList = New DevExpress.XtraTreeList.TreeList()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.btnImgFile = New System.Windows.Forms.Button()
        Me.txtCurrentCredit = New System.Windows.Forms.TextBox()
        Me.btnPhoto = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtLastPurchase = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboGrpPerm = New System.Windows.Forms.ComboBox()
        Me.txtMemberCategory = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtMemberTo = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtMemberFr = New System.Windows.Forms.TextBox()
        Me.chkEnableLogin = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtCredit = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.picContact = New System.Windows.Forms.PictureBox()
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.tabContact = New DevExpress.XtraTab.XtraTabPage()
        Me.splitMain = New System.Windows.Forms.SplitContainer()
        Me.vcontact = New DevExpress.XtraVerticalGrid.VGridControl()
        Me.repoSource = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.repoCountry = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.repoGender = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.repoDOB = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.repoDebtorCode = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.repoTerm = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.repoBranch = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.repoDebtorCodeGrid = New DevExpress.XtraEditors.Repository.RepositoryItemGridLookUpEdit()
        Me.RepositoryItemGridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.repoContactStatus = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.row = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties1 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties2 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.rowContactPerson = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.rowIC = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.row1 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties9 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties10 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.rowPhone = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties7 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties8 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.rowEmail = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.rowCountry = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties5 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties6 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.row2 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties11 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties12 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.row16 = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.rowSourceStatus = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties31 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties32 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.categoryAddress = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.row3 = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.row4 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties13 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties14 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.row5 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties15 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties16 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.category1 = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.row11 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties23 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties24 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.row12 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties25 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties26 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.row13 = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.category2 = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.row14 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties27 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties28 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.row15 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties29 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties30 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.vContact2 = New DevExpress.XtraVerticalGrid.VGridControl()
        Me.repoMemCat = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.repoStatus = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.repoMemberJoin = New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit()
        Me.repoAdmin = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.row22 = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.category = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.row6 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties3 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties4 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.row7 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties17 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties18 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.row8 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties19 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties20 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.row9 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties21 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties22 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.row10 = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.category3 = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.row18 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties35 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.MultiEditorRowProperties36 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.row20 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties38 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.category4 = New DevExpress.XtraVerticalGrid.Rows.CategoryRow()
        Me.row21 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.MultiEditorRowProperties39 = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties()
        Me.row17 = New DevExpress.XtraVerticalGrid.Rows.EditorRow()
        Me.tCredits = New DevExpress.XtraTab.XtraTabPage()
        Me.txtRedeemValue = New System.Windows.Forms.TextBox()
        Me.btnRedeemHist = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.btnPrepaidCreditHistory = New System.Windows.Forms.Button()
        Me.gcCredits = New DevExpress.XtraGrid.GridControl()
        Me.gvCredits = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tMembership = New DevExpress.XtraTab.XtraTabPage()
        Me.chkEditMember = New System.Windows.Forms.CheckBox()
        Me.gcMembership = New DevExpress.XtraGrid.GridControl()
        Me.gvMembership = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tCustGroup = New DevExpress.XtraTab.XtraTabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.chkEditContactGroup = New System.Windows.Forms.CheckBox()
        Me.BtnEditGroup = New System.Windows.Forms.Button()
        Me.btnNextPayment = New System.Windows.Forms.Button()
        Me.btnPayment = New System.Windows.Forms.Button()
        Me.gcGroup = New DevExpress.XtraGrid.GridControl()
        Me.gvGroup = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.chkEditContactGroupPayment = New System.Windows.Forms.CheckBox()
        Me.btnInvoice = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.gcPaymentMatrix = New DevExpress.XtraGrid.GridControl()
        Me.gvPaymentMatrix = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tAppointment = New DevExpress.XtraTab.XtraTabPage()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnDailyList = New System.Windows.Forms.Button()
        Me.btnCalendar = New System.Windows.Forms.Button()
        Me.BtnSaveEvents = New System.Windows.Forms.Button()
        Me.gcAppointment = New DevExpress.XtraGrid.GridControl()
        Me.gvAppointment = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tAssignTo = New DevExpress.XtraTab.XtraTabPage()
        Me.btnEmailSelected = New System.Windows.Forms.Button()
        Me.btnExcludeAdmin = New System.Windows.Forms.Button()
        Me.gcEmployee = New DevExpress.XtraGrid.GridControl()
        Me.gvEmployee = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnEmail = New System.Windows.Forms.Button()
        Me.btnIncludeAdmin = New System.Windows.Forms.Button()
        Me.gcAssignTo = New DevExpress.XtraGrid.GridControl()
        Me.gvAssignTo = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tService = New DevExpress.XtraTab.XtraTabPage()
        Me.btnNewHist = New System.Windows.Forms.Button()
        Me.btnNewSrvcGroup = New System.Windows.Forms.Button()
        Me.gcServHist = New DevExpress.XtraGrid.GridControl()
        Me.gvServHist = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnEditServiceRecordGroup = New System.Windows.Forms.Button()
        Me.tAltAddress = New DevExpress.XtraTab.XtraTabPage()
        Me.gcAltContact = New DevExpress.XtraGrid.GridControl()
        Me.gvAltContact = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tEducation = New DevExpress.XtraTab.XtraTabPage()
        Me.gcEducation = New DevExpress.XtraGrid.GridControl()
        Me.gvEducation = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tVoucher = New DevExpress.XtraTab.XtraTabPage()
        Me.gcVoucher = New DevExpress.XtraGrid.GridControl()
        Me.gvVoucher = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tCallRecords = New DevExpress.XtraTab.XtraTabPage()
        Me.gcCDR = New DevExpress.XtraGrid.GridControl()
        Me.gvCDR = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.rowName = New DevExpress.XtraVerticalGrid.Rows.MultiEditorRow()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.BehaviorManager1 = New DevExpress.Utils.Behaviors.BehaviorManager(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer9 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.treeContactList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.picContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl1.SuspendLayout()
        Me.tabContact.SuspendLayout()
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitMain.Panel1.SuspendLayout()
        Me.splitMain.Panel2.SuspendLayout()
        Me.splitMain.SuspendLayout()
        CType(Me.vcontact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoCountry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoGender, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoDOB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoDOB.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoDebtorCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoTerm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoBranch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoDebtorCodeGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemGridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoContactStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.vContact2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoMemCat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoMemberJoin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoMemberJoin.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repoAdmin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tCredits.SuspendLayout()
        CType(Me.gcCredits, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCredits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tMembership.SuspendLayout()
        CType(Me.gcMembership, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvMembership, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tCustGroup.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        CType(Me.gcGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        CType(Me.gcPaymentMatrix, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPaymentMatrix, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BehaviorManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer9.Panel1.SuspendLayout()
        Me.SplitContainer9.Panel2.SuspendLayout()
        Me.SplitContainer9.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsReadFromMyCard, Me.tsBtnNew, Me.tsBtnUpdate, Me.tsBtnJobSheet, Me.tsLoadJobSheet, Me.tsBtnRelation, Me.tsAging, Me.tsPuschaseHist, Me.tsBtnDelete, Me.ReportToolStripMenuItem, Me.ServicesToolStripMenuItem, Me.SMSEmailToolStripMenuItem})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1008, 39)
        Me.ToolStrip2.TabIndex = 3
        '
        'tsReadFromMyCard
        '
        Me.tsReadFromMyCard.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.tsReadFromMyCard.Image = CType(resources.GetObject("tsReadFromMyCard.Image"), System.Drawing.Image)
        Me.tsReadFromMyCard.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsReadFromMyCard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsReadFromMyCard.Name = "tsReadFromMyCard"
        Me.tsReadFromMyCard.Size = New System.Drawing.Size(119, 36)
        Me.tsReadFromMyCard.Text = "Read MyKad"
        '
        'tsBtnNew
        '
        Me.tsBtnNew.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.tsBtnNew.Image = CType(resources.GetObject("tsBtnNew.Image"), System.Drawing.Image)
        Me.tsBtnNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnNew.Name = "tsBtnNew"
        Me.tsBtnNew.Size = New System.Drawing.Size(161, 36)
        Me.tsBtnNew.Tag = "New"
        Me.tsBtnNew.Text = "Save as new contact"
        '
        'tsBtnUpdate
        '
        Me.tsBtnUpdate.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.tsBtnUpdate.Image = CType(resources.GetObject("tsBtnUpdate.Image"), System.Drawing.Image)
        Me.tsBtnUpdate.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnUpdate.Name = "tsBtnUpdate"
        Me.tsBtnUpdate.Size = New System.Drawing.Size(87, 36)
        Me.tsBtnUpdate.Text = "Update"
        '
        'tsBtnJobSheet
        '
        Me.tsBtnJobSheet.Image = CType(resources.GetObject("tsBtnJobSheet.Image"), System.Drawing.Image)
        Me.tsBtnJobSheet.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnJobSheet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnJobSheet.Name = "tsBtnJobSheet"
        Me.tsBtnJobSheet.Size = New System.Drawing.Size(90, 36)
        Me.tsBtnJobSheet.Text = "JobSheet"
        '
        'tsLoadJobSheet
        '
        Me.tsLoadJobSheet.Image = CType(resources.GetObject("tsLoadJobSheet.Image"), System.Drawing.Image)
        Me.tsLoadJobSheet.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsLoadJobSheet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsLoadJobSheet.Name = "tsLoadJobSheet"
        Me.tsLoadJobSheet.Size = New System.Drawing.Size(82, 36)
        Me.tsLoadJobSheet.Text = "Job List"
        '
        'tsBtnRelation
        '
        Me.tsBtnRelation.Image = CType(resources.GetObject("tsBtnRelation.Image"), System.Drawing.Image)
        Me.tsBtnRelation.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnRelation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnRelation.Name = "tsBtnRelation"
        Me.tsBtnRelation.Size = New System.Drawing.Size(86, 36)
        Me.tsBtnRelation.Text = "Relation"
        '
        'tsAging
        '
        Me.tsAging.Image = My.Resources.Resources.window_app_list_info_32
        Me.tsAging.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsAging.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsAging.Name = "tsAging"
        Me.tsAging.Size = New System.Drawing.Size(75, 36)
        Me.tsAging.Text = "Aging"
        '
        'tsPuschaseHist
        '
        Me.tsPuschaseHist.Image = My.Resources.Resources.window_app_list_info_32
        Me.tsPuschaseHist.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsPuschaseHist.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsPuschaseHist.Name = "tsPuschaseHist"
        Me.tsPuschaseHist.Size = New System.Drawing.Size(132, 36)
        Me.tsPuschaseHist.Text = "Purchase History"
        '
        'tsBtnDelete
        '
        Me.tsBtnDelete.Image = CType(resources.GetObject("tsBtnDelete.Image"), System.Drawing.Image)
        Me.tsBtnDelete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnDelete.Name = "tsBtnDelete"
        Me.tsBtnDelete.Size = New System.Drawing.Size(76, 36)
        Me.tsBtnDelete.Text = "Delete"
        '
        'ReportToolStripMenuItem
        '
        Me.ReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContactInfoToolStripMenuItem, Me.StatementOfAccountToolStripMenuItem, Me.CallDetailRecordsToolStripMenuItem, Me.AgingReportToolStripMenuItem})
        Me.ReportToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ReportToolStripMenuItem.Image = CType(resources.GetObject("ReportToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ReportToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ReportToolStripMenuItem.Name = "ReportToolStripMenuItem"
        Me.ReportToolStripMenuItem.Size = New System.Drawing.Size(92, 39)
        Me.ReportToolStripMenuItem.Text = "Report"
        '
        'ContactInfoToolStripMenuItem
        '
        Me.ContactInfoToolStripMenuItem.Name = "ContactInfoToolStripMenuItem"
        Me.ContactInfoToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.ContactInfoToolStripMenuItem.Text = "Individual Contact"
        '
        'StatementOfAccountToolStripMenuItem
        '
        Me.StatementOfAccountToolStripMenuItem.Name = "StatementOfAccountToolStripMenuItem"
        Me.StatementOfAccountToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.StatementOfAccountToolStripMenuItem.Text = "Statement of Account"
        '
        'CallDetailRecordsToolStripMenuItem
        '
        Me.CallDetailRecordsToolStripMenuItem.Name = "CallDetailRecordsToolStripMenuItem"
        Me.CallDetailRecordsToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.CallDetailRecordsToolStripMenuItem.Text = "Call Detail Records"
        '
        'AgingReportToolStripMenuItem
        '
        Me.AgingReportToolStripMenuItem.Name = "AgingReportToolStripMenuItem"
        Me.AgingReportToolStripMenuItem.Size = New System.Drawing.Size(200, 22)
        Me.AgingReportToolStripMenuItem.Text = "Aging Report "
        '
        'ServicesToolStripMenuItem
        '
        Me.ServicesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsNewTask, Me.tsTasksList, Me.ToolStripMenuItem5, Me.tsNewServiceHistory, Me.tsServiceHistoryList})
        Me.ServicesToolStripMenuItem.Image = CType(resources.GetObject("ServicesToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ServicesToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ServicesToolStripMenuItem.Name = "ServicesToolStripMenuItem"
        Me.ServicesToolStripMenuItem.Size = New System.Drawing.Size(77, 39)
        Me.ServicesToolStripMenuItem.Text = "CRM"
        '
        'tsNewTask
        '
        Me.tsNewTask.Name = "tsNewTask"
        Me.tsNewTask.Size = New System.Drawing.Size(126, 22)
        Me.tsNewTask.Text = "New Case"
        '
        'tsTasksList
        '
        Me.tsTasksList.Name = "tsTasksList"
        Me.tsTasksList.Size = New System.Drawing.Size(126, 22)
        Me.tsTasksList.Text = "Case List"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(123, 6)
        '
        'tsNewServiceHistory
        '
        Me.tsNewServiceHistory.Name = "tsNewServiceHistory"
        Me.tsNewServiceHistory.Size = New System.Drawing.Size(126, 22)
        Me.tsNewServiceHistory.Text = "New Task"
        '
        'tsServiceHistoryList
        '
        Me.tsServiceHistoryList.Name = "tsServiceHistoryList"
        Me.tsServiceHistoryList.Size = New System.Drawing.Size(126, 22)
        Me.tsServiceHistoryList.Text = "Task List"
        '
        'SMSEmailToolStripMenuItem
        '
        Me.SMSEmailToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SMSToolStripMenuItem, Me.SendContactInfoToolStripMenuItem, Me.EmailToolStripMenuItem})
        Me.SMSEmailToolStripMenuItem.Image = CType(resources.GetObject("SMSEmailToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SMSEmailToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SMSEmailToolStripMenuItem.Name = "SMSEmailToolStripMenuItem"
        Me.SMSEmailToolStripMenuItem.Size = New System.Drawing.Size(114, 39)
        Me.SMSEmailToolStripMenuItem.Text = "SMS / Email"
        '
        'SMSToolStripMenuItem
        '
        Me.SMSToolStripMenuItem.Name = "SMSToolStripMenuItem"
        Me.SMSToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.SMSToolStripMenuItem.Text = "SMS Marketing"
        '
        'SendContactInfoToolStripMenuItem
        '
        Me.SendContactInfoToolStripMenuItem.Name = "SendContactInfoToolStripMenuItem"
        Me.SendContactInfoToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.SendContactInfoToolStripMenuItem.Text = "Send Contact Info"
        '
        'EmailToolStripMenuItem
        '
        Me.EmailToolStripMenuItem.Name = "EmailToolStripMenuItem"
        Me.EmailToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.EmailToolStripMenuItem.Text = "Email"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 39)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.treeContactList)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(1008, 525)
        Me.SplitContainer1.SplitterDistance = 223
        Me.SplitContainer1.TabIndex = 4
        '
        'treeContactList
        '
        Me.treeContactList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeContactList.IndicatorWidth = 50
        Me.treeContactList.Location = New System.Drawing.Point(0, 0)
        Me.treeContactList.Name = "treeContactList"
        Me.treeContactList.OptionsFilter.ExpandNodesOnFiltering = True
        Me.treeContactList.OptionsFind.AlwaysVisible = True
        Me.treeContactList.OptionsView.ShowAutoFilterRow = True
        Me.treeContactList.Size = New System.Drawing.Size(223, 525)
        Me.treeContactList.TabIndex = 153
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnImgFile)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtCurrentCredit)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnPhoto)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label12)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtLastPurchase)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtPassword)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextBox8)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer2.Panel1.Controls.Add(Me.cboGrpPerm)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtMemberCategory)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextBox9)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label17)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtMemberTo)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label28)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtMemberFr)
        Me.SplitContainer2.Panel1.Controls.Add(Me.chkEnableLogin)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label18)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtCredit)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label19)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label26)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtPhone)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtUsername)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label27)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtName)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextBox10)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.picContact)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.XtraTabControl1)
        Me.SplitContainer2.Size = New System.Drawing.Size(781, 525)
        Me.SplitContainer2.SplitterDistance = 168
        Me.SplitContainer2.TabIndex = 0
        '
        'btnImgFile
        '
        Me.btnImgFile.Image = CType(resources.GetObject("btnImgFile.Image"), System.Drawing.Image)
        Me.btnImgFile.Location = New System.Drawing.Point(169, 59)
        Me.btnImgFile.Name = "btnImgFile"
        Me.btnImgFile.Size = New System.Drawing.Size(45, 45)
        Me.btnImgFile.TabIndex = 178
        Me.btnImgFile.UseVisualStyleBackColor = True
        '
        'txtCurrentCredit
        '
        Me.txtCurrentCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtCurrentCredit.Location = New System.Drawing.Point(280, 137)
        Me.txtCurrentCredit.Name = "txtCurrentCredit"
        Me.txtCurrentCredit.ReadOnly = True
        Me.txtCurrentCredit.Size = New System.Drawing.Size(216, 20)
        Me.txtCurrentCredit.TabIndex = 177
        '
        'btnPhoto
        '
        Me.btnPhoto.Image = CType(resources.GetObject("btnPhoto.Image"), System.Drawing.Image)
        Me.btnPhoto.Location = New System.Drawing.Point(169, 8)
        Me.btnPhoto.Name = "btnPhoto"
        Me.btnPhoto.Size = New System.Drawing.Size(45, 45)
        Me.btnPhoto.TabIndex = 14
        Me.btnPhoto.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(182, 140)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(92, 13)
        Me.Label12.TabIndex = 176
        Me.Label12.Text = "Unpaid Receipt"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLastPurchase
        '
        Me.txtLastPurchase.Location = New System.Drawing.Point(280, 116)
        Me.txtLastPurchase.Name = "txtLastPurchase"
        Me.txtLastPurchase.ReadOnly = True
        Me.txtLastPurchase.Size = New System.Drawing.Size(216, 20)
        Me.txtLastPurchase.TabIndex = 13
        '
        'txtPassword
        '
        Me.txtPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtPassword.Location = New System.Drawing.Point(618, 14)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.ReadOnly = True
        Me.txtPassword.Size = New System.Drawing.Size(136, 20)
        Me.txtPassword.TabIndex = 173
        Me.txtPassword.Visible = False
        '
        'TextBox8
        '
        Me.TextBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.TextBox8.Location = New System.Drawing.Point(618, 100)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.ReadOnly = True
        Me.TextBox8.Size = New System.Drawing.Size(136, 20)
        Me.TextBox8.TabIndex = 168
        Me.TextBox8.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(199, 119)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Last Purchase"
        '
        'cboGrpPerm
        '
        Me.cboGrpPerm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGrpPerm.Enabled = False
        Me.cboGrpPerm.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.cboGrpPerm.FormattingEnabled = True
        Me.cboGrpPerm.Location = New System.Drawing.Point(618, 35)
        Me.cboGrpPerm.Name = "cboGrpPerm"
        Me.cboGrpPerm.Size = New System.Drawing.Size(136, 21)
        Me.cboGrpPerm.TabIndex = 175
        Me.cboGrpPerm.Visible = False
        '
        'txtMemberCategory
        '
        Me.txtMemberCategory.Location = New System.Drawing.Point(280, 74)
        Me.txtMemberCategory.Name = "txtMemberCategory"
        Me.txtMemberCategory.ReadOnly = True
        Me.txtMemberCategory.Size = New System.Drawing.Size(216, 20)
        Me.txtMemberCategory.TabIndex = 11
        '
        'TextBox9
        '
        Me.TextBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.TextBox9.Location = New System.Drawing.Point(618, 79)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.ReadOnly = True
        Me.TextBox9.Size = New System.Drawing.Size(136, 20)
        Me.TextBox9.TabIndex = 166
        Me.TextBox9.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(381, 98)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "to"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label17.Location = New System.Drawing.Point(557, 103)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(55, 13)
        Me.Label17.TabIndex = 167
        Me.Label17.Text = "Referral"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label17.Visible = False
        '
        'txtMemberTo
        '
        Me.txtMemberTo.Location = New System.Drawing.Point(401, 95)
        Me.txtMemberTo.Name = "txtMemberTo"
        Me.txtMemberTo.ReadOnly = True
        Me.txtMemberTo.Size = New System.Drawing.Size(95, 20)
        Me.txtMemberTo.TabIndex = 9
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label28.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label28.Location = New System.Drawing.Point(512, 38)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(100, 13)
        Me.Label28.TabIndex = 174
        Me.Label28.Text = "Permission Group"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label28.Visible = False
        '
        'txtMemberFr
        '
        Me.txtMemberFr.Location = New System.Drawing.Point(280, 95)
        Me.txtMemberFr.Name = "txtMemberFr"
        Me.txtMemberFr.ReadOnly = True
        Me.txtMemberFr.Size = New System.Drawing.Size(95, 20)
        Me.txtMemberFr.TabIndex = 8
        '
        'chkEnableLogin
        '
        Me.chkEnableLogin.AutoSize = True
        Me.chkEnableLogin.Enabled = False
        Me.chkEnableLogin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.chkEnableLogin.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkEnableLogin.Location = New System.Drawing.Point(618, 122)
        Me.chkEnableLogin.Name = "chkEnableLogin"
        Me.chkEnableLogin.Size = New System.Drawing.Size(121, 17)
        Me.chkEnableLogin.TabIndex = 169
        Me.chkEnableLogin.Text = "Enable Online Login"
        Me.chkEnableLogin.UseVisualStyleBackColor = True
        Me.chkEnableLogin.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(229, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Member"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label18.Location = New System.Drawing.Point(546, 82)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(66, 13)
        Me.Label18.TabIndex = 165
        Me.Label18.Text = "Introducer"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label18.Visible = False
        '
        'txtCredit
        '
        Me.txtCredit.Location = New System.Drawing.Point(280, 53)
        Me.txtCredit.Name = "txtCredit"
        Me.txtCredit.ReadOnly = True
        Me.txtCredit.Size = New System.Drawing.Size(95, 20)
        Me.txtCredit.TabIndex = 6
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label19.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label19.Location = New System.Drawing.Point(560, 61)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(52, 13)
        Me.Label19.TabIndex = 163
        Me.Label19.Text = "Branch"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label19.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(240, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Credit"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label26.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label26.Location = New System.Drawing.Point(526, 144)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(87, 13)
        Me.Label26.TabIndex = 170
        Me.Label26.Text = "User Name"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label26.Visible = False
        '
        'txtPhone
        '
        Me.txtPhone.Location = New System.Drawing.Point(280, 32)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.ReadOnly = True
        Me.txtPhone.Size = New System.Drawing.Size(216, 20)
        Me.txtPhone.TabIndex = 4
        '
        'txtUsername
        '
        Me.txtUsername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtUsername.Location = New System.Drawing.Point(618, 139)
        Me.txtUsername.Name = "txtUsername"
        Me.txtUsername.ReadOnly = True
        Me.txtUsername.Size = New System.Drawing.Size(136, 20)
        Me.txtUsername.TabIndex = 171
        Me.txtUsername.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(236, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Phone"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label27.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label27.Location = New System.Drawing.Point(548, 17)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(64, 13)
        Me.Label27.TabIndex = 172
        Me.Label27.Text = "Password"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label27.Visible = False
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(280, 11)
        Me.txtName.Name = "txtName"
        Me.txtName.ReadOnly = True
        Me.txtName.Size = New System.Drawing.Size(216, 20)
        Me.txtName.TabIndex = 2
        '
        'TextBox10
        '
        Me.TextBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.TextBox10.Location = New System.Drawing.Point(618, 58)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.ReadOnly = True
        Me.TextBox10.Size = New System.Drawing.Size(136, 20)
        Me.TextBox10.TabIndex = 164
        Me.TextBox10.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(239, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Name"
        '
        'picContact
        '
        Me.picContact.Image = CType(resources.GetObject("picContact.Image"), System.Drawing.Image)
        Me.picContact.Location = New System.Drawing.Point(13, 8)
        Me.picContact.Name = "picContact"
        Me.picContact.Size = New System.Drawing.Size(150, 150)
        Me.picContact.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picContact.TabIndex = 0
        Me.picContact.TabStop = False
        '
        'XtraTabControl1
        '
        Me.XtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.SelectedTabPage = Me.tabContact
        Me.XtraTabControl1.Size = New System.Drawing.Size(781, 353)
        Me.XtraTabControl1.TabIndex = 0
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tabContact, Me.tCredits, Me.tMembership, Me.tCustGroup, Me.tAppointment, Me.tAssignTo, Me.tService, Me.tAltAddress, Me.tEducation, Me.tVoucher, Me.tCallRecords})
        '
        'tabContact
        '
        Me.tabContact.Controls.Add(Me.splitMain)
        Me.tabContact.Name = "tabContact"
        Me.tabContact.Size = New System.Drawing.Size(775, 325)
        Me.tabContact.Text = "Contact"
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.Location = New System.Drawing.Point(0, 0)
        Me.splitMain.Name = "splitMain"
        '
        'splitMain.Panel1
        '
        Me.splitMain.Panel1.Controls.Add(Me.vcontact)
        '
        'splitMain.Panel2
        '
        Me.splitMain.Panel2.Controls.Add(Me.vContact2)
        Me.splitMain.Size = New System.Drawing.Size(775, 325)
        Me.splitMain.SplitterDistance = 447
        Me.splitMain.TabIndex = 1
        '
        'vcontact
        '
        Me.vcontact.Appearance.Category.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.vcontact.Appearance.Category.BorderColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.vcontact.Appearance.Category.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.vcontact.Appearance.Category.ForeColor = System.Drawing.Color.Black
        Me.vcontact.Appearance.Category.Options.UseBackColor = True
        Me.vcontact.Appearance.Category.Options.UseBorderColor = True
        Me.vcontact.Appearance.Category.Options.UseFont = True
        Me.vcontact.Appearance.Category.Options.UseForeColor = True
        Me.vcontact.Appearance.CategoryExpandButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(179, Byte), Integer))
        Me.vcontact.Appearance.CategoryExpandButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(179, Byte), Integer))
        Me.vcontact.Appearance.CategoryExpandButton.Options.UseBackColor = True
        Me.vcontact.Appearance.CategoryExpandButton.Options.UseBorderColor = True
        Me.vcontact.Appearance.Empty.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.vcontact.Appearance.Empty.BackColor2 = System.Drawing.Color.White
        Me.vcontact.Appearance.Empty.Options.UseBackColor = True
        Me.vcontact.Appearance.ExpandButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.vcontact.Appearance.ExpandButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.vcontact.Appearance.ExpandButton.Options.UseBackColor = True
        Me.vcontact.Appearance.ExpandButton.Options.UseBorderColor = True
        Me.vcontact.Appearance.FocusedCell.BackColor = System.Drawing.Color.White
        Me.vcontact.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.vcontact.Appearance.FocusedCell.Options.UseBackColor = True
        Me.vcontact.Appearance.FocusedCell.Options.UseForeColor = True
        Me.vcontact.Appearance.FocusedRecord.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.vcontact.Appearance.FocusedRecord.Options.UseBackColor = True
        Me.vcontact.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.vcontact.Appearance.FocusedRow.BorderColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(188, Byte), Integer))
        Me.vcontact.Appearance.FocusedRow.ForeColor = System.Drawing.Color.Black
        Me.vcontact.Appearance.FocusedRow.Options.UseBackColor = True
        Me.vcontact.Appearance.FocusedRow.Options.UseBorderColor = True
        Me.vcontact.Appearance.FocusedRow.Options.UseForeColor = True
        Me.vcontact.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.vcontact.Appearance.HideSelectionRow.BorderColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.vcontact.Appearance.HideSelectionRow.ForeColor = System.Drawing.Color.Black
        Me.vcontact.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.vcontact.Appearance.HideSelectionRow.Options.UseBorderColor = True
        Me.vcontact.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.vcontact.Appearance.HorzLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.vcontact.Appearance.HorzLine.Options.UseBackColor = True
        Me.vcontact.Appearance.RecordValue.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.vcontact.Appearance.RecordValue.ForeColor = System.Drawing.Color.Black
        Me.vcontact.Appearance.RecordValue.Options.UseBackColor = True
        Me.vcontact.Appearance.RecordValue.Options.UseForeColor = True
        Me.vcontact.Appearance.RowHeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.vcontact.Appearance.RowHeaderPanel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.vcontact.Appearance.RowHeaderPanel.ForeColor = System.Drawing.Color.Black
        Me.vcontact.Appearance.RowHeaderPanel.Options.UseBackColor = True
        Me.vcontact.Appearance.RowHeaderPanel.Options.UseBorderColor = True
        Me.vcontact.Appearance.RowHeaderPanel.Options.UseForeColor = True
        Me.vcontact.Appearance.VertLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.vcontact.Appearance.VertLine.Options.UseBackColor = True
        Me.vcontact.Cursor = System.Windows.Forms.Cursors.Default
        Me.vcontact.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vcontact.LayoutStyle = DevExpress.XtraVerticalGrid.LayoutViewStyle.SingleRecordView
        Me.vcontact.Location = New System.Drawing.Point(0, 0)
        Me.vcontact.Name = "vcontact"
        Me.vcontact.RecordWidth = 127
        Me.vcontact.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.repoSource, Me.repoCountry, Me.repoGender, Me.repoDOB, Me.repoDebtorCode, Me.repoTerm, Me.repoBranch, Me.repoDebtorCodeGrid, Me.repoContactStatus})
        Me.vcontact.RowHeaderWidth = 73
        Me.vcontact.Rows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.row, Me.rowContactPerson, Me.rowIC, Me.row1, Me.rowPhone, Me.rowEmail, Me.rowCountry, Me.row2, Me.row16, Me.rowSourceStatus, Me.categoryAddress, Me.row3, Me.row4, Me.row5, Me.category1, Me.row11, Me.row12, Me.row13, Me.category2, Me.row14, Me.row15})
        Me.vcontact.Size = New System.Drawing.Size(447, 325)
        Me.vcontact.TabIndex = 0
        '
        'repoSource
        '
        Me.repoSource.AutoHeight = False
        Me.repoSource.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoSource.Name = "repoSource"
        '
        'repoCountry
        '
        Me.repoCountry.AutoHeight = False
        Me.repoCountry.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoCountry.Name = "repoCountry"
        '
        'repoGender
        '
        Me.repoGender.AutoHeight = False
        Me.repoGender.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoGender.Items.AddRange(New Object() {"Male", "Female"})
        Me.repoGender.Name = "repoGender"
        '
        'repoDOB
        '
        Me.repoDOB.AutoHeight = False
        Me.repoDOB.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoDOB.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoDOB.Name = "repoDOB"
        '
        'repoDebtorCode
        '
        Me.repoDebtorCode.AutoHeight = False
        Me.repoDebtorCode.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoDebtorCode.Name = "repoDebtorCode"
        '
        'repoTerm
        '
        Me.repoTerm.AutoHeight = False
        Me.repoTerm.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoTerm.Name = "repoTerm"
        '
        'repoBranch
        '
        Me.repoBranch.AutoHeight = False
        Me.repoBranch.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoBranch.Name = "repoBranch"
        '
        'repoDebtorCodeGrid
        '
        Me.repoDebtorCodeGrid.AutoHeight = False
        Me.repoDebtorCodeGrid.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoDebtorCodeGrid.Name = "repoDebtorCodeGrid"
        Me.repoDebtorCodeGrid.View = Me.RepositoryItemGridLookUpEdit1View
        '
        'RepositoryItemGridLookUpEdit1View
        '
        Me.RepositoryItemGridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.RepositoryItemGridLookUpEdit1View.Name = "RepositoryItemGridLookUpEdit1View"
        Me.RepositoryItemGridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.RepositoryItemGridLookUpEdit1View.OptionsView.ShowAutoFilterRow = True
        Me.RepositoryItemGridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'repoContactStatus
        '
        Me.repoContactStatus.AutoHeight = False
        Me.repoContactStatus.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoContactStatus.Items.AddRange(New Object() {"Active", "Inactive"})
        Me.repoContactStatus.Name = "repoContactStatus"
        '
        'row
        '
        Me.row.Name = "row"
        Me.row.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties1, Me.MultiEditorRowProperties2})
        Me.MultiEditorRowProperties1.Caption = "Salutation"
        Me.MultiEditorRowProperties1.CellWidth = 52
        Me.MultiEditorRowProperties1.FieldName = "salutation"
        Me.MultiEditorRowProperties1.Width = 63
        Me.MultiEditorRowProperties2.Caption = "Name"
        Me.MultiEditorRowProperties2.CellWidth = 166
        Me.MultiEditorRowProperties2.FieldName = "comname"
        Me.MultiEditorRowProperties2.Width = 50
        '
        'rowContactPerson
        '
        Me.rowContactPerson.Name = "rowContactPerson"
        Me.rowContactPerson.Properties.Caption = "P.I.C"
        Me.rowContactPerson.Properties.FieldName = "contact_person"
        '
        'rowIC
        '
        Me.rowIC.Name = "rowIC"
        Me.rowIC.Properties.Caption = "IC/Passport/FIN"
        Me.rowIC.Properties.FieldName = "ic"
        '
        'row1
        '
        Me.row1.Name = "row1"
        Me.row1.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties9, Me.MultiEditorRowProperties10})
        Me.MultiEditorRowProperties9.Caption = "Mobile"
        Me.MultiEditorRowProperties9.FieldName = "office_no"
        Me.MultiEditorRowProperties10.Caption = "Phone2"
        Me.MultiEditorRowProperties10.FieldName = "office_no2"
        '
        'rowPhone
        '
        Me.rowPhone.Name = "rowPhone"
        Me.rowPhone.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties7, Me.MultiEditorRowProperties8})
        Me.MultiEditorRowProperties7.Caption = "Phone3"
        Me.MultiEditorRowProperties7.FieldName = "office_no3"
        Me.MultiEditorRowProperties8.Caption = "Fax"
        Me.MultiEditorRowProperties8.FieldName = "fax_no"
        '
        'rowEmail
        '
        Me.rowEmail.Name = "rowEmail"
        Me.rowEmail.Properties.Caption = "Email"
        Me.rowEmail.Properties.FieldName = "email"
        '
        'rowCountry
        '
        Me.rowCountry.Name = "rowCountry"
        Me.rowCountry.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties5, Me.MultiEditorRowProperties6})
        Me.MultiEditorRowProperties5.Caption = "Nationality"
        Me.MultiEditorRowProperties5.FieldName = "country"
        Me.MultiEditorRowProperties5.Width = 66
        Me.MultiEditorRowProperties6.Caption = "Ethnic"
        Me.MultiEditorRowProperties6.FieldName = "race"
        Me.MultiEditorRowProperties6.Width = 47
        '
        'row2
        '
        Me.row2.Name = "row2"
        Me.row2.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties11, Me.MultiEditorRowProperties12})
        Me.MultiEditorRowProperties11.Caption = "Birthday"
        Me.MultiEditorRowProperties11.FieldName = "dob"
        Me.MultiEditorRowProperties11.RowEdit = Me.repoDOB
        Me.MultiEditorRowProperties12.Caption = "Gender"
        Me.MultiEditorRowProperties12.FieldName = "sex"
        Me.MultiEditorRowProperties12.RowEdit = Me.repoGender
        '
        'row16
        '
        Me.row16.Name = "row16"
        Me.row16.Properties.Caption = "Branch"
        Me.row16.Properties.FieldName = "branchuuid"
        Me.row16.Properties.RowEdit = Me.repoBranch
        '
        'rowSourceStatus
        '
        Me.rowSourceStatus.Name = "rowSourceStatus"
        Me.rowSourceStatus.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties31, Me.MultiEditorRowProperties32})
        Me.MultiEditorRowProperties31.Caption = "Source"
        Me.MultiEditorRowProperties31.FieldName = "sourceuuid"
        Me.MultiEditorRowProperties31.RowEdit = Me.repoSource
        Me.MultiEditorRowProperties32.Caption = "Status"
        Me.MultiEditorRowProperties32.FieldName = "status"
        Me.MultiEditorRowProperties32.RowEdit = Me.repoContactStatus
        '
        'categoryAddress
        '
        Me.categoryAddress.Height = 20
        Me.categoryAddress.Name = "categoryAddress"
        Me.categoryAddress.Properties.Caption = "Address"
        '
        'row3
        '
        Me.row3.Name = "row3"
        Me.row3.Properties.Caption = "Address"
        Me.row3.Properties.FieldName = "add1"
        '
        'row4
        '
        Me.row4.Name = "row4"
        Me.row4.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties13, Me.MultiEditorRowProperties14})
        Me.MultiEditorRowProperties13.Caption = "PostCode"
        Me.MultiEditorRowProperties13.FieldName = "postcode"
        Me.MultiEditorRowProperties14.Caption = "City"
        Me.MultiEditorRowProperties14.FieldName = "city"
        '
        'row5
        '
        Me.row5.Name = "row5"
        Me.row5.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties15, Me.MultiEditorRowProperties16})
        Me.MultiEditorRowProperties15.Caption = "State"
        Me.MultiEditorRowProperties15.FieldName = "state"
        Me.MultiEditorRowProperties16.Caption = "Country"
        Me.MultiEditorRowProperties16.FieldName = "country"
        Me.MultiEditorRowProperties16.RowEdit = Me.repoCountry
        '
        'category1
        '
        Me.category1.Name = "category1"
        Me.category1.Properties.Caption = "Accounting"
        '
        'row11
        '
        Me.row11.Name = "row11"
        Me.row11.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties23, Me.MultiEditorRowProperties24})
        Me.MultiEditorRowProperties23.Caption = "Debtor Code"
        Me.MultiEditorRowProperties23.FieldName = "glaccuuid"
        Me.MultiEditorRowProperties23.RowEdit = Me.repoDebtorCodeGrid
        Me.MultiEditorRowProperties23.Width = 84
        Me.MultiEditorRowProperties24.Caption = "Term"
        Me.MultiEditorRowProperties24.FieldName = "term"
        Me.MultiEditorRowProperties24.RowEdit = Me.repoTerm
        Me.MultiEditorRowProperties24.Width = 55
        '
        'row12
        '
        Me.row12.Name = "row12"
        Me.row12.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties25, Me.MultiEditorRowProperties26})
        Me.MultiEditorRowProperties25.Caption = "GST/SST/VAT"
        Me.MultiEditorRowProperties25.FieldName = "gstno"
        Me.MultiEditorRowProperties25.Width = 84
        Me.MultiEditorRowProperties26.Caption = "Verifed On"
        Me.MultiEditorRowProperties26.FieldName = "gst_verified_on"
        Me.MultiEditorRowProperties26.RowEdit = Me.repoDOB
        Me.MultiEditorRowProperties26.Width = 55
        '
        'row13
        '
        Me.row13.Name = "row13"
        Me.row13.Properties.Caption = "Biz. Reg No."
        Me.row13.Properties.FieldName = "customerbrn"
        '
        'category2
        '
        Me.category2.Name = "category2"
        Me.category2.Properties.Caption = "Bank Info"
        '
        'row14
        '
        Me.row14.Name = "row14"
        Me.row14.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties27, Me.MultiEditorRowProperties28})
        Me.MultiEditorRowProperties27.Caption = "Bank Name1"
        Me.MultiEditorRowProperties27.FieldName = "bank_name"
        Me.MultiEditorRowProperties27.Width = 70
        Me.MultiEditorRowProperties28.Caption = "Branch"
        Me.MultiEditorRowProperties28.FieldName = "bank_branch"
        Me.MultiEditorRowProperties28.Width = 46
        '
        'row15
        '
        Me.row15.Name = "row15"
        Me.row15.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties29, Me.MultiEditorRowProperties30})
        Me.MultiEditorRowProperties29.Caption = "Acc Name 1"
        Me.MultiEditorRowProperties29.FieldName = "bank_acc_holder_name"
        Me.MultiEditorRowProperties30.Caption = "Acc No. 1"
        Me.MultiEditorRowProperties30.FieldName = "bank_acc_no"
        '
        'vContact2
        '
        Me.vContact2.Appearance.Category.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.vContact2.Appearance.Category.BorderColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.vContact2.Appearance.Category.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.vContact2.Appearance.Category.ForeColor = System.Drawing.Color.Black
        Me.vContact2.Appearance.Category.Options.UseBackColor = True
        Me.vContact2.Appearance.Category.Options.UseBorderColor = True
        Me.vContact2.Appearance.Category.Options.UseFont = True
        Me.vContact2.Appearance.Category.Options.UseForeColor = True
        Me.vContact2.Appearance.CategoryExpandButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(179, Byte), Integer))
        Me.vContact2.Appearance.CategoryExpandButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(179, Byte), Integer))
        Me.vContact2.Appearance.CategoryExpandButton.Options.UseBackColor = True
        Me.vContact2.Appearance.CategoryExpandButton.Options.UseBorderColor = True
        Me.vContact2.Appearance.Empty.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.vContact2.Appearance.Empty.BackColor2 = System.Drawing.Color.White
        Me.vContact2.Appearance.Empty.Options.UseBackColor = True
        Me.vContact2.Appearance.ExpandButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.vContact2.Appearance.ExpandButton.BorderColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.vContact2.Appearance.ExpandButton.Options.UseBackColor = True
        Me.vContact2.Appearance.ExpandButton.Options.UseBorderColor = True
        Me.vContact2.Appearance.FocusedCell.BackColor = System.Drawing.Color.White
        Me.vContact2.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.vContact2.Appearance.FocusedCell.Options.UseBackColor = True
        Me.vContact2.Appearance.FocusedCell.Options.UseForeColor = True
        Me.vContact2.Appearance.FocusedRecord.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.vContact2.Appearance.FocusedRecord.Options.UseBackColor = True
        Me.vContact2.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.vContact2.Appearance.FocusedRow.BorderColor = System.Drawing.Color.FromArgb(CType(CType(226, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(188, Byte), Integer))
        Me.vContact2.Appearance.FocusedRow.ForeColor = System.Drawing.Color.Black
        Me.vContact2.Appearance.FocusedRow.Options.UseBackColor = True
        Me.vContact2.Appearance.FocusedRow.Options.UseBorderColor = True
        Me.vContact2.Appearance.FocusedRow.Options.UseForeColor = True
        Me.vContact2.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.vContact2.Appearance.HideSelectionRow.BorderColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(203, Byte), Integer))
        Me.vContact2.Appearance.HideSelectionRow.ForeColor = System.Drawing.Color.Black
        Me.vContact2.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.vContact2.Appearance.HideSelectionRow.Options.UseBorderColor = True
        Me.vContact2.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.vContact2.Appearance.HorzLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.vContact2.Appearance.HorzLine.Options.UseBackColor = True
        Me.vContact2.Appearance.RecordValue.BackColor = System.Drawing.Color.FromArgb(CType(CType(242, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.vContact2.Appearance.RecordValue.ForeColor = System.Drawing.Color.Black
        Me.vContact2.Appearance.RecordValue.Options.UseBackColor = True
        Me.vContact2.Appearance.RecordValue.Options.UseForeColor = True
        Me.vContact2.Appearance.RowHeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.vContact2.Appearance.RowHeaderPanel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(201, Byte), Integer))
        Me.vContact2.Appearance.RowHeaderPanel.ForeColor = System.Drawing.Color.Black
        Me.vContact2.Appearance.RowHeaderPanel.Options.UseBackColor = True
        Me.vContact2.Appearance.RowHeaderPanel.Options.UseBorderColor = True
        Me.vContact2.Appearance.RowHeaderPanel.Options.UseForeColor = True
        Me.vContact2.Appearance.VertLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(209, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.vContact2.Appearance.VertLine.Options.UseBackColor = True
        Me.vContact2.Cursor = System.Windows.Forms.Cursors.Default
        Me.vContact2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.vContact2.LayoutStyle = DevExpress.XtraVerticalGrid.LayoutViewStyle.SingleRecordView
        Me.vContact2.Location = New System.Drawing.Point(0, 0)
        Me.vContact2.Name = "vContact2"
        Me.vContact2.RecordWidth = 99
        Me.vContact2.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.repoMemCat, Me.repoStatus, Me.repoMemberJoin, Me.repoAdmin})
        Me.vContact2.RowHeaderWidth = 101
        Me.vContact2.Rows.AddRange(New DevExpress.XtraVerticalGrid.Rows.BaseRow() {Me.row22, Me.category, Me.row6, Me.row7, Me.row8, Me.row9, Me.row10, Me.category3, Me.row18, Me.row20, Me.category4, Me.row21, Me.row17})
        Me.vContact2.Size = New System.Drawing.Size(324, 325)
        Me.vContact2.TabIndex = 1
        '
        'repoMemCat
        '
        Me.repoMemCat.AutoHeight = False
        Me.repoMemCat.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoMemCat.Name = "repoMemCat"
        '
        'repoStatus
        '
        Me.repoStatus.AutoHeight = False
        Me.repoStatus.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoStatus.Name = "repoStatus"
        '
        'repoMemberJoin
        '
        Me.repoMemberJoin.AutoHeight = False
        Me.repoMemberJoin.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoMemberJoin.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoMemberJoin.Name = "repoMemberJoin"
        '
        'repoAdmin
        '
        Me.repoAdmin.AutoHeight = False
        Me.repoAdmin.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repoAdmin.Name = "repoAdmin"
        '
        'row22
        '
        Me.row22.Name = "row22"
        Me.row22.Properties.Caption = "Remark"
        Me.row22.Properties.FieldName = "remark"
        '
        'category
        '
        Me.category.Name = "category"
        Me.category.Properties.Caption = "Membership"
        '
        'row6
        '
        Me.row6.Name = "row6"
        Me.row6.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties3, Me.MultiEditorRowProperties4})
        Me.MultiEditorRowProperties3.Caption = "Category"
        Me.MultiEditorRowProperties3.FieldName = "membership_category_uuid"
        Me.MultiEditorRowProperties3.RowEdit = Me.repoMemCat
        Me.MultiEditorRowProperties3.Width = 72
        Me.MultiEditorRowProperties4.Caption = "Status"
        Me.MultiEditorRowProperties4.FieldName = "status_desc"
        Me.MultiEditorRowProperties4.RowEdit = Me.repoStatus
        Me.MultiEditorRowProperties4.Width = 73
        '
        'row7
        '
        Me.row7.Name = "row7"
        Me.row7.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties17, Me.MultiEditorRowProperties18})
        Me.MultiEditorRowProperties17.Caption = "Custom No."
        Me.MultiEditorRowProperties17.FieldName = "custom_member_no"
        Me.MultiEditorRowProperties18.Caption = "Join"
        Me.MultiEditorRowProperties18.FieldName = "member_date_elected"
        Me.MultiEditorRowProperties18.RowEdit = Me.repoMemberJoin
        '
        'row8
        '
        Me.row8.Name = "row8"
        Me.row8.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties19, Me.MultiEditorRowProperties20})
        Me.MultiEditorRowProperties19.Caption = "Sponsor"
        Me.MultiEditorRowProperties19.FieldName = "sponsoruuid"
        Me.MultiEditorRowProperties20.Caption = "Recommender"
        Me.MultiEditorRowProperties20.FieldName = "recommenderuuid"
        '
        'row9
        '
        Me.row9.Name = "row9"
        Me.row9.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties21, Me.MultiEditorRowProperties22})
        Me.MultiEditorRowProperties21.Caption = "Upline"
        Me.MultiEditorRowProperties21.FieldName = "uplineuuid"
        Me.MultiEditorRowProperties22.Caption = "Referrer"
        Me.MultiEditorRowProperties22.FieldName = "referral_id"
        '
        'row10
        '
        Me.row10.Height = 16
        Me.row10.Name = "row10"
        Me.row10.Properties.Caption = "Member Ref. No."
        Me.row10.Properties.FieldName = "member_refno"
        '
        'category3
        '
        Me.category3.Name = "category3"
        Me.category3.Properties.Caption = "Employment"
        '
        'row18
        '
        Me.row18.Name = "row18"
        Me.row18.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties35, Me.MultiEditorRowProperties36})
        Me.MultiEditorRowProperties35.Caption = "Job Company"
        Me.MultiEditorRowProperties35.FieldName = "job_company"
        Me.MultiEditorRowProperties36.Caption = "Field"
        Me.MultiEditorRowProperties36.FieldName = "job_field"
        '
        'row20
        '
        Me.row20.Name = "row20"
        Me.row20.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties38})
        Me.MultiEditorRowProperties38.Caption = "Position"
        Me.MultiEditorRowProperties38.FieldName = "job_position"
        '
        'category4
        '
        Me.category4.Name = "category4"
        Me.category4.Properties.Caption = "Credit"
        '
        'row21
        '
        Me.row21.Name = "row21"
        Me.row21.PropertiesCollection.AddRange(New DevExpress.XtraVerticalGrid.Rows.MultiEditorRowProperties() {Me.MultiEditorRowProperties39})
        Me.MultiEditorRowProperties39.Caption = "Admin"
        Me.MultiEditorRowProperties39.FieldName = "adminuuid"
        Me.MultiEditorRowProperties39.RowEdit = Me.repoAdmin
        '
        'row17
        '
        Me.row17.Name = "row17"
        Me.row17.Properties.Caption = "Credit Limit (-1 unlimited)"
        Me.row17.Properties.FieldName = "credit_limit"
        '
        'tCredits
        '
        Me.tCredits.Controls.Add(Me.SplitContainer7)
        Me.tCredits.Name = "tCredits"
        Me.tCredits.Size = New System.Drawing.Size(775, 325)
        Me.tCredits.Text = "Credit"
        '
        'txtRedeemValue
        '
        Me.txtRedeemValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.txtRedeemValue.Location = New System.Drawing.Point(359, 24)
        Me.txtRedeemValue.Name = "txtRedeemValue"
        Me.txtRedeemValue.ReadOnly = True
        Me.txtRedeemValue.Size = New System.Drawing.Size(125, 20)
        Me.txtRedeemValue.TabIndex = 179
        '
        'btnRedeemHist
        '
        Me.btnRedeemHist.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRedeemHist.Location = New System.Drawing.Point(503, 3)
        Me.btnRedeemHist.Name = "btnRedeemHist"
        Me.btnRedeemHist.Size = New System.Drawing.Size(126, 40)
        Me.btnRedeemHist.TabIndex = 181
        Me.btnRedeemHist.Text = "Redemption History"
        Me.btnRedeemHist.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Label32.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label32.Location = New System.Drawing.Point(363, 3)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(120, 13)
        Me.Label32.TabIndex = 180
        Me.Label32.Text = "Redeem Value"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnPrepaidCreditHistory
        '
        Me.btnPrepaidCreditHistory.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnPrepaidCreditHistory.Location = New System.Drawing.Point(3, 3)
        Me.btnPrepaidCreditHistory.Name = "btnPrepaidCreditHistory"
        Me.btnPrepaidCreditHistory.Size = New System.Drawing.Size(126, 40)
        Me.btnPrepaidCreditHistory.TabIndex = 178
        Me.btnPrepaidCreditHistory.Text = "Prepaid Credit History"
        Me.btnPrepaidCreditHistory.UseVisualStyleBackColor = True
        '
        'gcCredits
        '
        Me.gcCredits.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcCredits.Location = New System.Drawing.Point(0, 0)
        Me.gcCredits.MainView = Me.gvCredits
        Me.gcCredits.Name = "gcCredits"
        Me.gcCredits.Size = New System.Drawing.Size(775, 275)
        Me.gcCredits.TabIndex = 162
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
        'tMembership
        '
        Me.tMembership.Controls.Add(Me.SplitContainer8)
        Me.tMembership.Name = "tMembership"
        Me.tMembership.Size = New System.Drawing.Size(775, 325)
        Me.tMembership.Text = "Membership"
        '
        'chkEditMember
        '
        Me.chkEditMember.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkEditMember.AutoSize = True
        Me.chkEditMember.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.chkEditMember.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkEditMember.Location = New System.Drawing.Point(3, 3)
        Me.chkEditMember.Name = "chkEditMember"
        Me.chkEditMember.Size = New System.Drawing.Size(47, 30)
        Me.chkEditMember.TabIndex = 166
        Me.chkEditMember.Text = "Edit"
        Me.chkEditMember.UseVisualStyleBackColor = True
        '
        'gcMembership
        '
        Me.gcMembership.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcMembership.Location = New System.Drawing.Point(0, 0)
        Me.gcMembership.MainView = Me.gvMembership
        Me.gcMembership.Name = "gcMembership"
        Me.gcMembership.Size = New System.Drawing.Size(775, 288)
        Me.gcMembership.TabIndex = 165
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
        Me.tCustGroup.Controls.Add(Me.SplitContainer3)
        Me.tCustGroup.Name = "tCustGroup"
        Me.tCustGroup.Size = New System.Drawing.Size(775, 325)
        Me.tCustGroup.Text = "Group"
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer4)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer3.Size = New System.Drawing.Size(775, 325)
        Me.SplitContainer3.SplitterDistance = 161
        Me.SplitContainer3.TabIndex = 178
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer4.IsSplitterFixed = True
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.chkEditContactGroup)
        Me.SplitContainer4.Panel1.Controls.Add(Me.BtnEditGroup)
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnNextPayment)
        Me.SplitContainer4.Panel1.Controls.Add(Me.btnPayment)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.gcGroup)
        Me.SplitContainer4.Size = New System.Drawing.Size(775, 161)
        Me.SplitContainer4.SplitterDistance = 34
        Me.SplitContainer4.TabIndex = 0
        '
        'chkEditContactGroup
        '
        Me.chkEditContactGroup.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkEditContactGroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkEditContactGroup.Location = New System.Drawing.Point(4, 3)
        Me.chkEditContactGroup.Name = "chkEditContactGroup"
        Me.chkEditContactGroup.Size = New System.Drawing.Size(81, 32)
        Me.chkEditContactGroup.TabIndex = 171
        Me.chkEditContactGroup.Text = "Edit"
        Me.chkEditContactGroup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkEditContactGroup.UseVisualStyleBackColor = True
        '
        'BtnEditGroup
        '
        Me.BtnEditGroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnEditGroup.Location = New System.Drawing.Point(91, 3)
        Me.BtnEditGroup.Name = "BtnEditGroup"
        Me.BtnEditGroup.Size = New System.Drawing.Size(85, 32)
        Me.BtnEditGroup.TabIndex = 170
        Me.BtnEditGroup.Text = "Group"
        Me.BtnEditGroup.UseVisualStyleBackColor = True
        '
        'btnNextPayment
        '
        Me.btnNextPayment.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNextPayment.Location = New System.Drawing.Point(687, 3)
        Me.btnNextPayment.Name = "btnNextPayment"
        Me.btnNextPayment.Size = New System.Drawing.Size(85, 32)
        Me.btnNextPayment.TabIndex = 172
        Me.btnNextPayment.Text = "Next Payment"
        Me.btnNextPayment.UseVisualStyleBackColor = True
        '
        'btnPayment
        '
        Me.btnPayment.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnPayment.Location = New System.Drawing.Point(596, 3)
        Me.btnPayment.Name = "btnPayment"
        Me.btnPayment.Size = New System.Drawing.Size(85, 32)
        Me.btnPayment.TabIndex = 173
        Me.btnPayment.Text = "Payment"
        Me.btnPayment.UseVisualStyleBackColor = True
        '
        'gcGroup
        '
        Me.gcGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcGroup.Location = New System.Drawing.Point(0, 0)
        Me.gcGroup.MainView = Me.gvGroup
        Me.gcGroup.Name = "gcGroup"
        Me.gcGroup.Size = New System.Drawing.Size(775, 123)
        Me.gcGroup.TabIndex = 169
        Me.gcGroup.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvGroup})
        '
        'gvGroup
        '
        Me.gvGroup.GridControl = Me.gcGroup
        Me.gvGroup.IndicatorWidth = 35
        Me.gvGroup.Name = "gvGroup"
        Me.gvGroup.OptionsView.ShowGroupPanel = False
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer5.IsSplitterFixed = True
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.chkEditContactGroupPayment)
        Me.SplitContainer5.Panel1.Controls.Add(Me.btnInvoice)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Button1)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.gcPaymentMatrix)
        Me.SplitContainer5.Size = New System.Drawing.Size(775, 160)
        Me.SplitContainer5.SplitterDistance = 33
        Me.SplitContainer5.TabIndex = 0
        '
        'chkEditContactGroupPayment
        '
        Me.chkEditContactGroupPayment.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkEditContactGroupPayment.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkEditContactGroupPayment.Location = New System.Drawing.Point(4, 1)
        Me.chkEditContactGroupPayment.Name = "chkEditContactGroupPayment"
        Me.chkEditContactGroupPayment.Size = New System.Drawing.Size(81, 32)
        Me.chkEditContactGroupPayment.TabIndex = 176
        Me.chkEditContactGroupPayment.Text = "Edit"
        Me.chkEditContactGroupPayment.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkEditContactGroupPayment.UseVisualStyleBackColor = True
        '
        'btnInvoice
        '
        Me.btnInvoice.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnInvoice.Location = New System.Drawing.Point(592, 1)
        Me.btnInvoice.Name = "btnInvoice"
        Me.btnInvoice.Size = New System.Drawing.Size(85, 32)
        Me.btnInvoice.TabIndex = 174
        Me.btnInvoice.Text = "To Invoice"
        Me.btnInvoice.UseVisualStyleBackColor = True
        Me.btnInvoice.Visible = False
        '
        'Button1
        '
        Me.Button1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button1.Location = New System.Drawing.Point(683, 1)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(85, 32)
        Me.Button1.TabIndex = 175
        Me.Button1.Text = "View Payment"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'gcPaymentMatrix
        '
        Me.gcPaymentMatrix.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcPaymentMatrix.Location = New System.Drawing.Point(0, 0)
        Me.gcPaymentMatrix.MainView = Me.gvPaymentMatrix
        Me.gcPaymentMatrix.Name = "gcPaymentMatrix"
        Me.gcPaymentMatrix.Size = New System.Drawing.Size(775, 123)
        Me.gcPaymentMatrix.TabIndex = 177
        Me.gcPaymentMatrix.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPaymentMatrix})
        '
        'gvPaymentMatrix
        '
        Me.gvPaymentMatrix.GridControl = Me.gcPaymentMatrix
        Me.gvPaymentMatrix.IndicatorWidth = 35
        Me.gvPaymentMatrix.Name = "gvPaymentMatrix"
        Me.gvPaymentMatrix.OptionsView.ShowGroupPanel = False
        '
        'tAppointment
        '
        Me.tAppointment.Controls.Add(Me.SplitContainer9)
        Me.tAppointment.Name = "tAppointment"
        Me.tAppointment.Size = New System.Drawing.Size(775, 325)
        Me.tAppointment.Text = "Appointment"
        '
        'btnRefresh
        '
        Me.btnRefresh.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRefresh.Location = New System.Drawing.Point(3, 3)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(85, 32)
        Me.btnRefresh.TabIndex = 178
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'btnDailyList
        '
        Me.btnDailyList.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnDailyList.Location = New System.Drawing.Point(94, 3)
        Me.btnDailyList.Name = "btnDailyList"
        Me.btnDailyList.Size = New System.Drawing.Size(85, 32)
        Me.btnDailyList.TabIndex = 177
        Me.btnDailyList.Text = "Daily List"
        Me.btnDailyList.UseVisualStyleBackColor = True
        Me.btnDailyList.Visible = False
        '
        'btnCalendar
        '
        Me.btnCalendar.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCalendar.Location = New System.Drawing.Point(185, 3)
        Me.btnCalendar.Name = "btnCalendar"
        Me.btnCalendar.Size = New System.Drawing.Size(85, 32)
        Me.btnCalendar.TabIndex = 176
        Me.btnCalendar.Text = "Calendar"
        Me.btnCalendar.UseVisualStyleBackColor = True
        '
        'BtnSaveEvents
        '
        Me.BtnSaveEvents.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnSaveEvents.Location = New System.Drawing.Point(273, 3)
        Me.BtnSaveEvents.Name = "BtnSaveEvents"
        Me.BtnSaveEvents.Size = New System.Drawing.Size(85, 32)
        Me.BtnSaveEvents.TabIndex = 175
        Me.BtnSaveEvents.Text = "Save"
        Me.BtnSaveEvents.UseVisualStyleBackColor = True
        '
        'gcAppointment
        '
        Me.gcAppointment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcAppointment.Location = New System.Drawing.Point(0, 0)
        Me.gcAppointment.MainView = Me.gvAppointment
        Me.gcAppointment.Name = "gcAppointment"
        Me.gcAppointment.Size = New System.Drawing.Size(775, 284)
        Me.gcAppointment.TabIndex = 174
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
        Me.tAssignTo.Name = "tAssignTo"
        Me.tAssignTo.Size = New System.Drawing.Size(775, 325)
        Me.tAssignTo.Text = "Assign To"
        '
        'btnEmailSelected
        '
        Me.btnEmailSelected.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnEmailSelected.Location = New System.Drawing.Point(352, 200)
        Me.btnEmailSelected.Name = "btnEmailSelected"
        Me.btnEmailSelected.Size = New System.Drawing.Size(70, 90)
        Me.btnEmailSelected.TabIndex = 164
        Me.btnEmailSelected.Text = "Email / SMS to selected"
        Me.btnEmailSelected.UseVisualStyleBackColor = True
        '
        'btnExcludeAdmin
        '
        Me.btnExcludeAdmin.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnExcludeAdmin.Location = New System.Drawing.Point(352, 58)
        Me.btnExcludeAdmin.Name = "btnExcludeAdmin"
        Me.btnExcludeAdmin.Size = New System.Drawing.Size(68, 40)
        Me.btnExcludeAdmin.TabIndex = 166
        Me.btnExcludeAdmin.Text = "<<"
        Me.btnExcludeAdmin.UseVisualStyleBackColor = True
        '
        'gcEmployee
        '
        Me.gcEmployee.Location = New System.Drawing.Point(32, 12)
        Me.gcEmployee.MainView = Me.gvEmployee
        Me.gcEmployee.Name = "gcEmployee"
        Me.gcEmployee.Size = New System.Drawing.Size(314, 287)
        Me.gcEmployee.TabIndex = 168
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
        Me.btnEmail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnEmail.Location = New System.Drawing.Point(352, 104)
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.Size = New System.Drawing.Size(70, 90)
        Me.btnEmail.TabIndex = 163
        Me.btnEmail.Text = "Email / SMS to All"
        Me.btnEmail.UseVisualStyleBackColor = True
        '
        'btnIncludeAdmin
        '
        Me.btnIncludeAdmin.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnIncludeAdmin.Location = New System.Drawing.Point(352, 12)
        Me.btnIncludeAdmin.Name = "btnIncludeAdmin"
        Me.btnIncludeAdmin.Size = New System.Drawing.Size(68, 40)
        Me.btnIncludeAdmin.TabIndex = 165
        Me.btnIncludeAdmin.Text = ">>"
        Me.btnIncludeAdmin.UseVisualStyleBackColor = True
        '
        'gcAssignTo
        '
        Me.gcAssignTo.Location = New System.Drawing.Point(428, 12)
        Me.gcAssignTo.MainView = Me.gvAssignTo
        Me.gcAssignTo.Name = "gcAssignTo"
        Me.gcAssignTo.Size = New System.Drawing.Size(292, 287)
        Me.gcAssignTo.TabIndex = 167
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
        Me.tService.Controls.Add(Me.SplitContainer6)
        Me.tService.Name = "tService"
        Me.tService.Size = New System.Drawing.Size(775, 325)
        Me.tService.Text = "Service Record"
        '
        'btnNewHist
        '
        Me.btnNewHist.Image = CType(resources.GetObject("btnNewHist.Image"), System.Drawing.Image)
        Me.btnNewHist.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNewHist.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNewHist.Location = New System.Drawing.Point(580, 3)
        Me.btnNewHist.Name = "btnNewHist"
        Me.btnNewHist.Size = New System.Drawing.Size(118, 55)
        Me.btnNewHist.TabIndex = 160
        Me.btnNewHist.Text = "New Task"
        Me.btnNewHist.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNewHist.UseVisualStyleBackColor = True
        '
        'btnNewSrvcGroup
        '
        Me.btnNewSrvcGroup.Image = CType(resources.GetObject("btnNewSrvcGroup.Image"), System.Drawing.Image)
        Me.btnNewSrvcGroup.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnNewSrvcGroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNewSrvcGroup.Location = New System.Drawing.Point(8, 3)
        Me.btnNewSrvcGroup.Name = "btnNewSrvcGroup"
        Me.btnNewSrvcGroup.Size = New System.Drawing.Size(118, 55)
        Me.btnNewSrvcGroup.TabIndex = 161
        Me.btnNewSrvcGroup.Text = "New Case"
        Me.btnNewSrvcGroup.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnNewSrvcGroup.UseVisualStyleBackColor = True
        '
        'gcServHist
        '
        Me.gcServHist.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcServHist.Location = New System.Drawing.Point(0, 0)
        Me.gcServHist.MainView = Me.gvServHist
        Me.gcServHist.Name = "gcServHist"
        Me.gcServHist.Size = New System.Drawing.Size(775, 261)
        Me.gcServHist.TabIndex = 163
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
        Me.btnEditServiceRecordGroup.Image = CType(resources.GetObject("btnEditServiceRecordGroup.Image"), System.Drawing.Image)
        Me.btnEditServiceRecordGroup.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnEditServiceRecordGroup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnEditServiceRecordGroup.Location = New System.Drawing.Point(132, 3)
        Me.btnEditServiceRecordGroup.Name = "btnEditServiceRecordGroup"
        Me.btnEditServiceRecordGroup.Size = New System.Drawing.Size(118, 55)
        Me.btnEditServiceRecordGroup.TabIndex = 162
        Me.btnEditServiceRecordGroup.Text = "Edit Case"
        Me.btnEditServiceRecordGroup.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnEditServiceRecordGroup.UseVisualStyleBackColor = True
        '
        'tAltAddress
        '
        Me.tAltAddress.Controls.Add(Me.gcAltContact)
        Me.tAltAddress.Name = "tAltAddress"
        Me.tAltAddress.Size = New System.Drawing.Size(775, 325)
        Me.tAltAddress.Text = "Alt Address"
        '
        'gcAltContact
        '
        Me.gcAltContact.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcAltContact.EmbeddedNavigator.Appearance.Options.UseFont = True
        Me.gcAltContact.Location = New System.Drawing.Point(0, 0)
        Me.gcAltContact.MainView = Me.gvAltContact
        Me.gcAltContact.Name = "gcAltContact"
        Me.gcAltContact.Size = New System.Drawing.Size(775, 325)
        Me.gcAltContact.TabIndex = 161
        Me.gcAltContact.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAltContact})
        '
        'gvAltContact
        '
        Me.gvAltContact.GridControl = Me.gcAltContact
        Me.gvAltContact.IndicatorWidth = 35
        Me.gvAltContact.Name = "gvAltContact"
        Me.gvAltContact.OptionsView.ShowGroupPanel = False
        '
        'tEducation
        '
        Me.tEducation.Controls.Add(Me.gcEducation)
        Me.tEducation.Name = "tEducation"
        Me.tEducation.Size = New System.Drawing.Size(775, 325)
        Me.tEducation.Text = "Education"
        '
        'gcEducation
        '
        Me.gcEducation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcEducation.Location = New System.Drawing.Point(0, 0)
        Me.gcEducation.MainView = Me.gvEducation
        Me.gcEducation.Name = "gcEducation"
        Me.gcEducation.Size = New System.Drawing.Size(775, 325)
        Me.gcEducation.TabIndex = 161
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
        Me.tVoucher.Name = "tVoucher"
        Me.tVoucher.Size = New System.Drawing.Size(775, 325)
        Me.tVoucher.Text = "Voucher"
        '
        'gcVoucher
        '
        Me.gcVoucher.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcVoucher.Location = New System.Drawing.Point(0, 0)
        Me.gcVoucher.MainView = Me.gvVoucher
        Me.gcVoucher.Name = "gcVoucher"
        Me.gcVoucher.Size = New System.Drawing.Size(775, 325)
        Me.gcVoucher.TabIndex = 161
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
        Me.tCallRecords.Name = "tCallRecords"
        Me.tCallRecords.Size = New System.Drawing.Size(775, 325)
        Me.tCallRecords.Text = "Call Record"
        '
        'gcCDR
        '
        Me.gcCDR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcCDR.Location = New System.Drawing.Point(0, 0)
        Me.gcCDR.MainView = Me.gvCDR
        Me.gcCDR.Name = "gcCDR"
        Me.gcCDR.Size = New System.Drawing.Size(775, 325)
        Me.gcCDR.TabIndex = 162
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
        'rowName
        '
        Me.rowName.Name = "rowName"
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer6.IsSplitterFixed = True
        Me.SplitContainer6.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.btnNewSrvcGroup)
        Me.SplitContainer6.Panel1.Controls.Add(Me.btnNewHist)
        Me.SplitContainer6.Panel1.Controls.Add(Me.btnEditServiceRecordGroup)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.gcServHist)
        Me.SplitContainer6.Size = New System.Drawing.Size(775, 325)
        Me.SplitContainer6.SplitterDistance = 60
        Me.SplitContainer6.TabIndex = 164
        '
        'SplitContainer7
        '
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer7.IsSplitterFixed = True
        Me.SplitContainer7.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer7.Name = "SplitContainer7"
        Me.SplitContainer7.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.btnPrepaidCreditHistory)
        Me.SplitContainer7.Panel1.Controls.Add(Me.txtRedeemValue)
        Me.SplitContainer7.Panel1.Controls.Add(Me.Label32)
        Me.SplitContainer7.Panel1.Controls.Add(Me.btnRedeemHist)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.gcCredits)
        Me.SplitContainer7.Size = New System.Drawing.Size(775, 325)
        Me.SplitContainer7.SplitterDistance = 46
        Me.SplitContainer7.TabIndex = 182
        '
        'SplitContainer8
        '
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer8.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer8.IsSplitterFixed = True
        Me.SplitContainer8.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer8.Name = "SplitContainer8"
        Me.SplitContainer8.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.chkEditMember)
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.gcMembership)
        Me.SplitContainer8.Size = New System.Drawing.Size(775, 325)
        Me.SplitContainer8.SplitterDistance = 33
        Me.SplitContainer8.TabIndex = 167
        '
        'SplitContainer9
        '
        Me.SplitContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer9.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer9.IsSplitterFixed = True
        Me.SplitContainer9.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer9.Name = "SplitContainer9"
        Me.SplitContainer9.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer9.Panel1
        '
        Me.SplitContainer9.Panel1.Controls.Add(Me.btnRefresh)
        Me.SplitContainer9.Panel1.Controls.Add(Me.BtnSaveEvents)
        Me.SplitContainer9.Panel1.Controls.Add(Me.btnDailyList)
        Me.SplitContainer9.Panel1.Controls.Add(Me.btnCalendar)
        '
        'SplitContainer9.Panel2
        '
        Me.SplitContainer9.Panel2.Controls.Add(Me.gcAppointment)
        Me.SplitContainer9.Size = New System.Drawing.Size(775, 325)
        Me.SplitContainer9.SplitterDistance = 37
        Me.SplitContainer9.TabIndex = 179
        '
        'frmContactEdit4x
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 564)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmContactEdit4x"
        Me.Text = "Contact"
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.treeContactList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.picContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl1.ResumeLayout(False)
        Me.tabContact.ResumeLayout(False)
        Me.splitMain.Panel1.ResumeLayout(False)
        Me.splitMain.Panel2.ResumeLayout(False)
        CType(Me.splitMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitMain.ResumeLayout(False)
        CType(Me.vcontact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoCountry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoGender, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoDOB.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoDOB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoDebtorCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoTerm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoBranch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoDebtorCodeGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemGridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoContactStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.vContact2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoMemCat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoMemberJoin.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoMemberJoin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repoAdmin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tCredits.ResumeLayout(False)
        CType(Me.gcCredits, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCredits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tMembership.ResumeLayout(False)
        CType(Me.gcMembership, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvMembership, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tCustGroup.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        CType(Me.gcGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        CType(Me.gcPaymentMatrix, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPaymentMatrix, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BehaviorManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel1.PerformLayout()
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer7.ResumeLayout(False)
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel1.PerformLayout()
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer8.ResumeLayout(False)
        Me.SplitContainer9.Panel1.ResumeLayout(False)
        Me.SplitContainer9.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer9.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
