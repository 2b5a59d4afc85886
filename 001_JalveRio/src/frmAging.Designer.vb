<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAging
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblAsAt = New System.Windows.Forms.Label()
        Me.dtpAsAt = New System.Windows.Forms.DateTimePicker()
        Me.chkDetail = New System.Windows.Forms.CheckBox()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.dgvAging = New System.Windows.Forms.DataGridView()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvAging, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblAsAt
        '
        Me.lblAsAt.Location = New System.Drawing.Point(12, 15)
        Me.lblAsAt.Name = "lblAsAt"
        Me.lblAsAt.Size = New System.Drawing.Size(50, 20)
        Me.lblAsAt.Text = "As at"
        '
        'dtpAsAt
        '
        Me.dtpAsAt.Location = New System.Drawing.Point(68, 12)
        Me.dtpAsAt.Name = "dtpAsAt"
        Me.dtpAsAt.Size = New System.Drawing.Size(130, 20)
        Me.dtpAsAt.TabIndex = 0
        Me.dtpAsAt.Format = System.Windows.Forms.DateTimePickerFormat.Short
        '
        'chkDetail
        '
        Me.chkDetail.Location = New System.Drawing.Point(212, 12)
        Me.chkDetail.Name = "chkDetail"
        Me.chkDetail.Size = New System.Drawing.Size(120, 22)
        Me.chkDetail.TabIndex = 1
        Me.chkDetail.Text = "Show receipts"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(340, 9)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(85, 26)
        Me.btnRefresh.TabIndex = 2
        Me.btnRefresh.Text = "Refresh"
        '
        'dgvAging
        '
        Me.dgvAging.Location = New System.Drawing.Point(12, 42)
        Me.dgvAging.Name = "dgvAging"
        Me.dgvAging.Size = New System.Drawing.Size(736, 370)
        Me.dgvAging.TabIndex = 3
        Me.dgvAging.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvAging.AllowUserToAddRows = False
        Me.dgvAging.AllowUserToDeleteRows = False
        Me.dgvAging.ReadOnly = True
        Me.dgvAging.RowHeadersVisible = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(663, 420)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(85, 30)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Close"
        Me.btnClose.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'frmAging
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 460)
        Me.Controls.Add(Me.lblAsAt)
        Me.Controls.Add(Me.dtpAsAt)
        Me.Controls.Add(Me.chkDetail)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.dgvAging)
        Me.Controls.Add(Me.btnClose)
        Me.MinimizeBox = False
        Me.Name = "frmAging"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Aging Report"
        CType(Me.dgvAging, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAsAt As System.Windows.Forms.Label
    Friend WithEvents dtpAsAt As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkDetail As System.Windows.Forms.CheckBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents dgvAging As System.Windows.Forms.DataGridView
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
