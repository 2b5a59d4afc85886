<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmARReturnList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmARReturnList))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.gcReceiptList = New DevExpress.XtraGrid.GridControl()
        Me.gvReceiptList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewARReturnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintARReturnToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditPrintLayoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.gcReceiptList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvReceiptList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnDelete)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label22)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label11)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpFrom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpTo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboReportDay)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnOpen)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnReset)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSearch)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcReceiptList)
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'dtpFrom
        '
        resources.ApplyResources(Me.dtpFrom, "dtpFrom")
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFrom.Name = "dtpFrom"
        '
        'dtpTo
        '
        resources.ApplyResources(Me.dtpTo, "dtpTo")
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpTo.Name = "dtpTo"
        '
        'cboReportDay
        '
        Me.cboReportDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboReportDay, "cboReportDay")
        Me.cboReportDay.FormattingEnabled = True
        Me.cboReportDay.Items.AddRange(New Object() {resources.GetString("cboReportDay.Items"), resources.GetString("cboReportDay.Items1"), resources.GetString("cboReportDay.Items2"), resources.GetString("cboReportDay.Items3"), resources.GetString("cboReportDay.Items4"), resources.GetString("cboReportDay.Items5"), resources.GetString("cboReportDay.Items6"), resources.GetString("cboReportDay.Items7"), resources.GetString("cboReportDay.Items8"), resources.GetString("cboReportDay.Items9"), resources.GetString("cboReportDay.Items10"), resources.GetString("cboReportDay.Items11"), resources.GetString("cboReportDay.Items12"), resources.GetString("cboReportDay.Items13"), resources.GetString("cboReportDay.Items14"), resources.GetString("cboReportDay.Items15"), resources.GetString("cboReportDay.Items16"), resources.GetString("cboReportDay.Items17"), resources.GetString("cboReportDay.Items18"), resources.GetString("cboReportDay.Items19"), resources.GetString("cboReportDay.Items20"), resources.GetString("cboReportDay.Items21"), resources.GetString("cboReportDay.Items22"), resources.GetString("cboReportDay.Items23"), resources.GetString("cboReportDay.Items24"), resources.GetString("cboReportDay.Items25"), resources.GetString("cboReportDay.Items26"), resources.GetString("cboReportDay.Items27"), resources.GetString("cboReportDay.Items28"), resources.GetString("cboReportDay.Items29"), resources.GetString("cboReportDay.Items30"), resources.GetString("cboReportDay.Items31"), resources.GetString("cboReportDay.Items32"), resources.GetString("cboReportDay.Items33")})
        Me.cboReportDay.Name = "cboReportDay"
        '
        'btnOpen
        '
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'gcReceiptList
        '
        resources.ApplyResources(Me.gcReceiptList, "gcReceiptList")
        Me.gcReceiptList.MainView = Me.gvReceiptList
        Me.gcReceiptList.Name = "gcReceiptList"
        Me.gcReceiptList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvReceiptList})
        '
        'gvReceiptList
        '
        Me.gvReceiptList.GridControl = Me.gcReceiptList
        Me.gvReceiptList.IndicatorWidth = 50
        Me.gvReceiptList.Name = "gvReceiptList"
        Me.gvReceiptList.OptionsBehavior.Editable = False
        Me.gvReceiptList.OptionsFind.AlwaysVisible = True
        Me.gvReceiptList.OptionsView.ShowAutoFilterRow = True
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem, Me.NewARReturnToolStripMenuItem, Me.tsPrint})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'SettingToolStripMenuItem
        '
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        '
        'NewARReturnToolStripMenuItem
        '
        Me.NewARReturnToolStripMenuItem.Image = My.Resources.Resources.new_doc
        resources.ApplyResources(Me.NewARReturnToolStripMenuItem, "NewARReturnToolStripMenuItem")
        Me.NewARReturnToolStripMenuItem.Name = "NewARReturnToolStripMenuItem"
        '
        'tsPrint
        '
        Me.tsPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintARReturnToolStripMenuItem1, Me.EditPrintLayoutToolStripMenuItem})
        Me.tsPrint.Image = My.Resources.Resources.print_32x32
        resources.ApplyResources(Me.tsPrint, "tsPrint")
        Me.tsPrint.Name = "tsPrint"
        '
        'PrintARReturnToolStripMenuItem1
        '
        Me.PrintARReturnToolStripMenuItem1.Name = "PrintARReturnToolStripMenuItem1"
        resources.ApplyResources(Me.PrintARReturnToolStripMenuItem1, "PrintARReturnToolStripMenuItem1")
        '
        'EditPrintLayoutToolStripMenuItem
        '
        Me.EditPrintLayoutToolStripMenuItem.Name = "EditPrintLayoutToolStripMenuItem"
        resources.ApplyResources(Me.EditPrintLayoutToolStripMenuItem, "EditPrintLayoutToolStripMenuItem")
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'frmARReturnList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmARReturnList"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.gcReceiptList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvReceiptList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents NewARReturnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboReportDay As System.Windows.Forms.ComboBox
    Friend WithEvents gcReceiptList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvReceiptList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tsPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintARReturnToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditPrintLayoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnDelete As System.Windows.Forms.Button
End Class
