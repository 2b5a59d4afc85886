<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectOfflineVoucher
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectOfflineVoucher))
        Me.dgwVoucher = New System.Windows.Forms.DataGridView()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.btnUse = New System.Windows.Forms.Button()
        Me.txtVoucherNoOff = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.dgwVoucher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgwVoucher
        '
        Me.dgwVoucher.AllowUserToAddRows = False
        Me.dgwVoucher.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwVoucher, "dgwVoucher")
        Me.dgwVoucher.Name = "dgwVoucher"
        Me.dgwVoucher.ReadOnly = True
        Me.dgwVoucher.RowHeadersVisible = False
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'btnUse
        '
        resources.ApplyResources(Me.btnUse, "btnUse")
        Me.btnUse.Name = "btnUse"
        Me.btnUse.UseVisualStyleBackColor = True
        '
        'txtVoucherNoOff
        '
        resources.ApplyResources(Me.txtVoucherNoOff, "txtVoucherNoOff")
        Me.txtVoucherNoOff.Name = "txtVoucherNoOff"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmSelectOfflineVoucher
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnUse)
        Me.Controls.Add(Me.txtVoucherNoOff)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.dgwVoucher)
        Me.Name = "frmSelectOfflineVoucher"
        Me.TopMost = True
        CType(Me.dgwVoucher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgwVoucher As System.Windows.Forms.DataGridView
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents btnUse As System.Windows.Forms.Button
    Public WithEvents txtVoucherNoOff As System.Windows.Forms.TextBox
    Public WithEvents btnCancel As System.Windows.Forms.Button
End Class
