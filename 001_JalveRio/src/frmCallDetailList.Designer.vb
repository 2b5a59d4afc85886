<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCallDetailList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCallDetailList))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.gcCDR = New DevExpress.XtraGrid.GridControl()
        Me.gvCDR = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.gcContactGroup = New DevExpress.XtraGrid.GridControl()
        Me.gvContactGroup = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcCustomRemark = New DevExpress.XtraGrid.GridControl()
        Me.gvCustomRemark = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpReceiptFrom = New System.Windows.Forms.DateTimePicker()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.dtpReceiptTo = New System.Windows.Forms.DateTimePicker()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.txtCustomer = New System.Windows.Forms.TextBox()
        Me.btnOpenContact = New System.Windows.Forms.Button()
        Me.btnSearchCustomer = New System.Windows.Forms.Button()
        Me.txtDestNo = New System.Windows.Forms.TextBox()
        Me.chkDateStart = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkDateEnd = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboAdmin = New System.Windows.Forms.ComboBox()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsCall = New System.Windows.Forms.ToolStripButton()
        Me.tsReport = New System.Windows.Forms.ToolStripDropDownButton()
        Me.FilteredCDRToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FullCDRToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BottomToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.TopToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.RightToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.LeftToolStripPanel = New System.Windows.Forms.ToolStripPanel()
        Me.ContentPanel = New System.Windows.Forms.ToolStripContentPanel()
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.gcCDR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCDR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.gcContactGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContactGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcCustomRemark, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCustomRemark, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.gcCDR, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'gcCDR
        '
        resources.ApplyResources(Me.gcCDR, "gcCDR")
        Me.gcCDR.MainView = Me.gvCDR
        Me.gcCDR.Name = "gcCDR"
        Me.gcCDR.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvCDR})
        '
        'gvCDR
        '
        Me.gvCDR.Appearance.Row.Font = CType(resources.GetObject("gvCDR.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvCDR.Appearance.Row.Options.UseFont = True
        Me.gvCDR.GridControl = Me.gcCDR
        Me.gvCDR.Name = "gvCDR"
        Me.gvCDR.OptionsBehavior.Editable = False
        Me.gvCDR.OptionsFind.AlwaysVisible = True
        Me.gvCDR.OptionsPrint.PrintPreview = True
        Me.gvCDR.OptionsSelection.CheckBoxSelectorColumnWidth = 60
        Me.gvCDR.OptionsSelection.MultiSelect = True
        Me.gvCDR.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvCDR.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvCDR.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvCDR.OptionsView.ColumnAutoWidth = False
        Me.gvCDR.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.Button
        Me.gvCDR.OptionsView.ShowFooter = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.gcContactGroup)
        Me.Panel1.Controls.Add(Me.gcCustomRemark)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.dtpReceiptFrom)
        Me.Panel1.Controls.Add(Me.btnExport)
        Me.Panel1.Controls.Add(Me.dtpReceiptTo)
        Me.Panel1.Controls.Add(Me.btnReset)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.txtCustomer)
        Me.Panel1.Controls.Add(Me.btnOpenContact)
        Me.Panel1.Controls.Add(Me.btnSearchCustomer)
        Me.Panel1.Controls.Add(Me.txtDestNo)
        Me.Panel1.Controls.Add(Me.chkDateStart)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.chkDateEnd)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.cboAdmin)
        Me.Panel1.Controls.Add(Me.cboStatus)
        Me.Panel1.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'gcContactGroup
        '
        resources.ApplyResources(Me.gcContactGroup, "gcContactGroup")
        Me.gcContactGroup.MainView = Me.gvContactGroup
        Me.gcContactGroup.Name = "gcContactGroup"
        Me.gcContactGroup.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContactGroup})
        '
        'gvContactGroup
        '
        Me.gvContactGroup.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvContactGroup.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvContactGroup.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvContactGroup.Appearance.Row.Font = CType(resources.GetObject("gvContactGroup.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvContactGroup.Appearance.Row.Options.UseFont = True
        Me.gvContactGroup.GridControl = Me.gcContactGroup
        Me.gvContactGroup.Name = "gvContactGroup"
        Me.gvContactGroup.OptionsBehavior.Editable = False
        Me.gvContactGroup.OptionsCustomization.AllowFilter = False
        Me.gvContactGroup.OptionsPrint.PrintPreview = True
        Me.gvContactGroup.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvContactGroup.OptionsSelection.MultiSelect = True
        Me.gvContactGroup.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvContactGroup.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvContactGroup.OptionsView.ColumnAutoWidth = False
        Me.gvContactGroup.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvContactGroup.OptionsView.ShowGroupPanel = False
        '
        'gcCustomRemark
        '
        resources.ApplyResources(Me.gcCustomRemark, "gcCustomRemark")
        Me.gcCustomRemark.MainView = Me.gvCustomRemark
        Me.gcCustomRemark.Name = "gcCustomRemark"
        Me.gcCustomRemark.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvCustomRemark})
        '
        'gvCustomRemark
        '
        Me.gvCustomRemark.Appearance.EvenRow.BackColor = CType(resources.GetObject("gvCustomRemark.Appearance.EvenRow.BackColor"), System.Drawing.Color)
        Me.gvCustomRemark.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvCustomRemark.Appearance.Row.Font = CType(resources.GetObject("gvCustomRemark.Appearance.Row.Font"), System.Drawing.Font)
        Me.gvCustomRemark.Appearance.Row.Options.UseFont = True
        Me.gvCustomRemark.GridControl = Me.gcCustomRemark
        Me.gvCustomRemark.Name = "gvCustomRemark"
        Me.gvCustomRemark.OptionsBehavior.Editable = False
        Me.gvCustomRemark.OptionsCustomization.AllowFilter = False
        Me.gvCustomRemark.OptionsPrint.PrintPreview = True
        Me.gvCustomRemark.OptionsSelection.CheckBoxSelectorColumnWidth = 40
        Me.gvCustomRemark.OptionsSelection.MultiSelect = True
        Me.gvCustomRemark.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvCustomRemark.OptionsSelection.ResetSelectionClickOutsideCheckboxSelector = True
        Me.gvCustomRemark.OptionsView.ColumnAutoWidth = False
        Me.gvCustomRemark.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvCustomRemark.OptionsView.ShowGroupPanel = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'dtpReceiptFrom
        '
        resources.ApplyResources(Me.dtpReceiptFrom, "dtpReceiptFrom")
        Me.dtpReceiptFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptFrom.Name = "dtpReceiptFrom"
        '
        'btnExport
        '
        resources.ApplyResources(Me.btnExport, "btnExport")
        Me.btnExport.Image = My.Resources.Resources.print_32x32
        Me.btnExport.Name = "btnExport"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'dtpReceiptTo
        '
        resources.ApplyResources(Me.dtpReceiptTo, "dtpReceiptTo")
        Me.dtpReceiptTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpReceiptTo.Name = "dtpReceiptTo"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Image = My.Resources.Resources.undo_32x32
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Image = My.Resources.Resources.Preview
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'txtCustomer
        '
        resources.ApplyResources(Me.txtCustomer, "txtCustomer")
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.ReadOnly = True
        '
        'btnOpenContact
        '
        resources.ApplyResources(Me.btnOpenContact, "btnOpenContact")
        Me.btnOpenContact.Name = "btnOpenContact"
        Me.btnOpenContact.UseVisualStyleBackColor = True
        '
        'btnSearchCustomer
        '
        resources.ApplyResources(Me.btnSearchCustomer, "btnSearchCustomer")
        Me.btnSearchCustomer.Name = "btnSearchCustomer"
        Me.btnSearchCustomer.UseVisualStyleBackColor = True
        '
        'txtDestNo
        '
        resources.ApplyResources(Me.txtDestNo, "txtDestNo")
        Me.txtDestNo.Name = "txtDestNo"
        '
        'chkDateStart
        '
        resources.ApplyResources(Me.chkDateStart, "chkDateStart")
        Me.chkDateStart.Checked = True
        Me.chkDateStart.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDateStart.Name = "chkDateStart"
        Me.chkDateStart.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'chkDateEnd
        '
        resources.ApplyResources(Me.chkDateEnd, "chkDateEnd")
        Me.chkDateEnd.Checked = True
        Me.chkDateEnd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDateEnd.Name = "chkDateEnd"
        Me.chkDateEnd.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'cboAdmin
        '
        Me.cboAdmin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboAdmin, "cboAdmin")
        Me.cboAdmin.FormattingEnabled = True
        Me.cboAdmin.Items.AddRange(New Object() {resources.GetString("cboAdmin.Items"), resources.GetString("cboAdmin.Items1"), resources.GetString("cboAdmin.Items2"), resources.GetString("cboAdmin.Items3"), resources.GetString("cboAdmin.Items4"), resources.GetString("cboAdmin.Items5"), resources.GetString("cboAdmin.Items6")})
        Me.cboAdmin.Name = "cboAdmin"
        '
        'cboStatus
        '
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboStatus, "cboStatus")
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Items.AddRange(New Object() {resources.GetString("cboStatus.Items"), resources.GetString("cboStatus.Items1"), resources.GetString("cboStatus.Items2"), resources.GetString("cboStatus.Items3")})
        Me.cboStatus.Name = "cboStatus"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsCall, Me.tsReport})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsCall
        '
        resources.ApplyResources(Me.tsCall, "tsCall")
        Me.tsCall.Name = "tsCall"
        '
        'tsReport
        '
        Me.tsReport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FilteredCDRToolStripMenuItem, Me.FullCDRToolStripMenuItem})
        resources.ApplyResources(Me.tsReport, "tsReport")
        Me.tsReport.Name = "tsReport"
        '
        'FilteredCDRToolStripMenuItem
        '
        resources.ApplyResources(Me.FilteredCDRToolStripMenuItem, "FilteredCDRToolStripMenuItem")
        Me.FilteredCDRToolStripMenuItem.Name = "FilteredCDRToolStripMenuItem"
        '
        'FullCDRToolStripMenuItem
        '
        Me.FullCDRToolStripMenuItem.Name = "FullCDRToolStripMenuItem"
        resources.ApplyResources(Me.FullCDRToolStripMenuItem, "FullCDRToolStripMenuItem")
        '
        'BottomToolStripPanel
        '
        resources.ApplyResources(Me.BottomToolStripPanel, "BottomToolStripPanel")
        Me.BottomToolStripPanel.Name = "BottomToolStripPanel"
        Me.BottomToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.BottomToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'TopToolStripPanel
        '
        resources.ApplyResources(Me.TopToolStripPanel, "TopToolStripPanel")
        Me.TopToolStripPanel.Name = "TopToolStripPanel"
        Me.TopToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.TopToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'RightToolStripPanel
        '
        resources.ApplyResources(Me.RightToolStripPanel, "RightToolStripPanel")
        Me.RightToolStripPanel.Name = "RightToolStripPanel"
        Me.RightToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.RightToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'LeftToolStripPanel
        '
        resources.ApplyResources(Me.LeftToolStripPanel, "LeftToolStripPanel")
        Me.LeftToolStripPanel.Name = "LeftToolStripPanel"
        Me.LeftToolStripPanel.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.LeftToolStripPanel.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'ContentPanel
        '
        resources.ApplyResources(Me.ContentPanel, "ContentPanel")
        '
        'miniToolStrip
        '
        resources.ApplyResources(Me.miniToolStrip, "miniToolStrip")
        Me.miniToolStrip.CanOverflow = False
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.Name = "miniToolStrip"
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'frmCallDetailList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmCallDetailList"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.gcCDR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCDR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.gcContactGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContactGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcCustomRemark, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCustomRemark, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BottomToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents TopToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents RightToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents LeftToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ContentPanel As System.Windows.Forms.ToolStripContentPanel
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents dtpReceiptFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents dtpReceiptTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents btnOpenContact As System.Windows.Forms.Button
    Public WithEvents btnSearchCustomer As System.Windows.Forms.Button
    Friend WithEvents txtDestNo As System.Windows.Forms.TextBox
    Friend WithEvents chkDateStart As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkDateEnd As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cboAdmin As System.Windows.Forms.ComboBox
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsCall As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsReport As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents FilteredCDRToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FullCDRToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miniToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents gcCDR As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvCDR As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents gcCustomRemark As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvCustomRemark As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcContactGroup As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContactGroup As DevExpress.XtraGrid.Views.Grid.GridView
End Class
