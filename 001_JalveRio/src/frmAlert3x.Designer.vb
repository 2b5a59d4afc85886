<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlert3x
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
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.chkUnreadOnly = New System.Windows.Forms.CheckBox()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.dgvAlert = New System.Windows.Forms.DataGridView()
        Me.btnMarkRead = New System.Windows.Forms.Button()
        Me.btnMarkAllRead = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvAlert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblFrom
        '
        Me.lblFrom.Location = New System.Drawing.Point(12, 15)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(40, 20)
        Me.lblFrom.Text = "From"
        '
        'dtpFrom
        '
        Me.dtpFrom.Location = New System.Drawing.Point(56, 12)
        Me.dtpFrom.Name = "dtpFrom"
        Me.dtpFrom.Size = New System.Drawing.Size(150, 20)
        Me.dtpFrom.TabIndex = 0
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrom.CustomFormat = "dd/MM/yyyy HH:mm"
        '
        'lblTo
        '
        Me.lblTo.Location = New System.Drawing.Point(214, 15)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(30, 20)
        Me.lblTo.Text = "To"
        '
        'dtpTo
        '
        Me.dtpTo.Location = New System.Drawing.Point(248, 12)
        Me.dtpTo.Name = "dtpTo"
        Me.dtpTo.Size = New System.Drawing.Size(150, 20)
        Me.dtpTo.TabIndex = 1
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTo.CustomFormat = "dd/MM/yyyy HH:mm"
        '
        'chkUnreadOnly
        '
        Me.chkUnreadOnly.Location = New System.Drawing.Point(408, 12)
        Me.chkUnreadOnly.Name = "chkUnreadOnly"
        Me.chkUnreadOnly.Size = New System.Drawing.Size(100, 22)
        Me.chkUnreadOnly.TabIndex = 2
        Me.chkUnreadOnly.Text = "Unread only"
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(514, 9)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(85, 26)
        Me.btnRefresh.TabIndex = 3
        Me.btnRefresh.Text = "Refresh"
        '
        'dgvAlert
        '
        Me.dgvAlert.Location = New System.Drawing.Point(12, 42)
        Me.dgvAlert.Name = "dgvAlert"
        Me.dgvAlert.Size = New System.Drawing.Size(736, 370)
        Me.dgvAlert.TabIndex = 4
        Me.dgvAlert.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvAlert.AllowUserToAddRows = False
        Me.dgvAlert.AllowUserToDeleteRows = False
        Me.dgvAlert.ReadOnly = True
        Me.dgvAlert.RowHeadersVisible = False
        Me.dgvAlert.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'btnMarkRead
        '
        Me.btnMarkRead.Location = New System.Drawing.Point(12, 420)
        Me.btnMarkRead.Name = "btnMarkRead"
        Me.btnMarkRead.Size = New System.Drawing.Size(110, 30)
        Me.btnMarkRead.TabIndex = 5
        Me.btnMarkRead.Text = "Mark as read"
        Me.btnMarkRead.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        '
        'btnMarkAllRead
        '
        Me.btnMarkAllRead.Location = New System.Drawing.Point(128, 420)
        Me.btnMarkAllRead.Name = "btnMarkAllRead"
        Me.btnMarkAllRead.Size = New System.Drawing.Size(110, 30)
        Me.btnMarkAllRead.TabIndex = 6
        Me.btnMarkAllRead.Text = "Mark all as read"
        Me.btnMarkAllRead.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles)
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(663, 420)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(85, 30)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        Me.btnClose.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        'frmAlert3x
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(760, 460)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.dtpFrom)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.dtpTo)
        Me.Controls.Add(Me.chkUnreadOnly)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.dgvAlert)
        Me.Controls.Add(Me.btnMarkRead)
        Me.Controls.Add(Me.btnMarkAllRead)
        Me.Controls.Add(Me.btnClose)
        Me.MinimizeBox = False
        Me.Name = "frmAlert3x"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Alerts"
        CType(Me.dgvAlert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkUnreadOnly As System.Windows.Forms.CheckBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents dgvAlert As System.Windows.Forms.DataGridView
    Friend WithEvents btnMarkRead As System.Windows.Forms.Button
    Friend WithEvents btnMarkAllRead As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
