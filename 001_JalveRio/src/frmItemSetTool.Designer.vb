<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemSetTool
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemSetTool))
        Me.btnToLeft = New System.Windows.Forms.Button()
        Me.btnToRight = New System.Windows.Forms.Button()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.btnInvertSelectionWithout = New System.Windows.Forms.Button()
        Me.btnInvertSelectionWith = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSetName = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtItemName = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cboColour = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboSetParent = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboSetStatus = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.nuQty = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.gcItemsWithout = New DevExpress.XtraGrid.GridControl()
        Me.gvItemsWithout = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcItemsWith = New DevExpress.XtraGrid.GridControl()
        Me.gvItemsWith = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.nudSequence = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboInstantDeduct = New System.Windows.Forms.ComboBox()
        CType(Me.nuQty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcItemsWithout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemsWithout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcItemsWith, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItemsWith, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudSequence, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnToLeft
        '
        resources.ApplyResources(Me.btnToLeft, "btnToLeft")
        Me.btnToLeft.Image = My.Resources.Resources.backward
        Me.btnToLeft.Name = "btnToLeft"
        Me.btnToLeft.UseVisualStyleBackColor = True
        '
        'btnToRight
        '
        resources.ApplyResources(Me.btnToRight, "btnToRight")
        Me.btnToRight.Image = My.Resources.Resources.forward
        Me.btnToRight.Name = "btnToRight"
        Me.btnToRight.UseVisualStyleBackColor = True
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'btnInvertSelectionWithout
        '
        resources.ApplyResources(Me.btnInvertSelectionWithout, "btnInvertSelectionWithout")
        Me.btnInvertSelectionWithout.Name = "btnInvertSelectionWithout"
        Me.btnInvertSelectionWithout.UseVisualStyleBackColor = True
        '
        'btnInvertSelectionWith
        '
        resources.ApplyResources(Me.btnInvertSelectionWith, "btnInvertSelectionWith")
        Me.btnInvertSelectionWith.Name = "btnInvertSelectionWith"
        Me.btnInvertSelectionWith.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtSetName
        '
        resources.ApplyResources(Me.txtSetName, "txtSetName")
        Me.txtSetName.Name = "txtSetName"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtItemName
        '
        resources.ApplyResources(Me.txtItemName, "txtItemName")
        Me.txtItemName.Name = "txtItemName"
        Me.txtItemName.ReadOnly = True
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
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'cboSetParent
        '
        Me.cboSetParent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSetParent.FormattingEnabled = True
        resources.ApplyResources(Me.cboSetParent, "cboSetParent")
        Me.cboSetParent.Name = "cboSetParent"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'cboSetStatus
        '
        Me.cboSetStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSetStatus.FormattingEnabled = True
        Me.cboSetStatus.Items.AddRange(New Object() {resources.GetString("cboSetStatus.Items"), resources.GetString("cboSetStatus.Items1")})
        resources.ApplyResources(Me.cboSetStatus, "cboSetStatus")
        Me.cboSetStatus.Name = "cboSetStatus"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'nuQty
        '
        Me.nuQty.DecimalPlaces = 3
        Me.nuQty.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        resources.ApplyResources(Me.nuQty, "nuQty")
        Me.nuQty.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nuQty.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.nuQty.Name = "nuQty"
        Me.nuQty.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'gcItemsWithout
        '
        resources.ApplyResources(Me.gcItemsWithout, "gcItemsWithout")
        Me.gcItemsWithout.MainView = Me.gvItemsWithout
        Me.gcItemsWithout.Name = "gcItemsWithout"
        Me.gcItemsWithout.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItemsWithout})
        '
        'gvItemsWithout
        '
        Me.gvItemsWithout.GridControl = Me.gcItemsWithout
        Me.gvItemsWithout.Name = "gvItemsWithout"
        Me.gvItemsWithout.OptionsBehavior.Editable = False
        Me.gvItemsWithout.OptionsPrint.PrintPreview = True
        Me.gvItemsWithout.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvItemsWithout.OptionsSelection.MultiSelect = True
        Me.gvItemsWithout.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvItemsWithout.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvItemsWithout.OptionsView.ShowGroupPanel = False
        '
        'gcItemsWith
        '
        resources.ApplyResources(Me.gcItemsWith, "gcItemsWith")
        Me.gcItemsWith.MainView = Me.gvItemsWith
        Me.gcItemsWith.Name = "gcItemsWith"
        Me.gcItemsWith.UseEmbeddedNavigator = True
        Me.gcItemsWith.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItemsWith})
        '
        'gvItemsWith
        '
        Me.gvItemsWith.GridControl = Me.gcItemsWith
        Me.gvItemsWith.Name = "gvItemsWith"
        Me.gvItemsWith.OptionsPrint.PrintPreview = True
        Me.gvItemsWith.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvItemsWith.OptionsSelection.MultiSelect = True
        Me.gvItemsWith.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvItemsWith.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvItemsWith.OptionsView.ShowGroupPanel = False
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'nudSequence
        '
        resources.ApplyResources(Me.nudSequence, "nudSequence")
        Me.nudSequence.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudSequence.Name = "nudSequence"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'cboInstantDeduct
        '
        Me.cboInstantDeduct.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInstantDeduct.FormattingEnabled = True
        Me.cboInstantDeduct.Items.AddRange(New Object() {resources.GetString("cboInstantDeduct.Items"), resources.GetString("cboInstantDeduct.Items1"), resources.GetString("cboInstantDeduct.Items2")})
        resources.ApplyResources(Me.cboInstantDeduct, "cboInstantDeduct")
        Me.cboInstantDeduct.Name = "cboInstantDeduct"
        '
        'frmItemSetTool
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboInstantDeduct)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.nudSequence)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.nuQty)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.cboColour)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cboSetParent)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.cboSetStatus)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtItemName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtSetName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnInvertSelectionWith)
        Me.Controls.Add(Me.btnInvertSelectionWithout)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.btnToLeft)
        Me.Controls.Add(Me.btnToRight)
        Me.Controls.Add(Me.gcItemsWithout)
        Me.Controls.Add(Me.gcItemsWith)
        Me.Name = "frmItemSetTool"
        Me.TopMost = True
        CType(Me.nuQty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcItemsWithout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemsWithout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcItemsWith, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItemsWith, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudSequence, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnToLeft As Button
    Friend WithEvents btnToRight As Button
    Friend WithEvents Label31 As Label
    Friend WithEvents btnInvertSelectionWithout As Button
    Friend WithEvents btnInvertSelectionWith As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtSetName As TextBox
    Friend WithEvents btnSave As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents txtItemName As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents cboColour As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cboSetParent As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents cboSetStatus As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents nuQty As NumericUpDown
    Friend WithEvents Label7 As Label
    Friend WithEvents gcItemsWithout As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvItemsWithout As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcItemsWith As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvItemsWith As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As welsalix3xDataSet
    Friend WithEvents Label8 As Label
    Friend WithEvents nudSequence As NumericUpDown
    Friend WithEvents Label9 As Label
    Friend WithEvents cboInstantDeduct As ComboBox
End Class
