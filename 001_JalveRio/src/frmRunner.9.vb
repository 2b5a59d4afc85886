' Runs the periodic housekeeping jobs of the runner form. It pushes the LED programs scheduled for
' the current date and time to serial displays, and it inserts zero-value sale rows into a remote
' SQL Server table for days that have no POS transactions. It also raises alerts for contact tasks
' and vehicle services that fall due, and it deletes old webcam snapshot folders. setLEDProgram
' relies on openPort to configure and open the shared serialPortDisplay, and it closes the port
' after each display so the next one can be opened. The alert jobs avoid duplicates by joining
' against the ac_notice rows of the same type created today.
Imports Lazop.Api
Imports Lazop.Util
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Ports
Imports System.Management
Imports System.Threading
Imports ixlavel
Imports ixlavel.tsql_mysql
Imports ixlavel.clsAlert3x

Partial Public Class frmRunner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' For each distinct LED port, compares the led_ids whose schedule covers now with the led_ids
    ''' flagged as running. Only when they differ does it clear the display, send every scheduled
    ''' program and rewrite the running flags. Two commands are used because drGrpLed keeps cmdLed's
    ''' connection busy while cmd runs its own readers.
    ''' </summary>
    Private Sub setLEDProgram()
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim cmdLed As SqlCommand = getCmd()
        cmdLed.Connection.Open()

        Dim sqlTxt, curDate, curTime As String

        ' Dates and times are compared as strings. Style 108 turns the schedule times into
        ' HH:mm:ss, so a plain comparison such as "09:30:00" <= "14:05:10" orders them correctly.
        curDate = Date.Now.ToString("yyyy-MM-dd")
        curTime = Date.Now.ToString("HH:mm:ss")

        sqlTxt = ""
        sqlTxt = "select led_com from led_program where (offline is null or offline != '3') group by led_com;"
        cmdLed.CommandText = sqlTxt
        Dim drGrpLed As SqlDataReader = cmdLed.ExecuteReader
        While drGrpLed.Read
            Dim led_com As String = drGrpLed("led_com").ToString
            ' Clearing here also drops the @uuidN parameters added for the previous port, which
            ' would otherwise pile up and clash on the next AddWithValue.
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@led_com", led_com)

            ''read led schedule
            sqlTxt = "select max(lp.led_com) as led_com, max(lp.led_id) as led_id, max(lp.led_text) as led_text, max(lp.led_action) as led_action, " +
                "max(lp.led_speed) as led_speed, max(lp.led_colour) as led_colour, max(lp.led_stay) as led_stay, max(lp.led_size) as led_size, max(lp.leduuid) as leduuid from led_schedule ls " +
                "left join led_schedule_matrix lsm on lsm.led_scheduleuuid = ls.led_scheduleuuid and (lsm.offline is null or lsm.offline != '3')" +
                "left join led_program lp on lp.leduuid = lsm.leduuid and (lp.offline is null or lp.offline != '3')" +
                "where led_schedule_date_from <= '" & curDate & "' and led_schedule_date_to >= '" & curDate & "' " +
                "and CONVERT(nvarchar(50), led_schedule_time_to, 108) >= '" & curTime & "' and CONVERT(nvarchar(50), led_schedule_time_from, 108) <= '" & curTime & "' " +
                "and (ls.offline is null or ls.offline != '3') AND lsm.led_scheduleuuid IS NOT NULL AND lp.leduuid IS NOT NULL " +
                "and led_schedule_enabled = '1' " +
                "and lp.led_com = @led_com " +
                "group by lp.led_id " +
                "order by lp.led_id;"
            sqlTxt = tsql_mysql.t_my_select(sqlTxt)

            cmd.CommandText = sqlTxt
            Dim dicLedSchProg As New Dictionary(Of Integer, String)(), dictCurrentProg As New Dictionary(Of Integer, String)()

            Dim drLedSchProg As SqlDataReader = cmd.ExecuteReader
            While drLedSchProg.Read
                If dicLedSchProg.ContainsKey(CInt(Val(drLedSchProg("led_id").ToString))) = False Then
                    dicLedSchProg.Add(CInt(Val(drLedSchProg("led_id").ToString)), drLedSchProg("led_com").ToString & "~~" & drLedSchProg("led_id").ToString & "~~" & drLedSchProg("led_text").ToString & "~~" & drLedSchProg("led_action").ToString & "~~" & drLedSchProg("led_speed").ToString & "~~" & drLedSchProg("led_colour").ToString & "~~" & drLedSchProg("led_stay").ToString & "~~" & drLedSchProg("led_size").ToString & "~~" & drLedSchProg("leduuid").ToString)
                End If
            End While
            drLedSchProg.Close()

            ''read currently running program
            sqlTxt = "select lp.led_com, lp.led_id, lp.led_text, lp.led_action, lp.led_speed, lp.led_colour, lp.led_stay, lp.led_size, lp.leduuid from led_program lp where lp.led_program_running = '1' and (lp.offline is null or lp.offline != '3') and lp.led_com = @led_com order by lp.led_id;"
            cmd.CommandText = sqlTxt

            Dim drCurrentLedProg As SqlDataReader = cmd.ExecuteReader
            While drCurrentLedProg.Read
                If dictCurrentProg.ContainsKey(CInt(Val(drCurrentLedProg("led_id").ToString))) = False Then
                    dictCurrentProg.Add(CInt(Val(drCurrentLedProg("led_id").ToString)), drCurrentLedProg("led_com").ToString & "~~" & drCurrentLedProg("led_id").ToString & "~~" & drCurrentLedProg("led_text").ToString & "~~" & drCurrentLedProg("led_action").ToString & "~~" & drCurrentLedProg("led_speed").ToString & "~~" & drCurrentLedProg("led_colour").ToString & "~~" & drCurrentLedProg("led_stay").ToString & "~~" & drCurrentLedProg("led_size").ToString & "~~" & drCurrentLedProg("leduuid").ToString)
                End If
            End While
            drCurrentLedProg.Close()

            Dim NeedChange As Boolean = False
            ' Change detection looks only at the count and at the led_ids position by position,
            ' not at the text or settings. For example, scheduled {1,2} against running {1,2} with
            ' edited text is treated as unchanged.
            If dicLedSchProg.Count <> dictCurrentProg.Count Then
                NeedChange = True
            End If
            If Not NeedChange Then
                ' The check pairs keys by index, so it relies on both readers returning rows in
                ' led_id order. When both dictionaries are empty the loop does not run and nothing
                ' is sent.
                For br = 0 To dictCurrentProg.Count - 1
                    If dicLedSchProg.Keys.ElementAtOrDefault(br) <> dictCurrentProg.Keys.ElementAtOrDefault(br) Then
                        NeedChange = True
                        Exit For
                    End If
                Next
            End If

            If NeedChange Then
                Dim uuids As String = ""
                Dim uuidList As New List(Of String)

                ''open port
                led_cls = New clsLED
                ' If the port cannot be opened, nothing is written and the running flags stay as
                ' they were. The next call then sees the same difference and tries again.
                If (Me.openPort(led_com)) Then
                    ''delete old display
                    Dim del_hex As String = "7E 01 FE FE 00 04 44 41 4C 4C FF FF 7E 00"
                    ' The space-separated hex pairs are parsed one by one into a byte array of the
                    ' same length (14 pairs give 14 bytes), which is written as a single frame.
                    Dim split0() As String = del_hex.Split(CChar(" "))
                    Dim last_display_byte(split0.GetLength(0) - 1) As Byte
                    Dim hecnum0 As String, indx0 As Integer
                    Dim final_del_hex As Byte

                    indx0 = 0
                    For Each hecnum0 In split0
                        final_del_hex = Convert.ToByte(Convert.ToInt32(hecnum0, 16))
                        last_display_byte(indx0) = final_del_hex
                        indx0 = indx0 + 1
                    Next

                    Me.serialPortDisplay.Write(last_display_byte, 0, last_display_byte.GetLength(0))
                    ' Each write is followed by a one-second blocking sleep. A port with n
                    ' scheduled programs therefore holds the calling thread for about n+1 seconds.
                    System.Threading.Thread.Sleep(1000)

                    For Each opro As KeyValuePair(Of Integer, String) In dicLedSchProg
                        Dim prec() As String = Split(opro.Value, "~~")
                        Dim led_scom As String = prec(0)
                        Dim led_sid As String = prec(1)
                        Dim led_stext As String = prec(2)
                        Dim led_saction As String = prec(3)
                        Dim led_sspeed As String = prec(4)
                        Dim led_scolour As String = prec(5)
                        Dim led_sstay As String = prec(6)
                        Dim led_ssize As String = prec(7)
                        Dim led_suuid As String = prec(8)

                        Dim last_disp() As Byte = led_cls.convertForLEDDisplay(led_sid, led_scolour, led_ssize, led_sstay, led_saction, led_sspeed, led_stext)

                        serialPortDisplay.Write(last_disp, 0, last_disp.GetLength(0))
                        System.Threading.Thread.Sleep(1000)

                        ' Each distinct uuid gets a parameter numbered by the list size. The first
                        ' becomes @uuid1 and the second @uuid2, which builds the IN list
                        ' "@uuid1,@uuid2" on the same cmd.
                        If Not uuidList.Contains(led_suuid) Then
                            uuidList.Add(led_suuid)
                            cmd.Parameters.AddWithValue("@uuid" & uuidList.Count, led_suuid)
                            If uuids = "" Then
                                uuids = "@uuid" & uuidList.Count
                            Else
                                uuids = uuids & ",@uuid" & uuidList.Count
                            End If
                        End If
                    Next

                    ' The port is closed before moving on because openPort only applies a new
                    ' PortName when the port is closed.
                    If serialPortDisplay.IsOpen Then serialPortDisplay.Close()


                    ' All flags for the port are reset first and the sent uuids are set
                    ' afterwards. Reversing the two updates would wipe the flags just set. When no
                    ' programs were sent, uuids is empty and the flags are left untouched.
                    If uuids <> "" Then
                        'reset program running in db
                        sqlTxt = "update led_program set led_program_running = '0' where led_com = @led_com;"
                        cmd.CommandText = sqlTxt
                        cmd.ExecuteNonQuery()

                        ''set program running in db
                        sqlTxt = "update led_program set led_program_running = '1' where leduuid in (" & uuids & ");"
                        cmd.CommandText = sqlTxt
                        cmd.ExecuteNonQuery()
                    End If
                End If
            End If

        End While
        drGrpLed.Close()

        cmd.Connection.Close()
        cmdLed.Connection.Close()

    End Sub

    ''' <summary>
    ''' Configures serialPortDisplay at 57600 baud, 8 data bits, no parity, one stop bit and no
    ''' handshake, then opens it. It returns False only when Open throws. If the port is already
    ''' open it returns True straight away and keeps its current PortName, even when comPort is
    ''' different.
    ''' </summary>
    Private Function openPort(comPort As String) As Boolean
        If serialPortDisplay.IsOpen = False Then

            ''Set the serialportDisplay's properties.
            With serialPortDisplay
                .ParityReplace = &H3B
                .PortName = comPort
                .BaudRate = 57600
                .Parity = Parity.None
                .DataBits = 8
                .StopBits = StopBits.One
                .Handshake = Handshake.None
                .RtsEnable = False
                .ReceivedBytesThreshold = 1
                .ReadTimeout = 10000
            End With
            Try
                serialPortDisplay.Open()
            Catch ex As Exception
                Return False
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' Runs only when varFTPReport has this value and checkJobFinished reports the daily job as not
    ''' done. Checking starts from the latest ac_notice of this type, or from the earliest pos
    ''' transaction when there is none. Every whole day from there up to yesterday with no pos rows
    ''' gets a zero-sale row in the remote table, and a completion alert is recorded at the end.
    ''' </summary>
    Private Sub uploadOneUtamaZeroSalesRecord()
        If WELSALIXAdmin3x.varFTPReport = "1Utama" And checkJobFinished(task_frequency.daily, clsAlert3x.alertType.notDoneOneUtamaUpdate.ToString) = False Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()

            Dim sql As String
            sql = "select top(1) convert(nvarchar(50), created_on, 20) as created_on from ac_notice where notice_type = '" & clsAlert3x.alertType.notDoneOneUtamaUpdate.ToString & "' order by created_on desc"
            sql = t_my_select(sql)
            Dim adp As SqlDataAdapter = getAdp(sql)
            Dim dt As New DataTable
            adp.Fill(dt)

            Dim last_update_date_time As String = ""
            If dt.Rows.Count = 0 Then
                ''No ac_notice record, get from pos
                sql = "select top(1) convert(nvarchar(50), transdate, 20) as transdate from pos order by transdate asc"
                sql = t_my_select(sql)

                Dim dt1 As New DataTable
                adp = getAdp(sql)
                adp.Fill(dt1)

                ' When there are neither notices nor pos rows, last_update_date_time stays empty
                ' and no days are checked, but the completion alert is still inserted.
                If dt1.Rows.Count > 0 Then
                    last_update_date_time = dt1.Rows(0)("transdate")
                End If
            Else
                last_update_date_time = dt.Rows(0)("created_on")
            End If

            If last_update_date_time <> "" Then
                ''Has ac_notice/pos record
                Dim started_checking_date As Date = CDate(last_update_date_time.Substring(0, 10))
                Dim num_of_days As Integer
                ' DateDiff counts calendar-day boundaries. If the start was three days ago,
                ' num_of_days is 3 and the loop checks the start day plus the next two, so today
                ' is never checked.
                num_of_days = DateDiff(DateInterval.Day, started_checking_date, Date.Now)

                ''start checking from the day of the last ac_notice, else from the first pos record
                For day_over As Integer = 0 To num_of_days - 1
                    Dim dateToCheck As New TimeSpan(day_over, 0, 0, 0)

                    Dim dateChecking As Date = started_checking_date.Add(dateToCheck)
                    Dim cnt As Integer

                    ' Each day is matched from 00:00:00 to 23:59:59 of that date.
                    sql = "select count(posuuid) from pos where transdate >= '" & dateChecking.ToString("yyyy-MM-dd") & " 00:00:00' and transdate <= '" & dateChecking.ToString("yyyy-MM-dd") & " 23:59:59';"
                    cmd.CommandText = sql
                    cnt = cmd.ExecuteScalar

                    If cnt = 0 Then
                        ''No sales record
                        sql = "Data Source=" & WELSALIXAdmin3x.varFTPAddress & "," & WELSALIXAdmin3x.varFTPPort & ";Initial Catalog=" & WELSALIXAdmin3x.varFTPDatabase & ";User Id=" & WELSALIXAdmin3x.varFTPUsername & ";Password=" & WELSALIXAdmin3x.varFTPPassword & ";"
                        Dim connFTP As New SqlConnection(sql)
                        Dim cmdFTP As New SqlCommand("", connFTP)

                        Try
                            cmdFTP.Connection.Open()

                            sql = "insert into " & WELSALIXAdmin3x.varFTPTable & "(sale_id, sale_datetime, sale_status, sub_total, discount_percent, discount_amount, tax_percent, tax_amount, grand_total) values(@sale_id, @sale_datetime, @sale_status, @sub_total, @discount_percent, @discount_amount, @tax_percent, @tax_amount, @grand_total)"
                            cmdFTP.CommandText = sql

                            cmdFTP.Parameters.Add("@sale_id", SqlDbType.NVarChar, 50)
                            cmdFTP.Parameters.Add("@sale_datetime", SqlDbType.DateTime)
                            cmdFTP.Parameters.Add("@sale_status", SqlDbType.NVarChar, 50)
                            cmdFTP.Parameters.Add("@sub_total", SqlDbType.Money)
                            cmdFTP.Parameters.Add("@discount_percent", SqlDbType.Float)
                            cmdFTP.Parameters.Add("@discount_amount", SqlDbType.Money)
                            cmdFTP.Parameters.Add("@tax_percent", SqlDbType.Float)
                            cmdFTP.Parameters.Add("@tax_amount", SqlDbType.Money)
                            cmdFTP.Parameters.Add("@grand_total", SqlDbType.Money)

                            ' The sale_id combines the day (yyyyMMdd), varPrefix and "NOSALES",
                            ' giving one id per day and prefix. sale_datetime is midnight of that
                            ' day because dateChecking has no time part.
                            cmdFTP.Parameters("@sale_id").Value = dateChecking.ToString("yyyyMMdd") & WELSALIXAdmin3x.varPrefix & "NOSALES"
                            cmdFTP.Parameters("@sale_datetime").Value = dateChecking.ToString("yyyy-MM-dd HH:mm:ss")
                            cmdFTP.Parameters("@sale_status").Value = "closed"
                            cmdFTP.Parameters("@sub_total").Value = 0
                            cmdFTP.Parameters("@discount_percent").Value = 0
                            cmdFTP.Parameters("@discount_amount").Value = 0
                            cmdFTP.Parameters("@tax_percent").Value = 0
                            cmdFTP.Parameters("@tax_amount").Value = 0
                            cmdFTP.Parameters("@grand_total").Value = 0

                            ' A failed insert is ignored so that later days are still processed. A
                            ' failure to open the connection leaves the whole method, which skips
                            ' the completion alert below.
                            Try
                                cmdFTP.ExecuteNonQuery()
                            Catch ex As Exception

                            End Try

                            cmdFTP.Connection.Close()
                        Catch ex As Exception
                            Exit Sub
                        End Try

                    End If
                Next
            End If

            cmd.Connection.Close()

            alert_dll.insertAlert("", "", "", "One Utama Sales Check Done", clsAlert3x.alertType.notDoneOneUtamaUpdate, WELSALIX3x.currentAdminUUID, "", 1, False)
        End If
    End Sub

    ''' <summary>
    ''' Selects contact tasks due today that have no ac_notice of this alert type created today for
    ''' the same task, then inserts one alert per task. Calling it several times a day therefore
    ''' raises each task only once. If Fill fails, the message is shown, dt stays empty and no
    ''' alerts are raised.
    ''' </summary>
    Private Sub serviceHistoryTaskDueDate(alerttype As clsAlert3x.alertType)
        Dim sqlTxt As String = ""
        Dim dt As New DataTable
        Dim row As DataRow

        dt.Rows.Clear()
        dt.Columns.Clear()

        sqlTxt = "SELECT m.task_uuid, m.subject, m.due_date, coalesce(c.comname, '') as comname FROM contacthistory_task m " &
            "left join customer c on c.customeruuid = m.customeruuid " &
            "LEFT JOIN (select refuuid, notice_type from ac_notice ac where ac.created_on >= '" & Now.ToString("yyyy-MM-dd 00:00:00") & "' AND ac.created_on <= '" & Now.ToString("yyyy-MM-dd 23:59:59") & "' and notice_type = '" & alerttype.ToString & "') ac ON m.task_uuid = ac.refuuid WHERE (m.due_date >= '" & Now.ToString("yyyy-MM-dd 00:00:00") & "' AND m.due_date <= '" & Now.ToString("yyyy-MM-dd 23:59:59") & "') and (m.offline is null or m.offline != '3') and ac.refuuid is null;"
        Dim AdpCh As SqlDataAdapter = getAdp(sqlTxt)
        Try
            AdpCh.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        For Each row In dt.Rows
            alert_dll.insertAlert("", row("task_uuid"), "contacthistory_task", "Case " & row("subject") & " for customer " & row("comname") & " due date reached(" & row("due_date") & ")", alerttype, WELSALIX3x.currentAdminUUID, "", 1, False)
        Next
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the task check. vehicle_doc rows whose next_serv_date is today
    ''' and which have no alert of this type today get one alert each, keyed by refuuid. The plate
    ''' and customer name fall back to what the left joins return.
    ''' </summary>
    Private Sub vehicleNextServiceDate(alerttype As clsAlert3x.alertType)
        Dim sqlTxt As String = ""
        Dim dt As New DataTable
        Dim row As DataRow

        dt.Rows.Clear()
        dt.Columns.Clear()

        sqlTxt = "SELECT v.regno, vd.next_serv_date, coalesce(c.comname, '') as comname, vd.refuuid FROM vehicle_doc vd " &
            "left join vehicle v on v.vhcuuid = vd.vhcuuid " &
            "left join customer c on c.customeruuid = v.customeruuid " &
            "LEFT JOIN (select refuuid, notice_type from ac_notice ac where ac.created_on >= '" & Now.ToString("yyyy-MM-dd 00:00:00") & "' AND ac.created_on <= '" & Now.ToString("yyyy-MM-dd 23:59:59") & "' and notice_type = '" & alerttype.ToString & "') ac ON vd.refuuid = ac.refuuid WHERE (vd.next_serv_date >= '" & Now.ToString("yyyy-MM-dd 00:00:00") & "' AND vd.next_serv_date <= '" & Now.ToString("yyyy-MM-dd 23:59:59") & "') and (vd.offline is null or vd.offline != '3') and ac.refuuid is null;"
        Dim AdpCh As SqlDataAdapter = getAdp(sqlTxt)
        Try
            AdpCh.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        For Each row In dt.Rows
            alert_dll.insertAlert("", row("refuuid"), "", "Next service date for vehicle " & row("regno") & " for customer " & row("comname") & " reached(" & row("next_serv_date") & ")", alerttype, WELSALIX3x.currentAdminUUID, "", 1, False)
        Next
    End Sub

    ''' <summary>
    ''' Looks ahead by days rather than at today. With days = 7 it selects services dated exactly
    ''' seven calendar days from now. Documents with an empty vhcuuid are excluded, and a service
    ''' already alerted today under this type is skipped through the ac_notice join.
    ''' </summary>
    Private Sub vehicleNextServiceReminder(days As Integer, alerttype As clsAlert3x.alertType)
        Dim sqlTxt As String = ""
        Dim dt As New DataTable
        Dim row As DataRow

        dt.Rows.Clear()
        dt.Columns.Clear()

        sqlTxt = "SELECT coalesce(v.regno, '') as regno, vd.next_serv_date, coalesce(c.comname, '') as comname, vd.refuuid, coalesce(notice_type, '') as notice_type FROM vehicle_doc vd " &
            "left join vehicle v on v.vhcuuid = vd.vhcuuid " &
            "left join customer c on c.customeruuid = v.customeruuid " &
            "LEFT JOIN (select refuuid, notice_type from ac_notice ac where ac.created_on >= '" & Now.ToString("yyyy-MM-dd 00:00:00") & "' AND ac.created_on <= '" & Now.ToString("yyyy-MM-dd 23:59:59") & "' and notice_type = '" & alerttype.ToString & "') ac ON vd.refuuid = ac.refuuid WHERE (vd.next_serv_date >= '" & Now.AddDays(days).ToString("yyyy-MM-dd 00:00:00") & "' AND vd.next_serv_date <= '" & Now.AddDays(days).ToString("yyyy-MM-dd 23:59:59") & "') and (vd.offline is null or vd.offline != '3') and ac.refuuid is null and vd.vhcuuid != '';"
        Dim AdpCh As SqlDataAdapter = getAdp(sqlTxt)
        Try
            AdpCh.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim arr As ArrayList = New ArrayList()

        For i = 0 To dt.Rows.Count - 1 Step 1
            If dt.Rows(i)("notice_type") = alerttype.ToString Then
                arr.Add(dt.Rows(i)("refuuid") & " " & dt.Rows(i)("notice_type"))
            End If
        Next

        For Each row In dt.Rows
            ' An alert is inserted only when refuuid is non-empty, the row's notice_type differs
            ' from alerttype, and its key is not in arr.
            If row("refuuid") <> "" Then
                If row("notice_type") <> alerttype.ToString Then
                    If arr Is Nothing Then
                        alert_dll.insertAlert("", row("refuuid"), "", "Next service for date vehicle " & row("regno") & " arriving in " & days.ToString & " days on " & row("next_serv_date"), alerttype, WELSALIX3x.currentAdminUUID, "", 1, False)
                    Else
                        If Not arr.Contains(row("refuuid") & " " & alerttype.ToString) Then
                            alert_dll.insertAlert("", row("refuuid"), "", "Next service for date vehicle " & row("regno") & " arriving in " & days.ToString & " days on " & row("next_serv_date"), alerttype, WELSALIX3x.currentAdminUUID, "", 1, False)
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each subfolder of receipt_snapshot is expected to be named as a date. It is deleted
    ''' recursively when it is more than varWebcamSnapDays days old; with a setting of 30, a
    ''' 31-day-old folder goes and a 30-day-old one stays.
    ''' </summary>
    Private Sub deleteWebCamSnapOldPicture()
        If WELSALIXAdmin3x.varWebcamSnapEnabled = True And WELSALIXAdmin3x.varWebcamSnapDays > 0 Then
            ''webcam snapshot enabled and value of days is bigger than zero

            Dim webcamSnapFolder As String = SettingLoc & "receipt_snapshot"
            For Each d In Directory.GetDirectories(webcamSnapFolder)
                ' A folder name that CDate cannot parse, or a delete that fails, is skipped by the
                ' empty Catch and the loop continues with the next folder.
                Try
                    Dim webcamSnapDirDate As Date = CDate(Path.GetFileName(d))
                    Dim numOfDays As Integer = 0

                    numOfDays = DateDiff(DateInterval.Day, webcamSnapDirDate, Now)

                    If numOfDays > WELSALIXAdmin3x.varWebcamSnapDays Then
                        Directory.Delete(d, True)
                    End If
                Catch ex As Exception
                End Try
            Next
        End If
    End Sub
End Class
