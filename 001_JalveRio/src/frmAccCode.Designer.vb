<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccCode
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAccCode))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsBtnNewAccount = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnEditAccount = New System.Windows.Forms.ToolStripButton()
        Me.tsDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPurchaseLedgerSetup = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnSalesLedgerSetup = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnPrintCOA = New System.Windows.Forms.ToolStripButton()
        Me.tsEditMode = New System.Windows.Forms.ToolStripButton()
        Me.tsExport = New System.Windows.Forms.ToolStripButton()
        Me.tsImport = New System.Windows.Forms.ToolStripButton()
        Me.tsAccCodeMain = New System.Windows.Forms.ToolStripContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.gcAccType = New DevExpress.XtraGrid.GridControl()
        Me.gvAccType = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.treeAccList = New DevExpress.XtraTreeList.TreeList()
        Me.imgCat = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.tsAccCodeMain.ContentPanel.SuspendLayout()
        Me.tsAccCodeMain.TopToolStripPanel.SuspendLayout()
        Me.tsAccCodeMain.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.gcAccType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvAccType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.treeAccList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBtnNewAccount, Me.ToolStripButton3, Me.tsBtnRefresh, Me.tsBtnEditAccount, Me.tsDelete, Me.tsBtnPurchaseLedgerSetup, Me.tsBtnSalesLedgerSetup, Me.tsBtnPrintCOA, Me.tsEditMode, Me.tsExport, Me.tsImport})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(903, 39)
        Me.ToolStrip1.TabIndex = 0
        '
        'tsBtnNewAccount
        '
        Me.tsBtnNewAccount.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnNewAccount.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnNewAccount.Name = "tsBtnNewAccount"
        Me.tsBtnNewAccount.Size = New System.Drawing.Size(66, 36)
        Me.tsBtnNewAccount.Text = "New Code"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(97, 36)
        Me.ToolStripButton3.Text = "New Child Code"
        '
        'tsBtnRefresh
        '
        Me.tsBtnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsBtnRefresh.Image = CType(resources.GetObject("tsBtnRefresh.Image"), System.Drawing.Image)
        Me.tsBtnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnRefresh.Name = "tsBtnRefresh"
        Me.tsBtnRefresh.Size = New System.Drawing.Size(50, 36)
        Me.tsBtnRefresh.Text = "Refresh"
        '
        'tsBtnEditAccount
        '
        Me.tsBtnEditAccount.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnEditAccount.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnEditAccount.Name = "tsBtnEditAccount"
        Me.tsBtnEditAccount.Size = New System.Drawing.Size(62, 36)
        Me.tsBtnEditAccount.Text = "Edit Code"
        '
        'tsDelete
        '
        Me.tsDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsDelete.Image = CType(resources.GetObject("tsDelete.Image"), System.Drawing.Image)
        Me.tsDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsDelete.Name = "tsDelete"
        Me.tsDelete.Size = New System.Drawing.Size(75, 36)
        Me.tsDelete.Text = "Delete Code"
        '
        'tsBtnPurchaseLedgerSetup
        '
        Me.tsBtnPurchaseLedgerSetup.Image = CType(resources.GetObject("tsBtnPurchaseLedgerSetup.Image"), System.Drawing.Image)
        Me.tsBtnPurchaseLedgerSetup.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnPurchaseLedgerSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPurchaseLedgerSetup.Name = "tsBtnPurchaseLedgerSetup"
        Me.tsBtnPurchaseLedgerSetup.Size = New System.Drawing.Size(124, 36)
        Me.tsBtnPurchaseLedgerSetup.Text = "Purchase Setup"
        '
        'tsBtnSalesLedgerSetup
        '
        Me.tsBtnSalesLedgerSetup.Image = CType(resources.GetObject("tsBtnSalesLedgerSetup.Image"), System.Drawing.Image)
        Me.tsBtnSalesLedgerSetup.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnSalesLedgerSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnSalesLedgerSetup.Name = "tsBtnSalesLedgerSetup"
        Me.tsBtnSalesLedgerSetup.Size = New System.Drawing.Size(102, 36)
        Me.tsBtnSalesLedgerSetup.Text = "Sales Setup"
        '
        'tsBtnPrintCOA
        '
        Me.tsBtnPrintCOA.Image = CType(resources.GetObject("tsBtnPrintCOA.Image"), System.Drawing.Image)
        Me.tsBtnPrintCOA.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsBtnPrintCOA.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnPrintCOA.Name = "tsBtnPrintCOA"
        Me.tsBtnPrintCOA.Size = New System.Drawing.Size(167, 36)
        Me.tsBtnPrintCOA.Text = "Print Chart of Accounts"
        '
        'tsEditMode
        '
        Me.tsEditMode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsEditMode.Image = CType(resources.GetObject("tsEditMode.Image"), System.Drawing.Image)
        Me.tsEditMode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsEditMode.Name = "tsEditMode"
        Me.tsEditMode.Size = New System.Drawing.Size(65, 36)
        Me.tsEditMode.Text = "Edit Mode"
        '
        'tsExport
        '
        Me.tsExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsExport.Image = CType(resources.GetObject("tsExport.Image"), System.Drawing.Image)
        Me.tsExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsExport.Name = "tsExport"
        Me.tsExport.Size = New System.Drawing.Size(45, 36)
        Me.tsExport.Text = "Export"
        '
        'tsImport
        '
        Me.tsImport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsImport.Image = CType(resources.GetObject("tsImport.Image"), System.Drawing.Image)
        Me.tsImport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsImport.Name = "tsImport"
        Me.tsImport.Size = New System.Drawing.Size(47, 36)
        Me.tsImport.Text = "Import"
        '
        'tsAccCodeMain
        '
        '
        'tsAccCodeMain.ContentPanel
        '
        Me.tsAccCodeMain.ContentPanel.Controls.Add(Me.SplitContainer2)
        Me.tsAccCodeMain.ContentPanel.Size = New System.Drawing.Size(984, 505)
        Me.tsAccCodeMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsAccCodeMain.Location = New System.Drawing.Point(0, 0)
        Me.tsAccCodeMain.Name = "tsAccCodeMain"
        Me.tsAccCodeMain.Size = New System.Drawing.Size(984, 544)
        Me.tsAccCodeMain.TabIndex = 1
        Me.tsAccCodeMain.Text = "ToolStripContainer1"
        '
        'tsAccCodeMain.TopToolStripPanel
        '
        Me.tsAccCodeMain.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gcAccType)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer1)
        Me.SplitContainer2.Size = New System.Drawing.Size(984, 505)
        Me.SplitContainer2.SplitterDistance = 288
        Me.SplitContainer2.TabIndex = 2
        '
        'gcAccType
        '
        Me.gcAccType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcAccType.Location = New System.Drawing.Point(0, 0)
        Me.gcAccType.MainView = Me.gvAccType
        Me.gcAccType.Name = "gcAccType"
        Me.gcAccType.Size = New System.Drawing.Size(288, 505)
        Me.gcAccType.TabIndex = 149
        Me.gcAccType.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvAccType})
        '
        'gvAccType
        '
        Me.gvAccType.Appearance.EvenRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.gvAccType.Appearance.EvenRow.Options.UseBackColor = True
        Me.gvAccType.GridControl = Me.gcAccType
        Me.gvAccType.IndicatorWidth = 35
        Me.gvAccType.Name = "gvAccType"
        Me.gvAccType.OptionsBehavior.Editable = False
        Me.gvAccType.OptionsFind.AlwaysVisible = True
        Me.gvAccType.OptionsSelection.CheckBoxSelectorColumnWidth = 20
        Me.gvAccType.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Me.gvAccType.OptionsSelection.ShowCheckBoxSelectorInPrintExport = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvAccType.OptionsView.EnableAppearanceEvenRow = True
        Me.gvAccType.OptionsView.ShowFooter = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.treeAccList)
        Me.SplitContainer1.Size = New System.Drawing.Size(692, 505)
        Me.SplitContainer1.SplitterDistance = 30
        Me.SplitContainer1.TabIndex = 1
        '
        'treeAccList
        '
        Me.treeAccList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeAccList.IndicatorWidth = 50
        Me.treeAccList.Location = New System.Drawing.Point(0, 0)
        Me.treeAccList.Name = "treeAccList"
        Me.treeAccList.Size = New System.Drawing.Size(692, 471)
        Me.treeAccList.TabIndex = 152
        '
        'imgCat
        '
        Me.imgCat.ImageStream = CType(resources.GetObject("imgCat.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgCat.TransparentColor = System.Drawing.Color.Transparent
        Me.imgCat.Images.SetKeyName(0, "minus.png")
        '
        'Timer1
        '
        '
        'frmAccCode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 544)
        Me.Controls.Add(Me.tsAccCodeMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAccCode"
        Me.Text = "Account Code"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.tsAccCodeMain.ContentPanel.ResumeLayout(False)
        Me.tsAccCodeMain.TopToolStripPanel.ResumeLayout(False)
        Me.tsAccCodeMain.TopToolStripPanel.PerformLayout()
        Me.tsAccCodeMain.ResumeLayout(False)
        Me.tsAccCodeMain.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.gcAccType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvAccType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.treeAccList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsBtnNewAccount As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnEditAccount As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnSalesLedgerSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnPrintCOA As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsAccCodeMain As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents gcAccType As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvAccType As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tsDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents imgCat As System.Windows.Forms.ImageList
    Friend WithEvents treeAccList As DevExpress.XtraTreeList.TreeList
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnPurchaseLedgerSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsEditMode As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsImport As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
