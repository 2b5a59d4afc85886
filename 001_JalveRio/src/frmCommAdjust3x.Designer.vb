<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCommAdjust3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCommAdjust3x))
        Me.grpPrepaid = New System.Windows.Forms.GroupBox()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnDeduct = New System.Windows.Forms.Button()
        Me.txtBalance = New System.Windows.Forms.TextBox()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboContacts = New System.Windows.Forms.ComboBox()
        Me.grpPrepaid.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpPrepaid
        '
        Me.grpPrepaid.Controls.Add(Me.btnAdd)
        Me.grpPrepaid.Controls.Add(Me.btnDeduct)
        Me.grpPrepaid.Controls.Add(Me.txtBalance)
        Me.grpPrepaid.Controls.Add(Me.btnAll)
        Me.grpPrepaid.Controls.Add(Me.Label10)
        Me.grpPrepaid.Controls.Add(Me.txtAmount)
        Me.grpPrepaid.Controls.Add(Me.Label13)
        Me.grpPrepaid.Controls.Add(Me.Label14)
        Me.grpPrepaid.Controls.Add(Me.cboContacts)
        resources.ApplyResources(Me.grpPrepaid, "grpPrepaid")
        Me.grpPrepaid.Name = "grpPrepaid"
        Me.grpPrepaid.TabStop = False
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnDeduct
        '
        resources.ApplyResources(Me.btnDeduct, "btnDeduct")
        Me.btnDeduct.Name = "btnDeduct"
        Me.btnDeduct.UseVisualStyleBackColor = True
        '
        'txtBalance
        '
        resources.ApplyResources(Me.txtBalance, "txtBalance")
        Me.txtBalance.Name = "txtBalance"
        Me.txtBalance.ReadOnly = True
        '
        'btnAll
        '
        resources.ApplyResources(Me.btnAll, "btnAll")
        Me.btnAll.Name = "btnAll"
        Me.btnAll.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'txtAmount
        '
        resources.ApplyResources(Me.txtAmount, "txtAmount")
        Me.txtAmount.Name = "txtAmount"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'cboContacts
        '
        Me.cboContacts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboContacts, "cboContacts")
        Me.cboContacts.FormattingEnabled = True
        Me.cboContacts.Name = "cboContacts"
        '
        'frmCommAdjust3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpPrepaid)
        Me.Name = "frmCommAdjust3x"
        Me.TopMost = True
        Me.grpPrepaid.ResumeLayout(False)
        Me.grpPrepaid.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpPrepaid As System.Windows.Forms.GroupBox
    Friend WithEvents txtBalance As System.Windows.Forms.TextBox
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cboContacts As System.Windows.Forms.ComboBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnDeduct As System.Windows.Forms.Button
End Class
