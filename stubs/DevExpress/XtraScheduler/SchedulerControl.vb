' Stands in for DevExpress XtraScheduler.SchedulerControl: the plainest calendar, a list of the appointments of the visible
' interval (the chosen day, week or month), raising the display, menu, edit and selection events the form handles.
Imports DevExpress.XtraScheduler.Drawing

Namespace DevExpress.XtraScheduler

    Public Enum SchedulerViewType
        Day
        Week
        Month
        WorkWeek
        Timeline
        FullWeek
        Gantt
        Agenda
        Year
    End Enum

    Public Enum SchedulerGroupType
        None
        [Date]
        Resource
    End Enum

    Public Enum ToolTipVisibility
        [Default]
        Always
        Never
        Standard
    End Enum

    Public Class SchedulerControl
        Inherits UserControl
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly _header As New Label() With {.Dock = DockStyle.Top, .Height = 24, .TextAlign = ContentAlignment.MiddleCenter, .Font = New Font(Control.DefaultFont, FontStyle.Bold)}
        Private ReadOnly _list As New ListView() With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .MultiSelect = False, .HideSelection = False}
        Private _storage As SchedulerStorage
        Private _viewType As SchedulerViewType = SchedulerViewType.Day
        Private _date As DateTime = DateTime.Today
        Private _selection As New TimeInterval(DateTime.Today, DateTime.Today.AddDays(1))
        Private _groupType As SchedulerGroupType
        Private _pending As Boolean

        Public Event AllowAppointmentDelete As AppointmentOperationEventHandler
        Public Event AppointmentDrop As AppointmentDragEventHandler
        Public Event AppointmentResized As AppointmentResizeEventHandler
        Public Event AppointmentViewInfoCustomizing As AppointmentViewInfoCustomizingEventHandler
        Public Event EditAppointmentFormShowing As AppointmentFormEventHandler
        Public Event InitAppointmentDisplayText As AppointmentDisplayTextEventHandler
        Public Event PopupMenuShowing As PopupMenuShowingEventHandler
        Public Event SelectionChanged As EventHandler
        Public Event VisibleIntervalChanged As EventHandler

        Public ReadOnly Property Views As SchedulerViewRepository
        Public ReadOnly Property OptionsCustomization As New SchedulerOptionsCustomization
        Public ReadOnly Property OptionsRangeControl As New SchedulerOptionsRangeControl
        Public ReadOnly Property OptionsView As New SchedulerOptionsView
        Public Property ToolTipController As Object

        Public Sub New()
            Views = New SchedulerViewRepository(Me)
            _list.Columns.Add("When", 190)
            _list.Columns.Add("Subject", 180)
            _list.Columns.Add("Description", 260)
            _list.Columns.Add("Resource", 120)
            Controls.Add(_list)
            Controls.Add(_header)
            AddHandler _list.MouseClick, Sub(s, e) OnMouseClick(New MouseEventArgs(e.Button, e.Clicks, e.X + _list.Left, e.Y + _list.Top, e.Delta))
            AddHandler _list.MouseUp, AddressOf List_MouseUp
            AddHandler _list.SelectedIndexChanged, AddressOf List_SelectedIndexChanged
            AddHandler _list.ItemActivate, Sub(s, e) ShowEditForm(SelectedAppointment)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Property DataStorage As SchedulerStorage
            Get
                Return _storage
            End Get
            Set(value As SchedulerStorage)
                If _storage IsNot Nothing Then RemoveHandler _storage.Changed, AddressOf Storage_Changed
                _storage = value
                If _storage IsNot Nothing Then AddHandler _storage.Changed, AddressOf Storage_Changed
                DataChanged()
            End Set
        End Property

        Public ReadOnly Property Storage As SchedulerStorage
            Get
                If _storage Is Nothing Then DataStorage = New SchedulerStorage()
                Return _storage
            End Get
        End Property

        Public Property Start As DateTime
            Get
                Return _date
            End Get
            Set(value As DateTime)
                _date = value.Date
                DataChanged()
            End Set
        End Property

        Public Property GroupType As SchedulerGroupType
            Get
                Return _groupType
            End Get
            Set(value As SchedulerGroupType)
                _groupType = value
                DataChanged()
            End Set
        End Property

        Public Property ActiveViewType As SchedulerViewType
            Get
                Return _viewType
            End Get
            Set(value As SchedulerViewType)
                If _viewType = value Then Return
                _viewType = value
                DataChanged()
                RaiseEvent VisibleIntervalChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public ReadOnly Property ActiveView As SchedulerViewBase
            Get
                Return Views.ViewOf(_viewType)
            End Get
        End Property

        Public ReadOnly Property SelectedInterval As TimeInterval
            Get
                Return _selection
            End Get
        End Property

        ''' <summary>First day and end of what the active view shows around the chosen date.</summary>
        Friend Function VisibleInterval() As TimeInterval
            Dim first As DayOfWeek = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek
            Dim weekStart As DateTime = _date.AddDays(-((7 + _date.DayOfWeek - first) Mod 7))
            Select Case _viewType
                Case SchedulerViewType.Day
                    Return New TimeInterval(_date, _date.AddDays(1))
                Case SchedulerViewType.WorkWeek
                    Dim monday As DateTime = _date.AddDays(-((7 + _date.DayOfWeek - DayOfWeek.Monday) Mod 7))
                    Return New TimeInterval(monday, monday.AddDays(5))
                Case SchedulerViewType.Month
                    Dim m As New DateTime(_date.Year, _date.Month, 1)
                    Return New TimeInterval(m, m.AddMonths(1))
                Case SchedulerViewType.Year
                    Return New TimeInterval(New DateTime(_date.Year, 1, 1), New DateTime(_date.Year + 1, 1, 1))
                Case Else
                    Return New TimeInterval(weekStart, weekStart.AddDays(7))
            End Select
        End Function

        Public Sub GoToToday()
            GoToDate(DateTime.Today)
        End Sub

        ''' <summary>Shows the date's interval and selects the date.</summary>
        Public Sub GoToDate([date] As DateTime)
            Dim before As TimeInterval = VisibleInterval()
            _date = [date].Date
            _selection = New TimeInterval(_date, _date.AddDays(1))
            DataChanged()
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            Dim after As TimeInterval = VisibleInterval()
            If before.Start <> after.Start OrElse before.End <> after.End Then RaiseEvent VisibleIntervalChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub Storage_Changed(sender As Object, e As EventArgs)
            DataChanged()
        End Sub

        ''' <summary>The list is filled again once the current work (setting a source and its mappings) is done.</summary>
        Private Sub DataChanged()
            If _pending Then Return
            _pending = True
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf FillList))
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            FillList()
        End Sub

        ''' <summary>A line per appointment that overlaps the visible interval, in time order (by resource when grouped).</summary>
        Private Sub FillList()
            _pending = False
            Dim shown As TimeInterval = VisibleInterval()
            _header.Text = _viewType.ToString() & ":  " & shown.Start.ToString("D") & If(shown.End > shown.Start.AddDays(1), "  -  " & shown.End.AddDays(-1).ToString("D"), "")
            _list.BeginUpdate()
            _list.Items.Clear()
            If _storage IsNot Nothing Then
                Dim apts = _storage.Appointments.Items().Where(Function(a) a.Start < shown.End AndAlso a.End >= shown.Start)
                Dim ordered = If(_groupType = SchedulerGroupType.Resource,
                                 apts.OrderBy(Function(a) If(a.ResourceId, "").ToString()).ThenBy(Function(a) a.Start),
                                 apts.OrderBy(Function(a) a.Start))
                For Each apt As Appointment In ordered
                    Dim info As New AppointmentViewInfo(apt)
                    Dim textArgs As New AppointmentDisplayTextEventArgs(info, apt.Subject, apt.Description)
                    RaiseEvent InitAppointmentDisplayText(Me, textArgs)
                    info.Description = textArgs.Description
                    RaiseEvent AppointmentViewInfoCustomizing(Me, New AppointmentViewInfoCustomizingEventArgs(info))
                    Dim item As New ListViewItem(apt.Start.ToString("ddd dd/MM HH:mm") & " - " & apt.End.ToString(If(apt.End.Date = apt.Start.Date, "HH:mm", "dd/MM HH:mm"))) With {.Tag = info}
                    item.SubItems.Add(textArgs.Text)
                    item.SubItems.Add(If(info.Description, "").Replace(vbCrLf, " / ").Trim(" "c, "/"c))
                    item.SubItems.Add(_storage.Resources.CaptionOf(apt.ResourceId))
                    If Not info.Appearance.BackColor.IsEmpty AndAlso info.Appearance.BackColor.A > 0 Then item.BackColor = info.Appearance.BackColor
                    _list.Items.Add(item)
                Next
            End If
            _list.EndUpdate()
        End Sub

        Private ReadOnly Property SelectedAppointment As Appointment
            Get
                If _list.SelectedItems.Count = 0 Then Return Nothing
                Return CType(_list.SelectedItems(0).Tag, AppointmentViewInfo).Appointment
            End Get
        End Property

        Private Sub List_SelectedIndexChanged(sender As Object, e As EventArgs)
            Dim apt As Appointment = SelectedAppointment
            If apt Is Nothing Then Return
            _selection = New TimeInterval(apt.Start, apt.End)
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The edit form event; with a new appointment for the selected interval when none is given.</summary>
        Private Sub ShowEditForm(apt As Appointment)
            If apt Is Nothing Then apt = New Appointment() With {.Start = _selection.Start, .End = _selection.End}
            RaiseEvent EditAppointmentFormShowing(Me, New AppointmentFormEventArgs(apt))
        End Sub

        ''' <summary>Right click: the appointment menu on an appointment (after asking whether it may be deleted), else the default menu.</summary>
        Private Sub List_MouseUp(sender As Object, e As MouseEventArgs)
            If e.Button <> MouseButtons.Right Then Return
            Dim item As ListViewItem = _list.GetItemAt(e.X, e.Y)
            Dim menu As SchedulerPopupMenu
            If item IsNot Nothing Then
                item.Selected = True
                Dim apt As Appointment = CType(item.Tag, AppointmentViewInfo).Appointment
                Dim allow As New AppointmentOperationEventArgs(apt)
                RaiseEvent AllowAppointmentDelete(Me, allow)
                menu = New SchedulerPopupMenu(SchedulerMenuItemId.AppointmentMenu)
                menu.Items.Add(New SchedulerMenuItem("Open", Sub(s2, e2) ShowEditForm(apt)) With {.Id = SchedulerMenuItemId.OpenAppointment})
                If allow.Allow Then
                    menu.Items.Add(New SchedulerMenuItem("Delete", Sub(s2, e2) DeleteAppointment(apt)) With {.Id = SchedulerMenuItemId.DeleteAppointment})
                    menu.Items.Add(New SchedulerMenuItem("Delete Occurrence", Sub(s2, e2) DeleteAppointment(apt)) With {.Id = SchedulerMenuItemId.DeleteOccurence})
                End If
            Else
                menu = New SchedulerPopupMenu(SchedulerMenuItemId.DefaultMenu)
                menu.Items.Add(New SchedulerMenuItem("New Appointment", Sub(s2, e2) ShowEditForm(Nothing)) With {.Id = SchedulerMenuItemId.NewAppointment})
                menu.Items.Add(New SchedulerMenuItem("New All Day Event", Sub(s2, e2) ShowEditForm(Nothing)) With {.Id = SchedulerMenuItemId.NewAllDayEvent})
                menu.Items.Add(New SchedulerMenuItem("Go to Today", Sub(s2, e2) GoToToday()) With {.Id = SchedulerMenuItemId.GotoToday})
            End If
            RaiseEvent PopupMenuShowing(Me, New PopupMenuShowingEventArgs(menu))
            Dim strip As New ContextMenuStrip()
            For Each mi As SchedulerMenuItem In menu.Items
                Dim clicked As SchedulerMenuItem = mi
                AddHandler strip.Items.Add(mi.Caption).Click, Sub(s2, e2) clicked.PerformClick()
            Next
            If strip.Items.Count > 0 Then strip.Show(_list, e.Location)
        End Sub

        ''' <summary>The built-in delete: the appointment's record leaves the data source.</summary>
        Private Sub DeleteAppointment(apt As Appointment)
            If apt.Record IsNot Nothing Then apt.Record.Delete()
            DataChanged()
        End Sub

        ''' <summary>Prints the shown list through a print preview of the machine's printer.</summary>
        Public Sub ShowPrintPreview()
            Dim doc As New System.Drawing.Printing.PrintDocument()
            AddHandler doc.PrintPage, Sub(s, e)
                                          Dim y As Single = e.MarginBounds.Top
                                          e.Graphics.DrawString(_header.Text, _header.Font, Brushes.Black, e.MarginBounds.Left, y)
                                          y += 30
                                          For Each item As ListViewItem In _list.Items
                                              Dim line As String = String.Join("   ", item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(si) si.Text))
                                              e.Graphics.DrawString(line, _list.Font, Brushes.Black, e.MarginBounds.Left, y)
                                              y += 20
                                          Next
                                      End Sub
            Using dlg As New PrintPreviewDialog() With {.Document = doc}
                dlg.ShowDialog(FindForm())
            End Using
        End Sub

        Friend Function HitInfo(pt As Point) As SchedulerHitInfo
            Dim item As ListViewItem = _list.GetItemAt(pt.X - _list.Left, pt.Y - _list.Top)
            If item Is Nothing Then Return New SchedulerHitInfo(SchedulerHitTest.None, Nothing)
            Return New SchedulerHitInfo(SchedulerHitTest.AppointmentContent, CType(item.Tag, AppointmentViewInfo))
        End Function
    End Class

    Public Class SchedulerOptionsCustomization
        Public Property AllowAppointmentDelete As UsedAppointmentType = UsedAppointmentType.All
        Public Property AllowDisplayAppointmentFlyout As Boolean = True
    End Class

    Public Class SchedulerOptionsRangeControl
        Public Property RangeMinimum As DateTime
        Public Property RangeMaximum As DateTime
    End Class

    Public Class SchedulerOptionsView
        Public Property ToolTipVisibility As ToolTipVisibility
    End Class
End Namespace
