<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServiceHistCollector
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServiceHistCollector))
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtStatusTaskCollector = New System.Windows.Forms.TextBox
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog
        Me.gcServiceHistCollector = New DevExpress.XtraGrid.GridControl
        Me.gvServiceHistCollector = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet
        CType(Me.gcServiceHistCollector, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvServiceHistCollector, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtStatusTaskCollector
        '
        resources.ApplyResources(Me.txtStatusTaskCollector, "txtStatusTaskCollector")
        Me.txtStatusTaskCollector.Name = "txtStatusTaskCollector"
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'gcServiceHistCollector
        '
        resources.ApplyResources(Me.gcServiceHistCollector, "gcServiceHistCollector")
        Me.gcServiceHistCollector.MainView = Me.gvServiceHistCollector
        Me.gcServiceHistCollector.Name = "gcServiceHistCollector"
        Me.gcServiceHistCollector.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvServiceHistCollector})
        '
        'gvServiceHistCollector
        '
        Me.gvServiceHistCollector.GridControl = Me.gcServiceHistCollector
        Me.gvServiceHistCollector.Name = "gvServiceHistCollector"
        Me.gvServiceHistCollector.OptionsBehavior.Editable = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmServiceHistCollector
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gcServiceHistCollector)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.txtStatusTaskCollector)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmServiceHistCollector"
        Me.TopMost = True
        CType(Me.gcServiceHistCollector, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvServiceHistCollector, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtStatusTaskCollector As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents gcServiceHistCollector As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvServiceHistCollector As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
End Class
