<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuotationHeader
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuotationHeader))
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.txtQuotationHeader = New System.Windows.Forms.TextBox()
        Me.lblOption = New System.Windows.Forms.Label()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.gcQuotationHeader = New DevExpress.XtraGrid.GridControl()
        Me.gvQuotationHeader = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.btnNew = New System.Windows.Forms.Button()
        CType(Me.gcQuotationHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvQuotationHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'txtQuotationHeader
        '
        resources.ApplyResources(Me.txtQuotationHeader, "txtQuotationHeader")
        Me.txtQuotationHeader.Name = "txtQuotationHeader"
        '
        'lblOption
        '
        resources.ApplyResources(Me.lblOption, "lblOption")
        Me.lblOption.Name = "lblOption"
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'gcQuotationHeader
        '
        resources.ApplyResources(Me.gcQuotationHeader, "gcQuotationHeader")
        Me.gcQuotationHeader.MainView = Me.gvQuotationHeader
        Me.gcQuotationHeader.Name = "gcQuotationHeader"
        Me.gcQuotationHeader.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvQuotationHeader})
        '
        'gvQuotationHeader
        '
        Me.gvQuotationHeader.Appearance.Row.Font = CType(resources.GetObject("gvQuotationHeader.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvQuotationHeader.Appearance.Row.Options.UseFont = True
        Me.gvQuotationHeader.GridControl = Me.gcQuotationHeader
        Me.gvQuotationHeader.Name = "gvQuotationHeader"
        Me.gvQuotationHeader.OptionsBehavior.Editable = False
        Me.gvQuotationHeader.OptionsPrint.PrintPreview = True
        Me.gvQuotationHeader.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvQuotationHeader.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvQuotationHeader.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvQuotationHeader.OptionsView.ColumnAutoWidth = False
        Me.gvQuotationHeader.OptionsView.ShowGroupPanel = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'btnNew
        '
        resources.ApplyResources(Me.btnNew, "btnNew")
        Me.btnNew.Name = "btnNew"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'frmQuotationHeader
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtQuotationHeader)
        Me.Controls.Add(Me.lblOption)
        Me.Controls.Add(Me.gcQuotationHeader)
        Me.Name = "frmQuotationHeader"
        Me.TopMost = True
        CType(Me.gcQuotationHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvQuotationHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents txtQuotationHeader As System.Windows.Forms.TextBox
    Friend WithEvents lblOption As System.Windows.Forms.Label
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents gcQuotationHeader As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvQuotationHeader As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents btnNew As System.Windows.Forms.Button
End Class
