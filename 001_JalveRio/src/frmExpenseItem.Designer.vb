<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExpenseItem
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExpenseItem))
        Me.BtnSaveEvents = New System.Windows.Forms.Button()
        Me.gcExpenseItem = New DevExpress.XtraGrid.GridControl()
        Me.gvExpenseItem = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.scEventList = New System.Windows.Forms.SplitContainer()
        CType(Me.gcExpenseItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvExpenseItem, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.BtnSaveEvents.UseVisualStyleBackColor = True
        '
        'gcExpenseItem
        '
        Me.gcExpenseItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcExpenseItem.Location = New System.Drawing.Point(0, 0)
        Me.gcExpenseItem.MainView = Me.gvExpenseItem
        Me.gcExpenseItem.Name = "gcExpenseItem"
        Me.gcExpenseItem.Size = New System.Drawing.Size(984, 473)
        Me.gcExpenseItem.TabIndex = 166
        Me.gcExpenseItem.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvExpenseItem})
        '
        'gvExpenseItem
        '
        Me.gvExpenseItem.GridControl = Me.gcExpenseItem
        Me.gvExpenseItem.IndicatorWidth = 35
        Me.gvExpenseItem.Name = "gvExpenseItem"
        Me.gvExpenseItem.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.gvExpenseItem.OptionsSelection.InvertSelection = True
        Me.gvExpenseItem.OptionsSelection.MultiSelect = True
        Me.gvExpenseItem.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvExpenseItem.OptionsView.ShowAutoFilterRow = True
        Me.gvExpenseItem.OptionsView.ShowGroupPanel = False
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
        Me.scEventList.Panel2.Controls.Add(Me.gcExpenseItem)
        Me.scEventList.Size = New System.Drawing.Size(984, 561)
        Me.scEventList.SplitterDistance = 84
        Me.scEventList.TabIndex = 170
        '
        'frmExpenseItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 561)
        Me.Controls.Add(Me.scEventList)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmExpenseItem"
        Me.Text = "Items"
        CType(Me.gcExpenseItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvExpenseItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scEventList.Panel1.ResumeLayout(False)
        Me.scEventList.Panel2.ResumeLayout(False)
        CType(Me.scEventList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scEventList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnSaveEvents As System.Windows.Forms.Button
    Friend WithEvents gcExpenseItem As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvExpenseItem As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents scEventList As System.Windows.Forms.SplitContainer
End Class
