<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCallDetailRemark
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCallDetailRemark))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.txtCustomRemark = New System.Windows.Forms.TextBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.gcCustomRemark = New DevExpress.XtraGrid.GridControl()
        Me.gvCustomRemark = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        CType(Me.gcCustomRemark, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCustomRemark, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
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
        'txtCustomRemark
        '
        resources.ApplyResources(Me.txtCustomRemark, "txtCustomRemark")
        Me.txtCustomRemark.Name = "txtCustomRemark"
        Me.txtCustomRemark.ReadOnly = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'gcCustomRemark
        '
        resources.ApplyResources(Me.gcCustomRemark, "gcCustomRemark")
        Me.gcCustomRemark.MainView = Me.gvCustomRemark
        Me.gcCustomRemark.Name = "gcCustomRemark"
        Me.gcCustomRemark.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvCustomRemark})
        '
        'gvCustomRemark
        '
        Me.gvCustomRemark.GridControl = Me.gcCustomRemark
        Me.gvCustomRemark.Name = "gvCustomRemark"
        Me.gvCustomRemark.OptionsBehavior.Editable = False
        Me.gvCustomRemark.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvCustomRemark.OptionsSelection.MultiSelect = True
        Me.gvCustomRemark.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvCustomRemark.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvCustomRemark.OptionsView.ShowFooter = True
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmCallDetailRemark
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.txtCustomRemark)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.gcCustomRemark)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmCallDetailRemark"
        Me.TopMost = True
        CType(Me.gcCustomRemark, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCustomRemark, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents txtCustomRemark As System.Windows.Forms.TextBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents gcCustomRemark As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvCustomRemark As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
End Class
