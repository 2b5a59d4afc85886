<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCurrency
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCurrency))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.dgwCurrency = New System.Windows.Forms.DataGridView()
        Me.nuDecimalAllowed = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.chkDefaultCurrency = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCurrencyRate = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCurrencyCode = New System.Windows.Forms.TextBox()
        Me.txtCurrencyTitle = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnCancel = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.btnClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.dgwCurrency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDecimalAllowed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.dgwCurrency)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.nuDecimalAllowed)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label7)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.chkDefaultCurrency)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label5)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.txtCurrencyRate)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label3)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.txtCurrencyCode)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.txtCurrencyTitle)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'dgwCurrency
        '
        Me.dgwCurrency.AllowUserToAddRows = False
        Me.dgwCurrency.AllowUserToDeleteRows = False
        Me.dgwCurrency.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgwCurrency.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwCurrency, "dgwCurrency")
        Me.dgwCurrency.Name = "dgwCurrency"
        Me.dgwCurrency.RowHeadersVisible = False
        '
        'nuDecimalAllowed
        '
        resources.ApplyResources(Me.nuDecimalAllowed, "nuDecimalAllowed")
        Me.nuDecimalAllowed.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nuDecimalAllowed.Name = "nuDecimalAllowed"
        Me.nuDecimalAllowed.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'chkDefaultCurrency
        '
        resources.ApplyResources(Me.chkDefaultCurrency, "chkDefaultCurrency")
        Me.chkDefaultCurrency.Name = "chkDefaultCurrency"
        Me.chkDefaultCurrency.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtCurrencyRate
        '
        resources.ApplyResources(Me.txtCurrencyRate, "txtCurrencyRate")
        Me.txtCurrencyRate.Name = "txtCurrencyRate"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtCurrencyCode
        '
        resources.ApplyResources(Me.txtCurrencyCode, "txtCurrencyCode")
        Me.txtCurrencyCode.Name = "txtCurrencyCode"
        '
        'txtCurrencyTitle
        '
        resources.ApplyResources(Me.txtCurrencyTitle, "txtCurrencyTitle")
        Me.txtCurrencyTitle.Name = "txtCurrencyTitle"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnSave, Me.tsBtnCancel, Me.tsBtnDelete, Me.btnClose})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnSave
        '
        resources.ApplyResources(Me.tsBtnSave, "tsBtnSave")
        Me.tsBtnSave.Name = "tsBtnSave"
        '
        'tsBtnCancel
        '
        resources.ApplyResources(Me.tsBtnCancel, "tsBtnCancel")
        Me.tsBtnCancel.Name = "tsBtnCancel"
        '
        'tsBtnDelete
        '
        resources.ApplyResources(Me.tsBtnDelete, "tsBtnDelete")
        Me.tsBtnDelete.Name = "tsBtnDelete"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        '
        'frmCurrency
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmCurrency"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        CType(Me.dgwCurrency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDecimalAllowed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtCurrencyCode As System.Windows.Forms.TextBox
    Friend WithEvents txtCurrencyTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tsBtnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents nuDecimalAllowed As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents chkDefaultCurrency As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtCurrencyRate As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tsBtnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents dgwCurrency As System.Windows.Forms.DataGridView
    Friend WithEvents btnClose As System.Windows.Forms.ToolStripButton
End Class
