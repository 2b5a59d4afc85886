<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPOPStatusSett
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPOPStatusSett))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboAutoPosStatusOrder = New System.Windows.Forms.ComboBox()
        Me.cboAutoPosStatusCash = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkReceiptStatusEnableOCC = New System.Windows.Forms.CheckBox()
        Me.nuSTakeAway = New System.Windows.Forms.NumericUpDown()
        Me.nuSDineIn = New System.Windows.Forms.NumericUpDown()
        Me.nuSNotPaid = New System.Windows.Forms.NumericUpDown()
        Me.nuSNone = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboStatusOCCTakeAway = New System.Windows.Forms.ComboBox()
        Me.cboStatusOCCDineIn = New System.Windows.Forms.ComboBox()
        Me.cboStatusOCCNotPaid = New System.Windows.Forms.ComboBox()
        Me.cboStatusOCCNone = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtStatNotPaid = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboReceiptStatusSrvcDineIn = New System.Windows.Forms.ComboBox()
        Me.cboReceiptStatusSrvcTakeAway = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtStatClose = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtStatDineIn = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtStatTakeAway = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtStatNone = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtStatDelivery = New System.Windows.Forms.TextBox()
        Me.nuSDelivery = New System.Windows.Forms.NumericUpDown()
        Me.cboStatusOCCDelivery = New System.Windows.Forms.ComboBox()
        Me.cboReceiptStatusSrvcDelivery = New System.Windows.Forms.ComboBox()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.nuSTakeAway, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuSDineIn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuSNotPaid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuSNone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.nuSDelivery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.cboAutoPosStatusOrder)
        Me.GroupBox2.Controls.Add(Me.cboAutoPosStatusCash)
        Me.GroupBox2.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'cboAutoPosStatusOrder
        '
        Me.cboAutoPosStatusOrder.FormattingEnabled = True
        Me.cboAutoPosStatusOrder.Items.AddRange(New Object() {resources.GetString("cboAutoPosStatusOrder.Items"), resources.GetString("cboAutoPosStatusOrder.Items1")})
        resources.ApplyResources(Me.cboAutoPosStatusOrder, "cboAutoPosStatusOrder")
        Me.cboAutoPosStatusOrder.Name = "cboAutoPosStatusOrder"
        '
        'cboAutoPosStatusCash
        '
        Me.cboAutoPosStatusCash.FormattingEnabled = True
        Me.cboAutoPosStatusCash.Items.AddRange(New Object() {resources.GetString("cboAutoPosStatusCash.Items"), resources.GetString("cboAutoPosStatusCash.Items1")})
        resources.ApplyResources(Me.cboAutoPosStatusCash, "cboAutoPosStatusCash")
        Me.cboAutoPosStatusCash.Name = "cboAutoPosStatusCash"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.nuSDelivery)
        Me.GroupBox1.Controls.Add(Me.cboStatusOCCDelivery)
        Me.GroupBox1.Controls.Add(Me.cboReceiptStatusSrvcDelivery)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.txtStatDelivery)
        Me.GroupBox1.Controls.Add(Me.chkReceiptStatusEnableOCC)
        Me.GroupBox1.Controls.Add(Me.nuSTakeAway)
        Me.GroupBox1.Controls.Add(Me.nuSDineIn)
        Me.GroupBox1.Controls.Add(Me.nuSNotPaid)
        Me.GroupBox1.Controls.Add(Me.nuSNone)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.cboStatusOCCTakeAway)
        Me.GroupBox1.Controls.Add(Me.cboStatusOCCDineIn)
        Me.GroupBox1.Controls.Add(Me.cboStatusOCCNotPaid)
        Me.GroupBox1.Controls.Add(Me.cboStatusOCCNone)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtStatNotPaid)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cboReceiptStatusSrvcDineIn)
        Me.GroupBox1.Controls.Add(Me.cboReceiptStatusSrvcTakeAway)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtStatClose)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtStatDineIn)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtStatTakeAway)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtStatNone)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'chkReceiptStatusEnableOCC
        '
        resources.ApplyResources(Me.chkReceiptStatusEnableOCC, "chkReceiptStatusEnableOCC")
        Me.chkReceiptStatusEnableOCC.Name = "chkReceiptStatusEnableOCC"
        Me.chkReceiptStatusEnableOCC.UseVisualStyleBackColor = True
        '
        'nuSTakeAway
        '
        resources.ApplyResources(Me.nuSTakeAway, "nuSTakeAway")
        Me.nuSTakeAway.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.nuSTakeAway.Name = "nuSTakeAway"
        '
        'nuSDineIn
        '
        resources.ApplyResources(Me.nuSDineIn, "nuSDineIn")
        Me.nuSDineIn.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.nuSDineIn.Name = "nuSDineIn"
        '
        'nuSNotPaid
        '
        resources.ApplyResources(Me.nuSNotPaid, "nuSNotPaid")
        Me.nuSNotPaid.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.nuSNotPaid.Name = "nuSNotPaid"
        '
        'nuSNone
        '
        resources.ApplyResources(Me.nuSNone, "nuSNone")
        Me.nuSNone.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.nuSNone.Name = "nuSNone"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'cboStatusOCCTakeAway
        '
        Me.cboStatusOCCTakeAway.FormattingEnabled = True
        Me.cboStatusOCCTakeAway.Items.AddRange(New Object() {resources.GetString("cboStatusOCCTakeAway.Items"), resources.GetString("cboStatusOCCTakeAway.Items1")})
        resources.ApplyResources(Me.cboStatusOCCTakeAway, "cboStatusOCCTakeAway")
        Me.cboStatusOCCTakeAway.Name = "cboStatusOCCTakeAway"
        '
        'cboStatusOCCDineIn
        '
        Me.cboStatusOCCDineIn.FormattingEnabled = True
        Me.cboStatusOCCDineIn.Items.AddRange(New Object() {resources.GetString("cboStatusOCCDineIn.Items"), resources.GetString("cboStatusOCCDineIn.Items1")})
        resources.ApplyResources(Me.cboStatusOCCDineIn, "cboStatusOCCDineIn")
        Me.cboStatusOCCDineIn.Name = "cboStatusOCCDineIn"
        '
        'cboStatusOCCNotPaid
        '
        Me.cboStatusOCCNotPaid.FormattingEnabled = True
        Me.cboStatusOCCNotPaid.Items.AddRange(New Object() {resources.GetString("cboStatusOCCNotPaid.Items"), resources.GetString("cboStatusOCCNotPaid.Items1")})
        resources.ApplyResources(Me.cboStatusOCCNotPaid, "cboStatusOCCNotPaid")
        Me.cboStatusOCCNotPaid.Name = "cboStatusOCCNotPaid"
        '
        'cboStatusOCCNone
        '
        Me.cboStatusOCCNone.FormattingEnabled = True
        Me.cboStatusOCCNone.Items.AddRange(New Object() {resources.GetString("cboStatusOCCNone.Items"), resources.GetString("cboStatusOCCNone.Items1")})
        resources.ApplyResources(Me.cboStatusOCCNone, "cboStatusOCCNone")
        Me.cboStatusOCCNone.Name = "cboStatusOCCNone"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtStatNotPaid
        '
        resources.ApplyResources(Me.txtStatNotPaid, "txtStatNotPaid")
        Me.txtStatNotPaid.Name = "txtStatNotPaid"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cboReceiptStatusSrvcDineIn
        '
        Me.cboReceiptStatusSrvcDineIn.FormattingEnabled = True
        Me.cboReceiptStatusSrvcDineIn.Items.AddRange(New Object() {resources.GetString("cboReceiptStatusSrvcDineIn.Items"), resources.GetString("cboReceiptStatusSrvcDineIn.Items1")})
        resources.ApplyResources(Me.cboReceiptStatusSrvcDineIn, "cboReceiptStatusSrvcDineIn")
        Me.cboReceiptStatusSrvcDineIn.Name = "cboReceiptStatusSrvcDineIn"
        '
        'cboReceiptStatusSrvcTakeAway
        '
        Me.cboReceiptStatusSrvcTakeAway.FormattingEnabled = True
        Me.cboReceiptStatusSrvcTakeAway.Items.AddRange(New Object() {resources.GetString("cboReceiptStatusSrvcTakeAway.Items"), resources.GetString("cboReceiptStatusSrvcTakeAway.Items1")})
        resources.ApplyResources(Me.cboReceiptStatusSrvcTakeAway, "cboReceiptStatusSrvcTakeAway")
        Me.cboReceiptStatusSrvcTakeAway.Name = "cboReceiptStatusSrvcTakeAway"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtStatClose
        '
        resources.ApplyResources(Me.txtStatClose, "txtStatClose")
        Me.txtStatClose.Name = "txtStatClose"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtStatDineIn
        '
        resources.ApplyResources(Me.txtStatDineIn, "txtStatDineIn")
        Me.txtStatDineIn.Name = "txtStatDineIn"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtStatTakeAway
        '
        resources.ApplyResources(Me.txtStatTakeAway, "txtStatTakeAway")
        Me.txtStatTakeAway.Name = "txtStatTakeAway"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtStatNone
        '
        resources.ApplyResources(Me.txtStatNone, "txtStatNone")
        Me.txtStatNone.Name = "txtStatNone"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'txtStatDelivery
        '
        resources.ApplyResources(Me.txtStatDelivery, "txtStatDelivery")
        Me.txtStatDelivery.Name = "txtStatDelivery"
        '
        'nuSDelivery
        '
        resources.ApplyResources(Me.nuSDelivery, "nuSDelivery")
        Me.nuSDelivery.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.nuSDelivery.Name = "nuSDelivery"
        '
        'cboStatusOCCDelivery
        '
        Me.cboStatusOCCDelivery.FormattingEnabled = True
        Me.cboStatusOCCDelivery.Items.AddRange(New Object() {resources.GetString("cboStatusOCCDelivery.Items"), resources.GetString("cboStatusOCCDelivery.Items1")})
        resources.ApplyResources(Me.cboStatusOCCDelivery, "cboStatusOCCDelivery")
        Me.cboStatusOCCDelivery.Name = "cboStatusOCCDelivery"
        '
        'cboReceiptStatusSrvcDelivery
        '
        Me.cboReceiptStatusSrvcDelivery.FormattingEnabled = True
        Me.cboReceiptStatusSrvcDelivery.Items.AddRange(New Object() {resources.GetString("cboReceiptStatusSrvcDelivery.Items"), resources.GetString("cboReceiptStatusSrvcDelivery.Items1")})
        resources.ApplyResources(Me.cboReceiptStatusSrvcDelivery, "cboReceiptStatusSrvcDelivery")
        Me.cboReceiptStatusSrvcDelivery.Name = "cboReceiptStatusSrvcDelivery"
        '
        'frmPOPStatusSett
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPOPStatusSett"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.nuSTakeAway, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuSDineIn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuSNotPaid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuSNone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.nuSDelivery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtStatNone As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtStatClose As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtStatDineIn As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtStatTakeAway As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboReceiptStatusSrvcDineIn As System.Windows.Forms.ComboBox
    Friend WithEvents cboReceiptStatusSrvcTakeAway As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtStatNotPaid As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboAutoPosStatusOrder As System.Windows.Forms.ComboBox
    Friend WithEvents cboAutoPosStatusCash As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboStatusOCCTakeAway As System.Windows.Forms.ComboBox
    Friend WithEvents cboStatusOCCDineIn As System.Windows.Forms.ComboBox
    Friend WithEvents cboStatusOCCNotPaid As System.Windows.Forms.ComboBox
    Friend WithEvents cboStatusOCCNone As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents nuSTakeAway As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuSDineIn As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuSNotPaid As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuSNone As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkReceiptStatusEnableOCC As System.Windows.Forms.CheckBox
    Friend WithEvents nuSDelivery As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboStatusOCCDelivery As System.Windows.Forms.ComboBox
    Friend WithEvents cboReceiptStatusSrvcDelivery As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtStatDelivery As System.Windows.Forms.TextBox
End Class
