<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContactSpent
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContactSpent))
        Me.BtnSaveEvents = New System.Windows.Forms.Button()
        Me.gcContactSpent = New DevExpress.XtraGrid.GridControl()
        Me.gvContactSpent = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.scEventList = New System.Windows.Forms.SplitContainer()
        Me.btnPrintReport = New System.Windows.Forms.Button()
        Me.btnReportDesigner = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        CType(Me.gcContactSpent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContactSpent, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'gcContactSpent
        '
        Me.gcContactSpent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcContactSpent.Location = New System.Drawing.Point(0, 0)
        Me.gcContactSpent.MainView = Me.gvContactSpent
        Me.gcContactSpent.Name = "gcContactSpent"
        Me.gcContactSpent.Size = New System.Drawing.Size(984, 473)
        Me.gcContactSpent.TabIndex = 166
        Me.gcContactSpent.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContactSpent})
        '
        'gvContactSpent
        '
        Me.gvContactSpent.GridControl = Me.gcContactSpent
        Me.gvContactSpent.IndicatorWidth = 35
        Me.gvContactSpent.Name = "gvContactSpent"
        Me.gvContactSpent.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.gvContactSpent.OptionsSelection.InvertSelection = True
        Me.gvContactSpent.OptionsSelection.MultiSelect = True
        Me.gvContactSpent.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvContactSpent.OptionsView.ShowAutoFilterRow = True
        Me.gvContactSpent.OptionsView.ShowGroupPanel = False
        '
        'scEventList
        '
        Me.scEventList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scEventList.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scEventList.IsSplitterFixed = True
        Me.scEventList.Location = New System.Drawing.Point(0, 0)
        Me.scEventList.Name = "scEventList"
        Me.scEventList.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'scEventList.Panel1
        '
        Me.scEventList.Panel1.Controls.Add(Me.btnPrintReport)
        Me.scEventList.Panel1.Controls.Add(Me.btnReportDesigner)
        Me.scEventList.Panel1.Controls.Add(Me.btnRefresh)
        Me.scEventList.Panel1.Controls.Add(Me.BtnSaveEvents)
        '
        'scEventList.Panel2
        '
        Me.scEventList.Panel2.Controls.Add(Me.gcContactSpent)
        Me.scEventList.Size = New System.Drawing.Size(984, 561)
        Me.scEventList.SplitterDistance = 84
        Me.scEventList.TabIndex = 170
        '
        'btnPrintReport
        '
        Me.btnPrintReport.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnPrintReport.Location = New System.Drawing.Point(588, 28)
        Me.btnPrintReport.Name = "btnPrintReport"
        Me.btnPrintReport.Size = New System.Drawing.Size(85, 32)
        Me.btnPrintReport.TabIndex = 174
        Me.btnPrintReport.Text = "Print Report"
        Me.btnPrintReport.UseVisualStyleBackColor = True
        '
        'btnReportDesigner
        '
        Me.btnReportDesigner.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnReportDesigner.Location = New System.Drawing.Point(679, 28)
        Me.btnReportDesigner.Name = "btnReportDesigner"
        Me.btnReportDesigner.Size = New System.Drawing.Size(85, 32)
        Me.btnReportDesigner.TabIndex = 173
        Me.btnReportDesigner.Text = "Design Report"
        Me.btnReportDesigner.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        Me.btnRefresh.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnRefresh.Location = New System.Drawing.Point(770, 28)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(85, 32)
        Me.btnRefresh.TabIndex = 172
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'frmContactSpent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 561)
        Me.Controls.Add(Me.scEventList)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmContactSpent"
        Me.Text = "Customer Spent"
        CType(Me.gcContactSpent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContactSpent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scEventList.Panel1.ResumeLayout(False)
        Me.scEventList.Panel2.ResumeLayout(False)
        CType(Me.scEventList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scEventList.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnSaveEvents As System.Windows.Forms.Button
    Friend WithEvents gcContactSpent As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContactSpent As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents scEventList As System.Windows.Forms.SplitContainer
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnPrintReport As Button
    Friend WithEvents btnReportDesigner As Button
End Class
