<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm2ndStockRemain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm2ndStockRemain))
        Me.gcStock = New DevExpress.XtraGrid.GridControl()
        Me.gvStock = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        CType(Me.gcStock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvStock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcStock
        '
        resources.ApplyResources(Me.gcStock, "gcStock")
        Me.gcStock.MainView = Me.gvStock
        Me.gcStock.Name = "gcStock"
        Me.gcStock.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvStock})
        '
        'gvStock
        '
        Me.gvStock.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvStock.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvStock.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvStock.Appearance.Row.Font = CType(resources.GetObject("gvStock.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvStock.Appearance.Row.Options.UseFont = True
        Me.gvStock.GridControl = Me.gcStock
        Me.gvStock.Name = "gvStock"
        Me.gvStock.OptionsBehavior.Editable = False
        Me.gvStock.OptionsCustomization.AllowFilter = False
        Me.gvStock.OptionsPrint.PrintPreview = True
        Me.gvStock.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvStock.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvStock.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvStock.OptionsView.ColumnAutoWidth = False
        Me.gvStock.OptionsView.EnableAppearanceEvenRow = True
        Me.gvStock.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvStock.OptionsView.ShowGroupPanel = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frm2ndStockRemain
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gcStock)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Name = "frm2ndStockRemain"
        Me.TopMost = True
        CType(Me.gcStock, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvStock, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gcStock As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvStock As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet

End Class
