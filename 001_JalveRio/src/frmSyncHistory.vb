' Shows the last 30 days of sync history for the current company in a grid, and runs database
' synchronisation on a background thread. Both sync buttons follow the same path: back up the
' local database file, check for internet, load the dont_sync table into a shared global, stop if
' the cloud service has expired, read the syncdb step list, then pass it to databaseSync3x on a
' new thread. The tSync timer polls that thread and animates whichever button started it, as
' recorded in btnclick. When the thread stops, tSync restores the buttons and either offers a
' shutdown or a restart notice. Timer1 starts an automatic sync by clicking the full-sync button
' once and disabling the form, which tSync later re-enables and closes.
Imports System.Data.SqlClient
Imports System.IO
Public Class frmSyncHistory
    ''' <summary>
    ''' Background sync thread, Nothing until the first sync. Its ThreadState blocks a second sync,
    ''' tells tSync_Tick when work is done, and stops btnClose from closing the form mid-sync.
    ''' </summary>
    Private dbsync As Threading.Thread
    ''' <summary>
    ''' Button colour saved before tSync starts recolouring it, and put back once the thread stops.
    ''' </summary>
    Private oldBackColor As Color
    ''' <summary>
    ''' True only when Timer1 started the sync and auto-sync shutdown is enabled. It decides which
    ''' shutdown setting tSync_Tick checks, and it is cleared on load and after the shutdown prompt.
    ''' </summary>
    Private shutDownAfterAutoSync As Boolean
    ''' <summary>
    ''' Which button started the current sync: 0 none, 1 full sync, 2 sync changes. tSync_Tick uses
    ''' it to choose which button to animate and restore.
    ''' </summary>
    Dim btnclick As Integer = 0


    ''' <summary>
    ''' Applies the global top-most setting and appends the version name to the title before filling
    ''' the grid.
    ''' </summary>
    Private Sub frmContactPrepaidHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = Me.Text & setVersionName(Me.Text)

        loadSyncHistory()
    End Sub

    Private Sub loadSyncHistory()
        Dim data As New DataTable
        Dim tCurDate As Date = Date.Now.ToString
        ' The cutoff is exactly 30 days before now, so a load at 10:00 on the 31st of a month
        ' shows entries from 10:00 on the 1st onward.
        Dim span As New TimeSpan(30, 0, 0, 0)
        Dim tLastDate As Date = tCurDate.Subtract(span)

        '<---------- get sync_history --------->
        Dim sql As String = "select sync_history_time, sync_history_desc from sync_history where companyid = @companyid" & _
                        " and sync_history_time >= @lastdate order by sync_history_time desc;"

        Dim adp As SqlDataAdapter = getAdp(sql)
        ' A missing company id is sent as an empty string, because a parameter whose value is
        ' Nothing is not sent to the server at all.
        adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        ' The cutoff goes to the server as sortable 24-hour text, while the grid below displays
        ' times on a 12-hour clock with AM/PM.
        adp.SelectCommand.Parameters.AddWithValue("@lastdate", tLastDate.ToString("yyyy-MM-dd HH:mm:ss"))
        adp.Fill(data)

        '<---------- assign to grid view control ------->
        gcSyncHistory.DataSource = data
        gcSyncHistory.RefreshDataSource()
        gvSyncHistory.RefreshData()

        '<-------- grid view properties -------->
        gvSyncHistory.OptionsView.ShowAutoFilterRow = True

        ' Columns are looked up by name after binding, so these names must match the select list
        ' above.
        gvSyncHistory.Columns("sync_history_time").Width = 150
        gvSyncHistory.Columns("sync_history_time").Caption = "Time"
        gvSyncHistory.Columns("sync_history_time").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        gvSyncHistory.Columns("sync_history_time").DisplayFormat.FormatString = "yyyy-MM-dd hh:mm:ss tt"
        ' Contains lets the auto filter row match partial text, such as part of a time or
        ' description.
        gvSyncHistory.Columns("sync_history_time").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        gvSyncHistory.Columns("sync_history_time").OptionsColumn.FixedWidth = True

        gvSyncHistory.Columns("sync_history_desc").Caption = "Description"
        gvSyncHistory.Columns("sync_history_desc").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' Every load clears the auto-sync flag, so a later manual sync uses the manual shutdown
        ' setting.
        shutDownAfterAutoSync = False
    End Sub

    ' draw row indicator as number
    Private Sub gvSyncHistory_CustomDrawRowIndicator(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles gvSyncHistory.CustomDrawRowIndicator
        ' Negative handles belong to non-data rows, so only data rows are numbered, starting from
        ' 1 for handle 0.
        If e.RowHandle > -1 Then
            e.Info.DisplayText = (e.RowHandle + 1)
        End If
    End Sub

    '<--------- sync --------->
    Public Sub p_btns_btnSync_Click(ByVal sender As Object, ByVal e As EventArgs) Handles p_btns_btnSync.Click
        ' The wait form locks this form while the checks below run; the no-internet and expiry
        ' exits close it again.
        DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False, DevExpress.XtraSplashScreen.ParentFormState.Locked)

        '<--------- prevent clicking many time consecutive --------->
        If (Not dbsync Is Nothing) AndAlso dbsync.ThreadState = Threading.ThreadState.Running Then
            Dim omgbox As New frmTopMsgBox
            omgbox.showMsg("Another sync is in progress.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Return
        End If

        oldBackColor = p_btns_btnSync.BackColor
        btnclick = 1

        '<--------- make backup --------->
        Dim finfo As New FileInfo(sqlceLoc_raw)
        ' The current second divided by 10 and rounded gives a slot from 0 to 6. For example,
        ' second 37 gives 3.7, which rounds to 4, so the file is named like Mon_4.bck. Overwrite
        ' is on, so each weekday-and-slot file is replaced.
        Dim num As Integer = Val(Date.Now.ToString("ss")) / 10
        Dim bckFileName As String = Date.Now.ToString("ddd") & "_" & num.ToString & ".bck"
        ' The backup is made before the internet check, so it exists even when no sync follows.
        finfo.CopyTo(DBloc & bckFileName, True)

        If Not generalFile.checkInternet() Then
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
            MessageBox.Show("No internet detected, please check your internet connection.", "No Internet", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        '<---------- get sqlServer password --------->
        generalFile.getMysqlPassword()
        ' isSynchronizing stays true until tSync_Tick sees the thread stopped.
        isSynchronizing = True

        '<-------- get client's dont sync list -------->
        Dim dtdontsync As New DataTable
        Dim dontsyncadp As SqlDataAdapter = DB.getlzadp
        dontsyncadp.SelectCommand.CommandText = "Select * from dont_sync"
        dontsyncadp.Fill(dtdontsync)
        ' Stored in a shared global so the sync code can read which items to skip.
        WELSALIX3x.dtDontSync = dtdontsync

        If WELSALIX3x.expirydate <= Now Then
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
            Dim omgbox As New frmTopMsgBox
            omgbox.showMsg("Sync failed due to cloud service has expired.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Return
        End If

        '<---------- set syncdb --------->
        Dim sqlcmd As SqlCommand = getCmd()
        ' Has no WHERE clause, so every syncdb row gets the new start time, an empty last_hash and
        ' sync_status 0. This makes every step run again, which btnSyncChanges does not do.
        sqlcmd.CommandText = "Update syncdb set startsync='" & Now.ToString("yyyy-MM-dd hh:mm:ss") & "', last_hash='',  sync_status = 0"
        sqlcmd.Connection.Open()
        sqlcmd.ExecuteNonQuery()

        sqlcmd.CommandText = "delete from sync_sequence"
        sqlcmd.ExecuteNonQuery()

        '<---------- get syncdb --------->
        Dim syncdb_sql As String = "select stepno, label, function_name, sync_status, lastsync from syncdb"
        syncdb_sql = ixlavel.tsql_mysql.t_my_select(syncdb_sql)
        sqlcmd.CommandText = syncdb_sql
        ' The query text is first passed through t_my_select. The rows are then loaded into a
        ' DataTable before the connection closes, so the thread gets a disconnected copy.
        Dim syncDBreader As SqlDataReader = sqlcmd.ExecuteReader
        Dim dtsyncdb As New DataTable
        dtsyncdb.Load(syncDBreader)
        sqlcmd.Connection.Close()

        '<----------- prepare to sync ---------->
        dbsync = New Threading.Thread(Sub() databaseSync3x(dtsyncdb, False))
        dbsync.Start()
        tSync.Start()
    End Sub

    Private Sub tSync_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tSync.Tick
        ' Static keeps the colour index between ticks so the button cycles through tcolorLight.
        Static i As Integer = 0
        If i = UBound(tcolorLight) Then i = 0
        If btnclick = 1 Then
            p_btns_btnSync.Text = tLabel
            p_btns_btnSync.BackColor = ColorTranslator.FromHtml(tcolorLight(i))
        ElseIf btnclick = 2 Then
            btnSyncChanges.Text = tLabel
            btnSyncChanges.BackColor = ColorTranslator.FromHtml(tcolorLight(i))
        End If
        DevExpress.XtraSplashScreen.SplashScreenManager.Default.SetWaitFormDescription(tLabel)
        i += 1

        ' Completion is found by polling on the UI thread, so this block runs once per sync and
        ' then stops the timer.
        If dbsync.ThreadState = Threading.ThreadState.Stopped Then
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
            ' The buttons are re-enabled only when the user holds that permission.
            If Not WELSALIX3x.getPermission("201207181547") Then
                Me.p_btns_btnSync.Enabled = False
                btnSyncChanges.Enabled = False
            Else
                Me.p_btns_btnSync.Enabled = True
                btnSyncChanges.Enabled = True
            End If

            If btnclick = 1 Then
                p_btns_btnSync.BackColor = oldBackColor
            ElseIf btnclick = 2 Then
                btnSyncChanges.BackColor = oldBackColor
            End If

            tSync.Stop()
            ' A manual sync checks varShutDownAfterSync, and an automatic one checks
            ' varShutDownAfterAutoSync. For example, a Timer1 sync with auto-shutdown on matches
            ' the second clause.
            If (WELSALIXAdmin3x.varShutDownAfterSync And Not shutDownAfterAutoSync) Or _
                (WELSALIXAdmin3x.varShutDownAfterAutoSync And shutDownAfterAutoSync) Then
                shutDownAfterAutoSync = False
                Dim omgBox As New frmTopMsgBox
                omgBox.Label1.Visible = True
                ' The prompt closes itself after 10 seconds.
                omgBox.Timer_autooff.Interval = 10000
                omgBox.Timer_autooff.Enabled = True
                omgBox.Button1.Text = "Cancel"
                omgBox.Button1.Visible = True
                omgBox.Button2.Text = "Shutdown Now"
                omgBox.Button2.Visible = True
                omgBox.Label1.Text = "Shutting down in 10 seconds, click cancel if you would like to continue your work "
                omgBox.ShowDialog()

                ' Unless the prompt reports clicked = 1, a shutdown in one second is requested and
                ' the main forms are closed.
                If omgBox.clicked <> 1 Then
                    Process.Start("shutdown", "-s -t 01")
                    frmPOS25x.Close()
                    frmLogin3x.Close()
                End If
            Else
                If WELSALIXAdmin3x.varKioskMode = "window" And Not WELSALIXAdmin3x.varNeverShowMsgRestartToLoadNewData Then
                    Dim OMGbox As New frmTopMsgBox
                    OMGbox.Label1.Text = "Please restart this application to load new data."
                    OMGbox.Label1.Visible = True
                    OMGbox.Timer_autooff.Interval = 1500
                    ' Auto-close is off here, so the notice waits for the user.
                    OMGbox.Timer_autooff.Enabled = False
                    OMGbox.Button1.Visible = True
                    OMGbox.Button1.Text = "Ok"
                    OMGbox.chkBox1.Visible = True
                    OMGbox.chkBox1.Text = "Do not show this message again"
                    OMGbox.ShowDialog()

                    If OMGbox.chkBox1.Checked Then
                        WELSALIXAdmin3x.varNeverShowMsgRestartToLoadNewData = True
                        ' Saves the "do not show again" choice so it lasts beyond this session.
                        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, WELSALIX3x.currentAdminUUID, False)
                    End If
                End If

                ' Only Timer1 disables the form, so an automatic sync closes the form once it
                ' finishes.
                If Me.Enabled = False Then
                    Me.Enabled = True
                    Me.Close()
                End If
            End If

            isSynchronizing = False
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing is allowed when no sync has run or the thread has stopped. Running shows a
        ' warning, and any other thread state does nothing.
        If dbsync Is Nothing Then
            Me.Close()
        ElseIf dbsync.ThreadState = Threading.ThreadState.Running Then
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Synchronizing, cannot exit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf dbsync.ThreadState = Threading.ThreadState.Stopped Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Entry point for an automatic sync. It runs once because the timer stops itself.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If WELSALIXAdmin3x.varShutDownAfterAutoSync Then
            shutDownAfterAutoSync = True
        End If

        ' PerformClick runs the full-sync handler straight away, after shutDownAfterAutoSync has
        ' been set.
        Me.p_btns_btnSync.PerformClick()
        Me.Timer1.Stop()
        ' The disabled form marks this run as automatic for tSync_Tick.
        Me.Enabled = False
    End Sub

    ''' <summary>
    ''' Same steps as a full sync, except syncdb is not reset and sync_sequence is not cleared, so
    ''' existing step statuses carry over.
    ''' </summary>
    Private Sub btnSyncChanges_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSyncChanges.Click
        DevExpress.XtraSplashScreen.SplashScreenManager.ShowForm(Me, GetType(WaitForm), True, True, False, DevExpress.XtraSplashScreen.ParentFormState.Locked)

        '<--------- prevent clicking many time consecutive --------->
        If (Not dbsync Is Nothing) AndAlso dbsync.ThreadState = Threading.ThreadState.Running Then
            Dim omgbox As New frmTopMsgBox
            omgbox.showMsg("Another sync is in progress.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Return
        End If

        oldBackColor = p_btns_btnSync.BackColor
        btnclick = 2

        '<--------- make backup --------->
        Dim finfo As New FileInfo(sqlceLoc_raw)
        Dim num As Integer = Val(Date.Now.ToString("ss")) / 10
        Dim bckFileName As String = Date.Now.ToString("ddd") & "_" & num.ToString & ".bck"
        finfo.CopyTo(DBloc & bckFileName, True)

        If Not generalFile.checkInternet() Then
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
            MessageBox.Show("No internet detected, please check your internet connection.", "No Internet", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        '<---------- get sqlServer password --------->
        generalFile.getMysqlPassword()
        isSynchronizing = True

        '<-------- get client's dont sync list -------->
        Dim dtdontsync As New DataTable
        Dim dontsyncadp As SqlDataAdapter = DB.getlzadp
        dontsyncadp.SelectCommand.CommandText = "Select * from dont_sync"
        dontsyncadp.Fill(dtdontsync)
        WELSALIX3x.dtDontSync = dtdontsync

        If WELSALIX3x.expirydate <= Now Then
            DevExpress.XtraSplashScreen.SplashScreenManager.CloseForm(False)
            Dim omgbox As New frmTopMsgBox
            omgbox.showMsg("Sync failed due to cloud service has expired.", True, "Ok", True, "", False, "", False, 1300, False, True)
            Return
        End If

        '<---------- get syncdb --------->
        Dim sqlcmd As SqlCommand = getCmd()
        ' Rows with a lower sync_status come first, then by step number and last sync time.
        Dim syncdb_sql As String = "select stepno, label, function_name, sync_status, lastsync from syncdb order by sync_status, stepno, lastsync"
        syncdb_sql = ixlavel.tsql_mysql.t_my_select(syncdb_sql)
        sqlcmd.CommandText = syncdb_sql
        sqlcmd.Connection.Open()
        Dim syncDBreader As SqlDataReader = sqlcmd.ExecuteReader
        Dim dtsyncdb As New DataTable
        dtsyncdb.Load(syncDBreader)

        sqlcmd.Connection.Close()

        '<----------- prepare to sync ---------->
        dbsync = New Threading.Thread(Sub() databaseSync3x(dtsyncdb, False))
        dbsync.Start()
        tSync.Start()
    End Sub

End Class
