<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTableOperation3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTableOperation3x))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.btnLoadReceipt2 = New System.Windows.Forms.Button()
        Me.btnLoadReceipt1 = New System.Windows.Forms.Button()
        Me.txtTblNo2 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTblNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dgwReceipt2 = New System.Windows.Forms.DataGridView()
        Me.txtReceiptNo2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgwReceipt1 = New System.Windows.Forms.DataGridView()
        Me.txtReceiptNo1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTableName1 = New System.Windows.Forms.TextBox()
        Me.txtTableName2 = New System.Windows.Forms.TextBox()
        Me.GroupBox26 = New System.Windows.Forms.GroupBox()
        Me.rdoNoPrintAfterSplit = New System.Windows.Forms.RadioButton()
        Me.rdoPrintAfterSplit = New System.Windows.Forms.RadioButton()
        Me.btnSaveOpen1 = New System.Windows.Forms.Button()
        Me.btnSaveOpen2 = New System.Windows.Forms.Button()
        Me.btnSplitItemQty = New System.Windows.Forms.Button()
        Me.btnCombineSave = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnAllLeft = New System.Windows.Forms.Button()
        Me.btnAllRight = New System.Windows.Forms.Button()
        Me.btnToLeft = New System.Windows.Forms.Button()
        Me.btnToRight = New System.Windows.Forms.Button()
        CType(Me.dgwReceipt2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwReceipt1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox26.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnLoadReceipt2
        '
        resources.ApplyResources(Me.btnLoadReceipt2, "btnLoadReceipt2")
        Me.btnLoadReceipt2.Name = "btnLoadReceipt2"
        Me.btnLoadReceipt2.UseVisualStyleBackColor = True
        '
        'btnLoadReceipt1
        '
        resources.ApplyResources(Me.btnLoadReceipt1, "btnLoadReceipt1")
        Me.btnLoadReceipt1.Name = "btnLoadReceipt1"
        Me.btnLoadReceipt1.UseVisualStyleBackColor = True
        '
        'txtTblNo2
        '
        resources.ApplyResources(Me.txtTblNo2, "txtTblNo2")
        Me.txtTblNo2.Name = "txtTblNo2"
        Me.txtTblNo2.ReadOnly = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtTblNo
        '
        resources.ApplyResources(Me.txtTblNo, "txtTblNo")
        Me.txtTblNo.Name = "txtTblNo"
        Me.txtTblNo.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'dgwReceipt2
        '
        resources.ApplyResources(Me.dgwReceipt2, "dgwReceipt2")
        Me.dgwReceipt2.AllowUserToAddRows = False
        Me.dgwReceipt2.AllowUserToDeleteRows = False
        Me.dgwReceipt2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwReceipt2.Name = "dgwReceipt2"
        Me.dgwReceipt2.RowHeadersVisible = False
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgwReceipt2.RowsDefaultCellStyle = DataGridViewCellStyle4
        '
        'txtReceiptNo2
        '
        resources.ApplyResources(Me.txtReceiptNo2, "txtReceiptNo2")
        Me.txtReceiptNo2.Name = "txtReceiptNo2"
        Me.txtReceiptNo2.ReadOnly = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'dgwReceipt1
        '
        resources.ApplyResources(Me.dgwReceipt1, "dgwReceipt1")
        Me.dgwReceipt1.AllowUserToAddRows = False
        Me.dgwReceipt1.AllowUserToDeleteRows = False
        Me.dgwReceipt1.AllowUserToOrderColumns = True
        Me.dgwReceipt1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwReceipt1.Name = "dgwReceipt1"
        Me.dgwReceipt1.RowHeadersVisible = False
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgwReceipt1.RowsDefaultCellStyle = DataGridViewCellStyle5
        '
        'txtReceiptNo1
        '
        resources.ApplyResources(Me.txtReceiptNo1, "txtReceiptNo1")
        Me.txtReceiptNo1.Name = "txtReceiptNo1"
        Me.txtReceiptNo1.ReadOnly = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtTableName1
        '
        resources.ApplyResources(Me.txtTableName1, "txtTableName1")
        Me.txtTableName1.Name = "txtTableName1"
        Me.txtTableName1.ReadOnly = True
        '
        'txtTableName2
        '
        resources.ApplyResources(Me.txtTableName2, "txtTableName2")
        Me.txtTableName2.Name = "txtTableName2"
        Me.txtTableName2.ReadOnly = True
        '
        'GroupBox26
        '
        resources.ApplyResources(Me.GroupBox26, "GroupBox26")
        Me.GroupBox26.Controls.Add(Me.rdoNoPrintAfterSplit)
        Me.GroupBox26.Controls.Add(Me.rdoPrintAfterSplit)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.TabStop = False
        '
        'rdoNoPrintAfterSplit
        '
        resources.ApplyResources(Me.rdoNoPrintAfterSplit, "rdoNoPrintAfterSplit")
        Me.rdoNoPrintAfterSplit.Name = "rdoNoPrintAfterSplit"
        Me.rdoNoPrintAfterSplit.UseVisualStyleBackColor = True
        '
        'rdoPrintAfterSplit
        '
        resources.ApplyResources(Me.rdoPrintAfterSplit, "rdoPrintAfterSplit")
        Me.rdoPrintAfterSplit.Checked = True
        Me.rdoPrintAfterSplit.Name = "rdoPrintAfterSplit"
        Me.rdoPrintAfterSplit.TabStop = True
        Me.rdoPrintAfterSplit.UseVisualStyleBackColor = True
        '
        'btnSaveOpen1
        '
        resources.ApplyResources(Me.btnSaveOpen1, "btnSaveOpen1")
        Me.btnSaveOpen1.Image = My.Resources.Resources.save_32x32
        Me.btnSaveOpen1.Name = "btnSaveOpen1"
        Me.btnSaveOpen1.UseVisualStyleBackColor = True
        '
        'btnSaveOpen2
        '
        resources.ApplyResources(Me.btnSaveOpen2, "btnSaveOpen2")
        Me.btnSaveOpen2.Image = My.Resources.Resources.save_32x32
        Me.btnSaveOpen2.Name = "btnSaveOpen2"
        Me.btnSaveOpen2.UseVisualStyleBackColor = True
        '
        'btnSplitItemQty
        '
        resources.ApplyResources(Me.btnSplitItemQty, "btnSplitItemQty")
        Me.btnSplitItemQty.Image = My.Resources.Resources.arrow_right
        Me.btnSplitItemQty.Name = "btnSplitItemQty"
        Me.btnSplitItemQty.UseVisualStyleBackColor = True
        '
        'btnCombineSave
        '
        resources.ApplyResources(Me.btnCombineSave, "btnCombineSave")
        Me.btnCombineSave.Image = My.Resources.Resources.save_32x32
        Me.btnCombineSave.Name = "btnCombineSave"
        Me.btnCombineSave.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Image = My.Resources.Resources.Stop2
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Image = My.Resources.Resources.save_32x32
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnAllLeft
        '
        resources.ApplyResources(Me.btnAllLeft, "btnAllLeft")
        Me.btnAllLeft.Image = My.Resources.Resources.previous
        Me.btnAllLeft.Name = "btnAllLeft"
        Me.btnAllLeft.UseVisualStyleBackColor = True
        '
        'btnAllRight
        '
        resources.ApplyResources(Me.btnAllRight, "btnAllRight")
        Me.btnAllRight.Image = My.Resources.Resources._next
        Me.btnAllRight.Name = "btnAllRight"
        Me.btnAllRight.UseVisualStyleBackColor = True
        '
        'btnToLeft
        '
        resources.ApplyResources(Me.btnToLeft, "btnToLeft")
        Me.btnToLeft.Image = My.Resources.Resources.backward
        Me.btnToLeft.Name = "btnToLeft"
        Me.btnToLeft.UseVisualStyleBackColor = True
        '
        'btnToRight
        '
        resources.ApplyResources(Me.btnToRight, "btnToRight")
        Me.btnToRight.Image = My.Resources.Resources.forward
        Me.btnToRight.Name = "btnToRight"
        Me.btnToRight.UseVisualStyleBackColor = True
        '
        'frmTableOperation3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox26)
        Me.Controls.Add(Me.btnSaveOpen1)
        Me.Controls.Add(Me.btnSaveOpen2)
        Me.Controls.Add(Me.btnSplitItemQty)
        Me.Controls.Add(Me.txtTableName2)
        Me.Controls.Add(Me.txtTableName1)
        Me.Controls.Add(Me.btnCombineSave)
        Me.Controls.Add(Me.btnLoadReceipt2)
        Me.Controls.Add(Me.btnLoadReceipt1)
        Me.Controls.Add(Me.txtTblNo2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtTblNo)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnAllLeft)
        Me.Controls.Add(Me.btnAllRight)
        Me.Controls.Add(Me.btnToLeft)
        Me.Controls.Add(Me.btnToRight)
        Me.Controls.Add(Me.dgwReceipt2)
        Me.Controls.Add(Me.txtReceiptNo2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dgwReceipt1)
        Me.Controls.Add(Me.txtReceiptNo1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmTableOperation3x"
        Me.TopMost = True
        CType(Me.dgwReceipt2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwReceipt1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBox26.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCombineSave As System.Windows.Forms.Button
    Friend WithEvents btnLoadReceipt2 As System.Windows.Forms.Button
    Friend WithEvents btnLoadReceipt1 As System.Windows.Forms.Button
    Friend WithEvents txtTblNo2 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtTblNo As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnAllLeft As System.Windows.Forms.Button
    Friend WithEvents btnAllRight As System.Windows.Forms.Button
    Friend WithEvents btnToLeft As System.Windows.Forms.Button
    Friend WithEvents btnToRight As System.Windows.Forms.Button
    Friend WithEvents dgwReceipt2 As System.Windows.Forms.DataGridView
    Friend WithEvents txtReceiptNo2 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dgwReceipt1 As System.Windows.Forms.DataGridView
    Friend WithEvents txtReceiptNo1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtTableName1 As System.Windows.Forms.TextBox
    Friend WithEvents txtTableName2 As System.Windows.Forms.TextBox
    Friend WithEvents btnSplitItemQty As System.Windows.Forms.Button
    Friend WithEvents btnSaveOpen2 As System.Windows.Forms.Button
    Friend WithEvents btnSaveOpen1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox26 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoNoPrintAfterSplit As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPrintAfterSplit As System.Windows.Forms.RadioButton
End Class
