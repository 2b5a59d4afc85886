<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemSet3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemSet3x))
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.cboSetStatus = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnItemList = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtCorresItem = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSetName = New System.Windows.Forms.TextBox()
        Me.lblOption = New System.Windows.Forms.Label()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.cboSetParent = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cboColour = New System.Windows.Forms.ComboBox()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnAddItem = New System.Windows.Forms.Button()
        Me.gcItemSet = New DevExpress.XtraGrid.GridControl()
        Me.gvItemSet = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcItemSetItem = New DevExpress.XtraGrid.GridControl()
        Me.gvItemSetItem = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.nudSequence = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        CType(Me.gcItemSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcItemSetItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemSetItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSequence, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'cboSetStatus
        '
        Me.cboSetStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSetStatus.FormattingEnabled = True
        Me.cboSetStatus.Items.AddRange(New Object() {resources.GetString("cboSetStatus.Items"), resources.GetString("cboSetStatus.Items1")})
        resources.ApplyResources(Me.cboSetStatus, "cboSetStatus")
        Me.cboSetStatus.Name = "cboSetStatus"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btnItemList
        '
        resources.ApplyResources(Me.btnItemList, "btnItemList")
        Me.btnItemList.Name = "btnItemList"
        Me.btnItemList.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtCorresItem
        '
        resources.ApplyResources(Me.txtCorresItem, "txtCorresItem")
        Me.txtCorresItem.Name = "txtCorresItem"
        Me.txtCorresItem.ReadOnly = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtSetName
        '
        resources.ApplyResources(Me.txtSetName, "txtSetName")
        Me.txtSetName.Name = "txtSetName"
        Me.txtSetName.ReadOnly = True
        '
        'lblOption
        '
        resources.ApplyResources(Me.lblOption, "lblOption")
        Me.lblOption.Name = "lblOption"
        '
        'btnNew
        '
        resources.ApplyResources(Me.btnNew, "btnNew")
        Me.btnNew.Name = "btnNew"
        Me.btnNew.UseVisualStyleBackColor = True
        '
        'cboSetParent
        '
        Me.cboSetParent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSetParent.FormattingEnabled = True
        resources.ApplyResources(Me.cboSetParent, "cboSetParent")
        Me.cboSetParent.Name = "cboSetParent"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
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
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnAddItem
        '
        resources.ApplyResources(Me.btnAddItem, "btnAddItem")
        Me.btnAddItem.Name = "btnAddItem"
        Me.btnAddItem.UseVisualStyleBackColor = True
        '
        'gcItemSet
        '
        resources.ApplyResources(Me.gcItemSet, "gcItemSet")
        Me.gcItemSet.MainView = Me.gvItemSet
        Me.gcItemSet.Name = "gcItemSet"
        Me.gcItemSet.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItemSet})
        '
        'gvItemSet
        '
        Me.gvItemSet.Appearance.Row.Font = CType(resources.GetObject("gvItemSet.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvItemSet.Appearance.Row.Options.UseFont = True
        Me.gvItemSet.GridControl = Me.gcItemSet
        Me.gvItemSet.IndicatorWidth = 40
        Me.gvItemSet.Name = "gvItemSet"
        Me.gvItemSet.OptionsBehavior.Editable = False
        Me.gvItemSet.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvItemSet.OptionsPrint.PrintPreview = True
        Me.gvItemSet.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvItemSet.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvItemSet.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvItemSet.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvItemSet.OptionsView.ShowFooter = True
        Me.gvItemSet.OptionsView.ShowGroupPanel = False
        '
        'gcItemSetItem
        '
        resources.ApplyResources(Me.gcItemSetItem, "gcItemSetItem")
        Me.gcItemSetItem.MainView = Me.gvItemSetItem
        Me.gcItemSetItem.Name = "gcItemSetItem"
        Me.gcItemSetItem.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItemSetItem})
        '
        'gvItemSetItem
        '
        Me.gvItemSetItem.Appearance.Row.Font = CType(resources.GetObject("gvItemSetItem.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvItemSetItem.Appearance.Row.Options.UseFont = True
        Me.gvItemSetItem.GridControl = Me.gcItemSetItem
        Me.gvItemSetItem.IndicatorWidth = 40
        Me.gvItemSetItem.Name = "gvItemSetItem"
        Me.gvItemSetItem.OptionsBehavior.Editable = False
        Me.gvItemSetItem.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvItemSetItem.OptionsPrint.PrintPreview = True
        Me.gvItemSetItem.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvItemSetItem.OptionsView.ShowFooter = True
        Me.gvItemSetItem.OptionsView.ShowGroupPanel = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'nudSequence
        '
        resources.ApplyResources(Me.nudSequence, "nudSequence")
        Me.nudSequence.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudSequence.Name = "nudSequence"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'frmItemSet3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.nudSequence)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnAddItem)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.cboColour)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboSetParent)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.cboSetStatus)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnItemList)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtCorresItem)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtSetName)
        Me.Controls.Add(Me.lblOption)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.gcItemSetItem)
        Me.Controls.Add(Me.gcItemSet)
        Me.Name = "frmItemSet3x"
        Me.TopMost = True
        CType(Me.gcItemSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcItemSetItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemSetItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSequence, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents cboSetStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnItemList As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtCorresItem As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtSetName As System.Windows.Forms.TextBox
    Friend WithEvents lblOption As System.Windows.Forms.Label
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents cboSetParent As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cboColour As System.Windows.Forms.ComboBox
    Friend WithEvents btnAddItem As System.Windows.Forms.Button
    Friend WithEvents gcItemSet As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvItemSet As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcItemSetItem As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvItemSetItem As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents nudSequence As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
