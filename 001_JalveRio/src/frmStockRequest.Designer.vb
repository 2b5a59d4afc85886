<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStockRequest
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStockRequest))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tGeneral = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpTo = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtpFrom = New System.Windows.Forms.DateTimePicker()
        Me.txtStockRequestNo = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnStockIssue = New System.Windows.Forms.Button()
        Me.btnOpen = New System.Windows.Forms.Button()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.btnPrintList = New System.Windows.Forms.Button()
        Me.gcStockRequestList = New DevExpress.XtraGrid.GridControl()
        Me.gvStockRequestList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.gcStockRequestDtl = New DevExpress.XtraGrid.GridControl()
        Me.gvStockRequestDtl = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView4 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsTotal = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsTaxed = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnPrint = New System.Windows.Forms.ToolStripButton()
        Me.NewVendorBillToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tGeneral.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.gcStockRequestList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvStockRequestList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcStockRequestDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvStockRequestDtl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.TableLayoutPanel1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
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
        Me.tGeneral.Controls.Add(Me.Label2)
        Me.tGeneral.Controls.Add(Me.dtpTo)
        Me.tGeneral.Controls.Add(Me.Label6)
        Me.tGeneral.Controls.Add(Me.dtpFrom)
        Me.tGeneral.Controls.Add(Me.txtStockRequestNo)
        Me.tGeneral.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.tGeneral, "tGeneral")
        Me.tGeneral.Name = "tGeneral"
        Me.tGeneral.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'dtpTo
        '
        Me.dtpTo.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpTo, "dtpTo")
        Me.dtpTo.Name = "dtpTo"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'dtpFrom
        '
        Me.dtpFrom.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        resources.ApplyResources(Me.dtpFrom, "dtpFrom")
        Me.dtpFrom.Name = "dtpFrom"
        '
        'txtStockRequestNo
        '
        resources.ApplyResources(Me.txtStockRequestNo, "txtStockRequestNo")
        Me.txtStockRequestNo.Name = "txtStockRequestNo"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnStockIssue)
        Me.Panel1.Controls.Add(Me.btnOpen)
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.btnReset)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'btnStockIssue
        '
        resources.ApplyResources(Me.btnStockIssue, "btnStockIssue")
        Me.btnStockIssue.Name = "btnStockIssue"
        Me.btnStockIssue.UseVisualStyleBackColor = True
        '
        'btnOpen
        '
        resources.ApplyResources(Me.btnOpen, "btnOpen")
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'btnSearch
        '
        resources.ApplyResources(Me.btnSearch, "btnSearch")
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.UseVisualStyleBackColor = True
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
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnPrintList)
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcStockRequestList)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.gcStockRequestDtl)
        Me.SplitContainer2.Panel2.Controls.Add(Me.StatusStrip1)
        '
        'btnPrintList
        '
        resources.ApplyResources(Me.btnPrintList, "btnPrintList")
        Me.btnPrintList.Name = "btnPrintList"
        Me.btnPrintList.UseVisualStyleBackColor = True
        '
        'gcStockRequestList
        '
        resources.ApplyResources(Me.gcStockRequestList, "gcStockRequestList")
        Me.gcStockRequestList.MainView = Me.gvStockRequestList
        Me.gcStockRequestList.Name = "gcStockRequestList"
        Me.gcStockRequestList.ShowOnlyPredefinedDetails = True
        Me.gcStockRequestList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvStockRequestList})
        '
        'gvStockRequestList
        '
        Me.gvStockRequestList.GridControl = Me.gcStockRequestList
        Me.gvStockRequestList.IndicatorWidth = 45
        Me.gvStockRequestList.Name = "gvStockRequestList"
        Me.gvStockRequestList.OptionsBehavior.Editable = False
        Me.gvStockRequestList.OptionsFilter.ShowAllTableValuesInFilterPopup = True
        Me.gvStockRequestList.OptionsPrint.EnableAppearanceEvenRow = True
        Me.gvStockRequestList.OptionsPrint.EnableAppearanceOddRow = True
        Me.gvStockRequestList.OptionsPrint.PrintDetails = True
        Me.gvStockRequestList.OptionsView.ColumnAutoWidth = False
        Me.gvStockRequestList.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.ShowAlways
        '
        'gcStockRequestDtl
        '
        resources.ApplyResources(Me.gcStockRequestDtl, "gcStockRequestDtl")
        Me.gcStockRequestDtl.MainView = Me.gvStockRequestDtl
        Me.gcStockRequestDtl.Name = "gcStockRequestDtl"
        Me.gcStockRequestDtl.ShowOnlyPredefinedDetails = True
        Me.gcStockRequestDtl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvStockRequestDtl, Me.GridView2, Me.GridView4})
        '
        'gvStockRequestDtl
        '
        Me.gvStockRequestDtl.GridControl = Me.gcStockRequestDtl
        Me.gvStockRequestDtl.IndicatorWidth = 45
        Me.gvStockRequestDtl.Name = "gvStockRequestDtl"
        Me.gvStockRequestDtl.OptionsBehavior.Editable = False
        Me.gvStockRequestDtl.OptionsCustomization.AllowColumnMoving = False
        Me.gvStockRequestDtl.OptionsCustomization.AllowGroup = False
        Me.gvStockRequestDtl.OptionsView.ColumnAutoWidth = False
        Me.gvStockRequestDtl.OptionsView.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowForFocusedRow
        Me.gvStockRequestDtl.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.ShowAlways
        '
        'GridView2
        '
        Me.GridView2.Appearance.HeaderPanel.Font = CType(resources.GetObject("GridView2.Appearance.HeaderPanel.Font"), System.Drawing.Font)
        Me.GridView2.Appearance.HeaderPanel.Options.UseFont = True
        Me.GridView2.Appearance.Row.Font = CType(resources.GetObject("GridView2.Appearance.Row.Font"), System.Drawing.Font)
        Me.GridView2.Appearance.Row.Options.UseFont = True
        Me.GridView2.GridControl = Me.gcStockRequestDtl
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsBehavior.Editable = False
        '
        'GridView4
        '
        Me.GridView4.GridControl = Me.gcStockRequestDtl
        Me.GridView4.Name = "GridView4"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsTotal, Me.tsTaxed})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'tsTotal
        '
        Me.tsTotal.Name = "tsTotal"
        resources.ApplyResources(Me.tsTotal, "tsTotal")
        '
        'tsTaxed
        '
        Me.tsTaxed.Name = "tsTaxed"
        resources.ApplyResources(Me.tsTaxed, "tsTaxed")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AllowMerge = False
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingToolStripMenuItem, Me.tsBtnPrint, Me.NewVendorBillToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'SettingToolStripMenuItem
        '
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        '
        'tsBtnPrint
        '
        resources.ApplyResources(Me.tsBtnPrint, "tsBtnPrint")
        Me.tsBtnPrint.Name = "tsBtnPrint"
        '
        'NewVendorBillToolStripMenuItem
        '
        Me.NewVendorBillToolStripMenuItem.Image = My.Resources.Resources.new_doc
        resources.ApplyResources(Me.NewVendorBillToolStripMenuItem, "NewVendorBillToolStripMenuItem")
        Me.NewVendorBillToolStripMenuItem.Name = "NewVendorBillToolStripMenuItem"
        '
        'frmStockRequest
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmStockRequest"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tGeneral.ResumeLayout(False)
        Me.tGeneral.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.gcStockRequestList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvStockRequestList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcStockRequestDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvStockRequestDtl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tGeneral As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsTotal As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsTaxed As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents NewVendorBillToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnStockIssue As System.Windows.Forms.Button
    Friend WithEvents txtStockRequestNo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtpFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents tsBtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents gcStockRequestList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvStockRequestList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gcStockRequestDtl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvStockRequestDtl As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView4 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnPrintList As System.Windows.Forms.Button
End Class
