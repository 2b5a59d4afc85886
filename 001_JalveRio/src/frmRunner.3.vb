' Decides whether scheduled work has already run in the current period by counting rows in
' ac_notice, and raises expiry alerts for stock balances and vehicles whose expiry date falls on
' one calendar day a fixed number of days ahead. The three expiry routines share one pattern:
' query the candidates, left-join them to today's notices of the same alert type, collect the ones
' already notified, and pass the rest to alert_dll.insertAlert. A later run on the same day
' therefore skips anything already alerted. autoBackup uses ac_notice the same way, recording a
' BACKUP_ALERT after each backup so the next check waits out the configured interval.
Imports JalveRio.frmReports
Imports System.Object
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Net.Mime.MediaTypeNames
Imports System.Windows.Forms
Imports System.Data.SqlServerCe
Imports Ionic.Zip
Imports ixlavel
Imports Tamir.SharpSsh

Partial Public Class frmRunner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when at least one notice of alertType was created within the period that
    ''' frequency defines. Each branch builds only the date filter of the count query. If the query
    ''' fails, or no branch matches and checkSQL stays empty, response stays 0 and the job is
    ''' reported as not finished.
    ''' </summary>
    Private Function checkJobFinished(frequency As task_frequency, alertType As String) As Boolean
        Dim checkSQL As String
        Dim cmd = getCmd()
        cmd.Connection.Open()


        Dim response As Int32

        checkSQL = ""

        ' The annual window is any notice whose created_on falls in the current calendar year.
        If frequency = task_frequency.annually Then
            Dim year = Now.Year
            checkSQL = "select count(notice_uuid) from ac_notice where datepart(year, created_on) = '" & year & "' and notice_type = @notice_type;"
        ElseIf frequency = task_frequency.quarterly Then
            Dim month = Now.Month
            Dim startQtr As Integer = 1
            Dim endQtr As Integer = 3

            ' Maps the current month to the first and last month of its calendar quarter; for
            ' example, month 5 gives 4 to 6. The query then filters only on the month part of
            ' created_on within that range.
            If month >= 1 And month <= 3 Then
                startQtr = 1
                endQtr = 3
            ElseIf month >= 4 And month <= 6 Then
                startQtr = 4
                endQtr = 6
            ElseIf month >= 7 And month <= 9 Then
                startQtr = 7
                endQtr = 9
            ElseIf month >= 10 And month <= 12 Then
                startQtr = 10
                endQtr = 12
            End If
            checkSQL = "select count(notice_uuid) from ac_notice where datepart(month, created_on) >= '" & startQtr & "' and datepart(month, created_on) <= '" & endQtr & "' and notice_type = @notice_type;"
        ElseIf frequency = task_frequency.monthly And WELSALIXAdmin3x.varPrepaidResetMonthlyOn > 0 Then
            Dim currentDate As DateTime = Now
            ' Builds midnight on the reset day of the current month by replacing the day part of
            ' today's formatted date, then parsing it back with CDate.
            Dim midDate As DateTime = CDate(currentDate.ToString("yyyy-MM-" & WELSALIXAdmin3x.varPrepaidResetMonthlyOn & " 00:00:00"))
            Dim startDate As DateTime
            Dim endDate As DateTime

            If currentDate.Day >= WELSALIXAdmin3x.varPrepaidResetMonthlyOn Then
                startDate = midDate
                endDate = midDate.AddMonths(1)
            Else
                startDate = midDate.AddMonths(-1)
                endDate = midDate.AddSeconds(-1)
            End If
            checkSQL = "select count(notice_uuid) from ac_notice where created_on >= '" & startDate.ToString("yyyy-MM-dd HH:mm:ss") & "' and created_on <= '" & endDate.ToString("yyyy-MM-dd HH:mm:ss") & "' and notice_type = @notice_type;"

        ElseIf frequency = task_frequency.monthly Then
            Dim month = Now.Month
            Dim year = Now.Year
            checkSQL = "select count(notice_uuid) from ac_notice where datepart(month, created_on) = '" & month & "' and datepart(year, created_on) = '" & year & "' and notice_type = @notice_type;"
        ElseIf frequency = task_frequency.weekly_sunday Then
            ' With Sunday as the first day, Weekday gives 1 for Sunday, so going back Weekday-1
            ' days lands on this week's Sunday. A Wednesday gives 4, so the count goes back 3
            ' days.
            Dim wkSunday As DateTime = Today.AddDays(-Weekday(Today, FirstDayOfWeek.Sunday) + 1)
            checkSQL = "select count(notice_uuid) from ac_notice where created_on >= '" & wkSunday.ToString("yyyy-MM-dd 00:00:00") & "' and notice_type = @notice_type;"
        ElseIf frequency = task_frequency.weekly_monday Then
            ' Same idea with Monday as the first day: a Wednesday gives 3, so the count goes back
            ' 2 days to Monday.
            Dim wkMonday As DateTime = Today.AddDays(-Weekday(Today, FirstDayOfWeek.Monday) + 1)
            checkSQL = "select count(notice_uuid) from ac_notice where created_on >= '" & wkMonday.ToString("yyyy-MM-dd 00:00:00") & "' and notice_type = @notice_type;"
        ElseIf frequency = task_frequency.daily Then
            ' The daily window starts at midnight today with no upper bound.
            checkSQL = "select count(notice_uuid) from ac_notice where created_on >= '" & Now.ToString("yyyy-MM-dd 00:00:00") & "' and notice_type = @notice_type;"
        End If

        checkSQL = tsql_mysql.t_my_select(checkSQL)
        cmd.CommandText = checkSQL
        ' A null alertType is sent as an empty string.
        cmd.Parameters.AddWithValue("@notice_type", If(alertType, ""))

        response = 0
        Try
            ' The scalar count is converted implicitly to Int32. Any exception is swallowed,
            ' leaving 0.
            response = cmd.ExecuteScalar
        Catch ex As Exception

        End Try

        cmd.Connection.Close()
        If response > 0 Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Raises one alert per item balance whose mfg_expiry_date falls on the day that is days ahead
    ''' of today, unless an alert of the same type already exists for that item today.
    ''' </summary>
    Private Sub mfg_expired_daysAlert(days As Integer, alerttype As clsAlert3x.alertType)

        Dim tbl As New DataTable
        Dim SQL As String = ""
        tbl.Rows.Clear()
        tbl.Columns.Clear()
        Dim adp As SqlClient.SqlDataAdapter
        Dim row As DataRow
        Dim ex As Exception
        Dim x As Integer

        ' The subquery keeps only today's notices of this alert type. An already-notified item
        ' therefore groups with notice_type equal to the alert name, and an un-notified one gets
        ' '' from COALESCE. Balances with offline = '3' are excluded.
        SQL = "SELECT ib.itemuuid, max(itemcode) as itemcode, max(balance) as balance, max(mfg_expiry_date) as mfg_expiry_date, max(COALESCE(ac.notice_type,'')) as notice_type FROM inventoryitem_balance ib left join inventoryitem i on i.itemuuid = ib.itemuuid LEFT JOIN (select refuuid, notice_type from ac_notice ac where ac.created_on >= '" & Now.ToString("yyyy-MM-dd 00:00:00") & "' AND ac.created_on <= '" & Now.ToString("yyyy-MM-dd 23:59:59") & "' and notice_type = '" & alerttype.ToString & "') ac ON ib.itemuuid = ac.refuuid WHERE ( mfg_expiry_date >= '" & Now.AddDays(days).ToString("yyyy-MM-dd 00:00:00") & "' AND mfg_expiry_date <= '" & Now.AddDays(days).ToString("yyyy-MM-dd 23:59:59") & "') and (ib.offline is null or ib.offline != '3') GROUP BY ib.itemuuid, ac.notice_type;"

        adp = getAdp(SQL)

        Try
            ' On failure the error is shown in a message box and tbl stays empty, so no alerts are
            ' raised.
            adp.Fill(tbl)
        Catch ex
            MsgBox(ex.Message)
        End Try

        ' Holds "itemuuid alertname" keys for rows already notified today. An item that also
        ' appears in a row without the notice is still skipped.
        Dim notifiedAlerts As New ArrayList

        For x = 0 To tbl.Rows.Count - 1
            If tbl.Rows(x)("notice_type") = alerttype.ToString Then
                notifiedAlerts.Add(tbl.Rows(x)("itemuuid") & " " & tbl.Rows(x)("notice_type"))
            End If
        Next

        For Each row In tbl.Rows
            ' Skips rows with a blank item id and rows already carrying today's notice of this
            ' type.
            If row("itemuuid") <> "" AndAlso row("notice_type") <> alerttype.ToString Then
                If notifiedAlerts Is Nothing Then
                    alert_dll.insertAlert("", row("itemuuid"), "inventoryitem_balance", "Manufacturer expiry of " & row("balance") & " of item " & row("itemcode") & " expiring in " & days.ToString & " days on " & row("mfg_expiry_date"), alerttype, WELSALIX3x.currentAdminUUID, "", 1, False)
                ElseIf Not notifiedAlerts.Contains(row("itemuuid") & " " & alerttype.ToString) Then
                    alert_dll.insertAlert("", row("itemuuid"), "inventoryitem_balance", "Manufacturer expiry of " & row("balance") & " of item " & row("itemcode") & " expiring in " & days.ToString & " days on " & row("mfg_expiry_date"), alerttype, WELSALIX3x.currentAdminUUID, "", 1, False)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same flow as the manufacturer routine, but matches on the custom expiry_date column and
    ''' words the alert text as a custom expiry.
    ''' </summary>
    Private Sub custom_expired_daysAlert(days As Integer, alerttype As clsAlert3x.alertType)

        Dim tbl As New DataTable
        Dim SQL As String = ""
        tbl.Rows.Clear()
        tbl.Columns.Clear()
        Dim adp As SqlClient.SqlDataAdapter
        Dim row As DataRow
        Dim ex As Exception
        Dim x As Integer

        ' Matching uses the expiry_date column instead of mfg_expiry_date. The join to today's
        ' notices and the exclusion of offline = '3' are unchanged.
        SQL = "SELECT ib.itemuuid, max(itemcode) as itemcode, max(balance) as balance, max(expiry_date) as expiry_date, max(COALESCE(ac.notice_type,'')) as notice_type FROM inventoryitem_balance ib left join inventoryitem i on i.itemuuid = ib.itemuuid LEFT JOIN (select refuuid, notice_type from ac_notice ac where ac.created_on >= '" & Now.ToString("yyyy-MM-dd 00:00:00") & "' AND ac.created_on <= '" & Now.ToString("yyyy-MM-dd 23:59:59") & "' and notice_type = '" & alerttype.ToString & "') ac ON ib.itemuuid = ac.refuuid WHERE ( expiry_date >= '" & Now.AddDays(days).ToString("yyyy-MM-dd 00:00:00") & "' AND expiry_date <= '" & Now.AddDays(days).ToString("yyyy-MM-dd 23:59:59") & "') and (ib.offline is null or ib.offline != '3') GROUP BY ib.itemuuid, ac.notice_type;"

        adp = getAdp(SQL)

        Try
            adp.Fill(tbl)
        Catch ex
            MsgBox(ex.Message)
        End Try

        Dim notifiedAlerts As New ArrayList

        For x = 0 To tbl.Rows.Count - 1
            If tbl.Rows(x)("notice_type") = alerttype.ToString Then
                notifiedAlerts.Add(tbl.Rows(x)("itemuuid") & " " & tbl.Rows(x)("notice_type"))
            End If
        Next

        For Each row In tbl.Rows
            If row("itemuuid") <> "" AndAlso row("notice_type") <> alerttype.ToString Then
                If notifiedAlerts Is Nothing Then
                    alert_dll.insertAlert("", row("itemuuid"), "inventoryitem_balance", "Custom expiry of " & row("balance") & " of item " & row("itemcode") & " expiring in " & days.ToString & " days on " & row("expiry_date"), alerttype, WELSALIX3x.currentAdminUUID, "", 1, False)
                ElseIf Not notifiedAlerts.Contains(row("itemuuid") & " " & alerttype.ToString) Then
                    alert_dll.insertAlert("", row("itemuuid"), "inventoryitem_balance", "Custom expiry of " & row("balance") & " of item " & row("itemcode") & " expiring in " & days.ToString & " days on " & row("expiry_date"), alerttype, WELSALIX3x.currentAdminUUID, "", 1, False)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Raises road-tax alerts for vehicles expiring exactly days ahead. Only 5, 3 and 1 map to an
    ''' alert type; any other value leaves notice_type at its default enum value.
    ''' </summary>
    Private Sub road_tax_expired_daysAlert(days As Integer)

        Dim notice_type As clsAlert3x.alertType
        If days = 5 Then
            notice_type = clsAlert3x.alertType.VEHICLE_EXPIRY_5DAYS
        ElseIf days = 3 Then
            notice_type = clsAlert3x.alertType.VEHICLE_EXPIRY_3DAYS
        ElseIf days = 1 Then
            notice_type = clsAlert3x.alertType.VEHICLE_EXPIRY_1DAYS
        End If

        Dim tbl As New DataTable
        Dim SQL As String = ""
        tbl.Rows.Clear()
        tbl.Columns.Clear()
        Dim adp As SqlClient.SqlDataAdapter
        Dim row As DataRow
        Dim ex As Exception
        Dim x As Integer

        ' Vehicles are keyed by vhcuuid and matched against ac_notice.refuuid. Unlike the item
        ' queries, there is no offline filter.
        SQL = "SELECT v.vhcuuid, max(v.regno) as regno, max(road_tax_expiry) as road_tax_expiry, max(COALESCE(ac.notice_type,'')) as notice_type FROM vehicle v LEFT JOIN (select refuuid, notice_type from ac_notice ac where ac.created_on >= '" & Now.ToString("yyyy-MM-dd 00:00:00") & "' AND ac.created_on <= '" & Now.ToString("yyyy-MM-dd 23:59:59") & "' and notice_type = '" & notice_type.ToString & "') ac ON v.vhcuuid = ac.refuuid WHERE ( road_tax_expiry >= '" & Now.AddDays(days).ToString("yyyy-MM-dd 00:00:00") & "' AND road_tax_expiry <= '" & Now.AddDays(days).ToString("yyyy-MM-dd 23:59:59") & "') GROUP BY v.vhcuuid, ac.notice_type;"

        adp = getAdp(SQL)

        Try
            adp.Fill(tbl)
        Catch ex
            MsgBox(ex.Message)
        End Try

        Dim notifiedAlerts As New ArrayList

        ' Holds "vhcuuid alertname" keys for vehicles already notified today, so their rows are
        ' skipped below.
        For x = 0 To tbl.Rows.Count - 1
            If tbl.Rows(x)("notice_type") = notice_type.ToString Then
                notifiedAlerts.Add(tbl.Rows(x)("vhcuuid") & " " & tbl.Rows(x)("notice_type"))
            End If
        Next

        For Each row In tbl.Rows
            ' Skips rows with a blank vehicle id and rows already carrying today's notice.
            If row("vhcuuid") <> "" AndAlso row("notice_type") <> notice_type.ToString Then
                If notifiedAlerts Is Nothing Then
                    alert_dll.insertAlert("", row("vhcuuid"), "vehicle", "Road tax of " & row("regno") & " expiring in " & days.ToString & " days on " & row("road_tax_expiry"), notice_type, WELSALIX3x.currentAdminUUID, "", 1, False)
                ElseIf Not notifiedAlerts.Contains(row("vhcuuid") & " " & notice_type.ToString) Then
                    alert_dll.insertAlert("", row("vhcuuid"), "vehicle", "Road tax of " & row("regno") & " expiring in " & days.ToString & " days on " & row("road_tax_expiry"), notice_type, WELSALIX3x.currentAdminUUID, "", 1, False)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Runs only when auto backup is enabled. A backup is due when no BACKUP_ALERT notice exists
    ''' within the last varAutoBackupRunnerInterval minutes.
    ''' </summary>
    Private Sub autoBackup()
        If WELSALIXAdmin3x.varAutoBackUpRunnerEnable Then
            Dim cmd = getCmd()
            cmd.Connection.Open()

            Dim AutoBackup As clsAlert3x.alertType = clsAlert3x.alertType.BACKUP_ALERT
            ' The interval setting is read as minutes.
            Dim AutoBackupBufferTime As TimeSpan = New TimeSpan(0, WELSALIXAdmin3x.varAutoBackupRunnerInterval, 0)
            Dim checkSQL As String = ""
            ' With a 60-minute interval and a run at 14:00, this counts backup notices created
            ' from 13:00 onward.
            checkSQL = "select count(notice_uuid) from ac_notice ac where ac.created_on >= '" & Now.Subtract(AutoBackupBufferTime).ToString("yyyy-MM-dd HH:mm:ss") & "' and notice_type = '" & AutoBackup.ToString & "';"

            cmd.CommandText = checkSQL
            Dim response As Integer = 0
            Try
                response = cmd.ExecuteScalar
            Catch ex As Exception

            End Try

            ' Zero means no backup was recorded in the window. It also means the count query
            ' failed, since its exception is swallowed.
            If response = 0 Then

                ' The dialog is modal, so this method blocks until the backup form closes.
                frmBackingUp.ShowDialog()

                ' Recording the notice restarts the interval, so checks within the next interval
                ' find it and skip the backup.
                alert_dll.insertAlert("", "", "", "Auto backup completed on " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), AutoBackup, WELSALIX3x.currentAdminUUID, "", 1, False)
            End If

            ' The connection stays open across the backup dialog and is closed only here.
            cmd.Connection.Close()
        End If

    End Sub

End Class
