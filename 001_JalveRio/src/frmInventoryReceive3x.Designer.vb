<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInventoryReceive3x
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
        Me.lblItem = New System.Windows.Forms.Label()
        Me.lblReceiveQty = New System.Windows.Forms.Label()
        Me.nudQty = New System.Windows.Forms.NumericUpDown()
        Me.lblCost = New System.Windows.Forms.Label()
        Me.txtCost = New System.Windows.Forms.TextBox()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.lblSerial = New System.Windows.Forms.Label()
        Me.txtSerial = New System.Windows.Forms.TextBox()
        Me.btnReceive = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.nudQty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblItem
        '
        Me.lblItem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblItem.Location = New System.Drawing.Point(12, 9)
        Me.lblItem.Name = "lblItem"
        Me.lblItem.Size = New System.Drawing.Size(336, 22)
        '
        'lblReceiveQty
        '
        Me.lblReceiveQty.Location = New System.Drawing.Point(12, 40)
        Me.lblReceiveQty.Name = "lblReceiveQty"
        Me.lblReceiveQty.Size = New System.Drawing.Size(100, 20)
        Me.lblReceiveQty.Text = "Receive Qty"
        '
        'nudQty
        '
        Me.nudQty.DecimalPlaces = 2
        Me.nudQty.Location = New System.Drawing.Point(118, 38)
        Me.nudQty.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.nudQty.Name = "nudQty"
        Me.nudQty.Size = New System.Drawing.Size(120, 20)
        Me.nudQty.TabIndex = 0
        '
        'lblCost
        '
        Me.lblCost.Location = New System.Drawing.Point(12, 68)
        Me.lblCost.Name = "lblCost"
        Me.lblCost.Size = New System.Drawing.Size(100, 20)
        Me.lblCost.Text = "Unit Cost"
        '
        'txtCost
        '
        Me.txtCost.Location = New System.Drawing.Point(118, 66)
        Me.txtCost.Name = "txtCost"
        Me.txtCost.Size = New System.Drawing.Size(120, 20)
        Me.txtCost.TabIndex = 1
        '
        'lblDesc
        '
        Me.lblDesc.Location = New System.Drawing.Point(12, 96)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(100, 20)
        Me.lblDesc.Text = "Remark"
        '
        'txtDesc
        '
        Me.txtDesc.Location = New System.Drawing.Point(118, 94)
        Me.txtDesc.Name = "txtDesc"
        Me.txtDesc.Size = New System.Drawing.Size(230, 20)
        Me.txtDesc.TabIndex = 2
        '
        'lblSerial
        '
        Me.lblSerial.Location = New System.Drawing.Point(12, 124)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.Size = New System.Drawing.Size(100, 20)
        Me.lblSerial.Text = "Serial No (one a line)"
        '
        'txtSerial
        '
        Me.txtSerial.Location = New System.Drawing.Point(118, 122)
        Me.txtSerial.Multiline = True
        Me.txtSerial.Name = "txtSerial"
        Me.txtSerial.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtSerial.Size = New System.Drawing.Size(230, 110)
        Me.txtSerial.TabIndex = 3
        '
        'btnReceive
        '
        Me.btnReceive.Location = New System.Drawing.Point(172, 242)
        Me.btnReceive.Name = "btnReceive"
        Me.btnReceive.Size = New System.Drawing.Size(85, 30)
        Me.btnReceive.TabIndex = 4
        Me.btnReceive.Text = "Receive"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(263, 242)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(85, 30)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'frmInventoryReceive3x
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 284)
        Me.Controls.Add(Me.lblItem)
        Me.Controls.Add(Me.lblReceiveQty)
        Me.Controls.Add(Me.nudQty)
        Me.Controls.Add(Me.lblCost)
        Me.Controls.Add(Me.txtCost)
        Me.Controls.Add(Me.lblDesc)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.lblSerial)
        Me.Controls.Add(Me.txtSerial)
        Me.Controls.Add(Me.btnReceive)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInventoryReceive3x"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Receive Stock"
        Me.TopMost = True
        CType(Me.nudQty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblItem As System.Windows.Forms.Label
    Friend WithEvents lblReceiveQty As System.Windows.Forms.Label
    Friend WithEvents nudQty As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCost As System.Windows.Forms.Label
    Friend WithEvents txtCost As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents lblSerial As System.Windows.Forms.Label
    Friend WithEvents txtSerial As System.Windows.Forms.TextBox
    Friend WithEvents btnReceive As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
