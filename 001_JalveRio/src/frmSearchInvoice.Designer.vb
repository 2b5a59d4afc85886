<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearchInvoice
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSearchInvoice))
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.gcInvoice = New DevExpress.XtraGrid.GridControl()
        Me.gvInvoice = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        CType(Me.gcInvoice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvInvoice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSelect
        '
        resources.ApplyResources(Me.btnSelect, "btnSelect")
        Me.btnSelect.Image = Global.JalveRio.My.Resources.Resources.check_4
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Image = Global.JalveRio.My.Resources.Resources.Stop2
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'gcInvoice
        '
        resources.ApplyResources(Me.gcInvoice, "gcInvoice")
        Me.gcInvoice.MainView = Me.gvInvoice
        Me.gcInvoice.Name = "gcInvoice"
        Me.gcInvoice.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvInvoice})
        '
        'gvInvoice
        '
        Me.gvInvoice.Appearance.Row.Font = CType(resources.GetObject("gvInvoice.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvInvoice.Appearance.Row.Options.UseFont = True
        Me.gvInvoice.GridControl = Me.gcInvoice
        Me.gvInvoice.Name = "gvInvoice"
        Me.gvInvoice.OptionsBehavior.Editable = False
        Me.gvInvoice.OptionsPrint.PrintPreview = True
        Me.gvInvoice.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvInvoice.OptionsSelection.MultiSelect = True
        Me.gvInvoice.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvInvoice.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvInvoice.OptionsView.ColumnAutoWidth = False
        Me.gvInvoice.OptionsView.ShowGroupPanel = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmSearchInvoice
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gcInvoice)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "frmSearchInvoice"
        Me.TopMost = True
        CType(Me.gcInvoice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvInvoice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSelect As Button
    Friend WithEvents gcInvoice As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvInvoice As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
End Class
