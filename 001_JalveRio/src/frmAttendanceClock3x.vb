' Runs an attendance clock window that records start-work, lunch and end-work punches from
' fingerprint scans, badge-reader keystrokes or a username dialog, and drives a door controller on
' a serial port. Fingerprint templates are loaded from the database at start-up. Capture events
' then arrive through the DPFP handler methods: Process matches each sample against the loaded
' templates, and OnComplete runs the status checks and marshals the recording onto the UI thread.
' Badge input is built in the KeyUp handler from keystrokes that arrive within 30 ms of each
' other. Several timers share the form's state: they redraw the analog clock, keep a rolling time
' log and refresh the QR code, count door-open ticks from musicPlaying, poll the controller, and
' start background sync.
Imports DPFP.Processing
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports ixlavel

Public Class frmAttendanceClock3x
    Implements DPFP.Capture.EventHandler
    ''' <summary>
    ''' Background thread running databaseSync3x. tSync_Tick polls its ThreadState to learn when the
    ''' sync has finished, so it must be assigned before tSync starts.
    ''' </summary>
    Dim dbsync As Threading.Thread
    Private Enroller As DPFP.Processing.Enrollment
    Private Verificator As DPFP.Verification.Verification
    Private Capturer As DPFP.Capture.Capture
    ''' <summary>
    ''' Admin uuid of the last matched fingerprint. Process sets it and OnComplete reads it; it is
    ''' empty after a sample that matched no template.
    ''' </summary>
    Dim fp_verified_adminuuid As String
    ''' <summary>
    ''' Primary templates keyed by adminuuid and built by loadFPrint. Process tries these before
    ''' fp_col2.
    ''' </summary>
    Dim fp_col As New Dictionary(Of String, DPFP.Template)
    ''' <summary>
    ''' Second-finger templates, present only for admins that also have a primary template in
    ''' fp_col.
    ''' </summary>
    Dim fp_col2 As New Dictionary(Of String, DPFP.Template)
    ''' <summary>
    ''' Door state written by openDoor and closeDoor.
    ''' </summary>
    Dim theDoor As doorAccess
    ''' <summary>
    ''' When set, FormClosing skips its capture and timer shutdown and Shown closes the form at
    ''' once.
    ''' </summary>
    Dim forceClose As Boolean = False
    Dim verified As Boolean = False
    Dim oldBackColor As Color
    ''' <summary>
    ''' True only after spController opened successfully in Load. Every serial write and read is
    ''' gated on it.
    ''' </summary>
    Dim comOpen As Boolean
    ''' <summary>
    ''' Drives the door timer and chime in tmSound_Tick. It is set by openDoor and by controller
    ''' replies in spController_DataReceived, which runs on a serial-port thread, and it is cleared
    ''' by closeDoor.
    ''' </summary>
    Dim musicPlaying As Boolean = False
    ''' <summary>
    ''' Set at the end of Load. The uptime label and the interval auto-sync both measure from it.
    ''' </summary>
    Dim startUpTime As New DateTime
    ''' <summary>
    ''' Suppresses layout saving in the grid column event handlers while loadRecentAttendance
    ''' rebuilds the columns.
    ''' </summary>
    Dim fillingRecent As Boolean = False
    ''' <summary>
    ''' The recent-attendance table. It is added to Welsalix3xDataSet under the name attendance and
    ''' refilled in place by loadRecentAttendance.
    ''' </summary>
    Private attendanceDT As New DataTable
    Private Structure doorAccess
        Dim doorOpen As Boolean
        Dim doorButtonPressed As Boolean
        Dim musicPlayed As Boolean
    End Structure
    ''' <summary>
    ''' Hand and centre images are loaded once and drawn rotated on every tick by drawHands.
    ''' </summary>
    Dim minuteHandPic As New Bitmap(My.Resources.minute1)
    Dim secondHandPic As New Bitmap(My.Resources.second1)
    Dim hourHandPic As New Bitmap(My.Resources.hour1)
    Dim centrePic As New Bitmap(My.Resources.center)

    ''' <summary>
    ''' Static clock face, 407 by 299, drawn once by drawClockFace. drawHands clones it every
    ''' second, so the face never needs redrawing.
    ''' </summary>
    Dim img1 As New Bitmap(407, 299)
    Dim img2 As Bitmap
    ''' <summary>
    ''' Graph1 draws onto img1 only. drawHands also uses it to measure text.
    ''' </summary>
    Dim Graph1 As Graphics = Graphics.FromImage(img1)
    ''' <summary>
    ''' analogTmr drives the clock once a second after Shown sets its interval. digitalTmr is
    ''' disabled in Shown.
    ''' </summary>
    Dim WithEvents analogTmr As New Timer
    Dim WithEvents digitalTmr As New Timer
    Dim alarmSounded As Boolean = False

    ''' <summary>
    ''' Paints the face around the centre (197,142). The outline ellipse at (69,14) with size 256
    ''' has that centre and radius 128. Every fifth minute gets a line from the centre out to radius
    ''' 113, and the other minutes get 3-pixel dots at radius about 110. For example, interval 15
    ''' gives angle 90, so its line runs to (157+113+40, 182-0-40) = (310,142).
    ''' </summary>
    Private Sub drawClockFace()
        Graph1.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Graph1.FillRectangle(New SolidBrush(SystemColors.Control), New Rectangle(0, 0, img1.Width, img1.Height))
        Graph1.DrawEllipse(New Pen(Color.Black, 1), New Rectangle(69, 14, 256, 256))

        Dim angle As Integer
        Dim radian As Single
        Dim leftVar As Single
        Dim topVar As Single

        For interval As Integer = 1 To 60
            angle = interval * 6
            radian = angle * Math.PI / 180
            ' draw five minute interval lines
            If (interval Mod 5) = 0 Then
                ' The +40 and -40 added in DrawLine shift the circle centre (157,182) onto the
                ' clock centre (197,142).
                leftVar = 157 + System.Math.Sin(radian) * 113
                topVar = 182 - System.Math.Cos(radian) * 113
                Graph1.DrawLine(New Pen(Color.Black, 2), 197, 142, leftVar + 40, topVar - 40)
                ' all other minute intervals
            Else
                ' For the dot, x uses cos(θ−π/2) = sin θ and y uses −sin(θ−π/2) = cos θ. Interval
                ' n therefore lands where a clockwise layout places 30−n. Since 30−n is also not a
                ' multiple of 5, the set of dots covers the same tick positions.
                Dim x = CInt(155 + (System.Math.Cos((interval * 2 * Math.PI / 60) - (Math.PI / 2)) * 110))
                Dim y = CInt(180 - (System.Math.Sin((interval * 2 * Math.PI / 60) - (Math.PI / 2)) * 110))
                Graph1.FillEllipse(New SolidBrush(Color.Black), New Rectangle(x + 40, y - 40, 3, 3))
            End If
        Next 'interval
        ' Must run after the loop. This circle of radius 103 about the centre covers the inner
        ' part of the five-minute lines, leaving ticks from radius 103 to 113; the interval-15
        ' tick spans x 300 to 310.
        Graph1.FillEllipse(New SolidBrush(SystemColors.Control), New Rectangle(94, 39, 206, 206))
        Me.panelClock.BackgroundImageLayout = ImageLayout.None
        Me.panelClock.BackgroundImage = img1
    End Sub

    ''' <summary>
    ''' Draws the hands on a fresh clone of img1 each call, so earlier hand positions never
    ''' accumulate. Each hand is drawn with the origin moved to the centre and rotated by -90 plus
    ''' its clockwise angle, which turns the image's positive x-axis to twelve o'clock. At 10:30:15
    ''' the minute hand turns 91.5 degrees, the hour hand 225 (22:30 gives 585, the same direction),
    ''' and the second hand 0, pointing at three o'clock.
    ''' </summary>
    Private Sub drawHands()
        img2 = img1.Clone
        Dim dateText As String
        Dim Graph2 As Graphics = Graphics.FromImage(img2)
        Graph2.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        ' Minutes hand - every minute the hand will move 6 degrees from 0
        Graph2.TranslateTransform(197, 142)
        Graph2.RotateTransform(CType(-90 + (Math.Floor(Now.Minute) * 6 + Now.Second * 0.1), Double))
        ' MakeTransparent makes the white pixels of the hand image see-through, so only the hand
        ' shape covers the face.
        minuteHandPic.MakeTransparent(Color.White)
        Graph2.DrawImage(minuteHandPic, -1, -1)
        ' ResetTransform is needed before the next hand because transforms on Graph2 accumulate.
        Graph2.ResetTransform()

        ' Hour hand - every whole hour the hand will move 30 degrees from 0
        ' when minutes are not a whole hour, additional movement is incorporated
        Graph2.TranslateTransform(197, 142)
        Graph2.RotateTransform(CType(-90 + (Math.Floor(Now.Hour) * 30 + Now.Minute * 0.5), Double))
        hourHandPic.MakeTransparent(Color.White)
        Graph2.DrawImage(hourHandPic, -1, -1)
        Graph2.ResetTransform()

        ' Seconds hand - every second hand will move 6 degrees from 0
        Graph2.TranslateTransform(197, 142)
        Graph2.RotateTransform(-90 + (Now.Second * 6))
        secondHandPic.MakeTransparent(Color.White)
        Graph2.DrawImage(secondHandPic, -1, -1)
        Graph2.ResetTransform()
        centrePic.MakeTransparent(Color.White)
        ' Drawn 6 pixels up and left of the centre (197,142).
        Graph2.DrawImage(centrePic, 191, 136)
        ' The date's x position is 35 plus 156, minus half the measured width of the text
        ' longtime, rounded down. The measurement uses Graph1 with the same font.
        Dim rectWidth As Integer = CInt(Math.Floor(156 - Me.Graph1.MeasureString("longtime", Me.Font).Width / 2))
        ' Draw date
        dateText = Now.ToString("dd-MMM-yyyy")
        Graph2.DrawString(dateText, Me.Font, Brushes.Black, rectWidth + 35, 200)
        panelClock.BackgroundImage = img2
    End Sub

    ''' <summary>
    ''' Each tick (every 1000 ms, set in Shown) redraws the hands and the digital time. It uses
    ''' 12-hour format only when varDigitalClockF is exactly ampm. Uptime since startUpTime is shown
    ''' as days, then hours:minutes without padding, for example Uptime: 1 3:5.
    ''' </summary>
    Private Sub analogTmr_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles analogTmr.Tick
        drawHands()

        If WELSALIXAdmin3x.varDigitalClockF = "ampm" Then
            lbltime.Text = Now.ToString("h:mm:ss tt")
        Else
            lbltime.Text = Now.ToString("HH:mm:ss")
        End If
        Dim dateDiff As TimeSpan = Date.Now - startUpTime
        lblUptime.Text = "Uptime: " & dateDiff.Days.ToString & " " & dateDiff.Hours & ":" & dateDiff.Minutes
    End Sub

    ''' <summary>
    ''' Runs after FormClosing. It disposes the form, closes the door port if it was opened, then
    ''' decides where to go next. In kiosk module with kiosk mode it clears the user and resets the
    ''' login form's fields. When frm2show is MDIHrm it opens the kiosk form. Otherwise it shows the
    ''' login form and prefills the auto-login credentials, starting the auto-login timer only when
    ''' varAuto_loginUse is set.
    ''' </summary>
    Private Sub frmAttendanceClock_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dispose()
        If comOpen = True Then spController.Close()

        If WELSALIXAdmin3x.varWELSALIXModule = ixlavel.clsAdmin3x.welsalixModule.kiosk And WELSALIXAdmin3x.varKioskMode = "kiosk" Then
            WELSALIX3x.clearUser()

            With frmLogin4x
                .txtStatus.Text = ""
                .picFP.Image = Nothing
                .txtPrompt.Text = ""
                .txtUserName.Focus()
            End With
        ElseIf frmKioskControl.frm2show = "MDIHrm" Then
            frmKioskControl.openForm(0)
        Else
            frmLogin4x.Show()
            If WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "" Then
                With frmLogin4x
                    .txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
                    .txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword
                    If WELSALIXAdmin3x.varAuto_loginUse Then
                        .btnCancelAutoLogin.Visible = True
                        .tmAutoLogin.Enabled = True
                        .tmAutoLogin.Start()
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' With forceClose set, only frm2show is reset and capture is left as it is. Otherwise capture
    ''' is stopped. Unless frm2show is MDIHrm, the next form is set to frmlogin and the clock timers
    ''' stop, which sends FormClosed to its login branch unless the kiosk branch applies first.
    ''' </summary>
    Private Sub frmAttendanceClock3x_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If forceClose = True Then
            frmKioskControl.frm2show = "frmlogin"
            Exit Sub
        End If
        If WELSALIXAdmin3x.varFingerPrint_loginUse Then StopCapture()
        Try
            ' StopCapture does nothing when Capturer is Nothing, which is the case when no
            ' templates were loaded.
            StopCapture()
        Catch exc As Exception
            MsgBox(exc.Message)
        End Try
        If frmKioskControl.frm2show <> "MDIHrm" Then
            frmKioskControl.frm2show = "frmlogin"
            tmTime.Stop()
            analogTmr.Stop()
        End If
    End Sub

    ''' <summary>
    ''' Assembles badge-reader input from keystrokes. A key arriving within 30 ms of the previous
    ''' one is appended, a key after a longer pause starts a new buffer, and Enter submits the
    ''' buffer only if it holds more than two characters. A reader sending 12345 then Enter in quick
    ''' succession builds 12345. When every gap exceeds 30 ms, the buffer alternates between one and
    ''' two characters and is never submitted.
    ''' </summary>
    Private Sub frmAttendanceClock3x_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Chr of the key code: letter keys and top-row digit keys give their uppercase letter or
        ' digit, because those key codes equal the character codes.
        Dim lastKeyID As Integer = Val(e.KeyValue)
        Static StopWatchReader As New Stopwatch
        Static RFID_string As String = ""
        ' Enter stops and clears the stopwatch, so the first key of the next badge lands in the
        ' under-30 ms branch and starts timing afresh.
        If lastKeyID = 13 Then
            StopWatchReader.Reset()
            StopWatchReader.Stop()
            If RFID_string.Length > 2 Then
                RFID_string = WELSALIXAdmin3x.RFIDremoveLeadingTrailingChar(RFID_string)
                ' The badge number yields a username and password pair, which in turn yields the
                ' admin uuid. Any empty result skips the recording below.
                Dim assy() As String = employee3x_cls.getAdminUserAndPassViaBadgeNo(RFID_string)
                Dim username_str As String = assy(0)
                Dim userpass_str As String = assy(1)
                Dim adminuuid_str As String = employee3x_cls.getAdminUUIDviaUsernamePassword(username_str, userpass_str)

                Dim attnOk As Boolean = True
                ' The status checks run only when at least one is enabled, in the order work
                ' pattern, membership, contact status. The first failure shows its message in a
                ' popup that closes after 1500 ms and skips the later checks.
                If WELSALIXAdmin3x.varAttnAuthByMemberStatus = True Or WELSALIXAdmin3x.varAttnAuthByContactStatus = True Or WELSALIXAdmin3x.varAttnAuthByWorkPattern = True Then
                    Dim adminID As String = employee3x_cls.getAdminID(adminuuid_str)
                    Dim frmTopMsgBox As New frmTopMsgBox
                    frmTopMsgBox.Label1.Visible = True
                    frmTopMsgBox.Timer_autooff.Interval = 1500
                    frmTopMsgBox.Timer_autooff.Enabled = True

                    If WELSALIXAdmin3x.varAttnAuthByWorkPattern = True And attnOk = True Then
                        If employee3x_cls.getWorkPatternTime(adminID) = "" Then
                            attnOk = False
                            SetPrompt("Sorry you are not allowed to login during non working hours. Please try later.")
                            frmTopMsgBox.Label1.Text = "Sorry you are not allowed to login during non working hours. Please try later."
                            frmTopMsgBox.Show()
                        End If
                    End If

                    If WELSALIXAdmin3x.varAttnAuthByMemberStatus = True And attnOk = True Then
                        attnOk = employee3x_cls.getAdminMembershipStatus(adminID)
                        If attnOk = False Then
                            SetPrompt("Membership status inactive.")
                            frmTopMsgBox.Label1.Text = "Membership status inactive."
                            frmTopMsgBox.Show()
                        End If
                    End If

                    If WELSALIXAdmin3x.varAttnAuthByContactStatus = True And attnOk = True Then
                        attnOk = employee3x_cls.getAdminContactStatus(adminID)
                        If attnOk = False Then
                            SetPrompt("Customer status inactive.")
                            frmTopMsgBox.Label1.Text = "Customer status inactive."
                            frmTopMsgBox.Show()
                        End If
                    End If
                End If

                ' The door opens before the time source is checked, so it opens even when online
                ' time is required and no connection is found.
                If adminuuid_str <> "" And username_str <> "" And userpass_str <> "" And attnOk = True Then
                    openDoor()
                    Dim currentStr As String = ""
                    ' With varAttTimeOnline, the punch time comes from an SNTP server and
                    ' recording is abandoned without internet; otherwise the local clock is used.
                    ' Both give the yyyy-MM-dd HH:mm:ss text that checkIn receives.
                    If WELSALIXAdmin3x.varAttTimeOnline = True Then
                        If checkInternet() = True Then
                            Dim client As New SNTPClient("asia.pool.ntp.org")
                            Dim InternetDateTime As DateTime = client.Connect(True)
                            currentStr = InternetDateTime.ToString("yyyy-MM-dd HH:mm:ss")
                        Else
                            MsgBox("No interget connection detected, attendance not recorded")
                            Exit Sub
                        End If
                    Else
                        currentStr = Now.ToString("yyyy-MM-dd HH:mm:ss")
                    End If
                    Dim attn_type_str As String = ""
                    ' A default type for the RFID Reader source skips the selection dialog.
                    ' Without one, the dialog runs and its attnTypeStr becomes the label in the
                    ' success message. The recording step below reads
                    ' attendance3x_cls.attn_type_uuid in either case.
                    Dim attn_type_code As String = attendance3x_cls.getDefaultAttendanceType("RFID Reader", attn_type_str)
                    If attn_type_code <> "" Then
                        attendance3x_cls.attn_type_uuid = attn_type_code
                    Else
                        frmAttendanceTypeSelect.lblUser.Text = "User: " & username_str
                        frmAttendanceTypeSelect.adminuuid = adminuuid_str
                        frmAttendanceTypeSelect.ShowDialog()
                        attn_type_str = frmAttendanceTypeSelect.attnTypeStr
                    End If
                    Dim frmTopMsgBox As New frmTopMsgBox
                    frmTopMsgBox.Label1.Visible = True
                    frmTopMsgBox.Timer_autooff.Interval = 1500
                    frmTopMsgBox.Timer_autooff.Enabled = True

                    ' An empty type uuid means no type was chosen, and the punch is reported as
                    ' Cancelled. cboCheckStatus picks the time type: Start Work, Lunch, and any
                    ' other text records EndWork.
                    If attendance3x_cls.attn_type_uuid <> "" Then
                        If cboCheckStatus.Text = "Start Work" Then
                            attendance3x_cls.checkIn(adminuuid_str, currentStr, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.StartWork, 0, attendance3x_cls.attn_type_uuid)
                            SetPrompt(attn_type_str & " successful.")
                            frmTopMsgBox.Label1.Text = attn_type_str & " successful."
                        ElseIf cboCheckStatus.Text = "Lunch" Then
                            attendance3x_cls.checkIn(adminuuid_str, currentStr, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.Lunch, 0, attendance3x_cls.attn_type_uuid)
                            SetPrompt("Lunch record successful.")
                            frmTopMsgBox.Label1.Text = "Lunch record successful."
                        Else
                            attendance3x_cls.checkIn(adminuuid_str, currentStr, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.EndWork, 0, attendance3x_cls.attn_type_uuid)
                            SetPrompt("Check out successful.")
                            frmTopMsgBox.Label1.Text = "Check out successful."
                        End If
                    Else
                        SetPrompt("Cancelled.")
                        frmTopMsgBox.Label1.Text = "Cancelled."
                    End If
                    frmTopMsgBox.Show()
                    ' Reloaded after every badge attempt that reaches this point, cancelled or
                    ' not, so the grid shows the newest ten punches.
                    loadRecentAttendance()
                End If
            End If
            ' Cleared after every Enter, whether or not the buffer was submitted.
            RFID_string = ""
        ElseIf StopWatchReader.ElapsedMilliseconds > 30 Then
            StopWatchReader.Stop()
            RFID_string = Chr(lastKeyID)
            StopWatchReader.Reset()
        ElseIf StopWatchReader.ElapsedMilliseconds < 30 Then
            StopWatchReader.Reset()

            StopWatchReader.Start()
            RFID_string += Chr(lastKeyID)
        Else
            StopWatchReader.Reset()
            StopWatchReader.Start()
        End If


    End Sub

    ''' <summary>
    ''' Sets up the form in an order the later steps rely on. The attendance table is attached to
    ''' the dataset before loadRecentAttendance binds the grid. Templates are loaded before Init, so
    ''' a capture object exists only when there is something to match. Verificator is created only
    ''' alongside a capture object, since Process uses it. The door port is opened only with
    ''' varDoorAccess, and comOpen records whether that succeeded.
    ''' </summary>
    Private Sub frmAttendanceClock_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        tmSound.Enabled = True
        verified = True

        If verified = False Then
            forceClose = True
            Exit Sub
        End If
        If WELSALIXAdmin3x.varAttnClockAllowUsernameAuth = True Then
            Button3.Visible = True

        Else

            Button3.Visible = False
        End If
        updateAutoSyncStatus()
        attendanceDT = New DataTable("attendance")
        If Not Me.Welsalix3xDataSet.Tables.Contains("attendance") Then
            Welsalix3xDataSet.Tables.Add(attendanceDT)
        End If

        loadRecentAttendance()
        txtStatus.Text = ""
        loadFPrint()
        ' Init is skipped when no templates were loaded. Capturer then stays Nothing, and
        ' StartCapture below does nothing.
        If fp_col.Count > 0 Or fp_col2.Count > 0 Then
            Init()
        End If
        StartCapture()

        If Me.Capturer IsNot Nothing Then
            Verificator = New DPFP.Verification.Verification()
        End If

        UpdateStatus(0)
        cboCheckStatus.Text = "Start Work"
        lblStation.Text = "Station : " & attendance3x_cls.getCurrentStation(WELSALIX3x.currentBranchUUID)
        ' Serial settings: 8 data bits, no parity, one stop bit, no handshake, carriage return as
        ' NewLine, and a 10-second read timeout. A reply of at least one byte raises DataReceived.
        If WELSALIXAdmin3x.varDoorAccess = True Then
            With spController
                .ParityReplace = 59
                .PortName = WELSALIXAdmin3x.varDoorComPort
                .BaudRate = WELSALIXAdmin3x.varDoorBaudRate
                .Parity = IO.Ports.Parity.None
                .DataBits = 8
                .StopBits = IO.Ports.StopBits.One
                .Handshake = IO.Ports.Handshake.None
                .RtsEnable = False
                .ReceivedBytesThreshold = 1
                .NewLine = Chr(13)
                .ReadTimeout = 10000

            End With
            Try
                spController.Open()
                spController.DiscardInBuffer()
                spController.DiscardOutBuffer()
                comOpen = spController.IsOpen()
                ' Door polling starts only after the port has opened. tmSound_Tick also turns it
                ' on at each tick.
                tmDoorGuard.Enabled = True
            Catch ex As Exception
                comOpen = False
                MsgBox("Error Open: " & ex.Message)
            End Try
        End If
        ' startUpTime is set last, so uptime and interval auto-sync count from the end of loading.
        startUpTime = Now
        Me.DoubleBuffered = True


        If WELSALIXAdmin3x.varAttnClockAllowCalvavelAppAuth Then
            PictureBox2.Visible = True
            ' The QR panel is shown and first encoded only when app authentication is allowed.
            ' tmTime_Tick refreshes it afterwards.
            generateAttnQR()
        End If
    End Sub

    ''' <summary>
    ''' Builds the QR image from the company id, company code, branch id, terminal number, a fixed
    ''' token and the current time, joined by ~~ and ended with &lt;EOF&gt;. The ASCII text is
    ''' encrypted with TripleDES in CBC mode, then Base64-encoded and drawn at scale 2 with low
    ''' error correction. Because it embeds the time, it is regenerated on every tmTime tick.
    ''' </summary>
    Private Sub generateAttnQR()
        Dim qrEncoder As ThoughtWorks.QRCode.Codec.QRCodeEncoder = New ThoughtWorks.QRCode.Codec.QRCodeEncoder
        With qrEncoder
            .QRCodeEncodeMode = ThoughtWorks.QRCode.Codec.QRCodeEncoder.ENCODE_MODE.BYTE
            .QRCodeScale = 2
            .QRCodeVersion = 0
            .QRCodeErrorCorrect = ThoughtWorks.QRCode.Codec.QRCodeEncoder.ERROR_CORRECTION.L
        End With
        Dim encryptedbytes() As Byte = {0}
        Dim clearByte As Byte()
        ' TripleDES accepts only 16- or 24-byte keys and an 8-byte IV. The lengths of these ASCII
        ' strings therefore fix the key size, and other lengths make the assignments below throw.
        Dim TripleDESkeyBytes = System.Text.ASCIIEncoding.ASCII.GetBytes("privateclientthreedescke")
        Dim TripledesivBytes = System.Text.ASCIIEncoding.ASCII.GetBytes("private1")

        Dim clearTextString As String = WELSALIX3x.companyid & "~~" & WELSALIXAdmin3x.getCompanyCode & "~~" & WELSALIX3x.branchid & "~~" & WELSALIXAdmin3x.varTerminalNo.ToString & "~~0xb827ebd51d1a~~" & Now.ToString("yyyy/MM/dd HH:mm:ss") & "<EOF>"
        clearByte = System.Text.Encoding.ASCII.GetBytes(clearTextString)

        Dim encryptTripleDES As TripleDES = TripleDES.Create
        encryptTripleDES.IV = TripledesivBytes
        encryptTripleDES.Key = TripleDESkeyBytes
        encryptTripleDES.Mode = CipherMode.CBC
        ' Zero padding fills the last 8-byte block with zero bytes and adds no length marker. The
        ' text itself ends at <EOF>, before any padding.
        encryptTripleDES.Padding = PaddingMode.Zeros
        Dim encryptor As ICryptoTransform = encryptTripleDES.CreateEncryptor()
        encryptedbytes = encryptor.TransformFinalBlock(clearByte, 0, clearByte.Length)
        PictureBox2.Image = qrEncoder.Encode(System.Convert.ToBase64String(encryptedbytes))

    End Sub

    ''' <summary>
    ''' Sums all bytes as integers and converts the total to a byte. For example, bytes 10, 20 and
    ''' 30 give 60. Convert.ToByte throws OverflowException when the sum exceeds 255, so the frames
    ''' must add up to at most 255.
    ''' </summary>
    Private Function GetCheckSum(hexData As Byte()) As Byte
        Dim cs = Convert.ToByte(0)
        Dim sum As Integer = 0
        For i As Integer = 0 To hexData.Count - 1
            sum += Convert.ToInt32(hexData(i))
        Next
        cs = Convert.ToByte(sum)

        Return cs
    End Function

    ''' <summary>
    ''' Sends a status request to the door controller when the port is open. The command's hex pairs
    ''' are parsed into bytes, the checksum byte is appended, both buffers are cleared, and the
    ''' frame is written followed by CR LF. The reply arrives asynchronously in
    ''' spController_DataReceived, which recognises it by the hex 17 this request carries as its
    ''' third byte. Any exception is swallowed, and the function returns Nothing.
    ''' </summary>
    Private Function getStatus()
        If comOpen = True Then
            Dim bytes As List(Of Byte)
            Dim CheckSum As Byte
            Dim cmdStr As String
            Dim currentCmd() As Byte
            Try
                cmdStr = "33-01-17-00-00-00-00"
                bytes = cmdStr.Split("-").Select(Function(n) Convert.ToByte(Convert.ToInt32(n, 16))).ToList()
                CheckSum = GetCheckSum(bytes.ToArray())
                bytes.Add(CheckSum)
                currentCmd = bytes.ToArray()
                spController.DiscardOutBuffer()
                spController.DiscardInBuffer()
                spController.Write(currentCmd, 0, currentCmd.Count())
                spController.Write(vbCrLf)
            Catch ex As Exception

            End Try
        End If
    End Function

    ''' <summary>
    ''' Sends the open command, framed the same way as getStatus. It first reopens the port if it
    ''' opened once but has since closed. Setting musicPlaying starts the door timer in
    ''' tmSound_Tick, which calls closeDoor after three ticks. Without an open port nothing is sent,
    ''' and the result is True either way.
    ''' </summary>
    Private Function openDoor() As Boolean
        If comOpen = True Then
            If comOpen <> spController.IsOpen Then
                spController.Open()
                spController.DiscardInBuffer()
                spController.DiscardOutBuffer()
            End If
            Dim bytes As List(Of Byte)
            Dim CheckSum As Byte
            Dim cmdStr = "33-01-12-00-00-00-01"
            bytes = cmdStr.Split("-").Select(Function(n) Convert.ToByte(Convert.ToInt32(n, 16))).ToList()
            CheckSum = GetCheckSum(bytes.ToArray())
            bytes.Add(CheckSum)
            Dim currentCmd() As Byte = bytes.ToArray()

            spController.DiscardOutBuffer()
            spController.Write(currentCmd, 0, currentCmd.Count())
            spController.Write(vbCrLf)
            theDoor.doorOpen = True
            musicPlaying = True
        End If
        Return True
    End Function
    ''' <summary>
    ''' Sends the close command with the same framing. It clears musicPlaying and the door state,
    ''' which stops the tick count in tmSound_Tick; a later status reply can set musicPlaying again.
    ''' </summary>
    Private Function closeDoor() As Boolean

        If comOpen = True Then
            If comOpen <> spController.IsOpen Then
                spController.Open()
                spController.DiscardInBuffer()
                spController.DiscardOutBuffer()
            End If
            musicPlaying = False
            Dim bytes As List(Of Byte)
            Dim CheckSum As Byte
            Dim cmdStr = "33-01-11-00-00-00-01"
            bytes = cmdStr.Split("-").Select(Function(n) Convert.ToByte(Convert.ToInt32(n, 16))).ToList()
            CheckSum = GetCheckSum(bytes.ToArray())
            bytes.Add(CheckSum)
            Dim currentCmd() As Byte = bytes.ToArray()

            spController.DiscardOutBuffer()
            spController.Write(currentCmd, 0, currentCmd.Count())
            spController.Write(vbCrLf)
            theDoor.doorOpen = False
            theDoor.musicPlayed = False
        End If
        Return True
    End Function

    Private Sub frmAttendanceClock_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If digitalTmr.Enabled = True Then
        End If
    End Sub

    ''' <summary>
    ''' Draws the face and hands at once, so the clock appears before the first tick. It then starts
    ''' the one-second analogTmr and centres the form in the working area. When no station is
    ''' stored, it asks for one through frmAttendanceStation3x and refreshes the station label.
    ''' tmTime starts last.
    ''' </summary>
    Private Sub frmAttendanceClock_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If forceClose = True Then Me.Close()
        drawClockFace()
        drawHands()
        digitalTmr.Enabled = False
        analogTmr.Interval = 1000
        analogTmr.Enabled = True

        ' Centres the form. For a work area 1920 wide and a form 800 wide, x = (1920 − 800) / 2 =
        ' 560.
        Me.Location = New Point(Convert.ToInt32(Math.Floor(My.Computer.Screen.WorkingArea.Width - Me.Width) / 2), Convert.ToInt32(Math.Floor(My.Computer.Screen.WorkingArea.Height - Me.Height) / 2))

        Dim station As String = WELSALIXAdmin3x_local.getCurrentStation

        If station = "" Then
            frmAttendanceStation3x.ShowDialog()
            station = WELSALIXAdmin3x_local.getCurrentStation
            lblStation.Text = "Station : " & attendance3x_cls.getCurrentStation(WELSALIX3x.currentBranchUUID)
        End If
        tmTime.Start()

    End Sub

    Private Sub digitalTmr_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles digitalTmr.Tick
        Invalidate()
    End Sub

    ''' <summary>
    ''' Called by the capture object when a sample is complete; Init registers this form as its
    ''' event handler. Process leaves the matched admin uuid in fp_verified_adminuuid. For a match,
    ''' the same optional status checks as the badge path run in the same order. Only if all of them
    ''' pass does fploginSuccess record the punch on the UI thread.
    ''' </summary>
    Public Sub OnComplete(Capture As Object, ReaderSerialNumber As String, Sample As DPFP.Sample) Implements DPFP.Capture.EventHandler.OnComplete
        MakeReport("The fingerprint sample was captured.")
        SetPrompt("Scan the same fingerprint again.")
        Process(Sample)
        If fp_verified_adminuuid <> "" Then
            Dim attnOk As Boolean = True
            If WELSALIXAdmin3x.varAttnAuthByMemberStatus = True Or WELSALIXAdmin3x.varAttnAuthByContactStatus = True Or WELSALIXAdmin3x.varAttnAuthByWorkPattern = True Then
                Dim adminID As String = employee3x_cls.getAdminID(fp_verified_adminuuid)
                Dim frmTopMsgBox As New frmTopMsgBox
                frmTopMsgBox.Label1.Visible = True
                frmTopMsgBox.Timer_autooff.Interval = 1500
                frmTopMsgBox.Timer_autooff.Enabled = True

                If WELSALIXAdmin3x.varAttnAuthByWorkPattern = True And attnOk = True Then
                    If employee3x_cls.getWorkPatternTime(adminID) = "" Then
                        attnOk = False
                        SetPrompt("Sorry you are not allowed to login during non working hours. Please try later.")
                        frmTopMsgBox.Label1.Text = "Sorry you are not allowed to login during non working hours. Please try later."
                        frmTopMsgBox.Show()
                    End If
                End If

                If WELSALIXAdmin3x.varAttnAuthByMemberStatus = True And attnOk = True Then
                    attnOk = employee3x_cls.getAdminMembershipStatus(adminID)
                    If attnOk = False Then
                        SetPrompt("Membership status inactive.")
                        frmTopMsgBox.Label1.Text = "Membership status inactive."
                        frmTopMsgBox.Show()
                    End If
                End If

                If WELSALIXAdmin3x.varAttnAuthByContactStatus = True And attnOk = True Then
                    attnOk = employee3x_cls.getAdminContactStatus(adminID)
                    If attnOk = False Then
                        SetPrompt("Customer status inactive.")
                        frmTopMsgBox.Label1.Text = "Customer status inactive."
                        frmTopMsgBox.Show()
                    End If
                End If
            End If
            If attnOk = True Then
                fploginSuccess(fp_verified_adminuuid)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Invoke runs _fploginSuccess on the UI thread and blocks until it returns, so the dialogs and
    ''' controls it touches are used from the thread that owns them.
    ''' </summary>
    Protected Sub fploginSuccess(ByVal fp_verified_adminuuid_str As String)
        Invoke(New FunctionCall(AddressOf _fploginSuccess), fp_verified_adminuuid_str)
    End Sub
    ''' <summary>
    ''' Records a punch for a matched fingerprint. An admin without a user code is ignored, and the
    ''' punch time comes from SNTP or the local clock, as in the badge path. Here the type selection
    ''' dialog always runs. The time type follows cboCheckStatus, and the door opens only after a
    ''' punch is recorded, not on cancel.
    ''' </summary>
    Private Sub _fploginSuccess(fp_verified_adminuuid_str As String)
        Dim usercode As String = WELSALIXAdmin3x_local.getUserCode_Table(fp_verified_adminuuid_str)

        Dim currentStr As String = ""
        If WELSALIXAdmin3x.varAttTimeOnline = True Then

            If checkInternet() = True Then
                Dim client As New SNTPClient("asia.pool.ntp.org")
                Dim InternetDateTime As DateTime = client.Connect(True)
                currentStr = InternetDateTime.ToString("yyyy-MM-dd HH:mm:ss")
            Else
                MsgBox("No interget connection detected, attendance not recorded")

                Exit Sub
            End If
        Else
            currentStr = Now.ToString("yyyy-MM-dd HH:mm:ss")
        End If


        If usercode <> "" Then
            frmAttendanceTypeSelect.lblUser.Text = "User: " & usercode
            ' Errors from the dialog are swallowed, and the code continues with whatever
            ' attnTypeStr and attn_type_uuid currently hold.
            Try
                frmAttendanceTypeSelect.adminuuid = fp_verified_adminuuid_str
                frmAttendanceTypeSelect.ShowDialog()
            Catch ex As Exception

            End Try

            Dim txt As String = frmAttendanceTypeSelect.attnTypeStr
            Dim frmTopMsgBox As New frmTopMsgBox
            frmTopMsgBox.Label1.Visible = True
            frmTopMsgBox.Timer_autooff.Interval = 1500
            frmTopMsgBox.Timer_autooff.Enabled = True
            If attendance3x_cls.attn_type_uuid <> "" Then
                If cboCheckStatus.Text = "Start Work" Then
                    attendance3x_cls.checkIn(fp_verified_adminuuid_str, currentStr, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.StartWork, 0, attendance3x_cls.attn_type_uuid)
                    SetPrompt(txt & " successful.")
                    frmTopMsgBox.Label1.Text = txt & " successful."
                ElseIf cboCheckStatus.Text = "Lunch" Then
                    attendance3x_cls.checkIn(fp_verified_adminuuid_str, currentStr, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.Lunch, 0, attendance3x_cls.attn_type_uuid)
                    SetPrompt("Lunch record successful.")
                    frmTopMsgBox.Label1.Text = "Lunch record successful."
                Else
                    attendance3x_cls.checkIn(fp_verified_adminuuid_str, currentStr, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.EndWork, 0, attendance3x_cls.attn_type_uuid)
                    SetPrompt("Check out successful.")
                    frmTopMsgBox.Label1.Text = "Check out successful."
                End If
                openDoor()
            Else
                SetPrompt("Cancelled.")
                frmTopMsgBox.Label1.Text = "Cancelled."
            End If
            frmTopMsgBox.Show()
            loadRecentAttendance()
        End If
    End Sub
    ''' <summary>
    ''' The reader events only append a status line through MakeReport.
    ''' </summary>
    Public Sub OnFingerGone(Capture As Object, ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnFingerGone
        MakeReport("The finger was removed from the fingerprint reader.")
    End Sub

    Public Sub OnFingerTouch(Capture As Object, ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnFingerTouch
        MakeReport("The fingerprint reader was touched.")
    End Sub

    Public Sub OnReaderConnect(Capture As Object, ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnReaderConnect
        MakeReport("The fingerprint reader was connected.")
    End Sub

    Public Sub OnReaderDisconnect(Capture As Object, ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnReaderDisconnect
        MakeReport("The fingerprint reader was disconnected.")
    End Sub

    ''' <summary>
    ''' Any feedback other than Good is reported as poor.
    ''' </summary>
    Public Sub OnSampleQuality(Capture As Object, ReaderSerialNumber As String, CaptureFeedback As DPFP.Capture.CaptureFeedback) Implements DPFP.Capture.EventHandler.OnSampleQuality
        If CaptureFeedback = DPFP.Capture.CaptureFeedback.Good Then
            MakeReport("The quality of the fingerprint sample is good.")
        Else
            MakeReport("The quality of the fingerprint sample is poor.")
        End If
    End Sub

    ''' <summary>
    ''' Appends the status line on the UI thread. Any exception from Invoke is swallowed, unlike
    ''' SetPrompt and DrawPicture, which let it propagate.
    ''' </summary>
    Protected Sub MakeReport(ByVal status)
        Try
            Invoke(New FunctionCall(AddressOf _MakeReport), status)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub _MakeReport(status)
        ' Each line ends with CR LF, so the text box shows one event per line.
        txtStatus.AppendText(status + ControlChars.Cr + ControlChars.Lf)
    End Sub

    ''' <summary>
    ''' Blocks until the prompt has been set on the UI thread.
    ''' </summary>
    Protected Sub SetPrompt(ByVal text)
        Invoke(New FunctionCall(AddressOf _SetPrompt), text)
    End Sub

    Private Sub _SetPrompt(text)
        txtPrompt.Text = text
    End Sub

    ''' <summary>
    ''' Shows the sample image, extracts verification features, and tries them against every primary
    ''' template, then every second-finger template. The first template that verifies sets
    ''' fp_verified_adminuuid and ends the search; if none verifies, it is set to empty. A sample
    ''' whose feedback is not Good yields no features, and no template is tried.
    ''' </summary>
    Protected Overridable Sub Process(ByVal Sample As DPFP.Sample)
        DrawPicture(ConvertSampleToBitmap(Sample))
        Dim features As DPFP.FeatureSet = ExtractFeatures(Sample, DPFP.Processing.DataPurpose.Verification)
        If features IsNot Nothing Then
            For Each item In fp_col
                Dim result As New DPFP.Verification.Verification.Result
                Verificator.Verify(features, item.Value, result)
                UpdateStatus(result.FARAchieved)
                If result.Verified Then
                    MakeReport("The fingerprint was VERIFIED.")
                    Dim usercode_str As String = WELSALIXAdmin3x_local.getUserCode_Table(item.Key)

                    fp_verified_adminuuid = item.Key
                    Exit Sub
                End If
            Next

            For Each item In fp_col2
                Dim result As New DPFP.Verification.Verification.Result
                Verificator.Verify(features, item.Value, result)
                UpdateStatus(result.FARAchieved)
                If result.Verified Then
                    MakeReport("The fingerprint was VERIFIED.")
                    Dim usercode_str As String = WELSALIXAdmin3x_local.getUserCode_Table(item.Key)

                    fp_verified_adminuuid = item.Key
                    Exit Sub
                End If
            Next
            fp_verified_adminuuid = ""
            MakeReport("The fingerprint was NOT VERIFIED.")

        End If
    End Sub

    Protected Sub UpdateStatus(ByVal FAR As Integer)

    End Sub

    Protected Sub DrawPicture(ByVal bmp As Object)
        Invoke(New FunctionCall(AddressOf _DrawPicture), bmp)
    End Sub
    ''' <summary>
    ''' Scales the sample image to the picture box by creating a new bitmap of the box's size.
    ''' </summary>
    Private Sub _DrawPicture(ByVal bmp As Object)
        picFP.Image = New Bitmap(CType(bmp, Image), picFP.Size)
    End Sub
    ''' <summary>
    ''' Returns Nothing unless the extractor reports Good feedback, so callers must check for
    ''' Nothing. The purpose argument selects verification or enrollment features.
    ''' </summary>
    Protected Function ExtractFeatures(ByVal Sample As DPFP.Sample, ByVal Purpose As DPFP.Processing.DataPurpose) As DPFP.FeatureSet
        Dim Extractor As New DPFP.Processing.FeatureExtraction()
        Dim feedback As DPFP.Capture.CaptureFeedback = DPFP.Capture.CaptureFeedback.None
        Dim features As New DPFP.FeatureSet()
        Extractor.CreateFeatureSet(Sample, Purpose, feedback, features)
        If feedback = DPFP.Capture.CaptureFeedback.Good Then
            Return features
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Starts reading from the fingerprint reader if Init created a capture object. A failure shows
    ''' a prompt instead of throwing.
    ''' </summary>
    Public Sub StartCapture()

        If Not Capturer Is Nothing Then
            Try
                Capturer.StartCapture()
                SetPrompt("Using the fingerprint reader, scan your fingerprint.")

            Catch ex As Exception
                SetPrompt("Can't initiate capture!")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stops reading. A failure only sets a prompt.
    ''' </summary>
    Protected Sub StopCapture()
        If Not Capturer Is Nothing Then
            Try
                Capturer.StopCapture()
            Catch ex As Exception
                SetPrompt("Can't terminate capture!")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Creates the capture object once and registers this form for its events. A second call
    ''' returns at once because Capturer is already set.
    ''' </summary>
    Protected Overridable Sub Init()
        If Capturer IsNot Nothing Then Return

        Try
            Capturer = New DPFP.Capture.Capture()       ' Create a capture operation.

            If Not Capturer Is Nothing Then
                Capturer.EventHandler = Me                  ' Subscribe for capturing events.
            Else
                SetPrompt("Can't initiate capture operation!")
            End If
        Catch ex As Exception
            MessageBox.Show("Can't initiate capture operation!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fills fp_col and fp_col2 in three reads over one connection. The first two reads map each
    ''' adminuuid to the first non-null fingerprint or fingerprint2 blob read, skipping rows with
    ''' offline set to '3' and later duplicates. The third read walks active admins and deserializes
    ''' their blobs into DPFP templates. Admins without a primary blob are skipped, and a second
    ''' template is added only alongside a primary one. A blob that fails to deserialize, or an
    ''' admin already added, is skipped by the empty Catch.
    ''' </summary>
    Private Sub loadFPrint()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim fp1_col As New Dictionary(Of String, Byte())
        Dim fp2_col As New Dictionary(Of String, Byte())

        cmd.CommandText = "Select f.adminuuid, f.fingerprint From  fingerprint f where f.fingerprint is  not null and (f.offline is null or f.offline != '3') and (adminuuid != '' and adminuuid is not null);"
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
        While dr.Read
            If Not fp1_col.ContainsKey(dr("adminuuid")) Then
                fp1_col.Add(dr("adminuuid"), dr("fingerprint"))
            End If
        End While
        dr.Close()

        cmd.CommandText = "Select f.adminuuid, f.fingerprint2 From  fingerprint f where f.fingerprint2 is  not null and (f.offline is null or f.offline != '3') and (adminuuid != '' and adminuuid is not null);"
        Dim dr2 As SqlClient.SqlDataReader = cmd.ExecuteReader()
        While dr2.Read
            If Not fp2_col.ContainsKey(dr2("adminuuid")) Then
                fp2_col.Add(dr2("adminuuid"), dr2("fingerprint2"))
            End If
        End While
        dr2.Close()

        ' The condition on f.adminuuid in the WHERE clause drops admins with no fingerprint row,
        ' so only admins with a fingerprint record are visited.
        cmd.CommandText = "Select a.adminuuid, f.fingerprint, a.company_id From admin a Left Join fingerprint f On a.adminuuid = f.adminuuid where active = 'ACTIVE' and (f.offline is null or f.offline != '3') and f.adminuuid != '';"
        dr = cmd.ExecuteReader()
        While dr.Read
            If Not fp1_col.ContainsKey(dr("adminuuid")) Then
                Continue While
            End If
            Try
                Dim fp1 As New DPFP.Template
                fp1.DeSerialize(fp1_col(dr("adminuuid")))
                fp_col.Add(dr("adminuuid").ToString, fp1)
                If fp2_col.ContainsKey(dr("adminuuid").ToString) Then
                    Dim fp2 As New DPFP.Template
                    fp2.DeSerialize(fp2_col(dr("adminuuid")))
                    fp_col2.Add(dr("adminuuid").ToString, fp2)
                End If
            Catch ex As Exception

            End Try
        End While
        dr.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Rebinds the recent-punch grid. fillingRecent is raised so the column events do not save the
    ''' layout while columns are rebuilt. The attendance table is put back into the dataset, and the
    ''' ten newest punches for the current branch and station are read into it. The four columns
    ''' then get captions, widths, contains-filters and a memo editor before the saved layout is
    ''' applied. Quotes in the branch and station values are doubled before they go into the SQL
    ''' text.
    ''' </summary>
    Private Sub loadRecentAttendance()
        fillingRecent = True
        Dim currentStation As String = WELSALIXAdmin3x_local.getCurrentStation
        gcShowRecent.DataSource = Nothing
        gvShowRecent.Columns.Clear()

        If Welsalix3xDataSet.Tables.Contains("attendance") Then
            Welsalix3xDataSet.Tables.Remove("attendance")
            Welsalix3xDataSet.Tables.Add(attendanceDT)

        End If
        Dim SqlStr As String = "Select top(10) ad.usercode, ad.username, at.punch_in_out, atype.attn_type from attendance at left join admin ad on ad.adminuuid = at.adminuuid left join attendance_type atype on atype.attn_type_uuid = at.attn_type_uuid where branchuuid = '" & Replace(WELSALIX3x.currentBranchUUID, "'", "''") & "' and locuuid = '" & Replace(currentStation, "'", "''") & "' and punch_in_out >= '" & Date.Now.ToString("2010-01-01") & " 00:00:00' order by punch_in_out desc"

        SqlStr = tsql_mysql.t_my_select(SqlStr)
        Dim adp As SqlClient.SqlDataAdapter = getAdp(SqlStr)
        ' Clearing before Fill replaces the rows instead of adding to them.
        attendanceDT.Clear()
        adp.Fill(attendanceDT)
        gcShowRecent.DataSource = Welsalix3xDataSet.Tables("attendance").DefaultView
        gcShowRecent.RefreshDataSource()
        gvShowRecent.RefreshData()
        gvShowRecent.OptionsView.RowAutoHeight = True
        Dim rsi As New RepositoryItemMemoEdit
        gvShowRecent.Columns.Item("usercode").Width = 180
        gvShowRecent.Columns.Item("usercode").Caption = "Username"
        gvShowRecent.Columns.Item("usercode").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvShowRecent.Columns.Item("usercode").ColumnEdit = rsi
        gvShowRecent.Columns.Item("username").Width = 180
        gvShowRecent.Columns.Item("username").Caption = "Fullname"
        gvShowRecent.Columns.Item("username").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvShowRecent.Columns.Item("username").ColumnEdit = rsi
        gvShowRecent.Columns.Item("punch_in_out").Width = 130
        gvShowRecent.Columns.Item("punch_in_out").Caption = "Time"
        gvShowRecent.Columns.Item("punch_in_out").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvShowRecent.Columns.Item("punch_in_out").ColumnEdit = rsi

        gvShowRecent.Columns.Item("attn_type").Width = 80
        gvShowRecent.Columns.Item("attn_type").Caption = "Type"
        gvShowRecent.Columns.Item("attn_type").OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
        gvShowRecent.Columns.Item("attn_type").ColumnEdit = rsi

        Dim _setting As clsLayoutSetting
        ' The saved layout is applied after the column settings, so stored widths override the
        ' defaults above.
        _setting = New clsLayoutSetting(SettingLoc)
        _setting.loadSetting(gvShowRecent, clsLayoutSetting.GridName.AttnClockRecent)

        ' When the disable-column-chooser permission is set, users cannot hide or show any column.
        If WELSALIX3x.getPermission(WELSALIX3x.perm_disable_all_column_chooser) = True Then
            For Each col As GridColumn In gvShowRecent.Columns
                col.OptionsColumn.AllowShowHide = False
            Next
        End If

        fillingRecent = False
    End Sub

    ''' <summary>
    ''' Keeps attn_tr.inf as a rolling log of tick times. The lines read by readTime are written
    ''' back, dropping the first when there are exactly 10, and the current time is appended, so a
    ''' full file stays at 10 lines. With no file, readTime yields one empty string, so the first
    ''' write holds a blank line and then the time. Afterwards the QR code is regenerated when app
    ''' authentication is allowed.
    ''' </summary>
    Private Sub tmTime_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmTime.Tick
        If verified = False Then Exit Sub
        Dim rt As String() = readTime()
        Dim writeStream As IO.StreamWriter = Nothing
        Try
            writeStream = New IO.StreamWriter(SettingLoc & "\attn_tr.inf", False)

            For tcount = 0 To rt.Count - 1
                If rt.Count = 10 And tcount = 0 Then
                    Continue For
                End If
                writeStream.WriteLine(rt(tcount))

            Next
            writeStream.WriteLine(DateTime.Now.ToString)
            writeStream.Close()
        Catch ex As Exception
            ' The writer is closed on failure too, so the file is not left open.
            If writeStream IsNot Nothing Then writeStream.Close()
        End Try
        If WELSALIXAdmin3x.varAttnClockAllowCalvavelAppAuth Then
            generateAttnQR()
        End If
    End Sub

    ''' <summary>
    ''' Joins the file's lines with ~~ and splits them again, returning one entry per line. A
    ''' missing or unreadable file gives a single empty string. A line that itself contains ~~ comes
    ''' back as several entries.
    ''' </summary>
    Private Function readTime() As String()
        Dim fn As String = SettingLoc & "\attn_tr.inf"
        Dim readStream As IO.StreamReader
        Dim rst As String = ""
        If IO.File.Exists(fn) Then
            Try
                readStream = New IO.StreamReader(fn)

                Do While readStream.EndOfStream = False
                    If rst = "" Then
                        rst = readStream.ReadLine
                    Else
                        rst = rst & "~~" & readStream.ReadLine
                    End If
                Loop
                readStream.Close()
            Catch ex As Exception

            End Try
        End If
        Return Split(rst, "~~")
    End Function
    ''' <summary>
    ''' Decides whether the system clock can be trusted against the last time in attn_tr.inf; within
    ''' 5 minutes either way it returns True. Beyond that, with internet it compares against SNTP
    ''' time and fails with a message if the two differ by more than 5 minutes. Without internet it
    ''' warns the user, asks for the verify-clock permission through frmPassword3x if the user lacks
    ''' it, and on a Yes confirmation logs an attendance alert and returns True. A last entry of
    ''' 10:00 with the clock at 10:07 gives 7 and triggers these checks.
    ''' </summary>
    Private Function checktime() As Boolean
        Dim returnVal As Boolean = False
        Dim timeNow As DateTime
        Dim rt As String() = readTime()
        Dim lastRecordedTime As DateTime
        ' An empty or unparsable last entry counts as now, which gives a difference of zero.
        If rt.Count = 0 Then
            lastRecordedTime = DateTime.Now
        Else
            If rt(rt.Count - 1) = "" Then
                lastRecordedTime = DateTime.Now
            Else
                Try
                    lastRecordedTime = CDate(rt(rt.Count - 1))
                Catch ex As Exception
                    lastRecordedTime = DateTime.Now
                End Try
            End If
        End If
        timeNow = DateTime.Now
        Dim diff As Integer = DateDiff(DateInterval.Minute, lastRecordedTime, timeNow)
        If diff < 0 Then
            diff = diff * -1
        End If
        If diff > 5 Then
            If checkInternet() = True Then
                Dim client As New SNTPClient("asia.pool.ntp.org")
                Dim InternetDateTime As DateTime = client.Connect(True)
                Dim diff2 As Integer = DateDiff(DateInterval.Minute, InternetDateTime, timeNow)
                If diff2 < 0 Then
                    diff2 = diff2 * -1
                End If
                If diff2 > 5 Then
                    MsgBox("The system time has been modified, please correct the time and login again." & vbCrLf & "Internet Time: " & InternetDateTime.ToString & vbCrLf & "System Time: " & timeNow.ToString)
                    returnVal = False
                Else
                    returnVal = True
                End If
            Else
                MsgBox("Time difference is larger than threshold since last recorded time, please verify that the current time is correct." & vbCrLf & "Previous Time: " & lastRecordedTime.ToString & vbCrLf & "Current Time: " & timeNow.ToString)
                If Not WELSALIX3x.getPermission(WELSALIX3x.perm_allow_verify_attendance_clock) Then
                    frmPassword3x.permission_to_verify = WELSALIX3x.perm_allow_verify_attendance_clock
                    frmPassword3x.ShowDialog()
                End If
                If frmPassword3x.permission_authenticated = False And Not WELSALIX3x.getPermission(WELSALIX3x.perm_allow_verify_attendance_clock) Then
                    MsgBox("You do not have permission to verify clock.", , "")
                Else
                    Dim verifyAns As MsgBoxResult = MsgBox("Clock is correct?", MsgBoxStyle.YesNo, "Confirmation")

                    If verifyAns = MsgBoxResult.Yes Then
                        alert_dll.insertAlert("", "", "", "Attendance clock verified by " & frmPassword3x.verified_admin & " on " & timeNow.ToString & ", last recorded time is " & lastRecordedTime.ToString, clsAlert3x.alertType.Attendance_Alert, WELSALIX3x.currentAdminUUID, "", 1, False)
                        pos_cls.refreshPOSAlert()
                        returnVal = True
                    Else
                        MsgBox("Please correct computer clock and login again")
                        returnVal = False
                    End If
                End If
            End If
        Else
            returnVal = True
        End If
        Return returnVal
    End Function

    ''' <summary>
    ''' Requires the attendance module and an authorised password entry before showing the settings,
    ''' and pauses capture around the dialogs. Button3's visibility is refreshed because
    ''' varAttnClockAllowUsernameAuth is read again after the settings dialog closes.
    ''' </summary>
    Private Sub tsBtnSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSetting.Click
        If SN3x.checkModule("attendance", False) = False Then Exit Sub

        If WELSALIXAdmin3x.varFingerPrint_loginUse Then StopCapture()
        frmPassword3x.permission_to_verify = ""
        frmPassword3x.permission_to_verify2 = "open attendance setting"
        frmPassword3x.ShowDialog()

        If frmPassword3x.permission_authenticated = True Then
            frmAttendanceClockSetting.ShowDialog()

            If WELSALIXAdmin3x.varAttnClockAllowUsernameAuth = True Then
                Button3.Visible = True

            Else

                Button3.Visible = False
            End If

        Else
            If WELSALIXAdmin3x.varFingerPrint_loginUse Then StartCapture()
        End If
        If WELSALIXAdmin3x.varFingerPrint_loginUse Then StartCapture()
    End Sub

    ''' <summary>
    ''' Pauses capture while the password and employee-list dialogs are open, and restarts it on
    ''' both paths out.
    ''' </summary>
    Private Sub tsBtnEmployee_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnEmployee.Click
        StopCapture()
        frmPassword3x.permission_to_verify = ""
        frmPassword3x.permission_to_verify2 = "Open Employee List"
        frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated = True Then
            frmEmployeeList3x.ShowDialog()
        Else
            StartCapture()
            Exit Sub
        End If
        StartCapture()
    End Sub


    ''' <summary>
    ''' Closing needs an authorised password entry. Me.Close then runs FormClosing and FormClosed.
    ''' </summary>
    Private Sub tsBtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnExit.Click
        frmPassword3x.permission_to_verify = ""
        frmPassword3x.permission_to_verify2 = "Close Attendance Clock Window"
        frmPassword3x.ShowDialog()

        If frmPassword3x.permission_authenticated = False Then
            MsgBox("You do not have permission to close this window.", , "")

            Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub tsBtnLeaveCalendar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnLeaveCalendar.Click
        Try
            frmLeaveCalendar.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sync and exit are disabled while a sync thread runs. enableButtons restores them.
    ''' </summary>
    Private Sub disableButtons()
        tsBtnSync.Enabled = False

        tsBtnExit.Enabled = False

    End Sub

    ''' <summary>
    ''' Sync is re-enabled only for users holding that permission; exit is always re-enabled.
    ''' </summary>
    Private Sub enableButtons()

        If WELSALIX3x.getPermission("201207181547") = False Then
            tsBtnSync.Enabled = False
        Else
            tsBtnSync.Enabled = True
        End If

        tsBtnExit.Enabled = True
    End Sub

    ''' <summary>
    ''' Flashes the sync button through modGlobals.tcolorLight while dbsync runs. The index wraps to
    ''' 0 when it reaches UBound, so with UBound 3 the indexes shown are 0, 1, 2, 0, 1, 2. Once the
    ''' thread has stopped, the buttons and colour are restored, the timer stops, the status labels
    ''' are reloaded, and modGlobals.isSynchronizing is cleared so the next auto-sync can start.
    ''' </summary>
    Private Sub tSync_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tSync.Tick
        Static tcount As Integer = 0
        If tcount = UBound(modGlobals.tcolorLight) Then
            tcount = 0
        End If
        tsBtnSync.Text = modGlobals.tLabel
        tsBtnSync.BackColor = ColorTranslator.FromHtml(modGlobals.tcolorLight(tcount))
        tcount = tcount + 1

        ' dbsync must already exist here; tSync is started only right after dbsync.Start.
        If dbsync.ThreadState = Threading.ThreadState.Stopped Then
            enableButtons()
            tsBtnSync.BackColor = oldBackColor
            tSync.Stop()
            updateAutoSyncStatus()
            modGlobals.isSynchronizing = False
        End If
    End Sub


    Private Sub ToolStripContainer1_ContentPanel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripContainer1.ContentPanel.Load
        ' Remembers the button's original colour so tSync_Tick can restore it.
        oldBackColor = tsBtnSync.BackColor
    End Sub

    ''' <summary>
    ''' Starts a background sync when auto-sync is on and none is running. The configured 12-hour
    ''' time is converted to 24-hour form: 7 PM becomes 19, 12 PM stays 12, and 12 AM becomes 0. A
    ''' sync needs internet. With varAutoSyncAllowDelay the frmAutoSync dialog comes first, and
    ''' pos_cls.autoSyncStart is read afterwards to decide whether to go on.
    ''' </summary>
    Private Sub tmrAutoSync_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAutoSync.Tick
        Dim autoSyncTime As DateTime = DateTime.Now
        If WELSALIXAdmin3x.varAutoSync = True And modGlobals.isSynchronizing = False Then
            Dim hour As Integer = Val(WELSALIXAdmin3x.varAutoSyncHour)
            Dim min As Integer = Val(WELSALIXAdmin3x.varAutoSyncMin)

            If WELSALIXAdmin3x.varAutoSyncAMPM = "PM" Then
                If hour <> 12 Then
                    hour = hour + 12
                End If
            Else
                If WELSALIXAdmin3x.varAutoSyncAMPM = "AM" Then
                    If hour = 12 Then
                        hour = 0
                    End If
                End If
            End If

            If WELSALIXAdmin3x.varAutoSyncFrequency <> "One Time Per Day" Then
                Dim frequency As Integer = 5
                Dim dateDiff As TimeSpan = Date.Now - startUpTime
                Dim startMin As Integer = dateDiff.TotalMinutes

                ' The first listed number found in the frequency text wins, checked in this order.
                ' Text containing none of them keeps the default of 5.
                If WELSALIXAdmin3x.varAutoSyncFrequency.Contains("10") Then
                    frequency = 10
                ElseIf WELSALIXAdmin3x.varAutoSyncFrequency.Contains("15") Then
                    frequency = 15
                ElseIf WELSALIXAdmin3x.varAutoSyncFrequency.Contains("30") Then
                    frequency = 30
                ElseIf WELSALIXAdmin3x.varAutoSyncFrequency.Contains("45") Then
                    frequency = 45
                ElseIf WELSALIXAdmin3x.varAutoSyncFrequency.Contains("60") Then
                    frequency = 60
                ElseIf WELSALIXAdmin3x.varAutoSyncFrequency.Contains("120") Then
                    frequency = 120
                ElseIf WELSALIXAdmin3x.varAutoSyncFrequency.Contains("360") Then
                    frequency = 360
                ElseIf WELSALIXAdmin3x.varAutoSyncFrequency.Contains("480") Then
                    frequency = 480
                End If

                ' Whenever the whole minutes since startUpTime divide evenly by the frequency, the
                ' target becomes the current time. With 15, a sync fires at 0, 15, 30 and 45
                ' minutes of uptime, and so on.
                If startMin Mod frequency = 0 Then
                    hour = autoSyncTime.Hour
                    min = autoSyncTime.Minute
                End If
            End If

            ' Only the hour and minute are compared, so any tick within the target minute
            ' qualifies.
            If Val(autoSyncTime.Hour) = hour AndAlso Val(autoSyncTime.Minute) = min Then

                If checkInternet() = True Then
                    If WELSALIXAdmin3x.varAutoSyncAllowDelay = True Then
                        frmAutoSync.ShowDialog()
                    Else
                        pos_cls.autoSyncStart = True
                    End If

                    If pos_cls.autoSyncStart = True Then
                        ' Before syncing, the local database file is copied to DBloc plus the day
                        ' of month and .bck, overwriting any existing copy. A sync on the 7th
                        ' writes to DBloc followed by 07.bck, so the backups rotate by day of
                        ' month.
                        Dim sqliteEvtenex As New IO.FileInfo(sqlceLoc_raw)
                        sqliteEvtenex.CopyTo(DBloc & Date.Now.ToString("dd") & ".bck", True)
                        If checkInternet() = False Then
                            MessageBox.Show("No internet detected, please check your internet connection.", "No Internet", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Else
                            ' The buttons are disabled before the thread starts, and tSync starts
                            ' after it so tSync_Tick has a thread to watch.
                            getMysqlPassword()
                            disableButtons()
                            isSynchronizing = True
                            dbsync = New Threading.Thread(AddressOf databaseSync3x)
                            dbsync.Start()
                            tSync.Start()
                        End If
                        ' The flag is cleared every time, so the next trigger needs a fresh start
                        ' decision.
                        pos_cls.autoSyncStart = False
                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' The three buttons only set cboCheckStatus. Its text decides the time type of the next punch,
    ''' and anything other than Start Work or Lunch is recorded as end of work.
    ''' </summary>
    Private Sub btnStartWork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStartWork.Click
        cboCheckStatus.Text = "Start Work"
    End Sub

    Private Sub btnEndWork_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEndWork.Click
        cboCheckStatus.Text = "End Work"
    End Sub

    Private Sub btnLunch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLunch.Click
        cboCheckStatus.Text = "Lunch"
    End Sub

    Private Sub tsBtnSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnSync.Click
        frmSyncHistory.ShowDialog()
    End Sub

    ''' <summary>
    ''' Same gate as the settings button: module check and password entry, with capture paused
    ''' around the dialogs.
    ''' </summary>
    Private Sub tsBtnAttnList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnAttnList.Click
        If SN3x.checkModule("attendance", False) = False Then Exit Sub

        If WELSALIXAdmin3x.varFingerPrint_loginUse Then StopCapture()
        frmPassword3x.permission_to_verify = ""
        frmPassword3x.permission_to_verify2 = "open attendance list"
        frmPassword3x.ShowDialog()

        If frmPassword3x.permission_authenticated = True Then

            frmAttendanceList3x.ShowDialog()
        Else
            If WELSALIXAdmin3x.varFingerPrint_loginUse Then StartCapture()
        End If
        If WELSALIXAdmin3x.varFingerPrint_loginUse Then StartCapture()
    End Sub

    ''' <summary>
    ''' Shows the auto-sync settings with the hour and minute padded to two digits, so 7 and 5 give
    ''' 07:05. The last-sync line shows the contents of sync.inf, with its lines joined by no
    ''' separator; a missing or empty file shows Last Sync : None.
    ''' </summary>
    Private Sub updateAutoSyncStatus()
        If WELSALIXAdmin3x.varAutoSync = True Then

            lblAutoSyncStatus.Text = "Status : Enabled"
        Else
            lblAutoSyncStatus.Text = "Status : Disabled"
        End If
        lblAutoSyncTime.Text = "Time : " & WELSALIXAdmin3x.varAutoSyncHour.ToString.PadLeft(2, "0") & ":" & WELSALIXAdmin3x.varAutoSyncMin.ToString.PadLeft(2, "0") & " " & WELSALIXAdmin3x.varAutoSyncAMPM
        Dim FileName As String = SettingLoc & "\sync.inf"
        Dim rst As String = ""
        If System.IO.File.Exists(FileName) Then
            Try
                Dim readStream As System.IO.StreamReader = New System.IO.StreamReader(FileName)

                Do While readStream.EndOfStream = False
                    If rst = "" Then
                        rst = readStream.ReadLine
                    Else
                        rst = rst & readStream.ReadLine
                    End If
                Loop
                readStream.Close()
            Catch ex As Exception

            End Try
        End If
        If rst = "" Then
            lblAutoSyncLast.Text = "Last Sync : None"
        Else
            lblAutoSyncLast.Text = rst
        End If

    End Sub

    ''' <summary>
    ''' Polls the controller. getStatus sends nothing unless the port is open.
    ''' </summary>
    Private Sub tmDoorGuard_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmDoorGuard.Tick
        getStatus()
    End Sub

    ''' <summary>
    ''' Turns bytes into hex joined by hyphens, without leading zeros, so 0x33, 0x01, 0x17 become
    ''' 33-1-17. spController_DataReceived compares against this unpadded form.
    ''' </summary>
    Private Function Bytes_To_String2(ByVal bytes_Input() As Byte) As String
        Dim str As New StringBuilder(bytes_Input.Length * 2)
        For Each b As Byte In bytes_Input
            If str.Length = 0 Then
                str.Append(Hex(b))
            Else
                str.Append("-" + Hex(b))
            End If
        Next
        Return str.ToString()
    End Function

    ''' <summary>
    ''' Runs on a serial-port thread. It waits 100 ms so the rest of the reply can arrive, reads
    ''' everything buffered, and handles only replies whose byte at index 2 is hex 17. Bit 0 of the
    ''' bytes at indexes 5 and 6 is found by writing each in binary and reversing it: hex 2 is 10,
    ''' reversed 01, so bit 0 is 0. Every branch leaves musicPlaying equal to bit 0 of the byte at
    ''' index 5. Short or missing data throws inside the Try and is ignored, and the input buffer is
    ''' cleared afterwards.
    ''' </summary>
    Private Sub spController_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles spController.DataReceived
        Dim RxData() As Byte = Nothing
        If comOpen = True Then
            Dim num As Integer = spController.BytesToRead
            Threading.Thread.Sleep(100)
            num = spController.BytesToRead
            ' With no bytes available this is an empty array, which fails the index check below
            ' and is ignored.
            RxData = New Byte(num - 1) {}
            spController.Read(RxData, 0, num)
        End If
        Try
            Dim RxDataStr As String = Bytes_To_String2(RxData)
            Dim ary() As String = Split(RxDataStr, "-")
            If ary(2) = "17" Then
                Dim lastByte As String = Convert.ToString(Convert.ToInt32(ary(6), 16), 2)
                lastByte = StrReverse(lastByte)
                Dim firstByte As String = Convert.ToString(Convert.ToInt32(ary(5), 16), 2)
                firstByte = StrReverse(firstByte)
                If firstByte(0) = "1" And lastByte(0) = "1" Then
                    Dim doorBtn As Boolean = False
                    musicPlaying = True
                ElseIf firstByte(0) = "0" Then
                    musicPlaying = False
                ElseIf firstByte(0) = "1" Then
                    musicPlaying = True

                End If
            End If
        Catch ex As Exception

        End Try
        spController.DiscardInBuffer()
    End Sub

    ''' <summary>
    ''' Plays storedoor.wav, resolved against the current directory, without waiting for it to
    ''' finish.
    ''' </summary>
    Private Function PlayBackgroundSoundFile() As Boolean
        My.Computer.Audio.Play("storedoor.wav", AudioPlayMode.Background)
        Return True
    End Function

    ''' <summary>
    ''' The manual door buttons send the same commands that a punch and the door timer send.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Call openDoor()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Call closeDoor()
    End Sub

    ''' <summary>
    ''' Both buffers are dropped on any port error, so stale bytes are not read as part of the next
    ''' reply.
    ''' </summary>
    Private Sub spController_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles spController.ErrorReceived
        Dim errorCode As Integer
        errorCode = 1
        errorCode = 2
        spController.DiscardInBuffer()
        spController.DiscardOutBuffer()
    End Sub

    ''' <summary>
    ''' While musicPlaying is set, counts ticks upward from 1 and plays the door sound on each tick.
    ''' The tick that reaches 4 closes the door and resets the count, so the door stays open for
    ''' three ticks after openDoor. It also re-enables door polling if it was off.
    ''' </summary>
    Private Sub tmSound_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmSound.Tick
        Static doorOpenTime As Integer = 1

        If Not tmDoorGuard.Enabled Then
            tmDoorGuard.Enabled = True
        End If
        If musicPlaying = True Then
            doorOpenTime = doorOpenTime + 1
            lblDoorOpen.Text = "Door timer = " & doorOpenTime
            If doorOpenTime = 4 Then
                closeDoor()
                doorOpenTime = 1
                lblDoorOpen.Text = "Door timer = 0"
            End If

            My.Computer.Audio.Play("storedoor.wav", AudioPlayMode.Background)
        End If
    End Sub

    ''' <summary>
    ''' Opens a username-only attendance form as a dialog and reloads the recent grid when it
    ''' closes.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim frm As frmAttendance3x = New frmAttendance3x
        frm.forceUsernameOnly = True
        frm.XwKey1.Visible = True
        frm.Size = New System.Drawing.Size(800, 320)
        frm.ShowDialog()
        loadRecentAttendance()
    End Sub

    ''' <summary>
    ''' Saves the grid layout after a user moves or resizes a column. The save is skipped while
    ''' loadRecentAttendance is rebuilding the grid.
    ''' </summary>
    Private Sub gvShowRecent_ColumnPositionChanged(sender As System.Object, e As System.EventArgs) Handles gvShowRecent.ColumnPositionChanged
        If fillingRecent = True Then Exit Sub
        Dim _setting As clsLayoutSetting = New clsLayoutSetting(SettingLoc)
        _setting.saveLayout(gvShowRecent, 1)
    End Sub

    Private Sub gvShowRecent_ColumnWidthChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.ColumnEventArgs) Handles gvShowRecent.ColumnWidthChanged
        If fillingRecent = True Then Exit Sub
        Dim _setting As clsLayoutSetting = New clsLayoutSetting(SettingLoc)
        _setting.saveLayout(gvShowRecent, 1)
    End Sub

    ''' <summary>
    ''' Shows the default instance of frmAttendance3x without the username-only settings that
    ''' Button3 applies.
    ''' </summary>
    Private Sub tsUsername_Click(sender As Object, e As EventArgs) Handles tsUsername.Click
        frmAttendance3x.Show()
    End Sub
End Class
