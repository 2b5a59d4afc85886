' Shows an attendance summary grid and a per-punch detail grid for employees chosen from
' department and employee list boxes. The Search and Summarize buttons both run summarizeAttnList,
' which queries the attendance table and groups punches per user and attendance group. It does
' this either per calendar date or, when a forced day start is configured, per custom day window.
' Clicking a summary row runs listAttnDtl, which lists that employee's punches in the row's in/out
' span and totals the working and non-working time. A reupload button flags the chosen days' rows
' and runs an upload on a worker thread, which a timer polls until the thread stops.
Imports System.Data.SqlClient
Imports System.Threading
Public Class frmAttendanceList3x
    ''' <summary>
    ''' Set before the form is shown. When it is non-empty, frmAttendanceList3x_Shown converts it to
    ''' an admin ID and opens the form filtered to that one employee.
    ''' </summary>
    Public selectedAdminUUID As String = ""
    ''' <summary>
    ''' Passed to WELSALIX3x.uploadAttendance on the reupload thread; tReupload_Tick copies whatever
    ''' it holds into lblReupload on each tick.
    ''' </summary>
    Private tLabel As String = ""
    ''' <summary>
    ''' Worker thread for the reupload; tReupload_Tick polls its ThreadState to know when to stop
    ''' the timer and clear the label.
    ''' </summary>
    Dim reupload_t As System.Threading.Thread
	Private Sub frmAttendanceList_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
		' The From picker gets the literal day 01 with the current month and year, so the default
		' range starts on the first of this month. The string is converted back to a DateTime on
		' assignment.
		Me.TopMost = WELSALIXAdmin3x.varTopMost
		dtpAttnFrom.CustomFormat = "dd MMM yyyy"
		dtpAttnto.CustomFormat = "dd MMM yyyy"
		dtpAttnFrom.Value = DateTime.Now.ToString("01 MMM yyyy")
		' Departments load before employees; with no department filter, populateLstEmployee lists
		' every active employee.
		populateLstEmployeeDepartment()
		populateLstEmployee()
    End Sub
	''' <summary>
	''' Column order is load-bearing: summarizeAttnList fills rows positionally from an 18-item
	''' array split on "~~", so adding, removing or reordering a column here shifts every value
	''' after it.
	''' </summary>
	Private Function layoutAttnList() As DataTable
		Dim dt As New DataTable
		dt.Columns.Add("No")
		dt.Columns.Add("attendance_id")
		dt.Columns.Add("user_id")
		dt.Columns.Add("adminuuid")
		dt.Columns.Add("username")
		dt.Columns.Add("reason")
		dt.Columns.Add("income_type")
		dt.Columns.Add("income_list")
		dt.Columns.Add("amount")
		dt.Columns.Add("rate")
		dt.Columns.Add("dateinsert")
		dt.Columns.Add("attn_type")
		dt.Columns.Add("weekday")
		dt.Columns.Add("date")
		dt.Columns.Add("group")
		dt.Columns.Add("in")
		dt.Columns.Add("out")
		dt.Columns.Add("hours")

		Return dt
	End Function
	''' <summary>
	''' Must run only after gcAttnList.DataSource is set, because the grid columns it looks up by
	''' name come from the bound table. It hides the id and bookkeeping columns, leaving username,
	''' weekday, date, group, in, out and hours visible with substring auto-filters.
	''' </summary>
	Private Function layoutGVAttnList()
		gvAttnList.Columns("No").Visible = False
		gvAttnList.Columns("No").OptionsColumn.ShowInCustomizationForm = False
		gvAttnList.Columns("attendance_id").Visible = False
		gvAttnList.Columns("attendance_id").OptionsColumn.ShowInCustomizationForm = False
		gvAttnList.Columns("user_id").Visible = False
		gvAttnList.Columns("user_id").OptionsColumn.ShowInCustomizationForm = False
		gvAttnList.Columns("adminuuid").Visible = False
		gvAttnList.Columns("adminuuid").OptionsColumn.ShowInCustomizationForm = False
		gvAttnList.Columns("username").Width = 100
		gvAttnList.Columns("username").Caption = "Username"
		gvAttnList.Columns("username").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
		gvAttnList.Columns("reason").Visible = False
		gvAttnList.Columns("reason").OptionsColumn.ShowInCustomizationForm = False
		gvAttnList.Columns("income_type").Visible = False
		gvAttnList.Columns("income_type").OptionsColumn.ShowInCustomizationForm = False
		gvAttnList.Columns("income_list").Visible = False
		gvAttnList.Columns("income_list").OptionsColumn.ShowInCustomizationForm = False
		gvAttnList.Columns("amount").Visible = False
		gvAttnList.Columns("amount").OptionsColumn.ShowInCustomizationForm = False
		gvAttnList.Columns("rate").Visible = False
		gvAttnList.Columns("rate").OptionsColumn.ShowInCustomizationForm = False
		gvAttnList.Columns("dateinsert").Visible = False
		gvAttnList.Columns("dateinsert").OptionsColumn.ShowInCustomizationForm = False
		gvAttnList.Columns("attn_type").Visible = False
		gvAttnList.Columns("attn_type").OptionsColumn.ShowInCustomizationForm = False
		gvAttnList.Columns("weekday").Width = 50
		gvAttnList.Columns("weekday").Caption = "Weekday"
		gvAttnList.Columns("weekday").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
		gvAttnList.Columns("date").Width = 80
		gvAttnList.Columns("date").Caption = "Date"
		gvAttnList.Columns("date").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
		gvAttnList.Columns("group").Width = 50
		gvAttnList.Columns("group").Caption = "Group"
		gvAttnList.Columns("group").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
		gvAttnList.Columns("in").Width = 130
		gvAttnList.Columns("in").Caption = "In"
		gvAttnList.Columns("in").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
		gvAttnList.Columns("out").Width = 130
		gvAttnList.Columns("out").Caption = "Out"
		gvAttnList.Columns("out").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
		gvAttnList.Columns("hours").Width = 50
		gvAttnList.Columns("hours").Caption = "Hours"
		gvAttnList.Columns("hours").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
	End Function
	''' <summary>
	''' Collects the distinct attn_group values of dt in first-seen order. For example, rows with
	''' groups A, B, A return [A, B]. ArrayList.Contains is a linear scan, so the cost grows with
	''' rows times distinct groups. dt must have an attn_group column.
	''' </summary>
	Private Function getAttnGroup(dt As DataTable) As ArrayList
		Dim attn_groups As New ArrayList
		Dim attn_group As String

		For i As Integer = 0 To dt.Rows.Count - 1
			attn_group = dt.Rows(i)("attn_group").ToString
			If Not attn_groups.Contains(attn_group) Then
				attn_groups.Add(attn_group)
			End If
		Next

		Return attn_groups
	End Function
	''' <summary>
	''' Positional layout for the detail grid: listAttnDtl adds 21-item string arrays in exactly
	''' this column order, so the two must change together.
	''' </summary>
	Private Function layoutAttnDtl() As DataTable
		Dim dt As New DataTable
		dt.Columns.Add("No")
		dt.Columns.Add("attendance_id")
		dt.Columns.Add("user_id")
		dt.Columns.Add("adminuuid")
		dt.Columns.Add("username")
		dt.Columns.Add("branchuuid_punch_in")
		dt.Columns.Add("branch in")
		dt.Columns.Add("branchuuid_punch_out")
		dt.Columns.Add("branch out")
		dt.Columns.Add("In")
		dt.Columns.Add("Out")
		dt.Columns.Add("reason")
		dt.Columns.Add("income_type")
		dt.Columns.Add("Income")
		dt.Columns.Add("amount")
		dt.Columns.Add("rate")
		dt.Columns.Add("time_type")
		dt.Columns.Add("created_by")
		dt.Columns.Add("dateupdated")
		dt.Columns.Add("dateinsert")
		dt.Columns.Add("hours")

		Return dt
	End Function
	Private Sub layoutGVAttnDtl()
		gvAttnDtl.Columns("No").Visible = False
		gvAttnDtl.Columns("No").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("attendance_id").Visible = False
		gvAttnDtl.Columns("attendance_id").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("user_id").Visible = False
		gvAttnDtl.Columns("user_id").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("adminuuid").Visible = False
		gvAttnDtl.Columns("adminuuid").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("username").Width = 100
		gvAttnDtl.Columns("username").Caption = "Username"
		gvAttnDtl.Columns("username").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
		gvAttnDtl.Columns("branchuuid_punch_in").Visible = False
		gvAttnDtl.Columns("branchuuid_punch_in").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("branch in").Visible = False
		gvAttnDtl.Columns("branch in").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("branchuuid_punch_out").Visible = False
		gvAttnDtl.Columns("branchuuid_punch_out").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("branch out").Visible = False
		gvAttnDtl.Columns("branch out").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("In").Width = 130
		' Each detail row holds a single punch in the In column, so it is captioned "Time"; Out is
		' hidden because listAttnDtl leaves it empty.
		gvAttnDtl.Columns("In").Caption = "Time"
		gvAttnDtl.Columns("In").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
		gvAttnDtl.Columns("Out").Visible = False
		gvAttnDtl.Columns("Out").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("reason").Width = 80
		gvAttnDtl.Columns("reason").Caption = "Reason"
		gvAttnDtl.Columns("reason").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
		gvAttnDtl.Columns("income_type").Visible = False
		gvAttnDtl.Columns("income_type").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("Income").Visible = False
		gvAttnDtl.Columns("Income").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("amount").Visible = False
		gvAttnDtl.Columns("amount").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("rate").Visible = False
		gvAttnDtl.Columns("rate").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("time_type").Width = 100
		gvAttnDtl.Columns("time_type").Caption = "Type"
		gvAttnDtl.Columns("time_type").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
		gvAttnDtl.Columns("created_by").Visible = False
		gvAttnDtl.Columns("created_by").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("dateupdated").Visible = False
		gvAttnDtl.Columns("dateupdated").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("dateinsert").Visible = False
		gvAttnDtl.Columns("dateinsert").OptionsColumn.ShowInCustomizationForm = False
		gvAttnDtl.Columns("hours").Visible = False
		gvAttnDtl.Columns("hours").OptionsColumn.ShowInCustomizationForm = False
	End Sub
	''' <summary>
	''' The selectedAdminUUID parameter shadows the form field of the same name. Clearing it at the
	''' end affects only this call's copy, not the field.
	''' </summary>
	Private Sub populateAttendanceList(dtFrom As DateTime, dtTo As DateTime, selectedAdminUUID As String)
		Dim employees As String = ""
		If selectedAdminUUID = "" Then
			If lstEmployee.SelectedItems.Count <> 0 Then
				' Index 2 of each selected row is admin_id, because populateLstEmployee selects
				' username, adminuuid and admin_id in that order. It is matched later against
				' attendance.user_id. For example, selecting IDs 5 and 9 yields '5','9'; with
				' nothing selected the string stays empty and no user filter is applied.
				For Each selected As DataRowView In lstEmployee.SelectedItems
					If employees = "" Then
						employees = "'" & selected(2).ToString & "'"
					Else
						employees = employees & ",'" & selected(2).ToString & "'"
					End If
				Next
			End If
		Else
			employees = "'" & selectedAdminUUID & "'"
			selectedAdminUUID = ""
		End If

		summarizeAttnList(dtFrom, dtTo, employees)


	End Sub
	''' <summary>
	''' Chooses between two grouping modes by WELSALIXAdmin3x.varForceDayStart. Without it, punches
	''' are grouped per user, attendance group and calendar date. With it, punches are grouped per
	''' user and group within each configured day window. In both modes a row's in is the earliest
	''' punch, out the latest, and hours their whole-minute difference divided by 60.
	''' </summary>
	Private Sub summarizeAttnList(dtFrom As DateTime, dtTo As DateTime, employee As String)
		Dim strFrom As String = ""
		Try
			' The time is a literal in the format string, so the lower bound is midnight of the
			' From day and the upper bound, below, is 23:59:59 of the To day. Together they make
			' the range inclusive of both whole days.
			strFrom = dtFrom.ToString("yyyy-MM-dd 00:00:00")
		Catch ex As Exception
			strFrom = ""
		End Try
		Dim strTo As String = ""
		Try
			strTo = dtTo.ToString("yyyy-MM-dd 23:59:59")
		Catch ex As Exception
			strTo = ""
		End Try

		Dim employeeCriteria, employeeOtherCriteria As String
		employeeCriteria = ""
		employeeOtherCriteria = ""
		If employee <> "" Then
			employeeCriteria = employeeCriteria & " and (A1.user_id in (" & employee & "))"
			' Two copies of the user filter are kept because the forced-day loop overwrites
			' employeeCriteria with each window's time condition. Only employeeOtherCriteria still
			' carries the user list into those queries.
			employeeOtherCriteria = employeeOtherCriteria & " and (A1.user_id in (" & employee & "))"
		End If
		Dim info As DataRowView
		info = CType(lstEmployee.SelectedItem, DataRowView)

		If Not WELSALIXAdmin3x.varForceDayStart Then
			If Not strTo = "" And Not strFrom = "" Then
				' Only the calendar-date mode appends the date range to employeeCriteria, after
				' the user filter.
				employeeCriteria = employeeCriteria & " and ((A1.punch_in_out >='" & strFrom & "' and A1.punch_in_out <='" & strTo & "') )"
			End If

			' Grouping key is user, attendance group and the first 10 characters of style 20
			' (yyyy-mm-dd), i.e. one row per calendar day. For example, punches at 08:00 and 17:30
			' give a DATEDIFF of 570 minutes, so hours is 9.50.
			Dim sqlStr As String = "Select 0 As no, max(A1.attendance_id) as attendance_id, A1.user_id, max(A1.adminuuid) as adminuuid, max(admin.username) as username, max(A1.reason) as reason, max(A1.income_type) as income_type, max(hrm_income_list.income_list) as income_list, max(A1.amount) as amount, max(A1.rate) as rate, max(A1.dateinsert) as dateinsert, max(A1.time_type) as time_type ,datename(dw, min(A1.punch_in_out)) as weekday ,SUBSTRING(Convert(NVARCHAR(50), A1.punch_in_out, 20), 1, 10) as dt ,min(A1.punch_in_out) as in_time ,max(A1.punch_in_out) as out_time ,DATEDIFF(minute, min(A1.punch_in_out),max(A1.punch_in_out))/60.00 as hours , max(coalesce(AT.attn_type,' ')) as attn_type , max(AT.attn_group) as attn_group From attendance As A1 " & _
			"Left Join hrm_income_list On A1.income_type = hrm_income_list.income_list_id " & _
			"left join attendance_type AT on A1.attn_type_uuid = AT.attn_type_uuid " & _
			"left Join admin On A1.user_id = admin.admin_id " & _
			"Where A1.companyid=" & WELSALIX3x.companyid & employeeCriteria & _
			"Group By A1.user_id, AT.attn_group, SUBSTRING(CONVERT(NVARCHAR(50), A1.punch_in_out, 20), 1, 10)"
			sqlStr = ixlavel.tsql_mysql.t_my_select(sqlStr)
			Dim sqlAdp As SqlDataAdapter = getAdp(sqlStr)
			Dim sqlDt_emp As New DataTable
			sqlAdp.Fill(sqlDt_emp)


			Dim dt_att As New DataTable
			dt_att = layoutAttnList()

			Dim counter As Integer = 0
			For i As Integer = 0 To sqlDt_emp.Rows.Count - 1
				' Builds the 18 values in layoutAttnList order and splits them on "~~". A field
				' that itself contains "~~" would add extra items and shift later columns. The
				' attn_type and group columns are both filled from attn_group. The No column is a
				' running 1-based counter.
				Dim att_datas As String = (counter + 1).ToString & "~~" & sqlDt_emp.Rows(i)("attendance_id").ToString & "~~" & sqlDt_emp.Rows(i)("user_id").ToString & "~~" & sqlDt_emp.Rows(i)("adminuuid").ToString & "~~" & sqlDt_emp.Rows(i)("username").ToString & "~~" & sqlDt_emp.Rows(i)("reason").ToString & "~~" & sqlDt_emp.Rows(i)("income_type").ToString & "~~" & sqlDt_emp.Rows(i)("income_list").ToString & "~~" & sqlDt_emp.Rows(i)("amount").ToString & "~~" & sqlDt_emp.Rows(i)("rate").ToString & "~~" & sqlDt_emp.Rows(i)("dateinsert").ToString & "~~" & sqlDt_emp.Rows(i)("attn_group").ToString & "~~" & sqlDt_emp.Rows(i)("weekday").ToString & "~~" & sqlDt_emp.Rows(i)("dt").ToString & "~~" & sqlDt_emp.Rows(i)("attn_group").ToString & "~~" & sqlDt_emp.Rows(i)("in_time").ToString & "~~" & sqlDt_emp.Rows(i)("out_time").ToString & "~~" & Val(sqlDt_emp.Rows(i)("hours")).ToString("0.00")
				Dim attData() As String = Split(att_datas, "~~")
				dt_att.Rows.Add(attData)
				counter = counter + 1
			Next
			gcAttnList.DataSource = dt_att.DefaultView
			gcAttnList.RefreshDataSource()
			gvAttnList.RefreshData()

			Call layoutGVAttnList()
		Else
			' Both ends move forward a day, so each day's window can be computed as ending at day
			' start on the following date and extending back by the configured duration. The day
			' count between them is unchanged by the shift.
			dtFrom = dtFrom.AddDays(1)
			dtTo = dtTo.AddDays(1)
			Dim total_Days As Integer = DateDiff(DateInterval.Day, dtFrom, dtTo)
			Dim dt_att As New DataTable
			dt_att = layoutAttnList()
			Dim counter As Integer = 0
			Dim varDayStartHour As Integer = WELSALIXAdmin3x.varDayStartHour
			' Converts the configured 12-hour start to 24-hour form. For example, 7 PM becomes 19,
			' 12 PM stays 12, 12 AM becomes 0, and other AM hours are unchanged.
			If WELSALIXAdmin3x.varDayStartAMPM = "PM" Then
				If varDayStartHour <> 12 Then
					varDayStartHour = varDayStartHour + 12
				End If
			Else 'AM
				If varDayStartHour = 12 Then
					varDayStartHour = 0
				End If
			End If
			' dtFrom becomes the shifted start date at the configured hour and minute. The
			' formatted string is converted back to a DateTime on assignment.
			dtFrom = dtFrom.ToString("yyyy-MM-dd " & varDayStartHour.ToString.PadLeft(2, "0") & ":" & WELSALIXAdmin3x.varDayStartMin.ToString.PadLeft(2, "0") & ":00")
			' Runs only when From and To are more than one day apart. For a shorter range this
			' branch issues no query and leaves the grid as it was.
			If total_Days > 1 Then
				DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False)
				counter = 0
				' Each pass builds one window. For example, with From on day 1, To on day 3, start
				' 06:00 and duration 24, the shifted range gives two passes: day 1 06:00 to day 2
				' 06:00, then day 2 06:00 to day 3 06:00.
				For i As Integer = 0 To total_Days - 1
					Dim date_dtFrom As String = dtFrom.ToString("yyyy-MM-dd HH:mm:00")
					DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription(date_dtFrom.Substring(0, 10))
					dtTo = date_dtFrom
					Dim date_dtTo As String = dtTo.AddHours(WELSALIXAdmin3x.varDayStartDuration * -1).ToString("yyyy-MM-dd HH:mm:00")


					If Not strTo = "" And Not strFrom = "" Then

						' Assignment rather than append: the previous window's condition is
						' replaced, so each query carries exactly one time window plus the user
						' filter in employeeOtherCriteria.
						employeeCriteria = " and ((A1.punch_in_out >='" & date_dtTo & "' and A1.punch_in_out <='" & date_dtFrom & "') )"
					End If
					dtFrom = dtFrom.AddDays(1)
					' Grouped only by user and attendance group, since the window already bounds
					' the day. The date shown is taken from the earliest punch, so a window
					' crossing midnight is labelled with its first punch's date.
					Dim sqlStr As String = "Select 0 As no, max(A1.attendance_id) as attendance_id, A1.user_id, max(A1.adminuuid) as adminuuid, max(admin.username) as username, max(A1.reason) as reason, max(A1.income_type) as income_type, max(hrm_income_list.income_list) as income_list, max(A1.amount) as amount, max(A1.rate) as rate, max(A1.dateinsert) as dateinsert, max(A1.time_type) as time_type ,datename(dw, min(A1.punch_in_out)) as weekday ,SUBSTRING(Convert(NVARCHAR(50), min(A1.punch_in_out), 20), 1, 10) as dt ,min(A1.punch_in_out) as in_time ,max(A1.punch_in_out) as out_time ,DATEDIFF(minute, min(A1.punch_in_out),max(A1.punch_in_out))/60.00 as hours , max(coalesce(AT.attn_type,' ')) as attn_type , max(AT.attn_group) as attn_group From attendance As A1 " & _
					"Left Join hrm_income_list On A1.income_type = hrm_income_list.income_list_id " & _
					"left join attendance_type AT on A1.attn_type_uuid = AT.attn_type_uuid " & _
					"left Join admin On A1.user_id = admin.admin_id " & _
					"Where A1.companyid=" & WELSALIX3x.companyid & employeeCriteria & employeeOtherCriteria & _
					"Group By A1.user_id, AT.attn_group"
					sqlStr = ixlavel.tsql_mysql.t_my_select(sqlStr)
					Dim sqlAdp As SqlDataAdapter = getAdp(sqlStr)
					Dim sqlDt_emp As New DataTable
					sqlAdp.Fill(sqlDt_emp)


					For j As Integer = 0 To sqlDt_emp.Rows.Count - 1
						DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription(date_dtFrom.Substring(0, 10) & " " & sqlDt_emp.Rows(j)("username").ToString)


						' Same positional 18-value layout as the calendar-date mode. The counter
						' is not reset per window, so No runs continuously across all days.
						Dim att_datas As String = (counter + 1).ToString & "~~" & sqlDt_emp.Rows(j)("attendance_id").ToString & "~~" & sqlDt_emp.Rows(j)("user_id").ToString & "~~" & sqlDt_emp.Rows(j)("adminuuid").ToString & "~~" & sqlDt_emp.Rows(j)("username").ToString & "~~" & sqlDt_emp.Rows(j)("reason").ToString & "~~" & sqlDt_emp.Rows(j)("income_type").ToString & "~~" & sqlDt_emp.Rows(j)("income_list").ToString & "~~" & sqlDt_emp.Rows(j)("amount").ToString & "~~" & sqlDt_emp.Rows(j)("rate").ToString & "~~" & sqlDt_emp.Rows(j)("dateinsert").ToString & "~~" & sqlDt_emp.Rows(j)("attn_group").ToString & "~~" & sqlDt_emp.Rows(j)("weekday").ToString & "~~" & sqlDt_emp.Rows(j)("dt").ToString & "~~" & sqlDt_emp.Rows(j)("attn_group").ToString & "~~" & sqlDt_emp.Rows(j)("in_time").ToString & "~~" & sqlDt_emp.Rows(j)("out_time").ToString & "~~" & Val(sqlDt_emp.Rows(j)("hours")).ToString("0.00")
						Dim attData() As String = Split(att_datas, "~~")
						dt_att.Rows.Add(attData)

						counter = counter + 1

					Next
				Next

				' Closed only after every window has been queried; the grid is bound once with all
				' rows.
				DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm()

				gcAttnList.DataSource = dt_att.DefaultView
				gcAttnList.RefreshDataSource()
				gvAttnList.RefreshData()

				Call layoutGVAttnList()
			End If
		End If
	End Sub
	''' <summary>
	''' Calls summarizeAttnList with an empty employee string, so the list selection is ignored and
	''' no user filter is applied; the range comes only from the pickers.
	''' </summary>
	Private Sub btnSummarize_Click(sender As System.Object, e As System.EventArgs) Handles btnSummarize.Click
		Call summarizeAttnList(dtpAttnFrom.Value, dtpAttnto.Value, "")
    End Sub

    ''' <summary>
    ''' Goes through populateAttendanceList, so only the employees selected in lstEmployee are
    ''' summarized, or all if none are selected.
    ''' </summary>
    Private Sub btnSearch_Click(sender As System.Object, e As System.EventArgs) Handles btnSearch.Click
        Call populateAttendanceList(dtpAttnFrom.Value, dtpAttnto.Value, "")
    End Sub

    ''' <summary>
    ''' Builds the summary report text for the picker range and hands it, with the report printer
    ''' setting, to the shared frmReportPreview instance. Columns 6, 7 and 8 are listed as
    ''' right-aligned. The preview is opened modally.
    ''' </summary>
    Private Sub SummarizedToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SummarizedToolStripMenuItem.Click
        Dim rptPrtr As New clsReportPrinter3x(WELSALIXAdmin3x.varReportPrinterSetting)
        Dim sum_rpt_string As String = reportprinter_dll.prepareAttnSumString(dtpAttnFrom.Value, dtpAttnto.Value, ixlavel.clsReportPrinter.rptType_selection.normal)
        rptPrtr.g_dataToPrint = sum_rpt_string
        rptPrtr.right_align_csv = "6,7,8"
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReportPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrtr.g_dataToPrint
        frmReportPreview.right_align_csv = rptPrtr.right_align_csv
        frmReportPreview.prtPreview.Document = rptPrtr.printDoc
        rptPrtr.print_preview()
		frmReportPreview.ShowDialog()

    End Sub

    ''' <summary>
    ''' Same preview flow as the summary report, but with the raw punch export text and the receipt
    ''' printer setting instead of the report printer setting.
    ''' </summary>
    Private Sub ExportRawDataToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportRawDataToolStripMenuItem.Click
        Dim rptPrtr As New clsReportPrinter3x(WELSALIXAdmin3x.varReceiptPrinterSetting)
        Dim raw_dtl_string As String = reportprinter_dll.prepareAttnRawString(dtpAttnFrom.Value, dtpAttnto.Value, ixlavel.clsReportPrinter.rptType_selection.normal)
        rptPrtr.g_dataToPrint = raw_dtl_string
        rptPrtr.right_align_csv = "6,7,8"
        frmReportPreview.printerSetting = WELSALIXAdmin3x.varReceiptPrinterSetting
        frmReportPreview.g_dataToPrint = rptPrtr.g_dataToPrint
        frmReportPreview.right_align_csv = rptPrtr.right_align_csv
        frmReportPreview.prtPreview.Document = rptPrtr.printDoc
        rptPrtr.print_preview()
		frmReportPreview.ShowDialog()

    End Sub

    ''' <summary>
    ''' Lists one employee's punches between dt_date and dt_date_out, oldest first, then walks
    ''' consecutive pairs to total elapsed, working and non-working time into the three text boxes.
    ''' adminuuid is bound as a SQL parameter; the company id and time range are concatenated into
    ''' the text.
    ''' </summary>
    Private Sub listAttnDtl(ByVal adminuuid As String, ByVal dt_date As DateTime, ByVal dt_date_out As DateTime)
        Dim dt_rpt As New DataTable
        dt_rpt = layoutAttnDtl()
        Dim sqlComm As SqlCommand = getCmd()
        Dim dtpFrom As String
        Dim dtpTo As String
        Dim sqlDt_dtl As DataTable
        Dim sqlStr As String

        Try
            dtpTo = dt_date_out.ToString("yyyy-MM-dd HH:mm:ss")
            dtpFrom = dt_date.ToString("yyyy-MM-dd HH:mm:ss")
            ' A summary row whose in time failed to parse arrives as the default DateTime (year
            ' 1). Such rows fall back to today from 00:00:00 to 23:59:59.
            If dt_date.Year < 1900 Then
                dtpTo = DateTime.Now.ToString("yyyy-MM-dd 23:59:59")
                dtpFrom = DateTime.Now.ToString("yyyy-MM-dd 00:00:00")
            End If
        Catch ex As Exception
            dtpTo = ""
        End Try
        Dim dtpCriteria As String = ""
        If Not dtpTo = "" And Not dtpFrom = "" Then
            dtpCriteria = " and ((A1.punch_in_out >='" & dtpFrom & "' and A1.punch_in_out <='" & dtpTo & "') )"
        End If

        ' The connection stays open through the reader and the totals, and is closed near the end
        ' of the method.
        sqlComm.Connection.Open()

        sqlDt_dtl = New DataTable

        sqlStr = "Select 0 As no, A1.attendance_id, A1.user_id,  A1.adminuuid, admin.username, A1.reason, A1.income_type, hrm_income_list.income_list, A1.amount, A1.rate, A1.dateinsert, A1.time_type, A1.punch_in_out, atype.attn_type " & _
        "From attendance As A1 " & _
        "Left Join hrm_income_list On A1.income_type = hrm_income_list.income_list_id " & _
		"Inner Join admin On A1.user_id = admin.admin_id left join attendance_type atype on atype.attn_type_uuid = A1.attn_type_uuid " & _
         "Where A1.adminuuid = @adminuuid and A1.companyid=" & WELSALIX3x.companyid & dtpCriteria & " " & _
         "order by A1.punch_in_out asc;"

        sqlComm.CommandText = sqlStr
        sqlComm.Parameters.AddWithValue("@adminuuid", adminuuid)

        sqlDt_dtl.Columns.Add("No")
        sqlDt_dtl.Columns(0).DataType = System.Type.GetType("System.String")
        sqlDt_dtl.Columns.Add("adminuuid")
        sqlDt_dtl.Columns(1).DataType = System.Type.GetType("System.String")
        sqlDt_dtl.Columns.Add("username")
        sqlDt_dtl.Columns(2).DataType = System.Type.GetType("System.String")
        sqlDt_dtl.Columns.Add("date")
        sqlDt_dtl.Columns(3).DataType = System.Type.GetType("System.String")
        sqlDt_dtl.Columns.Add("branchuuid_punch_in")
        sqlDt_dtl.Columns(4).DataType = System.Type.GetType("System.String")
        sqlDt_dtl.Columns.Add("br_in")
        sqlDt_dtl.Columns(5).DataType = System.Type.GetType("System.String")
        sqlDt_dtl.Columns.Add("branchuuid_punch_out")
        sqlDt_dtl.Columns(6).DataType = System.Type.GetType("System.String")
        sqlDt_dtl.Columns.Add("br_out")
        sqlDt_dtl.Columns(7).DataType = System.Type.GetType("System.String")
        sqlDt_dtl.Columns.Add("PunchIn")
        sqlDt_dtl.Columns(8).DataType = System.Type.GetType("System.String")
        sqlDt_dtl.Columns.Add("PunchOut")
        sqlDt_dtl.Columns(9).DataType = System.Type.GetType("System.String")
        sqlDt_dtl.Columns.Add("income_type")
        sqlDt_dtl.Columns(10).DataType = System.Type.GetType("System.String")
        sqlDt_dtl.Columns.Add("income")
        sqlDt_dtl.Columns(11).DataType = System.Type.GetType("System.String")
        sqlDt_dtl.Columns.Add("time_type")
        sqlDt_dtl.Columns(12).DataType = System.Type.GetType("System.String")
        sqlDt_dtl.Columns.Add("attn_type")
        sqlDt_dtl.Columns(13).DataType = System.Type.GetType("System.String")
        ' The reader fills only the first 13 of sqlDt_dtl's 14 columns. The punch time goes into
        ' PunchIn, and time_type receives attn_type when that is non-empty, otherwise the row's
        ' own time_type. The later pairing logic therefore compares the resolved type.
        Dim reader As SqlDataReader = sqlComm.ExecuteReader()
        Dim pcounter As Integer = 1
        While reader.Read()
            Dim detaildata() As String = {pcounter.ToString, reader("adminuuid").ToString, reader("username").ToString, "", "", "", "", "", reader("punch_in_out").ToString, "", reader("income_type").ToString, "", If(reader("attn_type").ToString = "", reader("time_type").ToString, reader("attn_type").ToString)}
            sqlDt_dtl.Rows.Add(detaildata)
            pcounter += 1
        End While
        reader.Close()

        Dim hours As Integer = 0
        Dim minutes As Integer = 0
        Dim seconds As Integer = 0
        Dim total_sec As Integer = 0
        Dim total_sec_in As Integer = 0
        Dim total_sec_out As Integer = 0
        Dim prev_punchIn As DateTime
        Dim prev_type As String = ""
        For d As Integer = 0 To sqlDt_dtl.Rows.Count - 1
            ' Maps the intermediate row onto the 21 layoutAttnDtl columns by position. Ids,
            ' reason, amount, rate and the date fields are left empty, and PunchIn lands in the
            ' column captioned Time.
            Dim rowdata() As String = {(d + 1).ToString, "", "", sqlDt_dtl.Rows(d)("adminuuid").ToString, sqlDt_dtl.Rows(d)("username").ToString, sqlDt_dtl.Rows(d)("branchuuid_punch_in").ToString, sqlDt_dtl.Rows(d)("br_in").ToString, sqlDt_dtl.Rows(d)("branchuuid_punch_out").ToString, sqlDt_dtl.Rows(d)("br_out").ToString, sqlDt_dtl.Rows(d)("PunchIn").ToString, sqlDt_dtl.Rows(d)("PunchOut").ToString, "", sqlDt_dtl.Rows(d)("income_type").ToString, sqlDt_dtl.Rows(d)("income").ToString, "", "", sqlDt_dtl.Rows(d)("time_type").ToString, "", "", "", ""}
            dt_rpt.Rows.Add(rowdata)

            ' The first row only seeds prev_punchIn and prev_type. Each later row adds the gap
            ' since the previous punch to total_sec, and to total_sec_in only when the previous
            ' type is StartWork and the current one is EndWork or Lunch; every other gap goes to
            ' total_sec_out. For example, StartWork 09:00, Lunch 12:00, StartWork 13:00, EndWork
            ' 18:00 give 8 h in, 1 h out and 9 h total.
            If Not prev_type = "" Then
                Dim prevPunchIn As DateTime = prev_punchIn
                Dim curPunchIn As DateTime
                DateTime.TryParse(sqlDt_dtl.Rows(d)("PunchIn").ToString, curPunchIn)
                Dim TotalDuration As TimeSpan = curPunchIn.Subtract(prevPunchIn)
                If prev_type = "StartWork" And (sqlDt_dtl.Rows(d)("time_type").ToString = "EndWork" Or sqlDt_dtl.Rows(d)("time_type").ToString = "Lunch") Then
                    total_sec_in = total_sec_in + TotalDuration.TotalSeconds
                Else
                    total_sec_out = total_sec_out + TotalDuration.TotalSeconds
                End If
                total_sec = total_sec + TotalDuration.TotalSeconds
            End If
			Try
				DateTime.TryParse(sqlDt_dtl.Rows(d)("PunchIn").ToString, prev_punchIn)
			Catch ex As Exception

			End Try
			prev_type = sqlDt_dtl.Rows(d)("time_type").ToString
        Next

        hours = 0
        minutes = 0
        seconds = 0

        ' Splits seconds into whole hours, remaining minutes and remaining seconds. For example,
        ' 9045 seconds gives hours 2, minutes 150 − 120 = 30 and seconds 9045 − 1800 − 7200 = 45,
        ' so the text reads "2 Hour(s) 30 Min(s) 45 Sec(s)".
        hours = Math.Floor(total_sec / 60 / 60)
        minutes = Math.Floor(total_sec / 60) - (hours * 60)
        seconds = total_sec - (minutes * 60) - (hours * 60 * 60)
        txtTotal.Text = hours & " Hour(s) " & minutes & " Min(s) " & seconds & " Sec(s)"

        hours = Math.Floor(total_sec_in / 60 / 60)
        minutes = Math.Floor(total_sec_in / 60) - (hours * 60)
        seconds = total_sec_in - (minutes * 60) - (hours * 60 * 60)
        txtTotalIn.Text = hours & " Hour(s) " & minutes & " Min(s) " & seconds & " Sec(s)"

        hours = Math.Floor(total_sec_out / 60 / 60)
        minutes = Math.Floor(total_sec_out / 60) - (hours * 60)
        seconds = total_sec_out - (minutes * 60) - (hours * 60 * 60)
        txtTotalOut.Text = hours & " Hour(s) " & minutes & " Min(s) " & seconds & " Sec(s)"

        sqlComm.Connection.Close()

        gcAttnDtl.DataSource = dt_rpt.DefaultView
        gcAttnDtl.RefreshDataSource()
        gvAttnDtl.RefreshData()

        ' Called after binding so the detail grid's columns exist when they are looked up by name.
        Call layoutGVAttnDtl()

    End Sub

    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        gvAttnList.ShowPrintPreview()
    End Sub

    ''' <summary>
    ''' Clearing the department list raises its SelectedIndexChanged with no selection, which
    ''' reloads every active employee.
    ''' </summary>
    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs) Handles btnClear.Click
        listEmployeeDepartment.ClearSelected()
        lstEmployee.ClearSelected()
    End Sub

    Private Sub btnSelectAll_Click(sender As System.Object, e As System.EventArgs) Handles btnSelectAll.Click
        For i As Integer = 0 To lstEmployee.Items.Count - 1
            lstEmployee.SetSelected(i, True)
        Next
    End Sub

    ''' <summary>
    ''' Requires the attendance module and a non-expired account, and allows at most 10 days between
    ''' the pickers. The range's rows get offline = '2' before the worker thread starts, so the flag
    ''' is already written when the upload runs. tReupload then mirrors progress into lblReupload.
    ''' </summary>
    Private Sub btnReupload_Click(sender As System.Object, e As System.EventArgs) Handles btnReupload.Click
        If SN3x.checkModule("attendance", False) = False Then Exit Sub
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If

        lblReupload.Visible = True
        If DateDiff(DateInterval.Day, dtpAttnFrom.Value, dtpAttnto.Value) <= 10 Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim sqlstr As String = ""
            sqlstr = "update attendance set offline = '2' where punch_in_out >= '" & dtpAttnFrom.Value.ToString("yyyy-MM-dd 00:00:00") & "' and punch_in_out <= '" & dtpAttnto.Value.ToString("yyyy-MM-dd 23:59:59") & "';"
            cmd.CommandText = sqlstr
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            reupload_t = New Thread(AddressOf reupload)
            reupload_t.Start()
            tReupload.Start()
        Else
            MsgBox("Please filter your result to 10 days or fewer.")
        End If
    End Sub

    ''' <summary>
    ''' Runs on reupload_t, not the UI thread, so the form's controls are not touched here. Status
    ''' reaches the label only through tLabel, which the timer reads.
    ''' </summary>
    Private Sub reupload()
        If expired = True Then
            MsgBox("Your online account may be expired")
            Exit Sub
        End If
        WELSALIX3x.uploadAttendance(tLabel)

    End Sub

    ''' <summary>
    ''' Stops itself and clears the label once the worker thread reaches Stopped; until then it
    ''' keeps copying tLabel into the label on every tick.
    ''' </summary>
    Private Sub tReupload_Tick(sender As System.Object, e As System.EventArgs) Handles tReupload.Tick
        lblReupload.Text = tLabel
        If reupload_t.ThreadState = ThreadState.Stopped Then
            tReupload.Stop()
            lblReupload.Text = ""
        End If
    End Sub

    Private Sub PrintToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        btnPrint.PerformClick()
    End Sub

    ''' <summary>
    ''' Builds a quoted list of the selected departments' ids from column 0 (departmentuuid) and
    ''' reloads the employee list with it. With no department selected, the list is reloaded
    ''' unfiltered. Reloading also clears any employee selection.
    ''' </summary>
    Private Sub listEmployeeDepartment_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles listEmployeeDepartment.SelectedIndexChanged
		Dim departmentuuidLst As String
		If listEmployeeDepartment.SelectedIndex >= 0 Then
			Dim info As DataRowView
			departmentuuidLst = ""
			For Each info In listEmployeeDepartment.SelectedItems
				If departmentuuidLst = "" Then
					departmentuuidLst = "'" & info(0).ToString & "'"
				Else
					departmentuuidLst = departmentuuidLst & ",'" & info(0).ToString & "'"
				End If
			Next

			Call populateLstEmployee(departmentuuidLst, "")
		Else
			Call populateLstEmployee()
		End If
    End Sub
    ''' <summary>
    ''' Both calls after binding leave no department selected, so the employee list starts
    ''' unfiltered.
    ''' </summary>
    Private Sub populateLstEmployeeDepartment()
        Dim sqlstr As String = ""
        sqlstr = "select departmentuuid, department_desc from department order by department_desc;"

        Dim dt As DataTable = New DataTable
        Dim adp As SqlDataAdapter = getAdp(sqlstr)
        adp.Fill(dt)
        listEmployeeDepartment.DataSource = dt
        listEmployeeDepartment.DisplayMember = "department_desc"
        listEmployeeDepartment.ValueMember = "departmentuuid"
        listEmployeeDepartment.ClearSelected()
        listEmployeeDepartment.SelectedIndex = -1
    End Sub
	''' <summary>
	''' Both filters expect comma-separated, already-quoted lists. A group filter also adds a join
	''' to admin_group_matrix, since groupuuid is not on admin. Only ACTIVE employees are returned,
	''' shown as "username - usercode". The selected columns are username, adminuuid and admin_id in
	''' that order, and populateAttendanceList reads admin_id by index 2.
	''' </summary>
	Private Sub populateLstEmployee(Optional departmentuuidLst As String = "", Optional groupuuidLst As String = "")
		Dim dt As DataTable = New DataTable
		Dim sqlstr As String
		Dim condition As String
		condition = ""
		Dim join As String
		join = ""

		If departmentuuidLst <> "" Then
			condition = condition & " and departmentuuid in (" & departmentuuidLst & ") "
		End If

		If groupuuidLst <> "" Then
			condition = condition & " and groupuuid in (" & groupuuidLst & ") "
			join = join & " left join admin_group_matrix agm on agm.admin_uuid = admin.adminuuid "
		End If
		sqlstr = ""
		Dim usernameStr As String = " username + ' - ' + usercode "
		sqlstr = "select " & usernameStr & " as username, adminuuid, admin_id from admin " & join & " where active = 'ACTIVE' " & condition & " order by username;"
		Dim adp As SqlDataAdapter = getAdp(sqlstr)
		adp.Fill(dt)
		lstEmployee.DataSource = dt
		lstEmployee.DisplayMember = "username"
		lstEmployee.ValueMember = "admin_id"
		lstEmployee.ClearSelected()
		lstEmployee.SelectedIndex = -1
	End Sub

    ''' <summary>
    ''' Runs the first search after the form is visible. When selectedAdminUUID was set, it is
    ''' converted to the admin ID that attendance.user_id holds, and the result is filtered to that
    ''' employee; otherwise the list selection, empty at this point, applies.
    ''' </summary>
    Private Sub frmAttendanceList3x_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        Dim adminID As String = ""
        If Not selectedAdminUUID = "" Then
            adminID = employee3x_cls.getAdminID(selectedAdminUUID)
        End If
        populateAttendanceList(dtpAttnFrom.Value, dtpAttnto.Value, adminID)
    End Sub

    Private Sub gvAttnList_CustomDrawRowIndicator(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvAttnList.CustomDrawRowIndicator
        ' Row handles are 0-based for data rows, so the indicator shows handle + 1. Negative
        ' handles, which the grid uses for non-data rows, keep their default text.
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1)
        End If

    End Sub
    ''' <summary>
    ''' Uses the first selected row's in and out as the detail range. If either fails to parse it
    ''' stays at the default DateTime; listAttnDtl replaces an unparsed in time with today's range.
    ''' </summary>
    Private Sub gvAttnList_RowCellClick(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles gvAttnList.RowCellClick
        If gvAttnList.SelectedRowsCount > 0 Then
			Dim dtFrom As DateTime
			Dim dtTo As DateTime
			Try
				DateTime.TryParse(gvAttnList.GetDataRow(gvAttnList.GetSelectedRows(0)).Item("in").ToString, dtFrom)
				DateTime.TryParse(gvAttnList.GetDataRow(gvAttnList.GetSelectedRows(0)).Item("out").ToString, dtTo)
			Catch ex As Exception

			End Try
			Call listAttnDtl(gvAttnList.GetDataRow(gvAttnList.GetSelectedRows(0)).Item("adminuuid").ToString, dtFrom, dtTo)
		End If
    End Sub

    ''' <summary>
    ''' Same 1-based numbering as the summary grid, applied to the detail grid's data rows.
    ''' </summary>
    Private Sub gvAttnDtl_CustomDrawRowIndicator(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvAttnDtl.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1)
        End If

    End Sub

End Class
