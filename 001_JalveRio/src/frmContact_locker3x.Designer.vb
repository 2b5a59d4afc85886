<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContact_locker3x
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContact_locker3x))
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim EditorButtonImageOptions2 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim EditorButtonImageOptions3 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim EditorButtonImageOptions4 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtInMfgCode = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.nuInAmt = New DevExpress.XtraEditors.SpinEdit()
        Me.nuInQty = New DevExpress.XtraEditors.SpinEdit()
        Me.PEEditLockerInSlipLayout = New DevExpress.XtraEditors.PictureEdit()
        Me.chkLockerPrintInSlip = New System.Windows.Forms.CheckBox()
        Me.btnGetImg = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnPhoto = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cboLockerNo = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.chkSendISMS = New System.Windows.Forms.CheckBox()
        Me.cboItemIn = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.cboInExpiry = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.dtpDateExpiry = New System.Windows.Forms.DateTimePicker()
        Me.dtpDateIn = New System.Windows.Forms.DateTimePicker()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtImgPath = New System.Windows.Forms.TextBox()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.picItem = New System.Windows.Forms.PictureBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.nuOutAmt = New DevExpress.XtraEditors.SpinEdit()
        Me.nuOutQty = New DevExpress.XtraEditors.SpinEdit()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.lblMaxAmt = New System.Windows.Forms.Label()
        Me.PEEditLockerOutSlipLayout = New DevExpress.XtraEditors.PictureEdit()
        Me.chkLockerPrintOutSlip = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cboTakenOutBy = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtOriQty = New System.Windows.Forms.TextBox()
        Me.txtOutItem = New System.Windows.Forms.TextBox()
        Me.txtOutRemark = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.dtpDateOut = New System.Windows.Forms.DateTimePicker()
        Me.btnOut = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.grpSearchLocker = New System.Windows.Forms.GroupBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cboAvailability = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.txtItem = New System.Windows.Forms.TextBox()
        Me.btnSearchItem = New System.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cboLockerNoSearch = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtMfgCodeSearch = New System.Windows.Forms.TextBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.dtpDateInTo = New System.Windows.Forms.DateTimePicker()
        Me.dtpDateInFrom = New System.Windows.Forms.DateTimePicker()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.btnContacts = New System.Windows.Forms.Button()
        Me.grpEditInfo = New System.Windows.Forms.GroupBox()
        Me.btnReprintOutSlip = New System.Windows.Forms.Button()
        Me.cboEditTakenOutBy = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtEditRemark = New System.Windows.Forms.TextBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.gcContactLocker = New DevExpress.XtraGrid.GridControl()
        Me.gvContactLocker = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcContactLockerDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvContactLockerDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.gcContact = New DevExpress.XtraGrid.GridControl()
        Me.gvContact = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.p_picture = New System.Windows.Forms.Panel()
        Me.tcBottom = New System.Windows.Forms.TabControl()
        Me.tInput = New System.Windows.Forms.TabPage()
        Me.tOutput = New System.Windows.Forms.TabPage()
        Me.tTransDtl = New System.Windows.Forms.TabPage()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.tsSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintLockerDetailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReprintInputToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EmailToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.nuInAmt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuInQty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PEEditLockerInSlipLayout.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nuOutAmt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuOutQty.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PEEditLockerOutSlipLayout.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSearchLocker.SuspendLayout()
        Me.grpEditInfo.SuspendLayout()
        CType(Me.gcContactLocker, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContactLocker, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcContactLockerDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContactLockerDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gcContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.p_picture.SuspendLayout()
        Me.tcBottom.SuspendLayout()
        Me.tInput.SuspendLayout()
        Me.tOutput.SuspendLayout()
        Me.tTransDtl.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtInMfgCode
        '
        resources.ApplyResources(Me.txtInMfgCode, "txtInMfgCode")
        Me.txtInMfgCode.Name = "txtInMfgCode"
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.nuInAmt)
        Me.GroupBox1.Controls.Add(Me.nuInQty)
        Me.GroupBox1.Controls.Add(Me.PEEditLockerInSlipLayout)
        Me.GroupBox1.Controls.Add(Me.chkLockerPrintInSlip)
        Me.GroupBox1.Controls.Add(Me.btnGetImg)
        Me.GroupBox1.Controls.Add(Me.btnClear)
        Me.GroupBox1.Controls.Add(Me.btnPhoto)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.cboLockerNo)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.chkSendISMS)
        Me.GroupBox1.Controls.Add(Me.cboItemIn)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.txtRemark)
        Me.GroupBox1.Controls.Add(Me.btnInsert)
        Me.GroupBox1.Controls.Add(Me.cboInExpiry)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.dtpDateExpiry)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtInMfgCode)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.dtpDateIn)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'nuInAmt
        '
        resources.ApplyResources(Me.nuInAmt, "nuInAmt")
        Me.nuInAmt.Name = "nuInAmt"
        Me.nuInAmt.Properties.Appearance.Font = CType(resources.GetObject("nuInAmt.Properties.Appearance.Font"), System.Drawing.Font)
        Me.nuInAmt.Properties.Appearance.Options.UseFont = True
        Me.nuInAmt.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("nuInAmt.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("nuInAmt.Properties.Buttons1"), CType(resources.GetObject("nuInAmt.Properties.Buttons2"), Integer), CType(resources.GetObject("nuInAmt.Properties.Buttons3"), Boolean), CType(resources.GetObject("nuInAmt.Properties.Buttons4"), Boolean), CType(resources.GetObject("nuInAmt.Properties.Buttons5"), Boolean), EditorButtonImageOptions1)})
        Me.nuInAmt.Properties.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.nuInAmt.Properties.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.nuInAmt.Properties.SpinStyle = DevExpress.XtraEditors.Controls.SpinStyles.Vertical
        '
        'nuInQty
        '
        resources.ApplyResources(Me.nuInQty, "nuInQty")
        Me.nuInQty.Name = "nuInQty"
        Me.nuInQty.Properties.Appearance.Font = CType(resources.GetObject("nuInQty.Properties.Appearance.Font"), System.Drawing.Font)
        Me.nuInQty.Properties.Appearance.Options.UseFont = True
        Me.nuInQty.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("nuInQty.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("nuInQty.Properties.Buttons1"), CType(resources.GetObject("nuInQty.Properties.Buttons2"), Integer), CType(resources.GetObject("nuInQty.Properties.Buttons3"), Boolean), CType(resources.GetObject("nuInQty.Properties.Buttons4"), Boolean), CType(resources.GetObject("nuInQty.Properties.Buttons5"), Boolean), EditorButtonImageOptions2)})
        Me.nuInQty.Properties.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.nuInQty.Properties.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.nuInQty.Properties.SpinStyle = DevExpress.XtraEditors.Controls.SpinStyles.Vertical
        '
        'PEEditLockerInSlipLayout
        '
        Me.PEEditLockerInSlipLayout.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.PEEditLockerInSlipLayout, "PEEditLockerInSlipLayout")
        Me.PEEditLockerInSlipLayout.Name = "PEEditLockerInSlipLayout"
        Me.PEEditLockerInSlipLayout.Properties.Appearance.BackColor = CType(resources.GetObject("PEEditLockerInSlipLayout.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.PEEditLockerInSlipLayout.Properties.Appearance.Options.UseBackColor = True
        Me.PEEditLockerInSlipLayout.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PEEditLockerInSlipLayout.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.PEEditLockerInSlipLayout.Properties.ShowMenu = False
        Me.PEEditLockerInSlipLayout.Properties.ZoomAccelerationFactor = 1.0R
        '
        'chkLockerPrintInSlip
        '
        resources.ApplyResources(Me.chkLockerPrintInSlip, "chkLockerPrintInSlip")
        Me.chkLockerPrintInSlip.Name = "chkLockerPrintInSlip"
        Me.chkLockerPrintInSlip.UseVisualStyleBackColor = True
        '
        'btnGetImg
        '
        resources.ApplyResources(Me.btnGetImg, "btnGetImg")
        Me.btnGetImg.Name = "btnGetImg"
        Me.btnGetImg.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnPhoto
        '
        resources.ApplyResources(Me.btnPhoto, "btnPhoto")
        Me.btnPhoto.Name = "btnPhoto"
        Me.btnPhoto.UseVisualStyleBackColor = True
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'cboLockerNo
        '
        Me.cboLockerNo.FormattingEnabled = True
        resources.ApplyResources(Me.cboLockerNo, "cboLockerNo")
        Me.cboLockerNo.Name = "cboLockerNo"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'chkSendISMS
        '
        resources.ApplyResources(Me.chkSendISMS, "chkSendISMS")
        Me.chkSendISMS.Name = "chkSendISMS"
        Me.chkSendISMS.UseVisualStyleBackColor = True
        '
        'cboItemIn
        '
        Me.cboItemIn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItemIn.FormattingEnabled = True
        Me.cboItemIn.Items.AddRange(New Object() {resources.GetString("cboItemIn.Items"), resources.GetString("cboItemIn.Items1"), resources.GetString("cboItemIn.Items2")})
        resources.ApplyResources(Me.cboItemIn, "cboItemIn")
        Me.cboItemIn.Name = "cboItemIn"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'btnInsert
        '
        resources.ApplyResources(Me.btnInsert, "btnInsert")
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'cboInExpiry
        '
        Me.cboInExpiry.FormattingEnabled = True
        Me.cboInExpiry.Items.AddRange(New Object() {resources.GetString("cboInExpiry.Items"), resources.GetString("cboInExpiry.Items1"), resources.GetString("cboInExpiry.Items2"), resources.GetString("cboInExpiry.Items3"), resources.GetString("cboInExpiry.Items4"), resources.GetString("cboInExpiry.Items5"), resources.GetString("cboInExpiry.Items6"), resources.GetString("cboInExpiry.Items7"), resources.GetString("cboInExpiry.Items8"), resources.GetString("cboInExpiry.Items9"), resources.GetString("cboInExpiry.Items10"), resources.GetString("cboInExpiry.Items11"), resources.GetString("cboInExpiry.Items12"), resources.GetString("cboInExpiry.Items13"), resources.GetString("cboInExpiry.Items14"), resources.GetString("cboInExpiry.Items15"), resources.GetString("cboInExpiry.Items16"), resources.GetString("cboInExpiry.Items17"), resources.GetString("cboInExpiry.Items18"), resources.GetString("cboInExpiry.Items19"), resources.GetString("cboInExpiry.Items20"), resources.GetString("cboInExpiry.Items21"), resources.GetString("cboInExpiry.Items22"), resources.GetString("cboInExpiry.Items23")})
        resources.ApplyResources(Me.cboInExpiry, "cboInExpiry")
        Me.cboInExpiry.Name = "cboInExpiry"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'dtpDateExpiry
        '
        resources.ApplyResources(Me.dtpDateExpiry, "dtpDateExpiry")
        Me.dtpDateExpiry.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateExpiry.Name = "dtpDateExpiry"
        '
        'dtpDateIn
        '
        Me.dtpDateIn.Checked = False
        resources.ApplyResources(Me.dtpDateIn, "dtpDateIn")
        Me.dtpDateIn.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateIn.Name = "dtpDateIn"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'txtImgPath
        '
        resources.ApplyResources(Me.txtImgPath, "txtImgPath")
        Me.txtImgPath.Name = "txtImgPath"
        '
        'btnOpen
        '
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'picItem
        '
        resources.ApplyResources(Me.picItem, "picItem")
        Me.picItem.Name = "picItem"
        Me.picItem.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.nuOutAmt)
        Me.GroupBox2.Controls.Add(Me.nuOutQty)
        Me.GroupBox2.Controls.Add(Me.btnAll)
        Me.GroupBox2.Controls.Add(Me.lblMaxAmt)
        Me.GroupBox2.Controls.Add(Me.PEEditLockerOutSlipLayout)
        Me.GroupBox2.Controls.Add(Me.chkLockerPrintOutSlip)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.cboTakenOutBy)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.txtOriQty)
        Me.GroupBox2.Controls.Add(Me.txtOutItem)
        Me.GroupBox2.Controls.Add(Me.txtOutRemark)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.dtpDateOut)
        Me.GroupBox2.Controls.Add(Me.btnOut)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label12)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'nuOutAmt
        '
        resources.ApplyResources(Me.nuOutAmt, "nuOutAmt")
        Me.nuOutAmt.Name = "nuOutAmt"
        Me.nuOutAmt.Properties.Appearance.Font = CType(resources.GetObject("nuOutAmt.Properties.Appearance.Font"), System.Drawing.Font)
        Me.nuOutAmt.Properties.Appearance.Options.UseFont = True
        Me.nuOutAmt.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("nuOutAmt.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("nuOutAmt.Properties.Buttons1"), CType(resources.GetObject("nuOutAmt.Properties.Buttons2"), Integer), CType(resources.GetObject("nuOutAmt.Properties.Buttons3"), Boolean), CType(resources.GetObject("nuOutAmt.Properties.Buttons4"), Boolean), CType(resources.GetObject("nuOutAmt.Properties.Buttons5"), Boolean), EditorButtonImageOptions3)})
        Me.nuOutAmt.Properties.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.nuOutAmt.Properties.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.nuOutAmt.Properties.SpinStyle = DevExpress.XtraEditors.Controls.SpinStyles.Vertical
        '
        'nuOutQty
        '
        resources.ApplyResources(Me.nuOutQty, "nuOutQty")
        Me.nuOutQty.Name = "nuOutQty"
        Me.nuOutQty.Properties.Appearance.Font = CType(resources.GetObject("nuOutQty.Properties.Appearance.Font"), System.Drawing.Font)
        Me.nuOutQty.Properties.Appearance.Options.UseFont = True
        Me.nuOutQty.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("nuOutQty.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines), resources.GetString("nuOutQty.Properties.Buttons1"), CType(resources.GetObject("nuOutQty.Properties.Buttons2"), Integer), CType(resources.GetObject("nuOutQty.Properties.Buttons3"), Boolean), CType(resources.GetObject("nuOutQty.Properties.Buttons4"), Boolean), CType(resources.GetObject("nuOutQty.Properties.Buttons5"), Boolean), EditorButtonImageOptions4)})
        Me.nuOutQty.Properties.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.nuOutQty.Properties.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.nuOutQty.Properties.SpinStyle = DevExpress.XtraEditors.Controls.SpinStyles.Vertical
        '
        'btnAll
        '
        resources.ApplyResources(Me.btnAll, "btnAll")
        Me.btnAll.Name = "btnAll"
        Me.btnAll.UseVisualStyleBackColor = True
        '
        'lblMaxAmt
        '
        resources.ApplyResources(Me.lblMaxAmt, "lblMaxAmt")
        Me.lblMaxAmt.Name = "lblMaxAmt"
        '
        'PEEditLockerOutSlipLayout
        '
        Me.PEEditLockerOutSlipLayout.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.PEEditLockerOutSlipLayout, "PEEditLockerOutSlipLayout")
        Me.PEEditLockerOutSlipLayout.Name = "PEEditLockerOutSlipLayout"
        Me.PEEditLockerOutSlipLayout.Properties.Appearance.BackColor = CType(resources.GetObject("PEEditLockerOutSlipLayout.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.PEEditLockerOutSlipLayout.Properties.Appearance.Options.UseBackColor = True
        Me.PEEditLockerOutSlipLayout.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PEEditLockerOutSlipLayout.Properties.ShowCameraMenuItem = DevExpress.XtraEditors.Controls.CameraMenuItemVisibility.Auto
        Me.PEEditLockerOutSlipLayout.Properties.ShowMenu = False
        Me.PEEditLockerOutSlipLayout.Properties.ZoomAccelerationFactor = 1.0R
        '
        'chkLockerPrintOutSlip
        '
        resources.ApplyResources(Me.chkLockerPrintOutSlip, "chkLockerPrintOutSlip")
        Me.chkLockerPrintOutSlip.Name = "chkLockerPrintOutSlip"
        Me.chkLockerPrintOutSlip.UseVisualStyleBackColor = True
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'cboTakenOutBy
        '
        Me.cboTakenOutBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTakenOutBy.FormattingEnabled = True
        resources.ApplyResources(Me.cboTakenOutBy, "cboTakenOutBy")
        Me.cboTakenOutBy.Name = "cboTakenOutBy"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtOriQty
        '
        resources.ApplyResources(Me.txtOriQty, "txtOriQty")
        Me.txtOriQty.Name = "txtOriQty"
        '
        'txtOutItem
        '
        resources.ApplyResources(Me.txtOutItem, "txtOutItem")
        Me.txtOutItem.Name = "txtOutItem"
        Me.txtOutItem.ReadOnly = True
        '
        'txtOutRemark
        '
        resources.ApplyResources(Me.txtOutRemark, "txtOutRemark")
        Me.txtOutRemark.Name = "txtOutRemark"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'dtpDateOut
        '
        resources.ApplyResources(Me.dtpDateOut, "dtpDateOut")
        Me.dtpDateOut.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateOut.Name = "dtpDateOut"
        '
        'btnOut
        '
        resources.ApplyResources(Me.btnOut, "btnOut")
        Me.btnOut.Name = "btnOut"
        Me.btnOut.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'grpSearchLocker
        '
        Me.grpSearchLocker.Controls.Add(Me.Label28)
        Me.grpSearchLocker.Controls.Add(Me.cboAvailability)
        Me.grpSearchLocker.Controls.Add(Me.Label1)
        Me.grpSearchLocker.Controls.Add(Me.cboReportDay)
        Me.grpSearchLocker.Controls.Add(Me.txtItem)
        Me.grpSearchLocker.Controls.Add(Me.btnSearchItem)
        Me.grpSearchLocker.Controls.Add(Me.Label21)
        Me.grpSearchLocker.Controls.Add(Me.cboLockerNoSearch)
        Me.grpSearchLocker.Controls.Add(Me.Label16)
        Me.grpSearchLocker.Controls.Add(Me.txtMfgCodeSearch)
        Me.grpSearchLocker.Controls.Add(Me.btnReset)
        Me.grpSearchLocker.Controls.Add(Me.btnSearch)
        Me.grpSearchLocker.Controls.Add(Me.dtpDateInTo)
        Me.grpSearchLocker.Controls.Add(Me.dtpDateInFrom)
        Me.grpSearchLocker.Controls.Add(Me.Label11)
        Me.grpSearchLocker.Controls.Add(Me.Label14)
        Me.grpSearchLocker.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.grpSearchLocker, "grpSearchLocker")
        Me.grpSearchLocker.Name = "grpSearchLocker"
        Me.grpSearchLocker.TabStop = False
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'cboAvailability
        '
        Me.cboAvailability.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboAvailability, "cboAvailability")
        Me.cboAvailability.FormattingEnabled = True
        Me.cboAvailability.Items.AddRange(New Object() {resources.GetString("cboAvailability.Items"), resources.GetString("cboAvailability.Items1"), resources.GetString("cboAvailability.Items2")})
        Me.cboAvailability.Name = "cboAvailability"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboReportDay
        '
        Me.cboReportDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboReportDay, "cboReportDay")
        Me.cboReportDay.FormattingEnabled = True
        Me.cboReportDay.Items.AddRange(New Object() {resources.GetString("cboReportDay.Items"), resources.GetString("cboReportDay.Items1"), resources.GetString("cboReportDay.Items2"), resources.GetString("cboReportDay.Items3"), resources.GetString("cboReportDay.Items4"), resources.GetString("cboReportDay.Items5"), resources.GetString("cboReportDay.Items6"), resources.GetString("cboReportDay.Items7"), resources.GetString("cboReportDay.Items8"), resources.GetString("cboReportDay.Items9"), resources.GetString("cboReportDay.Items10"), resources.GetString("cboReportDay.Items11"), resources.GetString("cboReportDay.Items12"), resources.GetString("cboReportDay.Items13"), resources.GetString("cboReportDay.Items14"), resources.GetString("cboReportDay.Items15"), resources.GetString("cboReportDay.Items16"), resources.GetString("cboReportDay.Items17"), resources.GetString("cboReportDay.Items18"), resources.GetString("cboReportDay.Items19"), resources.GetString("cboReportDay.Items20"), resources.GetString("cboReportDay.Items21"), resources.GetString("cboReportDay.Items22"), resources.GetString("cboReportDay.Items23"), resources.GetString("cboReportDay.Items24"), resources.GetString("cboReportDay.Items25"), resources.GetString("cboReportDay.Items26"), resources.GetString("cboReportDay.Items27"), resources.GetString("cboReportDay.Items28"), resources.GetString("cboReportDay.Items29"), resources.GetString("cboReportDay.Items30"), resources.GetString("cboReportDay.Items31"), resources.GetString("cboReportDay.Items32"), resources.GetString("cboReportDay.Items33"), resources.GetString("cboReportDay.Items34"), resources.GetString("cboReportDay.Items35"), resources.GetString("cboReportDay.Items36"), resources.GetString("cboReportDay.Items37")})
        Me.cboReportDay.Name = "cboReportDay"
        '
        'txtItem
        '
        resources.ApplyResources(Me.txtItem, "txtItem")
        Me.txtItem.Name = "txtItem"
        Me.txtItem.ReadOnly = True
        '
        'btnSearchItem
        '
        resources.ApplyResources(Me.btnSearchItem, "btnSearchItem")
        Me.btnSearchItem.Name = "btnSearchItem"
        Me.btnSearchItem.UseVisualStyleBackColor = True
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'cboLockerNoSearch
        '
        Me.cboLockerNoSearch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLockerNoSearch.FormattingEnabled = True
        Me.cboLockerNoSearch.Items.AddRange(New Object() {resources.GetString("cboLockerNoSearch.Items"), resources.GetString("cboLockerNoSearch.Items1"), resources.GetString("cboLockerNoSearch.Items2")})
        resources.ApplyResources(Me.cboLockerNoSearch, "cboLockerNoSearch")
        Me.cboLockerNoSearch.Name = "cboLockerNoSearch"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'txtMfgCodeSearch
        '
        resources.ApplyResources(Me.txtMfgCodeSearch, "txtMfgCodeSearch")
        Me.txtMfgCodeSearch.Name = "txtMfgCodeSearch"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Image = My.Resources.Resources.remove_event32
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Image = My.Resources.Resources.Preview
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'dtpDateInTo
        '
        resources.ApplyResources(Me.dtpDateInTo, "dtpDateInTo")
        Me.dtpDateInTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateInTo.Name = "dtpDateInTo"
        '
        'dtpDateInFrom
        '
        resources.ApplyResources(Me.dtpDateInFrom, "dtpDateInFrom")
        Me.dtpDateInFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateInFrom.Name = "dtpDateInFrom"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'btnContacts
        '
        resources.ApplyResources(Me.btnContacts, "btnContacts")
        Me.btnContacts.Name = "btnContacts"
        Me.btnContacts.UseVisualStyleBackColor = True
        '
        'grpEditInfo
        '
        Me.grpEditInfo.Controls.Add(Me.btnReprintOutSlip)
        Me.grpEditInfo.Controls.Add(Me.cboEditTakenOutBy)
        Me.grpEditInfo.Controls.Add(Me.Label17)
        Me.grpEditInfo.Controls.Add(Me.Label18)
        Me.grpEditInfo.Controls.Add(Me.txtEditRemark)
        Me.grpEditInfo.Controls.Add(Me.btnUpdate)
        resources.ApplyResources(Me.grpEditInfo, "grpEditInfo")
        Me.grpEditInfo.Name = "grpEditInfo"
        Me.grpEditInfo.TabStop = False
        '
        'btnReprintOutSlip
        '
        resources.ApplyResources(Me.btnReprintOutSlip, "btnReprintOutSlip")
        Me.btnReprintOutSlip.Name = "btnReprintOutSlip"
        Me.btnReprintOutSlip.UseVisualStyleBackColor = True
        '
        'cboEditTakenOutBy
        '
        Me.cboEditTakenOutBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEditTakenOutBy.FormattingEnabled = True
        resources.ApplyResources(Me.cboEditTakenOutBy, "cboEditTakenOutBy")
        Me.cboEditTakenOutBy.Name = "cboEditTakenOutBy"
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
        'txtEditRemark
        '
        resources.ApplyResources(Me.txtEditRemark, "txtEditRemark")
        Me.txtEditRemark.Name = "txtEditRemark"
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'gcContactLocker
        '
        resources.ApplyResources(Me.gcContactLocker, "gcContactLocker")
        Me.gcContactLocker.MainView = Me.gvContactLocker
        Me.gcContactLocker.Name = "gcContactLocker"
        Me.gcContactLocker.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContactLocker})
        '
        'gvContactLocker
        '
        Me.gvContactLocker.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvContactLocker.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvContactLocker.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvContactLocker.GridControl = Me.gcContactLocker
        Me.gvContactLocker.IndicatorWidth = 30
        Me.gvContactLocker.Name = "gvContactLocker"
        Me.gvContactLocker.OptionsBehavior.Editable = False
        Me.gvContactLocker.OptionsSelection.CheckBoxSelectorColumnWidth = 20
        Me.gvContactLocker.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvContactLocker.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvContactLocker.OptionsView.ColumnAutoWidth = False
        Me.gvContactLocker.OptionsView.EnableAppearanceEvenRow = True
        Me.gvContactLocker.OptionsView.ShowGroupPanel = False
        '
        'gcContactLockerDtl
        '
        resources.ApplyResources(Me.gcContactLockerDtl, "gcContactLockerDtl")
        Me.gcContactLockerDtl.MainView = Me.gvContactLockerDtl
        Me.gcContactLockerDtl.Name = "gcContactLockerDtl"
        Me.gcContactLockerDtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContactLockerDtl})
        '
        'gvContactLockerDtl
        '
        Me.gvContactLockerDtl.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvContactLockerDtl.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvContactLockerDtl.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvContactLockerDtl.GridControl = Me.gcContactLockerDtl
        Me.gvContactLockerDtl.IndicatorWidth = 30
        Me.gvContactLockerDtl.Name = "gvContactLockerDtl"
        Me.gvContactLockerDtl.OptionsBehavior.Editable = False
        Me.gvContactLockerDtl.OptionsSelection.CheckBoxSelectorColumnWidth = 20
        Me.gvContactLockerDtl.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvContactLockerDtl.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvContactLockerDtl.OptionsView.ColumnAutoWidth = False
        Me.gvContactLockerDtl.OptionsView.EnableAppearanceEvenRow = True
        Me.gvContactLockerDtl.OptionsView.ShowGroupPanel = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.gcContact)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        '
        'gcContact
        '
        resources.ApplyResources(Me.gcContact, "gcContact")
        Me.gcContact.MainView = Me.gvContact
        Me.gcContact.Name = "gcContact"
        Me.gcContact.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContact})
        '
        'gvContact
        '
        Me.gvContact.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvContact.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvContact.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvContact.GridControl = Me.gcContact
        Me.gvContact.IndicatorWidth = 35
        Me.gvContact.Name = "gvContact"
        Me.gvContact.OptionsBehavior.Editable = False
        Me.gvContact.OptionsFind.AlwaysVisible = True
        Me.gvContact.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvContact.OptionsSelection.MultiSelect = True
        Me.gvContact.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvContact.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvContact.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvContact.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvContact.OptionsView.EnableAppearanceEvenRow = True
        Me.gvContact.OptionsView.ShowAutoFilterRow = True
        Me.gvContact.OptionsView.ShowGroupPanel = False
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label26)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnContacts)
        Me.SplitContainer2.Panel1.Controls.Add(Me.grpSearchLocker)
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcContactLocker)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.p_picture)
        Me.SplitContainer2.Panel2.Controls.Add(Me.tcBottom)
        '
        'p_picture
        '
        Me.p_picture.Controls.Add(Me.btnOpen)
        Me.p_picture.Controls.Add(Me.picItem)
        Me.p_picture.Controls.Add(Me.txtImgPath)
        Me.p_picture.Controls.Add(Me.Label27)
        resources.ApplyResources(Me.p_picture, "p_picture")
        Me.p_picture.Name = "p_picture"
        '
        'tcBottom
        '
        Me.tcBottom.Controls.Add(Me.tInput)
        Me.tcBottom.Controls.Add(Me.tOutput)
        Me.tcBottom.Controls.Add(Me.tTransDtl)
        resources.ApplyResources(Me.tcBottom, "tcBottom")
        Me.tcBottom.Name = "tcBottom"
        Me.tcBottom.SelectedIndex = 0
        '
        'tInput
        '
        Me.tInput.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.tInput, "tInput")
        Me.tInput.Name = "tInput"
        Me.tInput.UseVisualStyleBackColor = True
        '
        'tOutput
        '
        Me.tOutput.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.tOutput, "tOutput")
        Me.tOutput.Name = "tOutput"
        Me.tOutput.UseVisualStyleBackColor = True
        '
        'tTransDtl
        '
        Me.tTransDtl.Controls.Add(Me.grpEditInfo)
        Me.tTransDtl.Controls.Add(Me.gcContactLockerDtl)
        resources.ApplyResources(Me.tTransDtl, "tTransDtl")
        Me.tTransDtl.Name = "tTransDtl"
        Me.tTransDtl.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSetting, Me.PrintToolStripMenuItem, Me.EmailToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'tsSetting
        '
        Me.tsSetting.Name = "tsSetting"
        resources.ApplyResources(Me.tsSetting, "tsSetting")
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintLockerDetailToolStripMenuItem, Me.ReprintInputToolStripMenuItem})
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        '
        'PrintLockerDetailToolStripMenuItem
        '
        Me.PrintLockerDetailToolStripMenuItem.Name = "PrintLockerDetailToolStripMenuItem"
        resources.ApplyResources(Me.PrintLockerDetailToolStripMenuItem, "PrintLockerDetailToolStripMenuItem")
        '
        'ReprintInputToolStripMenuItem
        '
        Me.ReprintInputToolStripMenuItem.Name = "ReprintInputToolStripMenuItem"
        resources.ApplyResources(Me.ReprintInputToolStripMenuItem, "ReprintInputToolStripMenuItem")
        '
        'EmailToolStripMenuItem
        '
        Me.EmailToolStripMenuItem.Name = "EmailToolStripMenuItem"
        resources.ApplyResources(Me.EmailToolStripMenuItem, "EmailToolStripMenuItem")
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageList1, "ImageList1")
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmContact_locker3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmContact_locker3x"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nuInAmt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuInQty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PEEditLockerInSlipLayout.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nuOutAmt.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuOutQty.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PEEditLockerOutSlipLayout.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSearchLocker.ResumeLayout(False)
        Me.grpSearchLocker.PerformLayout()
        Me.grpEditInfo.ResumeLayout(False)
        Me.grpEditInfo.PerformLayout()
        CType(Me.gcContactLocker, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContactLocker, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcContactLockerDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContactLockerDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gcContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContact, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.p_picture.ResumeLayout(False)
        Me.p_picture.PerformLayout()
        Me.tcBottom.ResumeLayout(False)
        Me.tInput.ResumeLayout(False)
        Me.tOutput.ResumeLayout(False)
        Me.tTransDtl.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtInMfgCode As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents dtpDateExpiry As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents dtpDateOut As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnOut As System.Windows.Forms.Button
    Friend WithEvents grpSearchLocker As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents dtpDateInFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtRemark As System.Windows.Forms.TextBox
    Friend WithEvents cboItemIn As System.Windows.Forms.ComboBox
    Friend WithEvents txtOutItem As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtMfgCodeSearch As System.Windows.Forms.TextBox
    Friend WithEvents dtpDateIn As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboInExpiry As System.Windows.Forms.ComboBox
    Friend WithEvents txtOriQty As System.Windows.Forms.TextBox
    Public WithEvents btnContacts As System.Windows.Forms.Button
    Friend WithEvents Label2 As Label
    Friend WithEvents txtOutRemark As TextBox
    Friend WithEvents cboTakenOutBy As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents chkSendISMS As CheckBox
    Friend WithEvents grpEditInfo As GroupBox
    Friend WithEvents cboEditTakenOutBy As ComboBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents txtEditRemark As TextBox
    Friend WithEvents btnUpdate As Button
    Friend WithEvents Label20 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents cboLockerNo As ComboBox
    Friend WithEvents Label21 As Label
    Friend WithEvents cboLockerNoSearch As ComboBox
    Friend WithEvents gcContactLocker As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContactLocker As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcContactLockerDtl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContactLockerDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents Label23 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents PrintToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EmailToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents gcContact As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContact As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tcBottom As TabControl
    Friend WithEvents tInput As TabPage
    Friend WithEvents tTransDtl As TabPage
    Friend WithEvents PrintLockerDetailToolStripMenuItem As ToolStripMenuItem
    Public WithEvents btnSearchItem As Button
    Friend WithEvents txtItem As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cboReportDay As ComboBox
    Friend WithEvents Label26 As Label
    Friend WithEvents dtpDateInTo As DateTimePicker
    Friend WithEvents tOutput As TabPage
    Friend WithEvents Label27 As Label
    Friend WithEvents txtImgPath As TextBox
    Friend WithEvents btnPhoto As Button
    Friend WithEvents picItem As PictureBox
    Friend WithEvents btnOpen As Button
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents p_picture As Panel
    Friend WithEvents btnClear As Button
    Friend WithEvents btnGetImg As Button
    Friend WithEvents Label28 As Label
    Friend WithEvents cboAvailability As ComboBox
    Friend WithEvents chkLockerPrintOutSlip As CheckBox
    Friend WithEvents PEEditLockerOutSlipLayout As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblMaxAmt As Label
    Friend WithEvents tsSetting As ToolStripMenuItem
    Friend WithEvents btnAll As Button
    Friend WithEvents PEEditLockerInSlipLayout As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents chkLockerPrintInSlip As CheckBox
    Friend WithEvents ReprintInputToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnReprintOutSlip As Button
    Friend WithEvents nuOutAmt As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents nuOutQty As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents nuInQty As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents nuInAmt As DevExpress.XtraEditors.SpinEdit
End Class
