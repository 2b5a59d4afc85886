<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAffiliateSettings3x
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
        Me.lblRoundUp = New System.Windows.Forms.Label()
        Me.nuRoundUp = New System.Windows.Forms.NumericUpDown()
        Me.lblMethod = New System.Windows.Forms.Label()
        Me.cboRoundUpMethod = New System.Windows.Forms.ComboBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.nuRoundUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblRoundUp
        '
        Me.lblRoundUp.Location = New System.Drawing.Point(12, 15)
        Me.lblRoundUp.Name = "lblRoundUp"
        Me.lblRoundUp.Size = New System.Drawing.Size(140, 20)
        Me.lblRoundUp.Text = "Round commission to"
        '
        'nuRoundUp
        '
        Me.nuRoundUp.Location = New System.Drawing.Point(158, 12)
        Me.nuRoundUp.Name = "nuRoundUp"
        Me.nuRoundUp.Size = New System.Drawing.Size(80, 20)
        Me.nuRoundUp.TabIndex = 0
        Me.nuRoundUp.DecimalPlaces = 2
        Me.nuRoundUp.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        '
        'lblMethod
        '
        Me.lblMethod.Location = New System.Drawing.Point(12, 43)
        Me.lblMethod.Name = "lblMethod"
        Me.lblMethod.Size = New System.Drawing.Size(140, 20)
        Me.lblMethod.Text = "Rounding"
        '
        'cboRoundUpMethod
        '
        Me.cboRoundUpMethod.Location = New System.Drawing.Point(158, 40)
        Me.cboRoundUpMethod.Name = "cboRoundUpMethod"
        Me.cboRoundUpMethod.Size = New System.Drawing.Size(170, 21)
        Me.cboRoundUpMethod.TabIndex = 1
        Me.cboRoundUpMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(152, 96)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(85, 30)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "Save"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(243, 96)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 30)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'frmAffiliateSettings3x
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(340, 140)
        Me.Controls.Add(Me.lblRoundUp)
        Me.Controls.Add(Me.nuRoundUp)
        Me.Controls.Add(Me.lblMethod)
        Me.Controls.Add(Me.cboRoundUpMethod)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmAffiliateSettings3x"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Affiliate Setting"
        CType(Me.nuRoundUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblRoundUp As System.Windows.Forms.Label
    Friend WithEvents nuRoundUp As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents cboRoundUpMethod As System.Windows.Forms.ComboBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
