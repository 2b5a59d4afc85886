<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemCost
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemCost))
        Me.dgwPosDetails = New System.Windows.Forms.DataGridView()
        Me.dgwPosDetailsCosts = New System.Windows.Forms.DataGridView()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.lblOption = New System.Windows.Forms.Label()
        Me.txtCostTypeDesc = New System.Windows.Forms.TextBox()
        Me.cboItemCostType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtItemCost = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.mnu1 = New System.Windows.Forms.MenuStrip()
        Me.CostTypesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.dgwPosDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwPosDetailsCosts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgwPosDetails
        '
        Me.dgwPosDetails.AllowUserToAddRows = False
        Me.dgwPosDetails.AllowUserToDeleteRows = False
        Me.dgwPosDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwPosDetails, "dgwPosDetails")
        Me.dgwPosDetails.Name = "dgwPosDetails"
        Me.dgwPosDetails.RowHeadersVisible = False
        '
        'dgwPosDetailsCosts
        '
        Me.dgwPosDetailsCosts.AllowUserToAddRows = False
        Me.dgwPosDetailsCosts.AllowUserToDeleteRows = False
        Me.dgwPosDetailsCosts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwPosDetailsCosts, "dgwPosDetailsCosts")
        Me.dgwPosDetailsCosts.Name = "dgwPosDetailsCosts"
        Me.dgwPosDetailsCosts.RowHeadersVisible = False
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnNew
        '
        resources.ApplyResources(Me.btnNew, "btnNew")
        Me.btnNew.Name = "btnNew"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'lblOption
        '
        resources.ApplyResources(Me.lblOption, "lblOption")
        Me.lblOption.Name = "lblOption"
        '
        'txtCostTypeDesc
        '
        resources.ApplyResources(Me.txtCostTypeDesc, "txtCostTypeDesc")
        Me.txtCostTypeDesc.Name = "txtCostTypeDesc"
        '
        'cboItemCostType
        '
        Me.cboItemCostType.FormattingEnabled = True
        resources.ApplyResources(Me.cboItemCostType, "cboItemCostType")
        Me.cboItemCostType.Name = "cboItemCostType"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtItemCost
        '
        resources.ApplyResources(Me.txtItemCost, "txtItemCost")
        Me.txtItemCost.Name = "txtItemCost"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'mnu1
        '
        Me.mnu1.AllowMerge = False
        resources.ApplyResources(Me.mnu1, "mnu1")
        Me.mnu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CostTypesToolStripMenuItem})
        Me.mnu1.Name = "mnu1"
        '
        'CostTypesToolStripMenuItem
        '
        Me.CostTypesToolStripMenuItem.Name = "CostTypesToolStripMenuItem"
        resources.ApplyResources(Me.CostTypesToolStripMenuItem, "CostTypesToolStripMenuItem")
        '
        'frmItemCost
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.mnu1)
        Me.Controls.Add(Me.txtItemCost)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboItemCostType)
        Me.Controls.Add(Me.txtCostTypeDesc)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.lblOption)
        Me.Controls.Add(Me.dgwPosDetailsCosts)
        Me.Controls.Add(Me.dgwPosDetails)
        Me.Name = "frmItemCost"
        Me.TopMost = True
        CType(Me.dgwPosDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwPosDetailsCosts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnu1.ResumeLayout(False)
        Me.mnu1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgwPosDetails As System.Windows.Forms.DataGridView
    Friend WithEvents dgwPosDetailsCosts As System.Windows.Forms.DataGridView
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents lblOption As System.Windows.Forms.Label
    Friend WithEvents txtCostTypeDesc As System.Windows.Forms.TextBox
    Friend WithEvents cboItemCostType As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtItemCost As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents mnu1 As System.Windows.Forms.MenuStrip
    Friend WithEvents CostTypesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
