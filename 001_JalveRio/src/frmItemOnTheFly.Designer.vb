<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemOnTheFly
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemOnTheFly))
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtInitialOnHand = New System.Windows.Forms.TextBox()
        Me.txtItemName = New System.Windows.Forms.TextBox()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.txtMfgCode = New System.Windows.Forms.TextBox()
        Me.txtItemPrice = New System.Windows.Forms.TextBox()
        Me.txtonHand = New System.Windows.Forms.TextBox()
        Me.txtcost = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblOnHand = New System.Windows.Forms.Label()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.cboUnit = New System.Windows.Forms.ComboBox()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.lblCostType = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbocosttype = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.nuOrder = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox32 = New System.Windows.Forms.GroupBox()
        Me.rdoItemNoCtrl = New System.Windows.Forms.RadioButton()
        Me.rdoItemStrictCtrl = New System.Windows.Forms.RadioButton()
        Me.rdoItemLooseCtrl = New System.Windows.Forms.RadioButton()
        Me.btnSaveNew = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.txtRemark = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        CType(Me.nuOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox32.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'txtInitialOnHand
        '
        resources.ApplyResources(Me.txtInitialOnHand, "txtInitialOnHand")
        Me.txtInitialOnHand.Name = "txtInitialOnHand"
        '
        'txtItemName
        '
        resources.ApplyResources(Me.txtItemName, "txtItemName")
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.ReadOnly = True
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        '
        'txtMfgCode
        '
        resources.ApplyResources(Me.txtMfgCode, "txtMfgCode")
        Me.txtMfgCode.Name = "txtMfgCode"
        '
        'txtItemPrice
        '
        resources.ApplyResources(Me.txtItemPrice, "txtItemPrice")
        Me.txtItemPrice.Name = "txtItemPrice"
        '
        'txtonHand
        '
        resources.ApplyResources(Me.txtonHand, "txtonHand")
        Me.txtonHand.Name = "txtonHand"
        Me.txtonHand.ReadOnly = True
        '
        'txtcost
        '
        resources.ApplyResources(Me.txtcost, "txtcost")
        Me.txtcost.Name = "txtcost"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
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
        'lblOnHand
        '
        resources.ApplyResources(Me.lblOnHand, "lblOnHand")
        Me.lblOnHand.Name = "lblOnHand"
        '
        'cboCategory
        '
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCategory.DropDownWidth = 300
        resources.ApplyResources(Me.cboCategory, "cboCategory")
        Me.cboCategory.FormattingEnabled = True
        Me.cboCategory.Name = "cboCategory"
        '
        'cboUnit
        '
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.FormattingEnabled = True
        Me.cboUnit.Name = "cboUnit"
        '
        'cboType
        '
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.DropDownWidth = 250
        resources.ApplyResources(Me.cboType, "cboType")
        Me.cboType.FormattingEnabled = True
        Me.cboType.Name = "cboType"
        '
        'lblCostType
        '
        resources.ApplyResources(Me.lblCostType, "lblCostType")
        Me.lblCostType.Name = "lblCostType"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'cbocosttype
        '
        Me.cbocosttype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbocosttype, "cbocosttype")
        Me.cbocosttype.FormattingEnabled = True
        Me.cbocosttype.Items.AddRange(New Object() {resources.GetString("cbocosttype.Items"), resources.GetString("cbocosttype.Items1"), resources.GetString("cbocosttype.Items2")})
        Me.cbocosttype.Name = "cbocosttype"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'nuOrder
        '
        resources.ApplyResources(Me.nuOrder, "nuOrder")
        Me.nuOrder.Minimum = New Decimal(New Integer() {2, 0, 0, -2147483648})
        Me.nuOrder.Name = "nuOrder"
        '
        'GroupBox32
        '
        Me.GroupBox32.Controls.Add(Me.rdoItemNoCtrl)
        Me.GroupBox32.Controls.Add(Me.rdoItemStrictCtrl)
        Me.GroupBox32.Controls.Add(Me.rdoItemLooseCtrl)
        resources.ApplyResources(Me.GroupBox32, "GroupBox32")
        Me.GroupBox32.Name = "GroupBox32"
        Me.GroupBox32.TabStop = False
        '
        'rdoItemNoCtrl
        '
        resources.ApplyResources(Me.rdoItemNoCtrl, "rdoItemNoCtrl")
        Me.rdoItemNoCtrl.Name = "rdoItemNoCtrl"
        Me.rdoItemNoCtrl.UseVisualStyleBackColor = True
        '
        'rdoItemStrictCtrl
        '
        resources.ApplyResources(Me.rdoItemStrictCtrl, "rdoItemStrictCtrl")
        Me.rdoItemStrictCtrl.Name = "rdoItemStrictCtrl"
        Me.rdoItemStrictCtrl.UseVisualStyleBackColor = True
        '
        'rdoItemLooseCtrl
        '
        resources.ApplyResources(Me.rdoItemLooseCtrl, "rdoItemLooseCtrl")
        Me.rdoItemLooseCtrl.Checked = True
        Me.rdoItemLooseCtrl.Name = "rdoItemLooseCtrl"
        Me.rdoItemLooseCtrl.TabStop = True
        Me.rdoItemLooseCtrl.UseVisualStyleBackColor = True
        '
        'btnSaveNew
        '
        resources.ApplyResources(Me.btnSaveNew, "btnSaveNew")
        Me.btnSaveNew.Name = "btnSaveNew"
        Me.btnSaveNew.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'txtRemark
        '
        resources.ApplyResources(Me.txtRemark, "txtRemark")
        Me.txtRemark.Name = "txtRemark"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'frmItemOnTheFly
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtRemark)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.GroupBox32)
        Me.Controls.Add(Me.btnSaveNew)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.txtInitialOnHand)
        Me.Controls.Add(Me.txtItemName)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.txtMfgCode)
        Me.Controls.Add(Me.txtItemPrice)
        Me.Controls.Add(Me.txtonHand)
        Me.Controls.Add(Me.txtcost)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblOnHand)
        Me.Controls.Add(Me.cboCategory)
        Me.Controls.Add(Me.cboUnit)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.lblCostType)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.cbocosttype)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.nuOrder)
        Me.Name = "frmItemOnTheFly"
        CType(Me.nuOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox32.ResumeLayout(False)
        Me.GroupBox32.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label9 As Label
    Friend WithEvents txtInitialOnHand As TextBox
    Friend WithEvents txtItemName As TextBox
    Friend WithEvents txtDesc As TextBox
    Friend WithEvents txtMfgCode As TextBox
    Friend WithEvents txtItemPrice As TextBox
    Friend WithEvents txtonHand As TextBox
    Friend WithEvents txtcost As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents lblOnHand As Label
    Friend WithEvents cboCategory As ComboBox
    Friend WithEvents cboUnit As ComboBox
    Friend WithEvents cboType As ComboBox
    Friend WithEvents lblCostType As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents cbocosttype As ComboBox
    Friend WithEvents Label17 As Label
    Friend WithEvents nuOrder As NumericUpDown
    Friend WithEvents btnSaveNew As Button
    Friend WithEvents btnEdit As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents GroupBox32 As GroupBox
    Friend WithEvents rdoItemNoCtrl As RadioButton
    Friend WithEvents rdoItemStrictCtrl As RadioButton
    Friend WithEvents rdoItemLooseCtrl As RadioButton
    Friend WithEvents txtRemark As TextBox
    Friend WithEvents Label7 As Label
End Class
