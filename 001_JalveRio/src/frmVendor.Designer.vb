<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVendor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVendor))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.gcVendor = New DevExpress.XtraGrid.GridControl()
        Me.gvVendor = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tcVendor = New System.Windows.Forms.TabControl()
        Me.tpGeneralInfo = New System.Windows.Forms.TabPage()
        Me.dtpGSTDateVerified = New System.Windows.Forms.DateTimePicker()
        Me.lblGSTDateVeri = New System.Windows.Forms.Label()
        Me.lblVendorBRN = New System.Windows.Forms.Label()
        Me.txtVendorBRN = New System.Windows.Forms.TextBox()
        Me.gbTerminate = New System.Windows.Forms.GroupBox()
        Me.txtTerminateReason = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.chkTerminate = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtLead = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cboTerms = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.chkNoReturn = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtApproveReason = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkApproved = New System.Windows.Forms.CheckBox()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtTaxID = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtWeb = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMobile = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboSalutation = New System.Windows.Forms.ComboBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.txtPersonInCharge = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtVendorCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tpAccounting = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.leUtilsVendor = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnSetup = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tpAddress = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.btnSameAsPayTo = New System.Windows.Forms.Button()
        Me.txtOrderMobile = New System.Windows.Forms.TextBox()
        Me.txtOrderPhone = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtOrderFax = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtOrderWeb = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtOrderEmail = New System.Windows.Forms.TextBox()
        Me.cboOrderCountry = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.txtOrderPostcode = New System.Windows.Forms.TextBox()
        Me.txtOrderName = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtOrderCompanyName = New System.Windows.Forms.TextBox()
        Me.txtOrderState = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtOrderCity = New System.Windows.Forms.TextBox()
        Me.txtOrderAddress1 = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtOrderAddress3 = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.txtOrderAddress2 = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cboCountry = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtPostcode = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtAddress3 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtAddress2 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtAddress1 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.tpItemsSupplied = New System.Windows.Forms.TabPage()
        Me.ToolStripContainer2 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lblItem = New System.Windows.Forms.Label()
        Me.glueItemName_suggest = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.gvItemName_suggest = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.dtpToDate = New System.Windows.Forms.DateTimePicker()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.dtpFromDate = New System.Windows.Forms.DateTimePicker()
        Me.cboCurrency = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtPrice = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.lblVendorNotSaved = New System.Windows.Forms.Label()
        Me.gcVendorItem = New DevExpress.XtraGrid.GridControl()
        Me.gvVendorItem = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tsVendorItem = New System.Windows.Forms.ToolStrip()
        Me.tsAddItem = New System.Windows.Forms.ToolStripButton()
        Me.tsUpdateItem = New System.Windows.Forms.ToolStripButton()
        Me.tsDeleteItem = New System.Windows.Forms.ToolStripButton()
        Me.tsNewItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.Save = New System.Windows.Forms.Button()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.gcVendor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvVendor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcVendor.SuspendLayout()
        Me.tpGeneralInfo.SuspendLayout()
        Me.gbTerminate.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tpAccounting.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.leUtilsVendor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAddress.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.tpItemsSupplied.SuspendLayout()
        Me.ToolStripContainer2.ContentPanel.SuspendLayout()
        Me.ToolStripContainer2.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.glueItemName_suggest.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemName_suggest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcVendorItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvVendorItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsVendorItem.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer2)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcVendor)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.tcVendor)
        '
        'gcVendor
        '
        resources.ApplyResources(Me.gcVendor, "gcVendor")
        Me.gcVendor.MainView = Me.gvVendor
        Me.gcVendor.Name = "gcVendor"
        Me.gcVendor.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvVendor})
        '
        'gvVendor
        '
        Me.gvVendor.GridControl = Me.gcVendor
        Me.gvVendor.IndicatorWidth = 50
        Me.gvVendor.Name = "gvVendor"
        Me.gvVendor.OptionsBehavior.Editable = False
        Me.gvVendor.OptionsFind.AlwaysVisible = True
        Me.gvVendor.OptionsSelection.CheckBoxSelectorColumnWidth = 20
        Me.gvVendor.OptionsView.ShowAutoFilterRow = True
        '
        'tcVendor
        '
        Me.tcVendor.Controls.Add(Me.tpGeneralInfo)
        Me.tcVendor.Controls.Add(Me.tpAccounting)
        Me.tcVendor.Controls.Add(Me.tpAddress)
        Me.tcVendor.Controls.Add(Me.tpItemsSupplied)
        resources.ApplyResources(Me.tcVendor, "tcVendor")
        Me.tcVendor.Name = "tcVendor"
        Me.tcVendor.SelectedIndex = 0
        '
        'tpGeneralInfo
        '
        Me.tpGeneralInfo.Controls.Add(Me.dtpGSTDateVerified)
        Me.tpGeneralInfo.Controls.Add(Me.lblGSTDateVeri)
        Me.tpGeneralInfo.Controls.Add(Me.lblVendorBRN)
        Me.tpGeneralInfo.Controls.Add(Me.txtVendorBRN)
        Me.tpGeneralInfo.Controls.Add(Me.gbTerminate)
        Me.tpGeneralInfo.Controls.Add(Me.GroupBox1)
        Me.tpGeneralInfo.Controls.Add(Me.GroupBox2)
        Me.tpGeneralInfo.Controls.Add(Me.txtRemark)
        Me.tpGeneralInfo.Controls.Add(Me.Label9)
        Me.tpGeneralInfo.Controls.Add(Me.txtTaxID)
        Me.tpGeneralInfo.Controls.Add(Me.Label8)
        Me.tpGeneralInfo.Controls.Add(Me.txtWeb)
        Me.tpGeneralInfo.Controls.Add(Me.Label7)
        Me.tpGeneralInfo.Controls.Add(Me.txtEmail)
        Me.tpGeneralInfo.Controls.Add(Me.Label6)
        Me.tpGeneralInfo.Controls.Add(Me.txtFax)
        Me.tpGeneralInfo.Controls.Add(Me.Label5)
        Me.tpGeneralInfo.Controls.Add(Me.txtMobile)
        Me.tpGeneralInfo.Controls.Add(Me.Label4)
        Me.tpGeneralInfo.Controls.Add(Me.txtPhone)
        Me.tpGeneralInfo.Controls.Add(Me.Label3)
        Me.tpGeneralInfo.Controls.Add(Me.cboSalutation)
        Me.tpGeneralInfo.Controls.Add(Me.Label74)
        Me.tpGeneralInfo.Controls.Add(Me.txtPersonInCharge)
        Me.tpGeneralInfo.Controls.Add(Me.Label2)
        Me.tpGeneralInfo.Controls.Add(Me.txtVendorCode)
        Me.tpGeneralInfo.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.tpGeneralInfo, "tpGeneralInfo")
        Me.tpGeneralInfo.Name = "tpGeneralInfo"
        Me.tpGeneralInfo.UseVisualStyleBackColor = True
        '
        'dtpGSTDateVerified
        '
        resources.ApplyResources(Me.dtpGSTDateVerified, "dtpGSTDateVerified")
        Me.dtpGSTDateVerified.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpGSTDateVerified.Name = "dtpGSTDateVerified"
        '
        'lblGSTDateVeri
        '
        resources.ApplyResources(Me.lblGSTDateVeri, "lblGSTDateVeri")
        Me.lblGSTDateVeri.Name = "lblGSTDateVeri"
        '
        'lblVendorBRN
        '
        resources.ApplyResources(Me.lblVendorBRN, "lblVendorBRN")
        Me.lblVendorBRN.Name = "lblVendorBRN"
        '
        'txtVendorBRN
        '
        resources.ApplyResources(Me.txtVendorBRN, "txtVendorBRN")
        Me.txtVendorBRN.Name = "txtVendorBRN"
        '
        'gbTerminate
        '
        Me.gbTerminate.Controls.Add(Me.txtTerminateReason)
        Me.gbTerminate.Controls.Add(Me.Label12)
        Me.gbTerminate.Controls.Add(Me.chkTerminate)
        resources.ApplyResources(Me.gbTerminate, "gbTerminate")
        Me.gbTerminate.Name = "gbTerminate"
        Me.gbTerminate.TabStop = False
        '
        'txtTerminateReason
        '
        resources.ApplyResources(Me.txtTerminateReason, "txtTerminateReason")
        Me.txtTerminateReason.Name = "txtTerminateReason"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'chkTerminate
        '
        resources.ApplyResources(Me.chkTerminate, "chkTerminate")
        Me.chkTerminate.Name = "chkTerminate"
        Me.chkTerminate.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtLead)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.cboTerms)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.chkNoReturn)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'txtLead
        '
        resources.ApplyResources(Me.txtLead, "txtLead")
        Me.txtLead.Name = "txtLead"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'cboTerms
        '
        Me.cboTerms.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTerms.FormattingEnabled = True
        resources.ApplyResources(Me.cboTerms, "cboTerms")
        Me.cboTerms.Name = "cboTerms"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'chkNoReturn
        '
        resources.ApplyResources(Me.chkNoReturn, "chkNoReturn")
        Me.chkNoReturn.Name = "chkNoReturn"
        Me.chkNoReturn.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtApproveReason)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.chkApproved)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'txtApproveReason
        '
        resources.ApplyResources(Me.txtApproveReason, "txtApproveReason")
        Me.txtApproveReason.Name = "txtApproveReason"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'chkApproved
        '
        resources.ApplyResources(Me.chkApproved, "chkApproved")
        Me.chkApproved.Name = "chkApproved"
        Me.chkApproved.UseVisualStyleBackColor = True
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtTaxID
        '
        resources.ApplyResources(Me.txtTaxID, "txtTaxID")
        Me.txtTaxID.Name = "txtTaxID"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtWeb
        '
        resources.ApplyResources(Me.txtWeb, "txtWeb")
        Me.txtWeb.Name = "txtWeb"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtEmail
        '
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.Name = "txtEmail"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtFax
        '
        resources.ApplyResources(Me.txtFax, "txtFax")
        Me.txtFax.Name = "txtFax"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtMobile
        '
        resources.ApplyResources(Me.txtMobile, "txtMobile")
        Me.txtMobile.Name = "txtMobile"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtPhone
        '
        resources.ApplyResources(Me.txtPhone, "txtPhone")
        Me.txtPhone.Name = "txtPhone"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cboSalutation
        '
        Me.cboSalutation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSalutation.FormattingEnabled = True
        Me.cboSalutation.Items.AddRange(New Object() {resources.GetString("cboSalutation.Items"), resources.GetString("cboSalutation.Items1")})
        resources.ApplyResources(Me.cboSalutation, "cboSalutation")
        Me.cboSalutation.Name = "cboSalutation"
        '
        'Label74
        '
        resources.ApplyResources(Me.Label74, "Label74")
        Me.Label74.Name = "Label74"
        '
        'txtPersonInCharge
        '
        resources.ApplyResources(Me.txtPersonInCharge, "txtPersonInCharge")
        Me.txtPersonInCharge.Name = "txtPersonInCharge"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtVendorCode
        '
        resources.ApplyResources(Me.txtVendorCode, "txtVendorCode")
        Me.txtVendorCode.Name = "txtVendorCode"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tpAccounting
        '
        Me.tpAccounting.Controls.Add(Me.GroupBox4)
        resources.ApplyResources(Me.tpAccounting, "tpAccounting")
        Me.tpAccounting.Name = "tpAccounting"
        Me.tpAccounting.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.leUtilsVendor)
        Me.GroupBox4.Controls.Add(Me.btnSetup)
        Me.GroupBox4.Controls.Add(Me.Label14)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'leUtilsVendor
        '
        resources.ApplyResources(Me.leUtilsVendor, "leUtilsVendor")
        Me.leUtilsVendor.Name = "leUtilsVendor"
        Me.leUtilsVendor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leUtilsVendor.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leUtilsVendor.Properties.NullText = resources.GetString("leUtilsVendor.Properties.NullText")
        Me.leUtilsVendor.Properties.View = Me.GridView1
        '
        'GridView1
        '
        Me.GridView1.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView1.OptionsView.ShowAutoFilterRow = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'btnSetup
        '
        resources.ApplyResources(Me.btnSetup, "btnSetup")
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.UseVisualStyleBackColor = True
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'tpAddress
        '
        Me.tpAddress.Controls.Add(Me.GroupBox6)
        Me.tpAddress.Controls.Add(Me.GroupBox5)
        resources.ApplyResources(Me.tpAddress, "tpAddress")
        Me.tpAddress.Name = "tpAddress"
        Me.tpAddress.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btnSameAsPayTo)
        Me.GroupBox6.Controls.Add(Me.txtOrderMobile)
        Me.GroupBox6.Controls.Add(Me.txtOrderPhone)
        Me.GroupBox6.Controls.Add(Me.Label32)
        Me.GroupBox6.Controls.Add(Me.Label33)
        Me.GroupBox6.Controls.Add(Me.txtOrderFax)
        Me.GroupBox6.Controls.Add(Me.Label34)
        Me.GroupBox6.Controls.Add(Me.txtOrderWeb)
        Me.GroupBox6.Controls.Add(Me.Label35)
        Me.GroupBox6.Controls.Add(Me.Label36)
        Me.GroupBox6.Controls.Add(Me.txtOrderEmail)
        Me.GroupBox6.Controls.Add(Me.cboOrderCountry)
        Me.GroupBox6.Controls.Add(Me.Label31)
        Me.GroupBox6.Controls.Add(Me.txtOrderPostcode)
        Me.GroupBox6.Controls.Add(Me.txtOrderName)
        Me.GroupBox6.Controls.Add(Me.Label25)
        Me.GroupBox6.Controls.Add(Me.txtOrderCompanyName)
        Me.GroupBox6.Controls.Add(Me.txtOrderState)
        Me.GroupBox6.Controls.Add(Me.Label23)
        Me.GroupBox6.Controls.Add(Me.Label26)
        Me.GroupBox6.Controls.Add(Me.Label24)
        Me.GroupBox6.Controls.Add(Me.txtOrderCity)
        Me.GroupBox6.Controls.Add(Me.txtOrderAddress1)
        Me.GroupBox6.Controls.Add(Me.Label27)
        Me.GroupBox6.Controls.Add(Me.Label30)
        Me.GroupBox6.Controls.Add(Me.txtOrderAddress3)
        Me.GroupBox6.Controls.Add(Me.Label29)
        Me.GroupBox6.Controls.Add(Me.Label28)
        Me.GroupBox6.Controls.Add(Me.txtOrderAddress2)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'btnSameAsPayTo
        '
        resources.ApplyResources(Me.btnSameAsPayTo, "btnSameAsPayTo")
        Me.btnSameAsPayTo.Name = "btnSameAsPayTo"
        Me.btnSameAsPayTo.UseVisualStyleBackColor = True
        '
        'txtOrderMobile
        '
        resources.ApplyResources(Me.txtOrderMobile, "txtOrderMobile")
        Me.txtOrderMobile.Name = "txtOrderMobile"
        '
        'txtOrderPhone
        '
        resources.ApplyResources(Me.txtOrderPhone, "txtOrderPhone")
        Me.txtOrderPhone.Name = "txtOrderPhone"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'txtOrderFax
        '
        resources.ApplyResources(Me.txtOrderFax, "txtOrderFax")
        Me.txtOrderFax.Name = "txtOrderFax"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'txtOrderWeb
        '
        resources.ApplyResources(Me.txtOrderWeb, "txtOrderWeb")
        Me.txtOrderWeb.Name = "txtOrderWeb"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'txtOrderEmail
        '
        resources.ApplyResources(Me.txtOrderEmail, "txtOrderEmail")
        Me.txtOrderEmail.Name = "txtOrderEmail"
        '
        'cboOrderCountry
        '
        Me.cboOrderCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOrderCountry.FormattingEnabled = True
        resources.ApplyResources(Me.cboOrderCountry, "cboOrderCountry")
        Me.cboOrderCountry.Name = "cboOrderCountry"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'txtOrderPostcode
        '
        resources.ApplyResources(Me.txtOrderPostcode, "txtOrderPostcode")
        Me.txtOrderPostcode.Name = "txtOrderPostcode"
        '
        'txtOrderName
        '
        resources.ApplyResources(Me.txtOrderName, "txtOrderName")
        Me.txtOrderName.Name = "txtOrderName"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'txtOrderCompanyName
        '
        resources.ApplyResources(Me.txtOrderCompanyName, "txtOrderCompanyName")
        Me.txtOrderCompanyName.Name = "txtOrderCompanyName"
        '
        'txtOrderState
        '
        resources.ApplyResources(Me.txtOrderState, "txtOrderState")
        Me.txtOrderState.Name = "txtOrderState"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'txtOrderCity
        '
        resources.ApplyResources(Me.txtOrderCity, "txtOrderCity")
        Me.txtOrderCity.Name = "txtOrderCity"
        '
        'txtOrderAddress1
        '
        resources.ApplyResources(Me.txtOrderAddress1, "txtOrderAddress1")
        Me.txtOrderAddress1.Name = "txtOrderAddress1"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'txtOrderAddress3
        '
        resources.ApplyResources(Me.txtOrderAddress3, "txtOrderAddress3")
        Me.txtOrderAddress3.Name = "txtOrderAddress3"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'txtOrderAddress2
        '
        resources.ApplyResources(Me.txtOrderAddress2, "txtOrderAddress2")
        Me.txtOrderAddress2.Name = "txtOrderAddress2"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cboCountry)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.txtPostcode)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.txtState)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.txtCity)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.txtAddress3)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.txtAddress2)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.txtAddress1)
        Me.GroupBox5.Controls.Add(Me.Label16)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'cboCountry
        '
        Me.cboCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCountry.FormattingEnabled = True
        resources.ApplyResources(Me.cboCountry, "cboCountry")
        Me.cboCountry.Name = "cboCountry"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'txtPostcode
        '
        resources.ApplyResources(Me.txtPostcode, "txtPostcode")
        Me.txtPostcode.Name = "txtPostcode"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'txtState
        '
        resources.ApplyResources(Me.txtState, "txtState")
        Me.txtState.Name = "txtState"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'txtCity
        '
        resources.ApplyResources(Me.txtCity, "txtCity")
        Me.txtCity.Name = "txtCity"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'txtAddress3
        '
        resources.ApplyResources(Me.txtAddress3, "txtAddress3")
        Me.txtAddress3.Name = "txtAddress3"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'txtAddress2
        '
        resources.ApplyResources(Me.txtAddress2, "txtAddress2")
        Me.txtAddress2.Name = "txtAddress2"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'txtAddress1
        '
        resources.ApplyResources(Me.txtAddress1, "txtAddress1")
        Me.txtAddress1.Name = "txtAddress1"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'tpItemsSupplied
        '
        Me.tpItemsSupplied.Controls.Add(Me.ToolStripContainer2)
        resources.ApplyResources(Me.tpItemsSupplied, "tpItemsSupplied")
        Me.tpItemsSupplied.Name = "tpItemsSupplied"
        Me.tpItemsSupplied.UseVisualStyleBackColor = True
        '
        'ToolStripContainer2
        '
        '
        'ToolStripContainer2.ContentPanel
        '
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.ToolStripContainer2.ContentPanel, "ToolStripContainer2.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer2, "ToolStripContainer2")
        Me.ToolStripContainer2.Name = "ToolStripContainer2"
        '
        'ToolStripContainer2.TopToolStripPanel
        '
        Me.ToolStripContainer2.TopToolStripPanel.Controls.Add(Me.tsVendorItem)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblItem)
        Me.SplitContainer1.Panel1.Controls.Add(Me.glueItemName_suggest)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label37)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpToDate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label38)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpFromDate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboCurrency)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label41)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtPrice)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label40)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label39)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblVendorNotSaved)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcVendorItem)
        '
        'lblItem
        '
        resources.ApplyResources(Me.lblItem, "lblItem")
        Me.lblItem.Name = "lblItem"
        '
        'glueItemName_suggest
        '
        resources.ApplyResources(Me.glueItemName_suggest, "glueItemName_suggest")
        Me.glueItemName_suggest.Name = "glueItemName_suggest"
        Me.glueItemName_suggest.Properties.Appearance.Font = CType(resources.GetObject("glueItemName_suggest.Properties.Appearance.Font"), System.Drawing.Font)
        Me.glueItemName_suggest.Properties.Appearance.Options.UseFont = True
        Me.glueItemName_suggest.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("glueItemName_suggest.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.glueItemName_suggest.Properties.PopupFormMinSize = New System.Drawing.Size(700, 0)
        Me.glueItemName_suggest.Properties.View = Me.gvItemName_suggest
        '
        'gvItemName_suggest
        '
        Me.gvItemName_suggest.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvItemName_suggest.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvItemName_suggest.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvItemName_suggest.Appearance.Row.Font = CType(resources.GetObject("gvItemName_suggest.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvItemName_suggest.Appearance.Row.Options.UseFont = True
        Me.gvItemName_suggest.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvItemName_suggest.Name = "gvItemName_suggest"
        Me.gvItemName_suggest.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvItemName_suggest.OptionsView.EnableAppearanceEvenRow = True
        Me.gvItemName_suggest.OptionsView.ShowGroupPanel = False
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'dtpToDate
        '
        resources.ApplyResources(Me.dtpToDate, "dtpToDate")
        Me.dtpToDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpToDate.Name = "dtpToDate"
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'dtpFromDate
        '
        resources.ApplyResources(Me.dtpFromDate, "dtpFromDate")
        Me.dtpFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFromDate.Name = "dtpFromDate"
        '
        'cboCurrency
        '
        Me.cboCurrency.FormattingEnabled = True
        Me.cboCurrency.Items.AddRange(New Object() {resources.GetString("cboCurrency.Items"), resources.GetString("cboCurrency.Items1")})
        resources.ApplyResources(Me.cboCurrency, "cboCurrency")
        Me.cboCurrency.Name = "cboCurrency"
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'txtPrice
        '
        resources.ApplyResources(Me.txtPrice, "txtPrice")
        Me.txtPrice.Name = "txtPrice"
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'lblVendorNotSaved
        '
        resources.ApplyResources(Me.lblVendorNotSaved, "lblVendorNotSaved")
        Me.lblVendorNotSaved.Name = "lblVendorNotSaved"
        '
        'gcVendorItem
        '
        resources.ApplyResources(Me.gcVendorItem, "gcVendorItem")
        Me.gcVendorItem.MainView = Me.gvVendorItem
        Me.gcVendorItem.Name = "gcVendorItem"
        Me.gcVendorItem.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvVendorItem})
        '
        'gvVendorItem
        '
        Me.gvVendorItem.GridControl = Me.gcVendorItem
        Me.gvVendorItem.IndicatorWidth = 50
        Me.gvVendorItem.Name = "gvVendorItem"
        Me.gvVendorItem.OptionsBehavior.Editable = False
        Me.gvVendorItem.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvVendorItem.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvVendorItem.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvVendorItem.OptionsView.ColumnAutoWidth = False
        Me.gvVendorItem.OptionsView.ShowGroupPanel = False
        '
        'tsVendorItem
        '
        resources.ApplyResources(Me.tsVendorItem, "tsVendorItem")
        Me.tsVendorItem.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsVendorItem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsAddItem, Me.tsUpdateItem, Me.tsDeleteItem, Me.tsNewItem})
        Me.tsVendorItem.Name = "tsVendorItem"
        '
        'tsAddItem
        '
        Me.tsAddItem.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsAddItem, "tsAddItem")
        Me.tsAddItem.Name = "tsAddItem"
        '
        'tsUpdateItem
        '
        Me.tsUpdateItem.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsUpdateItem, "tsUpdateItem")
        Me.tsUpdateItem.Name = "tsUpdateItem"
        '
        'tsDeleteItem
        '
        resources.ApplyResources(Me.tsDeleteItem, "tsDeleteItem")
        Me.tsDeleteItem.Name = "tsDeleteItem"
        '
        'tsNewItem
        '
        Me.tsNewItem.Image = My.Resources.Resources.new_doc
        resources.ApplyResources(Me.tsNewItem, "tsNewItem")
        Me.tsNewItem.Name = "tsNewItem"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave, Me.btnUpdate, Me.tsBtnPrint})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        Me.tsBtnSave.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'btnUpdate
        '
        Me.btnUpdate.Image = My.Resources.Resources.save_32x32
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        '
        'tsBtnPrint
        '
        resources.ApplyResources(Me.tsBtnPrint, "tsBtnPrint")
        Me.tsBtnPrint.Name = "tsBtnPrint"
        '
        'Save
        '
        resources.ApplyResources(Me.Save, "Save")
        Me.Save.Name = "Save"
        Me.Save.UseVisualStyleBackColor = True
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmVendor
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.Save)
        Me.Name = "frmVendor"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.gcVendor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvVendor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcVendor.ResumeLayout(False)
        Me.tpGeneralInfo.ResumeLayout(False)
        Me.tpGeneralInfo.PerformLayout()
        Me.gbTerminate.ResumeLayout(False)
        Me.gbTerminate.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tpAccounting.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.leUtilsVendor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAddress.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.tpItemsSupplied.ResumeLayout(False)
        Me.ToolStripContainer2.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer2.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer2.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer2.ResumeLayout(False)
        Me.ToolStripContainer2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.glueItemName_suggest.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemName_suggest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcVendorItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvVendorItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsVendorItem.ResumeLayout(False)
        Me.tsVendorItem.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Save As System.Windows.Forms.Button
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUpdate As System.Windows.Forms.ToolStripButton
    Friend WithEvents tcVendor As System.Windows.Forms.TabControl
    Friend WithEvents tpGeneralInfo As System.Windows.Forms.TabPage
    Friend WithEvents tpAccounting As System.Windows.Forms.TabPage
    Friend WithEvents tpAddress As System.Windows.Forms.TabPage
    Friend WithEvents tpItemsSupplied As System.Windows.Forms.TabPage
    Friend WithEvents txtPersonInCharge As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtVendorCode As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTaxID As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtWeb As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtMobile As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboSalutation As System.Windows.Forms.ComboBox
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNoReturn As System.Windows.Forms.CheckBox
    Friend WithEvents txtApproveReason As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkApproved As System.Windows.Forms.CheckBox
    Friend WithEvents gbTerminate As System.Windows.Forms.GroupBox
    Friend WithEvents txtTerminateReason As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chkTerminate As System.Windows.Forms.CheckBox
    Friend WithEvents txtLead As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cboTerms As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtPostcode As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents txtAddress3 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnSameAsPayTo As System.Windows.Forms.Button
    Friend WithEvents txtOrderMobile As System.Windows.Forms.TextBox
    Friend WithEvents txtOrderPhone As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txtOrderFax As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtOrderWeb As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents txtOrderEmail As System.Windows.Forms.TextBox
    Friend WithEvents cboOrderCountry As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents txtOrderPostcode As System.Windows.Forms.TextBox
    Friend WithEvents txtOrderName As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtOrderCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents txtOrderState As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtOrderCity As System.Windows.Forms.TextBox
    Friend WithEvents txtOrderAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtOrderAddress3 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtOrderAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents cboCountry As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripContainer2 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents tsVendorItem As System.Windows.Forms.ToolStrip
    Friend WithEvents tsAddItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsUpdateItem As System.Windows.Forms.ToolStripButton
    Public WithEvents tsDeleteItem As System.Windows.Forms.ToolStripButton
    Public WithEvents Label37 As System.Windows.Forms.Label
    Public WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents cboCurrency As System.Windows.Forms.ComboBox
    Public WithEvents Label38 As System.Windows.Forms.Label
    Public WithEvents lblVendorNotSaved As System.Windows.Forms.Label
    Public WithEvents Label41 As System.Windows.Forms.Label
    Public WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents dtpToDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpFromDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblVendorBRN As System.Windows.Forms.Label
    Friend WithEvents txtVendorBRN As System.Windows.Forms.TextBox
    Friend WithEvents dtpGSTDateVerified As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblGSTDateVeri As System.Windows.Forms.Label
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSetup As System.Windows.Forms.Button
    Friend WithEvents tsNewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gcVendorItem As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvVendorItem As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents glueItemName_suggest As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents gvItemName_suggest As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents gcVendor As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvVendor As DevExpress.XtraGrid.Views.Grid.GridView
    Public WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents leUtilsVendor As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
End Class
