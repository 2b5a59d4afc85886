' Maintains LED schedules and which LED programs each schedule includes. The form shows a schedule
' grid, an edit panel and two program grids: programs not linked to the current schedule on the
' left and programs linked to it on the right. Every read fills one of three DataTables that the
' form keeps registered in the shared Welsalix3xDataSet, and each grid binds to that table's
' DefaultView. The selected schedule's uuid is held in one field that links the parts: it is set
' by grid clicks and saves, cleared by clear(), and read by the program-grid loaders and the
' refocus step. Rows are never physically deleted: the offline column is set to '1' on insert, '2'
' on update and '3' on removal, and every query skips rows marked '3'.
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DevExpress.Printing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Views.BandedGrid.ViewInfo
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Management
Imports ixlavel.WelsalixOnline

Public Class frmLEDSchedule
    ''' <summary>
    ''' Backing table for the schedule grid; a new instance is made on load and re-registered under
    ''' "led_schedule" before each refill.
    ''' </summary>
    Dim ledScheduleDT As New DataTable
    ''' <summary>
    ''' Holds the uuid of the schedule being edited, or "" when none is chosen; the program grids
    ''' load only when it is non-empty, and populateLEDSchedule uses it to refocus that row.
    ''' </summary>
    Private seledtedLEDScheduleuuid As String = ""
    ''' <summary>
    ''' Backing tables for the left (unlinked) and right (linked) program grids, registered as
    ''' "led_schedule_without" and "led_schedule_with".
    ''' </summary>
    Dim ledScheduleWithoutDT As New DataTable
    Dim ledScheduleWithDT As New DataTable

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A table is added to the shared dataset only if its name is free; if one is already
        ' there, the populate routines swap in this instance before binding.
        ledScheduleDT = New DataTable("led_schedule")
        If Not Welsalix3xDataSet.Tables.Contains("led_schedule") Then
            Welsalix3xDataSet.Tables.Add(ledScheduleDT)
        End If

        ledScheduleWithoutDT = New DataTable("led_schedule_without")
        If Not Welsalix3xDataSet.Tables.Contains("led_schedule_without") Then
            Welsalix3xDataSet.Tables.Add(ledScheduleWithoutDT)
        End If

        ledScheduleWithDT = New DataTable("led_schedule_with")
        If Not Welsalix3xDataSet.Tables.Contains("led_schedule_with") Then
            Welsalix3xDataSet.Tables.Add(ledScheduleWithDT)
        End If

        ' Runs clear() first so the uuid is "" and the program grids stay empty until a schedule
        ' is picked.
        clear()
        populateLEDSchedule()
    End Sub

    Private Sub gvLED_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gvLEDSchedule.Click
        ' Loads the first selected schedule into the edit panel; if nothing is selected, the panel
        ' is reset instead.
        If gvLEDSchedule.SelectedRowsCount > 0 Then
            ' Negative row handles belong to special rows such as the auto-filter row, which have
            ' no data row to read.
            If gvLEDSchedule.GetSelectedRows(0) >= 0 Then
                txtTitle.Text = gvLEDSchedule.GetDataRow(gvLEDSchedule.GetSelectedRows(0))("led_schedule_title").ToString
                ' The date columns come back as "yyyy-mm-dd" text, and the assignment relies on
                ' implicit string-to-Date conversion.
                dtpDateFrom.Value = gvLEDSchedule.GetDataRow(gvLEDSchedule.GetSelectedRows(0))("led_schedule_date_from").ToString
                dtpDateTo.Value = gvLEDSchedule.GetDataRow(gvLEDSchedule.GetSelectedRows(0))("led_schedule_date_to").ToString
                ' hour_from and the other three values are integers from datepart, so an hour of
                ' nine shows as "9", not the "09" style used by clear().
                cboHourFrom.Text = gvLEDSchedule.GetDataRow(gvLEDSchedule.GetSelectedRows(0))("hour_from").ToString
                cboMinuteFrom.Text = gvLEDSchedule.GetDataRow(gvLEDSchedule.GetSelectedRows(0))("minute_from").ToString
                cboHourTo.Text = gvLEDSchedule.GetDataRow(gvLEDSchedule.GetSelectedRows(0))("hour_to").ToString
                cboMinuteTo.Text = gvLEDSchedule.GetDataRow(gvLEDSchedule.GetSelectedRows(0))("minute_to").ToString

                seledtedLEDScheduleuuid = gvLEDSchedule.GetDataRow(gvLEDSchedule.GetSelectedRows(0))("led_scheduleuuid").ToString
                ' The enabled flag is stored as the text "1" or "0"; any value other than "1"
                ' leaves the box unchecked.
                If gvLEDSchedule.GetDataRow(gvLEDSchedule.GetSelectedRows(0))("led_schedule_enabled").ToString = "1" Then
                    chkEnabled.Checked = True
                Else
                    chkEnabled.Checked = False
                End If

                ' Both program grids are reloaded for the new uuid set just above, so the uuid
                ' must be assigned before these calls.
                populateLEDScheduleWithoutProgramGV()

                populateLEDScheduleWithProgramGV()
            End If
        Else
            clear()
        End If
    End Sub

    ''' <summary>
    ''' Resets the edit panel to a new blank schedule, from now to now, 00:00 to 00:00, enabled.
    ''' </summary>
    Private Sub clear()
        txtTitle.Text = ""
        dtpDateFrom.Value = Date.Now
        dtpDateTo.Value = Date.Now
        cboHourFrom.Text = "00"
        cboMinuteFrom.Text = "00"
        cboHourTo.Text = "00"
        cboMinuteTo.Text = "00"
        chkEnabled.Checked = True

        ' Clearing the uuid also stops populateLEDSchedule from refocusing a row and stops the
        ' program grids from reloading.
        seledtedLEDScheduleuuid = ""

        ' Only the program grids' columns are removed here, which empties their visible layout
        ' until a schedule is chosen again.
        gvLEDProgram.Columns.Clear()
        gvLEDScheduleProgram.Columns.Clear()
    End Sub

    ''' <summary>
    ''' Reloads all non-removed schedules into ledScheduleDT, rebinds the grid, applies the column
    ''' layout, and refocuses the remembered schedule.
    ''' </summary>
    Private Sub populateLEDSchedule()
        gcLEDSchedule.DataSource = Nothing
        gvLEDSchedule.Columns.Clear()

        ' Removing the table by name and adding this form's instance makes Tables("led_schedule")
        ' below resolve to the table that Fill writes into.
        If Welsalix3xDataSet.Tables.Contains("led_schedule") Then
            Welsalix3xDataSet.Tables.Remove("led_schedule")
            Welsalix3xDataSet.Tables.Add(ledScheduleDT)
        End If

        Dim strSQL As String = ""

        ' Style 20 turns a datetime into "yyyy-mm-dd hh:mi:ss", so characters 1 to 10 give the
        ' date and characters 12 to 19 give the time; the separate hour and minute parts feed the
        ' combo boxes on click.
        strSQL = "Select led_scheduleuuid, led_schedule_title, substring(convert(nvarchar(50), led_schedule_date_from, 20), 1, 10)" & _
        " as led_schedule_date_from, substring(convert(nvarchar(50), led_schedule_date_to, 20), 1, 10) as led_schedule_date_to," & _
        " substring(convert(nvarchar(50), led_schedule_time_from, 20), 12, 8) as led_schedule_time_from, substring(convert(nvarchar(50)," & _
        " led_schedule_time_to, 20), 12, 8) as led_schedule_time_to, led_schedule_enabled, datepart(hour, led_schedule_time_from) as hour_from," & _
        " datepart(minute, led_schedule_time_from) as minute_from, datepart(hour, led_schedule_time_to) as hour_to," & _
        " datepart(minute, led_schedule_time_to) as minute_to from led_schedule where (offline is null or offline != '3');"

        Dim adp As SqlClient.SqlDataAdapter = Nothing

        adp = getAdp(strSQL)

        ' Clearing first keeps rows from a previous load from being duplicated by Fill.
        ledScheduleDT.Clear()
        adp.Fill(ledScheduleDT)
        '... table completed

        gcLEDSchedule.DataSource = Welsalix3xDataSet.Tables("led_schedule").DefaultView
        gcLEDSchedule.RefreshDataSource()

        gvLEDSchedule.RefreshData()
        gvLEDSchedule.OptionsView.ShowAutoFilterRow = True

        ' The layout code looks columns up by name, so it must run after the grid has built its
        ' columns from the new source.
        layoutLEDProgram()

        ' The search runs over the view's rows, so a schedule hidden by the auto-filter is not
        ' found and focus stays where it is.
        If seledtedLEDScheduleuuid <> "" Then
            For rowCtr As Integer = 0 To gvLEDSchedule.RowCount - 1
                ' Trim allows for padding on a fixed-width uuid column when comparing with the
                ' remembered value.
                If Trim(gvLEDSchedule.GetDataRow(rowCtr)("led_scheduleuuid").ToString) = seledtedLEDScheduleuuid Then
                    gvLEDSchedule.FocusedRowHandle = rowCtr
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Hides the uuid and the four hour and minute helper columns, including from the column
    ''' chooser, and captions the rest with substring filtering in the auto-filter row.
    ''' </summary>
    Private Sub layoutLEDProgram()
        gvLEDSchedule.Columns("led_scheduleuuid").Visible = False
        gvLEDSchedule.Columns("led_scheduleuuid").OptionsColumn.ShowInCustomizationForm = False

        gvLEDSchedule.Columns("led_schedule_title").Width = 80
        gvLEDSchedule.Columns("led_schedule_title").Caption = "Title"
        gvLEDSchedule.Columns("led_schedule_title").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvLEDSchedule.Columns("led_schedule_date_from").Width = 100
        gvLEDSchedule.Columns("led_schedule_date_from").Caption = "Date From"
        gvLEDSchedule.Columns("led_schedule_date_from").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvLEDSchedule.Columns("led_schedule_date_to").Width = 100
        gvLEDSchedule.Columns("led_schedule_date_to").Caption = "Date To"
        gvLEDSchedule.Columns("led_schedule_date_to").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvLEDSchedule.Columns("led_schedule_time_from").Width = 80
        gvLEDSchedule.Columns("led_schedule_time_from").Caption = "Time From"
        gvLEDSchedule.Columns("led_schedule_time_from").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvLEDSchedule.Columns("led_schedule_time_to").Width = 80
        gvLEDSchedule.Columns("led_schedule_time_to").Caption = "Time To"
        gvLEDSchedule.Columns("led_schedule_time_to").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvLEDSchedule.Columns("led_schedule_enabled").Width = 80
        gvLEDSchedule.Columns("led_schedule_enabled").Caption = "Enabled"
        gvLEDSchedule.Columns("led_schedule_enabled").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        gvLEDSchedule.Columns("hour_from").Visible = False
        gvLEDSchedule.Columns("hour_from").OptionsColumn.ShowInCustomizationForm = False
        gvLEDSchedule.Columns("minute_from").Visible = False
        gvLEDSchedule.Columns("minute_from").OptionsColumn.ShowInCustomizationForm = False
        gvLEDSchedule.Columns("hour_to").Visible = False
        gvLEDSchedule.Columns("hour_to").OptionsColumn.ShowInCustomizationForm = False
        gvLEDSchedule.Columns("minute_to").Visible = False
        gvLEDSchedule.Columns("minute_to").OptionsColumn.ShowInCustomizationForm = False

    End Sub

    ''' <summary>
    ''' Always inserts a new schedule under a fresh GUID, even when an existing row is selected;
    ''' changes to an existing row go through btnUpdate_Click.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim cmd = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""
        cmd.CommandText = sql

        Dim ledScheduleuuid As String = ""
        Dim scheduleGuid As Guid = Guid.NewGuid
        ledScheduleuuid = scheduleGuid.ToString

        ' Title and times are passed as parameters; times are sent as "H:M" text built from the
        ' combo boxes, and offline '1' marks a new row.
        sql = "insert into led_schedule(led_scheduleuuid, companyid, led_schedule_title, led_schedule_date_from, led_schedule_date_to," & _
        " led_schedule_time_from, led_schedule_time_to, led_schedule_enabled, created_date, created_by, offline) values('" & _
        ledScheduleuuid & "', '" & WELSALIX3x.companyid & "', @title, '" & dtpDateFrom.Value.ToString("yyyy-MM-dd") & "', '" & _
        dtpDateTo.Value.ToString("yyyy-MM-dd") & "', @timeFrom, @timeTo, '" & _
        If(chkEnabled.Checked, "1", "0") & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '" & WELSALIX3x.currentAdminID & "', '1');"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@title", txtTitle.Text)
        cmd.Parameters.AddWithValue("@timeFrom", cboHourFrom.Text & ":" & cboMinuteFrom.Text)
        cmd.Parameters.AddWithValue("@timeTo", cboHourTo.Text & ":" & cboMinuteTo.Text)
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        clsTopMostMessageBox.Show("", "LED Schedule Saved", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' Remembering the new uuid lets populateLEDSchedule focus the new row and lets the two
        ' program grids load for it, which at first lists every program on the left.
        seledtedLEDScheduleuuid = ledScheduleuuid

        populateLEDSchedule()
        populateLEDScheduleWithoutProgramGV()
        populateLEDScheduleWithProgramGV()
    End Sub

    ''' <summary>
    ''' Removes the first selected schedule by setting offline to '3', so the list query no longer
    ''' returns it; its matrix rows are left as they are.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If gvLEDSchedule.SelectedRowsCount = 0 Then Exit Sub

        Dim cmd = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""

        sql = "update led_schedule set offline = '3', updated_date = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'," & _
        " updated_by = '" & WELSALIX3x.currentAdminID & "' where led_scheduleuuid = '" & gvLEDSchedule.GetDataRow(gvLEDSchedule.GetSelectedRows(0))("led_scheduleuuid").ToString & "';"
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        clsTopMostMessageBox.Show("", "LED Program Deleted", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' clear() runs before the reload so that no row is refocused and the program grids are
        ' emptied.
        clear()
        populateLEDSchedule()
    End Sub

    ''' <summary>
    ''' Overwrites the first selected schedule with the panel's values and marks it offline '2'.
    ''' </summary>
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        If gvLEDSchedule.SelectedRowsCount = 0 Then Exit Sub

        Dim cmd = getCmd()
        cmd.Connection.Open()

        Dim sql As String = ""

        sql = "update led_schedule set led_schedule_title = @title, led_schedule_date_from = '" & _
        dtpDateFrom.Value.ToString("yyyy-MM-dd") & "', led_schedule_date_to = '" & _
        dtpDateTo.Value.ToString("yyyy-MM-dd") & "', led_schedule_time_from = @timeFrom, led_schedule_time_to = @timeTo," & _
        " led_schedule_enabled = '" & If(chkEnabled.Checked, "1", "0") & "', updated_date = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'," & _
        " updated_by = '" & WELSALIX3x.currentAdminID & "', offline = '2' where led_scheduleuuid = '" & gvLEDSchedule.GetDataRow(gvLEDSchedule.GetSelectedRows(0))("led_scheduleuuid").ToString & "';"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@title", txtTitle.Text)
        cmd.Parameters.AddWithValue("@timeFrom", cboHourFrom.Text & ":" & cboMinuteFrom.Text)
        cmd.Parameters.AddWithValue("@timeTo", cboHourTo.Text & ":" & cboMinuteTo.Text)
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()

        clsTopMostMessageBox.Show("", "LED Program Updated", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' The uuid field is unchanged, so the reload refocuses the edited row; the program grids
        ' are not reloaded because links do not change here.
        populateLEDSchedule()
    End Sub

    ''' <summary>
    ''' Loads non-removed programs that have no non-removed matrix row for the current schedule; it
    ''' does nothing while no schedule is selected.
    ''' </summary>
    Private Sub populateLEDScheduleWithoutProgramGV()
        If seledtedLEDScheduleuuid <> "" Then
            gcLEDProgram.DataSource = Nothing
            gvLEDProgram.Columns.Clear()

            ' Same remove-and-add step as for the schedule table, so the binding below reaches
            ' ledScheduleWithoutDT.
            If Welsalix3xDataSet.Tables.Contains("led_schedule_without") Then
                Welsalix3xDataSet.Tables.Remove("led_schedule_without")
                Welsalix3xDataSet.Tables.Add(ledScheduleWithoutDT)
            End If

            Dim sql As String = ""

            Dim cmd = getCmd()
            cmd.Connection.Open()
            sql = ""

            ' A matrix row with offline '3' does not count as a link, so programs taken off the
            ' schedule show up here again.
            sql = "select i.leduuid, i.led_title from led_program i" & _
            " where i.leduuid not in (select leduuid from led_schedule_matrix ig where led_scheduleuuid = '" & seledtedLEDScheduleuuid & "'" & _
            " and (ig.offline <> '3' or ig.offline is null)) and (i.offline <> '3' or i.offline is null) order by led_id;"

            Dim adp As SqlClient.SqlDataAdapter = Nothing

            adp = getAdp(sql)

            ledScheduleWithoutDT.Clear()
            adp.Fill(ledScheduleWithoutDT)

            gcLEDProgram.DataSource = Welsalix3xDataSet.Tables("led_schedule_without").DefaultView
            gcLEDProgram.RefreshDataSource()

            gvLEDProgram.RefreshData()
            gvLEDProgram.OptionsView.ShowAutoFilterRow = True

            layoutLEDScheduleWithoutProgramGV()

            cmd.Connection.Close()
        End If
    End Sub

    Private Sub layoutLEDScheduleWithoutProgramGV()
        gvLEDProgram.Columns("leduuid").Visible = False
        gvLEDProgram.Columns("leduuid").OptionsColumn.ShowInCustomizationForm = False

        gvLEDProgram.Columns("led_title").Width = 200
        gvLEDProgram.Columns("led_title").Caption = "Title"
        gvLEDProgram.Columns("led_title").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
    End Sub

    ''' <summary>
    ''' Mirror of the left-grid loader: same filters, but uses "in" to list the programs linked to
    ''' the current schedule.
    ''' </summary>
    Private Sub populateLEDScheduleWithProgramGV()
        If seledtedLEDScheduleuuid <> "" Then
            gcLEDScheduleProgram.DataSource = Nothing
            gvLEDScheduleProgram.Columns.Clear()

            If Welsalix3xDataSet.Tables.Contains("led_schedule_with") Then
                Welsalix3xDataSet.Tables.Remove("led_schedule_with")
                Welsalix3xDataSet.Tables.Add(ledScheduleWithDT)
            End If

            Dim strSQL As String = ""

            ' Both lists sort by led_id, so a program keeps its relative place when it moves
            ' between grids.
            strSQL = "select i.leduuid, i.led_title from led_program i" & _
" where i.leduuid in (select leduuid from led_schedule_matrix ig where led_scheduleuuid = '" & seledtedLEDScheduleuuid & "'" & _
" and (ig.offline <> '3' or ig.offline is null)) and (i.offline <> '3' or i.offline is null) order by i.led_id ;"

            Dim adp As SqlClient.SqlDataAdapter = Nothing

            adp = getAdp(strSQL)

            ledScheduleWithDT.Clear()
            adp.Fill(ledScheduleWithDT)

            gcLEDScheduleProgram.DataSource = Welsalix3xDataSet.Tables("led_schedule_with").DefaultView
            gcLEDScheduleProgram.RefreshDataSource()

            gvLEDScheduleProgram.RefreshData()
            gvLEDScheduleProgram.OptionsView.ShowAutoFilterRow = True

            layoutLEDScheduleWithProgramGV()
        End If
    End Sub

    Private Sub layoutLEDScheduleWithProgramGV()
        gvLEDScheduleProgram.Columns("leduuid").Visible = False
        gvLEDScheduleProgram.Columns("leduuid").OptionsColumn.ShowInCustomizationForm = False

        gvLEDScheduleProgram.Columns("led_title").Width = 200
        gvLEDScheduleProgram.Columns("led_title").Caption = "Title"
        gvLEDScheduleProgram.Columns("led_title").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

    End Sub

    ''' <summary>
    ''' Links every selected left-grid program to the current schedule by inserting a matrix row
    ''' with a new GUID and offline '1', using one open connection for the loop.
    ''' </summary>
    Private Sub btnToRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToRight.Click
        If gvLEDProgram.SelectedRowsCount > 0 Then

            Dim cmd = getCmd()
            cmd.Connection.Open()

            ' The uuid is copied once so every inserted row points to the same schedule.
            Dim ledscheduleuuid As String = seledtedLEDScheduleuuid
            Dim sql As String = ""

            Dim leduuid As String
            Dim scheduleMatrixuuID As String
            For rowEMS As Integer = 0 To gvLEDProgram.SelectedRowsCount - 1
                ' GetSelectedRows(rowEMS) turns the selection index into a row handle; for
                ' example, with two rows selected, indexes 0 and 1 give their handles.
                leduuid = CStr(gvLEDProgram.GetDataRow(gvLEDProgram.GetSelectedRows(rowEMS))("leduuid"))
                Dim matrixGuid As Guid = Guid.NewGuid
                scheduleMatrixuuID = matrixGuid.ToString

                sql = "insert into led_schedule_matrix(companyid, led_schedule_matrixuuid, led_scheduleuuid, leduuid, created_date," & _
                " created_by, offline) values('" & WELSALIX3x.companyid & "', '" & scheduleMatrixuuID & "', '" & ledscheduleuuid & "', '" & leduuid & "', '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'," & _
                " '" & WELSALIX3x.currentAdminID & "', '1');"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next

            cmd.Connection.Close()


            ' Reloading both grids moves the linked programs from the left list to the right one.
            populateLEDScheduleWithoutProgramGV()
            populateLEDScheduleWithProgramGV()

        End If
    End Sub

    ''' <summary>
    ''' Unlinks every selected right-grid program by setting offline '3' on its matrix rows for the
    ''' current schedule.
    ''' </summary>
    Private Sub btnToLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToLeft.Click
        If gvLEDScheduleProgram.SelectedRowsCount > 0 Then

            Dim cmd = getCmd()
            cmd.Connection.Open()

            Dim ledscheduleuuid As String = seledtedLEDScheduleuuid
            Dim sql As String = ""
            Dim leduuid As String
            For rowEMS As Integer = 0 To gvLEDScheduleProgram.SelectedRowsCount - 1
                leduuid = CStr(gvLEDScheduleProgram.GetDataRow(gvLEDScheduleProgram.GetSelectedRows(rowEMS))("leduuid"))

                ' The update matches on program and schedule only, so it marks every matching
                ' matrix row for that pair, duplicates included.
                sql = "update led_schedule_matrix set offline = '3', updated_date = '" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "'," & _
               " updated_by = '" & WELSALIX3x.currentAdminID & "' where leduuid = '" & leduuid & "'" & _
               " and led_scheduleuuid = '" & ledscheduleuuid & "';"
                cmd.CommandText = sql
                cmd.ExecuteNonQuery()
            Next

            cmd.Connection.Close()

            ' After the reload, the unlinked programs appear in the left list again, since the
            ' left query ignores matrix rows marked '3'.
            populateLEDScheduleWithoutProgramGV()
            populateLEDScheduleWithProgramGV()
        End If
    End Sub

End Class
