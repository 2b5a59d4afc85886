<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemPrice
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
        Me.chkMemCategory = New System.Windows.Forms.CheckBox()
        Me.chkAllCategory = New System.Windows.Forms.CheckBox()
        Me.chkAllBranch = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboFilterCategory = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtFilterItemName = New System.Windows.Forms.TextBox()
        Me.btnInvertSelection = New System.Windows.Forms.Button()
        Me.dgwPrice = New System.Windows.Forms.DataGridView()
        Me.chkSelection = New System.Windows.Forms.CheckBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.cboAllBranch = New System.Windows.Forms.ComboBox()
        Me.cboMemCategory = New System.Windows.Forms.ComboBox()
        Me.cboAllCategory = New System.Windows.Forms.ComboBox()
        Me.rdoAll = New System.Windows.Forms.RadioButton()
        Me.btnFillGrid = New System.Windows.Forms.Button()
        Me.btnLastPage = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.txtDisplayPageNo = New System.Windows.Forms.TextBox()
        Me.btnPrevious = New System.Windows.Forms.Button()
        Me.btnFirstPage = New System.Windows.Forms.Button()
        Me.cboPageSize = New System.Windows.Forms.ComboBox()
        CType(Me.dgwPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkMemCategory
        '
        Me.chkMemCategory.AutoSize = True
        Me.chkMemCategory.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkMemCategory.Location = New System.Drawing.Point(10, 169)
        Me.chkMemCategory.Name = "chkMemCategory"
        Me.chkMemCategory.Size = New System.Drawing.Size(114, 17)
        Me.chkMemCategory.TabIndex = 84
        Me.chkMemCategory.Text = "Membery Category"
        Me.chkMemCategory.UseVisualStyleBackColor = True
        '
        'chkAllCategory
        '
        Me.chkAllCategory.AutoSize = True
        Me.chkAllCategory.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkAllCategory.Location = New System.Drawing.Point(10, 142)
        Me.chkAllCategory.Name = "chkAllCategory"
        Me.chkAllCategory.Size = New System.Drawing.Size(82, 17)
        Me.chkAllCategory.TabIndex = 83
        Me.chkAllCategory.Text = "All Category"
        Me.chkAllCategory.UseVisualStyleBackColor = True
        '
        'chkAllBranch
        '
        Me.chkAllBranch.AutoSize = True
        Me.chkAllBranch.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkAllBranch.Location = New System.Drawing.Point(10, 115)
        Me.chkAllBranch.Name = "chkAllBranch"
        Me.chkAllBranch.Size = New System.Drawing.Size(74, 17)
        Me.chkAllBranch.TabIndex = 82
        Me.chkAllBranch.Text = "All Branch"
        Me.chkAllBranch.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(16, 67)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(230, 13)
        Me.Label9.TabIndex = 81
        Me.Label9.Text = "Automatically update items price value to below"
        '
        'cboFilterCategory
        '
        Me.cboFilterCategory.FormattingEnabled = True
        Me.cboFilterCategory.Items.AddRange(New Object() {"Percentage", "Amount", "Inclusive Percentage", "Inclusive Amount"})
        Me.cboFilterCategory.Location = New System.Drawing.Point(586, 40)
        Me.cboFilterCategory.Name = "cboFilterCategory"
        Me.cboFilterCategory.Size = New System.Drawing.Size(177, 21)
        Me.cboFilterCategory.TabIndex = 80
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(531, 44)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 13)
        Me.Label7.TabIndex = 79
        Me.Label7.Text = "Category"
        '
        'btnSelectAll
        '
        Me.btnSelectAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSelectAll.Location = New System.Drawing.Point(363, 13)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(128, 23)
        Me.btnSelectAll.TabIndex = 76
        Me.btnSelectAll.Text = "Select All"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(271, 43)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 75
        Me.Label5.Text = "Item Name"
        '
        'txtFilterItemName
        '
        Me.txtFilterItemName.Location = New System.Drawing.Point(335, 41)
        Me.txtFilterItemName.Name = "txtFilterItemName"
        Me.txtFilterItemName.Size = New System.Drawing.Size(176, 20)
        Me.txtFilterItemName.TabIndex = 73
        '
        'btnInvertSelection
        '
        Me.btnInvertSelection.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnInvertSelection.Location = New System.Drawing.Point(497, 13)
        Me.btnInvertSelection.Name = "btnInvertSelection"
        Me.btnInvertSelection.Size = New System.Drawing.Size(128, 23)
        Me.btnInvertSelection.TabIndex = 72
        Me.btnInvertSelection.Text = "Invert Selection"
        Me.btnInvertSelection.UseVisualStyleBackColor = True
        '
        'dgwPrice
        '
        Me.dgwPrice.AllowUserToAddRows = False
        Me.dgwPrice.AllowUserToDeleteRows = False
        Me.dgwPrice.AllowUserToResizeRows = False
        Me.dgwPrice.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgwPrice.Location = New System.Drawing.Point(274, 67)
        Me.dgwPrice.Name = "dgwPrice"
        Me.dgwPrice.ReadOnly = True
        Me.dgwPrice.RowHeadersVisible = False
        Me.dgwPrice.RowHeadersWidth = 20
        Me.dgwPrice.Size = New System.Drawing.Size(572, 203)
        Me.dgwPrice.TabIndex = 71
        '
        'chkSelection
        '
        Me.chkSelection.AutoSize = True
        Me.chkSelection.Checked = True
        Me.chkSelection.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSelection.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkSelection.Location = New System.Drawing.Point(274, 19)
        Me.chkSelection.Name = "chkSelection"
        Me.chkSelection.Size = New System.Drawing.Size(83, 17)
        Me.chkSelection.TabIndex = 70
        Me.chkSelection.Text = "By selection"
        Me.chkSelection.UseVisualStyleBackColor = True
        '
        'btnUpdate
        '
        Me.btnUpdate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnUpdate.Location = New System.Drawing.Point(189, 196)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(75, 23)
        Me.btnUpdate.TabIndex = 69
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'cboAllBranch
        '
        Me.cboAllBranch.FormattingEnabled = True
        Me.cboAllBranch.Items.AddRange(New Object() {"Yes", "No"})
        Me.cboAllBranch.Location = New System.Drawing.Point(124, 113)
        Me.cboAllBranch.Name = "cboAllBranch"
        Me.cboAllBranch.Size = New System.Drawing.Size(140, 21)
        Me.cboAllBranch.TabIndex = 68
        '
        'cboMemCategory
        '
        Me.cboMemCategory.FormattingEnabled = True
        Me.cboMemCategory.Location = New System.Drawing.Point(124, 169)
        Me.cboMemCategory.Name = "cboMemCategory"
        Me.cboMemCategory.Size = New System.Drawing.Size(140, 21)
        Me.cboMemCategory.TabIndex = 67
        '
        'cboAllCategory
        '
        Me.cboAllCategory.FormattingEnabled = True
        Me.cboAllCategory.Items.AddRange(New Object() {"Yes", "No"})
        Me.cboAllCategory.Location = New System.Drawing.Point(124, 140)
        Me.cboAllCategory.Name = "cboAllCategory"
        Me.cboAllCategory.Size = New System.Drawing.Size(140, 21)
        Me.cboAllCategory.TabIndex = 65
        '
        'rdoAll
        '
        Me.rdoAll.AutoSize = True
        Me.rdoAll.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.rdoAll.Location = New System.Drawing.Point(35, 90)
        Me.rdoAll.Name = "rdoAll"
        Me.rdoAll.Size = New System.Drawing.Size(36, 17)
        Me.rdoAll.TabIndex = 62
        Me.rdoAll.TabStop = True
        Me.rdoAll.Text = "All"
        Me.rdoAll.UseVisualStyleBackColor = True
        '
        'btnFillGrid
        '
        Me.btnFillGrid.Location = New System.Drawing.Point(776, 40)
        Me.btnFillGrid.Name = "btnFillGrid"
        Me.btnFillGrid.Size = New System.Drawing.Size(70, 20)
        Me.btnFillGrid.TabIndex = 91
        Me.btnFillGrid.Text = "Search"
        Me.btnFillGrid.UseVisualStyleBackColor = True
        '
        'btnLastPage
        '
        Me.btnLastPage.Location = New System.Drawing.Point(662, 277)
        Me.btnLastPage.Name = "btnLastPage"
        Me.btnLastPage.Size = New System.Drawing.Size(70, 20)
        Me.btnLastPage.TabIndex = 90
        Me.btnLastPage.Text = "Last Page"
        Me.btnLastPage.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(571, 277)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(70, 20)
        Me.btnNext.TabIndex = 89
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'txtDisplayPageNo
        '
        Me.txtDisplayPageNo.Enabled = False
        Me.txtDisplayPageNo.Location = New System.Drawing.Point(454, 278)
        Me.txtDisplayPageNo.Name = "txtDisplayPageNo"
        Me.txtDisplayPageNo.Size = New System.Drawing.Size(96, 20)
        Me.txtDisplayPageNo.TabIndex = 88
        '
        'btnPrevious
        '
        Me.btnPrevious.Location = New System.Drawing.Point(361, 278)
        Me.btnPrevious.Name = "btnPrevious"
        Me.btnPrevious.Size = New System.Drawing.Size(70, 20)
        Me.btnPrevious.TabIndex = 87
        Me.btnPrevious.Text = "Previous"
        Me.btnPrevious.UseVisualStyleBackColor = True
        '
        'btnFirstPage
        '
        Me.btnFirstPage.Location = New System.Drawing.Point(274, 278)
        Me.btnFirstPage.Name = "btnFirstPage"
        Me.btnFirstPage.Size = New System.Drawing.Size(70, 20)
        Me.btnFirstPage.TabIndex = 86
        Me.btnFirstPage.Text = "First Page"
        Me.btnFirstPage.UseVisualStyleBackColor = True
        '
        'cboPageSize
        '
        Me.cboPageSize.FormattingEnabled = True
        Me.cboPageSize.Items.AddRange(New Object() {"50", "100", "500", "1000"})
        Me.cboPageSize.Location = New System.Drawing.Point(745, 276)
        Me.cboPageSize.Name = "cboPageSize"
        Me.cboPageSize.Size = New System.Drawing.Size(101, 21)
        Me.cboPageSize.TabIndex = 92
        '
        'frmItemPrice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 326)
        Me.Controls.Add(Me.cboPageSize)
        Me.Controls.Add(Me.btnFillGrid)
        Me.Controls.Add(Me.btnLastPage)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.txtDisplayPageNo)
        Me.Controls.Add(Me.btnPrevious)
        Me.Controls.Add(Me.btnFirstPage)
        Me.Controls.Add(Me.chkMemCategory)
        Me.Controls.Add(Me.chkAllCategory)
        Me.Controls.Add(Me.chkAllBranch)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cboFilterCategory)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnSelectAll)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtFilterItemName)
        Me.Controls.Add(Me.btnInvertSelection)
        Me.Controls.Add(Me.dgwPrice)
        Me.Controls.Add(Me.chkSelection)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.cboAllBranch)
        Me.Controls.Add(Me.cboMemCategory)
        Me.Controls.Add(Me.cboAllCategory)
        Me.Controls.Add(Me.rdoAll)
        Me.Name = "frmItemPrice"
        Me.Text = "Item Price"
        CType(Me.dgwPrice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkMemCategory As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllCategory As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllBranch As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboFilterCategory As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtFilterItemName As System.Windows.Forms.TextBox
    Friend WithEvents btnInvertSelection As System.Windows.Forms.Button
    Friend WithEvents dgwPrice As System.Windows.Forms.DataGridView
    Friend WithEvents chkSelection As System.Windows.Forms.CheckBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents cboAllBranch As System.Windows.Forms.ComboBox
    Friend WithEvents cboMemCategory As System.Windows.Forms.ComboBox
    Friend WithEvents cboAllCategory As System.Windows.Forms.ComboBox
    Friend WithEvents rdoAll As System.Windows.Forms.RadioButton
    Friend WithEvents btnFillGrid As System.Windows.Forms.Button
    Friend WithEvents btnLastPage As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents txtDisplayPageNo As System.Windows.Forms.TextBox
    Friend WithEvents btnPrevious As System.Windows.Forms.Button
    Friend WithEvents btnFirstPage As System.Windows.Forms.Button
    Friend WithEvents cboPageSize As System.Windows.Forms.ComboBox
End Class
