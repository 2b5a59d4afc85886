<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMoreReceiptPrinters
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMoreReceiptPrinters))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.chkPrintWhenCash = New System.Windows.Forms.CheckBox()
        Me.chkPrintWhenOrder = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtPrinterName = New System.Windows.Forms.TextBox()
        Me.Label117 = New System.Windows.Forms.Label()
        Me.txtPrinter = New System.Windows.Forms.TextBox()
        Me.numCopy = New System.Windows.Forms.NumericUpDown()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.dgwMorePrinters = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.PrinterDlg = New System.Windows.Forms.PrintDialog()
        Me.rdoReceiptA4 = New System.Windows.Forms.RadioButton()
        Me.rdoReceipt80mm = New System.Windows.Forms.RadioButton()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.numCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwMorePrinters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.rdoReceiptA4)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.rdoReceipt80mm)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.chkPrintWhenCash)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.chkPrintWhenOrder)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.btnCancel)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.btnDelete)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.txtPrinterName)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label117)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.txtPrinter)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.numCopy)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.btnAdd)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.dgwMorePrinters)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'chkPrintWhenCash
        '
        resources.ApplyResources(Me.chkPrintWhenCash, "chkPrintWhenCash")
        Me.chkPrintWhenCash.Name = "chkPrintWhenCash"
        Me.chkPrintWhenCash.UseVisualStyleBackColor = True
        '
        'chkPrintWhenOrder
        '
        resources.ApplyResources(Me.chkPrintWhenOrder, "chkPrintWhenOrder")
        Me.chkPrintWhenOrder.Name = "chkPrintWhenOrder"
        Me.chkPrintWhenOrder.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtPrinterName
        '
        resources.ApplyResources(Me.txtPrinterName, "txtPrinterName")
        Me.txtPrinterName.Name = "txtPrinterName"
        '
        'Label117
        '
        resources.ApplyResources(Me.Label117, "Label117")
        Me.Label117.Name = "Label117"
        '
        'txtPrinter
        '
        resources.ApplyResources(Me.txtPrinter, "txtPrinter")
        Me.txtPrinter.Name = "txtPrinter"
        Me.txtPrinter.ReadOnly = True
        '
        'numCopy
        '
        resources.ApplyResources(Me.numCopy, "numCopy")
        Me.numCopy.Name = "numCopy"
        Me.numCopy.ReadOnly = True
        Me.numCopy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'dgwMorePrinters
        '
        Me.dgwMorePrinters.AllowUserToAddRows = False
        Me.dgwMorePrinters.AllowUserToDeleteRows = False
        Me.dgwMorePrinters.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwMorePrinters, "dgwMorePrinters")
        Me.dgwMorePrinters.Name = "dgwMorePrinters"
        Me.dgwMorePrinters.ReadOnly = True
        Me.dgwMorePrinters.RowHeadersVisible = False
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'PrinterDlg
        '
        Me.PrinterDlg.UseEXDialog = True
        '
        'rdoReceiptA4
        '
        resources.ApplyResources(Me.rdoReceiptA4, "rdoReceiptA4")
        Me.rdoReceiptA4.Name = "rdoReceiptA4"
        Me.rdoReceiptA4.UseVisualStyleBackColor = True
        '
        'rdoReceipt80mm
        '
        resources.ApplyResources(Me.rdoReceipt80mm, "rdoReceipt80mm")
        Me.rdoReceipt80mm.Checked = True
        Me.rdoReceipt80mm.Name = "rdoReceipt80mm"
        Me.rdoReceipt80mm.TabStop = True
        Me.rdoReceipt80mm.UseVisualStyleBackColor = True
        '
        'frmMoreReceiptPrinters
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmMoreReceiptPrinters"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        CType(Me.numCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwMorePrinters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPrinterName As System.Windows.Forms.TextBox
    Friend WithEvents Label117 As System.Windows.Forms.Label
    Friend WithEvents txtPrinter As System.Windows.Forms.TextBox
    Friend WithEvents numCopy As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents dgwMorePrinters As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrinterDlg As System.Windows.Forms.PrintDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkPrintWhenCash As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintWhenOrder As System.Windows.Forms.CheckBox
    Friend WithEvents rdoReceiptA4 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoReceipt80mm As System.Windows.Forms.RadioButton
End Class
