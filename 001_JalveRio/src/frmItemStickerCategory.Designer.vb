<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemStickerCategory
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
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.cboPrinter = New System.Windows.Forms.ComboBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.dgvSticker = New System.Windows.Forms.DataGridView()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.dgvSticker, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCategory
        '
        Me.lblCategory.Location = New System.Drawing.Point(12, 15)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(70, 20)
        Me.lblCategory.Text = "Category"
        '
        'cboCategory
        '
        Me.cboCategory.Location = New System.Drawing.Point(88, 12)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(160, 21)
        Me.cboCategory.TabIndex = 0
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'lblPrinter
        '
        Me.lblPrinter.Location = New System.Drawing.Point(256, 15)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(50, 20)
        Me.lblPrinter.Text = "Printer"
        '
        'cboPrinter
        '
        Me.cboPrinter.Location = New System.Drawing.Point(310, 12)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(158, 21)
        Me.cboPrinter.TabIndex = 1
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(383, 40)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(85, 26)
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Text = "Add"
        '
        'dgvSticker
        '
        Me.dgvSticker.Location = New System.Drawing.Point(12, 72)
        Me.dgvSticker.Name = "dgvSticker"
        Me.dgvSticker.Size = New System.Drawing.Size(456, 232)
        Me.dgvSticker.TabIndex = 3
        Me.dgvSticker.AllowUserToAddRows = False
        Me.dgvSticker.AllowUserToDeleteRows = False
        Me.dgvSticker.ReadOnly = True
        Me.dgvSticker.RowHeadersVisible = False
        Me.dgvSticker.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvSticker.MultiSelect = False
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(12, 316)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(85, 30)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "Delete"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(383, 316)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(85, 30)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "Close"
        '
        'frmItemStickerCategory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 360)
        Me.Controls.Add(Me.lblCategory)
        Me.Controls.Add(Me.cboCategory)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.cboPrinter)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.dgvSticker)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnClose)
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmItemStickerCategory"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Item Sticker Category"
        CType(Me.dgvSticker, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents cboPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents dgvSticker As System.Windows.Forms.DataGridView
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
