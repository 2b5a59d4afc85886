<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrderStickerConf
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrderStickerConf))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.nufont = New System.Windows.Forms.NumericUpDown()
        Me.nuPageRight = New System.Windows.Forms.NumericUpDown()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.nuPageLeft = New System.Windows.Forms.NumericUpDown()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.nuPageTop = New System.Windows.Forms.NumericUpDown()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.chkItemStickerCustName = New System.Windows.Forms.CheckBox()
        Me.chkOrderStickerShowAmount = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.PrinterDlg = New System.Windows.Forms.PrintDialog()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nuHeight = New System.Windows.Forms.NumericUpDown()
        Me.numOrderStickerCopy = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.nufont, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPageRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPageLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuPageTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.nuHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numOrderStickerCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.numOrderStickerCopy)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.nuHeight)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.GroupBox2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.chkItemStickerCustName)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.chkOrderStickerShowAmount)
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
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.nufont)
        Me.GroupBox2.Controls.Add(Me.nuPageRight)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.nuPageLeft)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.nuPageTop)
        Me.GroupBox2.Controls.Add(Me.Label17)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'nufont
        '
        resources.ApplyResources(Me.nufont, "nufont")
        Me.nufont.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nufont.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nufont.Name = "nufont"
        Me.nufont.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'nuPageRight
        '
        resources.ApplyResources(Me.nuPageRight, "nuPageRight")
        Me.nuPageRight.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuPageRight.Name = "nuPageRight"
        Me.nuPageRight.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'nuPageLeft
        '
        resources.ApplyResources(Me.nuPageLeft, "nuPageLeft")
        Me.nuPageLeft.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuPageLeft.Name = "nuPageLeft"
        Me.nuPageLeft.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'nuPageTop
        '
        resources.ApplyResources(Me.nuPageTop, "nuPageTop")
        Me.nuPageTop.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuPageTop.Name = "nuPageTop"
        Me.nuPageTop.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'chkItemStickerCustName
        '
        resources.ApplyResources(Me.chkItemStickerCustName, "chkItemStickerCustName")
        Me.chkItemStickerCustName.Name = "chkItemStickerCustName"
        Me.chkItemStickerCustName.UseVisualStyleBackColor = True
        '
        'chkOrderStickerShowAmount
        '
        resources.ApplyResources(Me.chkOrderStickerShowAmount, "chkOrderStickerShowAmount")
        Me.chkOrderStickerShowAmount.Checked = True
        Me.chkOrderStickerShowAmount.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOrderStickerShowAmount.Name = "chkOrderStickerShowAmount"
        Me.chkOrderStickerShowAmount.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'PrinterDlg
        '
        Me.PrinterDlg.UseEXDialog = True
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "*.jpg"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'nuHeight
        '
        resources.ApplyResources(Me.nuHeight, "nuHeight")
        Me.nuHeight.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.nuHeight.Name = "nuHeight"
        Me.nuHeight.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '
        'numOrderStickerCopy
        '
        resources.ApplyResources(Me.numOrderStickerCopy, "numOrderStickerCopy")
        Me.numOrderStickerCopy.Name = "numOrderStickerCopy"
        Me.numOrderStickerCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'frmOrderStickerConf
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmOrderStickerConf"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.nufont, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPageRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPageLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuPageTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.nuHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numOrderStickerCopy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrinterDlg As System.Windows.Forms.PrintDialog
    Friend WithEvents chkItemStickerCustName As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrderStickerShowAmount As System.Windows.Forms.CheckBox
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents nuPageRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents nuPageLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents nuPageTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents nufont As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nuHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numOrderStickerCopy As System.Windows.Forms.NumericUpDown
End Class
