<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOfferItem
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
        Me.cboItemName_suggest = New AutoCompleteComboBox.SuggestComboBox()
        Me.dgwOfferItem = New System.Windows.Forms.DataGridView()
        Me.nuDisc = New System.Windows.Forms.NumericUpDown()
        Me.cboDiscType = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.nuQtyAlt = New System.Windows.Forms.NumericUpDown()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.txtUnitPriceAlt = New System.Windows.Forms.TextBox()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.txtPriceAlt = New System.Windows.Forms.TextBox()
        Me.btnMemInsert = New System.Windows.Forms.Button()
        Me.btnMemRemove = New System.Windows.Forms.Button()
        Me.btnMemUpdate = New System.Windows.Forms.Button()
        CType(Me.dgwOfferItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDisc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuQtyAlt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboItemName_suggest
        '
        Me.cboItemName_suggest.DropDownHeight = 250
        Me.cboItemName_suggest.FilterRule = Nothing
        Me.cboItemName_suggest.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.cboItemName_suggest.FormattingEnabled = True
        Me.cboItemName_suggest.IntegralHeight = False
        Me.cboItemName_suggest.Location = New System.Drawing.Point(142, 23)
        Me.cboItemName_suggest.Name = "cboItemName_suggest"
        Me.cboItemName_suggest.PropertySelector = Nothing
        Me.cboItemName_suggest.Size = New System.Drawing.Size(277, 28)
        Me.cboItemName_suggest.SuggestBoxHeight = 96
        Me.cboItemName_suggest.SuggestListOrderRule = Nothing
        Me.cboItemName_suggest.TabIndex = 151
        '
        'dgwOfferItem
        '
        Me.dgwOfferItem.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgwOfferItem.Location = New System.Drawing.Point(27, 268)
        Me.dgwOfferItem.Name = "dgwOfferItem"
        Me.dgwOfferItem.ReadOnly = True
        Me.dgwOfferItem.Size = New System.Drawing.Size(690, 136)
        Me.dgwOfferItem.TabIndex = 152
        '
        'nuDisc
        '
        Me.nuDisc.DecimalPlaces = 2
        Me.nuDisc.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.nuDisc.Location = New System.Drawing.Point(141, 175)
        Me.nuDisc.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nuDisc.Name = "nuDisc"
        Me.nuDisc.Size = New System.Drawing.Size(70, 22)
        Me.nuDisc.TabIndex = 219
        '
        'cboDiscType
        '
        Me.cboDiscType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDiscType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.cboDiscType.FormattingEnabled = True
        Me.cboDiscType.Items.AddRange(New Object() {"Amount", "Percentage"})
        Me.cboDiscType.Location = New System.Drawing.Point(141, 145)
        Me.cboDiscType.Name = "cboDiscType"
        Me.cboDiscType.Size = New System.Drawing.Size(132, 24)
        Me.cboDiscType.TabIndex = 218
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label25.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label25.Location = New System.Drawing.Point(63, 148)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(70, 16)
        Me.Label25.TabIndex = 217
        Me.Label25.Text = "Disc Type"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label24.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label24.Location = New System.Drawing.Point(73, 177)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(60, 16)
        Me.Label24.TabIndex = 216
        Me.Label24.Text = "Discount"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(75, 117)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 16)
        Me.Label1.TabIndex = 220
        Me.Label1.Text = "Quantity"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(68, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 16)
        Me.Label2.TabIndex = 221
        Me.Label2.Text = "Offer Item"
        '
        'nuQtyAlt
        '
        Me.nuQtyAlt.Enabled = False
        Me.nuQtyAlt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.nuQtyAlt.Location = New System.Drawing.Point(142, 115)
        Me.nuQtyAlt.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nuQtyAlt.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuQtyAlt.Name = "nuQtyAlt"
        Me.nuQtyAlt.Size = New System.Drawing.Size(70, 22)
        Me.nuQtyAlt.TabIndex = 222
        Me.nuQtyAlt.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label74.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label74.Location = New System.Drawing.Point(68, 88)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(65, 16)
        Me.Label74.TabIndex = 231
        Me.Label74.Text = "Unit Price"
        '
        'txtUnitPriceAlt
        '
        Me.txtUnitPriceAlt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtUnitPriceAlt.Location = New System.Drawing.Point(141, 85)
        Me.txtUnitPriceAlt.Name = "txtUnitPriceAlt"
        Me.txtUnitPriceAlt.Size = New System.Drawing.Size(133, 22)
        Me.txtUnitPriceAlt.TabIndex = 230
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label72.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label72.Location = New System.Drawing.Point(60, 60)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(73, 16)
        Me.Label72.TabIndex = 229
        Me.Label72.Text = "Total Price"
        '
        'txtPriceAlt
        '
        Me.txtPriceAlt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtPriceAlt.Location = New System.Drawing.Point(141, 57)
        Me.txtPriceAlt.Name = "txtPriceAlt"
        Me.txtPriceAlt.Size = New System.Drawing.Size(133, 22)
        Me.txtPriceAlt.TabIndex = 228
        '
        'btnMemInsert
        '
        Me.btnMemInsert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnMemInsert.Image = My.Resources.Resources.comment_32x32
        Me.btnMemInsert.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMemInsert.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnMemInsert.Location = New System.Drawing.Point(141, 203)
        Me.btnMemInsert.Name = "btnMemInsert"
        Me.btnMemInsert.Size = New System.Drawing.Size(80, 60)
        Me.btnMemInsert.TabIndex = 233
        Me.btnMemInsert.Text = "Insert"
        Me.btnMemInsert.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMemInsert.UseVisualStyleBackColor = True
        '
        'btnMemRemove
        '
        Me.btnMemRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnMemRemove.Image = My.Resources.Resources.minus
        Me.btnMemRemove.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMemRemove.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnMemRemove.Location = New System.Drawing.Point(313, 203)
        Me.btnMemRemove.Name = "btnMemRemove"
        Me.btnMemRemove.Size = New System.Drawing.Size(80, 60)
        Me.btnMemRemove.TabIndex = 234
        Me.btnMemRemove.Text = "Remove"
        Me.btnMemRemove.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMemRemove.UseVisualStyleBackColor = True
        '
        'btnMemUpdate
        '
        Me.btnMemUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnMemUpdate.Image = My.Resources.Resources.save_32x32
        Me.btnMemUpdate.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnMemUpdate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnMemUpdate.Location = New System.Drawing.Point(227, 203)
        Me.btnMemUpdate.Name = "btnMemUpdate"
        Me.btnMemUpdate.Size = New System.Drawing.Size(80, 60)
        Me.btnMemUpdate.TabIndex = 235
        Me.btnMemUpdate.Text = "Update"
        Me.btnMemUpdate.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnMemUpdate.UseVisualStyleBackColor = True
        '
        'frmOfferItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(745, 418)
        Me.Controls.Add(Me.btnMemInsert)
        Me.Controls.Add(Me.btnMemRemove)
        Me.Controls.Add(Me.btnMemUpdate)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label74)
        Me.Controls.Add(Me.txtUnitPriceAlt)
        Me.Controls.Add(Me.Label72)
        Me.Controls.Add(Me.txtPriceAlt)
        Me.Controls.Add(Me.nuQtyAlt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.nuDisc)
        Me.Controls.Add(Me.cboDiscType)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.dgwOfferItem)
        Me.Controls.Add(Me.cboItemName_suggest)
        Me.Name = "frmOfferItem"
        Me.Text = "Offer Item"
        CType(Me.dgwOfferItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDisc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuQtyAlt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboItemName_suggest As AutoCompleteComboBox.SuggestComboBox
    Friend WithEvents dgwOfferItem As System.Windows.Forms.DataGridView
    Friend WithEvents nuDisc As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboDiscType As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents nuQtyAlt As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents txtUnitPriceAlt As System.Windows.Forms.TextBox
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents txtPriceAlt As System.Windows.Forms.TextBox
    Friend WithEvents btnMemInsert As System.Windows.Forms.Button
    Friend WithEvents btnMemRemove As System.Windows.Forms.Button
    Friend WithEvents btnMemUpdate As System.Windows.Forms.Button
End Class
