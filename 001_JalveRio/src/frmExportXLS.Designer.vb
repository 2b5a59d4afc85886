<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportXLS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportXLS))
        Me.gcExportXLS = New DevExpress.XtraGrid.GridControl()
        Me.gvExportXLS = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        CType(Me.gcExportXLS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvExportXLS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcExportXLS
        '
        resources.ApplyResources(Me.gcExportXLS, "gcExportXLS")
        Me.gcExportXLS.MainView = Me.gvExportXLS
        Me.gcExportXLS.Name = "gcExportXLS"
        Me.gcExportXLS.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvExportXLS})
        '
        'gvExportXLS
        '
        Me.gvExportXLS.GridControl = Me.gcExportXLS
        Me.gvExportXLS.Name = "gvExportXLS"
        Me.gvExportXLS.OptionsBehavior.Editable = false
        Me.gvExportXLS.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvExportXLS.OptionsView.ShowGroupPanel = false
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmExportXLS
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gcExportXLS)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmExportXLS"
        Me.TopMost = true
        CType(Me.gcExportXLS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvExportXLS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents gcExportXLS As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvExportXLS As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As welsalix3xDataSet
End Class
