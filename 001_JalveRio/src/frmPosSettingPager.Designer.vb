<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPosSettingPager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosSettingPager))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tsGeneral = New System.Windows.Forms.TabPage()
        Me.GroupBox35 = New System.Windows.Forms.GroupBox()
        Me.chkPagerEnable = New System.Windows.Forms.CheckBox()
        Me.chkPagerCompul = New System.Windows.Forms.CheckBox()
        Me.nuPagerQty = New System.Windows.Forms.NumericUpDown()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.chkPagerPopupCompul = New System.Windows.Forms.CheckBox()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tsGeneral.SuspendLayout()
        Me.GroupBox35.SuspendLayout()
        CType(Me.nuPagerQty, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TabControl1.Controls.Add(Me.tsGeneral)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tsGeneral
        '
        Me.tsGeneral.Controls.Add(Me.GroupBox35)
        resources.ApplyResources(Me.tsGeneral, "tsGeneral")
        Me.tsGeneral.Name = "tsGeneral"
        Me.tsGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox35
        '
        Me.GroupBox35.Controls.Add(Me.chkPagerPopupCompul)
        Me.GroupBox35.Controls.Add(Me.chkPagerEnable)
        Me.GroupBox35.Controls.Add(Me.chkPagerCompul)
        Me.GroupBox35.Controls.Add(Me.nuPagerQty)
        Me.GroupBox35.Controls.Add(Me.Label101)
        resources.ApplyResources(Me.GroupBox35, "GroupBox35")
        Me.GroupBox35.Name = "GroupBox35"
        Me.GroupBox35.TabStop = False
        '
        'chkPagerEnable
        '
        resources.ApplyResources(Me.chkPagerEnable, "chkPagerEnable")
        Me.chkPagerEnable.Name = "chkPagerEnable"
        Me.chkPagerEnable.UseVisualStyleBackColor = True
        '
        'chkPagerCompul
        '
        resources.ApplyResources(Me.chkPagerCompul, "chkPagerCompul")
        Me.chkPagerCompul.Name = "chkPagerCompul"
        Me.chkPagerCompul.UseVisualStyleBackColor = True
        '
        'nuPagerQty
        '
        resources.ApplyResources(Me.nuPagerQty, "nuPagerQty")
        Me.nuPagerQty.Name = "nuPagerQty"
        Me.nuPagerQty.Value = New Decimal(New Integer() {16, 0, 0, 0})
        '
        'Label101
        '
        resources.ApplyResources(Me.Label101, "Label101")
        Me.Label101.Name = "Label101"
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
        'chkPagerPopupCompul
        '
        resources.ApplyResources(Me.chkPagerPopupCompul, "chkPagerPopupCompul")
        Me.chkPagerPopupCompul.Name = "chkPagerPopupCompul"
        Me.chkPagerPopupCompul.UseVisualStyleBackColor = True
        '
        'frmPosSettingPager
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmPosSettingPager"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tsGeneral.ResumeLayout(False)
        Me.GroupBox35.ResumeLayout(False)
        Me.GroupBox35.PerformLayout()
        CType(Me.nuPagerQty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsGeneral As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox35 As System.Windows.Forms.GroupBox
    Friend WithEvents chkPagerEnable As System.Windows.Forms.CheckBox
    Friend WithEvents chkPagerCompul As System.Windows.Forms.CheckBox
    Friend WithEvents nuPagerQty As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents chkPagerPopupCompul As System.Windows.Forms.CheckBox
End Class
