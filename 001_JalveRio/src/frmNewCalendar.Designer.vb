<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewCalendar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewCalendar))
        Dim TimeRuler1 As DevExpress.XtraScheduler.TimeRuler = New DevExpress.XtraScheduler.TimeRuler()
        Dim TimeRuler2 As DevExpress.XtraScheduler.TimeRuler = New DevExpress.XtraScheduler.TimeRuler()
        Dim TimeRuler3 As DevExpress.XtraScheduler.TimeRuler
        Dim TimeScale15Minutes1 As DevExpress.XtraScheduler.TimeScale15Minutes
        Dim TimeScaleDay1 As DevExpress.XtraScheduler.TimeScaleDay
        Dim TimeScaleHour1 As DevExpress.XtraScheduler.TimeScaleHour
        Dim TimeScaleMonth1 As DevExpress.XtraScheduler.TimeScaleMonth
        Dim TimeScaleQuarter1 As DevExpress.XtraScheduler.TimeScaleQuarter
        Dim TimeScaleWeek1 As DevExpress.XtraScheduler.TimeScaleWeek
        Dim TimeScaleYear1 As DevExpress.XtraScheduler.TimeScaleYear = New DevExpress.XtraScheduler.TimeScaleYear()
        TimeScaleQuarter1 = New DevExpress.XtraScheduler.TimeScaleQuarter()
        TimeScaleMonth1 = New DevExpress.XtraScheduler.TimeScaleMonth()
        TimeScaleWeek1 = New DevExpress.XtraScheduler.TimeScaleWeek()
        TimeScaleDay1 = New DevExpress.XtraScheduler.TimeScaleDay()
        TimeScaleHour1 = New DevExpress.XtraScheduler.TimeScaleHour()
        TimeScale15Minutes1 = New DevExpress.XtraScheduler.TimeScale15Minutes()
        TimeRuler3 = New DevExpress.XtraScheduler.TimeRuler()
        Me.scEvents = New DevExpress.XtraScheduler.SchedulerControl()
        Me.SchedulerStorage1 = New DevExpress.XtraScheduler.SchedulerStorage(Me.components)
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.btnEditEvent = New DevExpress.XtraBars.BarButtonItem()
        Me.btnGroupByAdmin = New DevExpress.XtraBars.BarButtonItem()
        Me.btnGroupByLayout = New DevExpress.XtraBars.BarButtonItem()
        Me.btnGoToToday = New DevExpress.XtraBars.BarButtonItem()
        Me.btnNewEvent = New DevExpress.XtraBars.BarButtonItem()
        Me.btnDeleteEvent = New DevExpress.XtraBars.BarButtonItem()
        Me.ImageCollection2 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.RibbonPage = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.rpgEvents = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgViews = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.btnDayView = New DevExpress.XtraBars.BarButtonItem()
        Me.btnWeekView = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMonthView = New DevExpress.XtraBars.BarButtonItem()
        Me.btnTimeLineView = New DevExpress.XtraBars.BarButtonItem()
        Me.rpgNavigate = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgGroupBy = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.rpgPrint = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.btnPrintPreview = New DevExpress.XtraBars.BarButtonItem()
        Me.btnPrintAgenda = New DevExpress.XtraBars.BarButtonItem()
        Me.rpgSettings = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.btnSettings = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.ribbonControl = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.iExit = New DevExpress.XtraBars.BarButtonItem()
        Me.siStatus = New DevExpress.XtraBars.BarStaticItem()
        Me.siInfo = New DevExpress.XtraBars.BarStaticItem()
        Me.rgbiSkins = New DevExpress.XtraBars.RibbonGalleryBarItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.dateNavigator = New DevExpress.XtraScheduler.DateNavigator()
        Me.FPSettings = New DevExpress.Utils.FlyoutPanel()
        Me.FlyoutPanelControl1 = New DevExpress.Utils.FlyoutPanelControl()
        Me.chkAppAssignTimeOverlap = New System.Windows.Forms.CheckBox()
        Me.chkAppTableTimeOverlap = New System.Windows.Forms.CheckBox()
        Me.btnClear = New DevExpress.XtraEditors.SimpleButton()
        Me.seApptNewDays = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.ceApptCompleted = New DevExpress.XtraEditors.ColorEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.ceApptExpired = New DevExpress.XtraEditors.ColorEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.ceApptNew = New DevExpress.XtraEditors.ColorEdit()
        Me.SBtnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.ribbonImageCollectionLarge = New DevExpress.Utils.ImageCollection(Me.components)
        Me.ribbonImageCollection = New DevExpress.Utils.ImageCollection(Me.components)
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem4 = New DevExpress.XtraBars.BarButtonItem()
        CType(Me.scEvents, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SchedulerStorage1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.ribbonControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.dateNavigator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dateNavigator.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FPSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FPSettings.SuspendLayout()
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlyoutPanelControl1.SuspendLayout()
        CType(Me.seApptNewDays.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ceApptCompleted.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ceApptExpired.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ceApptNew.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ribbonImageCollectionLarge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ribbonImageCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'scEvents
        '
        Me.scEvents.ActiveViewType = DevExpress.XtraScheduler.SchedulerViewType.FullWeek
        Me.scEvents.DataStorage = Me.SchedulerStorage1
        resources.ApplyResources(Me.scEvents, "scEvents")
        Me.scEvents.Name = "scEvents"
        Me.scEvents.OptionsCustomization.AllowAppointmentDelete = CType((DevExpress.XtraScheduler.UsedAppointmentType.Recurring Or DevExpress.XtraScheduler.UsedAppointmentType.Custom), DevExpress.XtraScheduler.UsedAppointmentType)
        Me.scEvents.OptionsCustomization.AllowDisplayAppointmentFlyout = False
        Me.scEvents.OptionsRangeControl.RangeMaximum = New Date(2021, 7, 1, 0, 0, 0, 0)
        Me.scEvents.OptionsRangeControl.RangeMinimum = New Date(2021, 4, 1, 0, 0, 0, 0)
        Me.scEvents.OptionsView.ToolTipVisibility = DevExpress.XtraScheduler.ToolTipVisibility.Always
        Me.scEvents.Start = New Date(2017, 5, 28, 0, 0, 0, 0)
        Me.scEvents.ToolTipController = Me.ToolTipController1
        Me.scEvents.Views.AgendaView.Enabled = False
        Me.scEvents.Views.DayView.TimeRulers.Add(TimeRuler1)
        Me.scEvents.Views.DayView.WorkTime = New DevExpress.XtraScheduler.WorkTimeInterval(System.TimeSpan.Parse("00:00:00"), System.TimeSpan.Parse("1.00:00:00"))
        Me.scEvents.Views.FullWeekView.Enabled = True
        Me.scEvents.Views.FullWeekView.TimeRulers.Add(TimeRuler2)
        Me.scEvents.Views.FullWeekView.WorkTime = New DevExpress.XtraScheduler.WorkTimeInterval(System.TimeSpan.Parse("00:00:00"), System.TimeSpan.Parse("1.00:00:00"))
        Me.scEvents.Views.GanttView.Enabled = False
        TimeScaleYear1.Enabled = False
        TimeScaleQuarter1.Enabled = False
        TimeScaleMonth1.Enabled = False
        TimeScaleWeek1.Enabled = False
        TimeScale15Minutes1.Enabled = False
        Me.scEvents.Views.TimelineView.Scales.Add(TimeScaleYear1)
        Me.scEvents.Views.TimelineView.Scales.Add(TimeScaleQuarter1)
        Me.scEvents.Views.TimelineView.Scales.Add(TimeScaleMonth1)
        Me.scEvents.Views.TimelineView.Scales.Add(TimeScaleWeek1)
        Me.scEvents.Views.TimelineView.Scales.Add(TimeScaleDay1)
        Me.scEvents.Views.TimelineView.Scales.Add(TimeScaleHour1)
        Me.scEvents.Views.TimelineView.Scales.Add(TimeScale15Minutes1)
        Me.scEvents.Views.TimelineView.WorkTime = New DevExpress.XtraScheduler.WorkTimeInterval(System.TimeSpan.Parse("00:00:00"), System.TimeSpan.Parse("1.00:00:00"))
        Me.scEvents.Views.WeekView.Enabled = False
        Me.scEvents.Views.WorkWeekView.Enabled = False
        Me.scEvents.Views.WorkWeekView.TimeRulers.Add(TimeRuler3)
        Me.SchedulerStorage1.EnableReminders = False
        '
        'ToolTipController1
        '
        Me.ToolTipController1.KeepWhileHovered = True
        Me.ToolTipController1.Rounded = True
        Me.ToolTipController1.ToolTipType = DevExpress.Utils.ToolTipType.SuperTip
        '
        'btnEditEvent
        '
        resources.ApplyResources(Me.btnEditEvent, "btnEditEvent")
        Me.btnEditEvent.Id = 114
        Me.btnEditEvent.ImageOptions.Image = CType(resources.GetObject("btnEditEvent.ImageOptions.Image"), System.Drawing.Image)
        Me.btnEditEvent.ImageOptions.LargeImage = CType(resources.GetObject("btnEditEvent.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnEditEvent.Name = "btnEditEvent"
        '
        'btnGroupByAdmin
        '
        resources.ApplyResources(Me.btnGroupByAdmin, "btnGroupByAdmin")
        Me.btnGroupByAdmin.Id = 111
        Me.btnGroupByAdmin.ImageOptions.Image = CType(resources.GetObject("btnGroupByAdmin.ImageOptions.Image"), System.Drawing.Image)
        Me.btnGroupByAdmin.ImageOptions.LargeImage = CType(resources.GetObject("btnGroupByAdmin.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnGroupByAdmin.Name = "btnGroupByAdmin"
        '
        'btnGroupByLayout
        '
        resources.ApplyResources(Me.btnGroupByLayout, "btnGroupByLayout")
        Me.btnGroupByLayout.Id = 110
        Me.btnGroupByLayout.ImageOptions.LargeImage = My.Resources.Resources.shop_icon
        Me.btnGroupByLayout.Name = "btnGroupByLayout"
        '
        'btnGoToToday
        '
        resources.ApplyResources(Me.btnGoToToday, "btnGoToToday")
        Me.btnGoToToday.Id = 109
        Me.btnGoToToday.ImageOptions.Image = CType(resources.GetObject("btnGoToToday.ImageOptions.Image"), System.Drawing.Image)
        Me.btnGoToToday.ImageOptions.LargeImage = CType(resources.GetObject("btnGoToToday.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnGoToToday.Name = "btnGoToToday"
        '
        'btnNewEvent
        '
        resources.ApplyResources(Me.btnNewEvent, "btnNewEvent")
        Me.btnNewEvent.Id = 108
        Me.btnNewEvent.ImageOptions.Image = CType(resources.GetObject("btnNewEvent.ImageOptions.Image"), System.Drawing.Image)
        Me.btnNewEvent.ImageOptions.LargeImage = CType(resources.GetObject("btnNewEvent.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnNewEvent.Name = "btnNewEvent"
        '
        'btnDeleteEvent
        '
        resources.ApplyResources(Me.btnDeleteEvent, "btnDeleteEvent")
        Me.btnDeleteEvent.Id = 115
        Me.btnDeleteEvent.ImageOptions.Image = CType(resources.GetObject("btnDeleteEvent.ImageOptions.Image"), System.Drawing.Image)
        Me.btnDeleteEvent.ImageOptions.LargeImage = CType(resources.GetObject("btnDeleteEvent.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnDeleteEvent.Name = "btnDeleteEvent"
        '
        'ImageCollection2
        '
        resources.ApplyResources(Me.ImageCollection2, "ImageCollection2")
        Me.ImageCollection2.ImageStream = CType(resources.GetObject("ImageCollection2.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'RibbonPage
        '
        Me.RibbonPage.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.rpgEvents, Me.rpgViews, Me.rpgNavigate, Me.rpgGroupBy, Me.rpgPrint, Me.rpgSettings})
        Me.RibbonPage.Name = "RibbonPage"
        resources.ApplyResources(Me.RibbonPage, "RibbonPage")
        '
        'rpgEvents
        '
        Me.rpgEvents.ItemLinks.Add(Me.btnNewEvent)
        Me.rpgEvents.ItemLinks.Add(Me.btnEditEvent)
        Me.rpgEvents.ItemLinks.Add(Me.btnDeleteEvent)
        Me.rpgEvents.Name = "rpgEvents"
        resources.ApplyResources(Me.rpgEvents, "rpgEvents")
        '
        'rpgViews
        '
        Me.rpgViews.ItemLinks.Add(Me.btnDayView)
        Me.rpgViews.ItemLinks.Add(Me.btnWeekView)
        Me.rpgViews.ItemLinks.Add(Me.btnMonthView)
        Me.rpgViews.ItemLinks.Add(Me.btnTimeLineView)
        Me.rpgViews.Name = "rpgViews"
        resources.ApplyResources(Me.rpgViews, "rpgViews")
        '
        'btnDayView
        '
        resources.ApplyResources(Me.btnDayView, "btnDayView")
        Me.btnDayView.Id = 104
        Me.btnDayView.ImageOptions.Image = CType(resources.GetObject("btnDayView.ImageOptions.Image"), System.Drawing.Image)
        Me.btnDayView.ImageOptions.LargeImage = CType(resources.GetObject("btnDayView.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnDayView.Name = "btnDayView"
        '
        'btnWeekView
        '
        resources.ApplyResources(Me.btnWeekView, "btnWeekView")
        Me.btnWeekView.Id = 105
        Me.btnWeekView.ImageOptions.Image = CType(resources.GetObject("btnWeekView.ImageOptions.Image"), System.Drawing.Image)
        Me.btnWeekView.ImageOptions.LargeImage = CType(resources.GetObject("btnWeekView.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnWeekView.Name = "btnWeekView"
        '
        'btnMonthView
        '
        resources.ApplyResources(Me.btnMonthView, "btnMonthView")
        Me.btnMonthView.Id = 106
        Me.btnMonthView.ImageOptions.Image = CType(resources.GetObject("btnMonthView.ImageOptions.Image"), System.Drawing.Image)
        Me.btnMonthView.ImageOptions.LargeImage = CType(resources.GetObject("btnMonthView.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnMonthView.Name = "btnMonthView"
        '
        'btnTimeLineView
        '
        resources.ApplyResources(Me.btnTimeLineView, "btnTimeLineView")
        Me.btnTimeLineView.Id = 107
        Me.btnTimeLineView.ImageOptions.Image = CType(resources.GetObject("btnTimeLineView.ImageOptions.Image"), System.Drawing.Image)
        Me.btnTimeLineView.ImageOptions.LargeImage = CType(resources.GetObject("btnTimeLineView.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnTimeLineView.Name = "btnTimeLineView"
        '
        'rpgNavigate
        '
        Me.rpgNavigate.ItemLinks.Add(Me.btnGoToToday)
        Me.rpgNavigate.Name = "rpgNavigate"
        resources.ApplyResources(Me.rpgNavigate, "rpgNavigate")
        '
        'rpgGroupBy
        '
        Me.rpgGroupBy.ItemLinks.Add(Me.btnGroupByLayout)
        Me.rpgGroupBy.ItemLinks.Add(Me.btnGroupByAdmin)
        Me.rpgGroupBy.Name = "rpgGroupBy"
        resources.ApplyResources(Me.rpgGroupBy, "rpgGroupBy")
        '
        'rpgPrint
        '
        Me.rpgPrint.ItemLinks.Add(Me.btnPrintPreview)
        Me.rpgPrint.ItemLinks.Add(Me.btnPrintAgenda)
        Me.rpgPrint.Name = "rpgPrint"
        resources.ApplyResources(Me.rpgPrint, "rpgPrint")
        '
        'btnPrintPreview
        '
        resources.ApplyResources(Me.btnPrintPreview, "btnPrintPreview")
        Me.btnPrintPreview.Id = 106
        Me.btnPrintPreview.ImageOptions.Image = CType(resources.GetObject("btnPrintPreview.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPrintPreview.ImageOptions.LargeImage = CType(resources.GetObject("btnPrintPreview.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnPrintPreview.Name = "btnPrintPreview"
        '
        'btnPrintAgenda
        '
        resources.ApplyResources(Me.btnPrintAgenda, "btnPrintAgenda")
        Me.btnPrintAgenda.Id = 108
        Me.btnPrintAgenda.ImageOptions.Image = CType(resources.GetObject("btnPrintAgenda.ImageOptions.Image"), System.Drawing.Image)
        Me.btnPrintAgenda.ImageOptions.LargeImage = CType(resources.GetObject("btnPrintAgenda.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnPrintAgenda.Name = "btnPrintAgenda"
        '
        'rpgSettings
        '
        Me.rpgSettings.ItemLinks.Add(Me.btnSettings)
        Me.rpgSettings.Name = "rpgSettings"
        resources.ApplyResources(Me.rpgSettings, "rpgSettings")
        '
        'btnSettings
        '
        resources.ApplyResources(Me.btnSettings, "btnSettings")
        Me.btnSettings.Id = 109
        Me.btnSettings.ImageOptions.Image = CType(resources.GetObject("btnSettings.ImageOptions.Image"), System.Drawing.Image)
        Me.btnSettings.ImageOptions.LargeImage = CType(resources.GetObject("btnSettings.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.btnSettings.Name = "btnSettings"
        '
        'BarButtonItem3
        '
        resources.ApplyResources(Me.BarButtonItem3, "BarButtonItem3")
        Me.BarButtonItem3.Id = 107
        Me.BarButtonItem3.Name = "BarButtonItem3"
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ribbonControl)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer1)
        '
        'ribbonControl
        '
        Me.ribbonControl.AllowMinimizeRibbon = False
        resources.ApplyResources(Me.ribbonControl, "ribbonControl")
        Me.ribbonControl.ExpandCollapseItem.Id = 0
        Me.ribbonControl.Images = Me.ImageCollection1
        Me.ribbonControl.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.ribbonControl.ExpandCollapseItem, Me.iExit, Me.siStatus, Me.siInfo, Me.rgbiSkins, Me.btnDayView, Me.btnWeekView, Me.btnMonthView, Me.btnTimeLineView, Me.btnNewEvent, Me.btnGoToToday, Me.btnGroupByLayout, Me.btnGroupByAdmin, Me.btnEditEvent, Me.btnDeleteEvent, Me.btnPrintPreview, Me.BarButtonItem3, Me.btnPrintAgenda, Me.btnSettings})
        Me.ribbonControl.LargeImages = Me.ImageCollection2
        Me.ribbonControl.MaxItemId = 110
        Me.ribbonControl.Name = "ribbonControl"
        Me.ribbonControl.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage})
        Me.ribbonControl.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonControlStyle.Office2010
        Me.ribbonControl.ShowApplicationButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.ribbonControl.ShowExpandCollapseButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.ribbonControl.ShowPageHeadersMode = DevExpress.XtraBars.Ribbon.ShowPageHeadersMode.Show
        Me.ribbonControl.ToolbarLocation = DevExpress.XtraBars.Ribbon.RibbonQuickAccessToolbarLocation.Hidden
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.Images.SetKeyName(0, "Ribbon_New_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(1, "Ribbon_Open_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(2, "Ribbon_Close_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(3, "Ribbon_Find_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(4, "Ribbon_Save_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(5, "Ribbon_SaveAs_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(6, "Ribbon_Exit_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(7, "Ribbon_Content_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(8, "Ribbon_Info_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(9, "Ribbon_Bold_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(10, "Ribbon_Italic_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(11, "Ribbon_Underline_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(12, "Ribbon_AlignLeft_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(13, "Ribbon_AlignCenter_16x16.png")
        Me.ImageCollection1.Images.SetKeyName(14, "Ribbon_AlignRight_16x16.png")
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
        Me.SplitContainer1.Panel2.Controls.Add(Me.FPSettings)
        Me.SplitContainer1.Panel2.Controls.Add(Me.scEvents)
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.dateNavigator)
        '
        'dateNavigator
        '
        Me.dateNavigator.CalendarAppearance.DayCellSpecial.FontStyleDelta = CType(resources.GetObject("dateNavigator.CalendarAppearance.DayCellSpecial.FontStyleDelta"), System.Drawing.FontStyle)
        Me.dateNavigator.CalendarAppearance.DayCellSpecial.Options.UseFont = True
        Me.dateNavigator.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("dateNavigator.CalendarTimeProperties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.dateNavigator.Cursor = System.Windows.Forms.Cursors.Default
        Me.dateNavigator.DateTime = New Date(2021, 5, 29, 0, 0, 0, 0)
        resources.ApplyResources(Me.dateNavigator, "dateNavigator")
        Me.dateNavigator.FirstDayOfWeek = System.DayOfWeek.Sunday
        Me.dateNavigator.Name = "dateNavigator"
        '
        'FPSettings
        '
        Me.FPSettings.Controls.Add(Me.FlyoutPanelControl1)
        resources.ApplyResources(Me.FPSettings, "FPSettings")
        Me.FPSettings.Name = "FPSettings"
        Me.FPSettings.Options.AnchorType = DevExpress.Utils.Win.PopupToolWindowAnchor.TopRight
        Me.FPSettings.Options.AnimationType = DevExpress.Utils.Win.PopupToolWindowAnimation.Slide
        Me.FPSettings.Options.CloseOnOuterClick = True
        Me.FPSettings.Options.HorzIndent = 40
        Me.FPSettings.Options.VertIndent = 12
        Me.FPSettings.OwnerControl = Me
        '
        'FlyoutPanelControl1
        '
        Me.FlyoutPanelControl1.Controls.Add(Me.chkAppAssignTimeOverlap)
        Me.FlyoutPanelControl1.Controls.Add(Me.chkAppTableTimeOverlap)
        Me.FlyoutPanelControl1.Controls.Add(Me.btnClear)
        Me.FlyoutPanelControl1.Controls.Add(Me.seApptNewDays)
        Me.FlyoutPanelControl1.Controls.Add(Me.LabelControl4)
        Me.FlyoutPanelControl1.Controls.Add(Me.LabelControl3)
        Me.FlyoutPanelControl1.Controls.Add(Me.ceApptCompleted)
        Me.FlyoutPanelControl1.Controls.Add(Me.LabelControl2)
        Me.FlyoutPanelControl1.Controls.Add(Me.ceApptExpired)
        Me.FlyoutPanelControl1.Controls.Add(Me.LabelControl1)
        Me.FlyoutPanelControl1.Controls.Add(Me.ceApptNew)
        Me.FlyoutPanelControl1.Controls.Add(Me.SBtnSave)
        resources.ApplyResources(Me.FlyoutPanelControl1, "FlyoutPanelControl1")
        Me.FlyoutPanelControl1.FlyoutPanel = Me.FPSettings
        Me.FlyoutPanelControl1.Name = "FlyoutPanelControl1"
        '
        'chkAppAssignTimeOverlap
        '
        resources.ApplyResources(Me.chkAppAssignTimeOverlap, "chkAppAssignTimeOverlap")
        Me.chkAppAssignTimeOverlap.Name = "chkAppAssignTimeOverlap"
        Me.chkAppAssignTimeOverlap.UseVisualStyleBackColor = True
        '
        'chkAppTableTimeOverlap
        '
        resources.ApplyResources(Me.chkAppTableTimeOverlap, "chkAppTableTimeOverlap")
        Me.chkAppTableTimeOverlap.Name = "chkAppTableTimeOverlap"
        Me.chkAppTableTimeOverlap.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        resources.ApplyResources(Me.btnClear, "btnClear")
        Me.btnClear.Name = "btnClear"
        '
        'seApptNewDays
        '
        resources.ApplyResources(Me.seApptNewDays, "seApptNewDays")
        Me.seApptNewDays.MenuManager = Me.ribbonControl
        Me.seApptNewDays.Name = "seApptNewDays"
        Me.seApptNewDays.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("seApptNewDays.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.seApptNewDays.Properties.MaxValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.seApptNewDays.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LabelControl4
        '
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'ceApptCompleted
        '
        resources.ApplyResources(Me.ceApptCompleted, "ceApptCompleted")
        Me.ceApptCompleted.MenuManager = Me.ribbonControl
        Me.ceApptCompleted.Name = "ceApptCompleted"
        Me.ceApptCompleted.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("ceApptCompleted.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.ceApptCompleted.Properties.ShowColorDialog = False
        Me.ceApptCompleted.Properties.ShowCustomColors = False
        Me.ceApptCompleted.Properties.ShowMoreColorsButton = False
        Me.ceApptCompleted.Properties.ShowSystemColors = False
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'ceApptExpired
        '
        resources.ApplyResources(Me.ceApptExpired, "ceApptExpired")
        Me.ceApptExpired.MenuManager = Me.ribbonControl
        Me.ceApptExpired.Name = "ceApptExpired"
        Me.ceApptExpired.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("ceApptExpired.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.ceApptExpired.Properties.ShowColorDialog = False
        Me.ceApptExpired.Properties.ShowCustomColors = False
        Me.ceApptExpired.Properties.ShowMoreColorsButton = False
        Me.ceApptExpired.Properties.ShowSystemColors = False
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'ceApptNew
        '
        resources.ApplyResources(Me.ceApptNew, "ceApptNew")
        Me.ceApptNew.MenuManager = Me.ribbonControl
        Me.ceApptNew.Name = "ceApptNew"
        Me.ceApptNew.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("ceApptNew.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.ceApptNew.Properties.ShowColorDialog = False
        Me.ceApptNew.Properties.ShowCustomColors = False
        Me.ceApptNew.Properties.ShowMoreColorsButton = False
        Me.ceApptNew.Properties.ShowSystemColors = False
        '
        'SBtnSave
        '
        resources.ApplyResources(Me.SBtnSave, "SBtnSave")
        Me.SBtnSave.Name = "SBtnSave"
        '
        'ribbonImageCollectionLarge
        '
        resources.ApplyResources(Me.ribbonImageCollectionLarge, "ribbonImageCollectionLarge")
        Me.ribbonImageCollectionLarge.ImageStream = CType(resources.GetObject("ribbonImageCollectionLarge.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        '
        'ribbonImageCollection
        '
        Me.ribbonImageCollection.ImageStream = CType(resources.GetObject("ribbonImageCollection.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ribbonImageCollection.Images.SetKeyName(0, "Ribbon_New_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(1, "Ribbon_Open_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(2, "Ribbon_Close_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(3, "Ribbon_Find_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(4, "Ribbon_Save_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(5, "Ribbon_SaveAs_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(6, "Ribbon_Exit_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(7, "Ribbon_Content_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(8, "Ribbon_Info_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(9, "Ribbon_Bold_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(10, "Ribbon_Italic_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(11, "Ribbon_Underline_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(12, "Ribbon_AlignLeft_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(13, "Ribbon_AlignCenter_16x16.png")
        Me.ribbonImageCollection.Images.SetKeyName(14, "Ribbon_AlignRight_16x16.png")
        '
        'BarButtonItem2
        '
        resources.ApplyResources(Me.BarButtonItem2, "BarButtonItem2")
        Me.BarButtonItem2.Id = 106
        Me.BarButtonItem2.ImageOptions.Image = CType(resources.GetObject("BarButtonItem2.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItem2.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItem2.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'BarButtonItem4
        '
        resources.ApplyResources(Me.BarButtonItem4, "BarButtonItem4")
        Me.BarButtonItem4.Id = 106
        Me.BarButtonItem4.ImageOptions.Image = CType(resources.GetObject("BarButtonItem4.ImageOptions.Image"), System.Drawing.Image)
        Me.BarButtonItem4.ImageOptions.LargeImage = CType(resources.GetObject("BarButtonItem4.ImageOptions.LargeImage"), System.Drawing.Image)
        Me.BarButtonItem4.Name = "BarButtonItem4"
        '
        'frmNewCalendar
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer2)
        Me.Name = "frmNewCalendar"
        Me.TopMost = True
        CType(Me.scEvents, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SchedulerStorage1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.ribbonControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.dateNavigator.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dateNavigator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FPSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FPSettings.ResumeLayout(False)
        CType(Me.FlyoutPanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlyoutPanelControl1.ResumeLayout(False)
        Me.FlyoutPanelControl1.PerformLayout()
        CType(Me.seApptNewDays.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ceApptCompleted.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ceApptExpired.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ceApptNew.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ribbonImageCollectionLarge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ribbonImageCollection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents scEvents As DevExpress.XtraScheduler.SchedulerControl
    Friend WithEvents SchedulerStorage1 As DevExpress.XtraScheduler.SchedulerStorage
    Friend WithEvents btnEditEvent As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnGroupByAdmin As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnGroupByLayout As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnGoToToday As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnNewEvent As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnDeleteEvent As DevExpress.XtraBars.BarButtonItem
    Private WithEvents ImageCollection2 As DevExpress.Utils.ImageCollection
    Private WithEvents RibbonPage As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents rpgEvents As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rpgViews As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents btnDayView As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnWeekView As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnMonthView As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnTimeLineView As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents rpgNavigate As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rpgGroupBy As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Private WithEvents ribbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
    Private WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Private WithEvents iExit As DevExpress.XtraBars.BarButtonItem
    Private WithEvents siStatus As DevExpress.XtraBars.BarStaticItem
    Private WithEvents siInfo As DevExpress.XtraBars.BarStaticItem
    Private WithEvents rgbiSkins As DevExpress.XtraBars.RibbonGalleryBarItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Private WithEvents dateNavigator As DevExpress.XtraScheduler.DateNavigator
    Private WithEvents ribbonImageCollectionLarge As DevExpress.Utils.ImageCollection
    Private WithEvents ribbonImageCollection As DevExpress.Utils.ImageCollection
    Friend WithEvents rpgPrint As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents btnPrintPreview As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem4 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPrintAgenda As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents rpgSettings As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents btnSettings As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents FPSettings As DevExpress.Utils.FlyoutPanel
    Friend WithEvents FlyoutPanelControl1 As DevExpress.Utils.FlyoutPanelControl
    Friend WithEvents SBtnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents seApptNewDays As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ceApptCompleted As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ceApptExpired As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ceApptNew As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents btnClear As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkAppAssignTimeOverlap As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppTableTimeOverlap As System.Windows.Forms.CheckBox
End Class
