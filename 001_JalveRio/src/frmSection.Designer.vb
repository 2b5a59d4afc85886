<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSection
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSection))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSection = New System.Windows.Forms.TextBox()
        Me.btnUpdateSection = New System.Windows.Forms.Button()
        Me.btnSaveSection = New System.Windows.Forms.Button()
        Me.btnDeleSection = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboDepartment = New System.Windows.Forms.ComboBox()
        Me.gcSection = New DevExpress.XtraGrid.GridControl()
        Me.gvSection = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        CType(Me.gcSection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvSection, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtSection
        '
        resources.ApplyResources(Me.txtSection, "txtSection")
        Me.txtSection.Name = "txtSection"
        '
        'btnUpdateSection
        '
        resources.ApplyResources(Me.btnUpdateSection, "btnUpdateSection")
        Me.btnUpdateSection.Name = "btnUpdateSection"
        Me.btnUpdateSection.UseVisualStyleBackColor = True
        '
        'btnSaveSection
        '
        resources.ApplyResources(Me.btnSaveSection, "btnSaveSection")
        Me.btnSaveSection.Name = "btnSaveSection"
        Me.btnSaveSection.UseVisualStyleBackColor = True
        '
        'btnDeleSection
        '
        resources.ApplyResources(Me.btnDeleSection, "btnDeleSection")
        Me.btnDeleSection.Name = "btnDeleSection"
        Me.btnDeleSection.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'cboDepartment
        '
        Me.cboDepartment.FormattingEnabled = True
        resources.ApplyResources(Me.cboDepartment, "cboDepartment")
        Me.cboDepartment.Name = "cboDepartment"
        '
        'gcSection
        '
        resources.ApplyResources(Me.gcSection, "gcSection")
        Me.gcSection.MainView = Me.gvSection
        Me.gcSection.Name = "gcSection"
        Me.gcSection.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvSection})
        '
        'gvSection
        '
        Me.gvSection.GridControl = Me.gcSection
        Me.gvSection.Name = "gvSection"
        Me.gvSection.OptionsBehavior.Editable = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmSection
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboDepartment)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnDeleSection)
        Me.Controls.Add(Me.btnSaveSection)
        Me.Controls.Add(Me.btnUpdateSection)
        Me.Controls.Add(Me.txtSection)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.gcSection)
        Me.Name = "frmSection"
        CType(Me.gcSection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvSection, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents txtSection As TextBox
    Friend WithEvents btnUpdateSection As Button
    Friend WithEvents btnSaveSection As Button
    Friend WithEvents btnDeleSection As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents cboDepartment As ComboBox
    Friend WithEvents gcSection As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvSection As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As welsalix3xDataSet
End Class
