<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDateSelection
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
        Me.gcDateSelection = New DevExpress.XtraGrid.GridControl()
        Me.gvDateSelection = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.bthApply = New System.Windows.Forms.Button()
        Me.txtPaymentAmount = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnToInvoice = New System.Windows.Forms.Button()
        Me.txtEach = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpPaymentDate = New System.Windows.Forms.DateTimePicker()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.gcDateSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvDateSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcDateSelection
        '
        Me.gcDateSelection.Location = New System.Drawing.Point(12, 124)
        Me.gcDateSelection.MainView = Me.gvDateSelection
        Me.gcDateSelection.Name = "gcDateSelection"
        Me.gcDateSelection.Size = New System.Drawing.Size(500, 434)
        Me.gcDateSelection.TabIndex = 111
        Me.gcDateSelection.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvDateSelection})
        '
        'gvDateSelection
        '
        Me.gvDateSelection.Appearance.Row.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gvDateSelection.Appearance.Row.Options.UseFont = True
        Me.gvDateSelection.GridControl = Me.gcDateSelection
        Me.gvDateSelection.Name = "gvDateSelection"
        Me.gvDateSelection.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvDateSelection.OptionsSelection.MultiSelect = True
        Me.gvDateSelection.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvDateSelection.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvDateSelection.OptionsView.ShowFooter = True
        Me.gvDateSelection.OptionsView.ShowGroupPanel = False
        '
        'bthApply
        '
        Me.bthApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bthApply.Location = New System.Drawing.Point(373, 567)
        Me.bthApply.Name = "bthApply"
        Me.bthApply.Size = New System.Drawing.Size(139, 49)
        Me.bthApply.TabIndex = 112
        Me.bthApply.Text = "Apply"
        Me.bthApply.UseVisualStyleBackColor = True
        '
        'txtPaymentAmount
        '
        Me.txtPaymentAmount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPaymentAmount.Location = New System.Drawing.Point(12, 89)
        Me.txtPaymentAmount.Name = "txtPaymentAmount"
        Me.txtPaymentAmount.Size = New System.Drawing.Size(277, 22)
        Me.txtPaymentAmount.TabIndex = 113
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(143, 16)
        Me.Label1.TabIndex = 114
        Me.Label1.Text = "Total Payment Amount"
        '
        'btnToInvoice
        '
        Me.btnToInvoice.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnToInvoice.Location = New System.Drawing.Point(228, 567)
        Me.btnToInvoice.Name = "btnToInvoice"
        Me.btnToInvoice.Size = New System.Drawing.Size(139, 49)
        Me.btnToInvoice.TabIndex = 115
        Me.btnToInvoice.Text = "Invoice"
        Me.btnToInvoice.UseVisualStyleBackColor = True
        Me.btnToInvoice.Visible = False
        '
        'txtEach
        '
        Me.txtEach.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEach.Location = New System.Drawing.Point(373, 89)
        Me.txtEach.Name = "txtEach"
        Me.txtEach.ReadOnly = True
        Me.txtEach.Size = New System.Drawing.Size(139, 22)
        Me.txtEach.TabIndex = 116
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(473, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 16)
        Me.Label2.TabIndex = 117
        Me.Label2.Text = "Each"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 16)
        Me.Label3.TabIndex = 119
        Me.Label3.Text = "Payment Date"
        '
        'dtpPaymentDate
        '
        Me.dtpPaymentDate.CustomFormat = "yyyy-MMM-dd"
        Me.dtpPaymentDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPaymentDate.Location = New System.Drawing.Point(12, 28)
        Me.dtpPaymentDate.Name = "dtpPaymentDate"
        Me.dtpPaymentDate.Size = New System.Drawing.Size(277, 20)
        Me.dtpPaymentDate.TabIndex = 120
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(83, 567)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(139, 49)
        Me.btnCancel.TabIndex = 121
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmDateSelection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(525, 628)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.gcDateSelection)
        Me.Controls.Add(Me.dtpPaymentDate)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtEach)
        Me.Controls.Add(Me.btnToInvoice)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtPaymentAmount)
        Me.Controls.Add(Me.bthApply)
        Me.Name = "frmDateSelection"
        Me.Text = "Recurrence Payment Date Selection"
        CType(Me.gcDateSelection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvDateSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gcDateSelection As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvDateSelection As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents bthApply As System.Windows.Forms.Button
    Friend WithEvents txtPaymentAmount As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnToInvoice As System.Windows.Forms.Button
    Friend WithEvents txtEach As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtpPaymentDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
