<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAttendanceList3x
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
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAttendanceList3x))
		Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
		Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
		Me.Panel2 = New System.Windows.Forms.Panel()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.listEmployeeDepartment = New System.Windows.Forms.ListBox()
		Me.lblReupload = New System.Windows.Forms.Label()
		Me.gcAttnDtl = New DevExpress.XtraGrid.GridControl()
		Me.gvAttnDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
		Me.btnReupload = New System.Windows.Forms.Button()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.dtpAttnFrom = New System.Windows.Forms.DateTimePicker()
		Me.lstEmployee = New System.Windows.Forms.ListBox()
		Me.btnSearch = New System.Windows.Forms.Button()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.dtpAttnto = New System.Windows.Forms.DateTimePicker()
		Me.btnSelectAll = New System.Windows.Forms.Button()
		Me.btnClear = New System.Windows.Forms.Button()
		Me.btnSummarize = New System.Windows.Forms.Button()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.txtTotalOut = New System.Windows.Forms.TextBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.txtTotal = New System.Windows.Forms.TextBox()
		Me.btnPrint = New System.Windows.Forms.Button()
		Me.txtTotalIn = New System.Windows.Forms.TextBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.gcAttnList = New DevExpress.XtraGrid.GridControl()
		Me.gvAttnList = New DevExpress.XtraGrid.Views.Grid.GridView()
		Me.AttMnuStrip1 = New System.Windows.Forms.MenuStrip()
		Me.ReportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.SummarizedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.ExportRawDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
		Me.tReupload = New System.Windows.Forms.Timer(Me.components)
		Me.ToolStripContainer1.ContentPanel.SuspendLayout
		Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout
		Me.ToolStripContainer1.SuspendLayout
		Me.TableLayoutPanel2.SuspendLayout
		Me.Panel2.SuspendLayout
		CType(Me.gcAttnDtl,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.gvAttnDtl,System.ComponentModel.ISupportInitialize).BeginInit
		Me.Panel1.SuspendLayout
		CType(Me.gcAttnList,System.ComponentModel.ISupportInitialize).BeginInit
		CType(Me.gvAttnList,System.ComponentModel.ISupportInitialize).BeginInit
		Me.AttMnuStrip1.SuspendLayout
		Me.SuspendLayout
		'
		'ToolStripContainer1
		'
		'
		'ToolStripContainer1.ContentPanel
		'
		Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TableLayoutPanel2)
		resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
		resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
		Me.ToolStripContainer1.Name = "ToolStripContainer1"
		'
		'ToolStripContainer1.TopToolStripPanel
		'
		Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.AttMnuStrip1)
		'
		'TableLayoutPanel2
		'
		resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
		Me.TableLayoutPanel2.Controls.Add(Me.Panel2, 0, 0)
		Me.TableLayoutPanel2.Controls.Add(Me.Panel1, 0, 3)
		Me.TableLayoutPanel2.Controls.Add(Me.gcAttnList, 0, 1)
		Me.TableLayoutPanel2.Controls.Add(Me.gcAttnDtl, 0, 2)
		Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
		'
		'Panel2
		'
		Me.Panel2.Controls.Add(Me.Label7)
		Me.Panel2.Controls.Add(Me.listEmployeeDepartment)
		Me.Panel2.Controls.Add(Me.lblReupload)
		Me.Panel2.Controls.Add(Me.btnReupload)
		Me.Panel2.Controls.Add(Me.Label4)
		Me.Panel2.Controls.Add(Me.Label1)
		Me.Panel2.Controls.Add(Me.dtpAttnFrom)
		Me.Panel2.Controls.Add(Me.lstEmployee)
		Me.Panel2.Controls.Add(Me.btnSearch)
		Me.Panel2.Controls.Add(Me.Label5)
		Me.Panel2.Controls.Add(Me.dtpAttnto)
		Me.Panel2.Controls.Add(Me.btnSelectAll)
		Me.Panel2.Controls.Add(Me.btnClear)
		Me.Panel2.Controls.Add(Me.btnSummarize)
		resources.ApplyResources(Me.Panel2, "Panel2")
		Me.Panel2.Name = "Panel2"
		'
		'Label7
		'
		resources.ApplyResources(Me.Label7, "Label7")
		Me.Label7.Name = "Label7"
		'
		'listEmployeeDepartment
		'
		Me.listEmployeeDepartment.FormattingEnabled = true
		resources.ApplyResources(Me.listEmployeeDepartment, "listEmployeeDepartment")
		Me.listEmployeeDepartment.Name = "listEmployeeDepartment"
		Me.listEmployeeDepartment.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
		'
		'lblReupload
		'
		resources.ApplyResources(Me.lblReupload, "lblReupload")
		Me.lblReupload.Name = "lblReupload"
		'
		'gcAttnDtl
		'
		resources.ApplyResources(Me.gcAttnDtl, "gcAttnDtl")
		Me.gcAttnDtl.MainView = Me.gvAttnDtl
		Me.gcAttnDtl.Name = "gcAttnDtl"
		Me.gcAttnDtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAttnDtl})
		'
		'gvAttnDtl
		'
		Me.gvAttnDtl.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvAttnDtl.Appearance.EvenRow.BackColor"),System.Drawing.Color)
		Me.gvAttnDtl.Appearance.EvenRow.Options.UseBackColor = true
		Me.gvAttnDtl.GridControl = Me.gcAttnDtl
		Me.gvAttnDtl.IndicatorWidth = 30
		Me.gvAttnDtl.Name = "gvAttnDtl"
		Me.gvAttnDtl.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[True]
		Me.gvAttnDtl.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
		Me.gvAttnDtl.OptionsBehavior.Editable = false
		Me.gvAttnDtl.OptionsSelection.CheckBoxSelectorColumnWidth = 30
		Me.gvAttnDtl.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[True]
		Me.gvAttnDtl.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[True]
		Me.gvAttnDtl.OptionsView.EnableAppearanceEvenRow = true
		Me.gvAttnDtl.OptionsView.ShowAutoFilterRow = true
		Me.gvAttnDtl.OptionsView.ShowGroupPanel = false
		'
		'btnReupload
		'
		resources.ApplyResources(Me.btnReupload, "btnReupload")
		Me.btnReupload.Name = "btnReupload"
		Me.btnReupload.UseVisualStyleBackColor = true
		'
		'Label4
		'
		resources.ApplyResources(Me.Label4, "Label4")
		Me.Label4.Name = "Label4"
		'
		'Label1
		'
		resources.ApplyResources(Me.Label1, "Label1")
		Me.Label1.Name = "Label1"
		'
		'dtpAttnFrom
		'
		resources.ApplyResources(Me.dtpAttnFrom, "dtpAttnFrom")
		Me.dtpAttnFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpAttnFrom.Name = "dtpAttnFrom"
		'
		'lstEmployee
		'
		Me.lstEmployee.FormattingEnabled = true
		resources.ApplyResources(Me.lstEmployee, "lstEmployee")
		Me.lstEmployee.Name = "lstEmployee"
		Me.lstEmployee.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
		'
		'btnSearch
		'
		resources.ApplyResources(Me.btnSearch, "btnSearch")
		Me.btnSearch.Name = "btnSearch"
		Me.btnSearch.UseVisualStyleBackColor = true
		'
		'Label5
		'
		resources.ApplyResources(Me.Label5, "Label5")
		Me.Label5.Name = "Label5"
		'
		'dtpAttnto
		'
		resources.ApplyResources(Me.dtpAttnto, "dtpAttnto")
		Me.dtpAttnto.Format = System.Windows.Forms.DateTimePickerFormat.Custom
		Me.dtpAttnto.Name = "dtpAttnto"
		'
		'btnSelectAll
		'
		resources.ApplyResources(Me.btnSelectAll, "btnSelectAll")
		Me.btnSelectAll.Name = "btnSelectAll"
		Me.btnSelectAll.UseVisualStyleBackColor = true
		'
		'btnClear
		'
		resources.ApplyResources(Me.btnClear, "btnClear")
		Me.btnClear.Name = "btnClear"
		Me.btnClear.UseVisualStyleBackColor = true
		'
		'btnSummarize
		'
		resources.ApplyResources(Me.btnSummarize, "btnSummarize")
		Me.btnSummarize.Name = "btnSummarize"
		Me.btnSummarize.UseVisualStyleBackColor = true
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.txtTotalOut)
		Me.Panel1.Controls.Add(Me.Label2)
		Me.Panel1.Controls.Add(Me.txtTotal)
		Me.Panel1.Controls.Add(Me.btnPrint)
		Me.Panel1.Controls.Add(Me.txtTotalIn)
		Me.Panel1.Controls.Add(Me.Label3)
		Me.Panel1.Controls.Add(Me.Label6)
		resources.ApplyResources(Me.Panel1, "Panel1")
		Me.Panel1.Name = "Panel1"
		'
		'txtTotalOut
		'
		resources.ApplyResources(Me.txtTotalOut, "txtTotalOut")
		Me.txtTotalOut.Name = "txtTotalOut"
		Me.txtTotalOut.ReadOnly = true
		'
		'Label2
		'
		resources.ApplyResources(Me.Label2, "Label2")
		Me.Label2.Name = "Label2"
		'
		'txtTotal
		'
		resources.ApplyResources(Me.txtTotal, "txtTotal")
		Me.txtTotal.Name = "txtTotal"
		Me.txtTotal.ReadOnly = true
		'
		'btnPrint
		'
		Me.btnPrint.Image = My.Resources.Resources.print_32x32
		resources.ApplyResources(Me.btnPrint, "btnPrint")
		Me.btnPrint.Name = "btnPrint"
		Me.btnPrint.UseVisualStyleBackColor = true
		'
		'txtTotalIn
		'
		resources.ApplyResources(Me.txtTotalIn, "txtTotalIn")
		Me.txtTotalIn.Name = "txtTotalIn"
		Me.txtTotalIn.ReadOnly = true
		'
		'Label3
		'
		resources.ApplyResources(Me.Label3, "Label3")
		Me.Label3.Name = "Label3"
		'
		'Label6
		'
		resources.ApplyResources(Me.Label6, "Label6")
		Me.Label6.Name = "Label6"
		'
		'gcAttnList
		'
		resources.ApplyResources(Me.gcAttnList, "gcAttnList")
		Me.gcAttnList.MainView = Me.gvAttnList
		Me.gcAttnList.Name = "gcAttnList"
		Me.gcAttnList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAttnList})
		'
		'gvAttnList
		'
		Me.gvAttnList.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvAttnList.Appearance.EvenRow.BackColor"),System.Drawing.Color)
		Me.gvAttnList.Appearance.EvenRow.Options.UseBackColor = true
		Me.gvAttnList.GridControl = Me.gcAttnList
		Me.gvAttnList.IndicatorWidth = 30
		Me.gvAttnList.Name = "gvAttnList"
		Me.gvAttnList.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[True]
		Me.gvAttnList.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
		Me.gvAttnList.OptionsBehavior.Editable = false
		Me.gvAttnList.OptionsSelection.CheckBoxSelectorColumnWidth = 30
		Me.gvAttnList.OptionsSelection.ShowCheckBoxSelectorInColumnHeader = DevExpress.Utils.DefaultBoolean.[True]
		Me.gvAttnList.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[True]
		Me.gvAttnList.OptionsView.EnableAppearanceEvenRow = true
		Me.gvAttnList.OptionsView.ShowAutoFilterRow = true
		Me.gvAttnList.OptionsView.ShowGroupPanel = false
		'
		'AttMnuStrip1
		'
		Me.AttMnuStrip1.AllowMerge = false
		resources.ApplyResources(Me.AttMnuStrip1, "AttMnuStrip1")
		Me.AttMnuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReportToolStripMenuItem, Me.PrintToolStripMenuItem})
		Me.AttMnuStrip1.Name = "AttMnuStrip1"
		'
		'ReportToolStripMenuItem
		'
		Me.ReportToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SummarizedToolStripMenuItem, Me.ExportRawDataToolStripMenuItem})
		Me.ReportToolStripMenuItem.Image = My.Resources.Resources.notebook_32x32
		resources.ApplyResources(Me.ReportToolStripMenuItem, "ReportToolStripMenuItem")
		Me.ReportToolStripMenuItem.Name = "ReportToolStripMenuItem"
		'
		'SummarizedToolStripMenuItem
		'
		Me.SummarizedToolStripMenuItem.Name = "SummarizedToolStripMenuItem"
		resources.ApplyResources(Me.SummarizedToolStripMenuItem, "SummarizedToolStripMenuItem")
		'
		'ExportRawDataToolStripMenuItem
		'
		Me.ExportRawDataToolStripMenuItem.Name = "ExportRawDataToolStripMenuItem"
		resources.ApplyResources(Me.ExportRawDataToolStripMenuItem, "ExportRawDataToolStripMenuItem")
		'
		'PrintToolStripMenuItem
		'
		Me.PrintToolStripMenuItem.Image = My.Resources.Resources.print_32x32
		resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
		Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
		'
		'tReupload
		'
		'
		'frmAttendanceList3x
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.ToolStripContainer1)
		Me.MainMenuStrip = Me.AttMnuStrip1
		Me.Name = "frmAttendanceList3x"
		Me.TopMost = true
		Me.ToolStripContainer1.ContentPanel.ResumeLayout(false)
		Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(false)
		Me.ToolStripContainer1.ResumeLayout(false)
		Me.ToolStripContainer1.PerformLayout
		Me.TableLayoutPanel2.ResumeLayout(false)
		Me.Panel2.ResumeLayout(false)
		Me.Panel2.PerformLayout
		CType(Me.gcAttnDtl,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.gvAttnDtl,System.ComponentModel.ISupportInitialize).EndInit
		Me.Panel1.ResumeLayout(false)
		Me.Panel1.PerformLayout
		CType(Me.gcAttnList,System.ComponentModel.ISupportInitialize).EndInit
		CType(Me.gvAttnList,System.ComponentModel.ISupportInitialize).EndInit
		Me.AttMnuStrip1.ResumeLayout(false)
		Me.AttMnuStrip1.PerformLayout
		Me.ResumeLayout(false)

End Sub
	Friend WithEvents dtpAttnto As System.Windows.Forms.DateTimePicker
	Friend WithEvents dtpAttnFrom As System.Windows.Forms.DateTimePicker
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents lstEmployee As System.Windows.Forms.ListBox
	Friend WithEvents btnSearch As System.Windows.Forms.Button
	Friend WithEvents btnSummarize As System.Windows.Forms.Button
	Friend WithEvents AttMnuStrip1 As System.Windows.Forms.MenuStrip
	Friend WithEvents ReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents SummarizedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents ExportRawDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents btnClear As System.Windows.Forms.Button
	Friend WithEvents btnSelectAll As System.Windows.Forms.Button
	Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
	Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents txtTotalOut As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents txtTotal As System.Windows.Forms.TextBox
	Friend WithEvents btnPrint As System.Windows.Forms.Button
	Friend WithEvents txtTotalIn As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnReupload As System.Windows.Forms.Button
    Friend WithEvents lblReupload As System.Windows.Forms.Label
    Public WithEvents tReupload As System.Windows.Forms.Timer
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents listEmployeeDepartment As System.Windows.Forms.ListBox
	Friend WithEvents gcAttnList As DevExpress.XtraGrid.GridControl
	Friend WithEvents gvAttnList As DevExpress.XtraGrid.Views.Grid.GridView
	Friend WithEvents gcAttnDtl As DevExpress.XtraGrid.GridControl
	Friend WithEvents gvAttnDtl As DevExpress.XtraGrid.Views.Grid.GridView
End Class
