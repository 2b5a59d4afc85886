<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContactInfo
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
        Me.tabContact = New System.Windows.Forms.TabControl()
        Me.tabGeneral = New System.Windows.Forms.TabPage()
        Me.lblGeneral = New System.Windows.Forms.Label()
        Me.tabCredit = New System.Windows.Forms.TabPage()
        Me.lblCredit = New System.Windows.Forms.Label()
        Me.tabDebt = New System.Windows.Forms.TabPage()
        Me.dgvDebt = New System.Windows.Forms.DataGridView()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvDebt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabContact
        '
        Me.tabContact.Location = New System.Drawing.Point(12, 12)
        Me.tabContact.Name = "tabContact"
        Me.tabContact.Size = New System.Drawing.Size(496, 300)
        Me.tabContact.TabIndex = 0
        Me.tabContact.Controls.Add(Me.tabGeneral)
        Me.tabContact.Controls.Add(Me.tabCredit)
        Me.tabContact.Controls.Add(Me.tabDebt)
        '
        'tabGeneral
        '
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.TabIndex = 1
        Me.tabGeneral.Text = "General"
        Me.tabGeneral.Controls.Add(Me.lblGeneral)
        '
        'lblGeneral
        '
        Me.lblGeneral.Location = New System.Drawing.Point(8, 8)
        Me.lblGeneral.Name = "lblGeneral"
        Me.lblGeneral.Size = New System.Drawing.Size(470, 250)
        Me.lblGeneral.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        '
        'tabCredit
        '
        Me.tabCredit.Name = "tabCredit"
        Me.tabCredit.TabIndex = 2
        Me.tabCredit.Text = "Credit"
        Me.tabCredit.Controls.Add(Me.lblCredit)
        '
        'lblCredit
        '
        Me.lblCredit.Location = New System.Drawing.Point(8, 8)
        Me.lblCredit.Name = "lblCredit"
        Me.lblCredit.Size = New System.Drawing.Size(470, 250)
        Me.lblCredit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        '
        'tabDebt
        '
        Me.tabDebt.Name = "tabDebt"
        Me.tabDebt.TabIndex = 3
        Me.tabDebt.Text = "Debt"
        Me.tabDebt.Controls.Add(Me.dgvDebt)
        '
        'dgvDebt
        '
        Me.dgvDebt.Name = "dgvDebt"
        Me.dgvDebt.TabIndex = 4
        Me.dgvDebt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDebt.AllowUserToAddRows = False
        Me.dgvDebt.AllowUserToDeleteRows = False
        Me.dgvDebt.ReadOnly = True
        Me.dgvDebt.RowHeadersVisible = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(423, 320)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(85, 30)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Close"
        '
        'frmContactInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 360)
        Me.Controls.Add(Me.tabContact)
        Me.Controls.Add(Me.btnClose)
        Me.MinimizeBox = False
        Me.Name = "frmContactInfo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Contact Info"
        CType(Me.dgvDebt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tabContact As System.Windows.Forms.TabControl
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents lblGeneral As System.Windows.Forms.Label
    Friend WithEvents tabCredit As System.Windows.Forms.TabPage
    Friend WithEvents lblCredit As System.Windows.Forms.Label
    Friend WithEvents tabDebt As System.Windows.Forms.TabPage
    Friend WithEvents dgvDebt As System.Windows.Forms.DataGridView
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
