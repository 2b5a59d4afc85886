<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLED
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
        Me.dgvProgram = New System.Windows.Forms.DataGridView()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.lblCom = New System.Windows.Forms.Label()
        Me.txtCom = New System.Windows.Forms.TextBox()
        Me.lblId = New System.Windows.Forms.Label()
        Me.nuId = New System.Windows.Forms.NumericUpDown()
        Me.lblText = New System.Windows.Forms.Label()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.lblAction = New System.Windows.Forms.Label()
        Me.cboAction = New System.Windows.Forms.ComboBox()
        Me.lblSpeed = New System.Windows.Forms.Label()
        Me.cboSpeed = New System.Windows.Forms.ComboBox()
        Me.lblColour = New System.Windows.Forms.Label()
        Me.cboColour = New System.Windows.Forms.ComboBox()
        Me.lblStay = New System.Windows.Forms.Label()
        Me.cboStay = New System.Windows.Forms.ComboBox()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.cboSize = New System.Windows.Forms.ComboBox()
        Me.chkRunning = New System.Windows.Forms.CheckBox()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvProgram, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuId, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvProgram
        '
        Me.dgvProgram.Location = New System.Drawing.Point(12, 12)
        Me.dgvProgram.Name = "dgvProgram"
        Me.dgvProgram.Size = New System.Drawing.Size(696, 200)
        Me.dgvProgram.TabIndex = 0
        Me.dgvProgram.AllowUserToAddRows = False
        Me.dgvProgram.AllowUserToDeleteRows = False
        Me.dgvProgram.ReadOnly = True
        Me.dgvProgram.RowHeadersVisible = False
        Me.dgvProgram.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvProgram.MultiSelect = False
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(12, 225)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(70, 20)
        Me.lblTitle.Text = "Title"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(88, 222)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(250, 20)
        Me.txtTitle.TabIndex = 1
        '
        'lblCom
        '
        Me.lblCom.Location = New System.Drawing.Point(350, 225)
        Me.lblCom.Name = "lblCom"
        Me.lblCom.Size = New System.Drawing.Size(70, 20)
        Me.lblCom.Text = "Port"
        '
        'txtCom
        '
        Me.txtCom.Location = New System.Drawing.Point(426, 222)
        Me.txtCom.Name = "txtCom"
        Me.txtCom.Size = New System.Drawing.Size(80, 20)
        Me.txtCom.TabIndex = 2
        '
        'lblId
        '
        Me.lblId.Location = New System.Drawing.Point(520, 225)
        Me.lblId.Name = "lblId"
        Me.lblId.Size = New System.Drawing.Size(70, 20)
        Me.lblId.Text = "Program ID"
        '
        'nuId
        '
        Me.nuId.Location = New System.Drawing.Point(596, 222)
        Me.nuId.Name = "nuId"
        Me.nuId.Size = New System.Drawing.Size(60, 20)
        Me.nuId.TabIndex = 3
        Me.nuId.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuId.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuId.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblText
        '
        Me.lblText.Location = New System.Drawing.Point(12, 253)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(70, 20)
        Me.lblText.Text = "Text"
        '
        'txtText
        '
        Me.txtText.Location = New System.Drawing.Point(88, 250)
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(620, 20)
        Me.txtText.TabIndex = 4
        '
        'lblAction
        '
        Me.lblAction.Location = New System.Drawing.Point(12, 281)
        Me.lblAction.Name = "lblAction"
        Me.lblAction.Size = New System.Drawing.Size(70, 20)
        Me.lblAction.Text = "Action"
        '
        'cboAction
        '
        Me.cboAction.Location = New System.Drawing.Point(88, 278)
        Me.cboAction.Name = "cboAction"
        Me.cboAction.Size = New System.Drawing.Size(150, 21)
        Me.cboAction.TabIndex = 5
        Me.cboAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'lblSpeed
        '
        Me.lblSpeed.Location = New System.Drawing.Point(250, 281)
        Me.lblSpeed.Name = "lblSpeed"
        Me.lblSpeed.Size = New System.Drawing.Size(50, 20)
        Me.lblSpeed.Text = "Speed"
        '
        'cboSpeed
        '
        Me.cboSpeed.Location = New System.Drawing.Point(306, 278)
        Me.cboSpeed.Name = "cboSpeed"
        Me.cboSpeed.Size = New System.Drawing.Size(120, 21)
        Me.cboSpeed.TabIndex = 6
        Me.cboSpeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'lblColour
        '
        Me.lblColour.Location = New System.Drawing.Point(440, 281)
        Me.lblColour.Name = "lblColour"
        Me.lblColour.Size = New System.Drawing.Size(50, 20)
        Me.lblColour.Text = "Colour"
        '
        'cboColour
        '
        Me.cboColour.Location = New System.Drawing.Point(496, 278)
        Me.cboColour.Name = "cboColour"
        Me.cboColour.Size = New System.Drawing.Size(120, 21)
        Me.cboColour.TabIndex = 7
        Me.cboColour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'lblStay
        '
        Me.lblStay.Location = New System.Drawing.Point(12, 309)
        Me.lblStay.Name = "lblStay"
        Me.lblStay.Size = New System.Drawing.Size(70, 20)
        Me.lblStay.Text = "Stay"
        '
        'cboStay
        '
        Me.cboStay.Location = New System.Drawing.Point(88, 306)
        Me.cboStay.Name = "cboStay"
        Me.cboStay.Size = New System.Drawing.Size(150, 21)
        Me.cboStay.TabIndex = 8
        Me.cboStay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'lblSize
        '
        Me.lblSize.Location = New System.Drawing.Point(250, 309)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(50, 20)
        Me.lblSize.Text = "Font"
        '
        'cboSize
        '
        Me.cboSize.Location = New System.Drawing.Point(306, 306)
        Me.cboSize.Name = "cboSize"
        Me.cboSize.Size = New System.Drawing.Size(120, 21)
        Me.cboSize.TabIndex = 9
        Me.cboSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'chkRunning
        '
        Me.chkRunning.Location = New System.Drawing.Point(440, 306)
        Me.chkRunning.Name = "chkRunning"
        Me.chkRunning.Size = New System.Drawing.Size(120, 22)
        Me.chkRunning.TabIndex = 10
        Me.chkRunning.Text = "Running"
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(12, 420)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(85, 30)
        Me.btnNew.TabIndex = 11
        Me.btnNew.Text = "New"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(103, 420)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(85, 30)
        Me.btnSave.TabIndex = 12
        Me.btnSave.Text = "Save"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(194, 420)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(85, 30)
        Me.btnDelete.TabIndex = 13
        Me.btnDelete.Text = "Delete"
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(285, 420)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(110, 30)
        Me.btnSend.TabIndex = 14
        Me.btnSend.Text = "Send to LED"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(623, 420)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(85, 30)
        Me.btnClose.TabIndex = 15
        Me.btnClose.Text = "Close"
        '
        'frmLED
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(720, 470)
        Me.Controls.Add(Me.dgvProgram)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.lblCom)
        Me.Controls.Add(Me.txtCom)
        Me.Controls.Add(Me.lblId)
        Me.Controls.Add(Me.nuId)
        Me.Controls.Add(Me.lblText)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.lblAction)
        Me.Controls.Add(Me.cboAction)
        Me.Controls.Add(Me.lblSpeed)
        Me.Controls.Add(Me.cboSpeed)
        Me.Controls.Add(Me.lblColour)
        Me.Controls.Add(Me.cboColour)
        Me.Controls.Add(Me.lblStay)
        Me.Controls.Add(Me.cboStay)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.cboSize)
        Me.Controls.Add(Me.chkRunning)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.btnClose)
        Me.MinimizeBox = False
        Me.Name = "frmLED"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LED Program"
        CType(Me.dgvProgram, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuId, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvProgram As System.Windows.Forms.DataGridView
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents lblCom As System.Windows.Forms.Label
    Friend WithEvents txtCom As System.Windows.Forms.TextBox
    Friend WithEvents lblId As System.Windows.Forms.Label
    Friend WithEvents nuId As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents lblAction As System.Windows.Forms.Label
    Friend WithEvents cboAction As System.Windows.Forms.ComboBox
    Friend WithEvents lblSpeed As System.Windows.Forms.Label
    Friend WithEvents cboSpeed As System.Windows.Forms.ComboBox
    Friend WithEvents lblColour As System.Windows.Forms.Label
    Friend WithEvents cboColour As System.Windows.Forms.ComboBox
    Friend WithEvents lblStay As System.Windows.Forms.Label
    Friend WithEvents cboStay As System.Windows.Forms.ComboBox
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents cboSize As System.Windows.Forms.ComboBox
    Friend WithEvents chkRunning As System.Windows.Forms.CheckBox
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
