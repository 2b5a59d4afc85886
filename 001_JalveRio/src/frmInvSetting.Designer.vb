<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInvSetting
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
        Me.chkLoadInvAuto = New System.Windows.Forms.CheckBox()
        Me.chkLoadInvShowAllPrice = New System.Windows.Forms.CheckBox()
        Me.chkLoadInvShowSetOnly = New System.Windows.Forms.CheckBox()
        Me.lblPrepaid = New System.Windows.Forms.Label()
        Me.cboPrepaidItem = New System.Windows.Forms.ComboBox()
        Me.lblRedemption = New System.Windows.Forms.Label()
        Me.cboRedemptionItem = New System.Windows.Forms.ComboBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkLoadInvAuto
        '
        Me.chkLoadInvAuto.Location = New System.Drawing.Point(12, 12)
        Me.chkLoadInvAuto.Name = "chkLoadInvAuto"
        Me.chkLoadInvAuto.Size = New System.Drawing.Size(390, 22)
        Me.chkLoadInvAuto.TabIndex = 0
        Me.chkLoadInvAuto.Text = "Load the stock list when the inventory opens"
        '
        'chkLoadInvShowAllPrice
        '
        Me.chkLoadInvShowAllPrice.Location = New System.Drawing.Point(12, 38)
        Me.chkLoadInvShowAllPrice.Name = "chkLoadInvShowAllPrice"
        Me.chkLoadInvShowAllPrice.Size = New System.Drawing.Size(390, 22)
        Me.chkLoadInvShowAllPrice.TabIndex = 1
        Me.chkLoadInvShowAllPrice.Text = "Show all prices in the stock list"
        '
        'chkLoadInvShowSetOnly
        '
        Me.chkLoadInvShowSetOnly.Location = New System.Drawing.Point(12, 64)
        Me.chkLoadInvShowSetOnly.Name = "chkLoadInvShowSetOnly"
        Me.chkLoadInvShowSetOnly.Size = New System.Drawing.Size(390, 22)
        Me.chkLoadInvShowSetOnly.TabIndex = 2
        Me.chkLoadInvShowSetOnly.Text = "Show item sets only"
        '
        'lblPrepaid
        '
        Me.lblPrepaid.Location = New System.Drawing.Point(12, 100)
        Me.lblPrepaid.Name = "lblPrepaid"
        Me.lblPrepaid.Size = New System.Drawing.Size(120, 20)
        Me.lblPrepaid.Text = "Prepaid item"
        '
        'cboPrepaidItem
        '
        Me.cboPrepaidItem.Location = New System.Drawing.Point(138, 97)
        Me.cboPrepaidItem.Name = "cboPrepaidItem"
        Me.cboPrepaidItem.Size = New System.Drawing.Size(264, 21)
        Me.cboPrepaidItem.TabIndex = 3
        Me.cboPrepaidItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'lblRedemption
        '
        Me.lblRedemption.Location = New System.Drawing.Point(12, 128)
        Me.lblRedemption.Name = "lblRedemption"
        Me.lblRedemption.Size = New System.Drawing.Size(120, 20)
        Me.lblRedemption.Text = "Redemption item"
        '
        'cboRedemptionItem
        '
        Me.cboRedemptionItem.Location = New System.Drawing.Point(138, 125)
        Me.cboRedemptionItem.Name = "cboRedemptionItem"
        Me.cboRedemptionItem.Size = New System.Drawing.Size(264, 21)
        Me.cboRedemptionItem.TabIndex = 4
        Me.cboRedemptionItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(226, 184)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(85, 30)
        Me.btnSave.TabIndex = 5
        Me.btnSave.Text = "Save"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(317, 184)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 30)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'frmInvSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 230)
        Me.Controls.Add(Me.chkLoadInvAuto)
        Me.Controls.Add(Me.chkLoadInvShowAllPrice)
        Me.Controls.Add(Me.chkLoadInvShowSetOnly)
        Me.Controls.Add(Me.lblPrepaid)
        Me.Controls.Add(Me.cboPrepaidItem)
        Me.Controls.Add(Me.lblRedemption)
        Me.Controls.Add(Me.cboRedemptionItem)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmInvSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Inventory Setting"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkLoadInvAuto As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoadInvShowAllPrice As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoadInvShowSetOnly As System.Windows.Forms.CheckBox
    Friend WithEvents lblPrepaid As System.Windows.Forms.Label
    Friend WithEvents cboPrepaidItem As System.Windows.Forms.ComboBox
    Friend WithEvents lblRedemption As System.Windows.Forms.Label
    Friend WithEvents cboRedemptionItem As System.Windows.Forms.ComboBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
