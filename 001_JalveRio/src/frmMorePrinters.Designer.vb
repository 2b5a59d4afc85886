<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMorePrinters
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
        Me.lblPrinterName = New System.Windows.Forms.Label()
        Me.txtPrinterName = New System.Windows.Forms.TextBox()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.txtPrinter = New System.Windows.Forms.TextBox()
        Me.lblCategory = New System.Windows.Forms.Label()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.lblCopy = New System.Windows.Forms.Label()
        Me.numCopy = New System.Windows.Forms.NumericUpDown()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.dgwMorePrinters = New System.Windows.Forms.DataGridView()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        CType(Me.numCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwMorePrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PrinterDlg = New System.Windows.Forms.PrintDialog()
        Me.SuspendLayout()
        '
        'lblPrinterName
        '
        Me.lblPrinterName.Location = New System.Drawing.Point(12, 15)
        Me.lblPrinterName.Name = "lblPrinterName"
        Me.lblPrinterName.Size = New System.Drawing.Size(90, 20)
        Me.lblPrinterName.Text = "Printer Name"
        '
        'txtPrinterName
        '
        Me.txtPrinterName.Location = New System.Drawing.Point(108, 12)
        Me.txtPrinterName.Name = "txtPrinterName"
        Me.txtPrinterName.Size = New System.Drawing.Size(160, 20)
        Me.txtPrinterName.TabIndex = 0
        '
        'lblPrinter
        '
        Me.lblPrinter.Location = New System.Drawing.Point(280, 15)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(50, 20)
        Me.lblPrinter.Text = "Printer"
        '
        'txtPrinter
        '
        Me.txtPrinter.Location = New System.Drawing.Point(336, 12)
        Me.txtPrinter.Name = "txtPrinter"
        Me.txtPrinter.Size = New System.Drawing.Size(212, 20)
        Me.txtPrinter.TabIndex = 1
        Me.txtPrinter.ReadOnly = True
        '
        'lblCategory
        '
        Me.lblCategory.Location = New System.Drawing.Point(12, 43)
        Me.lblCategory.Name = "lblCategory"
        Me.lblCategory.Size = New System.Drawing.Size(90, 20)
        Me.lblCategory.Text = "Category"
        '
        'cboCategory
        '
        Me.cboCategory.Location = New System.Drawing.Point(108, 40)
        Me.cboCategory.Name = "cboCategory"
        Me.cboCategory.Size = New System.Drawing.Size(160, 21)
        Me.cboCategory.TabIndex = 2
        Me.cboCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'lblCopy
        '
        Me.lblCopy.Location = New System.Drawing.Point(280, 43)
        Me.lblCopy.Name = "lblCopy"
        Me.lblCopy.Size = New System.Drawing.Size(50, 20)
        Me.lblCopy.Text = "Copy"
        '
        'numCopy
        '
        Me.numCopy.Location = New System.Drawing.Point(336, 40)
        Me.numCopy.Name = "numCopy"
        Me.numCopy.Size = New System.Drawing.Size(60, 20)
        Me.numCopy.TabIndex = 3
        Me.numCopy.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(463, 38)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(85, 26)
        Me.btnAdd.TabIndex = 4
        Me.btnAdd.Text = "Add"
        '
        'dgwMorePrinters
        '
        Me.dgwMorePrinters.Location = New System.Drawing.Point(12, 72)
        Me.dgwMorePrinters.Name = "dgwMorePrinters"
        Me.dgwMorePrinters.Size = New System.Drawing.Size(536, 270)
        Me.dgwMorePrinters.TabIndex = 5
        Me.dgwMorePrinters.AllowUserToAddRows = False
        Me.dgwMorePrinters.AllowUserToDeleteRows = False
        Me.dgwMorePrinters.ReadOnly = True
        Me.dgwMorePrinters.RowHeadersVisible = False
        Me.dgwMorePrinters.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgwMorePrinters.MultiSelect = False
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(12, 354)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(85, 30)
        Me.btnDelete.TabIndex = 6
        Me.btnDelete.Text = "Delete"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(463, 354)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(85, 30)
        Me.btnClose.TabIndex = 7
        Me.btnClose.Text = "Close"
        '
        'frmMorePrinters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 400)
        Me.Controls.Add(Me.lblPrinterName)
        Me.Controls.Add(Me.txtPrinterName)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.txtPrinter)
        Me.Controls.Add(Me.lblCategory)
        Me.Controls.Add(Me.cboCategory)
        Me.Controls.Add(Me.lblCopy)
        Me.Controls.Add(Me.numCopy)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.dgwMorePrinters)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnClose)
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMorePrinters"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "More Item Printers"
        CType(Me.numCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwMorePrinters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPrinterName As System.Windows.Forms.Label
    Friend WithEvents txtPrinterName As System.Windows.Forms.TextBox
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents txtPrinter As System.Windows.Forms.TextBox
    Friend WithEvents lblCategory As System.Windows.Forms.Label
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents lblCopy As System.Windows.Forms.Label
    Friend WithEvents numCopy As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents dgwMorePrinters As System.Windows.Forms.DataGridView
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents PrinterDlg As System.Windows.Forms.PrintDialog
End Class
