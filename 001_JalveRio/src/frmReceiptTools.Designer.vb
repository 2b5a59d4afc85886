<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReceiptTools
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReceiptTools))
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.dgwPosDetails = New System.Windows.Forms.DataGridView()
        Me.btnInvertSelection = New System.Windows.Forms.Button()
        Me.txtFilterItemName = New System.Windows.Forms.TextBox()
        Me.btnFilter = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.txtItemName = New System.Windows.Forms.TextBox()
        Me.chkItemName = New System.Windows.Forms.CheckBox()
        Me.chkCost = New System.Windows.Forms.CheckBox()
        Me.cboCategory = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCost = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFilterTransNo = New System.Windows.Forms.TextBox()
        Me.txtQty = New System.Windows.Forms.TextBox()
        Me.chkQty = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtFilterQty = New System.Windows.Forms.TextBox()
        Me.txtTax = New System.Windows.Forms.TextBox()
        Me.chkTax = New System.Windows.Forms.CheckBox()
        Me.dtpReceiptTo = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtpReceiptFrom = New System.Windows.Forms.DateTimePicker()
        Me.cboTaxType = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtFilterUnit = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtFilterTaxCode = New System.Windows.Forms.TextBox()
        Me.chkUnit = New System.Windows.Forms.CheckBox()
        Me.cboUnit = New System.Windows.Forms.ComboBox()
        Me.cboTaxCode = New System.Windows.Forms.ComboBox()
        Me.chkTaxCode = New System.Windows.Forms.CheckBox()
        CType(Me.dgwPosDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'dgwPosDetails
        '
        Me.dgwPosDetails.AllowUserToAddRows = False
        Me.dgwPosDetails.AllowUserToDeleteRows = False
        Me.dgwPosDetails.AllowUserToResizeRows = False
        Me.dgwPosDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.dgwPosDetails, "dgwPosDetails")
        Me.dgwPosDetails.Name = "dgwPosDetails"
        Me.dgwPosDetails.ReadOnly = True
        Me.dgwPosDetails.RowHeadersVisible = False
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
        'txtItemName
        '
        resources.ApplyResources(Me.txtItemName, "txtItemName")
        Me.txtItemName.Name = "txtItemName"
        '
        'chkItemName
        '
        resources.ApplyResources(Me.chkItemName, "chkItemName")
        Me.chkItemName.Name = "chkItemName"
        Me.chkItemName.UseVisualStyleBackColor = True
        '
        'chkCost
        '
        resources.ApplyResources(Me.chkCost, "chkCost")
        Me.chkCost.Name = "chkCost"
        Me.chkCost.UseVisualStyleBackColor = True
        '
        'cboCategory
        '
        Me.cboCategory.FormattingEnabled = True
        resources.ApplyResources(Me.cboCategory, "cboCategory")
        Me.cboCategory.Name = "cboCategory"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtCost
        '
        resources.ApplyResources(Me.txtCost, "txtCost")
        Me.txtCost.Name = "txtCost"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtFilterTransNo
        '
        resources.ApplyResources(Me.txtFilterTransNo, "txtFilterTransNo")
        Me.txtFilterTransNo.Name = "txtFilterTransNo"
        '
        'txtQty
        '
        resources.ApplyResources(Me.txtQty, "txtQty")
        Me.txtQty.Name = "txtQty"
        '
        'chkQty
        '
        resources.ApplyResources(Me.chkQty, "chkQty")
        Me.chkQty.Name = "chkQty"
        Me.chkQty.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtFilterQty
        '
        resources.ApplyResources(Me.txtFilterQty, "txtFilterQty")
        Me.txtFilterQty.Name = "txtFilterQty"
        '
        'txtTax
        '
        resources.ApplyResources(Me.txtTax, "txtTax")
        Me.txtTax.Name = "txtTax"
        '
        'chkTax
        '
        resources.ApplyResources(Me.chkTax, "chkTax")
        Me.chkTax.Name = "chkTax"
        Me.chkTax.UseVisualStyleBackColor = True
        '
        'dtpReceiptTo
        '
        resources.ApplyResources(Me.dtpReceiptTo, "dtpReceiptTo")
        Me.dtpReceiptTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptTo.Name = "dtpReceiptTo"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'dtpReceiptFrom
        '
        resources.ApplyResources(Me.dtpReceiptFrom, "dtpReceiptFrom")
        Me.dtpReceiptFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptFrom.Name = "dtpReceiptFrom"
        '
        'cboTaxType
        '
        Me.cboTaxType.DropDownHeight = 130
        Me.cboTaxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxType.DropDownWidth = 200
        resources.ApplyResources(Me.cboTaxType, "cboTaxType")
        Me.cboTaxType.FormattingEnabled = True
        Me.cboTaxType.Items.AddRange(New Object() {resources.GetString("cboTaxType.Items"), resources.GetString("cboTaxType.Items1"), resources.GetString("cboTaxType.Items2"), resources.GetString("cboTaxType.Items3")})
        Me.cboTaxType.Name = "cboTaxType"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtFilterUnit
        '
        resources.ApplyResources(Me.txtFilterUnit, "txtFilterUnit")
        Me.txtFilterUnit.Name = "txtFilterUnit"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtFilterTaxCode
        '
        resources.ApplyResources(Me.txtFilterTaxCode, "txtFilterTaxCode")
        Me.txtFilterTaxCode.Name = "txtFilterTaxCode"
        '
        'chkUnit
        '
        resources.ApplyResources(Me.chkUnit, "chkUnit")
        Me.chkUnit.Name = "chkUnit"
        Me.chkUnit.UseVisualStyleBackColor = True
        '
        'cboUnit
        '
        Me.cboUnit.DropDownHeight = 130
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.DropDownWidth = 200
        resources.ApplyResources(Me.cboUnit, "cboUnit")
        Me.cboUnit.FormattingEnabled = True
        Me.cboUnit.Items.AddRange(New Object() {resources.GetString("cboUnit.Items"), resources.GetString("cboUnit.Items1"), resources.GetString("cboUnit.Items2"), resources.GetString("cboUnit.Items3")})
        Me.cboUnit.Name = "cboUnit"
        '
        'cboTaxCode
        '
        Me.cboTaxCode.DropDownHeight = 130
        Me.cboTaxCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxCode.DropDownWidth = 200
        resources.ApplyResources(Me.cboTaxCode, "cboTaxCode")
        Me.cboTaxCode.FormattingEnabled = True
        Me.cboTaxCode.Items.AddRange(New Object() {resources.GetString("cboTaxCode.Items"), resources.GetString("cboTaxCode.Items1"), resources.GetString("cboTaxCode.Items2"), resources.GetString("cboTaxCode.Items3")})
        Me.cboTaxCode.Name = "cboTaxCode"
        '
        'chkTaxCode
        '
        resources.ApplyResources(Me.chkTaxCode, "chkTaxCode")
        Me.chkTaxCode.Name = "chkTaxCode"
        Me.chkTaxCode.UseVisualStyleBackColor = True
        '
        'frmReceiptTools
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboTaxCode)
        Me.Controls.Add(Me.chkTaxCode)
        Me.Controls.Add(Me.cboUnit)
        Me.Controls.Add(Me.chkUnit)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtFilterTaxCode)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtFilterUnit)
        Me.Controls.Add(Me.cboTaxType)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.dtpReceiptFrom)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dtpReceiptTo)
        Me.Controls.Add(Me.txtTax)
        Me.Controls.Add(Me.chkTax)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtFilterQty)
        Me.Controls.Add(Me.txtQty)
        Me.Controls.Add(Me.chkQty)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtFilterTransNo)
        Me.Controls.Add(Me.txtCost)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkCost)
        Me.Controls.Add(Me.chkItemName)
        Me.Controls.Add(Me.btnSelectAll)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnFilter)
        Me.Controls.Add(Me.txtFilterItemName)
        Me.Controls.Add(Me.btnInvertSelection)
        Me.Controls.Add(Me.dgwPosDetails)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.txtItemName)
        Me.Controls.Add(Me.cboCategory)
        Me.Name = "frmReceiptTools"
        Me.TopMost = True
        CType(Me.dgwPosDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents dgwPosDetails As System.Windows.Forms.DataGridView
    Friend WithEvents btnInvertSelection As System.Windows.Forms.Button
    Friend WithEvents txtFilterItemName As System.Windows.Forms.TextBox
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents txtItemName As System.Windows.Forms.TextBox
    Friend WithEvents chkItemName As System.Windows.Forms.CheckBox
    Friend WithEvents chkCost As System.Windows.Forms.CheckBox
    Friend WithEvents cboCategory As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCost As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFilterTransNo As System.Windows.Forms.TextBox
    Friend WithEvents txtQty As System.Windows.Forms.TextBox
    Friend WithEvents chkQty As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFilterQty As System.Windows.Forms.TextBox
    Friend WithEvents txtTax As System.Windows.Forms.TextBox
    Friend WithEvents chkTax As System.Windows.Forms.CheckBox
    Friend WithEvents dtpReceiptTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtpReceiptFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboTaxType As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtFilterUnit As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtFilterTaxCode As System.Windows.Forms.TextBox
    Friend WithEvents chkUnit As System.Windows.Forms.CheckBox
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents cboTaxCode As System.Windows.Forms.ComboBox
    Friend WithEvents chkTaxCode As System.Windows.Forms.CheckBox
End Class
