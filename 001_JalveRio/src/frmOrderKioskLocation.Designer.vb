<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOrderKioskLocation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrderKioskLocation))
        Me.p_attn_type = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnInvLoc = New System.Windows.Forms.Button()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.p_attn_type.SuspendLayout()
        Me.SuspendLayout()
        '
        'p_attn_type
        '
        resources.ApplyResources(Me.p_attn_type, "p_attn_type")
        Me.p_attn_type.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.p_attn_type.Controls.Add(Me.btnInvLoc)
        Me.p_attn_type.ForeColor = System.Drawing.SystemColors.ControlText
        Me.p_attn_type.Name = "p_attn_type"
        '
        'btnInvLoc
        '
        resources.ApplyResources(Me.btnInvLoc, "btnInvLoc")
        Me.btnInvLoc.Name = "btnInvLoc"
        Me.btnInvLoc.UseVisualStyleBackColor = True
        '
        'lblUser
        '
        resources.ApplyResources(Me.lblUser, "lblUser")
        Me.lblUser.Name = "lblUser"
        '
        'frmOrderKioskLocation
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.p_attn_type)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmOrderKioskLocation"
        Me.TopMost = True
        Me.p_attn_type.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents p_attn_type As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents btnInvLoc As System.Windows.Forms.Button
End Class
