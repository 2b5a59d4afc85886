' Runs several tabs of a queue management form: it marks selected queue entries as served,
' maintains a server-side list of animated GIF clips with schedules and play order, and edits a
' few settings. Each server request is a text command of the form name(^|^)payload<EOF>. Fields
' are joined by (^v^), and each video record's subfields by ~~. Every handler sends its command
' through a new clsTCPClient to qnoip and qnoport when tcpClient is set, or through
' clsTcpAPI3x.apiMsg otherwise, then strips the command name and <EOF> from the reply before
' comparing it with "success". After each change the affected grids are reloaded from the server,
' and column layout changes are saved through clsLayoutSetting unless the shared filling flag is
' set.
Imports DevExpress.XtraEditors


Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports System.IO
Imports ixlavel.WelsalixOnline
Imports System.Data.Odbc
Imports System.Drawing.Imaging
Imports DevExpress.XtraGrid.Views.Base
Imports MySql
Imports MySql.Data.MySqlClient
Partial Public Class frmQmng3x
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends one setQueueServed command per selected gvCollect row, carrying counterno, qnoid and
    ''' qno_hist_id; for example counter "3", qnoid 42 and history id "H7" produce
    ''' setQueueServed(^|^)3(^v^)42(^v^)H7&lt;EOF&gt;. Replies are not checked, and the three queue
    ''' grids are reloaded only after every row has been sent.
    ''' </summary>
    Private Sub btnSetDone_Click(sender As System.Object, e As System.EventArgs) Handles btnSetDone.Click
        If gvCollect.SelectedRowsCount > 0 Then
            For i = 0 To gvCollect.SelectedRowsCount - 1
                Dim adminNo As System.Data.DataRow
                ' GetSelectedRows(i) yields a row handle, which GetDataRow turns into the bound
                ' DataRow.
                adminNo = gvCollect.GetDataRow(gvCollect.GetSelectedRows(i))
                Dim qno_format As String = adminNo("qno_format")
                Dim qnoid As Integer = adminNo("qnoid")
                ' These implicit conversions throw if the field is DBNull, so every selected row
                ' must carry qnoid and qno_hist_id.
                Dim qno_hist_id As String = adminNo("qno_hist_id")

                Dim strtodo As String = counterno & "(^v^)" & qnoid.ToString & "(^v^)" & qno_hist_id
                Dim _tcpapi As New clsTcpAPI3x
                Dim cmdString As String = "setQueueServed(^|^)" & strtodo & "<EOF>"
                Dim str As String = ""
                ' The transport is chosen again for each row, so a new client object is created
                ' per selected entry.
                If tcpClient Then
                    Dim tcpMsg As New clsTCPClient(qnoip, qnoport)

                    str = tcpMsg.sendMsg(cmdString)
                Else
                    str = _tcpapi.apiMsg(cmdString)
                End If

            Next

            ' The three filters split history rows by serve_done and serving: in service (0 and
            ' 1), waiting (0 and 0) and done (serve_done 1).
            loadServing(" where ((h.serve_done = 0 and serving = 1)) ")
            loadQhist(" where h.serve_done = 0 and serving = 0 ")
            loadServeDone(" where h.serve_done = 1 ")
        End If
    End Sub

    ''' <summary>
    ''' Saves gvCollect's layout under slot 14 when a column is moved; skipping while filling keeps
    ''' column changes made during grid population from overwriting the user's saved layout.
    ''' </summary>
    Private Sub gvCollect_ColumnPositionChanged(sender As Object, e As System.EventArgs) Handles gvCollect.ColumnPositionChanged
        If filling Then
            Exit Sub
        End If

        Dim lSetting As New clsLayoutSetting(SettingLoc)
        lSetting.saveLayout(gvCollect, 14)
    End Sub

    ''' <summary>
    ''' Same as the position handler, but triggered by resizing a column, and it writes the same
    ''' slot.
    ''' </summary>
    Private Sub gvCollect_ColumnWidthChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvCollect.ColumnWidthChanged
        If filling Then
            Exit Sub
        End If

        Dim lSetting As New clsLayoutSetting(SettingLoc)
        lSetting.saveLayout(gvCollect, 14)
    End Sub

    ''' <summary>
    ''' Data row handles start at 0 and non-data rows have negative handles, so only data rows get a
    ''' one-based number, e.g. handle 0 shows 1.
    ''' </summary>
    Private Sub gvCollect_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvCollect.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    ''' <summary>
    ''' Saves gvGarbage's layout under slot 15 on column moves, skipped while filling.
    ''' </summary>
    Private Sub gvGarbage_ColumnPositionChanged(sender As Object, e As System.EventArgs) Handles gvGarbage.ColumnPositionChanged
        If filling Then
            Exit Sub
        End If

        Dim lSetting As New clsLayoutSetting(SettingLoc)
        lSetting.saveLayout(gvGarbage, 15)
    End Sub

    ''' <summary>
    ''' Saves gvGarbage's layout under slot 15 on column resizes, skipped while filling.
    ''' </summary>
    Private Sub gvGarbage_ColumnWidthChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvGarbage.ColumnWidthChanged
        If filling Then
            Exit Sub
        End If

        Dim lSetting As New clsLayoutSetting(SettingLoc)
        lSetting.saveLayout(gvGarbage, 15)
    End Sub

    ''' <summary>
    ''' Numbers gvGarbage data rows from 1 in the row indicator.
    ''' </summary>
    Private Sub gvGarbage_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvGarbage.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub

    ''' <summary>
    ''' Numbers gvQHist data rows from 1 in the row indicator.
    ''' </summary>
    Private Sub gvQHist_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvQHist.CustomDrawRowIndicator
        If e.RowHandle > -1 Then
            e.Info.DisplayText = e.RowHandle + 1
        End If
    End Sub
    ''' <summary>
    ''' Deletes the database row behind a deleted grid row, keyed on videouuid, with SQL built by
    ''' GenerateSQL.BuildDeleteSQL; when the builder returns an empty string, nothing is executed
    ''' and no connection is opened.
    ''' </summary>
    Private Sub RowDeletingVideoGrid(sender As Object, e As DevExpress.Data.RowDeletingEventArgs)
        Dim _row As DataRowView = e.Row
        Dim _sql As String = GenerateSQL.BuildDeleteSQL(_row.Row, "videouuid", 0)
        Dim _cmd As SqlClient.SqlCommand = DB.getlzcmd
        If _sql <> "" Then
            _cmd.CommandText = _sql
            _cmd.Connection.Open()
            _cmd.ExecuteNonQuery()
            _cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fetches the clip list with getVideoGIFClient, turns the reply into a DataTable through
    ''' getDataTable and binds it to gcVideo. Adding and deleting rows in the view is disabled, so
    ''' only existing rows are edited. btnUp and btnDown treat adjacent rows in this grid as
    ''' neighbours when swapping sequence values.
    ''' </summary>
    Private Sub loadVideoGrid()
        Dim cmdString As String = "getVideoGIFClient<EOF>"
        Dim _tcpapi As New clsTcpAPI3x
        Dim str As String
        If tcpClient Then
            Dim tcpMsg As New clsTCPClient(qnoip, qnoport)

            str = tcpMsg.sendMsg(cmdString)
        Else
            str = _tcpapi.apiMsg(cmdString)
        End If

        Dim dtVideo As New DataTable
        dtVideo = _tcpapi.getDataTable(str)
        gcVideo.DataSource = dtVideo
        gcVideo.RefreshDataSource()
        gvVideo.RefreshData()

        With gvVideo
            .OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False
            .OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
            .ViewCaption = "Customer Group"

            .OptionsView.ShowGroupPanel = False
        End With

        ' Every column starts hidden and absent from the customization form, so only the five
        ' listed fields are shown; other fields such as videouuid stay in the bound rows for the
        ' update handlers.
        For Each column As GridColumn In gvVideo.Columns
            column.Visible = False
            column.OptionsColumn.ShowInCustomizationForm = False
            Select Case column.FieldName
                Case "videoName"
                    column.Visible = True
                    column.Caption = "Video Name"
                Case "scheduleStart"
                    column.Visible = True
                    column.Caption = "Start"
                Case "scheduleOff"
                    column.Visible = True
                    column.Caption = "Off"
                Case "sequence"
                    column.Visible = True
                    column.Caption = "Seq"
                Case "enable"
                    column.Visible = True
                    column.Caption = "Enable"

            End Select

        Next
    End Sub

    ''' <summary>
    ''' Uploads the chosen GIF only when the path is non-empty and the file exists. The whole file
    ''' is sent as base64 together with the name, current admin UUID, local path, start and off
    ''' times to the minute, and the group permission id.
    ''' </summary>
    Private Sub btnUploadGIF_Click(sender As System.Object, e As System.EventArgs) Handles btnUploadGIF.Click
        If txtVideoPath.Text <> "" Then
            If File.Exists(txtVideoPath.Text) Then
                Dim _cmd As SqlClient.SqlCommand = DB.getlzcmd
                _cmd.Connection.Open()
                Dim b() As Byte = File.ReadAllBytes(txtVideoPath.Text)
                ' Base64 grows data by four characters per three bytes, so a file at the 2,500,000
                ' byte limit from btnGetVideo_Click becomes 833,334 groups, or 3,333,336
                ' characters, in the command.
                Dim base64String As String = Convert.ToBase64String(b, 0, b.Length)


                Dim currentGroupPermissionID As String = WELSALIX3x.currentGroupPermissionID

                Dim stringToSend As String = txtVideoName.Text & "(^v^)" &
                                       WELSALIX3x.currentAdminUUID & "(^v^)" &
                                       txtVideoPath.Text & "(^v^)" &
                                       base64String & "(^v^)" &
                                       dtpVideoStart.Value.ToString("yyyy-MM-dd HH:mm") & "(^v^)" &
                                       dtpVideoOff.Value.ToString("yyyy-MM-dd HH:mm") & "(^v^)" &
                                       currentGroupPermissionID
                Dim cmdString As String = "uploadVideoGIFClient(^|^)" & stringToSend & "<EOF>"
                Dim _tcpapi As New clsTcpAPI3x
                Dim str As String
                If tcpClient Then
                    Dim tcpMsg As New clsTCPClient(qnoip, qnoport)

                    str = tcpMsg.sendMsg(cmdString)
                Else
                    str = _tcpapi.apiMsg(cmdString)
                End If
                ' The grid is reloaded before the reply is checked, so it shows the server's list
                ' whether or not the upload succeeded.
                loadVideoGrid()

                ' Removes the echoed command name and terminator, leaving only the status text to
                ' compare.
                str = str.Replace("uploadVideoGIFClient(^|^)", "").Replace("<EOF>", "")

                If str <> "success" Then

                    MsgBox(str, vbOKOnly, "Video")
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Validates a chosen file before filling the name and path fields that btnUploadGIF_Click
    ''' reads.
    ''' </summary>
    Private Sub btnGetVideo_Click(sender As System.Object, e As System.EventArgs) Handles btnGetVideo.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "supported files|*.gif|GIF (*.GIF)|*.GIF"
        If ofd.ShowDialog() = DialogResult.OK AndAlso ofd.FileName <> "" Then
            ' Only the exact extensions ".gif" and ".GIF" pass, so a file ending in ".Gif" is
            ' rejected without a message.
            If Path.GetExtension(ofd.FileName) <> ".gif" And Path.GetExtension(ofd.FileName) <> ".GIF" Then
                Exit Sub
            End If
            Dim finfo As New System.IO.FileInfo(ofd.FileName)
            ' Rejects files over 2,500,000 bytes, which limits how large the base64 upload can
            ' get.
            If finfo.Length > 2500000 Then
                MsgBox("File size too large, please reduce.")
                Exit Sub
            End If
            'animating gif image
            Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(ofd.FileName)
            ' Frames are counted along the image's first frame dimension, which for an animated
            ' GIF is its time axis; more than 200 frames is rejected.
            Dim frameDimension As FrameDimension = New FrameDimension(img.FrameDimensionsList(0))
            Dim frameCount As Integer = img.GetFrameCount(frameDimension)
            If frameCount > 200 Then
                MsgBox("your frame is " & frameCount.ToString & ", please reduce it to less than 200.")
                Exit Sub
            End If
            txtVideoName.Text = Path.GetFileName(ofd.FileName)
            txtVideoPath.Text = ofd.FileName
        End If
    End Sub


    ''' <summary>
    ''' Sends every grid row back in one updateVideoGIFClient command. Each record is
    ''' videouuid~~name~~start~~off~~sequence~~enable~~group permission id, with times to the
    ''' second. Val turns a non-numeric sequence into 0, and enable is sent as "1" or "0".
    ''' </summary>
    Private Sub btnUpdate_Click(sender As System.Object, e As System.EventArgs) Handles btnUpdate.Click
        If gvVideo.RowCount > 0 Then
            Dim dr As DataRow
            Dim str As String = ""
            For i As Integer = 0 To gvVideo.RowCount - 1
                dr = gvVideo.GetDataRow(i)
                Dim videouuid As String = dr("videouuid")
                Dim videoName As String = dr("videoName")
                Dim scheduleStart As Date = dr("scheduleStart")
                Dim scheduleOff As Date = dr("scheduleOff")
                Dim sequence As Integer = Val(dr("sequence").ToString)
                Dim enable As String = If(CBool(dr("enable")), "1", "0")
                Dim currentGroupPermissionID As String = WELSALIX3x.currentGroupPermissionID

                ' The first record gets no leading separator, so two rows produce
                ' "A~~…~~G(^v^)B~~…~~G" rather than a string starting with (^v^).
                If str = "" Then
                    str = videouuid & "~~" & _
                        videoName & "~~" & _
                        scheduleStart.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & _
                        scheduleOff.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & _
                        sequence.ToString & "~~" & _
                        enable & "~~" & _
                        currentGroupPermissionID

                Else
                    str = str & "(^v^)" & videouuid & "~~" & _
                        videoName & "~~" & _
                        scheduleStart.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & _
                        scheduleOff.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & _
                        sequence.ToString & "~~" & _
                        enable & "~~" & _
                        currentGroupPermissionID
                End If

            Next
            Dim cmdString As String = "updateVideoGIFClient(^|^)" & str & "<EOF>"
            Dim _tcpapi As New clsTcpAPI3x
            Dim str2 As String
            If tcpClient Then
                Dim tcpMsg As New clsTCPClient(qnoip, qnoport)

                str2 = tcpMsg.sendMsg(cmdString)
            Else
                str2 = _tcpapi.apiMsg(cmdString)
            End If
            ' The grid is reloaded before the result is shown, so it reflects what the server
            ' stored.
            loadVideoGrid()

            str2 = str2.Replace("updateVideoGIFClient(^|^)", "").Replace("<EOF>", "")
            If str2 = "success" Then
                MsgBox("Data saved.", vbOKOnly, "Video")

            Else
                MsgBox(str2, vbOKOnly, "Video")
            End If


        End If

    End Sub

    ''' <summary>
    ''' Entering this tab sets a default off time for new uploads and refreshes the clip list.
    ''' </summary>
    Private Sub tLayout5_Enter(sender As System.Object, e As System.EventArgs) Handles tLayout5.Enter
        dtpVideoOff.Value = "1/1/2100"
        loadVideoGrid()
    End Sub

    ''' <summary>
    ''' Moves the focused clip up by swapping its sequence value with the row above. Both rows go to
    ''' the server in one update, each with its own fields but the other's sequence. For example, a
    ''' row above with sequence 2 and a focused row with sequence 3 are sent with 3 and 2.
    ''' </summary>
    Private Sub btnUp_Click(sender As System.Object, e As System.EventArgs) Handles btnUp.Click
        If gvVideo.RowCount > 0 Then

            Dim _cmd As SqlClient.SqlCommand = DB.getlzcmd
            _cmd.Connection.Open()

            Dim dr As DataRow = gvVideo.GetFocusedDataRow


            ' GetFocusedDataRow returns Nothing when no data row is focused, so nothing is sent in
            ' that case.
            If dr Is Nothing Then
                Exit Sub
            End If
            Dim rIndex As Integer = gvVideo.FocusedRowHandle
            'videouuid, videoName, scheduleStart, scheduleOff, sequence, enable
            Dim videouuid As String = dr("videouuid")
            ' The top row has nothing above it, so only the reload and refocus below run for it.
            If rIndex <> 0 Then
                ' drUp
                Dim drUp As DataRow = gvVideo.GetDataRow(rIndex - 1)

                Dim sequenceUp As Integer = drUp("sequence")
                Dim videouuidUp As String = drUp("videouuid")
                Dim videoNameUp As String = drUp("videoName")
                Dim scheduleStartUp As Date = drUp("scheduleStart")
                Dim scheduleOffUp As Date = drUp("scheduleOff")
                Dim enableUp As String = If(CBool(drUp("enable")), "1", "0")

                'dr
                Dim drdown As DataRow = gvVideo.GetDataRow(rIndex)
                Dim sequencedown As Integer = drdown("sequence")
                Dim videouuiddown As String = drdown("videouuid")
                Dim videoNamedown As String = drdown("videoName")
                Dim scheduleStartdown As Date = drdown("scheduleStart")
                Dim scheduleOffdown As Date = drdown("scheduleOff")
                Dim enabledown As String = If(CBool(drdown("enable")), "1", "0")
                Dim currentGroupPermissionID As String = WELSALIX3x.currentGroupPermissionID
                Dim drDownString2 As String = ""
                Dim drUpString2 As String = ""

                ' The row above is sent with the focused row's sequence.
                drUpString2 = videouuidUp & "~~" & _
                    videoNameUp & "~~" & _
                        scheduleStartUp.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & _
                        scheduleOffUp.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & _
                        sequencedown.ToString & "~~" & _
                    enableUp & "~~" & _
                        currentGroupPermissionID

                ' The focused row is sent with the upper row's sequence, which completes the swap.
                drDownString2 = videouuiddown & "~~" & _
                    videoNamedown & "~~" & _
                        scheduleStartdown.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & _
                        scheduleOffdown.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & _
                        sequenceUp.ToString & "~~" & _
                        enabledown & "~~" & _
                        currentGroupPermissionID

                Dim str2 As String = drUpString2 & "(^v^)" & drDownString2

                Dim cmdString As String = "updateVideoGIFClient(^|^)" & str2 & "<EOF>"
                Dim _tcpapi As New clsTcpAPI3x
                Dim str As String
                If tcpClient Then
                    Dim tcpMsg As New clsTCPClient(qnoip, qnoport)

                    str = tcpMsg.sendMsg(cmdString)
                Else
                    str = _tcpapi.apiMsg(cmdString)
                End If

                str = str.Replace("updateVideoGIFClient(^|^)", "").Replace("<EOF>", "")
                ' On success nothing is shown; any other reply text is shown to the user.
                If str = "success" Then

                Else

                    MsgBox(str, vbOKOnly, "Video")
                End If

            End If
            ' After the reload the rows come back in the server's order, so focus is found again
            ' by videouuid and follows the moved clip.
            loadVideoGrid()

            For ii As Integer = 0 To gvVideo.RowCount - 1
                Dim drCheck As DataRow = gvVideo.GetDataRow(ii)
                Dim videouuidcheck As String = drCheck("videouuid")
                If videouuidcheck = videouuid Then
                    gvVideo.FocusedRowHandle = ii
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Mirror of btnUp_Click: swaps the focused row's sequence with the row below. Here drUpString2
    ''' holds the lower row with the focused row's sequence. For example, a focused row with
    ''' sequence 3 and a lower row with sequence 4 are sent as the lower row with 3 and the focused
    ''' row with 4.
    ''' </summary>
    Private Sub btnDown_Click(sender As System.Object, e As System.EventArgs) Handles btnDown.Click
        If gvVideo.RowCount > 0 Then

            Dim _cmd As SqlClient.SqlCommand = DB.getlzcmd
            _cmd.Connection.Open()

            Dim dr As DataRow = gvVideo.GetFocusedDataRow


            If dr Is Nothing Then
                Exit Sub
            End If
            Dim rIndex As Integer = gvVideo.FocusedRowHandle

            Dim videouuid As String = dr("videouuid")
            ' The last row has nothing below it, so only the reload and refocus run for it.
            If rIndex < gvVideo.RowCount - 1 Then
                Dim drdown As DataRow = gvVideo.GetDataRow(rIndex + 1)
                Dim sequencedown As Integer = drdown("sequence")
                Dim videouuiddown As String = drdown("videouuid")
                Dim videoNamedown As String = drdown("videoName")
                Dim scheduleStartdown As Date = drdown("scheduleStart")
                Dim scheduleOffdown As Date = drdown("scheduleOff")
                Dim sequencedown1 As Integer = Val(drdown("sequence").ToString)
                Dim enabledown As String = If(CBool(drdown("enable")), "1", "0")
                ' dr
                Dim drUp As DataRow = gvVideo.GetDataRow(rIndex)

                Dim sequenceUp As Integer = drUp("sequence")
                Dim videouuidUp As String = drUp("videouuid")
                Dim videoNameUp As String = drUp("videoName")
                Dim scheduleStartUp As Date = drUp("scheduleStart")
                Dim scheduleOffUp As Date = drUp("scheduleOff")
                Dim sequenceup1 As Integer = Val(drUp("sequence").ToString)
                Dim enableUp As String = If(CBool(drUp("enable")), "1", "0")

                Dim currentGroupPermissionID As String = WELSALIX3x.currentGroupPermissionID
                Dim drDownString2 As String = ""
                Dim drUpString2 As String = ""

                drUpString2 = videouuiddown & "~~" & _
                    videoNamedown & "~~" & _
                        scheduleStartdown.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & _
                        scheduleOffdown.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & _
                        sequenceUp.ToString & "~~" & _
                    enabledown & "~~" & _
                        currentGroupPermissionID

                ' The focused row takes the lower row's sequence.
                drDownString2 = videouuidUp & "~~" & _
                    videoNameUp & "~~" & _
                        scheduleStartUp.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & _
                        scheduleOffUp.ToString("yyyy-MM-dd HH:mm:ss") & "~~" & _
                        sequencedown.ToString & "~~" & _
                        enableUp & "~~" & _
                        currentGroupPermissionID

                Dim str2 As String = drUpString2 & "(^v^)" & drDownString2

                Dim cmdString As String = "updateVideoGIFClient(^|^)" & str2 & "<EOF>"
                Dim _tcpapi As New clsTcpAPI3x
                Dim str As String
                If tcpClient Then
                    Dim tcpMsg As New clsTCPClient(qnoip, qnoport)

                    str = tcpMsg.sendMsg(cmdString)
                Else
                    str = _tcpapi.apiMsg(cmdString)
                End If

                str = str.Replace("updateVideoGIFClient(^|^)", "").Replace("<EOF>", "")
                ' As in btnUp_Click, only a non-success reply is reported.
                If str = "success" Then

                Else

                    MsgBox(str, vbOKOnly, "Video")
                End If

            End If
            loadVideoGrid()


            ' Restores focus to the moved clip by matching its videouuid in the reloaded grid.
            For ii As Integer = 0 To gvVideo.RowCount - 1
                Dim drCheck As DataRow = gvVideo.GetDataRow(ii)
                Dim videouuidcheck As String = drCheck("videouuid")
                If videouuidcheck = videouuid Then
                    gvVideo.FocusedRowHandle = ii
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Opens an online video-to-GIF conversion page in the default browser.
    ''' </summary>
    Private Sub Label14_Click(sender As System.Object, e As System.EventArgs) Handles Label14.Click

        Process.Start("https://ezgif.com/video-to-gif")
    End Sub

    ''' <summary>
    ''' Opens an online GIF optimizing page to help files meet the size and frame limits.
    ''' </summary>
    Private Sub Label18_Click(sender As Object, e As System.EventArgs) Handles Label18.Click

        Process.Start("https://ezgif.com/optimize")
    End Sub

    ''' <summary>
    ''' Opens an online GIF maker page in the default browser.
    ''' </summary>
    Private Sub Label20_Click(sender As Object, e As System.EventArgs) Handles Label20.Click

        Process.Start("https://ezgif.com/maker")
    End Sub

    ''' <summary>
    ''' Saves gvQHist's layout under slot 16 on column moves, skipped while filling.
    ''' </summary>
    Private Sub gvQHist_ColumnPositionChanged(sender As Object, e As System.EventArgs) Handles gvQHist.ColumnPositionChanged
        If filling Then
            Exit Sub
        End If

        Dim lSetting As New clsLayoutSetting(SettingLoc)
        lSetting.saveLayout(gvQHist, 16)
    End Sub

    ''' <summary>
    ''' Saves gvQHist's layout under slot 16 on column resizes, skipped while filling.
    ''' </summary>
    Private Sub gvQHist_ColumnWidthChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvQHist.ColumnWidthChanged
        If filling Then
            Exit Sub
        End If

        Dim lSetting As New clsLayoutSetting(SettingLoc)
        lSetting.saveLayout(gvQHist, 16)
    End Sub

    ''' <summary>
    ''' Reloads only the waiting list (not served, not serving).
    ''' </summary>
    Private Sub btnRefresh2_Click(sender As Object, e As EventArgs) Handles btnRefresh2.Click
        loadQhist(" where h.serve_done = 0 and serving = 0 ")
    End Sub

    ''' <summary>
    ''' Reloads the waiting list and the clip list together.
    ''' </summary>
    Private Sub btnRefresh5_Click(sender As Object, e As EventArgs) Handles btnRefresh5.Click
        loadQhist(" where h.serve_done = 0 and serving = 0 ")
        loadVideoGrid()
    End Sub

    ''' <summary>
    ''' Fills and opens the settings popup. The manual print flag comes straight from the first
    ''' qsett row, and the barcode printer name is shown only when the prt11.vxd file exists under
    ''' SettingLoc.
    ''' </summary>
    Private Sub PESettings_Click(sender As Object, e As EventArgs) Handles PESettings.Click

        With FPSettings.Options
            ' Places the popup to the left of the button with a 10 pixel gap, e.g. button X 500
            ' and popup width 300 give X 190, top-aligned with the button.
            .Location = New System.Drawing.Point(PESettings.Location.X - 10 - FPSettings.Width, PESettings.Location.Y)

        End With


        Dim da As SqlClient.SqlDataAdapter = DB.getlzadp
        Dim dt As New DataTable
        ' Coalesce turns a NULL flag into 0, so a missing value shows as unchecked.
        da.SelectCommand.CommandText = "select coalesce(manualInsPrint, 0) as manualInsPrint from qsett"
        da.Fill(dt)
        If dt.Rows.Count > 0 Then
            ' Any non-zero value counts as checked; an empty qsett leaves the box unchecked.
            chkManualInsPrint.Checked = If(dt(0)("manualInsPrint") = 0, False, True)
        Else
            chkManualInsPrint.Checked = False
        End If

        If File.Exists(SettingLoc & "\prt11.vxd") Then
            txtBarcodePrinter.Text = WELSALIXAdmin3x.getQueueNoPrinter.PrinterName
        End If

        FPSettings.ShowPopup()

    End Sub

    ''' <summary>
    ''' Writes the checkbox as '1' or '0' to manualInsPrint, then saves the remaining settings
    ''' through WELSALIXAdmin3x.saveSetting_Adhoc and confirms with a top-most message box.
    ''' </summary>
    Private Sub SBtnSave_Click(sender As Object, e As EventArgs) Handles SBtnSave.Click
        Dim cmd As SqlClient.SqlCommand = DB.getlzcmd
        cmd.Connection.Open()
        ' The update has no WHERE clause, so it sets the flag on every qsett row, matching the
        ' read in PESettings_Click, which takes the first row.
        cmd.CommandText = "update qsett set manualInsPrint = '" & If(chkManualInsPrint.Checked, "1", "0") & "'"
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)

        clsTopMostMessageBox.Show("", "Setting saved.", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
