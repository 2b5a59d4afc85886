<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmItemProperties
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmItemProperties))
        Me.btnInvertSelectionWithout = New System.Windows.Forms.Button()
        Me.cboItemProp = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboOption = New System.Windows.Forms.ComboBox()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnReCalcuCost = New System.Windows.Forms.Button()
        Me.txtOption = New System.Windows.Forms.TextBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.gcItem = New DevExpress.XtraGrid.GridControl()
        Me.gvItem = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gcItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnInvertSelectionWithout
        '
        resources.ApplyResources(Me.btnInvertSelectionWithout, "btnInvertSelectionWithout")
        Me.btnInvertSelectionWithout.Name = "btnInvertSelectionWithout"
        Me.btnInvertSelectionWithout.UseVisualStyleBackColor = True
        '
        'cboItemProp
        '
        Me.cboItemProp.FormattingEnabled = True
        Me.cboItemProp.Items.AddRange(New Object() {resources.GetString("cboItemProp.Items"), resources.GetString("cboItemProp.Items1"), resources.GetString("cboItemProp.Items2"), resources.GetString("cboItemProp.Items3"), resources.GetString("cboItemProp.Items4"), resources.GetString("cboItemProp.Items5"), resources.GetString("cboItemProp.Items6")})
        resources.ApplyResources(Me.cboItemProp, "cboItemProp")
        Me.cboItemProp.Name = "cboItemProp"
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
        'cboOption
        '
        resources.ApplyResources(Me.cboOption, "cboOption")
        Me.cboOption.FormattingEnabled = True
        Me.cboOption.Name = "cboOption"
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnReCalcuCost
        '
        resources.ApplyResources(Me.btnReCalcuCost, "btnReCalcuCost")
        Me.btnReCalcuCost.Name = "btnReCalcuCost"
        Me.btnReCalcuCost.UseVisualStyleBackColor = True
        '
        'txtOption
        '
        resources.ApplyResources(Me.txtOption, "txtOption")
        Me.txtOption.Name = "txtOption"
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtOption)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnInvertSelectionWithout)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboItemProp)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboOption)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnUpdate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnReCalcuCost)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcItem)
        '
        'gcItem
        '
        resources.ApplyResources(Me.gcItem, "gcItem")
        Me.gcItem.MainView = Me.gvItem
        Me.gcItem.Name = "gcItem"
        Me.gcItem.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvItem})
        '
        'gvItem
        '
        Me.gvItem.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvItem.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvItem.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvItem.Appearance.Row.Font = CType(resources.GetObject("gvItem.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvItem.Appearance.Row.Options.UseFont = True
        Me.gvItem.GridControl = Me.gcItem
        Me.gvItem.IndicatorWidth = 60
        Me.gvItem.Name = "gvItem"
        Me.gvItem.OptionsBehavior.Editable = False
        Me.gvItem.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvItem.OptionsFind.AlwaysVisible = True
        Me.gvItem.OptionsPrint.PrintPreview = True
        Me.gvItem.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvItem.OptionsSelection.MultiSelect = True
        Me.gvItem.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvItem.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvItem.OptionsView.ColumnAutoWidth = False
        Me.gvItem.OptionsView.EnableAppearanceEvenRow = True
        Me.gvItem.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.SmartTag
        Me.gvItem.OptionsView.ShowAutoFilterRow = True
        Me.gvItem.OptionsView.ShowFooter = True
        '
        'frmItemProperties
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frmItemProperties"
        Me.TopMost = True
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gcItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnInvertSelectionWithout As Button
    Friend WithEvents cboItemProp As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents cboOption As ComboBox
    Friend WithEvents btnUpdate As Button
    Friend WithEvents btnReCalcuCost As Button
    Friend WithEvents txtOption As TextBox
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents gcItem As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvItem As DevExpress.XtraGrid.Views.Grid.GridView
End Class
