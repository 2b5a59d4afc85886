<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemOptionTool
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemOptionTool))
        Me.btnToLeft = New System.Windows.Forms.Button()
        Me.btnToRight = New System.Windows.Forms.Button()
        Me.btnInvertSelectionWithout = New System.Windows.Forms.Button()
        Me.btnInvertSelectionWith = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtOption = New System.Windows.Forms.TextBox()
        Me.lblOption = New System.Windows.Forms.Label()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPrice = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.nudSequence = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.gcItemsWithout = New DevExpress.XtraGrid.GridControl()
        Me.gvItemsWithout = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcItemsWith = New DevExpress.XtraGrid.GridControl()
        Me.gvItemsWith = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcOptions = New DevExpress.XtraGrid.GridControl()
        Me.gvOptions = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.cboOptionCat = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnOptionCategory = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        CType(Me.nudSequence, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcItemsWithout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemsWithout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcItemsWith, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemsWith, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvOptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'btnInvertSelectionWithout
        '
        resources.ApplyResources(Me.btnInvertSelectionWithout, "btnInvertSelectionWithout")
        Me.btnInvertSelectionWithout.Name = "btnInvertSelectionWithout"
        Me.btnInvertSelectionWithout.UseVisualStyleBackColor = True
        '
        'btnInvertSelectionWith
        '
        resources.ApplyResources(Me.btnInvertSelectionWith, "btnInvertSelectionWith")
        Me.btnInvertSelectionWith.Name = "btnInvertSelectionWith"
        Me.btnInvertSelectionWith.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtOption
        '
        resources.ApplyResources(Me.txtOption, "txtOption")
        Me.txtOption.Name = "txtOption"
        Me.txtOption.ReadOnly = True
        '
        'lblOption
        '
        resources.ApplyResources(Me.lblOption, "lblOption")
        Me.lblOption.Name = "lblOption"
        '
        'btnNew
        '
        resources.ApplyResources(Me.btnNew, "btnNew")
        Me.btnNew.Name = "btnNew"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtPrice
        '
        resources.ApplyResources(Me.txtPrice, "txtPrice")
        Me.txtPrice.Name = "txtPrice"
        Me.txtPrice.ReadOnly = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'nudSequence
        '
        resources.ApplyResources(Me.nudSequence, "nudSequence")
        Me.nudSequence.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudSequence.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSequence.Name = "nudSequence"
        Me.nudSequence.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'gcItemsWithout
        '
        resources.ApplyResources(Me.gcItemsWithout, "gcItemsWithout")
        Me.gcItemsWithout.MainView = Me.gvItemsWithout
        Me.gcItemsWithout.Name = "gcItemsWithout"
        Me.gcItemsWithout.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItemsWithout})
        '
        'gvItemsWithout
        '
        Me.gvItemsWithout.Appearance.Row.Font = CType(resources.GetObject("gvItemsWithout.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvItemsWithout.Appearance.Row.Options.UseFont = True
        Me.gvItemsWithout.GridControl = Me.gcItemsWithout
        Me.gvItemsWithout.Name = "gvItemsWithout"
        Me.gvItemsWithout.OptionsBehavior.Editable = False
        Me.gvItemsWithout.OptionsPrint.PrintPreview = True
        Me.gvItemsWithout.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvItemsWithout.OptionsSelection.MultiSelect = True
        Me.gvItemsWithout.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvItemsWithout.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvItemsWithout.OptionsView.ColumnAutoWidth = False
        Me.gvItemsWithout.OptionsView.ShowGroupPanel = False
        '
        'gcItemsWith
        '
        resources.ApplyResources(Me.gcItemsWith, "gcItemsWith")
        Me.gcItemsWith.MainView = Me.gvItemsWith
        Me.gcItemsWith.Name = "gcItemsWith"
        Me.gcItemsWith.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItemsWith})
        '
        'gvItemsWith
        '
        Me.gvItemsWith.Appearance.Row.Font = CType(resources.GetObject("gvItemsWith.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvItemsWith.Appearance.Row.Options.UseFont = True
        Me.gvItemsWith.GridControl = Me.gcItemsWith
        Me.gvItemsWith.Name = "gvItemsWith"
        Me.gvItemsWith.OptionsBehavior.Editable = False
        Me.gvItemsWith.OptionsPrint.PrintPreview = True
        Me.gvItemsWith.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvItemsWith.OptionsSelection.MultiSelect = True
        Me.gvItemsWith.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvItemsWith.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvItemsWith.OptionsView.ColumnAutoWidth = False
        Me.gvItemsWith.OptionsView.ShowGroupPanel = False
        '
        'gcOptions
        '
        resources.ApplyResources(Me.gcOptions, "gcOptions")
        Me.gcOptions.MainView = Me.gvOptions
        Me.gcOptions.Name = "gcOptions"
        Me.gcOptions.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvOptions})
        '
        'gvOptions
        '
        Me.gvOptions.Appearance.Row.Font = CType(resources.GetObject("gvOptions.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvOptions.Appearance.Row.Options.UseFont = True
        Me.gvOptions.GridControl = Me.gcOptions
        Me.gvOptions.Name = "gvOptions"
        Me.gvOptions.OptionsBehavior.Editable = False
        Me.gvOptions.OptionsPrint.PrintPreview = True
        Me.gvOptions.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvOptions.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvOptions.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvOptions.OptionsView.ColumnAutoWidth = False
        Me.gvOptions.OptionsView.ShowGroupPanel = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'cboOptionCat
        '
        Me.cboOptionCat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboOptionCat, "cboOptionCat")
        Me.cboOptionCat.FormattingEnabled = True
        Me.cboOptionCat.Name = "cboOptionCat"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'btnOptionCategory
        '
        resources.ApplyResources(Me.btnOptionCategory, "btnOptionCategory")
        Me.btnOptionCategory.Name = "btnOptionCategory"
        Me.btnOptionCategory.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        resources.ApplyResources(Me.btnImport, "btnImport")
        Me.btnImport.Name = "btnImport"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Name = "btnExport"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'frmItemOptionTool
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnOptionCategory)
        Me.Controls.Add(Me.cboOptionCat)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.nudSequence)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtPrice)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtOption)
        Me.Controls.Add(Me.lblOption)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnInvertSelectionWith)
        Me.Controls.Add(Me.btnInvertSelectionWithout)
        Me.Controls.Add(Me.btnToLeft)
        Me.Controls.Add(Me.btnToRight)
        Me.Controls.Add(Me.gcOptions)
        Me.Controls.Add(Me.gcItemsWith)
        Me.Controls.Add(Me.gcItemsWithout)
        Me.Name = "frmItemOptionTool"
        Me.TopMost = True
        CType(Me.nudSequence, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcItemsWithout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemsWithout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcItemsWith, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemsWith, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvOptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnToLeft As System.Windows.Forms.Button
    Friend WithEvents btnToRight As System.Windows.Forms.Button
    Friend WithEvents btnInvertSelectionWithout As System.Windows.Forms.Button
    Friend WithEvents btnInvertSelectionWith As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtOption As System.Windows.Forms.TextBox
    Friend WithEvents lblOption As System.Windows.Forms.Label
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPrice As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents nudSequence As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents gcItemsWithout As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvItemsWithout As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcItemsWith As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvItemsWith As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcOptions As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvOptions As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents cboOptionCat As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnOptionCategory As System.Windows.Forms.Button
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
End Class
