' Stands in for DevExpress XtraScheduler views, event arguments, menus and the date navigator.
Imports DevExpress.XtraScheduler.Drawing

Namespace DevExpress.XtraScheduler

    Public Class SchedulerViewRepository
        Public ReadOnly Property DayView As DayView
        Public ReadOnly Property WorkWeekView As WorkWeekView
        Public ReadOnly Property WeekView As WeekView
        Public ReadOnly Property FullWeekView As FullWeekView
        Public ReadOnly Property MonthView As SchedulerViewBase
        Public ReadOnly Property TimelineView As TimelineView
        Public ReadOnly Property AgendaView As SchedulerViewBase
        Public ReadOnly Property GanttView As SchedulerViewBase
        Private ReadOnly _other As SchedulerViewBase

        Friend Sub New(owner As SchedulerControl)
            DayView = New DayView(owner) : WorkWeekView = New WorkWeekView(owner) : WeekView = New WeekView(owner)
            FullWeekView = New FullWeekView(owner) : MonthView = New SchedulerViewBase(owner) : TimelineView = New TimelineView(owner)
            AgendaView = New SchedulerViewBase(owner) : GanttView = New SchedulerViewBase(owner) : _other = New SchedulerViewBase(owner)
        End Sub

        Friend Function ViewOf(type As SchedulerViewType) As SchedulerViewBase
            Select Case type
                Case SchedulerViewType.Day : Return DayView
                Case SchedulerViewType.WorkWeek : Return WorkWeekView
                Case SchedulerViewType.Week : Return WeekView
                Case SchedulerViewType.FullWeek : Return FullWeekView
                Case SchedulerViewType.Month : Return MonthView
                Case SchedulerViewType.Timeline : Return TimelineView
                Case SchedulerViewType.Agenda : Return AgendaView
                Case SchedulerViewType.Gantt : Return GanttView
                Case Else : Return _other
            End Select
        End Function
    End Class

    Public Class SchedulerViewBase
        Private ReadOnly _owner As SchedulerControl
        Public Property Enabled As Boolean = True
        Public ReadOnly Property ViewInfo As SchedulerViewInfoBase

        Friend Sub New(owner As SchedulerControl)
            _owner = owner
            ViewInfo = New SchedulerViewInfoBase(owner)
        End Sub

        Public Function GetVisibleIntervals() As TimeIntervalCollection
            Dim result As New TimeIntervalCollection()
            Dim shown As TimeInterval = _owner.VisibleInterval()
            Dim d As DateTime = shown.Start
            While d < shown.End
                result.Add(New TimeInterval(d, d.AddDays(1)))
                d = d.AddDays(1)
            End While
            Return result
        End Function
    End Class

    Public Class DayView
        Inherits SchedulerViewBase
        Public ReadOnly Property TimeRulers As New TimeRulerCollection
        Public Property WorkTime As WorkTimeInterval
        Friend Sub New(owner As SchedulerControl)
            MyBase.New(owner)
        End Sub
    End Class

    Public Class WorkWeekView
        Inherits DayView
        Friend Sub New(owner As SchedulerControl)
            MyBase.New(owner)
        End Sub
    End Class

    Public Class FullWeekView
        Inherits DayView
        Friend Sub New(owner As SchedulerControl)
            MyBase.New(owner)
        End Sub
    End Class

    Public Class WeekView
        Inherits SchedulerViewBase
        Friend Sub New(owner As SchedulerControl)
            MyBase.New(owner)
        End Sub
    End Class

    Public Class TimelineView
        Inherits SchedulerViewBase
        Public ReadOnly Property Scales As New TimeScaleCollection
        Public Property WorkTime As WorkTimeInterval
        Friend Sub New(owner As SchedulerControl)
            MyBase.New(owner)
        End Sub
    End Class

    Public Class TimeRuler
    End Class

    Public Class TimeRulerCollection
        Inherits List(Of TimeRuler)
    End Class

    Public Class WorkTimeInterval
        Public ReadOnly Property Start As TimeSpan
        Public ReadOnly Property [End] As TimeSpan
        Public Sub New(start As TimeSpan, [end] As TimeSpan)
            Me.Start = start : Me.End = [end]
        End Sub
    End Class

    Public Class TimeScale
        Public Property Enabled As Boolean = True
    End Class
    Public Class TimeScaleYear
        Inherits TimeScale
    End Class
    Public Class TimeScaleQuarter
        Inherits TimeScale
    End Class
    Public Class TimeScaleMonth
        Inherits TimeScale
    End Class
    Public Class TimeScaleWeek
        Inherits TimeScale
    End Class
    Public Class TimeScaleDay
        Inherits TimeScale
    End Class
    Public Class TimeScaleHour
        Inherits TimeScale
    End Class
    Public Class TimeScale15Minutes
        Inherits TimeScale
    End Class

    Public Class TimeScaleCollection
        Inherits List(Of TimeScale)
    End Class

    Public Enum SchedulerMenuItemId
        [Custom]
        DefaultMenu
        AppointmentMenu
        OpenAppointment
        NewAppointment
        NewAllDayEvent
        DeleteAppointment
        DeleteOccurence
        GotoToday
    End Enum

    Public Class SchedulerMenuItem
        Private ReadOnly _click As EventHandler
        Public Property Caption As String
        Public Property Id As SchedulerMenuItemId = SchedulerMenuItemId.Custom
        Public Sub New(caption As String, click As EventHandler)
            Me.Caption = caption
            _click = click
        End Sub
        Friend Sub PerformClick()
            If _click IsNot Nothing Then _click(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class SchedulerPopupMenu
        Public ReadOnly Property Id As SchedulerMenuItemId
        Public ReadOnly Property Items As New List(Of SchedulerMenuItem)
        Friend Sub New(id As SchedulerMenuItemId)
            Me.Id = id
        End Sub
        Public Sub RemoveMenuItem(id As SchedulerMenuItemId)
            Items.RemoveAll(Function(i) i.Id = id)
        End Sub
    End Class

    Public Delegate Sub AppointmentOperationEventHandler(sender As Object, e As AppointmentOperationEventArgs)
    Public Delegate Sub AppointmentDragEventHandler(sender As Object, e As AppointmentDragEventArgs)
    Public Delegate Sub AppointmentResizeEventHandler(sender As Object, e As AppointmentResizeEventArgs)
    Public Delegate Sub AppointmentViewInfoCustomizingEventHandler(sender As Object, e As AppointmentViewInfoCustomizingEventArgs)
    Public Delegate Sub AppointmentFormEventHandler(sender As Object, e As AppointmentFormEventArgs)
    Public Delegate Sub AppointmentDisplayTextEventHandler(sender As Object, e As AppointmentDisplayTextEventArgs)
    Public Delegate Sub PopupMenuShowingEventHandler(sender As Object, e As PopupMenuShowingEventArgs)

    Public Class AppointmentOperationEventArgs
        Inherits EventArgs
        Public ReadOnly Property Appointment As Appointment
        Public Property Allow As Boolean = True
        Public Sub New(apt As Appointment)
            Appointment = apt
        End Sub
    End Class

    Public Class AppointmentDragEventArgs
        Inherits EventArgs
        Public ReadOnly Property SourceAppointment As Appointment
        Public ReadOnly Property EditedAppointment As Appointment
        Public Property Allow As Boolean = True
        Public Sub New(source As Appointment, edited As Appointment)
            SourceAppointment = source : EditedAppointment = edited
        End Sub
    End Class

    Public Class AppointmentResizeEventArgs
        Inherits AppointmentDragEventArgs
        Public Sub New(source As Appointment, edited As Appointment)
            MyBase.New(source, edited)
        End Sub
    End Class

    Public Class AppointmentViewInfoCustomizingEventArgs
        Inherits EventArgs
        Public ReadOnly Property ViewInfo As AppointmentViewInfo
        Public Sub New(info As AppointmentViewInfo)
            ViewInfo = info
        End Sub
    End Class

    Public Class AppointmentFormEventArgs
        Inherits EventArgs
        Public ReadOnly Property Appointment As Appointment
        Public Property Handled As Boolean
        Public Sub New(apt As Appointment)
            Appointment = apt
        End Sub
    End Class

    Public Class AppointmentDisplayTextEventArgs
        Inherits EventArgs
        Public ReadOnly Property ViewInfo As AppointmentViewInfo
        Public Property Text As String
        Public Property Description As String
        Public Sub New(info As AppointmentViewInfo, text As String, description As String)
            ViewInfo = info : Me.Text = text : Me.Description = description
        End Sub
    End Class

    Public Class PopupMenuShowingEventArgs
        Inherits EventArgs
        Public ReadOnly Property Menu As SchedulerPopupMenu
        Public Sub New(menu As SchedulerPopupMenu)
            Me.Menu = menu
        End Sub
    End Class

    ''' <summary>A month calendar; DateTime is the chosen date and DateTimeChanged tells of each change.</summary>
    Public Class DateNavigator
        Inherits MonthCalendar
        Implements System.ComponentModel.ISupportInitialize

        Private _setting As Boolean

        Public Event DateTimeChanged As EventHandler
        Public ReadOnly Property CalendarTimeProperties As New DevExpress.XtraEditors.Repository.RepositoryItemTimeEdit
        Public ReadOnly Property CalendarAppearance As New CalendarAppearance

        Public Sub New()
            ' A whole point size: at the default 8.25 points Mono's month calendar leaves its day grid blank.
            Font = New Font(Control.DefaultFont.FontFamily, 8.0F)
            AddHandler DateChanged, Sub(s, e) If Not _setting Then RaiseEvent DateTimeChanged(Me, EventArgs.Empty)
        End Sub

        Public Property DateTime As DateTime
            Get
                Return SelectionStart
            End Get
            Set(value As DateTime)
                _setting = True
                SetDate(value)
                _setting = False
                RaiseEvent DateTimeChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Shadows Property FirstDayOfWeek As DayOfWeek
            Get
                Return CType((CInt(MyBase.FirstDayOfWeek) + 1) Mod 7, DayOfWeek)
            End Get
            Set(value As DayOfWeek)
                MyBase.FirstDayOfWeek = CType((CInt(value) + 6) Mod 7, Day)
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class CalendarAppearance
        Public ReadOnly Property DayCellSpecial As New DevExpress.Utils.AppearanceObject
    End Class
End Namespace

Namespace DevExpress.XtraScheduler.Drawing

    Public Enum SchedulerHitTest
        None
        AppointmentContent
        Cell
    End Enum

    Public Class AppointmentViewInfo
        Public ReadOnly Property Appointment As DevExpress.XtraScheduler.Appointment
        Public ReadOnly Property Appearance As New DevExpress.Utils.AppearanceObject
        Public Property Description As String
        Public Sub New(apt As DevExpress.XtraScheduler.Appointment)
            Appointment = apt
            Description = apt.Description
        End Sub
    End Class

    Public Class SchedulerHitInfo
        Public ReadOnly Property HitTest As SchedulerHitTest
        Public ReadOnly Property ViewInfo As Object
        Public Sub New(hitTest As SchedulerHitTest, viewInfo As Object)
            Me.HitTest = hitTest : Me.ViewInfo = viewInfo
        End Sub
    End Class

    Public Class SchedulerViewInfoBase
        Private ReadOnly _owner As DevExpress.XtraScheduler.SchedulerControl
        Friend Sub New(owner As DevExpress.XtraScheduler.SchedulerControl)
            _owner = owner
        End Sub
        Public Function CalcHitInfo(pt As Point, layoutOnly As Boolean) As SchedulerHitInfo
            Return _owner.HitInfo(pt)
        End Function
    End Class
End Namespace
