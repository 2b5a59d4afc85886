<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeneralLedger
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeneralLedger))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.leAcctype = New DevExpress.XtraEditors.LookUpEdit()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.leRef = New DevExpress.XtraEditors.LookUpEdit()
        Me.btnOpenDoc = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.chkEdit = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.cboReportDay = New System.Windows.Forms.ComboBox()
        Me.chkDateSelection = New System.Windows.Forms.CheckBox()
        Me.btnDtl = New System.Windows.Forms.Button()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.leAcc = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcGL = New DevExpress.XtraGrid.GridControl()
        Me.gvGL = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.chkShowZero = New System.Windows.Forms.CheckBox()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.leAcctype.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leRef.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.leAcc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcGL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvGL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkShowZero)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.leAcctype)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.leRef)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnOpenDoc)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnDelete)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkEdit)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label22)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label11)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpFrom)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dtpTo)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboReportDay)
        Me.SplitContainer1.Panel1.Controls.Add(Me.chkDateSelection)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnDtl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnUpdate)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSearch)
        Me.SplitContainer1.Panel1.Controls.Add(Me.leAcc)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcGL)
        Me.SplitContainer1.Panel2.Controls.Add(Me.StatusStrip1)
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'leAcctype
        '
        resources.ApplyResources(Me.leAcctype, "leAcctype")
        Me.leAcctype.Name = "leAcctype"
        Me.leAcctype.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leAcctype.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leAcctype.Properties.NullText = resources.GetString("leAcctype.Properties.NullText")
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'leRef
        '
        resources.ApplyResources(Me.leRef, "leRef")
        Me.leRef.Name = "leRef"
        Me.leRef.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leRef.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leRef.Properties.NullText = resources.GetString("leRef.Properties.NullText")
        '
        'btnOpenDoc
        '
        resources.ApplyResources(Me.btnOpenDoc, "btnOpenDoc")
        Me.btnOpenDoc.Name = "btnOpenDoc"
        Me.btnOpenDoc.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'chkEdit
        '
        resources.ApplyResources(Me.chkEdit, "chkEdit")
        Me.chkEdit.Name = "chkEdit"
        Me.chkEdit.UseVisualStyleBackColor = True
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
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
        'chkDateSelection
        '
        resources.ApplyResources(Me.chkDateSelection, "chkDateSelection")
        Me.chkDateSelection.Checked = True
        Me.chkDateSelection.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDateSelection.Name = "chkDateSelection"
        Me.chkDateSelection.UseVisualStyleBackColor = True
        '
        'btnDtl
        '
        resources.ApplyResources(Me.btnDtl, "btnDtl")
        Me.btnDtl.Name = "btnDtl"
        Me.btnDtl.UseVisualStyleBackColor = True
        '
        'btnUpdate
        '
        resources.ApplyResources(Me.btnUpdate, "btnUpdate")
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'leAcc
        '
        resources.ApplyResources(Me.leAcc, "leAcc")
        Me.leAcc.Name = "leAcc"
        Me.leAcc.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leAcc.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leAcc.Properties.NullText = resources.GetString("leAcc.Properties.NullText")
        Me.leAcc.Properties.View = Me.GridLookUpEdit1View
        '
        'GridLookUpEdit1View
        '
        Me.GridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridLookUpEdit1View.Name = "GridLookUpEdit1View"
        Me.GridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'gcGL
        '
        resources.ApplyResources(Me.gcGL, "gcGL")
        Me.gcGL.MainView = Me.gvGL
        Me.gcGL.Name = "gcGL"
        Me.gcGL.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvGL})
        '
        'gvGL
        '
        Me.gvGL.GridControl = Me.gcGL
        Me.gvGL.IndicatorWidth = 50
        Me.gvGL.Name = "gvGL"
        Me.gvGL.OptionsBehavior.AutoExpandAllGroups = True
        Me.gvGL.OptionsNavigation.AutoFocusNewRow = True
        Me.gvGL.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Top
        Me.gvGL.OptionsView.ShowAutoFilterRow = True
        Me.gvGL.OptionsView.ShowFooter = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnPrint})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'tsBtnPrint
        '
        resources.ApplyResources(Me.tsBtnPrint, "tsBtnPrint")
        Me.tsBtnPrint.Name = "tsBtnPrint"
        '
        'chkShowZero
        '
        resources.ApplyResources(Me.chkShowZero, "chkShowZero")
        Me.chkShowZero.Checked = True
        Me.chkShowZero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShowZero.Name = "chkShowZero"
        Me.chkShowZero.UseVisualStyleBackColor = True
        '
        'frmGeneralLedger
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmGeneralLedger"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.leAcctype.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leRef.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.leAcc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcGL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvGL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnDtl As System.Windows.Forms.Button
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents gcGL As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvGL As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboReportDay As System.Windows.Forms.ComboBox
    Friend WithEvents chkDateSelection As System.Windows.Forms.CheckBox
    Friend WithEvents chkEdit As System.Windows.Forms.CheckBox
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnOpenDoc As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents leRef As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents leAcctype As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents leAcc As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents chkShowZero As System.Windows.Forms.CheckBox
End Class
