' Runs a queue-ticket kiosk form: on load it builds one button per visible row of the qnumber
' table, and each press issues the next number for that queue. Issuing (btn_virtual_Click)
' increments the row's counter, writes a qnumber_hist record with an estimated serve time, can
' collect a phone number, pushes the ticket through clsQueue, and can print the ticket report.
' btn_click, btn2_click and btn3_click let other callers issue tickets without pressing a button.
' Settings from qsett fill the fields that are passed to the printed report. Closing the form is
' password-gated, saves the window placement, and in queue mode hands control back to the login
' form.
Imports System.Data.SqlClient
Imports System.IO
Imports ixlavel
Imports ixlavel.WelsalixOnline

Public Class frmQnum


    ''' <summary>
    ''' Form-level table of qnumber rows. The load handler fills it and the btn_click family loads
    ''' into it as well.
    ''' </summary>
    Dim dt As New DataTable
    ''' <summary>
    ''' Set from qsett.ipclient, where 0 gives False. It becomes the first field of the report data
    ''' string and decides whether the pos_cls cache is loaded.
    ''' </summary>
    Public tcpClient As Boolean
    Dim qnoip As String
    Dim qnoport As Integer
    Dim qbmo_online As Boolean
    ''' <summary>
    ''' Becomes True when the load handler finds no first-time sync and exits the application. Both
    ''' closing handlers then skip the password prompt, the placement save and the return to login.
    ''' </summary>
    Private requireFirstTimeSync As Boolean = False

    ''' <summary>
    ''' Runs only in the queue module. It clears the current user and shows the login form reset,
    ''' refilling the saved credentials only when both username and password are non-empty.
    ''' </summary>
    Private Sub frmQnum_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If Not requireFirstTimeSync Then
            If WELSALIXAdmin3x.varWELSALIXModule = clsAdmin3x.welsalixModule.WELSALIX_Queue Then
                Call WELSALIX3x.clearUser()
                With frmLogin4x
                    .txtStatus.Text = ""
                    .picFP.Image = Nothing
                    .txtPrompt.Text = ""
                    .Show()
                    .txtUserName.Focus()
                    If Not WELSALIXAdmin3x.varAuto_loginUsername = "" And Not WELSALIXAdmin3x.varAuto_loginPassword = "" Then
                        .txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
                        .txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword

                        ' The auto-login timer starts only when auto-login is switched on;
                        ' otherwise the credentials are just prefilled.
                        If WELSALIXAdmin3x.varAuto_loginUse Then
                            .btnCancelAutoLogin.Visible = True
                            .tmAutoLogin.Enabled = True
                            .tmAutoLogin.Start()
                        End If

                    End If
                End With
            End If


        End If


    End Sub
    ''' <summary>
    ''' Issues a ticket for the queue whose qnoid equals the numeric value of btnno, using Val, so a
    ''' non-numeric btnno gives 0. It returns btn_virtual_Click's "number~~copies" string, or ""
    ''' when no row matches.
    ''' </summary>
    Public Function btn_click(ByVal btnno As String, ByVal b_print As Boolean) As String
        Dim curr_sql As String = "SELECT qnoid, sort_order, " & _
                                " COALESCE(prefix,'') as prefix, startno, " & _
                                " COALESCE(format,'0000') as format, " & _
                                " COALESCE(layout,'') as layout, companyid, btntext, " & _
                                " COALESCE(currentno,0) as currentno, currentno_format, COALESCE(servingno,0) as servingno, servingno_format, serving_datetime, " & _
                                " COALESCE(font_size,20) as font_size " & _
                                "FROM qnumber order by sort_order"

        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        cmd = DB.getlzcmd
        cmd.Connection.Open()
        cmd.CommandText = curr_sql
        dr = cmd.ExecuteReader
        ' Loads into the same form-level dt that the load handler fills, rather than into a fresh
        ' table.
        dt.Load(dr)
        dr.Close()
        cmd.Connection.Close()

        Dim i As Integer = 0
        Dim j As Integer = 1
        For Each dtr As DataRow In dt.Rows
            ' The first row whose qnoid matches wins and returns at once; the counter j plays no
            ' part in the match.
            If dtr("qnoid").ToString = Val(btnno) Then
                Dim s As String = btn_virtual_Click(dtr("qnoid"), b_print)
                Return (s)
            End If
            j += 1
        Next

        Return ("")
    End Function

    ''' <summary>
    ''' Issues and prints a ticket for the second row in sort_order. If fewer than two rows are
    ''' found, nothing is issued.
    ''' </summary>
    Public Sub btn2_click()
        Dim curr_sql As String = "SELECT qnoid, sort_order, " & _
                                " COALESCE(prefix,'') as prefix, startno, " & _
                                " COALESCE(format,'0000') as format, " & _
                                " COALESCE(layout,'') as layout, companyid, btntext, " & _
                                " COALESCE(currentno,0) as currentno, currentno_format, COALESCE(servingno,0) as servingno, servingno_format, serving_datetime, " & _
                                " COALESCE(font_size,20) as font_size " & _
                                "FROM qnumber order by sort_order"

        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        cmd = DB.getlzcmd
        cmd.Connection.Open()
        cmd.CommandText = curr_sql
        dr = cmd.ExecuteReader
        dt.Load(dr)
        dr.Close()
        cmd.Connection.Close()

        Dim i As Integer = 0
        Dim j As Integer = 1
        For Each dtr As DataRow In dt.Rows
            If j = 2 Then
                btn_virtual_Click(dtr("qnoid"), True)
                Exit For
            End If
            j += 1
        Next
    End Sub

    ''' <summary>
    ''' Same as btn2_click, but uses the third row in sort_order.
    ''' </summary>
    Public Sub btn3_click()
        Dim curr_sql As String = "SELECT qnoid, sort_order, " & _
                                " COALESCE(prefix,'') as prefix, startno, " & _
                                " COALESCE(format,'0000') as format, " & _
                                " COALESCE(layout,'') as layout, companyid, btntext, " & _
                                " COALESCE(currentno,0) as currentno, currentno_format, COALESCE(servingno,0) as servingno, servingno_format, serving_datetime, " & _
                                " COALESCE(font_size,20) as font_size " & _
                                "FROM qnumber order by sort_order"

        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        cmd = DB.getlzcmd
        cmd.Connection.Open()
        cmd.CommandText = curr_sql
        dr = cmd.ExecuteReader
        dt.Load(dr)
        dr.Close()
        cmd.Connection.Close()

        Dim i As Integer = 0
        Dim j As Integer = 1
        For Each dtr As DataRow In dt.Rows
            If j = 3 Then
                btn_virtual_Click(dtr("qnoid"), True)
                Exit For
            End If
            j += 1
        Next
    End Sub


    ''' <summary>
    ''' Issues the next number for one queue. It returns "formatted~~copies", for example "0042~~1",
    ''' or "" if the qnoid has no row. All database steps share one command and connection, which
    ''' stay open until the history phone update is done.
    ''' </summary>
    Public Function btn_virtual_Click(ByVal qnoid As Integer, ByVal b_print As Boolean) As String
        'get qno and increment in db
        Dim curr_sql As String = "SELECT qnoid, sort_order, " & _
                                " COALESCE(prefix,'') as prefix, startno, " & _
                                " COALESCE(format,'0000') as format, " & _
                                " COALESCE(layout,'') as layout, companyid, btntext, COALESCE(currentno,0) as currentno, currentno_format, " &
                                "COALESCE(servingno,0) as servingno, servingno_format, serving_datetime, COALESCE(font_size,20) as font_size, " &
                                "coalesce(collect_phone, 0) as collect_phone, coalesce(send_sms, 0) as send_sms, coalesce(qnouuid, '') as qnouuid, " &
                                "coalesce(estimate_serve_time, 0) as estimate_serve_time, coalesce(print_copy, 1) as print_copy FROM qnumber where qnoid = " & qnoid
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        cmd = DB.getlzcmd

        Dim prefix As String
        Dim collect_phone As Integer
        Dim send_sms As Integer
        Dim qnouuid As String
        Dim estimate_serve_time As String
        Dim print_copy As Integer

        cmd.Connection.Open()
        cmd.CommandText = curr_sql
        dr = cmd.ExecuteReader

        ' An unknown qnoid closes the reader and connection before returning "", so no counter or
        ' history row is written.
        If Not dr.Read Then
            dr.Close()
            cmd.Connection.Close()
            Return "" 'cannot find the queue number id
        End If

        prefix = dr("prefix")
        Dim currentno As Integer
        Dim qnoformat As String
        Dim servingno As Integer
        Dim layout As String
        Dim btntext As String

        currentno = dr("currentno")
        qnoformat = dr("format")
        servingno = dr("servingno")
        layout = dr("layout")
        collect_phone = dr("collect_phone")
        send_sms = dr("send_sms")
        btntext = dr("btntext")
        qnouuid = dr("qnouuid")
        estimate_serve_time = dr("estimate_serve_time")
        print_copy = dr("print_copy")

        ' Worked example: stored currentno 41 with format "0000" gives 42 and "0042". A null
        ' currentno is coalesced to 0, so the first ticket is 1.
        currentno = currentno + 1
        ' The reader must be closed before the same command runs the UPDATE below.
        dr.Close()
        Dim currentno_formatted As String = currentno.ToString(qnoformat)

        Dim sql As String
        sql = "UPDATE qnumber set currentno = @currentno, currentno_format = @currentno_format where qnoid = @qnoid"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@currentno", currentno)
        cmd.Parameters.AddWithValue("@currentno_format", currentno_formatted)
        cmd.Parameters.AddWithValue("@qnoid", qnoid)
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()

        Dim cateQueue As New clsQueue
        ' The window runs from 00:00:01 to 23:59:59 of today. If parsing fails, the Date is left
        ' at its default value.
        Dim dtymd As String = Date.Now.ToString("yyyy-MM-dd 00:00:01")
        Dim dtymdEnd As String = Date.Now.ToString("yyyy-MM-dd 23:59:59")
        Dim dtStart As Date
        Dim dtEnd As Date
        Date.TryParse(dtymd, dtStart)
        Date.TryParse(dtymdEnd, dtEnd)

        ' The average for today's window is added as minutes to the current time. That result
        ' becomes possible_serve_date in the history row.
        Dim cal_serve_time As Double = cateQueue.cal_average_serve_time(dtStart, dtEnd, qnouuid)
        Dim cal_possible_date As DateTime = DateTime.Now.AddMinutes(cal_serve_time)

        ' A fresh GUID identifies this ticket's history row. The phone update and pushToCloud
        ' locate the ticket by it.
        Dim qno_hist_uuid As String = Guid.NewGuid.ToString()
        sql = "insert into qnumber_hist (qnoid, qno, qno_format, prefix, companyid, qno_hist_uuid, qnouuid, possible_serve_date) values (@qnoid, @qno, @qno_format, @prefix, @companyid, @qno_hist_uuid, @qnouuid, @possible_serve_date)"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@qnoid", qnoid.ToString)
        cmd.Parameters.AddWithValue("@qno", currentno.ToString)
        cmd.Parameters.AddWithValue("@qno_format", currentno_formatted)
        cmd.Parameters.AddWithValue("@prefix", prefix)
        ' A null companyid is stored as an empty string.
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@qno_hist_uuid", qno_hist_uuid)
        cmd.Parameters.AddWithValue("@qnouuid", qnouuid)
        cmd.Parameters.AddWithValue("@possible_serve_date", cal_possible_date.ToString("yyyy-MM-dd HH:mm:ss"))
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()

        Dim inputText As String = ""
        ' Only queues flagged collect_phone = 1 open the input dialog. Its inputText is read after
        ' the modal dialog closes.
        If collect_phone = 1 Then
            frmInput.ShowDialog()
            inputText = frmInput.inputText
        End If

        Dim qno_hist_sqlite As String = ""
        ' A failure in pushToCloud is swallowed. The ticket is still issued, and qno_hist_sqlite
        ' stays "" in the report data.
        Try
            Dim queue As New clsQueue
            qno_hist_sqlite = queue.pushToCloud(qno_hist_uuid, currentno_formatted, qnoid, inputText, btntext, qnouuid, Date.Now())
        Catch ex As Exception

        End Try
        ' The phone is written only when something was entered, and only after the history row
        ' exists.
        If inputText <> "" Then
            sql = "update qnumber_hist set phone = @phone where qno_hist_uuid = @qno_hist_uuid"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@phone", inputText)
            cmd.Parameters.AddWithValue("@qno_hist_uuid", qno_hist_uuid)
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
        End If

        cmd.Connection.Close()

        If b_print = True Then
            Dim repDB As New clsReportDB
            Dim report As DevExpress.XtraReports.UI.XtraReport
            ' The report layout is loaded from the file path stored in the queue row's layout
            ' column.
            report = DevExpress.XtraReports.UI.XtraReport.FromFile(layout, True)

            ' The report receives five values joined by "(^v^)" in fixed order: tcpClient, qnoip,
            ' qnoport, qnoid and the pushToCloud result.
            repDB.setReportDataSource(report, tcpClient.ToString & "(^v^)" & qnoip & "(^v^)" & qnoport.ToString & "(^v^)" & qnoid.ToString & "(^v^)" & qno_hist_sqlite, "", Nothing, "")
            Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(report)

            ' Prints print_copy copies, which default to 1 when the column is null. A value of 0
            ' or less prints nothing, though the number is still issued.
            For i As Integer = 1 To print_copy
                printTool.Print()
            Next
        End If

        Return (currentno_formatted & "~~" & print_copy.ToString)

    End Function

    ''' <summary>
    ''' Attached in the load handler to every generated queue button. It reads the qnoid that was
    ''' stored in the button's Tag and always prints.
    ''' </summary>
    Private Sub btnClick(sender As Object, e As EventArgs)

        Dim qnoid As Integer = sender.tag

        btn_virtual_Click(qnoid, True)

    End Sub

    ''' <summary>
    ''' Closing needs the setting permission: if the password dialog does not authenticate, the
    ''' close is cancelled. Exceptions from the dialog are ignored.
    ''' </summary>
    Private Sub frmQnum_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not requireFirstTimeSync Then


            Try
                frmPassword3x.permission_to_verify = WELSALIX3x.perm_Setting
                Call frmPassword3x.ShowDialog()
                If frmPassword3x.permission_authenticated = False Then
                    e.Cancel = True
                End If
            Catch ex As Exception

            End Try

            ' Runs even when e.Cancel was set above, so the placement is saved on every close
            ' attempt.
            Dim setting As New ixlavel.PosInterface(generalInterfaceFileloc)
            With setting
                .Q_num_pos_x = Me.Left
                .Q_num_pos_y = Me.Top
                .Q_num_win_state = Me.WindowState
                .Q_num_win_width = Me.Width
                .Q_num_win_height = Me.Height
                .saveSetting_Adhoc()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Builds the kiosk screen and reads the queue settings from qsett. Its steps run in a fixed
    ''' order: sync check, background image, optional counter reset, button generation, settings
    ''' read, then restoring the saved window placement.
    ''' </summary>
    Private Sub frmQnum_Load(sender As Object, e As EventArgs) Handles Me.Load
        If WELSALIXAdmin3x.varKioskMode = "kiosk" Then
            Me.ControlBox = False
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        End If


        'check if first time sync have been performed
        Dim isPaymentTypeExist As Boolean = pos_cls.checkIsPaymentTypeExist
        ' Without payment types the first-time sync is treated as not done. The flag is set so
        ' that the closing handlers triggered by Application.Exit do nothing.
        If Not isPaymentTypeExist Then
            clsTopMostMessageBox.Show("", "Please initiate first time sync before use.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            requireFirstTimeSync = True
            Application.Exit()
        End If

        'change background
        If File.Exists(WELSALIXAdmin3x.varQnumBgImg) Then
            Me.BackgroundImage = Image.FromFile(WELSALIXAdmin3x.varQnumBgImg)
        End If

        flowBtns.BackColor = Color.Transparent

        'reset nummber
        frmTopMsgBox.showMsg("Do you want to restart numbering?", True, "Yes", True, "No", True, "", False, 1000, False, True)
        If frmTopMsgBox.clicked = 1 Then
            'yes
            Dim cmdReset As SqlCommand
            cmdReset = DB.getlzcmd
            cmdReset.Connection.Open()
            ' Resets every queue, hidden ones included. With startno 100, the next ticket issued
            ' is 101 because issuing increments before use.
            Dim sqlReset As String = "Update qnumber set currentno = startno"
            cmdReset.CommandText = sqlReset
            cmdReset.ExecuteNonQuery()
            cmdReset.Connection.Close()

        End If


        Dim curr_sql As String = "SELECT qnoid, sort_order, " & _
                                " COALESCE(prefix,'') as prefix, startno, " & _
                                " COALESCE(format,'0000') as format, " & _
                                " COALESCE(layout,'') as layout, companyid, btntext, " & _
                                " COALESCE(currentno,0) as currentno, currentno_format, COALESCE(servingno,0) as servingno, servingno_format, serving_datetime, " & _
                                " COALESCE(font_size,20) as font_size " & _
                                "FROM qnumber where (hide = 0 or hide is null) order by sort_order"

        Dim cmd As SqlCommand
        cmd = DB.getlzcmd
        cmd.Connection.Open()
        Dim dap As SqlDataAdapter
        dap = DB.getlzadp
        dap.SelectCommand.CommandText = curr_sql
        ' Both rows and columns are cleared so that the table holds only the visible rows with
        ' this query's schema.
        dt.Rows.Clear()
        dt.Columns.Clear()
        dap.Fill(dt)


        Dim i As Integer = 0
        Dim j As Integer = 1
        Dim buttonheight As Integer = 0
        For Each dtr As DataRow In dt.Rows
            Dim btn As New Button
            btn.Width = 580
            btn.Height = 80
            Dim fontsize As Integer
            fontsize = dtr("font_size")
            ' Zero or negative font sizes fall back to 20; a null size was already coalesced to 20
            ' in SQL.
            If fontsize <= 0 Then
                fontsize = 20
            End If
            Dim f As Font
            f = New Font("Arial", fontsize, FontStyle.Bold)
            btn.Font = f
            ' Each button adds its 80 px height plus a 15 px gap. With three buttons this is 285,
            ' and the panel height becomes 300.
            buttonheight = buttonheight + btn.Height + 15
            ' Doubling "&" makes the button show a literal ampersand instead of treating it as a
            ' mnemonic marker.
            btn.Text = dtr("btntext").ToString.Replace("&", "&&")
            btn.Tag = dtr("qnoid")
            btn.Name = "queueBtn" & j.ToString
            AddHandler btn.Click, AddressOf btnClick
            flowBtns.Controls.Add(btn)
            j += 1
        Next

        flowBtns.Height = buttonheight + 15
        flowBtns.Width = 600

        Me.WindowState = FormWindowState.Maximized
        ' Centres the panel. For example, a form width of 1920 with the 600 px panel gives x =
        ' 660.
        Me.flowBtns.Location = New Point((Me.Width - Me.flowBtns.Width) / 2, (Me.Height - Me.flowBtns.Height) / 2)


        Dim strSQL As String

        strSQL = "SELECT qnosettid, background, maxwindow, COALESCE(refreshrate,4000) as refreshrate, COALESCE(counterno,1) as counterno, " & _
                 "selected_qnoid, COALESCE(qnoip,'') as qnoip, COALESCE(qnoport,18100) as qnoport, COALESCE(ipclient,0) as ipclient, qbmo_online " & _
                 "FROM qsett"

        cmd.CommandText = strSQL
        Dim dr As SqlDataReader = cmd.ExecuteReader
        If dr.Read Then
            ' A null ipclient, qnoip or qnoport was coalesced in SQL to 0, '' and 18100
            ' respectively.
            tcpClient = If(dr("ipclient") = 0, False, True)
            qnoip = dr("qnoip")
            qnoport = dr("qnoport")
            ' A null qbmo_online converts to "" and Val gives 0, so it reads as offline.
            If Val(dr("qbmo_online").ToString) = 1 Then
                qbmo_online = True
            Else
                qbmo_online = False
            End If
        End If
        dr.Close()
        cmd.Connection.Close()
        If tcpClient = False Then
            ' In non-TCP mode the pos_cls cache is loaded once, only if it has not been loaded
            ' yet.
            If pos_cls.dic_cateuuid_uuid_all Is Nothing Then
                pos_cls.load_cache()
            End If
        End If

        'Load setting
        Dim setting As New ixlavel.PosInterface(generalInterfaceFileloc)
        ' A saved x greater than 0 counts as a stored placement. A window last saved at x of 0 or
        ' less is not restored.
        If setting.Q_num_pos_x > 0 Then
            Me.Left = setting.Q_num_pos_x
            Me.Top = setting.Q_num_pos_y
            Me.WindowState = setting.Q_num_win_state
            Me.Width = setting.Q_num_win_width
            Me.Height = setting.Q_num_win_height
        End If

        ' The online polling timer runs only when qsett marks the queue as online.
        If qbmo_online Then
            tmrCheckOnline.Enabled = True
        End If


    End Sub

    ''' <summary>
    ''' Keeps the button panel centred and the close label 80 px above the bottom edge after every
    ''' resize.
    ''' </summary>
    Private Sub frmQnum_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.flowBtns.Location = New Point((Me.Width - Me.flowBtns.Width) / 2, (Me.Height - Me.flowBtns.Height) / 2)
        lblClose.Location = New Point(0, Height - 80)
    End Sub

    ''' <summary>
    ''' Each tick downloads queue history, but only while the queue_online module returns 1.
    ''' </summary>
    Private Sub tmrCheckOnline_Tick(sender As Object, e As EventArgs) Handles tmrCheckOnline.Tick
        If SN3x.getModule("queue_online") = 1 Then
            Dim tcp As New clsTcpAPI3x
            Call tcp.downloadqnumber_hist()
        End If
    End Sub

    ''' <summary>
    ''' Manual trigger for the same download the online timer performs.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If SN3x.getModule("queue_online") = 1 Then
            Dim tcp As New clsTcpAPI3x
            Call tcp.downloadqnumber_hist()
        End If
    End Sub

    ''' <summary>
    ''' After the setting permission is verified, sends Ctrl+Esc to open the Windows Start menu. In
    ''' kiosk mode the form has no control box, so this is how the shell is reached.
    ''' </summary>
    Private Sub lblWindows_Click(sender As Object, e As EventArgs) Handles lblWindows.Click
        Try
            frmPassword3x.permission_to_verify = WELSALIX3x.perm_Setting
            Call frmPassword3x.ShowDialog()
            If frmPassword3x.permission_authenticated = True Then
                SendKeys.SendWait("^{ESC}")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Goes through FormClosing, so the password gate and placement save still apply.
    ''' </summary>
    Private Sub lblClose_Click(sender As Object, e As EventArgs) Handles lblClose.Click
        Me.Close()
    End Sub

End Class
