<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemOptionCategory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemOptionCategory))
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.txtOptionCatName = New System.Windows.Forms.TextBox()
        Me.lblOption = New System.Windows.Forms.Label()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.gcOptionsCat = New DevExpress.XtraGrid.GridControl()
        Me.gvOptionsCat = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.nuSequence = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        CType(Me.gcOptionsCat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvOptionsCat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuSequence, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'txtOptionCatName
        '
        resources.ApplyResources(Me.txtOptionCatName, "txtOptionCatName")
        Me.txtOptionCatName.Name = "txtOptionCatName"
        '
        'lblOption
        '
        resources.ApplyResources(Me.lblOption, "lblOption")
        Me.lblOption.Name = "lblOption"
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'gcOptionsCat
        '
        resources.ApplyResources(Me.gcOptionsCat, "gcOptionsCat")
        Me.gcOptionsCat.MainView = Me.gvOptionsCat
        Me.gcOptionsCat.Name = "gcOptionsCat"
        Me.gcOptionsCat.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvOptionsCat})
        '
        'gvOptionsCat
        '
        Me.gvOptionsCat.Appearance.Row.Font = CType(resources.GetObject("gvOptionsCat.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvOptionsCat.Appearance.Row.Options.UseFont = True
        Me.gvOptionsCat.GridControl = Me.gcOptionsCat
        Me.gvOptionsCat.Name = "gvOptionsCat"
        Me.gvOptionsCat.OptionsBehavior.Editable = False
        Me.gvOptionsCat.OptionsPrint.PrintPreview = True
        Me.gvOptionsCat.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvOptionsCat.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvOptionsCat.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvOptionsCat.OptionsView.ColumnAutoWidth = False
        Me.gvOptionsCat.OptionsView.ShowGroupPanel = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'btnNew
        '
        resources.ApplyResources(Me.btnNew, "btnNew")
        Me.btnNew.Name = "btnNew"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'nuSequence
        '
        resources.ApplyResources(Me.nuSequence, "nuSequence")
        Me.nuSequence.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuSequence.Name = "nuSequence"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'chkEnabled
        '
        resources.ApplyResources(Me.chkEnabled, "chkEnabled")
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        resources.ApplyResources(Me.btnImport, "btnImport")
        Me.btnImport.Name = "btnImport"
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Name = "btnExport"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'OpenFileDlg
        '
        Me.OpenFileDlg.FileName = "OpenFileDialog1"
        '
        'frmItemOptionCategory
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.chkEnabled)
        Me.Controls.Add(Me.nuSequence)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtOptionCatName)
        Me.Controls.Add(Me.lblOption)
        Me.Controls.Add(Me.gcOptionsCat)
        Me.Name = "frmItemOptionCategory"
        Me.TopMost = True
        CType(Me.gcOptionsCat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvOptionsCat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuSequence, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents txtOptionCatName As System.Windows.Forms.TextBox
    Friend WithEvents lblOption As System.Windows.Forms.Label
    Friend WithEvents btnUpdate As System.Windows.Forms.Button

    Friend WithEvents gcOptionsCat As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvOptionsCat As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents nuSequence As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
End Class
