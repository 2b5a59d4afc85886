<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettingKeybinds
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettingKeybinds))
        Me.GroupBox45 = New System.Windows.Forms.GroupBox()
        Me.btnSaveAllKeyBinds = New System.Windows.Forms.Button()
        Me.dgwSetKeyBindings = New System.Windows.Forms.DataGridView()
        Me.dgwItemKeyBindings = New System.Windows.Forms.DataGridView()
        Me.dgwKeyBindings = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox45.SuspendLayout()
        CType(Me.dgwSetKeyBindings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwItemKeyBindings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwKeyBindings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox45
        '
        Me.GroupBox45.Controls.Add(Me.Label3)
        Me.GroupBox45.Controls.Add(Me.Label2)
        Me.GroupBox45.Controls.Add(Me.Label1)
        Me.GroupBox45.Controls.Add(Me.btnSaveAllKeyBinds)
        Me.GroupBox45.Controls.Add(Me.dgwSetKeyBindings)
        Me.GroupBox45.Controls.Add(Me.dgwItemKeyBindings)
        Me.GroupBox45.Controls.Add(Me.dgwKeyBindings)
        resources.ApplyResources(Me.GroupBox45, "GroupBox45")
        Me.GroupBox45.Name = "GroupBox45"
        Me.GroupBox45.TabStop = False
        '
        'btnSaveAllKeyBinds
        '
        resources.ApplyResources(Me.btnSaveAllKeyBinds, "btnSaveAllKeyBinds")
        Me.btnSaveAllKeyBinds.Name = "btnSaveAllKeyBinds"
        Me.btnSaveAllKeyBinds.UseVisualStyleBackColor = True
        '
        'dgwSetKeyBindings
        '
        Me.dgwSetKeyBindings.AllowUserToAddRows = False
        Me.dgwSetKeyBindings.AllowUserToDeleteRows = False
        Me.dgwSetKeyBindings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwSetKeyBindings, "dgwSetKeyBindings")
        Me.dgwSetKeyBindings.Name = "dgwSetKeyBindings"
        '
        'dgwItemKeyBindings
        '
        Me.dgwItemKeyBindings.AllowUserToAddRows = False
        Me.dgwItemKeyBindings.AllowUserToDeleteRows = False
        Me.dgwItemKeyBindings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwItemKeyBindings, "dgwItemKeyBindings")
        Me.dgwItemKeyBindings.Name = "dgwItemKeyBindings"
        '
        'dgwKeyBindings
        '
        Me.dgwKeyBindings.AllowUserToAddRows = False
        Me.dgwKeyBindings.AllowUserToDeleteRows = False
        Me.dgwKeyBindings.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwKeyBindings, "dgwKeyBindings")
        Me.dgwKeyBindings.Name = "dgwKeyBindings"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'frmSettingKeybinds
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox45)
        Me.Name = "frmSettingKeybinds"
        Me.GroupBox45.ResumeLayout(False)
        Me.GroupBox45.PerformLayout()
        CType(Me.dgwSetKeyBindings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwItemKeyBindings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwKeyBindings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox45 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSaveAllKeyBinds As System.Windows.Forms.Button
    Friend WithEvents dgwSetKeyBindings As System.Windows.Forms.DataGridView
    Friend WithEvents dgwItemKeyBindings As System.Windows.Forms.DataGridView
    Friend WithEvents dgwKeyBindings As System.Windows.Forms.DataGridView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
