<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDepartment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDepartment))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDepartment = New System.Windows.Forms.TextBox()
        Me.btnUpdateDepartment = New System.Windows.Forms.Button()
        Me.btnSaveDepartment = New System.Windows.Forms.Button()
        Me.btnDeleteDepartment = New System.Windows.Forms.Button()
        Me.cboAdmin = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.gcDepartment = New DevExpress.XtraGrid.GridControl()
        Me.gvDepartment = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcDepartment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvDepartment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtDepartment
        '
        resources.ApplyResources(Me.txtDepartment, "txtDepartment")
        Me.txtDepartment.Name = "txtDepartment"
        '
        'btnUpdateDepartment
        '
        resources.ApplyResources(Me.btnUpdateDepartment, "btnUpdateDepartment")
        Me.btnUpdateDepartment.Name = "btnUpdateDepartment"
        Me.btnUpdateDepartment.UseVisualStyleBackColor = True
        '
        'btnSaveDepartment
        '
        resources.ApplyResources(Me.btnSaveDepartment, "btnSaveDepartment")
        Me.btnSaveDepartment.Name = "btnSaveDepartment"
        Me.btnSaveDepartment.UseVisualStyleBackColor = True
        '
        'btnDeleteDepartment
        '
        resources.ApplyResources(Me.btnDeleteDepartment, "btnDeleteDepartment")
        Me.btnDeleteDepartment.Name = "btnDeleteDepartment"
        Me.btnDeleteDepartment.UseVisualStyleBackColor = True
        '
        'cboAdmin
        '
        Me.cboAdmin.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cboAdmin.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAdmin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboAdmin, "cboAdmin")
        Me.cboAdmin.FormattingEnabled = True
        Me.cboAdmin.Name = "cboAdmin"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'gcDepartment
        '
        resources.ApplyResources(Me.gcDepartment, "gcDepartment")
        Me.gcDepartment.MainView = Me.gvDepartment
        Me.gcDepartment.Name = "gcDepartment"
        Me.gcDepartment.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvDepartment})
        '
        'gvDepartment
        '
        Me.gvDepartment.GridControl = Me.gcDepartment
        Me.gvDepartment.Name = "gvDepartment"
        Me.gvDepartment.OptionsBehavior.Editable = False
        '
        'frmDepartment
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboAdmin)
        Me.Controls.Add(Me.btnDeleteDepartment)
        Me.Controls.Add(Me.btnSaveDepartment)
        Me.Controls.Add(Me.btnUpdateDepartment)
        Me.Controls.Add(Me.txtDepartment)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.gcDepartment)
        Me.Name = "frmDepartment"
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcDepartment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvDepartment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDepartment As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdateDepartment As System.Windows.Forms.Button
    Friend WithEvents btnSaveDepartment As System.Windows.Forms.Button
    Friend WithEvents btnDeleteDepartment As System.Windows.Forms.Button
    Friend WithEvents cboAdmin As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents gcDepartment As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvDepartment As DevExpress.XtraGrid.Views.Grid.GridView
End Class
