<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExpenseItemType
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExpenseItemType))
        Me.BtnSaveEvents = New System.Windows.Forms.Button()
        Me.gcExpenseItemType = New DevExpress.XtraGrid.GridControl()
        Me.gvExpenseItemType = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.scEventList = New System.Windows.Forms.SplitContainer()
        CType(Me.gcExpenseItemType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvExpenseItemType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.scEventList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scEventList.Panel1.SuspendLayout()
        Me.scEventList.Panel2.SuspendLayout()
        Me.scEventList.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnSaveEvents
        '
        Me.BtnSaveEvents.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnSaveEvents.Location = New System.Drawing.Point(861, 28)
        Me.BtnSaveEvents.Name = "BtnSaveEvents"
        Me.BtnSaveEvents.Size = New System.Drawing.Size(85, 32)
        Me.BtnSaveEvents.TabIndex = 167
        Me.BtnSaveEvents.Text = "Save"
        Me.BtnSaveEvents.UseVisualStyleBackColor = true
        '
        'gcExpenseItemType
        '
        Me.gcExpenseItemType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcExpenseItemType.Location = New System.Drawing.Point(0, 0)
        Me.gcExpenseItemType.MainView = Me.gvExpenseItemType
        Me.gcExpenseItemType.Name = "gcExpenseItemType"
        Me.gcExpenseItemType.Size = New System.Drawing.Size(984, 473)
        Me.gcExpenseItemType.TabIndex = 166
        Me.gcExpenseItemType.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvExpenseItemType})
        '
        'gvExpenseItemType
        '
        Me.gvExpenseItemType.GridControl = Me.gcExpenseItemType
        Me.gvExpenseItemType.IndicatorWidth = 35
        Me.gvExpenseItemType.Name = "gvExpenseItemType"
        Me.gvExpenseItemType.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.gvExpenseItemType.OptionsSelection.InvertSelection = true
        Me.gvExpenseItemType.OptionsSelection.MultiSelect = true
        Me.gvExpenseItemType.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = true
        Me.gvExpenseItemType.OptionsView.ShowAutoFilterRow = true
        Me.gvExpenseItemType.OptionsView.ShowGroupPanel = false
        '
        'scEventList
        '
        Me.scEventList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scEventList.Location = New System.Drawing.Point(0, 0)
        Me.scEventList.Name = "scEventList"
        Me.scEventList.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scEventList.Panel1
        '
        Me.scEventList.Panel1.Controls.Add(Me.BtnSaveEvents)
        '
        'scEventList.Panel2
        '
        Me.scEventList.Panel2.Controls.Add(Me.gcExpenseItemType)
        Me.scEventList.Size = New System.Drawing.Size(984, 561)
        Me.scEventList.SplitterDistance = 84
        Me.scEventList.TabIndex = 170
        '
        'frmExpenseItemType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 561)
        Me.Controls.Add(Me.scEventList)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Name = "frmExpenseItemType"
        Me.Text = "Item Types"
        CType(Me.gcExpenseItemType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvExpenseItemType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scEventList.Panel1.ResumeLayout(false)
        Me.scEventList.Panel2.ResumeLayout(false)
        CType(Me.scEventList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scEventList.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents BtnSaveEvents As System.Windows.Forms.Button
    Friend WithEvents gcExpenseItemType As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvExpenseItemType As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents scEventList As System.Windows.Forms.SplitContainer
End Class
