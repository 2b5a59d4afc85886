<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmComposite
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmComposite))
        Me.tabExtra = New System.Windows.Forms.TabControl()
        Me.tabComposite = New System.Windows.Forms.TabPage()
        Me.dgwComposite = New System.Windows.Forms.DataGridView()
        Me.tabUnit = New System.Windows.Forms.TabPage()
        Me.dgwUnit = New System.Windows.Forms.DataGridView()
        Me.tabExtra.SuspendLayout()
        Me.tabComposite.SuspendLayout()
        CType(Me.dgwComposite, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabUnit.SuspendLayout()
        CType(Me.dgwUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabExtra
        '
        resources.ApplyResources(Me.tabExtra, "tabExtra")
        Me.tabExtra.Controls.Add(Me.tabComposite)
        Me.tabExtra.Controls.Add(Me.tabUnit)
        Me.tabExtra.Name = "tabExtra"
        Me.tabExtra.SelectedIndex = 0
        '
        'tabComposite
        '
        resources.ApplyResources(Me.tabComposite, "tabComposite")
        Me.tabComposite.Controls.Add(Me.dgwComposite)
        Me.tabComposite.Name = "tabComposite"
        Me.tabComposite.UseVisualStyleBackColor = True
        '
        'dgwComposite
        '
        resources.ApplyResources(Me.dgwComposite, "dgwComposite")
        Me.dgwComposite.AllowUserToAddRows = False
        Me.dgwComposite.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwComposite.Name = "dgwComposite"
        '
        'tabUnit
        '
        resources.ApplyResources(Me.tabUnit, "tabUnit")
        Me.tabUnit.Controls.Add(Me.dgwUnit)
        Me.tabUnit.Name = "tabUnit"
        Me.tabUnit.UseVisualStyleBackColor = True
        '
        'dgwUnit
        '
        resources.ApplyResources(Me.dgwUnit, "dgwUnit")
        Me.dgwUnit.AllowUserToAddRows = False
        Me.dgwUnit.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwUnit.Name = "dgwUnit"
        '
        'frmComposite
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabExtra)
        Me.Name = "frmComposite"
        Me.TopMost = True
        Me.tabExtra.ResumeLayout(False)
        Me.tabComposite.ResumeLayout(False)
        CType(Me.dgwComposite, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabUnit.ResumeLayout(False)
        CType(Me.dgwUnit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabExtra As System.Windows.Forms.TabControl
    Friend WithEvents tabComposite As System.Windows.Forms.TabPage
    Friend WithEvents dgwComposite As System.Windows.Forms.DataGridView
    Friend WithEvents tabUnit As System.Windows.Forms.TabPage
    Friend WithEvents dgwUnit As System.Windows.Forms.DataGridView
End Class
