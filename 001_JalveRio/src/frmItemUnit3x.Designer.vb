<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemUnit3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemUnit3x))
        Me.gcItemUnit = New DevExpress.XtraGrid.GridControl()
        Me.gvItemUnit = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.GroupBox69 = New System.Windows.Forms.GroupBox()
        Me.Label158 = New System.Windows.Forms.Label()
        Me.cboDefaultUnit = New System.Windows.Forms.ComboBox()
        Me.btnSave = New System.Windows.Forms.Button()
        CType(Me.gcItemUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox69.SuspendLayout()
        Me.SuspendLayout()
        '
        'gcItemUnit
        '
        resources.ApplyResources(Me.gcItemUnit, "gcItemUnit")
        Me.gcItemUnit.MainView = Me.gvItemUnit
        Me.gcItemUnit.Name = "gcItemUnit"
        Me.gcItemUnit.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItemUnit})
        '
        'gvItemUnit
        '
        Me.gvItemUnit.GridControl = Me.gcItemUnit
        Me.gvItemUnit.IndicatorWidth = 50
        Me.gvItemUnit.Name = "gvItemUnit"
        Me.gvItemUnit.OptionsBehavior.Editable = False
        Me.gvItemUnit.OptionsView.ShowGroupPanel = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'GroupBox69
        '
        Me.GroupBox69.Controls.Add(Me.Label158)
        Me.GroupBox69.Controls.Add(Me.cboDefaultUnit)
        resources.ApplyResources(Me.GroupBox69, "GroupBox69")
        Me.GroupBox69.Name = "GroupBox69"
        Me.GroupBox69.TabStop = False
        '
        'Label158
        '
        resources.ApplyResources(Me.Label158, "Label158")
        Me.Label158.Name = "Label158"
        '
        'cboDefaultUnit
        '
        Me.cboDefaultUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultUnit.DropDownWidth = 300
        resources.ApplyResources(Me.cboDefaultUnit, "cboDefaultUnit")
        Me.cboDefaultUnit.FormattingEnabled = True
        Me.cboDefaultUnit.Name = "cboDefaultUnit"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'frmItemUnit3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.GroupBox69)
        Me.Controls.Add(Me.gcItemUnit)
        Me.Name = "frmItemUnit3x"
        Me.TopMost = True
        CType(Me.gcItemUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemUnit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox69.ResumeLayout(False)
        Me.GroupBox69.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gcItemUnit As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvItemUnit As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents GroupBox69 As System.Windows.Forms.GroupBox
    Friend WithEvents Label158 As System.Windows.Forms.Label
    Friend WithEvents cboDefaultUnit As System.Windows.Forms.ComboBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
End Class
