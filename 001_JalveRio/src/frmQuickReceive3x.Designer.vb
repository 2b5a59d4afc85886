<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuickReceive3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuickReceive3x))
        Me.btnReset = New System.Windows.Forms.Button()
        Me.txtcost = New System.Windows.Forms.TextBox()
        Me.lblCost = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboUnit = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.nudQty = New System.Windows.Forms.NumericUpDown()
        Me.txtSearchmfgcode = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtSearchItemcode = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nuCurrentQty = New System.Windows.Forms.NumericUpDown()
        Me.chkCashOutFromPos = New System.Windows.Forms.CheckBox()
        Me.chkAutoReceiveQuickReceive = New System.Windows.Forms.CheckBox()
        Me.chkManualClear = New System.Windows.Forms.CheckBox()
        Me.btnSearchVendor = New System.Windows.Forms.Button()
        Me.txtVendorCode = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkUpdateFixCost = New System.Windows.Forms.CheckBox()
        CType(Me.nudQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuCurrentQty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'txtcost
        '
        resources.ApplyResources(Me.txtcost, "txtcost")
        Me.txtcost.Name = "txtcost"
        '
        'lblCost
        '
        resources.ApplyResources(Me.lblCost, "lblCost")
        Me.lblCost.Name = "lblCost"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cboUnit
        '
        Me.cboUnit.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboUnit.DropDownWidth = 250
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.FormattingEnabled = True
        Me.cboUnit.Name = "cboUnit"
        Me.cboUnit.Sorted = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.Name = "btnApply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'nudQty
        '
        resources.ApplyResources(Me.nudQty, "nudQty")
        Me.nudQty.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.nudQty.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.nudQty.Name = "nudQty"
        Me.nudQty.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'txtSearchmfgcode
        '
        resources.ApplyResources(Me.txtSearchmfgcode, "txtSearchmfgcode")
        Me.txtSearchmfgcode.Name = "txtSearchmfgcode"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtSearchItemcode
        '
        resources.ApplyResources(Me.txtSearchItemcode, "txtSearchItemcode")
        Me.txtSearchItemcode.Name = "txtSearchItemcode"
        Me.txtSearchItemcode.ReadOnly = True
        Me.txtSearchItemcode.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'nuCurrentQty
        '
        resources.ApplyResources(Me.nuCurrentQty, "nuCurrentQty")
        Me.nuCurrentQty.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.nuCurrentQty.Minimum = New Decimal(New Integer() {50000, 0, 0, -2147483648})
        Me.nuCurrentQty.Name = "nuCurrentQty"
        Me.nuCurrentQty.ReadOnly = True
        '
        'chkCashOutFromPos
        '
        resources.ApplyResources(Me.chkCashOutFromPos, "chkCashOutFromPos")
        Me.chkCashOutFromPos.Name = "chkCashOutFromPos"
        Me.chkCashOutFromPos.UseVisualStyleBackColor = True
        '
        'chkAutoReceiveQuickReceive
        '
        resources.ApplyResources(Me.chkAutoReceiveQuickReceive, "chkAutoReceiveQuickReceive")
        Me.chkAutoReceiveQuickReceive.Name = "chkAutoReceiveQuickReceive"
        Me.chkAutoReceiveQuickReceive.UseVisualStyleBackColor = True
        '
        'chkManualClear
        '
        resources.ApplyResources(Me.chkManualClear, "chkManualClear")
        Me.chkManualClear.Name = "chkManualClear"
        Me.chkManualClear.UseVisualStyleBackColor = True
        '
        'btnSearchVendor
        '
        resources.ApplyResources(Me.btnSearchVendor, "btnSearchVendor")
        Me.btnSearchVendor.Name = "btnSearchVendor"
        Me.btnSearchVendor.UseVisualStyleBackColor = True
        '
        'txtVendorCode
        '
        resources.ApplyResources(Me.txtVendorCode, "txtVendorCode")
        Me.txtVendorCode.Name = "txtVendorCode"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'chkUpdateFixCost
        '
        resources.ApplyResources(Me.chkUpdateFixCost, "chkUpdateFixCost")
        Me.chkUpdateFixCost.Name = "chkUpdateFixCost"
        Me.chkUpdateFixCost.UseVisualStyleBackColor = True
        '
        'frmQuickReceive3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.chkUpdateFixCost)
        Me.Controls.Add(Me.txtDesc)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnSearchVendor)
        Me.Controls.Add(Me.txtVendorCode)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkManualClear)
        Me.Controls.Add(Me.chkAutoReceiveQuickReceive)
        Me.Controls.Add(Me.chkCashOutFromPos)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.nuCurrentQty)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.txtcost)
        Me.Controls.Add(Me.lblCost)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboUnit)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.nudQty)
        Me.Controls.Add(Me.txtSearchmfgcode)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtSearchItemcode)
        Me.Controls.Add(Me.Label7)
        Me.Name = "frmQuickReceive3x"
        Me.TopMost = True
        CType(Me.nudQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuCurrentQty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents txtcost As System.Windows.Forms.TextBox
    Friend WithEvents lblCost As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents nudQty As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtSearchmfgcode As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtSearchItemcode As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nuCurrentQty As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkCashOutFromPos As System.Windows.Forms.CheckBox
    Friend WithEvents chkAutoReceiveQuickReceive As System.Windows.Forms.CheckBox
    Friend WithEvents chkManualClear As System.Windows.Forms.CheckBox
    Public WithEvents btnSearchVendor As System.Windows.Forms.Button
    Friend WithEvents txtVendorCode As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkUpdateFixCost As System.Windows.Forms.CheckBox
End Class
