<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTaxTools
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTaxTools))
        Me.rdoAll = New System.Windows.Forms.RadioButton()
        Me.rdoCategory = New System.Windows.Forms.RadioButton()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.cboTaxType = New System.Windows.Forms.ComboBox()
        Me.txtTaxValue = New System.Windows.Forms.TextBox()
        Me.cboTaxCode = New System.Windows.Forms.ComboBox()
        Me.cboEnableTax = New System.Windows.Forms.ComboBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.chkSelection = New System.Windows.Forms.CheckBox()
        Me.dgwInventory = New System.Windows.Forms.DataGridView()
        Me.btnInvertSelection = New System.Windows.Forms.Button()
        Me.txtFilterItemName = New System.Windows.Forms.TextBox()
        Me.btnFilter = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboFilterTaxCode = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboFilterTaxType = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkEnableTax = New System.Windows.Forms.CheckBox()
        Me.chkTaxType = New System.Windows.Forms.CheckBox()
        Me.chkTaxValue = New System.Windows.Forms.CheckBox()
        Me.chkTaxCode = New System.Windows.Forms.CheckBox()
        Me.btnPopulateTaxCode = New System.Windows.Forms.Button()
        CType(Me.dgwInventory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rdoAll
        '
        resources.ApplyResources(Me.rdoAll, "rdoAll")
        Me.rdoAll.Name = "rdoAll"
        Me.rdoAll.TabStop = True
        Me.rdoAll.UseVisualStyleBackColor = True
        '
        'rdoCategory
        '
        resources.ApplyResources(Me.rdoCategory, "rdoCategory")
        Me.rdoCategory.Name = "rdoCategory"
        Me.rdoCategory.TabStop = True
        Me.rdoCategory.UseVisualStyleBackColor = True
        '
        'cboCategory
        '
        resources.ApplyResources(Me.cboCategory, "cboCategory")
        Me.cboCategory.FormattingEnabled = True
        Me.cboCategory.Name = "cboCategory"
        '
        'cboTaxType
        '
        resources.ApplyResources(Me.cboTaxType, "cboTaxType")
        Me.cboTaxType.FormattingEnabled = True
        Me.cboTaxType.Items.AddRange(New Object() {resources.GetString("cboTaxType.Items"), resources.GetString("cboTaxType.Items1"), resources.GetString("cboTaxType.Items2"), resources.GetString("cboTaxType.Items3")})
        Me.cboTaxType.Name = "cboTaxType"
        '
        'txtTaxValue
        '
        resources.ApplyResources(Me.txtTaxValue, "txtTaxValue")
        Me.txtTaxValue.Name = "txtTaxValue"
        '
        'cboTaxCode
        '
        resources.ApplyResources(Me.cboTaxCode, "cboTaxCode")
        Me.cboTaxCode.FormattingEnabled = True
        Me.cboTaxCode.Name = "cboTaxCode"
        '
        'cboEnableTax
        '
        resources.ApplyResources(Me.cboEnableTax, "cboEnableTax")
        Me.cboEnableTax.FormattingEnabled = True
        Me.cboEnableTax.Items.AddRange(New Object() {resources.GetString("cboEnableTax.Items"), resources.GetString("cboEnableTax.Items1")})
        Me.cboEnableTax.Name = "cboEnableTax"
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'chkSelection
        '
        resources.ApplyResources(Me.chkSelection, "chkSelection")
        Me.chkSelection.Checked = True
        Me.chkSelection.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSelection.Name = "chkSelection"
        Me.chkSelection.UseVisualStyleBackColor = True
        '
        'dgwInventory
        '
        resources.ApplyResources(Me.dgwInventory, "dgwInventory")
        Me.dgwInventory.AllowUserToAddRows = False
        Me.dgwInventory.AllowUserToDeleteRows = False
        Me.dgwInventory.AllowUserToResizeRows = False
        Me.dgwInventory.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgwInventory.Name = "dgwInventory"
        Me.dgwInventory.ReadOnly = True
        Me.dgwInventory.RowHeadersVisible = False
        '
        'btnInvertSelection
        '
        resources.ApplyResources(Me.btnInvertSelection, "btnInvertSelection")
        Me.btnInvertSelection.Name = "btnInvertSelection"
        Me.btnInvertSelection.UseVisualStyleBackColor = True
        '
        'txtFilterItemName
        '
        resources.ApplyResources(Me.txtFilterItemName, "txtFilterItemName")
        Me.txtFilterItemName.Name = "txtFilterItemName"
        '
        'btnFilter
        '
        resources.ApplyResources(Me.btnFilter, "btnFilter")
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'btnSelectAll
        '
        resources.ApplyResources(Me.btnSelectAll, "btnSelectAll")
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'cboFilterTaxCode
        '
        resources.ApplyResources(Me.cboFilterTaxCode, "cboFilterTaxCode")
        Me.cboFilterTaxCode.FormattingEnabled = True
        Me.cboFilterTaxCode.Name = "cboFilterTaxCode"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'cboFilterTaxType
        '
        resources.ApplyResources(Me.cboFilterTaxType, "cboFilterTaxType")
        Me.cboFilterTaxType.FormattingEnabled = True
        Me.cboFilterTaxType.Items.AddRange(New Object() {resources.GetString("cboFilterTaxType.Items"), resources.GetString("cboFilterTaxType.Items1"), resources.GetString("cboFilterTaxType.Items2"), resources.GetString("cboFilterTaxType.Items3")})
        Me.cboFilterTaxType.Name = "cboFilterTaxType"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'chkEnableTax
        '
        resources.ApplyResources(Me.chkEnableTax, "chkEnableTax")
        Me.chkEnableTax.Name = "chkEnableTax"
        Me.chkEnableTax.UseVisualStyleBackColor = True
        '
        'chkTaxType
        '
        resources.ApplyResources(Me.chkTaxType, "chkTaxType")
        Me.chkTaxType.Name = "chkTaxType"
        Me.chkTaxType.UseVisualStyleBackColor = True
        '
        'chkTaxValue
        '
        resources.ApplyResources(Me.chkTaxValue, "chkTaxValue")
        Me.chkTaxValue.Name = "chkTaxValue"
        Me.chkTaxValue.UseVisualStyleBackColor = True
        '
        'chkTaxCode
        '
        resources.ApplyResources(Me.chkTaxCode, "chkTaxCode")
        Me.chkTaxCode.Name = "chkTaxCode"
        Me.chkTaxCode.UseVisualStyleBackColor = True
        '
        'btnPopulateTaxCode
        '
        resources.ApplyResources(Me.btnPopulateTaxCode, "btnPopulateTaxCode")
        Me.btnPopulateTaxCode.Name = "btnPopulateTaxCode"
        Me.btnPopulateTaxCode.UseVisualStyleBackColor = True
        '
        'frmTaxTools
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnPopulateTaxCode)
        Me.Controls.Add(Me.chkTaxCode)
        Me.Controls.Add(Me.chkTaxValue)
        Me.Controls.Add(Me.chkTaxType)
        Me.Controls.Add(Me.chkEnableTax)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cboFilterTaxType)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cboFilterTaxCode)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnSelectAll)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnFilter)
        Me.Controls.Add(Me.txtFilterItemName)
        Me.Controls.Add(Me.btnInvertSelection)
        Me.Controls.Add(Me.dgwInventory)
        Me.Controls.Add(Me.chkSelection)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.cboEnableTax)
        Me.Controls.Add(Me.cboTaxCode)
        Me.Controls.Add(Me.txtTaxValue)
        Me.Controls.Add(Me.cboTaxType)
        Me.Controls.Add(Me.cboCategory)
        Me.Controls.Add(Me.rdoCategory)
        Me.Controls.Add(Me.rdoAll)
        Me.Name = "frmTaxTools"
        Me.TopMost = True
        CType(Me.dgwInventory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rdoAll As System.Windows.Forms.RadioButton
    Friend WithEvents rdoCategory As System.Windows.Forms.RadioButton
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents cboTaxType As System.Windows.Forms.ComboBox
    Friend WithEvents txtTaxValue As System.Windows.Forms.TextBox
    Friend WithEvents cboTaxCode As System.Windows.Forms.ComboBox
    Friend WithEvents cboEnableTax As System.Windows.Forms.ComboBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents chkSelection As System.Windows.Forms.CheckBox
    Friend WithEvents dgwInventory As System.Windows.Forms.DataGridView
    Friend WithEvents btnInvertSelection As System.Windows.Forms.Button
    Friend WithEvents txtFilterItemName As System.Windows.Forms.TextBox
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboFilterTaxCode As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboFilterTaxType As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkEnableTax As System.Windows.Forms.CheckBox
    Friend WithEvents chkTaxType As System.Windows.Forms.CheckBox
    Friend WithEvents chkTaxValue As System.Windows.Forms.CheckBox
    Friend WithEvents chkTaxCode As System.Windows.Forms.CheckBox
    Friend WithEvents btnPopulateTaxCode As System.Windows.Forms.Button
End Class
