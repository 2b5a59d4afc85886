' Hosts the application's startup and navigation as a kiosk window that is full-screen in kiosk
' mode and shrunk to zero size otherwise. Load checks, when this machine is itself the database
' server, that a backup task exists, updates the secondary and tertiary databases, and starts
' socket listeners for licensed modules. Shown opens the login dialog, after which openForm chains
' modal forms picked through frm2show. Closing sets pos_close so no further login is offered,
' exits the application once, then removes runner.txt and stops the listeners.
Imports ixlavel
Partial Public Class frmKioskControl
    Dim pEnc As New WelsalixTripleDes("REPLACE_WITH_24CHAR_KEY_", "IV_8CHAR", Security.Cryptography.CipherMode.CBC, Security.Cryptography.PaddingMode.Zeros)
    Dim ac As AsynchronousSocketListener  'for xpresswaiter or KOT object notification
    Dim os As AsynchronousSocketListener  'for orderstation to push data to Bmobile forms
    ''' <summary>
    ''' Read only by openForm, which resets it to empty before showing any form, so each value is
    ''' acted on once.
    ''' </summary>
    Public frm2show As String = ""
    ''' <summary>
    ''' Guards FormClosing so the exit sequence runs only once.
    ''' </summary>
    Dim exitCalled As Boolean = False

    ''' <summary>
    ''' Either listener may be Nothing when its module was not enabled in Load; errors here are
    ''' swallowed so closing always completes.
    ''' </summary>
    Private Sub frmKioskControl_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim runnerfile As String = SettingLoc & "runner.txt"
            If IO.File.Exists(runnerfile) Then IO.File.Delete(runnerfile)
            If ac IsNot Nothing Then
                ac.readdone = True
                ac.runListener = False
            End If
            If os IsNot Nothing Then
                os.readdone = True
                os.runListener = False
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub frmKioskControl_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Application.Exit closes this form again (Mono raises FormClosing once more); the second time there is nothing to do.
        If exitCalled Then Exit Sub
        exitCalled = True
        ' Set before exiting so Shown and openForm see it and do not reopen the login dialog.
        pos_close = True
        Application.Exit()
    End Sub

    Private Sub frmKioskControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' The backup check is skipped for LocalDB servers and when the general settings file is
        ' missing.
        If Not WELSALIXAdmin3x.varServerIP.ToLower.Contains("localdb") And IO.File.Exists(generalSettingFileloc) Then
            Dim hostname As String = String.Empty
            Dim strHostName As String = System.Net.Dns.GetHostName()
            Dim iphe As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(strHostName)
            Dim blnFoundInternalIP As Boolean = False
            For Each ipheal As System.Net.IPAddress In iphe.AddressList
                If (ipheal.AddressFamily = Net.Sockets.AddressFamily.InterNetwork) Then
                    hostname = ipheal.ToString
                    If hostname = WELSALIXAdmin3x.varServerIP Then blnFoundInternalIP = True
                End If
            Next
            If WELSALIXAdmin3x.varServerIP.ToLower = "localhost" Or WELSALIXAdmin3x.varServerIP = "127.0.0.1" Or blnFoundInternalIP = True Then
                'check if correct backup setting is setup
                Dim taskservice = New Microsoft.Win32.TaskScheduler.TaskService()
                Dim searchFilter As System.Text.RegularExpressions.Regex = Nothing
                ' Collects scheduled tasks with no name filter.
                Dim Tasks As Microsoft.Win32.TaskScheduler.Task() = taskservice.FindAllTasks(searchFilter, False)
                Dim toShowMSG As Boolean = False
                For Each tsk As Microsoft.Win32.TaskScheduler.Task In Tasks
                    ' Only the first action of each task is checked; any action text containing
                    ' "sqlcmd", in any case, counts as a backup task.
                    Dim taskaction As String = tsk.Definition.Actions.Item(0).ToString
                    If taskaction.ToLower.Contains("sqlcmd") Then
                        toShowMSG = True
                    End If
                Next
                If toShowMSG = False Then
                    Dim TopMsgBox As New frmTopMsgBox
                    TopMsgBox.showMsg("No backup task scheduler detected, please create backup task scheduler at server first, application will now exit.", True, "OK", True, "", False, "", False, 1500, False, True)
                    Application.Exit()
                End If
            End If
        End If
        If Not IO.Directory.Exists(SettingLoc & "\tempPDF") Then IO.Directory.CreateDirectory(SettingLoc & "\tempPDF")
        ' Only a LocalDB server has a login to create; the settings form is not made for nothing.
        If WELSALIXAdmin3x.varServerIP.ToUpper.Contains("LOCALDB") Then frmSetting3x.createLocalDBUsername()

        ' Settings are loaded before the database updates below.
        lzSett = New clsLzSetting(lzSettingFile, DB)

        Dim clientcomm2 As New dbComm(sqlceloc2, sqlServerloc)
        Dim SqlceUpdate2 As New clsSQLceUpdate(sqlceloc2, clientcomm2, WELSALIXAdmin3x, varDatabaseVersion, sqlServerloc)
        ' The update dialog opens only when the version check returns True and the main database
        ' connected. It is skipped for client-server setups that lack a server IP or fail the
        ' client-server check.
        If SqlceUpdate2.getDatabaseVersion_db(varDatabaseVersion) = True And varDatabaseConnectSuccessful = True Then
            If Not (WELSALIXAdmin3x.varSystemDatabaseType = "clientserver" And (WELSALIXAdmin3x.varServerIP = "" Or generalFile.checkClientServer() = False)) Then
                Dim frm As New frmUpdateDatabase(SqlceUpdate2, sqlceloc2, sqlServerloc, "Secondary Datatabase Update")
                frm.ShowDialog()
            End If
        End If
        ' Same update rule as above, applied to the tertiary database.
        Dim clientcomm3 As New dbComm(sqlceloc3, sqlServerloc)
        Dim SqlceUpdate3 As New clsSQLceUpdate(sqlceloc3, clientcomm3, WELSALIXAdmin3x, varDatabaseVersion, sqlServerloc)
        If SqlceUpdate3.getDatabaseVersion_db(varDatabaseVersion) = True And varDatabaseConnectSuccessful = True Then
            If Not (WELSALIXAdmin3x.varSystemDatabaseType = "clientserver" And (WELSALIXAdmin3x.varServerIP = "" Or generalFile.checkClientServer() = False)) Then
                Dim frm3 As New frmUpdateDatabase(SqlceUpdate3, sqlceloc3, sqlServerloc, "Tertiary Datatabase Update")
                frm3.ShowDialog()
            End If
        End If

        'check rockey 2
        SN3x.getRockey2Verified()
        ' A positive order-station count from the licence replaces enableOrderStation; zero or
        ' less keeps the existing value.
        Dim taskerstat As Integer = SN3x.getOrderStation
        If taskerstat > 0 Then enableOrderStation = taskerstat
        ' One listener serves all listed modules; Val turns a non-numeric port setting into 0.
        If SN3x.getTCP Or SN3x.getModule("queue_management") = 1 Or SN3x.getModule("vehicle") = 1 Or SN3x.getModule("jobsheet_opto") = 1 Or SN3x.getModule("pet") = 1 Or SN3x.getModule("queue_number") = 1 Or SN3x.getModule("kiosk_station") = 1 Or SN3x.getModule("qr_scan_order") = 1 Then
            ac = New AsynchronousSocketListener(CInt(Val(WELSALIXAdmin3x.varXpressWaiterPort)))
        End If
        If enableOrderStation > 0 Then
            os = New AsynchronousSocketListener(CInt(Val(WELSALIXAdmin3x.varOrderStationPort)))
            ' The order-station list only gets its columns when the order-station listener is
            ' created.
            orderStationListDT.Columns.Add("name")
            orderStationListDT.Columns.Add("ip")
            orderStationListDT.Columns.Add("time")
        End If
        With Me
            .MaximizeBox = False
            .MinimizeBox = False
            ' Overrides the TopMost value set at the start of Load.
            .TopMost = True
            .FormBorderStyle = FormBorderStyle.None
            If WELSALIXAdmin3x.varKioskMode = "window" Then

            Else
                .WindowState = FormWindowState.Maximized
            End If
            If WELSALIXAdmin3x.varKioskMode = "kiosk" Then
                .Visible = True

            Else
                ' Outside kiosk mode the form stays open but takes no screen space, acting only as
                ' the owner of the dialogs it opens.
                .Size = New Size(0, 0)

            End If

        End With
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        frmLogin3x.Close()
        Dim TopMsgBox As New frmTopMsgBox
        TopMsgBox.Label1.Visible = True
        ' The auto-off timer is disabled, so the dialog waits for a button press.
        TopMsgBox.Timer_autooff.Interval = 1500
        TopMsgBox.Timer_autooff.Enabled = False
        TopMsgBox.Label1.Text = "Confirm Shutdown PC?"
        TopMsgBox.Button1.Visible = True
        TopMsgBox.Button1.Text = "Cancel"
        TopMsgBox.Button2.Visible = True
        TopMsgBox.Button2.Text = "Ok"
        TopMsgBox.Button2.Select()
        TopMsgBox.ShowDialog()
        ' clicked = 2 is the Ok button; the PC is told to shut down after one second and this form
        ' closes.
        If TopMsgBox.clicked = 2 Then
            Process.Start("shutdown", "-s -t 01")
            Me.Close()
        End If
    End Sub

    Private Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        With frmLogin4x
            .txtUserName.Focus()
            .ShowDialog()
        End With
        ' Follows whatever form the login dialog chose through frm2show.
        openForm(0)
    End Sub
    ''' <summary>
    ''' Each call shows at most one modal form, then recurses to follow the next frm2show value. The
    ''' count caps a chain at 30 forms: calls 0 to 29 may show forms, and call 30 clears frm2show
    ''' and ends in the last branch.
    ''' </summary>
    Sub openForm(loopcount As Integer)
        If loopcount >= 30 Then frm2show = ""
        loopcount = loopcount + 1
        If frm2show = "frmAttendanceClock3x" Then
            frm2show = ""
            With frmAttendanceClock3x
                .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
                .ControlBox = False
                .ShowDialog()
            End With
            openForm(loopcount)
        ElseIf frm2show = "frmlogin" And Not pos_close Then
            frm2show = ""
            With frmLogin4x
                .ShowDialog()
            End With
            openForm(loopcount)
        ElseIf frm2show = "MDIHrm" Then
            frm2show = ""
            With MDIHRM3x
                .ShowDialog()
            End With
            openForm(loopcount)
        ElseIf frm2show = "MDIAccounting" Then
            frm2show = ""
            With MDIAccounting
                .ShowDialog()
            End With
            openForm(loopcount)
        Else
            frm2show = ""
        End If
    End Sub

    Private Sub frmKioskControl_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Hidden first; only kiosk mode makes it visible again, with the login dialog's control
        ' box removed.
        Me.Visible = False
        If WELSALIXAdmin3x.varKioskMode = "kiosk" Then
            frmLogin3x.ControlBox = False
            Me.Visible = True
        End If

        ' With TNTT_module set, only the consignment dialog runs and the application exits when it
        ' closes.
        If TNTT_module Then
            frmTnttConsignment.ShowDialog()
            Me.Close()
            Application.Exit()
        ElseIf Not pos_close Then
            With frmLogin4x
                .ShowDialog()
            End With
            openForm(0)
        End If
    End Sub

    Private Sub btn2ndDisplay_Click(sender As Object, e As EventArgs) Handles btn2ndDisplay.Click
        ' Shown modeless and on top, so the kiosk flow continues alongside it.
        With frm2ndDisplay3x
            .TopMost = True
            .Show()
        End With
    End Sub
End Class
