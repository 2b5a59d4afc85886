<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContactLockerPrintOption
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContactLockerPrintOption))
        Me.btnReceiptA4 = New System.Windows.Forms.Button()
        Me.btnReceipt80 = New System.Windows.Forms.Button()
        Me.btnReportPrint = New System.Windows.Forms.Button()
        Me.btnLockerTransactionByEmployee = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnReceiptA4
        '
        Me.btnReceiptA4.Image = My.Resources.Resources.print_32x32
        resources.ApplyResources(Me.btnReceiptA4, "btnReceiptA4")
        Me.btnReceiptA4.Name = "btnReceiptA4"
        Me.btnReceiptA4.UseVisualStyleBackColor = True
        '
        'btnReceipt80
        '
        Me.btnReceipt80.Image = My.Resources.Resources.print_32x32
        resources.ApplyResources(Me.btnReceipt80, "btnReceipt80")
        Me.btnReceipt80.Name = "btnReceipt80"
        Me.btnReceipt80.UseVisualStyleBackColor = True
        '
        'btnReportPrint
        '
        Me.btnReportPrint.Image = My.Resources.Resources.print_32x32
        resources.ApplyResources(Me.btnReportPrint, "btnReportPrint")
        Me.btnReportPrint.Name = "btnReportPrint"
        Me.btnReportPrint.UseVisualStyleBackColor = True
        '
        'btnLockerTransactionByEmployee
        '
        Me.btnLockerTransactionByEmployee.Image = My.Resources.Resources.print_32x32
        resources.ApplyResources(Me.btnLockerTransactionByEmployee, "btnLockerTransactionByEmployee")
        Me.btnLockerTransactionByEmployee.Name = "btnLockerTransactionByEmployee"
        Me.btnLockerTransactionByEmployee.UseVisualStyleBackColor = True
        '
        'frmContactLockerPrintOption
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnLockerTransactionByEmployee)
        Me.Controls.Add(Me.btnReceiptA4)
        Me.Controls.Add(Me.btnReceipt80)
        Me.Controls.Add(Me.btnReportPrint)
        Me.Name = "frmContactLockerPrintOption"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnReportPrint As System.Windows.Forms.Button
    Friend WithEvents btnReceipt80 As System.Windows.Forms.Button
    Friend WithEvents btnReceiptA4 As System.Windows.Forms.Button
    Friend WithEvents btnLockerTransactionByEmployee As System.Windows.Forms.Button
End Class
