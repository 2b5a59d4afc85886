<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccReceiptList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAccReceiptList))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.btnShowGL = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.btnVoid = New System.Windows.Forms.Button()
        Me.chkUnappliedAmount = New System.Windows.Forms.CheckBox()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.gcReceiptList = New DevExpress.XtraGrid.GridControl()
        Me.gvReceiptList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewORToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintOfficialReceiptToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditPrintLayoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.stDDBtnReport = New System.Windows.Forms.ToolStripDropDownButton()
        Me.OfficialReceiptDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VoidedOfficialReceiptsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewORWOInvToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnShowGL)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label22)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label11)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpFrom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpTo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboReportDay)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnVoid)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkUnappliedAmount)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnOpen)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnReset)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSearch)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcReceiptList)
        '
        'btnShowGL
        '
        resources.ApplyResources(Me.btnShowGL, "btnShowGL")
        Me.btnShowGL.Name = "btnShowGL"
        Me.btnShowGL.UseVisualStyleBackColor = True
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
        'btnVoid
        '
        resources.ApplyResources(Me.btnVoid, "btnVoid")
        Me.btnVoid.Name = "btnVoid"
        Me.btnVoid.UseVisualStyleBackColor = True
        '
        'chkUnappliedAmount
        '
        resources.ApplyResources(Me.chkUnappliedAmount, "chkUnappliedAmount")
        Me.chkUnappliedAmount.Name = "chkUnappliedAmount"
        Me.chkUnappliedAmount.UseVisualStyleBackColor = True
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
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem, Me.NewORToolStripMenuItem, Me.NewORWOInvToolStripMenuItem, Me.tsPrint, Me.stDDBtnReport})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'SettingToolStripMenuItem
        '
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        '
        'NewORToolStripMenuItem
        '
        Me.NewORToolStripMenuItem.Image = My.Resources.Resources.new_doc
        resources.ApplyResources(Me.NewORToolStripMenuItem, "NewORToolStripMenuItem")
        Me.NewORToolStripMenuItem.Name = "NewORToolStripMenuItem"
        '
        'tsPrint
        '
        Me.tsPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintOfficialReceiptToolStripMenuItem1, Me.EditPrintLayoutToolStripMenuItem})
        Me.tsPrint.Image = My.Resources.Resources.print_32x32
        resources.ApplyResources(Me.tsPrint, "tsPrint")
        Me.tsPrint.Name = "tsPrint"
        '
        'PrintOfficialReceiptToolStripMenuItem1
        '
        Me.PrintOfficialReceiptToolStripMenuItem1.Name = "PrintOfficialReceiptToolStripMenuItem1"
        resources.ApplyResources(Me.PrintOfficialReceiptToolStripMenuItem1, "PrintOfficialReceiptToolStripMenuItem1")
        '
        'EditPrintLayoutToolStripMenuItem
        '
        Me.EditPrintLayoutToolStripMenuItem.Name = "EditPrintLayoutToolStripMenuItem"
        resources.ApplyResources(Me.EditPrintLayoutToolStripMenuItem, "EditPrintLayoutToolStripMenuItem")
        '
        'stDDBtnReport
        '
        Me.stDDBtnReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.stDDBtnReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OfficialReceiptDetailsToolStripMenuItem, Me.VoidedOfficialReceiptsToolStripMenuItem})
        resources.ApplyResources(Me.stDDBtnReport, "stDDBtnReport")
        Me.stDDBtnReport.Name = "stDDBtnReport"
        '
        'OfficialReceiptDetailsToolStripMenuItem
        '
        Me.OfficialReceiptDetailsToolStripMenuItem.Name = "OfficialReceiptDetailsToolStripMenuItem"
        resources.ApplyResources(Me.OfficialReceiptDetailsToolStripMenuItem, "OfficialReceiptDetailsToolStripMenuItem")
        '
        'VoidedOfficialReceiptsToolStripMenuItem
        '
        Me.VoidedOfficialReceiptsToolStripMenuItem.Name = "VoidedOfficialReceiptsToolStripMenuItem"
        resources.ApplyResources(Me.VoidedOfficialReceiptsToolStripMenuItem, "VoidedOfficialReceiptsToolStripMenuItem")
        '
        'NewORWOInvToolStripMenuItem
        '
        Me.NewORWOInvToolStripMenuItem.Image = My.Resources.Resources.new_doc
        resources.ApplyResources(Me.NewORWOInvToolStripMenuItem, "NewORWOInvToolStripMenuItem")
        Me.NewORWOInvToolStripMenuItem.Name = "NewORWOInvToolStripMenuItem"
        '
        'frmAccReceiptList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmAccReceiptList"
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
    Friend WithEvents chkUnappliedAmount As System.Windows.Forms.CheckBox
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents stDDBtnReport As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents OfficialReceiptDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnVoid As System.Windows.Forms.Button
    Friend WithEvents NewORToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VoidedOfficialReceiptsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboReportDay As System.Windows.Forms.ComboBox
    Friend WithEvents gcReceiptList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvReceiptList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnShowGL As System.Windows.Forms.Button
    Friend WithEvents tsPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintOfficialReceiptToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditPrintLayoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewORWOInvToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
