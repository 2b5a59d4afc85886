<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCredit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCredit))
        Me.lblCreditAvailable = New System.Windows.Forms.Label()
        Me.txtCreditAvailable = New System.Windows.Forms.TextBox()
        Me.dgwCreditHistory = New System.Windows.Forms.DataGridView()
        Me.btnPurchase = New System.Windows.Forms.Button()
        CType(Me.dgwCreditHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCreditAvailable
        '
        resources.ApplyResources(Me.lblCreditAvailable, "lblCreditAvailable")
        Me.lblCreditAvailable.Name = "lblCreditAvailable"
        '
        'txtCreditAvailable
        '
        resources.ApplyResources(Me.txtCreditAvailable, "txtCreditAvailable")
        Me.txtCreditAvailable.Name = "txtCreditAvailable"
        Me.txtCreditAvailable.ReadOnly = True
        '
        'dgwCreditHistory
        '
        resources.ApplyResources(Me.dgwCreditHistory, "dgwCreditHistory")
        Me.dgwCreditHistory.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwCreditHistory.Name = "dgwCreditHistory"
        '
        'btnPurchase
        '
        resources.ApplyResources(Me.btnPurchase, "btnPurchase")
        Me.btnPurchase.Name = "btnPurchase"
        Me.btnPurchase.UseVisualStyleBackColor = True
        '
        'frmCredit
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnPurchase)
        Me.Controls.Add(Me.dgwCreditHistory)
        Me.Controls.Add(Me.txtCreditAvailable)
        Me.Controls.Add(Me.lblCreditAvailable)
        Me.Name = "frmCredit"
        Me.TopMost = True
        CType(Me.dgwCreditHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblCreditAvailable As System.Windows.Forms.Label
    Friend WithEvents txtCreditAvailable As System.Windows.Forms.TextBox
    Friend WithEvents dgwCreditHistory As System.Windows.Forms.DataGridView
    Friend WithEvents btnPurchase As System.Windows.Forms.Button
End Class
