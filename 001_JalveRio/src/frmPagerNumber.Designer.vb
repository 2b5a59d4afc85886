<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPagerNumber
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPagerNumber))
        Me.p_admin = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnAdmin = New System.Windows.Forms.Button()
        Me.btnConfirm = New System.Windows.Forms.Button()
        Me.btnSetEmpty = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'p_admin
        '
        resources.ApplyResources(Me.p_admin, "p_admin")
        Me.p_admin.BackColor = System.Drawing.Color.FromArgb(CType(CType(82, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.p_admin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.p_admin.Name = "p_admin"
        '
        'btnAdmin
        '
        resources.ApplyResources(Me.btnAdmin, "btnAdmin")
        Me.btnAdmin.Name = "btnAdmin"
        Me.btnAdmin.UseVisualStyleBackColor = True
        '
        'btnConfirm
        '
        resources.ApplyResources(Me.btnConfirm, "btnConfirm")
        Me.btnConfirm.Name = "btnConfirm"
        Me.btnConfirm.UseVisualStyleBackColor = True
        '
        'btnSetEmpty
        '
        resources.ApplyResources(Me.btnSetEmpty, "btnSetEmpty")
        Me.btnSetEmpty.Name = "btnSetEmpty"
        Me.btnSetEmpty.UseVisualStyleBackColor = True
        '
        'frmPagerNumber
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSetEmpty)
        Me.Controls.Add(Me.btnConfirm)
        Me.Controls.Add(Me.btnAdmin)
        Me.Controls.Add(Me.p_admin)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "frmPagerNumber"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents p_admin As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents btnAdmin As System.Windows.Forms.Button
    Friend WithEvents btnConfirm As System.Windows.Forms.Button
    Friend WithEvents btnSetEmpty As System.Windows.Forms.Button
End Class
