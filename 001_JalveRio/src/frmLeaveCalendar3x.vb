' Lets a user record, browse, edit and remove employee leave on a seven-day calendar, with a
' search tab and a per-employee leave summary. When the form is shown it fills the three combos
' and sets the calendar to the two days before and the four days after the chosen date.
' refreshCalendar turns leave_apply_history rows into one calendar item per eventuuid. btnSave's
' Text works as a mode (New, Save, Update) and its Tag carries the eventuuid being edited.
' saveLeave and updateLeave read that Tag, so it must be set before they run and cleared after.
' Drag, text-edit, create and delete actions on calendar items go through clsEvent3x.
Imports System.Data.SqlClient
Imports ixlavel
Public Class frmLeaveCalendar3x

    Private Sub frmCalendar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost


        ' Only the picker and text resets take effect here, because the combos are not bound until
        ' the form's Shown handler runs.
        clear()

        ' Puts btnSave into its first mode so that the next click clears the form and switches to
        ' Save.
        btnSave.Text = "New"


    End Sub

    ''' <summary>
    ''' True while a populate method rebinds a combo. cboEmployee_SelectedIndexChanged exits when it
    ''' is set, so changing DataSource or SelectedIndex during binding does not start a leave-type
    ''' reload and report query partway through.
    ''' </summary>
    Dim populatingContact As Boolean

    ''' <summary>
    ''' Fills cboEmployee with usercode shown and adminuuid as value. Rows with offline '3' are left
    ''' out, and rows with a null offline are kept by the explicit IS NULL test.
    ''' </summary>
    Public Sub populateEmployeeCbo()
        populatingContact = True
        Dim mydt As New DataTable
        Dim sql_str As String = ""
        sql_str = "Select a.usercode,a.adminuuid From admin a " & _
            "where (offline != '3' or offline is null) order by usercode"

        Dim da As SqlDataAdapter = getAdp(sql_str)
        da.Fill(mydt)

        cboEmployee.DataSource = mydt
        cboEmployee.DisplayMember = "usercode"
        cboEmployee.ValueMember = "adminuuid"
        ' No employee starts out selected. populatingContact is still True, so this reset does not
        ' reach the selection handler.
        cboEmployee.SelectedIndex = -1

        populatingContact = False
    End Sub

    ''' <summary>
    ''' Lists only the leave types that a leave_permission row with allow = 'Y' grants to the
    ''' selected employee's employee type. The WHERE test on a.adminuuid discards the rows the left
    ''' joins would otherwise keep, so the joins filter like inner joins.
    ''' </summary>
    Public Sub populateLeaveTypeCbo()
        populatingContact = True
        Dim mydt As New DataTable
        Dim sql_str As String = ""
        sql_str = "Select lt.leavetypeuuid, lt.leave_type " & _
            "From leave_type lt " & _
            "left join leave_permission lp on lp.leavetypeuuid = lt.leavetypeuuid " & _
            "left join admin a on a.employee_type_uuid = lp.employee_type_uuid " & _
            "where a.adminuuid = @adminuuid and allow = 'Y' and (lt.offline != '3' or lt.offline is null) " & _
            "order by lt.leave_type"

        Dim da As SqlDataAdapter = getAdp(sql_str)
        ' Reads the current cboEmployee selection. This method must therefore run after an
        ' employee is chosen if the list is to match that employee.
        da.SelectCommand.Parameters.AddWithValue("@adminuuid", sqlValue(cboEmployee.SelectedValue))
        da.Fill(mydt)

        cboLeaveType.DataSource = mydt
        cboLeaveType.DisplayMember = "leave_type"
        cboLeaveType.ValueMember = "leavetypeuuid"
        cboLeaveType.SelectedIndex = -1

        populatingContact = False
    End Sub

    ''' <summary>
    ''' Loads every day type without a filter, sorted by description.
    ''' </summary>
    Public Sub populateDayTypeCbo()
        populatingContact = True
        Dim mydt As New DataTable
        Dim sql_str As String = ""
        sql_str = "Select leave_daytype_id, leave_daytype_desc " & _
            "From leave_daytype " & _
            "order by leave_daytype_desc"

        Dim da As SqlDataAdapter = getAdp(sql_str)
        da.Fill(mydt)

        cboDayType.DataSource = mydt
        cboDayType.DisplayMember = "leave_daytype_desc"
        cboDayType.ValueMember = "leave_daytype_id"
        cboDayType.SelectedIndex = -1

        populatingContact = False
    End Sub

    ''' <summary>
    ''' Each combo reset has its own Try, so a failure on one combo does not stop the others or the
    ''' picker and text resets below.
    ''' </summary>
    Private Sub clear()

        Try
            cboEmployee.Text = ""
            cboEmployee.SelectedIndex = -1
        Catch ex As Exception

        End Try
        Try
            cboLeaveType.Text = ""
            cboLeaveType.SelectedIndex = -1
        Catch ex As Exception

        End Try
        Try
            cboDayType.Text = ""
            cboDayType.SelectedIndex = -1
        Catch ex As Exception

        End Try
        ' All four pickers get the current date and time. Setting dtpDateEnd also fires
        ' dtpDateEnd_ValueChanged, which recomputes dtpDateResume.
        dtpDateStart.Value = Date.Now
        dtpDateApply.Value = Date.Now
        dtpDateEnd.Value = Date.Now
        dtpDateResume.Value = Date.Now


        ' An empty Tag makes saveLeave create a new GUID instead of reusing a previous event's id.
        btnSave.Tag = ""


        txtReason.Text = ""
        txtRelief.Text = ""
        txtEmergency.Text = ""
    End Sub

    ''' <summary>
    ''' Rebuilds the calendar from the database, giving each item the event's full name, its date
    ''' span and, in Tag, its eventuuid.
    ''' </summary>
    Private Sub refreshCalendar()
        calendar1.Items.Clear()
        Dim eventControl As Calendar.CalendarItem

        Dim mydate As Date = Me.MonthView1.SelectionStart.Date

        ' The query window matches the visible range: if the selected day is the 10th, minDate is
        ' the 8th and maxDate the 14th.
        Dim minDate As String = mydate.AddDays(-2).ToString("yyyy-MM-dd")
        Dim maxDate As String = mydate.AddDays(4).ToString("yyyy-MM-dd")

        Dim myDate2 As String = mydate.ToString("yyyy-MM-dd")

        Dim cmd2 As SqlCommand = getCmd()

        cmd2.Connection.Open()
        ' max() collapses the one-row-per-day records of an event into a single row per eventuuid.
        ' An event is returned if its end falls in the window, its start falls in the window, or
        ' it covers the whole selected day. Only admins of the current company are included.
        cmd2.CommandText = "SELECT max(a.fullname) as fullname, l.eventuuid, max(from_date) as from_date, max(to_date) as to_date " & _
            "from leave_apply_history l " & _
            "left join admin a on a.adminuuid = l.adminuuid " & _
            "where a.company_id=@company_id and (((to_date >= '" & minDate & " 00:00:00' or to_date >= '" & minDate & "') and to_date<='" & maxDate & " 23:59:59') " & _
            "or ((from_date >= '" & minDate & " 00:00:00' or from_date >= '" & minDate & "') and from_date<='" & maxDate & " 23:59:59') " & _
            "or (from_date <= '" & myDate2 & " 00:00:00' and to_date >= '" & myDate2 & " 23:59:59')) " & _
            "and (l.offline !=3 or l.offline is null) group by l.eventuuid"
        cmd2.Parameters.AddWithValue("@company_id", sqlValue(WELSALIX3x.companyid))

        Dim rd2 As SqlClient.SqlDataReader = cmd2.ExecuteReader
        While rd2.Read
            eventControl = New Calendar.CalendarItem(calendar1)
            Dim dt_start As DateTime
            Dim dt_end As DateTime
            Try
                Dim event_start_date As DateTime = rd2("from_date")
                Dim event_end_date As DateTime = rd2("to_date")

                ' Stretches the span to whole days, from 00:00:00 on the start day to 23:59:59 on
                ' the end day. If a read or parse fails, the Try leaves dt_start or dt_end at
                ' DateTime's default value.
                DateTime.TryParse(event_start_date.ToString("yyyy-MM-dd 00:00:00"), dt_start)
                DateTime.TryParse(event_end_date.ToString("yyyy-MM-dd 23:59:59"), dt_end)
            Catch ex As Exception

            End Try
            eventControl.StartDate = dt_start
            eventControl.EndDate = dt_end
            ' Keeps the item's range from running backwards, for example when the end value was
            ' left at its default.
            If dt_start > dt_end Then
                eventControl.EndDate = dt_start
            End If
            eventControl.Text = rd2("fullname").ToString
            ' The eventuuid stored here is what ItemSelected, ItemDatesChanged, ItemTextEdited and
            ' ItemDeleting later read to identify the event.
            eventControl.Tag = rd2("eventuuid").ToString
            calendar1.Items.Add(eventControl)
        End While
        rd2.Close()


        cmd2.Connection.Close()

        calendar1.Refresh()
    End Sub

    ''' <summary>
    ''' Moves both the selection and the view to the seven-day window around the chosen date, the
    ''' same window refreshCalendar queries. It then reloads the items.
    ''' </summary>
    Private Sub MonthView1_SelectionChanged(sender As Object, e As EventArgs) Handles MonthView1.SelectionChanged
        Dim mydate As Date = Me.MonthView1.SelectionStart.Date

        calendar1.SelectionStart = mydate.AddDays(-2)
        calendar1.SelectionEnd = mydate.AddDays(4)

        calendar1.SetViewRange(mydate.AddDays(-2), mydate.AddDays(4))

        refreshCalendar()

    End Sub

    Private Sub calendar1_ItemClick(sender As Object, e As Calendar.CalendarItemEventArgs) Handles calendar1.ItemClick
    End Sub


    ''' <summary>
    ''' The new item's start and end go into dtpDateStart and dtpDateApply, and those picker values
    ''' are handed to clsEvent3x.save. Whatever eventuuid calEV then holds ends up in btnSave.Tag
    ''' through populateTxtViaEv.
    ''' </summary>
    Private Sub calendar1_ItemCreated(sender As Object, e As Calendar.CalendarItemCancelEventArgs) Handles calendar1.ItemCreated


        dtpDateStart.Value = e.Item.StartDate
        dtpDateApply.Value = e.Item.EndDate

        Dim calEV As New clsEvent3x.calendarEvent

        calEV.events_body = e.Item.Text
        calEV.from_date = dtpDateStart.Value
        calEV.to_date = dtpDateApply.Value

        Dim myclsEvent3x As New clsEvent3x(db_conn, WELSALIX3x)

        myclsEvent3x.save(calEV)

        populateTxtViaEv(calEV)
        refreshCalendar()

    End Sub

    ''' <summary>
    ''' The moved item's dates are shown in the start and apply pickers. update receives the
    ''' employee and leave type from the combos and the event id from the item's Tag.
    ''' </summary>
    Private Sub calendar1_ItemDatesChanged(ByVal sender As Object, ByVal e As Calendar.CalendarItemEventArgs) Handles calendar1.ItemDatesChanged
        dtpDateStart.Value = e.Item.StartDate
        dtpDateApply.Value = e.Item.EndDate


        Dim calEV As clsEvent3x.calendarEvent = Nothing

        calEV = populateEV()
        calEV.eventuuid = e.Item.Tag
        Dim myclsEvent3x As New clsEvent3x(db_conn, WELSALIX3x)

        myclsEvent3x.update(calEV)

    End Sub

    ''' <summary>
    ''' Runs only after ItemDeleting has let the deletion go ahead.
    ''' </summary>
    Private Sub calendar1_ItemDeleted(sender As Object, e As Calendar.CalendarItemEventArgs) Handles calendar1.ItemDeleted
        MsgBox("Item deleted")
        calendar1.Refresh()
    End Sub


    ''' <summary>
    ''' Copies only the two combo values: the employee goes into customeruuid and the leave type
    ''' into event_catuuid. Every other field keeps its default.
    ''' </summary>
    Private Function populateEV() As clsEvent3x.calendarEvent
        Dim calEV As New clsEvent3x.calendarEvent

        calEV.customeruuid = cboEmployee.SelectedValue
        calEV.event_catuuid = cboLeaveType.SelectedValue

        Return calEV
    End Function

    ''' <summary>
    ''' Each combo assignment is wrapped separately, so a failure on one does not block the other or
    ''' the Tag update below.
    ''' </summary>
    Private Sub populateTxtViaEv(ev As clsEvent3x.calendarEvent)
        Try
            cboEmployee.SelectedValue = ev.customeruuid
        Catch ex As Exception
        End Try
        Try
            cboLeaveType.SelectedValue = ev.event_catuuid
        Catch ex As Exception
        End Try

        ' Setting the Tag makes the next Save or Update act on this event.
        btnSave.Tag = ev.eventuuid
    End Sub


    ''' <summary>
    ''' Works as a small state machine keyed on btnSave.Text: New clears the form and moves to Save,
    ''' Save inserts and returns to New, and Update rewrites and returns to New. The calendar is
    ''' reloaded whichever branch runs.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click


        If btnSave.Text = "New" Then
            clear()
            btnSave.Text = "Save"
            txtReason.Enabled = True
            MsgBox("Please enter your new leave")
        ElseIf btnSave.Text = "Save" Then

            ' saveLeave must run before clear, because it reads btnSave.Tag and the form fields
            ' that clear wipes.
            saveLeave()
            clear()
            btnSave.Text = "New"

        ElseIf btnSave.Text = "Update" Then

            ' updateLeave depends on btnSave.Tag still holding the eventuuid, so it runs before
            ' the reset.
            updateLeave()
            clear()
            btnSave.Tag = ""
            btnSave.Text = "New"
        End If

        refreshCalendar()
    End Sub

    ''' <summary>
    ''' Asks for confirmation. Yes passes the item's Tag to clsEvent3x.delete. No sets e.Cancel so
    ''' the item stays on the calendar.
    ''' </summary>
    Private Sub calendar1_ItemDeleting(ByVal sender As Object, ByVal e As Calendar.CalendarItemCancelEventArgs) Handles calendar1.ItemDeleting
        Dim dr As MsgBoxResult = MsgBox("Are you sure to delete the event?", vbYesNo, "Delete")
        If dr = vbYes Then
            Dim calEV As New clsEvent3x.calendarEvent

            calEV.eventuuid = e.Item.Tag

            Dim myclsEvent3x As New clsEvent3x(db_conn, WELSALIX3x)

            myclsEvent3x.delete(calEV)
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the stored fields of the clicked event into the form. Each column is aggregated with
    ''' max() over the event's per-day rows, so leave_date returns the latest day.
    ''' </summary>
    Private Sub calendar1_ItemSelected(ByVal sender As Object, ByVal e As Calendar.CalendarItemEventArgs) Handles calendar1.ItemSelected

        Dim eventuuid As String = e.Item.Tag

        Dim mydt As New DataTable
        Dim sql_str As String = ""

        sql_str = "select max(adminuuid) as adminuuid, max(leavetypeuuid) as leavetypeuuid, max(leave_no_of_day) as leave_no_of_day, max(leave_date) as leave_date, max(from_date) as from_date, max(to_date) as to_date, max(leave_resume_date) as leave_resume_date, max(leave_heading) as leave_heading, max(relief_person) as relief_person, max(emergency_contact) as emergency_contact, max(date_apply) as date_apply from leave_apply_history where eventuuid = @eventuuid group by eventuuid;"
        Dim da As SqlDataAdapter = getAdp(sql_str)
        da.SelectCommand.Parameters.AddWithValue("@eventuuid", sqlValue(eventuuid))
        da.Fill(mydt)

        Dim temp_str As String = ""

        ' Fields are filled only when exactly one grouped row comes back. The Tag and Update mode
        ' below are still set otherwise.
        If mydt.Rows.Count = 1 Then
            cboEmployee.SelectedValue = mydt.Rows(0).Item("adminuuid")
            cboLeaveType.SelectedValue = mydt.Rows(0).Item("leavetypeuuid")
            ' leave_no_of_day holds the timing value that saveLeave writes, -1 or -0.5. Only "-1"
            ' maps to Full Day, and anything else shows as Half Day.
            cboDayType.Text = If(mydt.Rows(0).Item("leave_no_of_day") = "-1", "Full Day", "Half Day")

            dtpDateApply.Value = mydt.Rows(0).Item("date_apply")
            dtpDateStart.Value = mydt.Rows(0).Item("from_date")
            dtpDateEnd.Value = mydt.Rows(0).Item("to_date")
            dtpDateResume.Value = mydt.Rows(0).Item("leave_resume_date")

            txtReason.Text = mydt.Rows(0).Item("leave_heading")
            txtRelief.Text = mydt.Rows(0).Item("relief_person")
            txtEmergency.Text = mydt.Rows(0).Item("emergency_contact")
        End If


        btnSave.Tag = eventuuid
        btnSave.Text = "Update"

    End Sub

    ''' <summary>
    ''' Combos are filled here rather than in Load. populateLeaveTypeCbo runs right after
    ''' populateEmployeeCbo, so at that point it sees no employee selected.
    ''' </summary>
    Private Sub frmCalendar_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        Dim font1 As New Font("Segoe UI", 8)
        calendar1.Font = font1
        calendar1.Invalidate()

        populateEmployeeCbo()
        populateLeaveTypeCbo()
        populateDayTypeCbo()

        dtpDateStart.Value = Date.Now()
        ' The apply picker starts one hour after the start picker.
        dtpDateApply.Value = DateTime.Now().AddHours(1)

        ' Sets today as the chosen date and applies the same seven-day window as
        ' MonthView1_SelectionChanged, then loads the items.
        Me.MonthView1.SelectionStart = Now().Date
        calendar1.SelectionStart = Now().Date.AddDays(-2)
        calendar1.SelectionEnd = Now().Date.AddDays(4)

        calendar1.SetViewRange(Now().Date.AddDays(-2), Now().Date.AddDays(4))

        calendar1.Refresh()

        refreshCalendar()

    End Sub

    ''' <summary>
    ''' Works like ItemDatesChanged, and also sends the edited item text as events_body.
    ''' </summary>
    Private Sub calendar1_ItemTextEdited(ByVal sender As Object, ByVal e As Calendar.CalendarItemCancelEventArgs) Handles calendar1.ItemTextEdited
        dtpDateStart.Value = e.Item.StartDate
        dtpDateApply.Value = e.Item.EndDate

        Dim calEV As clsEvent3x.calendarEvent = populateEV()

        calEV.eventuuid = e.Item.Tag
        calEV.events_body = e.Item.Text

        Dim myclsEvent3x As New clsEvent3x(db_conn, WELSALIX3x)

        myclsEvent3x.update(calEV)

    End Sub

    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        clear()
        btnSave.Text = "New"
    End Sub

    ''' <summary>
    ''' Searches the events table of the current company by heading or body substring. An empty
    ''' search box does nothing. The results grid is rebuilt from scratch on each search.
    ''' </summary>
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        If txtSearch.Text = "" Then Exit Sub
        Dim cmd2 As SqlCommand = getCmd()
        dgwEventSearchResult.Rows.Clear()
        dgwEventSearchResult.Columns.Clear()

        dgwEventSearchResult.Columns.Add("event_uuid", "event_uuid")
        dgwEventSearchResult.Columns.Add("event_title", "event_title")
        dgwEventSearchResult.Columns.Add("event_body", "event_body")

        cmd2.Connection.Open()
        cmd2.CommandText = "select events_uuid, events_heading, events_body " & _
                                "from events " & _
                                "where (events_heading like '%' + @search + '%' or events_body like '%' + @search + '%') " & _
                                "and (offline <> '3' or offline is null) and company_id=@company_id;"
        ' The single @search value serves both LIKE tests. Being a parameter, any % or _ it
        ' contains still acts as a wildcard inside the pattern.
        cmd2.Parameters.AddWithValue("@search", txtSearch.Text)
        cmd2.Parameters.AddWithValue("@company_id", sqlValue(WELSALIX3x.companyid))

        Dim Result() As String

        Dim rd2 As SqlClient.SqlDataReader = cmd2.ExecuteReader
        While rd2.Read
            ' In VB an upper bound of 2 gives three elements, one per grid column.
            Dim rowArr(2) As String
            rowArr(0) = rd2("events_uuid").ToString
            rowArr(1) = rd2("events_heading").ToString
            rowArr(2) = rd2("events_body").ToString

            Result = rowArr

            dgwEventSearchResult.Rows.Add(Result)
        End While
        rd2.Close()
        dgwEventSearchResult.Columns(0).HeaderText = "event_uuid"
        dgwEventSearchResult.Columns(0).Width = 130
        dgwEventSearchResult.Columns(0).ReadOnly = False
        ' The id column stays in the grid but hidden, so CellMouseClick can read it by name.
        dgwEventSearchResult.Columns(0).Visible = False

        dgwEventSearchResult.Columns(1).HeaderText = "Title"
        dgwEventSearchResult.Columns(1).Width = 60
        dgwEventSearchResult.Columns(1).Visible = True

        dgwEventSearchResult.Columns(2).HeaderText = "Desc"
        dgwEventSearchResult.Columns(2).Width = 60
        dgwEventSearchResult.Columns(2).Visible = True
        cmd2.Connection.Close()
    End Sub

    ''' <summary>
    ''' Clicks on the header row give RowIndex -1 and are ignored. Otherwise the event is loaded
    ''' through getEv, the form switches to Update for it, and the first tab comes back into view.
    ''' </summary>
    Private Sub dgwEventSearchResult_CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles dgwEventSearchResult.CellMouseClick
        If e.RowIndex < 0 Then Exit Sub
        Dim eventuuid As String = dgwEventSearchResult.Item("event_uuid", e.RowIndex).Value.ToString

        Dim myclsEvent3x As New clsEvent3x(db_conn, WELSALIX3x)
        Dim calev As clsEvent3x.calendarEvent = myclsEvent3x.getEv(eventuuid)
        populateTxtViaEv(calev)

        btnSave.Tag = eventuuid
        btnSave.Text = "Update"

        TabControl1.SelectTab(0)
    End Sub

    ''' <summary>
    ''' Inserts one leave_apply_history row per day, all sharing one eventuuid. If start and end are
    ''' the 10th and 12th at the same time of day, Days is 2 and the loop writes rows for the 10th,
    ''' 11th and 12th. A partial day is dropped, so an end at 08:00 on the 12th after a 09:00 start
    ''' on the 10th gives Days = 1 and two rows.
    ''' </summary>
    Private Sub saveLeave()

        Dim cmd2 As SqlCommand = getCmd()

        cmd2.Connection.Open()

        Dim eventuuid As String = Guid.NewGuid.ToString

        ' When called from updateLeave the Tag still holds the old id, so the rebuilt rows keep
        ' the same eventuuid.
        If btnSave.Tag <> "" Then eventuuid = btnSave.Tag

        Dim apply_date As DateTime = dtpDateApply.Value()
        Dim start_date As DateTime = dtpDateStart.Value()
        Dim end_date As DateTime = dtpDateEnd.Value()
        Dim resume_date As DateTime = dtpDateResume.Value()

        Dim total_day As TimeSpan = end_date.Subtract(start_date)

        ' If the end is before the start, Days is negative, the loop does not run and no rows are
        ' written.
        Dim no_of_day As Integer = Val(total_day.Days)


        '<summary>
        '-0.5 means half day, -1 means full day
        '</summary>
        Dim timing As Decimal = -1
        If cboDayType.Text = "Half Day" Then
            timing = -0.5D
        End If


        ' The employee type is stored on every row alongside the employee.
        Dim employee_type_uuid As String = employee3x_cls.getEmployeeTypeUUID(cboEmployee.SelectedValue)

        ' Parameters are added once and reused. Only CommandText changes on each pass of the loop.
        cmd2.Parameters.AddWithValue("@eventuuid", sqlValue(eventuuid))
        cmd2.Parameters.AddWithValue("@adminuuid", sqlValue(cboEmployee.SelectedValue))
        cmd2.Parameters.AddWithValue("@company_id", sqlValue(WELSALIX3x.companyid))
        cmd2.Parameters.AddWithValue("@employee_type_uuid", sqlValue(employee_type_uuid))
        cmd2.Parameters.AddWithValue("@reason", txtReason.Text)
        cmd2.Parameters.AddWithValue("@leavetypeuuid", sqlValue(cboLeaveType.SelectedValue))
        cmd2.Parameters.AddWithValue("@relief_person", txtRelief.Text)
        cmd2.Parameters.AddWithValue("@emergency_contact", txtEmergency.Text)
        cmd2.Parameters.AddWithValue("@admin_id", sqlValue(WELSALIX3x.currentAdminID))

        For i As Integer = 0 To no_of_day
            Dim mytspan = New TimeSpan(i, 0, 0, 0)


            Dim add_to_date As DateTime = start_date.Add(mytspan)

            Dim leave_command As String = ""
            ' Rows differ only in numeric_date (the day's DayOfWeek as an integer) and leave_date.
            ' from_date, to_date, resume and apply dates are the same on every row. The reason
            ' fills both leave_heading and leave_body. Created and updated stamps use the current
            ' time, and event_type_id and offline are fixed values.
            leave_command &= "insert into leave_apply_history" & _
                "(group_event, histuuid, eventuuid, adminuuid, approvaluuid, refuuid, refuuid2, company_id, user_id, branch_id, department_id, " & _
                "section_id, employee_type_uuid, leave_approval_type_id, leave_heading, numeric_date, leave_no_of_day, leave_date, " & _
                "from_date, to_date, leave_resume_date, is_leave_adjustment, is_leave_replacement, is_burn_leave, reason_adjustment, " & _
                "date_apply, leave_time, leave_time_to, leave_day_period, leave_body, leave_status, created_date, leavetypeuuid, " & _
                "relief_person, emergency_contact, reason_reject, leave_attachment, created_by, updated_date, updated_by, " & _
                "event_type_id, offline) values(" & _
                "'', '', @eventuuid, @adminuuid, " & _
                "'', '', '', @company_id, " & _
                "'', '', '', '', @employee_type_uuid, '', @reason, '" & add_to_date.DayOfWeek & "', " & _
                "'" & timing & "', '" & add_to_date.ToString("yyyy-MM-dd") & "', '" & start_date.ToString("yyyy-MM-dd") & "', " & _
                "'" & end_date.ToString("yyyy-MM-dd") & "', '" & resume_date.ToString("yyyy-MM-dd") & "', 'N', 'N', 'N', " & _
                "'', '" & apply_date.ToString("yyyy-MM-dd") & "', '', '', '', @reason, '', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', " & _
                "@leavetypeuuid, @relief_person, @emergency_contact, '', " & _
                "'', @admin_id, '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', @admin_id, " & _
                "'5', '1');"

            cmd2.CommandText = leave_command
            cmd2.ExecuteNonQuery()
        Next

        cmd2.Connection.Close()

    End Sub

    ''' <summary>
    ''' Rewrites an event in place: every row with the Tag's eventuuid is removed, and saveLeave
    ''' then recreates the rows from the current form values under that same id.
    ''' </summary>
    Private Sub updateLeave()
        'delete and save

        Dim cmd2 As SqlCommand = getCmd()

        cmd2.Connection.Open()

        Dim eventuuid As String = btnSave.Tag
        cmd2.CommandText = "delete from leave_apply_history where eventuuid = @eventuuid;"
        cmd2.Parameters.AddWithValue("@eventuuid", sqlValue(eventuuid))
        cmd2.ExecuteNonQuery()

        ' Closed before saveLeave, which opens the connection of its own getCmd command.
        cmd2.Connection.Close()

        saveLeave()
    End Sub


    Private Sub deleteLeave()


    End Sub

    ''' <summary>
    ''' Computes the resume date from the end date and the employee's work days. The default list
    ''' "1,2,3,4,5" is used unless getEmployeeWorkDays returns a non-empty string. This also fires
    ''' when clear resets the end picker.
    ''' </summary>
    Private Sub dtpDateEnd_ValueChanged(sender As Object, e As EventArgs) Handles dtpDateEnd.ValueChanged
        Dim endwork As Date
        Dim work_day As String = "1,2,3,4,5"
        Dim empLeave As New clsLeave
        Dim emp_day As String = empLeave.getEmployeeWorkDays(cboEmployee.SelectedValue)
        If emp_day <> "" Then
            work_day = emp_day
        End If

        endwork = empLeave.getDateResumeWork(dtpDateEnd.Value, work_day)

        dtpDateResume.Value = endwork
    End Sub

    ''' <summary>
    ''' Ignored while combos are being rebound. Otherwise it reloads the permitted leave types for
    ''' the new employee and rebuilds the leave summary grid.
    ''' </summary>
    Private Sub cboEmployee_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboEmployee.SelectedIndexChanged
        If populatingContact = True Then Exit Sub
        populateLeaveTypeCbo()

        Dim mystr As String = ""

        ' Gives one row per leave type: the allow flag, the entitlement from leave_matrix bands
        ' whose from_year to to_year range holds the years since joining, and leave_taken as a
        ' count of history rows, which is one per leave day, or 0 when there are none.
        ' DATEDIFF(year) counts year boundaries, so someone who joined three calendar years ago
        ' matches bands with from_year ≤ 3 ≤ to_year.
        mystr = "select lt.leave_type, max(lp.allow) as allow, CONVERT(nvarchar(50), max(a.datejoin), 111) as datejoin, max(leave_day) as leave_day, coalesce(max(lah.leave_taken), 0) AS leave_taken, max(from_year) as from_year, max(to_year) as to_year from admin a " & _
                "left join leave_permission lp on lp.employee_type_uuid = a.employee_type_uuid " & _
                "left join leave_type lt on lt.leavetypeuuid = lp.leavetypeuuid " & _
                "left join leave_matrix lm on lm.leavetypeuuid = lt.leavetypeuuid " & _
                "left join (SELECT count(*) as leave_taken, leavetypeuuid FROM leave_apply_history lah WHERE adminuuid = @adminuuid group by leavetypeuuid) lah " & _
                "on lah.leavetypeuuid = lt.leavetypeuuid " & _
                "where adminuuid = @adminuuid and DATEDIFF(year, a.datejoin, '" & Date.Now.ToString("yyyy-MM-dd") & "') >= from_year and DATEDIFF(year, a.datejoin, '" & Date.Now.ToString("yyyy-MM-dd") & "') <= to_year group by lt.leave_type;"


        ' The grid's columns are recreated on every change, seven in total. The two year-band
        ' columns are hidden further down.
        dgwLeaveReport.Rows.Clear()
        dgwLeaveReport.Columns.Clear()


        dgwLeaveReport.Columns.Add("leave_type", "leave_type")
        dgwLeaveReport.Columns.Add("allow", "allow")
        dgwLeaveReport.Columns.Add("leave_day", "leave_day")
        dgwLeaveReport.Columns.Add("leave_taken", "leave_taken")
        dgwLeaveReport.Columns.Add("datejoin", "datejoin")
        dgwLeaveReport.Columns.Add("from_year", "from_year")
        dgwLeaveReport.Columns.Add("to_year", "to_year")

        Dim cmd2 As SqlCommand = getCmd()

        cmd2.Connection.Open()
        cmd2.CommandText = mystr
        cmd2.Parameters.AddWithValue("@adminuuid", sqlValue(cboEmployee.SelectedValue))

        Dim Result() As String

        Dim rd2 As SqlClient.SqlDataReader = cmd2.ExecuteReader
        While rd2.Read
            ' The upper bound of 6 gives seven elements, in the same order as the columns added
            ' above.
            Dim rowArr(6) As String
            rowArr(0) = rd2("leave_type").ToString
            rowArr(1) = rd2("allow").ToString
            rowArr(2) = rd2("leave_day").ToString
            rowArr(3) = rd2("leave_taken").ToString
            rowArr(4) = rd2("datejoin").ToString
            rowArr(5) = rd2("from_year").ToString
            rowArr(6) = rd2("to_year").ToString

            Result = rowArr

            dgwLeaveReport.Rows.Add(Result)
        End While
        rd2.Close()
        cmd2.Connection.Close()


        dgwLeaveReport.Columns(0).HeaderText = "Leave Type"
        dgwLeaveReport.Columns(0).Width = 100
        dgwLeaveReport.Columns(0).ReadOnly = False
        dgwLeaveReport.Columns(0).Visible = True

        dgwLeaveReport.Columns(1).HeaderText = "Allow"
        dgwLeaveReport.Columns(1).Width = 20
        dgwLeaveReport.Columns(1).Visible = True

        dgwLeaveReport.Columns(2).HeaderText = "Day"
        dgwLeaveReport.Columns(2).Width = 20
        dgwLeaveReport.Columns(2).Visible = True

        dgwLeaveReport.Columns(3).HeaderText = "Taken"
        dgwLeaveReport.Columns(3).Width = 20
        dgwLeaveReport.Columns(3).Visible = True

        dgwLeaveReport.Columns(4).HeaderText = "Joined"
        dgwLeaveReport.Columns(4).Width = 80
        dgwLeaveReport.Columns(4).Visible = True

        dgwLeaveReport.Columns(5).HeaderText = "from_year"
        dgwLeaveReport.Columns(5).Width = 60
        dgwLeaveReport.Columns(5).Visible = False

        dgwLeaveReport.Columns(6).HeaderText = "to_year"
        dgwLeaveReport.Columns(6).Width = 60
        dgwLeaveReport.Columns(6).Visible = False



    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
    End Sub

    ''' <summary>
    ''' Turns any value into a string for use as a parameter. Nothing and DBNull both become
    ''' String.Empty rather than a database null.
    ''' </summary>
    Private Function sqlValue(ByVal value As Object) As String
        Return Convert.ToString(value)
    End Function
End Class
