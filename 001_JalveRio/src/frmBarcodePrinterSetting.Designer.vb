<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBarcodePrinterSetting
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBarcodePrinterSetting))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboBarcodeFormat = New System.Windows.Forms.ComboBox()
        Me.btnBarcodePrinter = New System.Windows.Forms.Button()
        Me.txtBarcodePrinter = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.PrinterDlg = New System.Windows.Forms.PrintDialog()
        Me.txtCurrency = New System.Windows.Forms.TextBox()
        Me.lblCurrency = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboBarcodeFormat)
        Me.GroupBox1.Controls.Add(Me.btnBarcodePrinter)
        Me.GroupBox1.Controls.Add(Me.txtBarcodePrinter)
        Me.GroupBox1.Controls.Add(Me.Label20)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'cboBarcodeFormat
        '
        Me.cboBarcodeFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboBarcodeFormat, "cboBarcodeFormat")
        Me.cboBarcodeFormat.FormattingEnabled = True
        Me.cboBarcodeFormat.Items.AddRange(New Object() {resources.GetString("cboBarcodeFormat.Items"), resources.GetString("cboBarcodeFormat.Items1"), resources.GetString("cboBarcodeFormat.Items2"), resources.GetString("cboBarcodeFormat.Items3"), resources.GetString("cboBarcodeFormat.Items4"), resources.GetString("cboBarcodeFormat.Items5"), resources.GetString("cboBarcodeFormat.Items6")})
        Me.cboBarcodeFormat.Name = "cboBarcodeFormat"
        '
        'btnBarcodePrinter
        '
        resources.ApplyResources(Me.btnBarcodePrinter, "btnBarcodePrinter")
        Me.btnBarcodePrinter.Name = "btnBarcodePrinter"
        Me.btnBarcodePrinter.UseVisualStyleBackColor = True
        '
        'txtBarcodePrinter
        '
        resources.ApplyResources(Me.txtBarcodePrinter, "txtBarcodePrinter")
        Me.txtBarcodePrinter.Name = "txtBarcodePrinter"
        Me.txtBarcodePrinter.ReadOnly = True
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'PrinterDlg
        '
        Me.PrinterDlg.UseEXDialog = True
        '
        'txtCurrency
        '
        resources.ApplyResources(Me.txtCurrency, "txtCurrency")
        Me.txtCurrency.Name = "txtCurrency"
        '
        'lblCurrency
        '
        resources.ApplyResources(Me.lblCurrency, "lblCurrency")
        Me.lblCurrency.Name = "lblCurrency"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'frmBarcodePrinterSetting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCurrency)
        Me.Controls.Add(Me.lblCurrency)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frmBarcodePrinterSetting"
        Me.TopMost = True
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboBarcodeFormat As System.Windows.Forms.ComboBox
    Friend WithEvents btnBarcodePrinter As System.Windows.Forms.Button
    Friend WithEvents txtBarcodePrinter As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents PrinterDlg As System.Windows.Forms.PrintDialog
    Friend WithEvents txtCurrency As TextBox
    Friend WithEvents lblCurrency As Label
    Friend WithEvents Label1 As Label
End Class
