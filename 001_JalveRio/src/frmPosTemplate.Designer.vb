<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPosTemplate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPosTemplate))
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnFilter = New System.Windows.Forms.Button()
        Me.cboCategotyList = New System.Windows.Forms.ComboBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.dgwTemplate = New System.Windows.Forms.DataGridView()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtTemplateName = New System.Windows.Forms.TextBox()
        Me.lblTmpName = New System.Windows.Forms.Label()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSelectAllWith = New System.Windows.Forms.Button()
        Me.btnInvertSelectionWith = New System.Windows.Forms.Button()
        Me.btnSelectAllWithout = New System.Windows.Forms.Button()
        Me.btnInvertSelectionWithout = New System.Windows.Forms.Button()
        Me.dgwItemsWith = New System.Windows.Forms.DataGridView()
        Me.dgwItemsWithout = New System.Windows.Forms.DataGridView()
        Me.btnToLeft = New System.Windows.Forms.Button()
        Me.btnToRight = New System.Windows.Forms.Button()
        Me.cboDefault = New System.Windows.Forms.ComboBox()
        CType(Me.dgwTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwItemsWith, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwItemsWithout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(16, 38)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 16)
        Me.Label5.TabIndex = 147
        Me.Label5.Text = "Default"
        '
        'btnFilter
        '
        Me.btnFilter.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnFilter.Location = New System.Drawing.Point(157, 200)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(75, 23)
        Me.btnFilter.TabIndex = 126
        Me.btnFilter.Text = "Filter"
        Me.btnFilter.UseVisualStyleBackColor = True
        '
        'cboCategotyList
        '
        Me.cboCategotyList.FormattingEnabled = True
        Me.cboCategotyList.Location = New System.Drawing.Point(16, 200)
        Me.cboCategotyList.Name = "cboCategotyList"
        Me.cboCategotyList.Size = New System.Drawing.Size(121, 21)
        Me.cboCategotyList.TabIndex = 129
        '
        'btnDelete
        '
        Me.btnDelete.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnDelete.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnDelete.Location = New System.Drawing.Point(249, 69)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 48)
        Me.btnDelete.TabIndex = 146
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'dgwTemplate
        '
        Me.dgwTemplate.AllowUserToAddRows = False
        Me.dgwTemplate.AllowUserToDeleteRows = False
        Me.dgwTemplate.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwTemplate.Location = New System.Drawing.Point(501, 13)
        Me.dgwTemplate.Name = "dgwTemplate"
        Me.dgwTemplate.RowHeadersVisible = False
        Me.dgwTemplate.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgwTemplate.Size = New System.Drawing.Size(390, 220)
        Me.dgwTemplate.TabIndex = 145
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnCancel.Location = New System.Drawing.Point(168, 69)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 48)
        Me.btnCancel.TabIndex = 143
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtTemplateName
        '
        Me.txtTemplateName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtTemplateName.Location = New System.Drawing.Point(123, 13)
        Me.txtTemplateName.Name = "txtTemplateName"
        Me.txtTemplateName.ReadOnly = True
        Me.txtTemplateName.Size = New System.Drawing.Size(201, 22)
        Me.txtTemplateName.TabIndex = 140
        '
        'lblTmpName
        '
        Me.lblTmpName.AutoSize = True
        Me.lblTmpName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblTmpName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTmpName.Location = New System.Drawing.Point(16, 13)
        Me.lblTmpName.Name = "lblTmpName"
        Me.lblTmpName.Size = New System.Drawing.Size(106, 16)
        Me.lblTmpName.TabIndex = 139
        Me.lblTmpName.Text = "Template Name"
        '
        'btnNew
        '
        Me.btnNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnNew.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnNew.Location = New System.Drawing.Point(87, 69)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(75, 48)
        Me.btnNew.TabIndex = 138
        Me.btnNew.Text = "New"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(277, 249)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(147, 32)
        Me.Label2.TabIndex = 137
        Me.Label2.Text = "Template Without  these items"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(763, 249)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(139, 33)
        Me.Label1.TabIndex = 136
        Me.Label1.Text = "Template with these items"
        '
        'btnSelectAllWith
        '
        Me.btnSelectAllWith.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnSelectAllWith.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSelectAllWith.Location = New System.Drawing.Point(501, 239)
        Me.btnSelectAllWith.Name = "btnSelectAllWith"
        Me.btnSelectAllWith.Size = New System.Drawing.Size(102, 43)
        Me.btnSelectAllWith.TabIndex = 135
        Me.btnSelectAllWith.Text = "Select All"
        Me.btnSelectAllWith.UseVisualStyleBackColor = True
        '
        'btnInvertSelectionWith
        '
        Me.btnInvertSelectionWith.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnInvertSelectionWith.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnInvertSelectionWith.Location = New System.Drawing.Point(609, 239)
        Me.btnInvertSelectionWith.Name = "btnInvertSelectionWith"
        Me.btnInvertSelectionWith.Size = New System.Drawing.Size(148, 43)
        Me.btnInvertSelectionWith.TabIndex = 134
        Me.btnInvertSelectionWith.Text = "Invert Selection"
        Me.btnInvertSelectionWith.UseVisualStyleBackColor = True
        '
        'btnSelectAllWithout
        '
        Me.btnSelectAllWithout.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnSelectAllWithout.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnSelectAllWithout.Location = New System.Drawing.Point(15, 239)
        Me.btnSelectAllWithout.Name = "btnSelectAllWithout"
        Me.btnSelectAllWithout.Size = New System.Drawing.Size(102, 43)
        Me.btnSelectAllWithout.TabIndex = 133
        Me.btnSelectAllWithout.Text = "Select All"
        Me.btnSelectAllWithout.UseVisualStyleBackColor = True
        '
        'btnInvertSelectionWithout
        '
        Me.btnInvertSelectionWithout.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.btnInvertSelectionWithout.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnInvertSelectionWithout.Location = New System.Drawing.Point(123, 239)
        Me.btnInvertSelectionWithout.Name = "btnInvertSelectionWithout"
        Me.btnInvertSelectionWithout.Size = New System.Drawing.Size(148, 43)
        Me.btnInvertSelectionWithout.TabIndex = 132
        Me.btnInvertSelectionWithout.Text = "Invert Selection"
        Me.btnInvertSelectionWithout.UseVisualStyleBackColor = True
        '
        'dgwItemsWith
        '
        Me.dgwItemsWith.AllowUserToAddRows = False
        Me.dgwItemsWith.AllowUserToDeleteRows = False
        Me.dgwItemsWith.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwItemsWith.Location = New System.Drawing.Point(502, 288)
        Me.dgwItemsWith.Name = "dgwItemsWith"
        Me.dgwItemsWith.ReadOnly = True
        Me.dgwItemsWith.Size = New System.Drawing.Size(390, 263)
        Me.dgwItemsWith.TabIndex = 128
        '
        'dgwItemsWithout
        '
        Me.dgwItemsWithout.AllowUserToAddRows = False
        Me.dgwItemsWithout.AllowUserToDeleteRows = False
        Me.dgwItemsWithout.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwItemsWithout.Location = New System.Drawing.Point(15, 288)
        Me.dgwItemsWithout.Name = "dgwItemsWithout"
        Me.dgwItemsWithout.ReadOnly = True
        Me.dgwItemsWithout.Size = New System.Drawing.Size(409, 263)
        Me.dgwItemsWithout.TabIndex = 127
        '
        'btnToLeft
        '
        Me.btnToLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnToLeft.Image = My.Resources.Resources.backward
        Me.btnToLeft.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnToLeft.Location = New System.Drawing.Point(430, 422)
        Me.btnToLeft.Name = "btnToLeft"
        Me.btnToLeft.Size = New System.Drawing.Size(66, 60)
        Me.btnToLeft.TabIndex = 131
        Me.btnToLeft.UseVisualStyleBackColor = True
        '
        'btnToRight
        '
        Me.btnToRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.btnToRight.Image = My.Resources.Resources.forward
        Me.btnToRight.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnToRight.Location = New System.Drawing.Point(430, 356)
        Me.btnToRight.Name = "btnToRight"
        Me.btnToRight.Size = New System.Drawing.Size(66, 60)
        Me.btnToRight.TabIndex = 130
        Me.btnToRight.UseVisualStyleBackColor = True
        '
        'cboDefault
        '
        Me.cboDefault.FormattingEnabled = True
        Me.cboDefault.Items.AddRange(New Object() {"Yes", "No"})
        Me.cboDefault.Location = New System.Drawing.Point(122, 38)
        Me.cboDefault.Name = "cboDefault"
        Me.cboDefault.Size = New System.Drawing.Size(121, 21)
        Me.cboDefault.TabIndex = 148
        Me.cboDefault.Text = "No"
        '
        'frmPosTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(903, 561)
        Me.Controls.Add(Me.cboDefault)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnFilter)
        Me.Controls.Add(Me.cboCategotyList)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.dgwTemplate)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtTemplateName)
        Me.Controls.Add(Me.lblTmpName)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnSelectAllWith)
        Me.Controls.Add(Me.btnInvertSelectionWith)
        Me.Controls.Add(Me.btnSelectAllWithout)
        Me.Controls.Add(Me.btnInvertSelectionWithout)
        Me.Controls.Add(Me.btnToLeft)
        Me.Controls.Add(Me.btnToRight)
        Me.Controls.Add(Me.dgwItemsWith)
        Me.Controls.Add(Me.dgwItemsWithout)
        Me.Controls.Add(Me.Label2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPosTemplate"
        Me.Text = "Pos Template"
        CType(Me.dgwTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwItemsWith, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwItemsWithout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents cboCategotyList As System.Windows.Forms.ComboBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents dgwTemplate As System.Windows.Forms.DataGridView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtTemplateName As System.Windows.Forms.TextBox
    Friend WithEvents lblTmpName As System.Windows.Forms.Label
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSelectAllWith As System.Windows.Forms.Button
    Friend WithEvents btnInvertSelectionWith As System.Windows.Forms.Button
    Friend WithEvents btnSelectAllWithout As System.Windows.Forms.Button
    Friend WithEvents btnInvertSelectionWithout As System.Windows.Forms.Button
    Friend WithEvents btnToLeft As System.Windows.Forms.Button
    Friend WithEvents btnToRight As System.Windows.Forms.Button
    Friend WithEvents dgwItemsWith As System.Windows.Forms.DataGridView
    Friend WithEvents dgwItemsWithout As System.Windows.Forms.DataGridView
    Friend WithEvents cboDefault As System.Windows.Forms.ComboBox
End Class
