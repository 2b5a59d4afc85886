' Builds a report-schedule editor inside the form's container panel: reports() loads every report
' row, joined to its category and range names, into a grid and lays out a group box of input
' controls beside it. Clicking a grid cell runs populateSchedule, which copies the current row
' into the inputs. The Update Schedule button runs saveScheduleReport, which writes the inputs
' back to the report table and to the same grid row. The methods share no fields: both handlers
' find each control again through container.Controls.Find by the Name set in reports(), so those
' names must stay in step, and reports() must run before either handler can fire.
Imports MySql.Data.MySqlClient
Imports WinSCP
Imports System.IO
Imports System.Deployment.Application
Imports System.Drawing.Printing

Partial Public Class frmSetting3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Creates the schedule editor and report grid and wires their events. Each call adds a new
    ''' group box and grid to container.Panel2, so calling it twice would leave duplicate named
    ''' controls, and Controls.Find(...)(0) in the handlers would take the first match.
    ''' </summary>
    Sub reports()
        Dim sql As String
        ' Left joins keep reports that have no category or range; their category and rptrange come
        ' back as DBNull rather than dropping the row.
        sql = "select rc.category, r.reportuuid, r.reportname, r.reportcatuuid, r.email, r.schedule, r.local, r.rptrangeuuid, r.sendtime, r.localpath, " & _
            " rr.rptrange, r.sendschedule, r.toemail, r.ccemail, r.last_send_date from report r " & _
            "left join report_category rc on r.reportcatuuid = rc.reportcatuuid " & _
            "left join report_range rr on rr.rptrangeuuid = r.rptrangeuuid"
        Dim lzadp = DB.getlzadp
        lzadp.SelectCommand.CommandText = sql
        Dim datatable As New DataTable
        lzadp.Fill(datatable)

        Dim lblName As New Label
        Dim txtReportType As New TextBox

        Dim lblsaveLocalpath As New Label
        Dim chkSaveLocal As New CheckBox
        Dim btnSelectReportPath As New Button
        Dim txtlocalReportSavePath As New TextBox

        Dim lblRange As New Label
        Dim cboRange As New ComboBox

        Dim lblSendSchedule As New Label
        Dim chkSchedule As New CheckBox
        Dim cboSendSchedule As New ComboBox

        Dim lblTime As New Label
        Dim nuTime As New NumericUpDown

        Dim lbltoEmail As New Label
        Dim txttoEmail As New TextBox

        Dim lblccEmail As New Label
        Dim txtccEmail As New TextBox

        Dim updateButton As New Button

        ' sc_width is the label column width and tbx_width the input column width, so every input
        ' starts at label X + 180 and the inputs line up in one column.
        Dim sc_width = 180

        Dim tbx_width = 250

        With lblName
            .Text = "Report"
            .Width = sc_width
            .Location = New Point(10, 15)
        End With

        With txtReportType
            .Name = "txtReportType"
            .ReadOnly = True
            .Text = ""
            .Width = tbx_width
            .Location = New Point(lblName.Location.X + lblName.Width, lblName.Location.Y)
        End With

        ' Each label below is placed at the previous label's Y plus its Height, stacking the rows
        ' one under another from lblName at (10, 15).
        With lblsaveLocalpath
            .Text = "Local Report Save Path"
            .Width = sc_width
            .Location = New Point(lblName.Location.X, lblName.Location.Y + lblName.Height)
        End With

        With chkSaveLocal
            .Name = "chkSaveLocal"
            .Text = ""
            .Width = 30
            .Height = 22
            .Location = New Point(lblsaveLocalpath.Location.X + lblsaveLocalpath.Width, lblsaveLocalpath.Location.Y)
        End With

        ' The button's Location is set later, inside the txtlocalReportSavePath block, because it
        ' depends on that text box's width.
        With btnSelectReportPath
            .Name = "btnSelectReportPath"
            .Text = "..."
            .Width = 30
            .Height = 22
            AddHandler .Click, AddressOf btnSelectReportPath_Click
        End With

        With txtlocalReportSavePath
            .Name = "txtlocalReportSavePath"
            .Text = ""
            ' The check box, text box and button share one 250-wide input cell: 250 - 30 - 30 =
            ' 190 for the text box, placed at X 10 + 180 + 30 = 220.
            .Width = tbx_width - btnSelectReportPath.Width - chkSaveLocal.Width
            .Location = New Point(lblsaveLocalpath.Location.X + lblsaveLocalpath.Width + chkSaveLocal.Width, lblsaveLocalpath.Location.Y)
            ' The button goes right after the text box at X 10 + 180 + 190 + 30 = 410, one pixel
            ' higher than the row.
            btnSelectReportPath.Location = New Point(lblsaveLocalpath.Location.X + lblsaveLocalpath.Width + txtlocalReportSavePath.Width + chkSaveLocal.Width, lblsaveLocalpath.Location.Y - 1)
        End With

        With lblRange
            .Name = "lblRange"
            .Text = "Range"
            .Width = sc_width
            .Location = New Point(lblsaveLocalpath.Location.X, lblsaveLocalpath.Location.Y + lblsaveLocalpath.Height)
        End With

        ' Bound to its own report_range query, so SelectedValue yields the rptrangeuuid that
        ' saveScheduleReport stores, while Text shows the rptrange name copied into the grid.
        With cboRange
            .Name = "cboRange"
            .Text = ""
            .Width = tbx_width
            .DropDownStyle = ComboBoxStyle.DropDownList

            sql = "select rptrangeuuid, rptrange from report_range"
            Dim dblzadp = DB.getlzadp
            dblzadp.SelectCommand.CommandText = sql
            Dim dblzdatatable As New DataTable
            dblzadp.Fill(dblzdatatable)

            .DataSource = dblzdatatable
            .ValueMember = "rptrangeuuid"
            .DisplayMember = "rptrange"

            .Location = New Point(lblRange.Location.X + lblRange.Width, lblRange.Location.Y)
        End With

        With lblSendSchedule
            .Name = "lblSendSchedule"
            .Text = "Send Schedule"
            .Width = sc_width
            .Location = New Point(lblRange.Location.X, lblRange.Location.Y + lblRange.Height)
        End With

        With chkSchedule
            .Name = "chkSchedule"
            .Text = ""
            .Width = 30
            .Height = 22
            .Location = New Point(lblSendSchedule.Location.X + lblSendSchedule.Width, lblSendSchedule.Location.Y)
        End With

        ' Fixed choice list; with DropDownList style the user can only pick one of these four
        ' strings, which are stored as sendschedule text.
        With cboSendSchedule
            .Name = "cboSendSchedule"
            .Width = tbx_width - chkSchedule.Width
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Items.Add("Daily")
            .Items.Add("Weekly")
            .Items.Add("Monthly")
            .Items.Add("Manual")
            .Location = New Point(chkSchedule.Location.X + chkSchedule.Width, lblSendSchedule.Location.Y)
        End With

        With lblTime
            .Name = "lblTime"
            .Width = sc_width
            .Text = "Time (24 Hours)"
            .Location = New Point(lblSendSchedule.Location.X, lblSendSchedule.Location.Y + lblSendSchedule.Height)
        End With

        ' The value is stored as a plain number in sendtime; any value loaded back by
        ' populateSchedule must fall within 0 to 2400, or assigning it to Value throws.
        With nuTime
            .Name = "nuTime"
            .Width = tbx_width
            .Maximum = 2400
            .Minimum = 0
            .Increment = 1
            .Location = New Point(lblTime.Location.X + lblTime.Width, lblTime.Location.Y)
        End With

        With lbltoEmail
            .Name = "lbltoEmail"
            .Text = "To Email (; separate)"
            .Width = sc_width
            .Location = New Point(lblTime.Location.X, lblTime.Location.Y + lblTime.Height)
        End With

        With txttoEmail
            .Name = "txtToEmail"
            .Width = tbx_width
            .Location = New Point(lbltoEmail.Location.X + lbltoEmail.Width, lbltoEmail.Location.Y)
        End With

        With lblccEmail
            .Name = "lblccemail"
            .Width = sc_width
            .Text = "CC Email (; separate)"
            .Location = New Point(lbltoEmail.Location.X, lbltoEmail.Location.Y + lbltoEmail.Height)
        End With

        With txtccEmail
            .Name = "txtccEmail"
            .Width = tbx_width
            .Location = New Point(lblccEmail.Location.X + lblccEmail.Width, lblccEmail.Location.Y)
        End With

        ' Placed directly under the CC email box, in the input column.
        With updateButton
            .Width = 100
            .Height = 50
            .Text = "Update Schedule"
            .Location = New Point(txtccEmail.Location.X, txtccEmail.Location.Y + txtccEmail.Height)
            AddHandler .Click, AddressOf saveScheduleReport
        End With

        Dim gb_Reports_Schedule As New GroupBox
        With gb_Reports_Schedule
            .Location = New Point(450, 10)
            .Width = 470
            .Height = 230

            .Controls.Add(lblName)
            .Controls.Add(txtReportType)
            .Controls.Add(lblsaveLocalpath)
            .Controls.Add(chkSaveLocal)
            .Controls.Add(txtlocalReportSavePath)
            .Controls.Add(btnSelectReportPath)
            .Controls.Add(lblRange)
            .Controls.Add(cboRange)
            .Controls.Add(lblSendSchedule)
            .Controls.Add(chkSchedule)
            .Controls.Add(cboSendSchedule)
            .Controls.Add(lblTime)
            .Controls.Add(nuTime)
            .Controls.Add(lbltoEmail)
            .Controls.Add(txttoEmail)
            .Controls.Add(lblccEmail)
            .Controls.Add(txtccEmail)
            .Controls.Add(updateButton)
        End With
        ' The editor group box sits at X 450, to the right of whatever else Panel2 holds, and the
        ' grid goes below it at Y 320.
        container.Panel2.Controls.Add(gb_Reports_Schedule)

        'data grid start
        Dim dgwEmailReport As New DataGridView
        With dgwEmailReport
            .Name = "dgwEmailReport"
            .DataSource = datatable
        End With

        ' Adding the grid to the panel before touching Columns gives it a binding context, so the
        ' columns generated from the DataTable exist for the loop and the name lookups below.
        container.Panel2.Controls.Add(dgwEmailReport)

        ' Every column starts hidden so that only the ones re-enabled below appear; reportuuid,
        ' category, reportcatuuid and similar stay hidden but remain readable from the row's
        ' cells.
        For Each dgwc As DataGridViewColumn In dgwEmailReport.Columns
            dgwc.Visible = False
        Next

        With dgwEmailReport
            .Columns("reportname").Width = 180
            .Columns("reportname").HeaderText = "Report"
            .Columns("reportname").ReadOnly = True
            .Columns("reportname").Visible = True

            .Columns("schedule").Width = 90
            .Columns("schedule").HeaderText = "Schedule"
            .Columns("schedule").ReadOnly = True
            .Columns("schedule").Visible = True

            .Columns("local").Width = 80
            .Columns("local").HeaderText = "Local"
            .Columns("local").ReadOnly = True
            .Columns("local").Visible = True

            .Columns("sendtime").Width = 80
            .Columns("sendtime").HeaderText = "time"
            .Columns("sendtime").ReadOnly = True
            .Columns("sendtime").Visible = True

            .Columns("rptrange").Width = 100
            .Columns("rptrange").HeaderText = "range"
            .Columns("rptrange").ReadOnly = True
            .Columns("rptrange").Visible = True

            .Columns("sendschedule").Width = 100
            .Columns("sendschedule").HeaderText = "send schedule"
            .Columns("sendschedule").ReadOnly = True
            .Columns("sendschedule").Visible = True

            .Columns("toemail").Width = 90
            .Columns("toemail").HeaderText = "To mail"
            .Columns("toemail").ReadOnly = True
            .Columns("toemail").Visible = True

            .Columns("ccemail").Width = 90
            .Columns("ccemail").HeaderText = "cc email"
            .Columns("ccemail").ReadOnly = True
            .Columns("ccemail").Visible = True


            ' localpath is sized and named but left hidden; populateSchedule still reads it from
            ' the row.
            .Columns("localpath").Width = 90
            .Columns("localpath").HeaderText = "localpath"
            .Columns("localpath").ReadOnly = True
            .Columns("localpath").Visible = False


            ' With no new-row line and edits allowed only from code, the grid's rows change only
            ' through saveScheduleReport writing into cells.
            .AllowUserToAddRows = False
            .EditMode = DataGridViewEditMode.EditProgrammatically
            .Width = 900
            .Height = 200
            .Location = New Point(10, 320)

            ' CellClick fires for any cell, including header cells, and populateSchedule then
            ' reloads the editor from CurrentRow.
            AddHandler .CellClick, AddressOf populateSchedule
        End With
        'data grid end

    End Sub

    ''' <summary>
    ''' Saves the editor's values for the grid's current row: it updates the report table by
    ''' reportuuid, mirrors the same values into the grid row so the grid matches without reloading,
    ''' then shows a confirmation box.
    ''' </summary>
    Private Sub saveScheduleReport(ByVal sender As Object, ByVal e As EventArgs)
        Dim lzcmd = DB.getlzcmd

        ' The shared command from DB.getlzcmd may arrive with its connection already open, so it
        ' is opened only when closed and is closed again after the update.
        If lzcmd.Connection.State = ConnectionState.Closed Then
            lzcmd.Connection.Open()
        End If

        Dim txtReportType As TextBox
        ' Controls.Find with searchAllChildren True looks through the group box and panel for each
        ' control by the Name set in reports(); (0) takes the first match.
        txtReportType = Me.container.Controls.Find("txtReportType", True)(0)

        Dim chkSaveLocal As CheckBox
        chkSaveLocal = Me.container.Controls.Find("chkSaveLocal", True)(0)
        Dim txtlocalReportSavePath As TextBox
        txtlocalReportSavePath = Me.container.Controls.Find("txtlocalReportSavePath", True)(0)

        Dim cboRange As ComboBox
        cboRange = Me.container.Controls.Find("cboRange", True)(0)

        Dim chkSchedule As CheckBox
        chkSchedule = Me.container.Controls.Find("chkSchedule", True)(0)
        Dim cboSendSchedule As ComboBox
        cboSendSchedule = Me.container.Controls.Find("cboSendSchedule", True)(0)

        Dim nuTime As NumericUpDown
        nuTime = Me.container.Controls.Find("nuTime", True)(0)

        Dim txttoEmail As TextBox
        txttoEmail = Me.container.Controls.Find("txttoEmail", True)(0)

        Dim txtccEmail As TextBox
        txtccEmail = Me.container.Controls.Find("txtccEmail", True)(0)

        Dim dgwEmailReport As DataGridView
        dgwEmailReport = Me.container.Controls.Find("dgwEmailReport", True)(0)

        ' CurrentRow is the row last clicked or navigated to; its hidden reportuuid cell picks
        ' which database record is updated.
        Dim dgr = dgwEmailReport.CurrentRow
        Dim uuid = dgr.Cells("reportuuid").Value.ToString

        Dim sql As String
        sql = "Update report set schedule=@schedule, sendtime=@sendtime, " & _
            "sendschedule =@sendschedule, rptrangeuuid = @rptrangeuuid, local =@local, " & _
            "localpath =@localpath, toemail =@toemail, ccemail =@ccemail where reportuuid =@reportuuid"

        ' The database gets the check boxes as the strings "True" or "False", while the grid cells
        ' below get 1 or 0, so populateSchedule accepts both forms.
        Dim scheduleValue = chkSchedule.Checked.ToString
        Dim sendtimeValue = nuTime.Value.ToString
        Dim sendscheduleValue = cboSendSchedule.Text
        ' SelectedValue is the rptrangeuuid from cboRange's own DataTable, not the displayed range
        ' name.
        Dim rptrangeuuidValue = cboRange.SelectedValue.ToString
        Dim localValue = chkSaveLocal.Checked.ToString
        Dim localpathValue = txtlocalReportSavePath.Text
        Dim toemailValue = txttoEmail.Text
        Dim ccemailValue = txtccEmail.Text

        If chkSaveLocal.Checked = True Then
            dgr.Cells("local").Value = 1
        Else
            dgr.Cells("local").Value = 0
        End If

        ' The grid row is updated field by field so a later click on the same row reloads what was
        ' just saved.
        dgr.Cells("localpath").Value = txtlocalReportSavePath.Text

        If chkSchedule.Checked = True Then
            dgr.Cells("schedule").Value = 1
        Else
            dgr.Cells("schedule").Value = 0
        End If

        dgr.Cells("sendschedule").Value = cboSendSchedule.Text
        dgr.Cells("sendtime").Value = nuTime.Value
        dgr.Cells("rptrange").Value = cboRange.Text
        dgr.Cells("rptrangeuuid").Value = cboRange.SelectedValue
        dgr.Cells("toemail").Value = txttoEmail.Text
        dgr.Cells("ccemail").Value = txtccEmail.Text

        lzcmd.CommandText = sql
        ' Parameters are cleared before and after because the command object is shared, and
        ' leftover parameters from another caller would collide with these names.
        lzcmd.Parameters.Clear()
        lzcmd.Parameters.AddWithValue("@schedule", scheduleValue)
        lzcmd.Parameters.AddWithValue("@sendtime", sendtimeValue)
        lzcmd.Parameters.AddWithValue("@sendschedule", sendscheduleValue)
        lzcmd.Parameters.AddWithValue("@rptrangeuuid", rptrangeuuidValue)
        lzcmd.Parameters.AddWithValue("@local", localValue)
        lzcmd.Parameters.AddWithValue("@localpath", localpathValue)
        lzcmd.Parameters.AddWithValue("@toemail", toemailValue)
        lzcmd.Parameters.AddWithValue("@ccemail", ccemailValue)
        lzcmd.Parameters.AddWithValue("@reportuuid", uuid)
        ' Every column is written each time, so blank email or path boxes overwrite stored values
        ' with empty text.
        lzcmd.ExecuteNonQuery()
        lzcmd.Parameters.Clear()
        lzcmd.Connection.Close()

        ' Confirmation dialog shows only the message, hides its button and enables its auto-off
        ' timer at 1000 ms; ShowDialog blocks until it closes.
        Dim tmsgbox As New frmTopMsgBox
        tmsgbox.Label1.Visible = True
        tmsgbox.Timer_autooff.Interval = 1000
        tmsgbox.Timer_autooff.Enabled = True
        tmsgbox.Button1.Visible = False
        tmsgbox.Label1.Text = "Data Saved"
        tmsgbox.ShowDialog()

    End Sub

    ''' <summary>
    ''' Copies the grid's current row into the editor controls, the reverse of saveScheduleReport;
    ''' the sender and event data are not used.
    ''' </summary>
    Private Sub populateSchedule(ByVal sender As Object, ByVal e As EventArgs)
        Dim txtReportType As TextBox
        txtReportType = Me.container.Controls.Find("txtReportType", True)(0)

        Dim chkSaveLocal As CheckBox
        chkSaveLocal = Me.container.Controls.Find("chkSaveLocal", True)(0)
        Dim txtlocalReportSavePath As TextBox
        txtlocalReportSavePath = Me.container.Controls.Find("txtlocalReportSavePath", True)(0)

        Dim cboRange As ComboBox
        cboRange = Me.container.Controls.Find("cboRange", True)(0)

        Dim chkSchedule As CheckBox
        chkSchedule = Me.container.Controls.Find("chkSchedule", True)(0)
        Dim cboSendSchedule As ComboBox
        cboSendSchedule = Me.container.Controls.Find("cboSendSchedule", True)(0)

        Dim nuTime As NumericUpDown
        nuTime = Me.container.Controls.Find("nuTime", True)(0)

        Dim txttoEmail As TextBox
        txttoEmail = Me.container.Controls.Find("txttoEmail", True)(0)

        Dim txtccEmail As TextBox
        txtccEmail = Me.container.Controls.Find("txtccEmail", True)(0)

        Dim dgwEmailReport As DataGridView
        dgwEmailReport = Me.container.Controls.Find("dgwEmailReport", True)(0)

        Dim dgr = dgwEmailReport.CurrentRow
        ' CStr is used for the name; the other cells go through Value.ToString.
        txtReportType.Text = CStr(dgr.Cells("reportname").Value)

        Dim local = dgr.Cells("local").Value.ToString
        ' Accepts "1" (value from the database or set by saveScheduleReport) and "True" (Boolean
        ' text); e.g. "0" or "False" leaves the box unchecked.
        If local = "1" Or local = "True" Then
            chkSaveLocal.Checked = True
        Else
            chkSaveLocal.Checked = False
        End If

        txtlocalReportSavePath.Text = dgr.Cells("localpath").Value.ToString

        Dim schedule = dgr.Cells("schedule").Value.ToString
        If schedule = "1" Or schedule = "True" Then
            chkSchedule.Checked = True
        Else
            chkSchedule.Checked = False
        End If

        ' Setting Text on a DropDownList selects the matching item, so stored values other than
        ' the four listed choices do not select an item.
        cboSendSchedule.Text = dgr.Cells("sendschedule").Value.ToString
        ' Val reads the leading number from the cell text, e.g. "1330" gives 1330; the result must
        ' be within nuTime's 0 to 2400 range.
        nuTime.Value = Val(dgr.Cells("sendtime").Value.ToString)
        ' Selecting by the hidden rptrangeuuid picks the matching range row in cboRange's bound
        ' table.
        cboRange.SelectedValue = dgr.Cells("rptrangeuuid").Value.ToString
        txttoEmail.Text = dgr.Cells("toemail").Value.ToString
        txtccEmail.Text = dgr.Cells("ccemail").Value.ToString

    End Sub

End Class
