<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPettyCash3x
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPettyCash3x))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.btnRefreshPettyCashCache = New System.Windows.Forms.Button()
        Me.txtPIC = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDesc = New System.Windows.Forms.TextBox()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.cboCashOutAcc = New System.Windows.Forms.ComboBox()
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.cboPettyCashAcc = New System.Windows.Forms.ComboBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpPettyCashto = New System.Windows.Forms.DateTimePicker()
        Me.cboCustomType = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpPettyCashFrom = New System.Windows.Forms.DateTimePicker()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.gcPettyCash = New DevExpress.XtraGrid.GridControl()
        Me.gvPettyCash = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Panel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.btnViewNotes = New System.Windows.Forms.Button()
        Me.txtCurrentSum = New System.Windows.Forms.TextBox()
        Me.lblTotal = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnPreview = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnExport = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnCashIn = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnCashOut = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnOpenDrw = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnReport = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PettyCashReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PettyCashWeeklyReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PettyCashMonthlyReportsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseShiftSummaryReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnSetting = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnClose = New System.Windows.Forms.ToolStripButton()
        Me.saveFileDlg = New System.Windows.Forms.SaveFileDialog()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.gcPettyCash, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPettyCash, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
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
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label22)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnRefreshPettyCashCache)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtPIC)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label7)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtDesc)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblWarning)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboCashOutAcc)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboReportDay)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboPettyCashAcc)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSearch)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpPettyCashto)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboCustomType)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpPettyCashFrom)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'btnRefreshPettyCashCache
        '
        resources.ApplyResources(Me.btnRefreshPettyCashCache, "btnRefreshPettyCashCache")
        Me.btnRefreshPettyCashCache.Name = "btnRefreshPettyCashCache"
        Me.btnRefreshPettyCashCache.UseVisualStyleBackColor = True
        '
        'txtPIC
        '
        resources.ApplyResources(Me.txtPIC, "txtPIC")
        Me.txtPIC.Name = "txtPIC"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'txtDesc
        '
        resources.ApplyResources(Me.txtDesc, "txtDesc")
        Me.txtDesc.Name = "txtDesc"
        '
        'lblWarning
        '
        resources.ApplyResources(Me.lblWarning, "lblWarning")
        Me.lblWarning.ForeColor = System.Drawing.Color.Red
        Me.lblWarning.Name = "lblWarning"
        '
        'cboCashOutAcc
        '
        Me.cboCashOutAcc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCashOutAcc, "cboCashOutAcc")
        Me.cboCashOutAcc.FormattingEnabled = True
        Me.cboCashOutAcc.Name = "cboCashOutAcc"
        '
        'cboReportDay
        '
        Me.cboReportDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboReportDay, "cboReportDay")
        Me.cboReportDay.FormattingEnabled = True
        Me.cboReportDay.Items.AddRange(New Object() {resources.GetString("cboReportDay.Items"), resources.GetString("cboReportDay.Items1"), resources.GetString("cboReportDay.Items2"), resources.GetString("cboReportDay.Items3"), resources.GetString("cboReportDay.Items4"), resources.GetString("cboReportDay.Items5"), resources.GetString("cboReportDay.Items6"), resources.GetString("cboReportDay.Items7"), resources.GetString("cboReportDay.Items8"), resources.GetString("cboReportDay.Items9"), resources.GetString("cboReportDay.Items10"), resources.GetString("cboReportDay.Items11"), resources.GetString("cboReportDay.Items12"), resources.GetString("cboReportDay.Items13"), resources.GetString("cboReportDay.Items14"), resources.GetString("cboReportDay.Items15"), resources.GetString("cboReportDay.Items16"), resources.GetString("cboReportDay.Items17"), resources.GetString("cboReportDay.Items18"), resources.GetString("cboReportDay.Items19"), resources.GetString("cboReportDay.Items20"), resources.GetString("cboReportDay.Items21"), resources.GetString("cboReportDay.Items22"), resources.GetString("cboReportDay.Items23"), resources.GetString("cboReportDay.Items24"), resources.GetString("cboReportDay.Items25"), resources.GetString("cboReportDay.Items26"), resources.GetString("cboReportDay.Items27")})
        Me.cboReportDay.Name = "cboReportDay"
        '
        'cboPettyCashAcc
        '
        Me.cboPettyCashAcc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboPettyCashAcc, "cboPettyCashAcc")
        Me.cboPettyCashAcc.FormattingEnabled = True
        Me.cboPettyCashAcc.Name = "cboPettyCashAcc"
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'dtpPettyCashto
        '
        resources.ApplyResources(Me.dtpPettyCashto, "dtpPettyCashto")
        Me.dtpPettyCashto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPettyCashto.Name = "dtpPettyCashto"
        '
        'cboCustomType
        '
        Me.cboCustomType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboCustomType, "cboCustomType")
        Me.cboCustomType.FormattingEnabled = True
        Me.cboCustomType.Name = "cboCustomType"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'dtpPettyCashFrom
        '
        resources.ApplyResources(Me.dtpPettyCashFrom, "dtpPettyCashFrom")
        Me.dtpPettyCashFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpPettyCashFrom.Name = "dtpPettyCashFrom"
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcPettyCash)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Panel1)
        '
        'gcPettyCash
        '
        resources.ApplyResources(Me.gcPettyCash, "gcPettyCash")
        Me.gcPettyCash.MainView = Me.gvPettyCash
        Me.gcPettyCash.Name = "gcPettyCash"
        Me.gcPettyCash.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPettyCash})
        '
        'gvPettyCash
        '
        Me.gvPettyCash.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvPettyCash.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvPettyCash.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvPettyCash.GridControl = Me.gcPettyCash
        Me.gvPettyCash.IndicatorWidth = 30
        Me.gvPettyCash.Name = "gvPettyCash"
        Me.gvPettyCash.OptionsBehavior.Editable = False
        Me.gvPettyCash.OptionsFind.AlwaysVisible = True
        Me.gvPettyCash.OptionsSelection.CheckBoxSelectorColumnWidth = 30
        Me.gvPettyCash.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvPettyCash.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvPettyCash.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvPettyCash.OptionsView.EnableAppearanceEvenRow = True
        Me.gvPettyCash.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.btnViewNotes)
        Me.Panel1.Controls.Add(Me.txtCurrentSum)
        Me.Panel1.Controls.Add(Me.lblTotal)
        Me.Panel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel1.Name = "Panel1"
        '
        'btnViewNotes
        '
        resources.ApplyResources(Me.btnViewNotes, "btnViewNotes")
        Me.btnViewNotes.Name = "btnViewNotes"
        Me.btnViewNotes.UseVisualStyleBackColor = True
        '
        'txtCurrentSum
        '
        resources.ApplyResources(Me.txtCurrentSum, "txtCurrentSum")
        Me.txtCurrentSum.Name = "txtCurrentSum"
        Me.txtCurrentSum.ReadOnly = True
        '
        'lblTotal
        '
        resources.ApplyResources(Me.lblTotal, "lblTotal")
        Me.lblTotal.Name = "lblTotal"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnPreview, Me.tsBtnExport, Me.tsBtnCashIn, Me.tsBtnCashOut, Me.tsBtnOpenDrw, Me.tsBtnReport, Me.tsBtnSetting, Me.tsBtnClose})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnPreview
        '
        resources.ApplyResources(Me.tsBtnPreview, "tsBtnPreview")
        Me.tsBtnPreview.Image = My.Resources.Resources.Preview
        Me.tsBtnPreview.Name = "tsBtnPreview"
        '
        'tsBtnExport
        '
        resources.ApplyResources(Me.tsBtnExport, "tsBtnExport")
        Me.tsBtnExport.Image = My.Resources.Resources.save_32x32
        Me.tsBtnExport.Name = "tsBtnExport"
        '
        'tsBtnCashIn
        '
        resources.ApplyResources(Me.tsBtnCashIn, "tsBtnCashIn")
        Me.tsBtnCashIn.Image = My.Resources.Resources.down_arrow_32x32
        Me.tsBtnCashIn.Name = "tsBtnCashIn"
        '
        'tsBtnCashOut
        '
        resources.ApplyResources(Me.tsBtnCashOut, "tsBtnCashOut")
        Me.tsBtnCashOut.Image = My.Resources.Resources.up_arrow_32x32
        Me.tsBtnCashOut.Name = "tsBtnCashOut"
        '
        'tsBtnOpenDrw
        '
        resources.ApplyResources(Me.tsBtnOpenDrw, "tsBtnOpenDrw")
        Me.tsBtnOpenDrw.Name = "tsBtnOpenDrw"
        '
        'tsBtnReport
        '
        Me.tsBtnReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PettyCashReportToolStripMenuItem, Me.ToolStripMenuItem1, Me.PettyCashWeeklyReportsToolStripMenuItem, Me.PettyCashMonthlyReportsToolStripMenuItem1, Me.CloseShiftSummaryReportToolStripMenuItem, Me.ZReportToolStripMenuItem})
        resources.ApplyResources(Me.tsBtnReport, "tsBtnReport")
        Me.tsBtnReport.Name = "tsBtnReport"
        '
        'PettyCashReportToolStripMenuItem
        '
        resources.ApplyResources(Me.PettyCashReportToolStripMenuItem, "PettyCashReportToolStripMenuItem")
        Me.PettyCashReportToolStripMenuItem.Name = "PettyCashReportToolStripMenuItem"
        '
        'ToolStripMenuItem1
        '
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'PettyCashWeeklyReportsToolStripMenuItem
        '
        resources.ApplyResources(Me.PettyCashWeeklyReportsToolStripMenuItem, "PettyCashWeeklyReportsToolStripMenuItem")
        Me.PettyCashWeeklyReportsToolStripMenuItem.Name = "PettyCashWeeklyReportsToolStripMenuItem"
        '
        'PettyCashMonthlyReportsToolStripMenuItem1
        '
        resources.ApplyResources(Me.PettyCashMonthlyReportsToolStripMenuItem1, "PettyCashMonthlyReportsToolStripMenuItem1")
        Me.PettyCashMonthlyReportsToolStripMenuItem1.Name = "PettyCashMonthlyReportsToolStripMenuItem1"
        '
        'CloseShiftSummaryReportToolStripMenuItem
        '
        resources.ApplyResources(Me.CloseShiftSummaryReportToolStripMenuItem, "CloseShiftSummaryReportToolStripMenuItem")
        Me.CloseShiftSummaryReportToolStripMenuItem.Name = "CloseShiftSummaryReportToolStripMenuItem"
        '
        'ZReportToolStripMenuItem
        '
        Me.ZReportToolStripMenuItem.Name = "ZReportToolStripMenuItem"
        resources.ApplyResources(Me.ZReportToolStripMenuItem, "ZReportToolStripMenuItem")
        '
        'tsBtnSetting
        '
        resources.ApplyResources(Me.tsBtnSetting, "tsBtnSetting")
        Me.tsBtnSetting.Name = "tsBtnSetting"
        '
        'tsBtnClose
        '
        resources.ApplyResources(Me.tsBtnClose, "tsBtnClose")
        Me.tsBtnClose.Name = "tsBtnClose"
        '
        'frmPettyCash3x
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmPettyCash3x"
        Me.TopMost = True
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
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.gcPettyCash, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPettyCash, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtPIC As System.Windows.Forms.TextBox
    Friend WithEvents saveFileDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents txtCurrentSum As System.Windows.Forms.TextBox
    Friend WithEvents dtpPettyCashto As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpPettyCashFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cboReportDay As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboCustomType As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboPettyCashAcc As System.Windows.Forms.ComboBox
    Friend WithEvents cboCashOutAcc As System.Windows.Forms.ComboBox
    Friend WithEvents btnViewNotes As System.Windows.Forms.Button
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnPreview As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnCashIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnCashOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnOpenDrw As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnSetting As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtDesc As System.Windows.Forms.TextBox
    Friend WithEvents tsBtnReport As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents PettyCashReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PettyCashWeeklyReportsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PettyCashMonthlyReportsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseShiftSummaryReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnRefreshPettyCashCache As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents gcPettyCash As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPettyCash As DevExpress.XtraGrid.Views.Grid.GridView
End Class
