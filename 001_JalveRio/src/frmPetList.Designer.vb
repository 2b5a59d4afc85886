<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPetList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPetList))
        Me.gcPet = New DevExpress.XtraGrid.GridControl()
        Me.gvPet = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnEditPet = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnNewPet = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.Welsalix3xDataSet = New JalveRio.welsalix3xDataSet()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.p_SearchRecurr = New System.Windows.Forms.Panel()
        Me.cboStatus_search = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkDateEnd = New System.Windows.Forms.CheckBox()
        Me.nuDaysMin = New System.Windows.Forms.NumericUpDown()
        Me.btnFilter = New System.Windows.Forms.Button()
        Me.dtpSearchEndDate = New System.Windows.Forms.DateTimePicker()
        Me.chkDaysLeft = New System.Windows.Forms.CheckBox()
        Me.nuDaysMax = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.gcContact = New DevExpress.XtraGrid.GridControl()
        Me.gvContact = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.gcPet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvPet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.p_SearchRecurr.SuspendLayout()
        CType(Me.nuDaysMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nuDaysMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcContact, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvContact, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcPet
        '
        Me.gcPet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcPet.Location = New System.Drawing.Point(0, 0)
        Me.gcPet.MainView = Me.gvPet
        Me.gcPet.Name = "gcPet"
        Me.gcPet.Size = New System.Drawing.Size(1255, 493)
        Me.gcPet.TabIndex = 0
        Me.gcPet.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvPet})
        '
        'gvPet
        '
        Me.gvPet.GridControl = Me.gcPet
        Me.gvPet.Name = "gvPet"
        Me.gvPet.OptionsBehavior.Editable = False
        Me.gvPet.OptionsFilter.UseNewCustomFilterDialog = True
        Me.gvPet.OptionsFind.AlwaysVisible = True
        Me.gvPet.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.SmartTag
        Me.gvPet.OptionsView.ShowAutoFilterRow = True
        Me.gvPet.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.ShowAlways
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnEditPet, Me.tsBtnNewPet, Me.ToolStripButton2, Me.tsBtnDelete})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1284, 39)
        Me.ToolStrip1.TabIndex = 1
        '
        'tsBtnEditPet
        '
        Me.tsBtnEditPet.Image = My.Resources.Resources.screwdriver_32
        Me.tsBtnEditPet.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnEditPet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnEditPet.Name = "tsBtnEditPet"
        Me.tsBtnEditPet.Size = New System.Drawing.Size(88, 36)
        Me.tsBtnEditPet.Text = "Edit Pet"
        '
        'tsBtnNewPet
        '
        Me.tsBtnNewPet.Image = My.Resources.Resources.new_doc
        Me.tsBtnNewPet.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnNewPet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnNewPet.Name = "tsBtnNewPet"
        Me.tsBtnNewPet.Size = New System.Drawing.Size(92, 36)
        Me.tsBtnNewPet.Text = "New Pet"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = My.Resources.Resources.check_4
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(101, 36)
        Me.ToolStripButton2.Text = "Use / Pick"
        '
        'tsBtnDelete
        '
        Me.tsBtnDelete.Font = New System.Drawing.Font("Segoe UI", 9.75!)
        Me.tsBtnDelete.Image = My.Resources.Resources.page_table_close_32
        Me.tsBtnDelete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnDelete.Name = "tsBtnDelete"
        Me.tsBtnDelete.Size = New System.Drawing.Size(81, 36)
        Me.tsBtnDelete.Text = "Delete"
        '
        'Welsalix3xDataSet
        '
        Me.Welsalix3xDataSet.DataSetName = "welsalix3xDataSet"
        Me.Welsalix3xDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 39)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.p_SearchRecurr)
        Me.SplitContainer1.Panel1.Controls.Add(Me.gcContact)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcPet)
        Me.SplitContainer1.Size = New System.Drawing.Size(1284, 493)
        Me.SplitContainer1.SplitterDistance = 25
        Me.SplitContainer1.TabIndex = 1
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(31, 155)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(269, 418)
        Me.FlowLayoutPanel1.TabIndex = 1
        '
        'p_SearchRecurr
        '
        Me.p_SearchRecurr.Controls.Add(Me.cboStatus_search)
        Me.p_SearchRecurr.Controls.Add(Me.Label1)
        Me.p_SearchRecurr.Controls.Add(Me.chkDateEnd)
        Me.p_SearchRecurr.Controls.Add(Me.nuDaysMin)
        Me.p_SearchRecurr.Controls.Add(Me.btnFilter)
        Me.p_SearchRecurr.Controls.Add(Me.dtpSearchEndDate)
        Me.p_SearchRecurr.Controls.Add(Me.chkDaysLeft)
        Me.p_SearchRecurr.Controls.Add(Me.nuDaysMax)
        Me.p_SearchRecurr.Controls.Add(Me.Label6)
        Me.p_SearchRecurr.Dock = System.Windows.Forms.DockStyle.Top
        Me.p_SearchRecurr.Location = New System.Drawing.Point(0, 0)
        Me.p_SearchRecurr.Name = "p_SearchRecurr"
        Me.p_SearchRecurr.Size = New System.Drawing.Size(25, 82)
        Me.p_SearchRecurr.TabIndex = 150
        '
        'cboStatus_search
        '
        Me.cboStatus_search.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus_search.FormattingEnabled = True
        Me.cboStatus_search.Items.AddRange(New Object() {"", "close", "open"})
        Me.cboStatus_search.Location = New System.Drawing.Point(100, 55)
        Me.cboStatus_search.Name = "cboStatus_search"
        Me.cboStatus_search.Size = New System.Drawing.Size(200, 21)
        Me.cboStatus_search.TabIndex = 20
        Me.cboStatus_search.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(14, 59)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Status"
        Me.Label1.Visible = False
        '
        'chkDateEnd
        '
        Me.chkDateEnd.AutoSize = True
        Me.chkDateEnd.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkDateEnd.Location = New System.Drawing.Point(17, 31)
        Me.chkDateEnd.Name = "chkDateEnd"
        Me.chkDateEnd.Size = New System.Drawing.Size(71, 17)
        Me.chkDateEnd.TabIndex = 18
        Me.chkDateEnd.Text = "Date End"
        Me.chkDateEnd.UseVisualStyleBackColor = True
        Me.chkDateEnd.Visible = False
        '
        'nuDaysMin
        '
        Me.nuDaysMin.Location = New System.Drawing.Point(100, 6)
        Me.nuDaysMin.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuDaysMin.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.nuDaysMin.Name = "nuDaysMin"
        Me.nuDaysMin.Size = New System.Drawing.Size(72, 20)
        Me.nuDaysMin.TabIndex = 11
        Me.nuDaysMin.Visible = False
        '
        'btnFilter
        '
        Me.btnFilter.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btnFilter.Location = New System.Drawing.Point(452, 5)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(100, 40)
        Me.btnFilter.TabIndex = 3
        Me.btnFilter.Text = "Search"
        Me.btnFilter.UseVisualStyleBackColor = True
        '
        'dtpSearchEndDate
        '
        Me.dtpSearchEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpSearchEndDate.Location = New System.Drawing.Point(100, 29)
        Me.dtpSearchEndDate.Name = "dtpSearchEndDate"
        Me.dtpSearchEndDate.Size = New System.Drawing.Size(200, 20)
        Me.dtpSearchEndDate.TabIndex = 17
        Me.dtpSearchEndDate.Visible = False
        '
        'chkDaysLeft
        '
        Me.chkDaysLeft.AutoSize = True
        Me.chkDaysLeft.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.chkDaysLeft.Location = New System.Drawing.Point(17, 8)
        Me.chkDaysLeft.Name = "chkDaysLeft"
        Me.chkDaysLeft.Size = New System.Drawing.Size(70, 17)
        Me.chkDaysLeft.TabIndex = 12
        Me.chkDaysLeft.Text = "Days Min"
        Me.chkDaysLeft.UseVisualStyleBackColor = True
        Me.chkDaysLeft.Visible = False
        '
        'nuDaysMax
        '
        Me.nuDaysMax.Location = New System.Drawing.Point(238, 6)
        Me.nuDaysMax.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.nuDaysMax.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.nuDaysMax.Name = "nuDaysMax"
        Me.nuDaysMax.Size = New System.Drawing.Size(62, 20)
        Me.nuDaysMax.TabIndex = 13
        Me.nuDaysMax.Value = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nuDaysMax.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(178, 9)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Days Max"
        Me.Label6.Visible = False
        '
        'gcContact
        '
        Me.gcContact.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.gcContact.Location = New System.Drawing.Point(0, 89)
        Me.gcContact.MainView = Me.gvContact
        Me.gcContact.Name = "gcContact"
        Me.gcContact.Size = New System.Drawing.Size(25, 404)
        Me.gcContact.TabIndex = 149
        Me.gcContact.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvContact})
        Me.gcContact.Visible = False
        '
        'gvContact
        '
        Me.gvContact.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.gvContact.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvContact.GridControl = Me.gcContact
        Me.gvContact.IndicatorWidth = 35
        Me.gvContact.Name = "gvContact"
        Me.gvContact.OptionsBehavior.Editable = False
        Me.gvContact.OptionsFind.AlwaysVisible = True
        Me.gvContact.OptionsSelection.CheckBoxSelectorColumnWidth = 20
        Me.gvContact.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvContact.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvContact.OptionsView.EnableAppearanceEvenRow = True
        Me.gvContact.OptionsView.ShowFooter = True
        '
        'frmPetList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1284, 532)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPetList"
        Me.Text = "Pets List"
        CType(Me.gcPet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvPet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.Welsalix3xDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.p_SearchRecurr.ResumeLayout(False)
        Me.p_SearchRecurr.PerformLayout()
        CType(Me.nuDaysMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nuDaysMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcContact, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvContact, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnEditPet As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnNewPet As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents gcPet As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvPet As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Welsalix3xDataSet As JalveRio.welsalix3xDataSet
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents gcContact As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvContact As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents p_SearchRecurr As System.Windows.Forms.Panel
    Friend WithEvents cboStatus_search As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkDateEnd As System.Windows.Forms.CheckBox
    Friend WithEvents nuDaysMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents dtpSearchEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkDaysLeft As System.Windows.Forms.CheckBox
    Friend WithEvents nuDaysMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
