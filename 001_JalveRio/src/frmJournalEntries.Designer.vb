<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJournalEntries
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmJournalEntries))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.splitJERef = New System.Windows.Forms.SplitContainer()
        Me.txtJDesc = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnDeleteVoucher = New System.Windows.Forms.Button()
        Me.txtLedgerRefNo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtpJDate = New System.Windows.Forms.DateTimePicker()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.splitGL = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.btnInsert = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtCr = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDr = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboJournalType = New System.Windows.Forms.ComboBox()
        Me.dtpDate = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.leAccCode = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.GridLookUpEdit1View = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcJEDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvJEDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SaveAsNewJournalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblNextPossibleJV = New System.Windows.Forms.Label()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.splitJERef, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitJERef.Panel1.SuspendLayout()
        Me.splitJERef.Panel2.SuspendLayout()
        Me.splitJERef.SuspendLayout()
        CType(Me.splitGL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitGL.Panel1.SuspendLayout()
        Me.splitGL.Panel2.SuspendLayout()
        Me.splitGL.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.leAccCode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcJEDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvJEDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.splitJERef)
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'splitJERef
        '
        resources.ApplyResources(Me.splitJERef, "splitJERef")
        Me.splitJERef.Name = "splitJERef"
        '
        'splitJERef.Panel1
        '
        Me.splitJERef.Panel1.Controls.Add(Me.lblNextPossibleJV)
        Me.splitJERef.Panel1.Controls.Add(Me.txtJDesc)
        Me.splitJERef.Panel1.Controls.Add(Me.Label1)
        Me.splitJERef.Panel1.Controls.Add(Me.btnReset)
        Me.splitJERef.Panel1.Controls.Add(Me.btnDeleteVoucher)
        Me.splitJERef.Panel1.Controls.Add(Me.txtLedgerRefNo)
        Me.splitJERef.Panel1.Controls.Add(Me.Label5)
        Me.splitJERef.Panel1.Controls.Add(Me.dtpJDate)
        Me.splitJERef.Panel1.Controls.Add(Me.Label9)
        '
        'splitJERef.Panel2
        '
        Me.splitJERef.Panel2.Controls.Add(Me.splitGL)
        '
        'txtJDesc
        '
        resources.ApplyResources(Me.txtJDesc, "txtJDesc")
        Me.txtJDesc.Name = "txtJDesc"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'btnReset
        '
        resources.ApplyResources(Me.btnReset, "btnReset")
        Me.btnReset.Name = "btnReset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnDeleteVoucher
        '
        resources.ApplyResources(Me.btnDeleteVoucher, "btnDeleteVoucher")
        Me.btnDeleteVoucher.Name = "btnDeleteVoucher"
        Me.btnDeleteVoucher.UseVisualStyleBackColor = True
        '
        'txtLedgerRefNo
        '
        resources.ApplyResources(Me.txtLedgerRefNo, "txtLedgerRefNo")
        Me.txtLedgerRefNo.Name = "txtLedgerRefNo"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'dtpJDate
        '
        Me.dtpJDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpJDate, "dtpJDate")
        Me.dtpJDate.Name = "dtpJDate"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'splitGL
        '
        resources.ApplyResources(Me.splitGL, "splitGL")
        Me.splitGL.Name = "splitGL"
        '
        'splitGL.Panel1
        '
        Me.splitGL.Panel1.Controls.Add(Me.TabControl1)
        '
        'splitGL.Panel2
        '
        Me.splitGL.Panel2.Controls.Add(Me.gcJEDtl)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.btnInsert)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.txtCr)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.txtDr)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.txtDescription)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.cboJournalType)
        Me.TabPage1.Controls.Add(Me.dtpDate)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.leAccCode)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'btnInsert
        '
        resources.ApplyResources(Me.btnInsert, "btnInsert")
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'txtCr
        '
        resources.ApplyResources(Me.txtCr, "txtCr")
        Me.txtCr.Name = "txtCr"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtDr
        '
        resources.ApplyResources(Me.txtDr, "txtDr")
        Me.txtDr.Name = "txtDr"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtDescription
        '
        resources.ApplyResources(Me.txtDescription, "txtDescription")
        Me.txtDescription.Name = "txtDescription"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'cboJournalType
        '
        Me.cboJournalType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJournalType.FormattingEnabled = True
        Me.cboJournalType.Items.AddRange(New Object() {resources.GetString("cboJournalType.Items"), resources.GetString("cboJournalType.Items1"), resources.GetString("cboJournalType.Items2"), resources.GetString("cboJournalType.Items3"), resources.GetString("cboJournalType.Items4"), resources.GetString("cboJournalType.Items5"), resources.GetString("cboJournalType.Items6"), resources.GetString("cboJournalType.Items7"), resources.GetString("cboJournalType.Items8"), resources.GetString("cboJournalType.Items9"), resources.GetString("cboJournalType.Items10"), resources.GetString("cboJournalType.Items11"), resources.GetString("cboJournalType.Items12"), resources.GetString("cboJournalType.Items13"), resources.GetString("cboJournalType.Items14"), resources.GetString("cboJournalType.Items15"), resources.GetString("cboJournalType.Items16"), resources.GetString("cboJournalType.Items17"), resources.GetString("cboJournalType.Items18")})
        resources.ApplyResources(Me.cboJournalType, "cboJournalType")
        Me.cboJournalType.Name = "cboJournalType"
        '
        'dtpDate
        '
        Me.dtpDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpDate, "dtpDate")
        Me.dtpDate.Name = "dtpDate"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'leAccCode
        '
        resources.ApplyResources(Me.leAccCode, "leAccCode")
        Me.leAccCode.Name = "leAccCode"
        Me.leAccCode.Properties.Appearance.Font = CType(resources.GetObject("leAccCode.Properties.Appearance.Font"), System.Drawing.Font)
        Me.leAccCode.Properties.Appearance.Options.UseFont = True
        Me.leAccCode.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("leAccCode.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.leAccCode.Properties.NullText = resources.GetString("leAccCode.Properties.NullText")
        Me.leAccCode.Properties.View = Me.GridLookUpEdit1View
        '
        'GridLookUpEdit1View
        '
        Me.GridLookUpEdit1View.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridLookUpEdit1View.Name = "GridLookUpEdit1View"
        Me.GridLookUpEdit1View.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridLookUpEdit1View.OptionsView.ShowGroupPanel = False
        '
        'gcJEDtl
        '
        resources.ApplyResources(Me.gcJEDtl, "gcJEDtl")
        Me.gcJEDtl.MainView = Me.gvJEDtl
        Me.gcJEDtl.Name = "gcJEDtl"
        Me.gcJEDtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvJEDtl})
        '
        'gvJEDtl
        '
        Me.gvJEDtl.GridControl = Me.gcJEDtl
        Me.gvJEDtl.IndicatorWidth = 30
        Me.gvJEDtl.Name = "gvJEDtl"
        Me.gvJEDtl.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.gvJEDtl.OptionsView.ShowFooter = True
        Me.gvJEDtl.OptionsView.ShowGroupPanel = False
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveAsNewJournalToolStripMenuItem, Me.SaveToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'SaveAsNewJournalToolStripMenuItem
        '
        Me.SaveAsNewJournalToolStripMenuItem.Name = "SaveAsNewJournalToolStripMenuItem"
        resources.ApplyResources(Me.SaveAsNewJournalToolStripMenuItem, "SaveAsNewJournalToolStripMenuItem")
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        resources.ApplyResources(Me.SaveToolStripMenuItem, "SaveToolStripMenuItem")
        '
        'lblNextPossibleJV
        '
        resources.ApplyResources(Me.lblNextPossibleJV, "lblNextPossibleJV")
        Me.lblNextPossibleJV.Name = "lblNextPossibleJV"
        '
        'frmJournalEntries
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmJournalEntries"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.splitJERef.Panel1.ResumeLayout(False)
        Me.splitJERef.Panel1.PerformLayout()
        Me.splitJERef.Panel2.ResumeLayout(False)
        CType(Me.splitJERef, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitJERef.ResumeLayout(False)
        Me.splitGL.Panel1.ResumeLayout(False)
        Me.splitGL.Panel2.ResumeLayout(False)
        CType(Me.splitGL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitGL.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.leAccCode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridLookUpEdit1View, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcJEDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvJEDtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents splitGL As System.Windows.Forms.SplitContainer
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnDeleteVoucher As System.Windows.Forms.Button
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents splitJERef As System.Windows.Forms.SplitContainer
    Friend WithEvents txtLedgerRefNo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtpJDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtJDesc As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents gcJEDtl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvJEDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboJournalType As System.Windows.Forms.ComboBox
    Friend WithEvents dtpDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCr As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDr As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SaveAsNewJournalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents leAccCode As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents GridLookUpEdit1View As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lblNextPossibleJV As Label
End Class
