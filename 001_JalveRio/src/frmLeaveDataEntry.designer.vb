<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLeaveDataEntry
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLeaveDataEntry))
        Me.tsMain = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.BtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsMain.TopToolStripPanel.SuspendLayout()
        Me.tsMain.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMain
        '
        resources.ApplyResources(Me.tsMain, "tsMain")
        '
        'tsMain.BottomToolStripPanel
        '
        resources.ApplyResources(Me.tsMain.BottomToolStripPanel, "tsMain.BottomToolStripPanel")
        '
        'tsMain.ContentPanel
        '
        resources.ApplyResources(Me.tsMain.ContentPanel, "tsMain.ContentPanel")
        '
        'tsMain.LeftToolStripPanel
        '
        resources.ApplyResources(Me.tsMain.LeftToolStripPanel, "tsMain.LeftToolStripPanel")
        Me.tsMain.Name = "tsMain"
        '
        'tsMain.RightToolStripPanel
        '
        resources.ApplyResources(Me.tsMain.RightToolStripPanel, "tsMain.RightToolStripPanel")
        '
        'tsMain.TopToolStripPanel
        '
        resources.ApplyResources(Me.tsMain.TopToolStripPanel, "tsMain.TopToolStripPanel")
        Me.tsMain.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'BtnSave
        '
        resources.ApplyResources(Me.BtnSave, "BtnSave")
        Me.BtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnSave.Name = "BtnSave"
        '
        'frmLeaveDataEntry
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tsMain)
        Me.Name = "frmLeaveDataEntry"
        Me.tsMain.TopToolStripPanel.ResumeLayout(False)
        Me.tsMain.TopToolStripPanel.PerformLayout()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tsMain As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents BtnSave As System.Windows.Forms.ToolStripButton
End Class
