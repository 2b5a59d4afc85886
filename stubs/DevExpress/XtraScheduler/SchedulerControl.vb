' Stands in for DevExpress XtraScheduler.SchedulerControl: the plainest calendar, a list of the time slots of the visible interval
' (hours of the chosen day, or the days of its week or month), each followed by its appointments. Selecting a slot or an
' appointment selects its interval; dragging an appointment onto a slot moves it there (with Shift: ends it there).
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
            _list.AllowDrop = True
            AddHandler _list.ItemDrag, Sub(s, e) If TypeOf CType(e.Item, ListViewItem).Tag Is AppointmentViewInfo Then _list.DoDragDrop(e.Item, DragDropEffects.Move)
            AddHandler _list.DragOver, Sub(s, e) e.Effect = If(e.Data.GetDataPresent(GetType(ListViewItem)), DragDropEffects.Move, DragDropEffects.None)
            AddHandler _list.DragDrop, AddressOf List_DragDrop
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

        ''' <summary>The slots of the visible interval: hours for the day view, days otherwise.</summary>
        Private Function Slots(shown As TimeInterval) As List(Of TimeInterval)
            Dim list As New List(Of TimeInterval)
            Dim stepSize As TimeSpan = If(_viewType = SchedulerViewType.Day, TimeSpan.FromHours(1), TimeSpan.FromDays(1))
            Dim t As DateTime = shown.Start
            While t < shown.End
                list.Add(New TimeInterval(t, t + stepSize))
                t += stepSize
            End While
            Return list
        End Function

        ''' <summary>A grey line per slot, then a line per appointment starting in it (by resource when grouped), with the
        ''' text and colour the form gives it.</summary>
        Private Sub FillList()
            _pending = False
            Dim shown As TimeInterval = VisibleInterval()
            _header.Text = _viewType.ToString() & ":  " & shown.Start.ToString("D") & If(shown.End > shown.Start.AddDays(1), "  -  " & shown.End.AddDays(-1).ToString("D"), "")
            Dim apts As New List(Of Appointment)
            If _storage IsNot Nothing Then apts = _storage.Appointments.Items().Where(Function(a) a.Start < shown.End AndAlso a.End >= shown.Start).ToList()
            _list.BeginUpdate()
            _list.Items.Clear()
            For Each slot As TimeInterval In Slots(shown)
                Dim slotItem As New ListViewItem(slot.Start.ToString(If(_viewType = SchedulerViewType.Day, "HH:mm", "dddd dd/MM"))) With {.Tag = slot, .BackColor = SystemColors.ControlLight}
                slotItem.SubItems.AddRange(New String() {"", "", ""})
                _list.Items.Add(slotItem)
                Dim inSlot = apts.Where(Function(a) (a.Start >= slot.Start AndAlso a.Start < slot.End) OrElse (a.Start < shown.Start AndAlso slot.Start = shown.Start))
                Dim ordered = If(_groupType = SchedulerGroupType.Resource,
                                 inSlot.OrderBy(Function(a) If(a.ResourceId, "").ToString()).ThenBy(Function(a) a.Start),
                                 inSlot.OrderBy(Function(a) a.Start))
                For Each apt As Appointment In ordered
                    Dim info As New AppointmentViewInfo(apt)
                    Dim textArgs As New AppointmentDisplayTextEventArgs(info, apt.Subject, apt.Description)
                    RaiseEvent InitAppointmentDisplayText(Me, textArgs)
                    info.Description = textArgs.Description
                    RaiseEvent AppointmentViewInfoCustomizing(Me, New AppointmentViewInfoCustomizingEventArgs(info))
                    Dim item As New ListViewItem("      " & apt.Start.ToString("HH:mm") & " - " & apt.End.ToString(If(apt.End.Date = apt.Start.Date, "HH:mm", "dd/MM HH:mm"))) With {.Tag = info}
                    item.SubItems.Add(textArgs.Text)
                    item.SubItems.Add(If(info.Description, "").Replace(vbCrLf, " / ").Trim(" "c, "/"c))
                    item.SubItems.Add(_storage.Resources.CaptionOf(apt.ResourceId))
                    If Not info.Appearance.BackColor.IsEmpty AndAlso info.Appearance.BackColor.A > 0 Then item.BackColor = info.Appearance.BackColor
                    _list.Items.Add(item)
                Next
            Next
            _list.EndUpdate()
        End Sub

        Private ReadOnly Property SelectedAppointment As Appointment
            Get
                If _list.SelectedItems.Count = 0 OrElse Not TypeOf _list.SelectedItems(0).Tag Is AppointmentViewInfo Then Return Nothing
                Return CType(_list.SelectedItems(0).Tag, AppointmentViewInfo).Appointment
            End Get
        End Property

        ''' <summary>The slot a line belongs to: the slot itself, or the last slot above an appointment line.</summary>
        Private Function SlotOf(item As ListViewItem) As TimeInterval
            For i As Integer = item.Index To 0 Step -1
                If TypeOf _list.Items(i).Tag Is TimeInterval Then Return CType(_list.Items(i).Tag, TimeInterval)
            Next
            Return Nothing
        End Function

        ''' <summary>Dropping an appointment on a slot moves its start there (same time of day for day slots) keeping its length,
        ''' or with Shift ends it at the slot's end; the form's AppointmentDrop / AppointmentResized decide and save.</summary>
        Private Sub List_DragDrop(sender As Object, e As DragEventArgs)
            Dim dragged As ListViewItem = CType(e.Data.GetData(GetType(ListViewItem)), ListViewItem)
            Dim target As ListViewItem = _list.GetItemAt(_list.PointToClient(New Point(e.X, e.Y)).X, _list.PointToClient(New Point(e.X, e.Y)).Y)
            If dragged Is Nothing OrElse target Is Nothing Then Return
            Dim slot As TimeInterval = SlotOf(target)
            Dim source As Appointment = CType(dragged.Tag, AppointmentViewInfo).Appointment
            If slot Is Nothing Then Return
            Dim edited As New Appointment() With {.Subject = source.Subject, .Description = source.Description, .Id = source.Id, .ResourceId = source.ResourceId}
            Dim resize As Boolean = (Control.ModifierKeys And Keys.Shift) = Keys.Shift
            If resize Then
                edited.Start = source.Start
                edited.End = If(slot.End > source.Start, slot.End, source.End)
            Else
                edited.Start = If(_viewType = SchedulerViewType.Day, slot.Start.AddMinutes(source.Start.Minute), slot.Start.Date + source.Start.TimeOfDay)
                edited.End = edited.Start + (source.End - source.Start)
            End If
            Dim args As New AppointmentDragEventArgs(source, edited)
            If resize Then
                Dim rargs As New AppointmentResizeEventArgs(source, edited)
                RaiseEvent AppointmentResized(Me, rargs)
                args.Allow = rargs.Allow
            Else
                RaiseEvent AppointmentDrop(Me, args)
            End If
            If args.Allow AndAlso source.Record IsNot Nothing Then
                source.Record(_storage.Appointments.Mappings.Start) = edited.Start
                source.Record(_storage.Appointments.Mappings.End) = edited.End
                source.Record.EndEdit()
            End If
            DataChanged()
        End Sub

        Private Sub List_SelectedIndexChanged(sender As Object, e As EventArgs)
            If _list.SelectedItems.Count = 0 Then Return
            Dim apt As Appointment = SelectedAppointment
            _selection = If(apt Is Nothing, CType(_list.SelectedItems(0).Tag, TimeInterval), New TimeInterval(apt.Start, apt.End))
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
            If item IsNot Nothing Then item.Selected = True
            If item IsNot Nothing AndAlso TypeOf item.Tag Is AppointmentViewInfo Then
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
            If TypeOf item.Tag Is TimeInterval Then Return New SchedulerHitInfo(SchedulerHitTest.Cell, Nothing)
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
