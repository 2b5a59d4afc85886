<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuotationSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuotationSetting))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tGeneral = New System.Windows.Forms.TabPage()
        Me.cboQuotationLayout = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtQuotationSuffix = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtQuotationPrefix = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tTerm = New System.Windows.Forms.TabPage()
        Me.txtQuotationTnC = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tGeneral.SuspendLayout()
        Me.tTerm.SuspendLayout()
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
        Me.TabControl1.Controls.Add(Me.tGeneral)
        Me.TabControl1.Controls.Add(Me.tTerm)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tGeneral
        '
        Me.tGeneral.Controls.Add(Me.cboQuotationLayout)
        Me.tGeneral.Controls.Add(Me.Label16)
        Me.tGeneral.Controls.Add(Me.txtQuotationSuffix)
        Me.tGeneral.Controls.Add(Me.Label3)
        Me.tGeneral.Controls.Add(Me.txtQuotationPrefix)
        Me.tGeneral.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.tGeneral, "tGeneral")
        Me.tGeneral.Name = "tGeneral"
        Me.tGeneral.UseVisualStyleBackColor = True
        '
        'cboQuotationLayout
        '
        Me.cboQuotationLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboQuotationLayout.FormattingEnabled = True
        Me.cboQuotationLayout.Items.AddRange(New Object() {resources.GetString("cboQuotationLayout.Items"), resources.GetString("cboQuotationLayout.Items1")})
        resources.ApplyResources(Me.cboQuotationLayout, "cboQuotationLayout")
        Me.cboQuotationLayout.Name = "cboQuotationLayout"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'txtQuotationSuffix
        '
        resources.ApplyResources(Me.txtQuotationSuffix, "txtQuotationSuffix")
        Me.txtQuotationSuffix.Name = "txtQuotationSuffix"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtQuotationPrefix
        '
        resources.ApplyResources(Me.txtQuotationPrefix, "txtQuotationPrefix")
        Me.txtQuotationPrefix.Name = "txtQuotationPrefix"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'tTerm
        '
        Me.tTerm.Controls.Add(Me.txtQuotationTnC)
        resources.ApplyResources(Me.tTerm, "tTerm")
        Me.tTerm.Name = "tTerm"
        Me.tTerm.UseVisualStyleBackColor = True
        '
        'txtQuotationTnC
        '
        resources.ApplyResources(Me.txtQuotationTnC, "txtQuotationTnC")
        Me.txtQuotationTnC.Name = "txtQuotationTnC"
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
        'frmQuotationSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmQuotationSetting"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tGeneral.ResumeLayout(False)
        Me.tGeneral.PerformLayout()
        Me.tTerm.ResumeLayout(False)
        Me.tTerm.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tGeneral As System.Windows.Forms.TabPage
    Friend WithEvents txtQuotationPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtQuotationSuffix As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tTerm As System.Windows.Forms.TabPage
    Friend WithEvents txtQuotationTnC As System.Windows.Forms.TextBox
    Friend WithEvents cboQuotationLayout As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
End Class
