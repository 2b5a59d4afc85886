<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeneralTable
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeneralTable))
        Me.btnSave = New System.Windows.Forms.Button()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.gcGeneralTable = New DevExpress.XtraGrid.GridControl()
        Me.gvGeneralTable = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        CType(Me.gcGeneralTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvGeneralTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'gcGeneralTable
        '
        resources.ApplyResources(Me.gcGeneralTable, "gcGeneralTable")
        Me.gcGeneralTable.MainView = Me.gvGeneralTable
        Me.gcGeneralTable.Name = "gcGeneralTable"
        Me.gcGeneralTable.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvGeneralTable})
        '
        'gvGeneralTable
        '
        Me.gvGeneralTable.GridControl = Me.gcGeneralTable
        Me.gvGeneralTable.Name = "gvGeneralTable"
        Me.gvGeneralTable.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvGeneralTable.OptionsSelection.MultiSelect = True
        Me.gvGeneralTable.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvGeneralTable.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvGeneralTable.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmGeneralTable
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gcGeneralTable)
        Me.Controls.Add(Me.btnSave)
        Me.Name = "frmGeneralTable"
        Me.TopMost = True
        CType(Me.gcGeneralTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvGeneralTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents gcGeneralTable As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvGeneralTable As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
End Class
