<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSQLAccountSettInv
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSQLAccountSettInv))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.ts8050 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkSQLAccUseReceiptNo = New System.Windows.Forms.CheckBox()
        Me.lblSample = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtSQLAccInvNoLen = New System.Windows.Forms.TextBox()
        Me.txtSQLAccNextInvNo = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtSQLAccInvPrefix = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.ts8050.SuspendLayout()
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
        Me.TabControl1.Controls.Add(Me.ts8050)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'ts8050
        '
        Me.ts8050.Controls.Add(Me.Label1)
        Me.ts8050.Controls.Add(Me.chkSQLAccUseReceiptNo)
        Me.ts8050.Controls.Add(Me.lblSample)
        Me.ts8050.Controls.Add(Me.Label14)
        Me.ts8050.Controls.Add(Me.Label15)
        Me.ts8050.Controls.Add(Me.txtSQLAccInvNoLen)
        Me.ts8050.Controls.Add(Me.txtSQLAccNextInvNo)
        Me.ts8050.Controls.Add(Me.Label16)
        Me.ts8050.Controls.Add(Me.txtSQLAccInvPrefix)
        resources.ApplyResources(Me.ts8050, "ts8050")
        Me.ts8050.Name = "ts8050"
        Me.ts8050.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Name = "Label1"
        '
        'chkSQLAccUseReceiptNo
        '
        resources.ApplyResources(Me.chkSQLAccUseReceiptNo, "chkSQLAccUseReceiptNo")
        Me.chkSQLAccUseReceiptNo.Name = "chkSQLAccUseReceiptNo"
        Me.chkSQLAccUseReceiptNo.UseVisualStyleBackColor = True
        '
        'lblSample
        '
        resources.ApplyResources(Me.lblSample, "lblSample")
        Me.lblSample.Name = "lblSample"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'txtSQLAccInvNoLen
        '
        resources.ApplyResources(Me.txtSQLAccInvNoLen, "txtSQLAccInvNoLen")
        Me.txtSQLAccInvNoLen.Name = "txtSQLAccInvNoLen"
        '
        'txtSQLAccNextInvNo
        '
        resources.ApplyResources(Me.txtSQLAccNextInvNo, "txtSQLAccNextInvNo")
        Me.txtSQLAccNextInvNo.Name = "txtSQLAccNextInvNo"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'txtSQLAccInvPrefix
        '
        resources.ApplyResources(Me.txtSQLAccInvPrefix, "txtSQLAccInvPrefix")
        Me.txtSQLAccInvPrefix.Name = "txtSQLAccInvPrefix"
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
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "*.jpg"
        '
        'frmSQLAccountSettInv
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmSQLAccountSettInv"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ts8050.ResumeLayout(False)
        Me.ts8050.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ts8050 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblSample As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtSQLAccInvNoLen As System.Windows.Forms.TextBox
    Friend WithEvents txtSQLAccNextInvNo As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtSQLAccInvPrefix As System.Windows.Forms.TextBox
    Friend WithEvents chkSQLAccUseReceiptNo As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
