<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmServiceHistClient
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmServiceHistClient))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtStatusTaskClient = New System.Windows.Forms.TextBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.gcServiceHistClient = New DevExpress.XtraGrid.GridControl()
        Me.gvServiceHistClient = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Bmo3xDataSet = New JalveRio.welsalix3xDataSet()
        CType(Me.gcServiceHistClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvServiceHistClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bmo3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtStatusTaskClient
        '
        resources.ApplyResources(Me.txtStatusTaskClient, "txtStatusTaskClient")
        Me.txtStatusTaskClient.Name = "txtStatusTaskClient"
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
        'gcServiceHistClient
        '
        resources.ApplyResources(Me.gcServiceHistClient, "gcServiceHistClient")
        Me.gcServiceHistClient.MainView = Me.gvServiceHistClient
        Me.gcServiceHistClient.Name = "gcServiceHistClient"
        Me.gcServiceHistClient.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvServiceHistClient})
        '
        'gvServiceHistClient
        '
        Me.gvServiceHistClient.GridControl = Me.gcServiceHistClient
        Me.gvServiceHistClient.Name = "gvServiceHistClient"
        Me.gvServiceHistClient.OptionsBehavior.Editable = False
        '
        'Bmo3xDataSet
        '
        Me.Bmo3xDataSet.DataSetName = "bmo3xDataSet"
        Me.Bmo3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmServiceHistClient
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gcServiceHistClient)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.txtStatusTaskClient)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmServiceHistClient"
        Me.TopMost = True
        CType(Me.gcServiceHistClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvServiceHistClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bmo3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtStatusTaskClient As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents gcServiceHistClient As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvServiceHistClient As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Bmo3xDataSet As JalveRio.welsalix3xDataSet
End Class
