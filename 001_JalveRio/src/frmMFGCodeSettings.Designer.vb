<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMFGCodeSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMFGCodeSettings))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.chkMFGSequencial = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboBarcodeFormat = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nuMFGLength = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtMFGPrefix = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkEnableMFGAutoGen = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.PrinterDlg = New System.Windows.Forms.PrintDialog()
        Me.chkAutoInsertOnHandQty = New System.Windows.Forms.CheckBox()
        Me.chkAutoInsertLastRecvQty = New System.Windows.Forms.CheckBox()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.nuMFGLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.chkAutoInsertLastRecvQty)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.chkAutoInsertOnHandQty)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.chkMFGSequencial)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label4)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.cboBarcodeFormat)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label3)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.nuMFGLength)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label2)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.txtMFGPrefix)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.chkEnableMFGAutoGen)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'chkMFGSequencial
        '
        resources.ApplyResources(Me.chkMFGSequencial, "chkMFGSequencial")
        Me.chkMFGSequencial.Name = "chkMFGSequencial"
        Me.chkMFGSequencial.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cboBarcodeFormat
        '
        Me.cboBarcodeFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboBarcodeFormat, "cboBarcodeFormat")
        Me.cboBarcodeFormat.FormattingEnabled = True
        Me.cboBarcodeFormat.Items.AddRange(New Object() {resources.GetString("cboBarcodeFormat.Items"), resources.GetString("cboBarcodeFormat.Items1"), resources.GetString("cboBarcodeFormat.Items2"), resources.GetString("cboBarcodeFormat.Items3"), resources.GetString("cboBarcodeFormat.Items4"), resources.GetString("cboBarcodeFormat.Items5"), resources.GetString("cboBarcodeFormat.Items6")})
        Me.cboBarcodeFormat.Name = "cboBarcodeFormat"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'nuMFGLength
        '
        resources.ApplyResources(Me.nuMFGLength, "nuMFGLength")
        Me.nuMFGLength.Name = "nuMFGLength"
        Me.nuMFGLength.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtMFGPrefix
        '
        resources.ApplyResources(Me.txtMFGPrefix, "txtMFGPrefix")
        Me.txtMFGPrefix.Name = "txtMFGPrefix"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'chkEnableMFGAutoGen
        '
        resources.ApplyResources(Me.chkEnableMFGAutoGen, "chkEnableMFGAutoGen")
        Me.chkEnableMFGAutoGen.Name = "chkEnableMFGAutoGen"
        Me.chkEnableMFGAutoGen.UseVisualStyleBackColor = True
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
        'chkAutoInsertOnHandQty
        '
        resources.ApplyResources(Me.chkAutoInsertOnHandQty, "chkAutoInsertOnHandQty")
        Me.chkAutoInsertOnHandQty.Name = "chkAutoInsertOnHandQty"
        Me.chkAutoInsertOnHandQty.UseVisualStyleBackColor = True
        '
        'chkAutoInsertLastRecvQty
        '
        resources.ApplyResources(Me.chkAutoInsertLastRecvQty, "chkAutoInsertLastRecvQty")
        Me.chkAutoInsertLastRecvQty.Name = "chkAutoInsertLastRecvQty"
        Me.chkAutoInsertLastRecvQty.UseVisualStyleBackColor = True
        '
        'frmMFGCodeSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmMFGCodeSettings"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        CType(Me.nuMFGLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrinterDlg As System.Windows.Forms.PrintDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nuMFGLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtMFGPrefix As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkEnableMFGAutoGen As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboBarcodeFormat As System.Windows.Forms.ComboBox
    Friend WithEvents chkMFGSequencial As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoInsertLastRecvQty As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoInsertOnHandQty As System.Windows.Forms.CheckBox
End Class
