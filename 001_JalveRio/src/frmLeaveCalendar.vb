' Shows a company's leave records on a calendar control, one month or one day at a time. Load and
' the month buttons pass a month to calendarMonth, which stores that month's first and last day in
' the fields and sets the control's selection and view range. calendarMonth then calls
' refreshCalendar, which queries leave history for a window built from those fields and adds each
' fitting leave as a locked item. Clicking a selected day narrows the view to that day but keeps
' the stored month bounds, so refreshCalendar still loads the whole month.
Imports System.Data.SqlClient
Imports System.Windows.Forms.Calendar

Public Class frmLeaveCalendar
    ''' <summary>
    ''' Month being shown; the month buttons move it by one month and the label text is built from
    ''' it.
    ''' </summary>
    Private displayingDate As DateTime
    ''' <summary>
    ''' Set only by calendarMonth and read by refreshCalendar as the start of the query window.
    ''' </summary>
    Private firstDaythismonth As Date
    Private lastDaythisMonth As Date


    Private Sub frmLeaveCalendar_Load(sender As Object, e As EventArgs) Handles Me.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        lblMonthYear.Text = displayingDate.ToString("MMM") & "," & displayingDate.Year.ToString()
        calendarMonth(displayingDate.Month, displayingDate.Year)
    End Sub
    ''' <summary>
    ''' For March 2024, d2 is 1 April 2024 and DateSerial(2024, 4, 0) rolls back to 31 March 2024.
    ''' This gives the last day of the month without knowing its length.
    ''' </summary>
    Private Sub calendarMonth(month_ As Integer, year_ As Integer)
        Dim d1 As New DateTime(year_, month_, 1)
        firstDaythismonth = DateSerial(Year(d1), Month(d1), 1)
        Dim d2 As Date = d1.AddMonths(1)
        lastDaythisMonth = DateSerial(Year(d2), Month(d2), 0)

        calendarView.SelectionStart = firstDaythismonth
        calendarView.SelectionEnd = lastDaythisMonth
        calendarView.SetViewRange(firstDaythismonth, lastDaythisMonth)
        calendarView.Refresh()

        refreshCalendar()
    End Sub

    ''' <summary>
    ''' Changes only the visible range. The month fields stay as they were, so the reload still
    ''' covers the month set by the last calendarMonth call.
    ''' </summary>
    Private Sub calendarMonthDay(month_ As Integer, year_ As Integer, day_ As Integer)
        Dim d1 As New DateTime(year_, month_, day_)

        calendarView.SelectionStart = d1
        calendarView.SelectionEnd = d1
        calendarView.SetViewRange(d1, d1)
        calendarView.Refresh()

        refreshCalendar()
    End Sub
    Private Sub calendarView_Click(sender As Object, e As EventArgs) Handles calendarView.Click
        Dim days = calendarView.Days

        ' Each selected day triggers its own narrow-and-reload, so the last selected day in the
        ' list decides the final view.
        For Each day In days
            If day.Selected Then
                calendarMonthDay(day.Date.Month, day.Date.Year, day.Date.Day)
            End If
        Next
    End Sub

    Private Sub btnNextMonth_Click(sender As Object, e As EventArgs) Handles btnNextMonth.Click
        Dim next_month As DateTime
        next_month = displayingDate.AddMonths(1)
        ' calendarMonth uses only its arguments, so displayingDate can be updated after it without
        ' changing the query.
        calendarMonth(next_month.Month, next_month.Year)
        displayingDate = next_month
        lblMonthYear.Text = displayingDate.ToString("MMM") & "," & displayingDate.Year.ToString()
    End Sub

    Private Sub btnPrev_Click(sender As Object, e As EventArgs) Handles btnPrev.Click
        Dim prev_month As DateTime
        prev_month = displayingDate.AddMonths(-1)
        calendarMonth(prev_month.Month, prev_month.Year)
        displayingDate = prev_month
        lblMonthYear.Text = displayingDate.ToString("MMM") & "," & displayingDate.Year.ToString()
    End Sub

    Private Sub refreshCalendar()
        Me.calendarView.Items.Clear()
        Dim strStart As String
        Dim cmd As SqlCommand
        cmd = getCmd()
        strStart = firstDaythismonth.ToString("yyyy-MM-dd")

        ' The window runs four days past month end. For March 2024, strEnd is "2024-04-04".
        Dim newDate As DateTime = lastDaythisMonth.AddDays(4)

        Dim strEnd = newDate.ToString("yyyy-MM-dd")

        Dim newDateNow As Date = Now
        Dim getDateNow As Date = newDateNow.Date
        Dim strDateNow = getDateNow.ToString("yyyy-MM-dd")

        cmd.Connection.Open()
        ' Grouping by eventuuid with MAX values returns one row per event even when the join
        ' yields several rows. The last OR branch also fetches leaves that cover today, but the
        ' filter below still drops them if they fall outside the window.
        cmd.CommandText = "SELECT max(a.fullname) as fullname, l.eventuuid, max(from_date) as from_date, max(to_date) as to_date from leave_apply_history l " &
                        "left join admin a on a.adminuuid = l.adminuuid " &
                        "where a.company_id=@companyid and " &
                        "(((to_date >= @startTime or to_date >= @start) and to_date<=@endTime) or " &
                        "((from_date >= @startTime or from_date >= @start) and from_date<=@endTime) or " &
                        "(from_date <= @nowStart and to_date >= @nowEnd)) and (l.offline !=3 or l.offline is null) " &
                        "group by l.eventuuid"
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        cmd.Parameters.AddWithValue("@startTime", strStart & " 00:00:00")
        cmd.Parameters.AddWithValue("@start", strStart)
        cmd.Parameters.AddWithValue("@endTime", strEnd & " 23:59:59")
        cmd.Parameters.AddWithValue("@nowStart", strDateNow & " 00:00:00")
        cmd.Parameters.AddWithValue("@nowEnd", strDateNow & " 23:59:59")
        Dim reader As SqlDataReader = cmd.ExecuteReader()

        Dim resultDateStart As DateTime
        Dim resultDateEnd As DateTime
        While reader.Read()
            Try
                Dim startDate As Date = reader.Item("from_date")
                Dim stopDate As Date = reader.Item("to_date")
                DateTime.TryParse(startDate.ToString("yyyy-MM-dd 00:00:00"), resultDateStart)
                DateTime.TryParse(stopDate.ToString("yyyy-MM-dd 23:59:59"), resultDateEnd)
            Catch ex As Exception

            End Try

            ' The strings are converted to dates for these comparisons. A leave ending 3 April
            ' 2024 23:59:59 is kept, while one ending on 4 April or starting before 1 March is
            ' skipped.
            If (resultDateStart >= strStart) = True AndAlso (resultDateEnd < strEnd) = True Then
                Dim item As CalendarItem = New CalendarItem(calendarView)
                item.StartDate = resultDateStart
                item.EndDate = resultDateEnd

                Dim resultComp = DateTime.Compare(resultDateStart, resultDateEnd)
                ' When the stored end precedes the start, the item is shrunk to end at its start
                ' time rather than span backwards.
                If resultComp > 0 Then
                    item.EndDate = resultDateStart
                End If

                item.Text = reader.Item("fullname").ToString()
                ' The event id stays on the item so a handler can find the leave record it came
                ' from.
                item.Tag = reader.Item("eventuuid").ToString()
                item.Locked = True
                calendarView.Items.Add(item)
            End If

        End While

        reader.Close()
        cmd.Connection.Close()

        calendarView.Refresh()
    End Sub

    Private Sub calendarView_DoubleClick(sender As Object, e As EventArgs) Handles calendarView.DoubleClick

    End Sub

    Private Sub calendarView_Enter(sender As Object, e As EventArgs) Handles calendarView.Enter

    End Sub

    Private Sub calendarView_ItemClick(sender As Object, e As CalendarItemEventArgs) Handles calendarView.ItemClick

    End Sub

    Private Sub btnMonth_Click(sender As Object, e As EventArgs) Handles btnMonth.Click
        Dim current_month As DateTime
        ' Re-shows the stored month in full, returning from a single-day view without changing the
        ' month.
        current_month = displayingDate
        calendarMonth(current_month.Month, current_month.Year)
        displayingDate = current_month
        lblMonthYear.Text = displayingDate.ToString("MMM") & "," & displayingDate.Year.ToString()
    End Sub

    Private Sub lblMonthYear_Click(sender As Object, e As EventArgs) Handles lblMonthYear.Click

    End Sub
End Class
