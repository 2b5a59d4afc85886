<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQuotationStatus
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuotationStatus))
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.txtQuotationStatus = New System.Windows.Forms.TextBox()
        Me.lblOption = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cboColour = New System.Windows.Forms.ComboBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.gcQuotationStatus = New DevExpress.XtraGrid.GridControl()
        Me.gvQuotationStatus = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        CType(Me.gcQuotationStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvQuotationStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'txtQuotationStatus
        '
        resources.ApplyResources(Me.txtQuotationStatus, "txtQuotationStatus")
        Me.txtQuotationStatus.Name = "txtQuotationStatus"
        '
        'lblOption
        '
        resources.ApplyResources(Me.lblOption, "lblOption")
        Me.lblOption.Name = "lblOption"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'cboColour
        '
        Me.cboColour.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboColour.FormattingEnabled = True
        resources.ApplyResources(Me.cboColour, "cboColour")
        Me.cboColour.Name = "cboColour"
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'gcQuotationStatus
        '
        resources.ApplyResources(Me.gcQuotationStatus, "gcQuotationStatus")
        Me.gcQuotationStatus.MainView = Me.gvQuotationStatus
        Me.gcQuotationStatus.Name = "gcQuotationStatus"
        Me.gcQuotationStatus.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvQuotationStatus})
        '
        'gvQuotationStatus
        '
        Me.gvQuotationStatus.Appearance.Row.Font = CType(resources.GetObject("gvQuotationStatus.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvQuotationStatus.Appearance.Row.Options.UseFont = True
        Me.gvQuotationStatus.GridControl = Me.gcQuotationStatus
        Me.gvQuotationStatus.Name = "gvQuotationStatus"
        Me.gvQuotationStatus.OptionsBehavior.Editable = False
        Me.gvQuotationStatus.OptionsPrint.PrintPreview = True
        Me.gvQuotationStatus.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvQuotationStatus.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvQuotationStatus.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvQuotationStatus.OptionsView.ColumnAutoWidth = False
        Me.gvQuotationStatus.OptionsView.ShowGroupPanel = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmQuotationStatus
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.cboColour)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtQuotationStatus)
        Me.Controls.Add(Me.lblOption)
        Me.Controls.Add(Me.gcQuotationStatus)
        Me.Name = "frmQuotationStatus"
        Me.TopMost = True
        CType(Me.gcQuotationStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvQuotationStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents txtQuotationStatus As System.Windows.Forms.TextBox
    Friend WithEvents lblOption As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cboColour As System.Windows.Forms.ComboBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents gcQuotationStatus As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvQuotationStatus As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
End Class
