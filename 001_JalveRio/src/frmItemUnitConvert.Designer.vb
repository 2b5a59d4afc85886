<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemUnitConvert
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemUnitConvert))
        Me.dgwItem_Unit = New System.Windows.Forms.DataGridView()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lblItemUnit = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.nuFromUnit = New System.Windows.Forms.NumericUpDown()
        Me.nuToUnit = New System.Windows.Forms.NumericUpDown()
        Me.txtTitle = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFromLabel = New System.Windows.Forms.TextBox()
        Me.txtToLabel = New System.Windows.Forms.TextBox()
        CType(Me.dgwItem_Unit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuFromUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuToUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgwItem_Unit
        '
        Me.dgwItem_Unit.AllowUserToAddRows = False
        Me.dgwItem_Unit.AllowUserToDeleteRows = False
        Me.dgwItem_Unit.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwItem_Unit, "dgwItem_Unit")
        Me.dgwItem_Unit.Name = "dgwItem_Unit"
        Me.dgwItem_Unit.RowHeadersVisible = False
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'lblItemUnit
        '
        resources.ApplyResources(Me.lblItemUnit, "lblItemUnit")
        Me.lblItemUnit.Name = "lblItemUnit"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'nuFromUnit
        '
        Me.nuFromUnit.DecimalPlaces = 2
        resources.ApplyResources(Me.nuFromUnit, "nuFromUnit")
        Me.nuFromUnit.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuFromUnit.Name = "nuFromUnit"
        '
        'nuToUnit
        '
        Me.nuToUnit.DecimalPlaces = 2
        resources.ApplyResources(Me.nuToUnit, "nuToUnit")
        Me.nuToUnit.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuToUnit.Name = "nuToUnit"
        '
        'txtTitle
        '
        resources.ApplyResources(Me.txtTitle, "txtTitle")
        Me.txtTitle.Name = "txtTitle"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtFromLabel
        '
        resources.ApplyResources(Me.txtFromLabel, "txtFromLabel")
        Me.txtFromLabel.Name = "txtFromLabel"
        '
        'txtToLabel
        '
        resources.ApplyResources(Me.txtToLabel, "txtToLabel")
        Me.txtToLabel.Name = "txtToLabel"
        '
        'frmItemUnitConvert
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtToLabel)
        Me.Controls.Add(Me.txtFromLabel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.nuToUnit)
        Me.Controls.Add(Me.nuFromUnit)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgwItem_Unit)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lblItemUnit)
        Me.Name = "frmItemUnitConvert"
        Me.TopMost = True
        CType(Me.dgwItem_Unit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuFromUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuToUnit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgwItem_Unit As System.Windows.Forms.DataGridView
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents lblItemUnit As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents nuFromUnit As System.Windows.Forms.NumericUpDown
    Friend WithEvents nuToUnit As System.Windows.Forms.NumericUpDown
    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFromLabel As System.Windows.Forms.TextBox
    Friend WithEvents txtToLabel As System.Windows.Forms.TextBox
End Class
