<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPetJobSheetOpen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPetJobSheetOpen))
        Me.gcJobSheets = New DevExpress.XtraGrid.GridControl()
        Me.gvJobSheets = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ribbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.iExit = New DevExpress.XtraBars.BarButtonItem()
        Me.siStatus = New DevExpress.XtraBars.BarStaticItem()
        Me.siInfo = New DevExpress.XtraBars.BarStaticItem()
        Me.rgbiSkins = New DevExpress.XtraBars.RibbonGalleryBarItem()
        Me.btnNewJobSheet = New DevExpress.XtraBars.BarButtonItem()
        Me.btnEditJobSheet = New DevExpress.XtraBars.BarButtonItem()
        Me.btnClose = New DevExpress.XtraBars.BarButtonItem()
        Me.btnPrintPreview = New DevExpress.XtraBars.BarButtonItem()
        Me.btnRefresh = New DevExpress.XtraBars.BarButtonItem()
        Me.btnLayout = New DevExpress.XtraBars.BarButtonItem()
        Me.btnApply = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPage = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.rpgJobSheets = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgPrint = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgOpen = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgSearch = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        CType(Me.gcJobSheets, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvJobSheets, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.ribbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcJobSheets
        '
        resources.ApplyResources(Me.gcJobSheets, "gcJobSheets")
        Me.gcJobSheets.MainView = Me.gvJobSheets
        Me.gcJobSheets.Name = "gcJobSheets"
        Me.gcJobSheets.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvJobSheets})
        '
        'gvJobSheets
        '
        Me.gvJobSheets.GridControl = Me.gcJobSheets
        Me.gvJobSheets.Name = "gvJobSheets"
        Me.gvJobSheets.OptionsBehavior.Editable = False
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ribbonControl)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.gcJobSheets)
        '
        'ribbonControl
        '
        Me.ribbonControl.AllowMinimizeRibbon = False
        resources.ApplyResources(Me.ribbonControl, "ribbonControl")
        Me.ribbonControl.ExpandCollapseItem.Id = 0
        Me.ribbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.ribbonControl.ExpandCollapseItem, Me.iExit, Me.siStatus, Me.siInfo, Me.rgbiSkins, Me.btnNewJobSheet, Me.btnEditJobSheet, Me.btnClose, Me.btnPrintPreview, Me.btnRefresh, Me.btnLayout, Me.btnApply})
        Me.ribbonControl.MaxItemId = 113
        Me.ribbonControl.Name = "ribbonControl"
        Me.ribbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage})
        Me.ribbonControl.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonControlStyle.Office2010
        Me.ribbonControl.ShowApplicationButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.ribbonControl.ShowExpandCollapseButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.ribbonControl.ShowPageHeadersMode = DevExpress.XtraBars.Ribbon.ShowPageHeadersMode.Show
        Me.ribbonControl.ToolbarLocation = DevExpress.XtraBars.Ribbon.RibbonQuickAccessToolbarLocation.Hidden
        '
        'iExit
        '
        resources.ApplyResources(Me.iExit, "iExit")
        Me.iExit.Id = 20
        Me.iExit.ImageOptions.ImageIndex = 6
        Me.iExit.ImageOptions.LargeImageIndex = 6
        Me.iExit.Name = "iExit"
        '
        'siStatus
        '
        resources.ApplyResources(Me.siStatus, "siStatus")
        Me.siStatus.Id = 31
        Me.siStatus.Name = "siStatus"
        '
        'siInfo
        '
        resources.ApplyResources(Me.siInfo, "siInfo")
        Me.siInfo.Id = 32
        Me.siInfo.Name = "siInfo"
        '
        'rgbiSkins
        '
        resources.ApplyResources(Me.rgbiSkins, "rgbiSkins")
        Me.rgbiSkins.Gallery.AllowHoverImages = True
        Me.rgbiSkins.Gallery.Appearance.ItemCaptionAppearance.Normal.Options.UseFont = True
        Me.rgbiSkins.Gallery.Appearance.ItemCaptionAppearance.Normal.Options.UseTextOptions = True
        Me.rgbiSkins.Gallery.Appearance.ItemCaptionAppearance.Normal.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.rgbiSkins.Gallery.ColumnCount = 4
        Me.rgbiSkins.Gallery.FixedHoverImageSize = False
        Me.rgbiSkins.Gallery.ImageSize = New System.Drawing.Size(32, 17)
        Me.rgbiSkins.Gallery.ItemImageLocation = DevExpress.Utils.Locations.Right
        Me.rgbiSkins.Gallery.RowCount = 4
        Me.rgbiSkins.Id = 60
        Me.rgbiSkins.Name = "rgbiSkins"
        '
        'btnNewJobSheet
        '
        resources.ApplyResources(Me.btnNewJobSheet, "btnNewJobSheet")
        Me.btnNewJobSheet.Id = 108
        Me.btnNewJobSheet.ImageOptions.Image = CType(resources.GetObject("btnNewJobSheet.ImageOptions.Image"), System.Drawing.Image)
        Me.btnNewJobSheet.ImageOptions.LargeImage = CType(resources.GetObject("btnNewJobSheet.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnNewJobSheet.Name = "btnNewJobSheet"
        '
        'btnEditJobSheet
        '
        resources.ApplyResources(Me.btnEditJobSheet, "btnEditJobSheet")
        Me.btnEditJobSheet.Id = 114
        Me.btnEditJobSheet.ImageOptions.Image = CType(resources.GetObject("btnEditJobSheet.ImageOptions.Image"), System.Drawing.Image)
        Me.btnEditJobSheet.ImageOptions.LargeImage = CType(resources.GetObject("btnEditJobSheet.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnEditJobSheet.Name = "btnEditJobSheet"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Id = 115
        Me.btnClose.ImageOptions.Image = CType(resources.GetObject("btnClose.ImageOptions.Image"), System.Drawing.Image)
        Me.btnClose.ImageOptions.LargeImage = CType(resources.GetObject("btnClose.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnClose.Name = "btnClose"
        '
        'btnPrintPreview
        '
        resources.ApplyResources(Me.btnPrintPreview, "btnPrintPreview")
        Me.btnPrintPreview.Id = 106
        Me.btnPrintPreview.ImageOptions.Image = CType(resources.GetObject("btnPrintPreview.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPrintPreview.ImageOptions.LargeImage = CType(resources.GetObject("btnPrintPreview.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnPrintPreview.Name = "btnPrintPreview"
        '
        'btnRefresh
        '
        resources.ApplyResources(Me.btnRefresh, "btnRefresh")
        Me.btnRefresh.Id = 110
        Me.btnRefresh.ImageOptions.Image = CType(resources.GetObject("btnRefresh.ImageOptions.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageOptions.LargeImage = CType(resources.GetObject("btnRefresh.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnRefresh.Name = "btnRefresh"
        '
        'btnLayout
        '
        resources.ApplyResources(Me.btnLayout, "btnLayout")
        Me.btnLayout.Id = 111
        Me.btnLayout.ImageOptions.Image = CType(resources.GetObject("btnLayout.ImageOptions.Image"), System.Drawing.Image)
        Me.btnLayout.ImageOptions.LargeImage = CType(resources.GetObject("btnLayout.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnLayout.Name = "btnLayout"
        '
        'btnApply
        '
        resources.ApplyResources(Me.btnApply, "btnApply")
        Me.btnApply.Id = 112
        Me.btnApply.ImageOptions.Image = CType(resources.GetObject("btnApply.ImageOptions.Image"), System.Drawing.Image)
        Me.btnApply.ImageOptions.LargeImage = CType(resources.GetObject("btnApply.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnApply.Name = "btnApply"
        '
        'RibbonPage
        '
        Me.RibbonPage.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.rpgJobSheets, Me.rpgPrint, Me.rpgOpen, Me.rpgSearch})
        Me.RibbonPage.Name = "RibbonPage"
        resources.ApplyResources(Me.RibbonPage, "RibbonPage")
        '
        'rpgJobSheets
        '
        Me.rpgJobSheets.ItemLinks.Add(Me.btnNewJobSheet)
        Me.rpgJobSheets.ItemLinks.Add(Me.btnEditJobSheet)
        Me.rpgJobSheets.Name = "rpgJobSheets"
        resources.ApplyResources(Me.rpgJobSheets, "rpgJobSheets")
        '
        'rpgPrint
        '
        Me.rpgPrint.ItemLinks.Add(Me.btnLayout)
        Me.rpgPrint.ItemLinks.Add(Me.btnPrintPreview)
        Me.rpgPrint.Name = "rpgPrint"
        resources.ApplyResources(Me.rpgPrint, "rpgPrint")
        '
        'rpgOpen
        '
        Me.rpgOpen.ItemLinks.Add(Me.btnApply)
        Me.rpgOpen.Name = "rpgOpen"
        resources.ApplyResources(Me.rpgOpen, "rpgOpen")
        '
        'rpgSearch
        '
        Me.rpgSearch.ItemLinks.Add(Me.btnRefresh)
        Me.rpgSearch.ItemLinks.Add(Me.btnClose)
        Me.rpgSearch.Name = "rpgSearch"
        resources.ApplyResources(Me.rpgSearch, "rpgSearch")
        '
        'frmPetJobSheetOpen
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frmPetJobSheetOpen"
        Me.TopMost = True
        CType(Me.gcJobSheets, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvJobSheets, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.ribbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gcJobSheets As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvJobSheets As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Private WithEvents ribbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Private WithEvents iExit As DevExpress.XtraBars.BarButtonItem
    Private WithEvents siStatus As DevExpress.XtraBars.BarStaticItem
    Private WithEvents siInfo As DevExpress.XtraBars.BarStaticItem
    Private WithEvents rgbiSkins As DevExpress.XtraBars.RibbonGalleryBarItem
    Friend WithEvents btnNewJobSheet As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnEditJobSheet As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnClose As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPrintPreview As DevExpress.XtraBars.BarButtonItem
    Private WithEvents RibbonPage As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents rpgJobSheets As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rpgPrint As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rpgSearch As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents btnRefresh As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnLayout As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnApply As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents rpgOpen As DevExpress.XtraBars.Ribbon.RibbonPageGroup
End Class
