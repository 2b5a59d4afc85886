<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccAPCNList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAccAPCNList))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tGeneral = New System.Windows.Forms.TabPage()
        Me.chkDate = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtCNNo = New System.Windows.Forms.TextBox()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.gcCNList = New DevExpress.XtraGrid.GridControl()
        Me.gvCNList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.dgwCreditNoteDtl = New System.Windows.Forms.DataGridView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.NewCreditNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintCreditNoteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LayoutSharedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tGeneral.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.gcCNList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvCNList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgwCreditNoteDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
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
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.TabControl1)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.btnDelete)
        Me.SplitContainer3.Panel2.Controls.Add(Me.btnSearch)
        Me.SplitContainer3.Panel2.Controls.Add(Me.btnOpen)
        Me.SplitContainer3.Panel2.Controls.Add(Me.btnReset)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tGeneral)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'tGeneral
        '
        Me.tGeneral.Controls.Add(Me.chkDate)
        Me.tGeneral.Controls.Add(Me.Label22)
        Me.tGeneral.Controls.Add(Me.Label10)
        Me.tGeneral.Controls.Add(Me.Label11)
        Me.tGeneral.Controls.Add(Me.dtpFrom)
        Me.tGeneral.Controls.Add(Me.dtpTo)
        Me.tGeneral.Controls.Add(Me.cboReportDay)
        Me.tGeneral.Controls.Add(Me.Label7)
        Me.tGeneral.Controls.Add(Me.txtCNNo)
        resources.ApplyResources(Me.tGeneral, "tGeneral")
        Me.tGeneral.Name = "tGeneral"
        Me.tGeneral.UseVisualStyleBackColor = True
        '
        'chkDate
        '
        resources.ApplyResources(Me.chkDate, "chkDate")
        Me.chkDate.Name = "chkDate"
        Me.chkDate.UseVisualStyleBackColor = True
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
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtCNNo
        '
        resources.ApplyResources(Me.txtCNNo, "txtCNNo")
        Me.txtCNNo.Name = "txtCNNo"
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Image = My.Resources.Resources.remove_event32
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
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
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcCNList)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.dgwCreditNoteDtl)
        Me.SplitContainer2.Panel2.Controls.Add(Me.StatusStrip1)
        '
        'gcCNList
        '
        resources.ApplyResources(Me.gcCNList, "gcCNList")
        Me.gcCNList.MainView = Me.gvCNList
        Me.gcCNList.Name = "gcCNList"
        Me.gcCNList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvCNList})
        '
        'gvCNList
        '
        Me.gvCNList.GridControl = Me.gcCNList
        Me.gvCNList.IndicatorWidth = 40
        Me.gvCNList.Name = "gvCNList"
        '
        'dgwCreditNoteDtl
        '
        Me.dgwCreditNoteDtl.AllowUserToAddRows = False
        Me.dgwCreditNoteDtl.AllowUserToDeleteRows = False
        Me.dgwCreditNoteDtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.dgwCreditNoteDtl, "dgwCreditNoteDtl")
        Me.dgwCreditNoteDtl.Name = "dgwCreditNoteDtl"
        Me.dgwCreditNoteDtl.ReadOnly = True
        Me.dgwCreditNoteDtl.RowHeadersVisible = False
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AllowMerge = False
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewCreditNoteToolStripMenuItem, Me.tsBtnPrint})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'NewCreditNoteToolStripMenuItem
        '
        Me.NewCreditNoteToolStripMenuItem.Image = My.Resources.Resources.new_doc
        resources.ApplyResources(Me.NewCreditNoteToolStripMenuItem, "NewCreditNoteToolStripMenuItem")
        Me.NewCreditNoteToolStripMenuItem.Name = "NewCreditNoteToolStripMenuItem"
        '
        'tsBtnPrint
        '
        Me.tsBtnPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintCreditNoteToolStripMenuItem, Me.LayoutSharedToolStripMenuItem})
        resources.ApplyResources(Me.tsBtnPrint, "tsBtnPrint")
        Me.tsBtnPrint.Name = "tsBtnPrint"
        '
        'PrintCreditNoteToolStripMenuItem
        '
        Me.PrintCreditNoteToolStripMenuItem.Name = "PrintCreditNoteToolStripMenuItem"
        resources.ApplyResources(Me.PrintCreditNoteToolStripMenuItem, "PrintCreditNoteToolStripMenuItem")
        '
        'LayoutSharedToolStripMenuItem
        '
        Me.LayoutSharedToolStripMenuItem.Name = "LayoutSharedToolStripMenuItem"
        resources.ApplyResources(Me.LayoutSharedToolStripMenuItem, "LayoutSharedToolStripMenuItem")
        '
        'frmAccAPCNList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmAccAPCNList"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tGeneral.ResumeLayout(False)
        Me.tGeneral.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.gcCNList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvCNList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgwCreditNoteDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tGeneral As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCNNo As System.Windows.Forms.TextBox
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgwCreditNoteDtl As System.Windows.Forms.DataGridView
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents NewCreditNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboReportDay As System.Windows.Forms.ComboBox
    Friend WithEvents gcCNList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvCNList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents chkDate As System.Windows.Forms.CheckBox
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintCreditNoteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LayoutSharedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
End Class
