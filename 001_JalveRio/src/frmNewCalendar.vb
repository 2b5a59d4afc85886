''' <summary>
''' Shows the events table in a scheduler control for the visible date range and groups it by table
''' layout or by admin user. On close it saves the window state and size to frm_setting, and on load
''' it restores them. Load registers custom field mappings, goes to today and calls loadEvents. View
''' changes, grouping buttons, edits, deletes and new events all rebuild the data through loadEvents
''' again. Clicks, the delete check and the edit-form hook store the chosen event in
''' selectedEventsuuid, which the edit and delete paths read and then clear. Two flags keep the
''' scheduler selection and the date navigator in step without each one echoing back to the other.
''' Dragging or resizing an appointment writes its new times straight to the events table.
''' </summary>
Public Class frmNewCalendar
    ''' <summary>
    ''' Grouping key passed to every loadEvents call. Only "Layout" and "Admin" are handled there;
    ''' any other value leaves the resources and ResourceId mapping as they were.
    ''' </summary>
    Private defaultGroup As String = "Layout"
    ''' <summary>
    ''' Last interval selected in the scheduler, kept up to date by SelectionChanged. New events use
    ''' it as their default start and end.
    ''' </summary>
    Private selectionStart As DateTime = DateTime.Today
    Private selectionEnd As DateTime = DateTime.Today
    ''' <summary>
    ''' Set when the scheduler pushes a date into the navigator, so the navigator's DateTimeChanged
    ''' skips one GoToDate call. dateNavigatorClicked does the same in the opposite direction.
    ''' </summary>
    Private calendarClicked As Boolean = False
    Private dateNavigatorClicked As Boolean = False
    ''' <summary>
    ''' Identifier of the event the user last picked. An empty string means nothing is picked, and
    ''' then edit and delete do nothing.
    ''' </summary>
    Private selectedEventsuuid As String = ""
    ''' <summary>
    ''' Stores window state, width and height in one frm_setting row, updating the row when it
    ''' exists and inserting it otherwise.
    ''' </summary>
    Private Sub frmNewCalendar_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd()
        Dim reader As SqlClient.SqlDataReader
        Dim wstate As Integer
        cmd.Connection.Open()
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='frmNewCalendar'"
        reader = cmd.ExecuteReader()
        If reader.Read Then
            wstate = CInt(reader("windows_state"))
            ' The reader must be closed before ExecuteNonQuery runs on the same connection,
            ' because an open reader blocks other commands on that connection.
            reader.Close()
            ' String concatenation writes WindowState as its numeric value, for example '2' for
            ' Maximized, which the Load handler reads back with CInt.
            cmd.CommandText = "update frm_setting set windows_state='" & WindowState & "', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='frmNewCalendar'"
            cmd.ExecuteNonQuery()
        Else
            reader.Close()
            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height) values ('frmNewCalendar','" & WindowState & "','" & Me.Width & "','" & Me.Height & "')"
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()
    End Sub
    ''' <summary>
    ''' Restores the saved window state and size. If no saved row exists, the designer size is kept.
    ''' It then maps custom fields and loads events around today.
    ''' </summary>
    Private Sub frmItemType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd()
        Dim reader As SqlClient.SqlDataReader
        Dim wstate As Integer
        cmd.Connection.Open()
        cmd.CommandText = "Select windows_state, frm_width, frm_height from frm_setting where frm_name='frmNewCalendar'"
        reader = cmd.ExecuteReader()
        If reader.Read Then
            wstate = CInt(reader("windows_state"))
            ' The integer is assigned straight to the WindowState enum through an implicit
            ' conversion.
            Me.WindowState = wstate
            Me.Width = CInt(reader("frm_width"))
            Me.Height = CInt(reader("frm_height"))
        End If
        reader.Close()
        cmd.Connection.Close()

        ' Each mapping pairs a custom field name (left) with a column of the events query (right).
        ' The colour, tooltip, display-text and selection handlers read the fields by these
        ' left-hand names, so renaming one breaks those handlers.
        Me.scEvents.Storage.Appointments.CustomFieldMappings.Add(New DevExpress.XtraScheduler.AppointmentCustomFieldMapping("Color", "color"))
        Me.scEvents.Storage.Appointments.CustomFieldMappings.Add(New DevExpress.XtraScheduler.AppointmentCustomFieldMapping("Reserve", "reserve_status"))
        Me.scEvents.Storage.Appointments.CustomFieldMappings.Add(New DevExpress.XtraScheduler.AppointmentCustomFieldMapping("Customer", "comname"))
        Me.scEvents.Storage.Appointments.CustomFieldMappings.Add(New DevExpress.XtraScheduler.AppointmentCustomFieldMapping("events_uuid", "events_uuid"))
        Me.scEvents.Storage.Appointments.CustomFieldMappings.Add(New DevExpress.XtraScheduler.AppointmentCustomFieldMapping("Reminder 1", "events_reminder_date"))
        Me.scEvents.Storage.Appointments.CustomFieldMappings.Add(New DevExpress.XtraScheduler.AppointmentCustomFieldMapping("Reminder 2", "e_reminder2"))
        Me.scEvents.Storage.Appointments.CustomFieldMappings.Add(New DevExpress.XtraScheduler.AppointmentCustomFieldMapping("Reminder 3", "e_reminder3"))
        Me.scEvents.Storage.Appointments.CustomFieldMappings.Add(New DevExpress.XtraScheduler.AppointmentCustomFieldMapping("Updated Date", "updated_date"))

        ' Moving to today first makes the visible interval that loadEvents queries centre on
        ' today.
        Me.scEvents.GoToToday()
        Me.loadEvents(Me.defaultGroup)
    End Sub
    ''' <summary>
    ''' Reloads the resource list for the chosen grouping and the appointments whose start falls in
    ''' the visible interval. The scheduler is rebound to new DataViews each time.
    ''' </summary>
    Private Sub loadEvents(ByVal groupBy As String)
        Dim windowOpen As Boolean = False
        Dim f As Form
        ' The method does nothing unless an instance of this form is listed in
        ' Application.OpenForms, so calls that arrive while none is listed leave the scheduler
        ' unchanged.
        For Each f In Application.OpenForms
            If TypeOf f Is frmNewCalendar Then
                windowOpen = True
                Exit For
            End If
        Next

        If Not windowOpen Then
            Return
        End If

        ' Resource grouping is applied only in Timeline view. The other views show the same
        ' appointments without grouping, even though resources are still loaded.
        Me.scEvents.GroupType = DevExpress.XtraScheduler.SchedulerGroupType.None
        If scEvents.ActiveViewType = DevExpress.XtraScheduler.SchedulerViewType.Timeline Then
            Me.scEvents.GroupType = DevExpress.XtraScheduler.SchedulerGroupType.Resource
        End If

        ' The query widens this interval to whole days: the start becomes 00:00:00 of its day and
        ' the end 23:59:59 of its day. If the interval ends exactly at midnight, that whole
        ' following day is included as well.
        Dim visibleInterval As DevExpress.XtraScheduler.TimeIntervalCollection = Me.scEvents.ActiveView.GetVisibleIntervals()
        Dim startDate, endDate As DateTime
        startDate = visibleInterval.Start
        endDate = visibleInterval.End

        '..load resource (group)
        Dim dt2 As New DataTable
        Dim sql As String = ""
        If groupBy = "Layout" Then
            sql = "select pos_layout_id, pos_layout_name from pos_layout where pos_layout_type = 'tbl' and pos_layout_scrapped = '0' and (offline != '3' or offline is null);"
            Dim adp As SqlClient.SqlDataAdapter
            adp = getAdp(sql)
            adp.Fill(dt2) 'populate dt data from sql
            ' Adds a resource with id "0" and a blank caption. Appointments whose resource column
            ' is 0, such as events with no admin (user_id is coalesced to 0), then still have a
            ' row to fall under.
            Dim dr As String() = New String() {0, ""}
            dt2.Rows.Add(dr)
            Me.scEvents.DataStorage.Resources.DataSource = dt2.DefaultView 'populate Me.scEvents's data from dt
            With Me.scEvents.DataStorage.Resources.Mappings
                .Id = "pos_layout_id"
                .Caption = "pos_layout_name"
            End With
        ElseIf groupBy = "Admin" Then
            sql = "select admin_id, usercode from admin where (offline != '3' or offline is null) and active = 'ACTIVE' and branch = @branch;"
            Dim adp As SqlClient.SqlDataAdapter
            adp = getAdp(sql)
            ' The two-argument If sends an empty branch when currentBranchUUID is Nothing, which
            ' then matches only rows with an empty branch.
            adp.SelectCommand.Parameters.AddWithValue("@branch", If(WELSALIX3x.currentBranchUUID, ""))
            adp.Fill(dt2) 'populate dt data from sql
            Dim dr As String() = New String() {0, ""}
            dt2.Rows.Add(dr)
            Me.scEvents.DataStorage.Resources.DataSource = dt2.DefaultView 'populate Me.scEvents's data from dt
            With Me.scEvents.DataStorage.Resources.Mappings
                .Id = "admin_id"
                .Caption = "usercode"
            End With
        End If


        '..load appointment (events)
        Dim dt As New DataTable
        ' The left joins keep events that have no customer, category or admin. The coalesce calls
        ' turn the missing values into '' or 0, so the display text and tooltips never receive
        ' nulls from those columns.
        sql = "select events_uuid, reserve_table_no, events_time, events_time_to, events_body, color, coalesce(comname, '') as comname, coalesce(category_desc, '') as category_desc, coalesce(e.user_id, 0) as user_id, e.appointment_assign_by, coalesce(a.usercode, '') as usercode, events_heading, e.reserve_status, events_reminder_date, e_reminder2, e_reminder3, updated_date from events e left join customer c on c.customeruuid = e.customeruuid left join event_category ec on ec.event_catuuid = e.event_catuuid left join admin a on a.admin_id = e.user_id where events_time >= '" & startDate.ToString("yyyy-MM-dd 00:00:00") & "' and events_time <= '" & endDate.ToString("yyyy-MM-dd 23:59:59") & "' and (e.offline != '3' or e.offline is null) and e.company_id = @companyid;"
        Dim adp1 As SqlClient.SqlDataAdapter = getAdp(sql)
        adp1.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        adp1.Fill(dt)
        Me.scEvents.DataStorage.Appointments.DataSource = dt.DefaultView
        ' ResourceId follows the grouping: reserve_table_no for Layout and user_id for Admin. This
        ' matches the id column of the resource table built above.
        With Me.scEvents.DataStorage.Appointments.Mappings
            .Start = "events_time"
            .End = "events_time_to"
            .Subject = "events_heading"
            .Description = "events_body"
            .AppointmentId = "events_uuid"
            If groupBy = "Layout" Then
                .ResourceId = "reserve_table_no"
            ElseIf groupBy = "Admin" Then
                .ResourceId = "user_id"
            End If
        End With
    End Sub
    ''' <summary>
    ''' Used only to record which event the scheduler is asking about, so the custom "Delete Event"
    ''' menu item knows its target. e.Allow is not touched, so the default decision stands.
    ''' </summary>
    Private Sub scEvents_AllowAppointmentDelete(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.AppointmentOperationEventArgs) Handles scEvents.AllowAppointmentDelete
        If e.Appointment.CustomFields("events_uuid") <> "" Then
            Me.selectedEventsuuid = e.Appointment.CustomFields("events_uuid")
        End If
    End Sub
    ''' <summary>
    ''' Picks the background colour in a fixed order. The completed colour wins when reserve_status
    ''' is "done". Otherwise the expired colour applies once the end has passed, then the new colour
    ''' while the last update is recent. If none applies, the colour stored on the event is used. A
    ''' setting counts as on only when it is neither empty nor "0".
    ''' </summary>
    Private Sub scEvents_AppointmentViewInfoCustomizing(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.AppointmentViewInfoCustomizingEventArgs) Handles scEvents.AppointmentViewInfoCustomizing
        Dim newColor As Color
        If WELSALIXAdmin3x.varApptCompleted <> "" And WELSALIXAdmin3x.varApptCompleted <> "0" And e.ViewInfo.Appointment.CustomFields("Reserve") = "done" Then
            Dim varColor As Color
            varColor = Color.FromName(WELSALIXAdmin3x.varApptCompleted)
            e.ViewInfo.Appearance.BackColor = varColor
        ElseIf WELSALIXAdmin3x.varApptExpired <> "" And WELSALIXAdmin3x.varApptExpired <> "0" Or (WELSALIXAdmin3x.varApptNew <> "" And WELSALIXAdmin3x.varApptNew <> "0") Then
            Dim updated_date As Date = e.ViewInfo.Appointment.CustomFields("Updated Date")
            Dim appt_end As Date = e.ViewInfo.Appointment.End
            Dim current_time As DateTime = DateTime.Now
            If WELSALIXAdmin3x.varApptExpired <> "" And WELSALIXAdmin3x.varApptExpired <> "0" And current_time > appt_end Then
                Dim varColor As Color
                varColor = Color.FromName(WELSALIXAdmin3x.varApptExpired)
                e.ViewInfo.Appearance.BackColor = varColor
            Else
                ' DateDiff counts hour boundaries crossed, not elapsed hours. With a threshold of
                ' 24, an event updated at 10:59 and viewed at 11:01 counts as 1 hour and gets the
                ' new colour.
                If WELSALIXAdmin3x.varApptNew <> "" And WELSALIXAdmin3x.varApptNew <> "0" And DateDiff(DateInterval.Hour, updated_date, current_time) < WELSALIXAdmin3x.varApptNewHours Then
                    Dim varColor As Color
                    varColor = Color.FromName(WELSALIXAdmin3x.varApptNew)
                    e.ViewInfo.Appearance.BackColor = varColor
                Else
                    If e.ViewInfo.Appointment.CustomFields("Color") <> "" Then
                        ' The Color field holds a whole ARGB integer, so the single-argument
                        ' FromArgb rebuilds alpha and RGB together.
                        newColor = Color.FromArgb(e.ViewInfo.Appointment.CustomFields("Color"))

                        e.ViewInfo.Appearance.BackColor = newColor
                    End If
                End If
            End If
        Else
            If e.ViewInfo.Appointment.CustomFields("Color") <> "" Then
                newColor = Color.FromArgb(e.ViewInfo.Appointment.CustomFields("Color"))

                e.ViewInfo.Appearance.BackColor = newColor
            End If

        End If


    End Sub
    ''' <summary>
    ''' Stores the new selection and mirrors its start into the date navigator, unless the change
    ''' was itself caused by the navigator.
    ''' </summary>
    Private Sub scEvents_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles scEvents.SelectionChanged
        Dim interval As DevExpress.XtraScheduler.TimeInterval = sender.SelectedInterval
        Me.selectionStart = interval.Start
        Me.selectionEnd = interval.End

        If Not Me.dateNavigatorClicked Then
            Me.calendarClicked = True
            Me.dateNavigator.DateTime = Me.selectionStart
        Else
            Me.dateNavigatorClicked = False
        End If
    End Sub
    Private Sub scEvents_MouseClick(sender As Object, e As MouseEventArgs) Handles scEvents.MouseClick
        ' Only a hit on appointment content updates the selection. Clicks on empty cells or
        ' headers keep the previously picked event.
        Dim info As DevExpress.XtraScheduler.Drawing.SchedulerHitInfo = Me.scEvents.ActiveView.ViewInfo.CalcHitInfo(e.Location, False)

        If info.HitTest = DevExpress.XtraScheduler.Drawing.SchedulerHitTest.AppointmentContent Then
            Dim aptViewInfo As DevExpress.XtraScheduler.Drawing.AppointmentViewInfo = CType(info.ViewInfo, DevExpress.XtraScheduler.Drawing.AppointmentViewInfo)
            Me.selectedEventsuuid = aptViewInfo.Appointment.CustomFields("events_uuid")
            Return
        End If
    End Sub
    ''' <summary>
    ''' Every change of visible range, whether from scrolling, GoToDate or switching views,
    ''' re-queries the database for the new range.
    ''' </summary>
    Private Sub scEvents_VisibleIntervalChanged(ByVal sender As Object, ByVal e As EventArgs) Handles scEvents.VisibleIntervalChanged
        Dim ds As DevExpress.XtraScheduler.TimeInterval = (TryCast(sender, DevExpress.XtraScheduler.SchedulerControl)).ActiveView.GetVisibleIntervals().Interval

        Dim days As Integer = 1
        Me.loadEvents(Me.defaultGroup)
    End Sub
    ''' <summary>
    ''' Changing ActiveViewType also changes which grouping loadEvents applies, since it checks for
    ''' Timeline on each reload.
    ''' </summary>
    Private Sub btnDayView_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDayView.ItemClick
        Me.scEvents.ActiveViewType = DevExpress.XtraScheduler.SchedulerViewType.Day
    End Sub
    Private Sub btnWeekView_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWeekView.ItemClick
        Me.scEvents.ActiveViewType = DevExpress.XtraScheduler.SchedulerViewType.FullWeek
    End Sub
    Private Sub btnMonthView_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMonthView.ItemClick
        Me.scEvents.ActiveViewType = DevExpress.XtraScheduler.SchedulerViewType.Month
    End Sub
    Private Sub btnTimeLineView_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnTimeLineView.ItemClick
        Me.scEvents.ActiveViewType = DevExpress.XtraScheduler.SchedulerViewType.Timeline
    End Sub
    Private Sub btnGoToToday_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnGoToToday.ItemClick
        ' The navigator is set explicitly so both controls show today.
        Me.scEvents.GoToToday()
        Me.dateNavigator.DateTime = Date.Today
    End Sub
    Private Sub btnGroupByLayout_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnGroupByLayout.ItemClick
        ' Switching grouping rebuilds the resources and the ResourceId mapping at once.
        Me.defaultGroup = "Layout"
        Me.loadEvents(Me.defaultGroup)
    End Sub
    Private Sub btnGroupByAdmin_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnGroupByAdmin.ItemClick
        Me.defaultGroup = "Admin"
        Me.loadEvents(Me.defaultGroup)
    End Sub
    Private Sub frmNewCalendar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub
    ''' <summary>
    ''' Opens frmEvent as a new event: the empty eventuuid marks it as new, and the current
    ''' selection is passed as the default time range. Data is reloaded after the modal dialog
    ''' closes.
    ''' </summary>
    Private Sub btnNewEvent_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnNewEvent.ItemClick
        If expired Then
            MsgBox("Your online account may be expired")
            Return
        End If
        frmEvent.event_datestart = Me.selectionStart
        frmEvent.event_dateend = Me.selectionEnd
        frmEvent.eventuuid = ""
        frmEvent.ShowDialog()
        Me.loadEvents(Me.defaultGroup)
    End Sub
    ''' <summary>
    ''' Moves the scheduler to the picked date unless this change came from the scheduler's own
    ''' selection. In that case it only resets the flag.
    ''' </summary>
    Private Sub dateNavigator_DateTimeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dateNavigator.DateTimeChanged
        If Not Me.calendarClicked Then
            Me.dateNavigatorClicked = True
            Me.scEvents.GoToDate(Me.dateNavigator.DateTime)
        Else
            Me.calendarClicked = False
        End If
    End Sub
    ''' <summary>
    ''' Replaces the built-in appointment editor with frmEvent. Setting e.Handled to True stops the
    ''' scheduler's default form from opening. An appointment with an events_uuid opens in update
    ''' mode; one without it, such as a double-click on an empty cell, opens as a new event using
    ''' the current selection.
    ''' </summary>
    Private Sub scEvents_EditAppointmentFormShowing(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.AppointmentFormEventArgs) Handles scEvents.EditAppointmentFormShowing
        If e.Appointment.CustomFields("events_uuid") <> "" Then
            Me.selectedEventsuuid = e.Appointment.CustomFields("events_uuid")
            Dim clsEvent As ixlavel.clsEvent3x.calendarEvent = event_dll.getEv(Me.selectedEventsuuid)
            frmEvent.populateEventCattoCbo()
            frmEvent.populateTxtViaEv(clsEvent)
            frmEvent.eventuuid = Me.selectedEventsuuid
            frmEvent.BtnSave.Text = "Update"
            frmEvent.ShowDialog()
            ' Cleared after the dialog so later toolbar edit or delete clicks cannot act on this
            ' event again.
            Me.selectedEventsuuid = ""

            Me.loadEvents(Me.defaultGroup)
        Else
            frmEvent.event_datestart = Me.selectionStart
            frmEvent.event_dateend = Me.selectionEnd
            frmEvent.eventuuid = ""
            frmEvent.ShowDialog()
            Me.loadEvents(Me.defaultGroup)
        End If

        e.Handled = True
    End Sub
    ''' <summary>
    ''' Removes the all-day item from the cell menu. In the appointment menu it swaps the built-in
    ''' delete items for "Delete Event", so deletion goes through event_dll and a reload instead of
    ''' the scheduler storage.
    ''' </summary>
    Private Sub scEvents_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.PopupMenuShowingEventArgs) Handles scEvents.PopupMenuShowing
        If e.Menu.Id = DevExpress.XtraScheduler.SchedulerMenuItemId.DefaultMenu Then
            e.Menu.RemoveMenuItem(DevExpress.XtraScheduler.SchedulerMenuItemId.NewAllDayEvent)
        ElseIf e.Menu.Id = DevExpress.XtraScheduler.SchedulerMenuItemId.AppointmentMenu Then
            e.Menu.RemoveMenuItem(DevExpress.XtraScheduler.SchedulerMenuItemId.DeleteAppointment)
            e.Menu.RemoveMenuItem(DevExpress.XtraScheduler.SchedulerMenuItemId.DeleteOccurence)
            e.Menu.Items.Add(New DevExpress.XtraScheduler.SchedulerMenuItem("Delete Event", AddressOf deleteEvent))
        End If
    End Sub
    ''' <summary>
    ''' Relies on selectedEventsuuid having been set earlier, by a click or by
    ''' AllowAppointmentDelete. When it is empty, the menu item does nothing.
    ''' </summary>
    Private Sub deleteEvent(ByVal sender As Object, ByVal e As EventArgs)
        If Me.selectedEventsuuid <> "" Then
            Dim clsEvent As ixlavel.clsEvent3x.calendarEvent = event_dll.getEv(Me.selectedEventsuuid)
            event_dll.delete(clsEvent)
            MsgBox("Event deleted")
            Me.selectedEventsuuid = ""
            Me.loadEvents(Me.defaultGroup)
        End If
    End Sub
    ''' <summary>
    ''' Edits the last picked event in frmEvent, using the same steps as the edit-form hook, but
    ''' only when an event is picked and the account is not flagged as expired.
    ''' </summary>
    Private Sub btnEditEvent_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditEvent.ItemClick
        If Me.selectedEventsuuid <> "" Then
            If expired Then
                MsgBox("Your online account may be expired")
                Return
            End If
            Dim clsEvent As ixlavel.clsEvent3x.calendarEvent = event_dll.getEv(Me.selectedEventsuuid)
            frmEvent.populateEventCattoCbo()
            frmEvent.populateTxtViaEv(clsEvent)
            frmEvent.eventuuid = Me.selectedEventsuuid
            frmEvent.BtnSave.Text = "Update"
            frmEvent.ShowDialog()
            Me.selectedEventsuuid = ""
            Me.loadEvents(Me.defaultGroup)
        End If
    End Sub
    ''' <summary>
    ''' Deletes the last picked event through event_dll, then clears the pick and reloads.
    ''' </summary>
    Private Sub btnDeleteEvent_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDeleteEvent.ItemClick
        If Me.selectedEventsuuid <> "" Then
            If expired Then
                MsgBox("Your online account may be expired")
                Return
            End If
            Dim clsEvent As ixlavel.clsEvent3x.calendarEvent = event_dll.getEv(Me.selectedEventsuuid)
            event_dll.delete(clsEvent)
            MsgBox("Event deleted")
            Me.selectedEventsuuid = ""
            Me.loadEvents(Me.defaultGroup)
        End If
    End Sub
    Private Sub btnPrintPreview_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPrintPreview.ItemClick
        Me.scEvents.ShowPrintPreview()
    End Sub
    Private Sub scEvents_InitAppointmentDisplayText(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.AppointmentDisplayTextEventArgs) Handles scEvents.InitAppointmentDisplayText
        ' The customer name and a line break are put before the description. With no customer,
        ' comname is '', so the description starts with a blank line.
        e.Description = e.ViewInfo.Appointment.CustomFields("Customer") & vbCrLf & e.Description
    End Sub
    ''' <summary>
    ''' Opens the agenda report for exactly the visible interval, without the whole-day widening
    ''' that loadEvents applies.
    ''' </summary>
    Private Sub btnPrintAgenda_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPrintAgenda.ItemClick
        Dim visibleInterval As DevExpress.XtraScheduler.TimeIntervalCollection = Me.scEvents.ActiveView.GetVisibleIntervals()
        Dim startDate, endDate As DateTime
        startDate = visibleInterval.Start
        endDate = visibleInterval.End
        frmReportOption.loadReport(frmReportOption.reportName.appointment_agenda, True, startDate, endDate, "")
        frmReportOption.ShowDialog()
    End Sub
    ''' <summary>
    ''' Writes the resized times back using the same statement as AppointmentDrop. from_date and
    ''' to_date get only the dates, and events_time and events_time_to get full timestamps.
    ''' Appointments without an events_uuid are skipped.
    ''' </summary>
    Private Sub scEvents_AppointmentResized(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.AppointmentResizeEventArgs) Handles scEvents.AppointmentResized
        If e.SourceAppointment.CustomFields("events_uuid") <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim x As String = ""
            x = "update events set from_date = '" & e.EditedAppointment.Start.ToString("yyyy-MM-dd") & "', to_date = '" & e.EditedAppointment.End.ToString("yyyy-MM-dd") & "', events_time = '" & e.EditedAppointment.Start.ToString("yyyy-MM-dd HH:mm:ss") & "', events_time_to = '" & e.EditedAppointment.End.ToString("yyyy-MM-dd HH:mm:ss") & "' where events_uuid = @events_uuid;"
            cmd.CommandText = x
            cmd.Parameters.AddWithValue("@events_uuid", CStr(e.SourceAppointment.CustomFields("events_uuid")))
            cmd.ExecuteNonQuery()

            cmd.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same write as AppointmentResized, for an appointment dragged to a new time.
    ''' </summary>
    Private Sub scEvents_AppointmentDrop(ByVal sender As Object, ByVal e As DevExpress.XtraScheduler.AppointmentDragEventArgs) Handles scEvents.AppointmentDrop
        If e.SourceAppointment.CustomFields("events_uuid") <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim x As String = ""
            x = "update events set from_date = '" & e.EditedAppointment.Start.ToString("yyyy-MM-dd") & "', to_date = '" & e.EditedAppointment.End.ToString("yyyy-MM-dd") & "', events_time = '" & e.EditedAppointment.Start.ToString("yyyy-MM-dd HH:mm:ss") & "', events_time_to = '" & e.EditedAppointment.End.ToString("yyyy-MM-dd HH:mm:ss") & "' where events_uuid = @events_uuid;"
            cmd.CommandText = x
            cmd.Parameters.AddWithValue("@events_uuid", CStr(e.SourceAppointment.CustomFields("events_uuid")))
            cmd.ExecuteNonQuery()

            cmd.Connection.Close()
        End If
    End Sub
    ''' <summary>
    ''' Builds a tooltip for appointments only. The subject is the title and the description is the
    ''' body, and a footer shows the earliest reminder still in the future.
    ''' </summary>
    Private Sub ToolTipController1_BeforeShow(ByVal sender As Object, ByVal e As DevExpress.Utils.ToolTipControllerShowEventArgs) Handles ToolTipController1.BeforeShow
        Dim toolTipController As DevExpress.Utils.ToolTipController = TryCast(sender, DevExpress.Utils.ToolTipController)
        Dim aptView As DevExpress.XtraScheduler.Drawing.AppointmentViewInfo = TryCast(toolTipController.ActiveObject, DevExpress.XtraScheduler.Drawing.AppointmentViewInfo)
        If aptView Is Nothing Then
            Return
        End If
        Dim superTip As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim args As DevExpress.Utils.SuperToolTipSetupArgs = New DevExpress.Utils.SuperToolTipSetupArgs()
        args.Title.Text = aptView.Appointment.Subject
        args.Title.Font = New Font("Times New Roman", 14)
        args.Contents.Text = aptView.Description

        ' Declares three elements, indexes 0 to 2, one per reminder field.
        Dim checkedDate(2) As Date
        checkedDate(0) = aptView.Appointment.CustomFields("Reminder 1")
        checkedDate(1) = aptView.Appointment.CustomFields("Reminder 2")
        checkedDate(2) = aptView.Appointment.CustomFields("Reminder 3")
        ' Sorting ascending makes the loop's first future date the nearest one. With reminders set
        ' to an hour ago, two hours ahead and one day ahead, the footer shows the two-hours-ahead
        ' reminder.
        Array.Sort(checkedDate)

        For Each d In checkedDate
            If DateDiff(DateInterval.Second, DateTime.Now, d) > 0 Then
                args.ShowFooterSeparator = True
                args.Footer.Font = New Font("Comic Sans MS", 8)
                args.Footer.Text = "Next Reminder: " & d
                Exit For
            End If
        Next

        superTip.Setup(args)
        e.SuperTip = superTip
    End Sub
    ''' <summary>
    ''' Copies the current colour, hour-threshold and overlap settings into the settings popup
    ''' before showing it.
    ''' </summary>
    Private Sub btnSettings_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSettings.ItemClick

        ceApptNew.EditValue = WELSALIXAdmin3x.varApptNew
        ceApptExpired.EditValue = WELSALIXAdmin3x.varApptExpired
        ceApptCompleted.EditValue = WELSALIXAdmin3x.varApptCompleted
        seApptNewDays.Value = WELSALIXAdmin3x.varApptNewHours

        chkAppTableTimeOverlap.Checked = WELSALIXAdmin3x.varAppTableTimeOverlap
        chkAppAssignTimeOverlap.Checked = WELSALIXAdmin3x.varAppAssignTimeOverlap

        FPSettings.ShowPopup()

    End Sub
    Private Sub SBtnSave_Click(sender As Object, e As EventArgs) Handles SBtnSave.Click
        ' Colours are stored by Color.Name and read back later with Color.FromName in
        ' AppointmentViewInfoCustomizing.
        WELSALIXAdmin3x.varApptNew = ceApptNew.Color.Name
        WELSALIXAdmin3x.varApptExpired = ceApptExpired.Color.Name
        WELSALIXAdmin3x.varApptCompleted = ceApptCompleted.Color.Name
        ' This value is the hour threshold that AppointmentViewInfoCustomizing compares against
        ' DateDiff in hours.
        WELSALIXAdmin3x.varApptNewHours = CInt(seApptNewDays.Value)

        WELSALIXAdmin3x.varAppTableTimeOverlap = chkAppTableTimeOverlap.Checked
        WELSALIXAdmin3x.varAppAssignTimeOverlap = chkAppAssignTimeOverlap.Checked

        ' Persists the settings through saveSetting_Adhoc and then confirms with a top-most
        ' message box.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Setting saved.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
    End Sub

    ''' <summary>
    ''' Sets each colour to ARGB 0. The Name of that colour is "0", which
    ''' AppointmentViewInfoCustomizing treats as off once saved.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        ceApptNew.Color = Color.FromArgb(0, 0, 0, 0)
        ceApptExpired.Color = Color.FromArgb(0, 0, 0, 0)
        ceApptCompleted.Color = Color.FromArgb(0, 0, 0, 0)
    End Sub
End Class
