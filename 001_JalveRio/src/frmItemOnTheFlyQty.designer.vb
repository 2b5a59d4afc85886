<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemOnTheFlyQty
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
        Me.components = New System.ComponentModel.Container()
        Me.gbochange = New System.Windows.Forms.GroupBox()
        Me.btnGetWeight = New System.Windows.Forms.Button()
        Me.btnPlusMinus = New System.Windows.Forms.Button()
        Me.txtValueInserted = New System.Windows.Forms.TextBox()
        Me.cboUnit = New System.Windows.Forms.ComboBox()
        Me.btnWeight = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnCustomDisc = New System.Windows.Forms.Button()
        Me.btnNo0 = New System.Windows.Forms.Button()
        Me.btnNoDot = New System.Windows.Forms.Button()
        Me.btnNo9 = New System.Windows.Forms.Button()
        Me.btnNo8 = New System.Windows.Forms.Button()
        Me.btnNo7 = New System.Windows.Forms.Button()
        Me.btnNo6 = New System.Windows.Forms.Button()
        Me.btnNo5 = New System.Windows.Forms.Button()
        Me.btnNo4 = New System.Windows.Forms.Button()
        Me.btnNo3 = New System.Windows.Forms.Button()
        Me.btnNo2 = New System.Windows.Forms.Button()
        Me.btnNo1 = New System.Windows.Forms.Button()
        Me.btnBS = New System.Windows.Forms.Button()
        Me.serialWeight = New System.IO.Ports.SerialPort(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgwQtyToPrice = New System.Windows.Forms.DataGridView()
        Me.gbochange.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgwQtyToPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbochange
        '
        Me.gbochange.Controls.Add(Me.btnGetWeight)
        Me.gbochange.Controls.Add(Me.btnPlusMinus)
        Me.gbochange.Controls.Add(Me.txtValueInserted)
        Me.gbochange.Controls.Add(Me.cboUnit)
        Me.gbochange.Controls.Add(Me.btnWeight)
        Me.gbochange.Controls.Add(Me.btnClear)
        Me.gbochange.Controls.Add(Me.btnCustomDisc)
        Me.gbochange.Controls.Add(Me.btnNo0)
        Me.gbochange.Controls.Add(Me.btnNoDot)
        Me.gbochange.Controls.Add(Me.btnNo9)
        Me.gbochange.Controls.Add(Me.btnNo8)
        Me.gbochange.Controls.Add(Me.btnNo7)
        Me.gbochange.Controls.Add(Me.btnNo6)
        Me.gbochange.Controls.Add(Me.btnNo5)
        Me.gbochange.Controls.Add(Me.btnNo4)
        Me.gbochange.Controls.Add(Me.btnNo3)
        Me.gbochange.Controls.Add(Me.btnNo2)
        Me.gbochange.Controls.Add(Me.btnNo1)
        Me.gbochange.Controls.Add(Me.btnBS)
        Me.gbochange.Location = New System.Drawing.Point(2, 3)
        Me.gbochange.Name = "gbochange"
        Me.gbochange.Size = New System.Drawing.Size(259, 333)
        Me.gbochange.TabIndex = 27
        Me.gbochange.TabStop = False
        Me.gbochange.Text = "Qty Change"
        '
        'btnGetWeight
        '
        Me.btnGetWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnGetWeight.Image = My.Resources.Resources.weight
        Me.btnGetWeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnGetWeight.Location = New System.Drawing.Point(189, 181)
        Me.btnGetWeight.Name = "btnGetWeight"
        Me.btnGetWeight.Size = New System.Drawing.Size(60, 98)
        Me.btnGetWeight.TabIndex = 56
        Me.btnGetWeight.Text = "Get Weight"
        Me.btnGetWeight.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnGetWeight.UseVisualStyleBackColor = True
        '
        'btnPlusMinus
        '
        Me.btnPlusMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnPlusMinus.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnPlusMinus.Location = New System.Drawing.Point(189, 83)
        Me.btnPlusMinus.Name = "btnPlusMinus"
        Me.btnPlusMinus.Size = New System.Drawing.Size(60, 49)
        Me.btnPlusMinus.TabIndex = 55
        Me.btnPlusMinus.Text = "±"
        Me.btnPlusMinus.UseVisualStyleBackColor = True
        '
        'txtValueInserted
        '
        Me.txtValueInserted.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!)
        Me.txtValueInserted.Location = New System.Drawing.Point(9, 19)
        Me.txtValueInserted.Name = "txtValueInserted"
        Me.txtValueInserted.Size = New System.Drawing.Size(240, 38)
        Me.txtValueInserted.TabIndex = 54
        Me.txtValueInserted.Text = "0"
        Me.txtValueInserted.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboUnit
        '
        Me.cboUnit.FormattingEnabled = True
        Me.cboUnit.Location = New System.Drawing.Point(10, 60)
        Me.cboUnit.Name = "cboUnit"
        Me.cboUnit.Size = New System.Drawing.Size(239, 21)
        Me.cboUnit.TabIndex = 53
        '
        'btnWeight
        '
        Me.btnWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnWeight.Image = My.Resources.Resources.weight
        Me.btnWeight.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnWeight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnWeight.Location = New System.Drawing.Point(129, 279)
        Me.btnWeight.Name = "btnWeight"
        Me.btnWeight.Size = New System.Drawing.Size(120, 49)
        Me.btnWeight.TabIndex = 52
        Me.btnWeight.Text = "Open Weight " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Scale Window"
        Me.btnWeight.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnWeight.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Image = My.Resources.Resources.Stop2
        Me.btnClear.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnClear.Location = New System.Drawing.Point(69, 279)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(60, 49)
        Me.btnClear.TabIndex = 51
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnCustomDisc
        '
        Me.btnCustomDisc.Image = My.Resources.Resources.check_4
        Me.btnCustomDisc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCustomDisc.Location = New System.Drawing.Point(129, 230)
        Me.btnCustomDisc.Name = "btnCustomDisc"
        Me.btnCustomDisc.Size = New System.Drawing.Size(60, 49)
        Me.btnCustomDisc.TabIndex = 50
        Me.btnCustomDisc.UseVisualStyleBackColor = True
        '
        'btnNo0
        '
        Me.btnNo0.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnNo0.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNo0.Location = New System.Drawing.Point(69, 230)
        Me.btnNo0.Name = "btnNo0"
        Me.btnNo0.Size = New System.Drawing.Size(60, 49)
        Me.btnNo0.TabIndex = 46
        Me.btnNo0.Text = "0"
        Me.btnNo0.UseVisualStyleBackColor = True
        '
        'btnNoDot
        '
        Me.btnNoDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnNoDot.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNoDot.Location = New System.Drawing.Point(9, 230)
        Me.btnNoDot.Name = "btnNoDot"
        Me.btnNoDot.Size = New System.Drawing.Size(60, 49)
        Me.btnNoDot.TabIndex = 45
        Me.btnNoDot.Text = "."
        Me.btnNoDot.UseVisualStyleBackColor = True
        '
        'btnNo9
        '
        Me.btnNo9.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnNo9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNo9.Location = New System.Drawing.Point(129, 181)
        Me.btnNo9.Name = "btnNo9"
        Me.btnNo9.Size = New System.Drawing.Size(60, 49)
        Me.btnNo9.TabIndex = 42
        Me.btnNo9.Text = "9"
        Me.btnNo9.UseVisualStyleBackColor = True
        '
        'btnNo8
        '
        Me.btnNo8.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnNo8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNo8.Location = New System.Drawing.Point(69, 181)
        Me.btnNo8.Name = "btnNo8"
        Me.btnNo8.Size = New System.Drawing.Size(60, 49)
        Me.btnNo8.TabIndex = 41
        Me.btnNo8.Text = "8"
        Me.btnNo8.UseVisualStyleBackColor = True
        '
        'btnNo7
        '
        Me.btnNo7.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnNo7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNo7.Location = New System.Drawing.Point(9, 181)
        Me.btnNo7.Name = "btnNo7"
        Me.btnNo7.Size = New System.Drawing.Size(60, 49)
        Me.btnNo7.TabIndex = 40
        Me.btnNo7.Text = "7"
        Me.btnNo7.UseVisualStyleBackColor = True
        '
        'btnNo6
        '
        Me.btnNo6.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnNo6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNo6.Location = New System.Drawing.Point(129, 132)
        Me.btnNo6.Name = "btnNo6"
        Me.btnNo6.Size = New System.Drawing.Size(60, 49)
        Me.btnNo6.TabIndex = 38
        Me.btnNo6.Text = "6"
        Me.btnNo6.UseVisualStyleBackColor = True
        '
        'btnNo5
        '
        Me.btnNo5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnNo5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNo5.Location = New System.Drawing.Point(69, 132)
        Me.btnNo5.Name = "btnNo5"
        Me.btnNo5.Size = New System.Drawing.Size(60, 49)
        Me.btnNo5.TabIndex = 37
        Me.btnNo5.Text = "5"
        Me.btnNo5.UseVisualStyleBackColor = True
        '
        'btnNo4
        '
        Me.btnNo4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnNo4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNo4.Location = New System.Drawing.Point(9, 132)
        Me.btnNo4.Name = "btnNo4"
        Me.btnNo4.Size = New System.Drawing.Size(60, 49)
        Me.btnNo4.TabIndex = 36
        Me.btnNo4.Text = "4"
        Me.btnNo4.UseVisualStyleBackColor = True
        '
        'btnNo3
        '
        Me.btnNo3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnNo3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNo3.Location = New System.Drawing.Point(129, 83)
        Me.btnNo3.Name = "btnNo3"
        Me.btnNo3.Size = New System.Drawing.Size(60, 49)
        Me.btnNo3.TabIndex = 34
        Me.btnNo3.Text = "3"
        Me.btnNo3.UseVisualStyleBackColor = True
        '
        'btnNo2
        '
        Me.btnNo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnNo2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNo2.Location = New System.Drawing.Point(69, 83)
        Me.btnNo2.Name = "btnNo2"
        Me.btnNo2.Size = New System.Drawing.Size(60, 49)
        Me.btnNo2.TabIndex = 33
        Me.btnNo2.Text = "2"
        Me.btnNo2.UseVisualStyleBackColor = True
        '
        'btnNo1
        '
        Me.btnNo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.btnNo1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNo1.Location = New System.Drawing.Point(9, 83)
        Me.btnNo1.Name = "btnNo1"
        Me.btnNo1.Size = New System.Drawing.Size(60, 49)
        Me.btnNo1.TabIndex = 32
        Me.btnNo1.Text = "1"
        Me.btnNo1.UseVisualStyleBackColor = True
        '
        'btnBS
        '
        Me.btnBS.Image = My.Resources.Resources.clear_321
        Me.btnBS.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnBS.Location = New System.Drawing.Point(189, 132)
        Me.btnBS.Name = "btnBS"
        Me.btnBS.Size = New System.Drawing.Size(60, 49)
        Me.btnBS.TabIndex = 26
        Me.btnBS.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgwQtyToPrice)
        Me.GroupBox1.Location = New System.Drawing.Point(271, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(259, 288)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Prices Available / Price History"
        '
        'dgwQtyToPrice
        '
        Me.dgwQtyToPrice.AllowUserToAddRows = False
        Me.dgwQtyToPrice.AllowUserToDeleteRows = False
        Me.dgwQtyToPrice.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwQtyToPrice.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgwQtyToPrice.Location = New System.Drawing.Point(3, 16)
        Me.dgwQtyToPrice.Name = "dgwQtyToPrice"
        Me.dgwQtyToPrice.ReadOnly = True
        Me.dgwQtyToPrice.RowHeadersVisible = False
        Me.dgwQtyToPrice.Size = New System.Drawing.Size(253, 269)
        Me.dgwQtyToPrice.TabIndex = 0
        '
        'frmItemOnTheFlyQty
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(539, 339)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gbochange)
        Me.Name = "frmItemOnTheFlyQty"
        Me.ShowIcon = False
        Me.Text = "Change Quantity"
        Me.gbochange.ResumeLayout(False)
        Me.gbochange.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgwQtyToPrice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbochange As System.Windows.Forms.GroupBox
    Friend WithEvents btnGetWeight As System.Windows.Forms.Button
    Friend WithEvents btnPlusMinus As System.Windows.Forms.Button
    Friend WithEvents txtValueInserted As System.Windows.Forms.TextBox
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents btnWeight As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnCustomDisc As System.Windows.Forms.Button
    Friend WithEvents btnNo0 As System.Windows.Forms.Button
    Friend WithEvents btnNoDot As System.Windows.Forms.Button
    Friend WithEvents btnNo9 As System.Windows.Forms.Button
    Friend WithEvents btnNo8 As System.Windows.Forms.Button
    Friend WithEvents btnNo7 As System.Windows.Forms.Button
    Friend WithEvents btnNo6 As System.Windows.Forms.Button
    Friend WithEvents btnNo5 As System.Windows.Forms.Button
    Friend WithEvents btnNo4 As System.Windows.Forms.Button
    Friend WithEvents btnNo3 As System.Windows.Forms.Button
    Friend WithEvents btnNo2 As System.Windows.Forms.Button
    Friend WithEvents btnNo1 As System.Windows.Forms.Button
    Friend WithEvents btnBS As System.Windows.Forms.Button
    Friend WithEvents serialWeight As System.IO.Ports.SerialPort
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents dgwQtyToPrice As System.Windows.Forms.DataGridView
End Class
