<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMembership3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMembership3x))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtMemCat = New System.Windows.Forms.TextBox()
        Me.chkLogin = New System.Windows.Forms.CheckBox()
        Me.txtDiscountAmount = New System.Windows.Forms.TextBox()
        Me.chkEnableMemberDiscount = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtMinumumPurchase = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboDiscountType = New System.Windows.Forms.ComboBox()
        Me.lblTodayTime = New System.Windows.Forms.Label()
        Me.lblTodayTime2 = New System.Windows.Forms.Label()
        Me.cboForSame = New System.Windows.Forms.ComboBox()
        Me.chkIncludeCurrentReceipt = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnUpdDiscount = New System.Windows.Forms.Button()
        Me.btnDelDiscount = New System.Windows.Forms.Button()
        Me.btnAddDiscount = New System.Windows.Forms.Button()
        Me.dgwAutoDiscount = New System.Windows.Forms.DataGridView()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.nuMinQty = New System.Windows.Forms.NumericUpDown()
        Me.cboCategoryDiscount = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.rdoChooseCategory = New System.Windows.Forms.RadioButton()
        Me.rdoChooseSales = New System.Windows.Forms.RadioButton()
        Me.txtDiscTitle = New System.Windows.Forms.TextBox()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.splitmember = New System.Windows.Forms.SplitContainer()
        Me.treeMemCategory = New System.Windows.Forms.TreeView()
        Me.cboMaxPrepaidEachTransType = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.nuMaxPrepaidEachTrans = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.nuMaxPrepaidEachDay = New System.Windows.Forms.NumericUpDown()
        Me.cboMemStatus = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboParentCategory = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SaveAsNewMemberCategoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.imgCat = New System.Windows.Forms.ImageList(Me.components)
        Me.Label66 = New System.Windows.Forms.Label()
        Me.nuDiscPriority = New System.Windows.Forms.NumericUpDown()
        Me.Label25 = New System.Windows.Forms.Label()
        CType(Me.dgwAutoDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuMinQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.splitmember, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitmember.Panel1.SuspendLayout()
        Me.splitmember.Panel2.SuspendLayout()
        Me.splitmember.SuspendLayout()
        CType(Me.nuMaxPrepaidEachTrans, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuMaxPrepaidEachDay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.nuDiscPriority, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtMemCat
        '
        resources.ApplyResources(Me.txtMemCat, "txtMemCat")
        Me.txtMemCat.Name = "txtMemCat"
        '
        'chkLogin
        '
        resources.ApplyResources(Me.chkLogin, "chkLogin")
        Me.chkLogin.Name = "chkLogin"
        Me.chkLogin.UseVisualStyleBackColor = True
        '
        'txtDiscountAmount
        '
        resources.ApplyResources(Me.txtDiscountAmount, "txtDiscountAmount")
        Me.txtDiscountAmount.Name = "txtDiscountAmount"
        '
        'chkEnableMemberDiscount
        '
        resources.ApplyResources(Me.chkEnableMemberDiscount, "chkEnableMemberDiscount")
        Me.chkEnableMemberDiscount.Name = "chkEnableMemberDiscount"
        Me.chkEnableMemberDiscount.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtMinumumPurchase
        '
        resources.ApplyResources(Me.txtMinumumPurchase, "txtMinumumPurchase")
        Me.txtMinumumPurchase.Name = "txtMinumumPurchase"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cboDiscountType
        '
        Me.cboDiscountType.FormattingEnabled = True
        Me.cboDiscountType.Items.AddRange(New Object() {resources.GetString("cboDiscountType.Items"), resources.GetString("cboDiscountType.Items1"), resources.GetString("cboDiscountType.Items2"), resources.GetString("cboDiscountType.Items3")})
        resources.ApplyResources(Me.cboDiscountType, "cboDiscountType")
        Me.cboDiscountType.Name = "cboDiscountType"
        '
        'lblTodayTime
        '
        resources.ApplyResources(Me.lblTodayTime, "lblTodayTime")
        Me.lblTodayTime.Name = "lblTodayTime"
        '
        'lblTodayTime2
        '
        resources.ApplyResources(Me.lblTodayTime2, "lblTodayTime2")
        Me.lblTodayTime2.Name = "lblTodayTime2"
        '
        'cboForSame
        '
        Me.cboForSame.FormattingEnabled = True
        Me.cboForSame.Items.AddRange(New Object() {resources.GetString("cboForSame.Items"), resources.GetString("cboForSame.Items1"), resources.GetString("cboForSame.Items2"), resources.GetString("cboForSame.Items3")})
        resources.ApplyResources(Me.cboForSame, "cboForSame")
        Me.cboForSame.Name = "cboForSame"
        '
        'chkIncludeCurrentReceipt
        '
        resources.ApplyResources(Me.chkIncludeCurrentReceipt, "chkIncludeCurrentReceipt")
        Me.chkIncludeCurrentReceipt.Name = "chkIncludeCurrentReceipt"
        Me.chkIncludeCurrentReceipt.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'btnUpdDiscount
        '
        resources.ApplyResources(Me.btnUpdDiscount, "btnUpdDiscount")
        Me.btnUpdDiscount.Name = "btnUpdDiscount"
        Me.btnUpdDiscount.UseVisualStyleBackColor = True
        '
        'btnDelDiscount
        '
        resources.ApplyResources(Me.btnDelDiscount, "btnDelDiscount")
        Me.btnDelDiscount.Name = "btnDelDiscount"
        Me.btnDelDiscount.UseVisualStyleBackColor = True
        '
        'btnAddDiscount
        '
        resources.ApplyResources(Me.btnAddDiscount, "btnAddDiscount")
        Me.btnAddDiscount.Name = "btnAddDiscount"
        Me.btnAddDiscount.UseVisualStyleBackColor = True
        '
        'dgwAutoDiscount
        '
        Me.dgwAutoDiscount.AllowUserToAddRows = False
        Me.dgwAutoDiscount.AllowUserToDeleteRows = False
        Me.dgwAutoDiscount.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwAutoDiscount, "dgwAutoDiscount")
        Me.dgwAutoDiscount.Name = "dgwAutoDiscount"
        Me.dgwAutoDiscount.ReadOnly = True
        Me.dgwAutoDiscount.RowHeadersVisible = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'nuMinQty
        '
        Me.nuMinQty.DecimalPlaces = 3
        resources.ApplyResources(Me.nuMinQty, "nuMinQty")
        Me.nuMinQty.Name = "nuMinQty"
        '
        'cboCategoryDiscount
        '
        Me.cboCategoryDiscount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategoryDiscount.DropDownWidth = 500
        resources.ApplyResources(Me.cboCategoryDiscount, "cboCategoryDiscount")
        Me.cboCategoryDiscount.FormattingEnabled = True
        Me.cboCategoryDiscount.Name = "cboCategoryDiscount"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'rdoChooseCategory
        '
        resources.ApplyResources(Me.rdoChooseCategory, "rdoChooseCategory")
        Me.rdoChooseCategory.Name = "rdoChooseCategory"
        Me.rdoChooseCategory.TabStop = True
        Me.rdoChooseCategory.UseVisualStyleBackColor = True
        '
        'rdoChooseSales
        '
        resources.ApplyResources(Me.rdoChooseSales, "rdoChooseSales")
        Me.rdoChooseSales.Name = "rdoChooseSales"
        Me.rdoChooseSales.TabStop = True
        Me.rdoChooseSales.UseVisualStyleBackColor = True
        '
        'txtDiscTitle
        '
        resources.ApplyResources(Me.txtDiscTitle, "txtDiscTitle")
        Me.txtDiscTitle.Name = "txtDiscTitle"
        '
        'Label100
        '
        resources.ApplyResources(Me.Label100, "Label100")
        Me.Label100.Name = "Label100"
        '
        'splitmember
        '
        resources.ApplyResources(Me.splitmember, "splitmember")
        Me.splitmember.Name = "splitmember"
        '
        'splitmember.Panel1
        '
        Me.splitmember.Panel1.Controls.Add(Me.treeMemCategory)
        '
        'splitmember.Panel2
        '
        Me.splitmember.Panel2.Controls.Add(Me.Label66)
        Me.splitmember.Panel2.Controls.Add(Me.nuDiscPriority)
        Me.splitmember.Panel2.Controls.Add(Me.Label25)
        Me.splitmember.Panel2.Controls.Add(Me.cboMaxPrepaidEachTransType)
        Me.splitmember.Panel2.Controls.Add(Me.Label9)
        Me.splitmember.Panel2.Controls.Add(Me.nuMaxPrepaidEachTrans)
        Me.splitmember.Panel2.Controls.Add(Me.Label8)
        Me.splitmember.Panel2.Controls.Add(Me.nuMaxPrepaidEachDay)
        Me.splitmember.Panel2.Controls.Add(Me.cboMemStatus)
        Me.splitmember.Panel2.Controls.Add(Me.Label15)
        Me.splitmember.Panel2.Controls.Add(Me.cboParentCategory)
        Me.splitmember.Panel2.Controls.Add(Me.rdoChooseCategory)
        Me.splitmember.Panel2.Controls.Add(Me.txtMemCat)
        Me.splitmember.Panel2.Controls.Add(Me.Label2)
        Me.splitmember.Panel2.Controls.Add(Me.Label7)
        Me.splitmember.Panel2.Controls.Add(Me.nuMinQty)
        Me.splitmember.Panel2.Controls.Add(Me.cboCategoryDiscount)
        Me.splitmember.Panel2.Controls.Add(Me.Label6)
        Me.splitmember.Panel2.Controls.Add(Me.btnUpdDiscount)
        Me.splitmember.Panel2.Controls.Add(Me.txtDiscTitle)
        Me.splitmember.Panel2.Controls.Add(Me.btnDelDiscount)
        Me.splitmember.Panel2.Controls.Add(Me.Label1)
        Me.splitmember.Panel2.Controls.Add(Me.btnAddDiscount)
        Me.splitmember.Panel2.Controls.Add(Me.Label100)
        Me.splitmember.Panel2.Controls.Add(Me.dgwAutoDiscount)
        Me.splitmember.Panel2.Controls.Add(Me.txtDiscountAmount)
        Me.splitmember.Panel2.Controls.Add(Me.Label5)
        Me.splitmember.Panel2.Controls.Add(Me.chkEnableMemberDiscount)
        Me.splitmember.Panel2.Controls.Add(Me.chkIncludeCurrentReceipt)
        Me.splitmember.Panel2.Controls.Add(Me.rdoChooseSales)
        Me.splitmember.Panel2.Controls.Add(Me.cboForSame)
        Me.splitmember.Panel2.Controls.Add(Me.Label3)
        Me.splitmember.Panel2.Controls.Add(Me.lblTodayTime2)
        Me.splitmember.Panel2.Controls.Add(Me.Label4)
        Me.splitmember.Panel2.Controls.Add(Me.lblTodayTime)
        Me.splitmember.Panel2.Controls.Add(Me.txtMinumumPurchase)
        Me.splitmember.Panel2.Controls.Add(Me.chkLogin)
        Me.splitmember.Panel2.Controls.Add(Me.cboDiscountType)
        '
        'treeMemCategory
        '
        resources.ApplyResources(Me.treeMemCategory, "treeMemCategory")
        Me.treeMemCategory.Name = "treeMemCategory"
        '
        'cboMaxPrepaidEachTransType
        '
        Me.cboMaxPrepaidEachTransType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaxPrepaidEachTransType.DropDownWidth = 300
        resources.ApplyResources(Me.cboMaxPrepaidEachTransType, "cboMaxPrepaidEachTransType")
        Me.cboMaxPrepaidEachTransType.FormattingEnabled = True
        Me.cboMaxPrepaidEachTransType.Items.AddRange(New Object() {resources.GetString("cboMaxPrepaidEachTransType.Items"), resources.GetString("cboMaxPrepaidEachTransType.Items1")})
        Me.cboMaxPrepaidEachTransType.Name = "cboMaxPrepaidEachTransType"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'nuMaxPrepaidEachTrans
        '
        resources.ApplyResources(Me.nuMaxPrepaidEachTrans, "nuMaxPrepaidEachTrans")
        Me.nuMaxPrepaidEachTrans.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nuMaxPrepaidEachTrans.Name = "nuMaxPrepaidEachTrans"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'nuMaxPrepaidEachDay
        '
        resources.ApplyResources(Me.nuMaxPrepaidEachDay, "nuMaxPrepaidEachDay")
        Me.nuMaxPrepaidEachDay.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nuMaxPrepaidEachDay.Name = "nuMaxPrepaidEachDay"
        '
        'cboMemStatus
        '
        Me.cboMemStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMemStatus.DropDownWidth = 250
        resources.ApplyResources(Me.cboMemStatus, "cboMemStatus")
        Me.cboMemStatus.FormattingEnabled = True
        Me.cboMemStatus.Items.AddRange(New Object() {resources.GetString("cboMemStatus.Items"), resources.GetString("cboMemStatus.Items1"), resources.GetString("cboMemStatus.Items2")})
        Me.cboMemStatus.Name = "cboMemStatus"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'cboParentCategory
        '
        Me.cboParentCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParentCategory.FormattingEnabled = True
        Me.cboParentCategory.Items.AddRange(New Object() {resources.GetString("cboParentCategory.Items"), resources.GetString("cboParentCategory.Items1"), resources.GetString("cboParentCategory.Items2"), resources.GetString("cboParentCategory.Items3")})
        resources.ApplyResources(Me.cboParentCategory, "cboParentCategory")
        Me.cboParentCategory.Name = "cboParentCategory"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveAsNewMemberCategoryToolStripMenuItem, Me.UpdateToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'SaveAsNewMemberCategoryToolStripMenuItem
        '
        Me.SaveAsNewMemberCategoryToolStripMenuItem.Name = "SaveAsNewMemberCategoryToolStripMenuItem"
        resources.ApplyResources(Me.SaveAsNewMemberCategoryToolStripMenuItem, "SaveAsNewMemberCategoryToolStripMenuItem")
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        resources.ApplyResources(Me.UpdateToolStripMenuItem, "UpdateToolStripMenuItem")
        '
        'imgCat
        '
        Me.imgCat.ImageStream = CType(resources.GetObject("imgCat.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgCat.TransparentColor = System.Drawing.Color.Transparent
        Me.imgCat.Images.SetKeyName(0, "memcard.png")
        Me.imgCat.Images.SetKeyName(1, "maleFind.png")
        '
        'Label66
        '
        resources.ApplyResources(Me.Label66, "Label66")
        Me.Label66.Name = "Label66"
        '
        'nuDiscPriority
        '
        resources.ApplyResources(Me.nuDiscPriority, "nuDiscPriority")
        Me.nuDiscPriority.Name = "nuDiscPriority"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'frmMembership3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splitmember)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMembership3x"
        Me.TopMost = True
        CType(Me.dgwAutoDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuMinQty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitmember.Panel1.ResumeLayout(False)
        Me.splitmember.Panel2.ResumeLayout(False)
        Me.splitmember.Panel2.PerformLayout()
        CType(Me.splitmember, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitmember.ResumeLayout(False)
        CType(Me.nuMaxPrepaidEachTrans, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuMaxPrepaidEachDay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.nuDiscPriority, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtMemCat As System.Windows.Forms.TextBox
    Friend WithEvents chkLogin As System.Windows.Forms.CheckBox
    Friend WithEvents txtDiscountAmount As System.Windows.Forms.TextBox
    Friend WithEvents chkEnableMemberDiscount As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtMinumumPurchase As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboDiscountType As System.Windows.Forms.ComboBox
    Friend WithEvents lblTodayTime As System.Windows.Forms.Label
    Friend WithEvents lblTodayTime2 As System.Windows.Forms.Label
    Friend WithEvents cboForSame As System.Windows.Forms.ComboBox
    Friend WithEvents chkIncludeCurrentReceipt As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnUpdDiscount As System.Windows.Forms.Button
    Friend WithEvents btnDelDiscount As System.Windows.Forms.Button
    Friend WithEvents btnAddDiscount As System.Windows.Forms.Button
    Friend WithEvents dgwAutoDiscount As System.Windows.Forms.DataGridView
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nuMinQty As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboCategoryDiscount As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rdoChooseCategory As System.Windows.Forms.RadioButton
    Friend WithEvents rdoChooseSales As System.Windows.Forms.RadioButton
    Friend WithEvents txtDiscTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents splitmember As System.Windows.Forms.SplitContainer
    Friend WithEvents treeMemCategory As System.Windows.Forms.TreeView
    Friend WithEvents cboParentCategory As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SaveAsNewMemberCategoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imgCat As System.Windows.Forms.ImageList
    Friend WithEvents cboMemStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents nuMaxPrepaidEachDay As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents nuMaxPrepaidEachTrans As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboMaxPrepaidEachTransType As System.Windows.Forms.ComboBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents nuDiscPriority As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label25 As System.Windows.Forms.Label

End Class
