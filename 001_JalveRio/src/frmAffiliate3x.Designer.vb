<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAffiliate3x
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
        Me.dgvModel = New System.Windows.Forms.DataGridView()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtModelName = New System.Windows.Forms.TextBox()
        Me.lblDesc = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lblType = New System.Windows.Forms.Label()
        Me.cboCommissionType = New System.Windows.Forms.ComboBox()
        Me.lblLevels = New System.Windows.Forms.Label()
        Me.dgvLevel = New System.Windows.Forms.DataGridView()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvModel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvModel
        '
        Me.dgvModel.Location = New System.Drawing.Point(12, 12)
        Me.dgvModel.Name = "dgvModel"
        Me.dgvModel.Size = New System.Drawing.Size(400, 370)
        Me.dgvModel.TabIndex = 0
        Me.dgvModel.AllowUserToAddRows = False
        Me.dgvModel.AllowUserToDeleteRows = False
        Me.dgvModel.ReadOnly = True
        Me.dgvModel.RowHeadersVisible = False
        Me.dgvModel.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvModel.MultiSelect = False
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(424, 15)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(80, 20)
        Me.lblName.Text = "Model"
        '
        'txtModelName
        '
        Me.txtModelName.Location = New System.Drawing.Point(510, 12)
        Me.txtModelName.Name = "txtModelName"
        Me.txtModelName.Size = New System.Drawing.Size(158, 20)
        Me.txtModelName.TabIndex = 1
        '
        'lblDesc
        '
        Me.lblDesc.Location = New System.Drawing.Point(424, 43)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(80, 20)
        Me.lblDesc.Text = "Description"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(510, 40)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(158, 20)
        Me.txtDescription.TabIndex = 2
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(424, 71)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(80, 20)
        Me.lblType.Text = "Commission"
        '
        'cboCommissionType
        '
        Me.cboCommissionType.Location = New System.Drawing.Point(510, 68)
        Me.cboCommissionType.Name = "cboCommissionType"
        Me.cboCommissionType.Size = New System.Drawing.Size(158, 21)
        Me.cboCommissionType.TabIndex = 3
        Me.cboCommissionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'lblLevels
        '
        Me.lblLevels.Location = New System.Drawing.Point(424, 99)
        Me.lblLevels.Name = "lblLevels"
        Me.lblLevels.Size = New System.Drawing.Size(244, 20)
        Me.lblLevels.Text = "Commission by level (upline 1, 2 ...)"
        '
        'dgvLevel
        '
        Me.dgvLevel.Location = New System.Drawing.Point(424, 122)
        Me.dgvLevel.Name = "dgvLevel"
        Me.dgvLevel.Size = New System.Drawing.Size(244, 260)
        Me.dgvLevel.TabIndex = 4
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(12, 392)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(85, 30)
        Me.btnNew.TabIndex = 5
        Me.btnNew.Text = "New"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(103, 392)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(85, 30)
        Me.btnSave.TabIndex = 6
        Me.btnSave.Text = "Save"
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(194, 392)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(85, 30)
        Me.btnDelete.TabIndex = 7
        Me.btnDelete.Text = "Delete"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(583, 392)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(85, 30)
        Me.btnClose.TabIndex = 8
        Me.btnClose.Text = "Close"
        '
        'frmAffiliate3x
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(680, 440)
        Me.Controls.Add(Me.dgvModel)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtModelName)
        Me.Controls.Add(Me.lblDesc)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.cboCommissionType)
        Me.Controls.Add(Me.lblLevels)
        Me.Controls.Add(Me.dgvLevel)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnClose)
        Me.MinimizeBox = False
        Me.Name = "frmAffiliate3x"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Affiliate Model"
        CType(Me.dgvModel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvModel As System.Windows.Forms.DataGridView
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtModelName As System.Windows.Forms.TextBox
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents cboCommissionType As System.Windows.Forms.ComboBox
    Friend WithEvents lblLevels As System.Windows.Forms.Label
    Friend WithEvents dgvLevel As System.Windows.Forms.DataGridView
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
