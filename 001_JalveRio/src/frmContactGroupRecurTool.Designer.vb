<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContactGroupRecurTool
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContactGroupRecurTool))
        Me.btnToLeft = New System.Windows.Forms.Button()
        Me.btnToRight = New System.Windows.Forms.Button()
        Me.btnInvertSelectionWithout = New System.Windows.Forms.Button()
        Me.btnInvertSelectionWith = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.gcContactNotInGroup = New DevExpress.XtraGrid.GridControl()
        Me.gvContactNotInGroup = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcContactInGroup = New DevExpress.XtraGrid.GridControl()
        Me.gvContactInGroup = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Bmo3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.gcContactGroup = New DevExpress.XtraGrid.GridControl()
        Me.gvContactGroup = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.gcContactNotInGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContactNotInGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcContactInGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContactInGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bmo3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcContactGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContactGroup, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'gcContactNotInGroup
        '
        resources.ApplyResources(Me.gcContactNotInGroup, "gcContactNotInGroup")
        Me.gcContactNotInGroup.MainView = Me.gvContactNotInGroup
        Me.gcContactNotInGroup.Name = "gcContactNotInGroup"
        Me.gcContactNotInGroup.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContactNotInGroup})
        '
        'gvContactNotInGroup
        '
        Me.gvContactNotInGroup.Appearance.Row.Font = CType(resources.GetObject("gvContactNotInGroup.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvContactNotInGroup.Appearance.Row.Options.UseFont = True
        Me.gvContactNotInGroup.GridControl = Me.gcContactNotInGroup
        Me.gvContactNotInGroup.Name = "gvContactNotInGroup"
        Me.gvContactNotInGroup.OptionsBehavior.Editable = False
        Me.gvContactNotInGroup.OptionsPrint.PrintPreview = True
        Me.gvContactNotInGroup.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvContactNotInGroup.OptionsSelection.MultiSelect = True
        Me.gvContactNotInGroup.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvContactNotInGroup.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvContactNotInGroup.OptionsView.ColumnAutoWidth = False
        Me.gvContactNotInGroup.OptionsView.ShowGroupPanel = False
        '
        'gcContactInGroup
        '
        resources.ApplyResources(Me.gcContactInGroup, "gcContactInGroup")
        Me.gcContactInGroup.MainView = Me.gvContactInGroup
        Me.gcContactInGroup.Name = "gcContactInGroup"
        Me.gcContactInGroup.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContactInGroup})
        '
        'gvContactInGroup
        '
        Me.gvContactInGroup.Appearance.Row.Font = CType(resources.GetObject("gvContactInGroup.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvContactInGroup.Appearance.Row.Options.UseFont = True
        Me.gvContactInGroup.GridControl = Me.gcContactInGroup
        Me.gvContactInGroup.Name = "gvContactInGroup"
        Me.gvContactInGroup.OptionsBehavior.Editable = False
        Me.gvContactInGroup.OptionsPrint.PrintPreview = True
        Me.gvContactInGroup.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvContactInGroup.OptionsSelection.MultiSelect = True
        Me.gvContactInGroup.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvContactInGroup.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvContactInGroup.OptionsView.ColumnAutoWidth = False
        Me.gvContactInGroup.OptionsView.ShowGroupPanel = False
        '
        'Bmo3xDataSet
        '
        Me.Bmo3xDataSet.DataSetName = "bmo3xDataSet"
        Me.Bmo3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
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
        Me.gvContactGroup.Appearance.Row.Font = CType(resources.GetObject("GridView1.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvContactGroup.Appearance.Row.Options.UseFont = True
        Me.gvContactGroup.GridControl = Me.gcContactGroup
        Me.gvContactGroup.Name = "gvContactGroup"
        Me.gvContactGroup.OptionsBehavior.Editable = False
        Me.gvContactGroup.OptionsPrint.PrintPreview = True
        Me.gvContactGroup.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvContactGroup.OptionsSelection.MultiSelect = True
        Me.gvContactGroup.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvContactGroup.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvContactGroup.OptionsView.ColumnAutoWidth = False
        Me.gvContactGroup.OptionsView.ShowGroupPanel = False
        '
        'frmContactGroupRecurTool
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gcContactGroup)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnInvertSelectionWith)
        Me.Controls.Add(Me.btnInvertSelectionWithout)
        Me.Controls.Add(Me.btnToLeft)
        Me.Controls.Add(Me.btnToRight)
        Me.Controls.Add(Me.gcContactInGroup)
        Me.Controls.Add(Me.gcContactNotInGroup)
        Me.Name = "frmContactGroupRecurTool"
        Me.TopMost = True
        CType(Me.gcContactNotInGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContactNotInGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcContactInGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContactInGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bmo3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcContactGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContactGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnToLeft As System.Windows.Forms.Button
    Friend WithEvents btnToRight As System.Windows.Forms.Button
    Friend WithEvents btnInvertSelectionWithout As System.Windows.Forms.Button
    Friend WithEvents btnInvertSelectionWith As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents gcContactNotInGroup As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContactNotInGroup As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcContactInGroup As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContactInGroup As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Bmo3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents gcContactGroup As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContactGroup As DevExpress.XtraGrid.Views.Grid.GridView
End Class
