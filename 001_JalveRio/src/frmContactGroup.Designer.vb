<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContactGroup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContactGroup))
        Me.gcContactGroup = New DevExpress.XtraGrid.GridControl()
        Me.gvContactGroup = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.btnSave = New System.Windows.Forms.Button()
        CType(Me.gcContactGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContactGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcContactGroup
        '
        resources.ApplyResources(Me.gcContactGroup, "gcContactGroup")
        Me.gcContactGroup.MainView = Me.gvContactGroup
        Me.gcContactGroup.Name = "gcContactGroup"
        Me.gcContactGroup.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContactGroup})
        '
        'gvContactGroup
        '
        Me.gvContactGroup.GridControl = Me.gcContactGroup
        Me.gvContactGroup.Name = "gvContactGroup"
        Me.gvContactGroup.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvContactGroup.OptionsSelection.MultiSelect = True
        Me.gvContactGroup.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvContactGroup.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvContactGroup.OptionsView.ShowFooter = True
        Me.gvContactGroup.OptionsView.ShowGroupPanel = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'frmContactGroup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.gcContactGroup)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmContactGroup"
        Me.TopMost = True
        CType(Me.gcContactGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContactGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gcContactGroup As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContactGroup As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents btnSave As System.Windows.Forms.Button
End Class
