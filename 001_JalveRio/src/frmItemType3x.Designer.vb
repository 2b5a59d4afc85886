<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemType3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemType3x))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.txtTypeName = New System.Windows.Forms.TextBox()
        Me.lblOption = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cboColour = New System.Windows.Forms.ComboBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.gcItemType = New DevExpress.XtraGrid.GridControl()
        Me.gvItemType = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.gcItems = New DevExpress.XtraGrid.GridControl()
        Me.gvItems = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.txtBasePrice = New System.Windows.Forms.TextBox()
        Me.btnConfirm = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnPreview = New System.Windows.Forms.Button()
        CType(Me.gcItemType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcItems, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'txtTypeName
        '
        resources.ApplyResources(Me.txtTypeName, "txtTypeName")
        Me.txtTypeName.Name = "txtTypeName"
        Me.txtTypeName.ReadOnly = True
        '
        'lblOption
        '
        resources.ApplyResources(Me.lblOption, "lblOption")
        Me.lblOption.Name = "lblOption"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'cboColour
        '
        Me.cboColour.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboColour.FormattingEnabled = True
        resources.ApplyResources(Me.cboColour, "cboColour")
        Me.cboColour.Name = "cboColour"
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'gcItemType
        '
        resources.ApplyResources(Me.gcItemType, "gcItemType")
        Me.gcItemType.MainView = Me.gvItemType
        Me.gcItemType.Name = "gcItemType"
        Me.gcItemType.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItemType})
        '
        'gvItemType
        '
        Me.gvItemType.Appearance.Row.Font = CType(resources.GetObject("gvItemType.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvItemType.Appearance.Row.Options.UseFont = True
        Me.gvItemType.GridControl = Me.gcItemType
        Me.gvItemType.IndicatorWidth = 40
        Me.gvItemType.Name = "gvItemType"
        Me.gvItemType.OptionsBehavior.Editable = False
        Me.gvItemType.OptionsPrint.PrintPreview = True
        Me.gvItemType.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvItemType.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvItemType.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvItemType.OptionsView.ColumnAutoWidth = False
        Me.gvItemType.OptionsView.ShowGroupPanel = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'gcItems
        '
        resources.ApplyResources(Me.gcItems, "gcItems")
        Me.gcItems.MainView = Me.gvItems
        Me.gcItems.Name = "gcItems"
        Me.gcItems.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItems})
        '
        'gvItems
        '
        Me.gvItems.Appearance.Row.Font = CType(resources.GetObject("gvItems.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvItems.Appearance.Row.Options.UseFont = True
        Me.gvItems.GridControl = Me.gcItems
        Me.gvItems.IndicatorWidth = 40
        Me.gvItems.Name = "gvItems"
        Me.gvItems.OptionsBehavior.Editable = False
        Me.gvItems.OptionsPrint.PrintPreview = True
        Me.gvItems.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvItems.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvItems.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvItems.OptionsView.ColumnAutoWidth = False
        Me.gvItems.OptionsView.ShowGroupPanel = False
        '
        'txtBasePrice
        '
        resources.ApplyResources(Me.txtBasePrice, "txtBasePrice")
        Me.txtBasePrice.Name = "txtBasePrice"
        '
        'btnConfirm
        '
        resources.ApplyResources(Me.btnConfirm, "btnConfirm")
        Me.btnConfirm.Name = "btnConfirm"
        Me.btnConfirm.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnPreview
        '
        resources.ApplyResources(Me.btnPreview, "btnPreview")
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.UseVisualStyleBackColor = True
        '
        'frmItemType3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnConfirm)
        Me.Controls.Add(Me.txtBasePrice)
        Me.Controls.Add(Me.gcItems)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.cboColour)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.txtTypeName)
        Me.Controls.Add(Me.lblOption)
        Me.Controls.Add(Me.gcItemType)
        Me.Name = "frmItemType3x"
        Me.TopMost = True
        CType(Me.gcItemType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcItems, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents txtTypeName As System.Windows.Forms.TextBox
    Friend WithEvents lblOption As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cboColour As System.Windows.Forms.ComboBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents gcItemType As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvItemType As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents gcItems As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvItems As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents txtBasePrice As System.Windows.Forms.TextBox
    Friend WithEvents btnConfirm As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnPreview As System.Windows.Forms.Button
End Class
