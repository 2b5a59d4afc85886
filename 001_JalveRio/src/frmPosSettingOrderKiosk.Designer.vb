<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPosSettingOrderKiosk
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosSettingOrderKiosk))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tsGeneral = New System.Windows.Forms.TabPage()
        Me.chkOrderKioskCheckOrder = New System.Windows.Forms.CheckBox()
        Me.chkOrderKioskTendered = New System.Windows.Forms.CheckBox()
        Me.chkOrderKioskLocation = New System.Windows.Forms.CheckBox()
        Me.chkOrderKioskTime = New System.Windows.Forms.CheckBox()
        Me.chkOrderKioskCustomer = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.chkOrderKioskOrder = New System.Windows.Forms.CheckBox()
        Me.chkOrderKioskExact = New System.Windows.Forms.CheckBox()
        Me.chkOrderKioskCash = New System.Windows.Forms.CheckBox()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tsGeneral.SuspendLayout()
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
        Me.tsGeneral.Controls.Add(Me.chkOrderKioskCash)
        Me.tsGeneral.Controls.Add(Me.chkOrderKioskExact)
        Me.tsGeneral.Controls.Add(Me.chkOrderKioskOrder)
        Me.tsGeneral.Controls.Add(Me.chkOrderKioskCheckOrder)
        Me.tsGeneral.Controls.Add(Me.chkOrderKioskTendered)
        Me.tsGeneral.Controls.Add(Me.chkOrderKioskLocation)
        Me.tsGeneral.Controls.Add(Me.chkOrderKioskTime)
        Me.tsGeneral.Controls.Add(Me.chkOrderKioskCustomer)
        resources.ApplyResources(Me.tsGeneral, "tsGeneral")
        Me.tsGeneral.Name = "tsGeneral"
        Me.tsGeneral.UseVisualStyleBackColor = True
        '
        'chkOrderKioskCheckOrder
        '
        resources.ApplyResources(Me.chkOrderKioskCheckOrder, "chkOrderKioskCheckOrder")
        Me.chkOrderKioskCheckOrder.Name = "chkOrderKioskCheckOrder"
        Me.chkOrderKioskCheckOrder.UseVisualStyleBackColor = True
        '
        'chkOrderKioskTendered
        '
        resources.ApplyResources(Me.chkOrderKioskTendered, "chkOrderKioskTendered")
        Me.chkOrderKioskTendered.Name = "chkOrderKioskTendered"
        Me.chkOrderKioskTendered.UseVisualStyleBackColor = True
        '
        'chkOrderKioskLocation
        '
        resources.ApplyResources(Me.chkOrderKioskLocation, "chkOrderKioskLocation")
        Me.chkOrderKioskLocation.Name = "chkOrderKioskLocation"
        Me.chkOrderKioskLocation.UseVisualStyleBackColor = True
        '
        'chkOrderKioskTime
        '
        resources.ApplyResources(Me.chkOrderKioskTime, "chkOrderKioskTime")
        Me.chkOrderKioskTime.Name = "chkOrderKioskTime"
        Me.chkOrderKioskTime.UseVisualStyleBackColor = True
        '
        'chkOrderKioskCustomer
        '
        resources.ApplyResources(Me.chkOrderKioskCustomer, "chkOrderKioskCustomer")
        Me.chkOrderKioskCustomer.Name = "chkOrderKioskCustomer"
        Me.chkOrderKioskCustomer.UseVisualStyleBackColor = True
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
        'chkOrderKioskOrder
        '
        resources.ApplyResources(Me.chkOrderKioskOrder, "chkOrderKioskOrder")
        Me.chkOrderKioskOrder.Name = "chkOrderKioskOrder"
        Me.chkOrderKioskOrder.UseVisualStyleBackColor = True
        '
        'chkOrderKioskExact
        '
        resources.ApplyResources(Me.chkOrderKioskExact, "chkOrderKioskExact")
        Me.chkOrderKioskExact.Name = "chkOrderKioskExact"
        Me.chkOrderKioskExact.UseVisualStyleBackColor = True
        '
        'chkOrderKioskCash
        '
        resources.ApplyResources(Me.chkOrderKioskCash, "chkOrderKioskCash")
        Me.chkOrderKioskCash.Name = "chkOrderKioskCash"
        Me.chkOrderKioskCash.UseVisualStyleBackColor = True
        '
        'frmPosSettingOrderKiosk
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmPosSettingOrderKiosk"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tsGeneral.ResumeLayout(False)
        Me.tsGeneral.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsGeneral As System.Windows.Forms.TabPage
    Friend WithEvents chkOrderKioskLocation As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrderKioskTime As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrderKioskCustomer As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrderKioskTendered As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrderKioskCheckOrder As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrderKioskCash As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrderKioskExact As System.Windows.Forms.CheckBox
    Friend WithEvents chkOrderKioskOrder As System.Windows.Forms.CheckBox
End Class
