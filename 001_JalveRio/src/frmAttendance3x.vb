' Runs an attendance kiosk form that records check-ins from three sources: keyboard-wedge RFID
' badge scans caught in KeyUp, fingerprint samples from the DPFP reader, and typed or card-swiped
' username and password. Each path resolves an adminuuid, applies the same optional work-pattern,
' membership and contact-status gates, takes a timestamp from SNTP or the local clock, settles an
' attendance type, then writes through attendance3x_cls and refreshes the recent-attendance grid.
' Fingerprint templates are loaded once at form load into two dictionaries keyed by adminuuid.
' Capture callbacks hand every UI update to the form's thread through Invoke wrappers.
' WELSALIXAdmin3x.varCheckInFromPOS and forceUsernameOnly decide which inputs are wired and how
' the controls are laid out in Shown.
Imports DPFP
Imports DPFP.Capture
Imports System.Data.SqlClient
Imports ixlavel.WelsalixOnline

Partial Public Class frmAttendance3x
    Implements DPFP.Capture.EventHandler

    'fp
    Private Enroller As DPFP.Processing.Enrollment
    ''' <summary>
    ''' Created in Load only when a capture object exists, so Process can use it without a null
    ''' check because only capture events reach Process.
    ''' </summary>
    Private Verificator As DPFP.Verification.Verification
    ''' <summary>
    ''' Stays Nothing unless Init ran, and Init runs only when at least one template was loaded;
    ''' StartCapture and StopCapture quietly do nothing while it is Nothing.
    ''' </summary>
    Private Capturer As DPFP.Capture.Capture

    ''' <summary>
    ''' Set by Process to the matching adminuuid, or to an empty string after a failed match, and
    ''' read by OnComplete right afterwards to decide whether to record attendance.
    ''' </summary>
    Private fp_verified_adminuuid As String

    ''' <summary>
    ''' Primary templates keyed by adminuuid; Process searches this before fp_col2, so a match here
    ''' wins.
    ''' </summary>
    Private fp_col As New Dictionary(Of String, DPFP.Template)
    ''' <summary>
    ''' Second-finger templates; an admin appears here only when the same admin also has a primary
    ''' template in fp_col.
    ''' </summary>
    Private fp_col2 As New Dictionary(Of String, DPFP.Template)

    ''' <summary>
    ''' Set when the first key typed in txtUserName is a card-start character, then read and cleared
    ''' by btnCheckIn_Click.
    ''' </summary>
    Private UseCardIn As Boolean = False
    ''' <summary>
    ''' When True, Load skips fingerprint setup, Shown builds a compact username-only layout without
    ''' the clock, and a successful check-in closes the form.
    ''' </summary>
    Public forceUsernameOnly As Boolean = False

#Region "analog clock"
    ''' <summary>
    ''' Ticks once a second after Shown enables it and rewrites lbltime; FormClosed stops it.
    ''' </summary>
    Private WithEvents analogTmr As New Timer
#End Region

#Region "form events"
    ''' <summary>
    ''' Capture was only started in the two fingerprint modes, so stopping is limited to those; the
    ''' clock timer is always stopped.
    ''' </summary>
    Private Sub frmAttendance_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If WELSALIXAdmin3x.varCheckInFromPOS = "Finger Print Only" Or WELSALIXAdmin3x.varCheckInFromPOS = "Both" Then
            StopCapture()
        End If
        analogTmr.Stop()
    End Sub

    Private Sub frmAttendance3x_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' KeyValue for letter keys is the uppercase key code, so Chr later adds uppercase
        ' characters to the scan buffer.
        Dim keyCode As Integer = CInt(Val(e.KeyValue))

        ' rfid scanner reader
        Static sw As Stopwatch = New Stopwatch
        ' Static locals keep their values between KeyUp calls, so the buffer and stopwatch build
        ' one badge number across many keystrokes.
        Static RFIDScanReader As String = ""

        ' Enter ends a scan; the buffer is processed only when it holds more than two characters,
        ' and is cleared afterwards either way.
        If (keyCode = 13) Then
            'reset
            sw.Reset()
            ' Stopping after Reset leaves the elapsed time at zero, so the first key of the next
            ' scan lands in the under-30 ms branch and starts a fresh buffer timing.
            sw.Stop()

            'process
            If RFIDScanReader.Length > 2 Then
                ' var
                Dim username As String
                Dim password As String
                Dim adminuuid As String
                Dim AttnAuth As Boolean = True

                'clean serial number
                RFIDScanReader = WELSALIXAdmin3x.RFIDremoveLeadingTrailingChar(RFIDScanReader)

                'get user and password
                Dim badgeReturn() As String = employee3x_cls.getAdminUserAndPassViaBadgeNo(RFIDScanReader)

                'assign to fields
                username = badgeReturn(0)
                ' Assumes the badge lookup always returns at least two elements, with username
                ' first and password second.
                password = badgeReturn(1)

                'get adminuuid
                adminuuid = employee3x_cls.getAdminUUIDviaUsernamePassword(username, password)

                'global var
                If WELSALIXAdmin3x.varAttnAuthByMemberStatus Or WELSALIXAdmin3x.varAttnAuthByContactStatus Or WELSALIXAdmin3x.varAttnAuthByWorkPattern Then
                    ' The gates run in a fixed order (work pattern, membership, contact) and each
                    ' runs only while AttnAuth is still True, so the first failure shows its
                    ' message and no later check runs.
                    Dim adminid As String = employee3x_cls.getAdminID(adminuuid)
                    ' check by work pattern
                    If WELSALIXAdmin3x.varAttnAuthByWorkPattern And AttnAuth Then
                        Dim worktime = employee3x_cls.getWorkPatternTime(adminid)
                        ' An empty work-pattern time is read as outside working hours.
                        If worktime = "" Then
                            AttnAuth = False
                            clsTopMostMessageBox.Show("", "Sorry you are not allowed to login during non working hours. Please try later.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If

                    ' check by memberstatus
                    If WELSALIXAdmin3x.varAttnAuthByMemberStatus And AttnAuth Then
                        AttnAuth = employee3x_cls.getAdminMembershipStatus(adminid)
                        If Not AttnAuth Then
                            clsTopMostMessageBox.Show("Invalid", "Membership status inactive.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If

                    ' check by contactstatus
                    If WELSALIXAdmin3x.varAttnAuthByContactStatus And AttnAuth Then
                        AttnAuth = employee3x_cls.getAdminContactStatus(adminid)
                        If Not AttnAuth Then
                            clsTopMostMessageBox.Show("Invalid", "Customer status inactive", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End If

                End If

                'continue if result is true
                If adminuuid <> "" And username <> "" And password <> "" And AttnAuth = True Then

                    'get attendance time
                    Dim attendance_time As String = ""
                    ' With online time enabled, the timestamp comes from an SNTP server and
                    ' nothing is recorded when the internet check fails; otherwise the local clock
                    ' is used.
                    If WELSALIXAdmin3x.varAttTimeOnline Then
                        Dim attnTime As DateTime

                        If generalFile.checkInternet() Then
                            Dim SntClient As New SNTPClient("asia.pool.ntp.org")
                            attnTime = SntClient.Connect(True)
                            ' The format writes a 24-hour clock, so 2:05:09 PM becomes 14:05:09 in
                            ' the time part.
                            attendance_time = attnTime.ToString("yyyy-MM-dd HH:mm:ss")
                        Else
                            MsgBox("No interget connection detected, attendance not recorded")
                            Exit Sub
                        End If

                    Else
                        attendance_time = Now.ToString("yyyy-MM-dd HH:mm:ss")
                    End If

                    ' attendance 3x
                    Dim attnType_str As String = ""
                    ' A default type configured for the RFID Reader source skips the type dialog;
                    ' an empty result falls back to asking the user.
                    Dim attendanceTypeUUid As String = attendance3x_cls.getDefaultAttendanceType("RFID Reader", attnType_str)

                    If attendanceTypeUUid <> "" Then
                        attendance3x_cls.attn_type_uuid = attendanceTypeUUid
                    Else
                        frmAttendanceTypeSelect.lblUser.Text = "User: " & username
                        frmAttendanceTypeSelect.adminuuid = adminuuid
                        frmAttendanceTypeSelect.ShowDialog()
                        ' The check below reads the shared attendance3x_cls.attn_type_uuid, so
                        ' whatever the dialog leaves there decides whether a record is written; an
                        ' empty value counts as a cancel.
                        attnType_str = frmAttendanceTypeSelect.attnTypeStr
                    End If

                    'var
                    Dim topMsg As New frmTopMsgBox
                    topMsg.Label1.Visible = True
                    ' The confirmation box closes itself after 1500 ms, so no click is needed at
                    ' the kiosk.
                    topMsg.Timer_autooff.Interval = 1500
                    topMsg.Timer_autooff.Enabled = True

                    If attendance3x_cls.attn_type_uuid <> "" Then
                        ' The combo text picks the time type: "Start Work" gives StartWork,
                        ' "Lunch" gives Lunch, and any other text, including an empty one, gives
                        ' EndWork.
                        If cboCheckStatus.Text = "Start Work" Then
                            attendance3x_cls.checkIn(adminuuid, attendance_time, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.StartWork, 0, attendance3x_cls.attn_type_uuid)
                            SetPrompt(attnType_str & " successful.")
                            topMsg.Label1.Text = attnType_str & " successful."
                        ElseIf cboCheckStatus.Text = "Lunch" Then
                            attendance3x_cls.checkIn(adminuuid, attendance_time, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.Lunch, 0, attendance3x_cls.attn_type_uuid)
                            SetPrompt("Lunch record successful.")
                            topMsg.Label1.Text = "Lunch record successful."
                        Else
                            attendance3x_cls.checkIn(adminuuid, attendance_time, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.EndWork, 0, attendance3x_cls.attn_type_uuid)
                            SetPrompt("Check out successful.")
                            topMsg.Label1.Text = "Check out successful."
                        End If
                    Else
                        SetPrompt("Cancelled.")
                        topMsg.Label1.Text = "Cancelled."
                    End If

                    topMsg.Show()

                    ' Reloads the grid so the new punch shows among the ten latest rows.
                    loadRecentAttendance()
                End If
            End If
            'reset
            RFIDScanReader = ""
        Else
            ' A gap of more than 30 ms since the last key means a new burst, so the buffer
            ' restarts with this character; scanners type much faster than people, so only a
            ' scanner's keys keep gathering.
            If (sw.ElapsedMilliseconds > 30) Then
                sw.Stop()
                RFIDScanReader = Chr(keyCode)
                sw.Reset()
            ElseIf (sw.ElapsedMilliseconds < 30) Then
                sw.Reset()
                sw.Start()
                ' Keys arriving less than 30 ms apart are treated as one scan, for example five
                ' keys 5 ms apart followed by Enter give a five-character buffer.
                RFIDScanReader = RFIDScanReader & Chr(keyCode)
            Else
                ' A gap of exactly 30 ms restarts timing without keeping the character.
                sw.Reset()
                sw.Start()
            End If
        End If

    End Sub

    Private Sub frmAttendance_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Topmost follows a global setting so the kiosk can stay above other windows.
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        dgwShowRecent.Columns.Add("Name", "Name")
        dgwShowRecent.Columns(0).Width = 100
        dgwShowRecent.Columns(0).ReadOnly = True

        dgwShowRecent.Columns.Add("Time", "Time")
        dgwShowRecent.Columns(1).Width = 150
        dgwShowRecent.Columns(1).ReadOnly = True

        dgwShowRecent.Columns.Add("Type", "Type")
        dgwShowRecent.Columns(2).Width = 100
        dgwShowRecent.Columns(2).ReadOnly = True

        'load table
        loadRecentAttendance()

        'fp
        If (WELSALIXAdmin3x.varCheckInFromPOS = "Finger Print Only" Or WELSALIXAdmin3x.varCheckInFromPOS = "Both") And forceUsernameOnly = False Then

            txtStatus.Text = ""
            loadFPrint()
            ' Init runs only when at least one template exists, so with no enrolled fingerprints
            ' Capturer stays Nothing and the next two steps do nothing.
            If fp_col.Count > 0 Or fp_col2.Count > 0 Then Init()
            StartCapture()
            If Capturer IsNot Nothing Then Verificator = New DPFP.Verification.Verification() ' Create a fingerprint template verificator
            UpdateStatus(0)
        End If

        Me.DoubleBuffered = True

    End Sub
#End Region

#Region "subrs"
    Private Sub frmAttendance_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        If forceUsernameOnly Then
            ' The username-only layout moves the login group to the corner and puts XwKey1 just to
            ' its right, 10 pixels past the group's edge.
            gbUsername.Location = New Point(12, 12)
            XwKey1.Location = New Point(gbUsername.Location.X + gbUsername.Width + 10, gbUsername.Location.Y)
            gbFingerPrint.Visible = False
            lbltime.Visible = False
            dgwShowRecent.Visible = False
            txtUserName.Focus()

        Else
            ' both use username focus username text
            If WELSALIXAdmin3x.varCheckInFromPOS = "Username Only" Or WELSALIXAdmin3x.varCheckInFromPOS = "Both" Then
                txtUserName.Focus()
                If WELSALIXAdmin3x.varCheckInFromPOS = "Username Only" Then
                    gbFingerPrint.Visible = False
                    gbUsername.Location = New Point(12, 12)
                    lbltime.Location = New Point(12, 222)
                    dgwShowRecent.Location = New Point(12, 249)
                    Me.Width = 375

                End If

            Else

                ' Fingerprint-only mode disables typed login; the KeyDown handlers also check
                ' btnCheckIn.Enabled, so Enter cannot submit either.
                txtUserName.Enabled = False
                txtPassword.Enabled = False
                btnCheckIn.Enabled = False

                If WELSALIXAdmin3x.varCheckInFromPOS = "Finger Print Only" Then
                    gbUsername.Visible = False
                    gbFP2.Visible = True
                    gbFP2.Location = New Point(282, 12)
                    ' Re-parenting moves the status combo into the fingerprint group, so its
                    ' location is now relative to gbFP2.
                    cboCheckStatus.Parent = gbFP2
                    cboCheckStatus.Location = New Point(6, 16)
                    lbltime.Location = New Point(282, 69)
                    dgwShowRecent.Location = New Point(282, 96)
                    dgwShowRecent.Height = 357

                End If

            End If

            'displayed at sametime
            analogTmr.Interval = 1000
            analogTmr.Enabled = True


        End If

        ' check if it has been set up
        Dim station = WELSALIXAdmin3x_local.getCurrentStation
        ' An empty station blocks nothing but opens the station setup dialog modally;
        ' loadRecentAttendance filters by this station.
        If station = "" Then
            frmAttendanceStation3x.ShowDialog()
        End If

    End Sub


#End Region

#Region "fingerprint"
    ' fp

#Region "Event handlers"
    ''' <summary>
    ''' Each capture is matched against every loaded template by Process; a non-empty
    ''' fp_verified_adminuuid afterwards triggers the check-in.
    ''' </summary>
    Public Sub OnComplete(ByVal Capture As Object, ByVal ReaderSerialNumber As String, ByVal Sample As DPFP.Sample) Implements DPFP.Capture.EventHandler.OnComplete

        MakeReport("The fingerprint sample was captured.")
        SetPrompt("Scan the same fingerprint again.")
        Process(Sample)

        If fp_verified_adminuuid <> "" Then
            fploginSuccess(fp_verified_adminuuid)
        End If

    End Sub

    Protected Sub fploginSuccess(ByVal fp_verified_adminuuid_str As String)
        ' Invoke is synchronous, so the capture callback waits until the type dialog and database
        ' write on the UI thread are done.
        Invoke(New FunctionCall(AddressOf _fploginSuccess), fp_verified_adminuuid_str)
    End Sub

    ''' <summary>
    ''' Mirrors the RFID path from timestamp onward, but always shows the type dialog instead of
    ''' looking for a default type, and skips the status gates.
    ''' </summary>
    Private Sub _fploginSuccess(ByVal fp_verified_adminuuid_str As String)

        ' get usercode from adminuuid
        Dim selectedUsername_str As String = WELSALIXAdmin3x_local.getUserCode_Table(fp_verified_adminuuid_str)

        'get attendance time
        Dim attendance_time As String = ""
        ' check whether using online server time
        If WELSALIXAdmin3x.varAttTimeOnline Then
            Dim attnTime As DateTime
            ' check internet
            If generalFile.checkInternet() Then
                Dim SntClient As New SNTPClient("asia.pool.ntp.org")
                attnTime = SntClient.Connect(True)
                attendance_time = attnTime.ToString("yyyy-MM-dd HH:mm:ss")
            Else
                MsgBox("No interget connection detected, attendance not recorded")
                Return
            End If
        Else
            attendance_time = Now.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        ' An adminuuid without a user code records nothing and shows nothing.
        If selectedUsername_str <> "" Then
            'attn type
            frmAttendanceTypeSelect.lblUser.Text = "User: " & selectedUsername_str
            frmAttendanceTypeSelect.adminuuid = fp_verified_adminuuid_str
            Try
                ' An exception from ShowDialog is swallowed, so the code goes on to read whatever
                ' type the dialog last left.
                frmAttendanceTypeSelect.ShowDialog()
            Catch ex As Exception

            End Try


            Dim attnType_str As String = frmAttendanceTypeSelect.attnTypeStr

            'insert check in into database
            Dim topMsg As New frmTopMsgBox
            topMsg.Label1.Visible = True
            topMsg.Timer_autooff.Interval = 1500
            topMsg.Timer_autooff.Enabled = True
            ' no cancel is clicked
            If attendance3x_cls.attn_type_uuid <> "" Then
                ' Same combo-to-time-type rule as the RFID path.
                If cboCheckStatus.Text = "Start Work" Then
                    attendance3x_cls.checkIn(fp_verified_adminuuid_str, attendance_time, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.StartWork, 0, attendance3x_cls.attn_type_uuid)
                    SetPrompt(attnType_str & " successful.")
                    topMsg.Label1.Text = attnType_str & " successful."
                ElseIf cboCheckStatus.Text = "Lunch" Then
                    attendance3x_cls.checkIn(fp_verified_adminuuid_str, attendance_time, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.Lunch, 0, attendance3x_cls.attn_type_uuid)
                    SetPrompt("Lunch record successful.")
                    topMsg.Label1.Text = "Lunch record successful."
                Else
                    attendance3x_cls.checkIn(fp_verified_adminuuid_str, attendance_time, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.EndWork, 0, attendance3x_cls.attn_type_uuid)
                    SetPrompt("Check out successful.")
                    topMsg.Label1.Text = "Check out successful."
                End If
            Else
                SetPrompt("Cancelled.")
                topMsg.Label1.Text = "Cancelled."
            End If


            topMsg.Show()

            loadRecentAttendance()
        End If
    End Sub


    Public Sub OnFingerGone(ByVal Capture As Object, ByVal ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnFingerGone
        MakeReport("The finger was removed from the fingerprint reader.")
    End Sub

    Public Sub OnFingerTouch(ByVal Capture As Object, ByVal ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnFingerTouch
        MakeReport("The fingerprint reader was touched.")
    End Sub

    Public Sub OnReaderConnect(ByVal Capture As Object, ByVal ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnReaderConnect
        MakeReport("The fingerprint reader was connected.")
    End Sub

    Public Sub OnReaderDisconnect(ByVal Capture As Object, ByVal ReaderSerialNumber As String) Implements DPFP.Capture.EventHandler.OnReaderDisconnect
        MakeReport("The fingerprint reader was disconnected.")
    End Sub

    Public Sub OnSampleQuality(ByVal Capture As Object, ByVal ReaderSerialNumber As String, ByVal CaptureFeedback As DPFP.Capture.CaptureFeedback) Implements DPFP.Capture.EventHandler.OnSampleQuality
        ' Only Good counts as good; every other feedback value is reported as poor.
        If CaptureFeedback = DPFP.Capture.CaptureFeedback.Good Then
            MakeReport("The quality of the fingerprint sample is good.")
        Else
            MakeReport("The quality of the fingerprint sample is poor.")
        End If
    End Sub
#End Region
#End Region

    Protected Sub MakeReport(ByVal [status] As Object)
        ' Failures from Invoke are ignored, so status lines sent while the form is closing or not
        ' yet created are dropped rather than raised back into the capture code.
        Try
            Invoke(New FunctionCall(AddressOf _MakeReport), [status])
        Catch ex As Exception

        End Try

    End Sub
    Private Sub _MakeReport(ByVal [status] As Object)
        ' Adds a CR LF pair after each message so every report sits on its own line.
        txtStatus.AppendText([status] + Chr(13) + Chr(10))
    End Sub
    Protected Sub SetPrompt(ByVal text As Object)
        ' Unlike MakeReport this is not wrapped in Try, so an Invoke failure here reaches the
        ' caller.
        Invoke(New FunctionCall(AddressOf _SetPrompt), text)
    End Sub
    Private Sub _SetPrompt(ByVal text As Object)
        txtPrompt.Text = text
    End Sub
    ''' <summary>
    ''' Shows the sample, extracts verification features, then tests them against fp_col and then
    ''' fp_col2, stopping at the first template the verifier accepts; the cost grows with the number
    ''' of enrolled users.
    ''' </summary>
    Protected Overridable Sub Process(ByVal Sample As DPFP.Sample)
        DrawPicture(ConvertSampleToBitmap(Sample))
        Dim features As DPFP.FeatureSet = ExtractFeatures(Sample, DPFP.Processing.DataPurpose.Verification)

        ' A sample whose extraction feedback was not Good yields Nothing and is never matched or
        ' reported.
        If Not (features Is Nothing) Then
            ' loop through array
            For Each item In fp_col
                Dim Result As DPFP.Verification.Verification.Result = New DPFP.Verification.Verification.Result()
                Verificator.Verify(features, item.Value, Result)
                ' FARAchieved is passed on for each comparison, but UpdateStatus has an empty
                ' body.
                UpdateStatus(Result.FARAchieved)
                If (Result.Verified) Then
                    MakeReport("The fingerprint was VERIFIED.")

                    Dim selectedUsername_str = WELSALIXAdmin3x_local.getUserCode_Table(item.Key)
                    ' assign global
                    fp_verified_adminuuid = item.Key
                    Exit Sub

                End If
            Next

            For Each item In fp_col2
                Dim Result As DPFP.Verification.Verification.Result = New DPFP.Verification.Verification.Result()
                Verificator.Verify(features, item.Value, Result)
                UpdateStatus(Result.FARAchieved)
                If (Result.Verified) Then
                    MakeReport("The fingerprint was VERIFIED.")

                    Dim selectedUsername_str = WELSALIXAdmin3x_local.getUserCode_Table(item.Key)
                    ' assign global
                    fp_verified_adminuuid = item.Key
                    ' Leaving at once keeps the first match; with two matching users the one met
                    ' first in dictionary order is used.
                    Exit Sub

                End If
            Next

            ' not verified
            fp_verified_adminuuid = ""
            MakeReport("The fingerprint was NOT VERIFIED.")

        End If
    End Sub

    ''' <summary>
    ''' Takes a FAR value and does nothing with it; Load and Process call it.
    ''' </summary>
    Protected Sub UpdateStatus(ByVal FAR As Integer)
    End Sub
    Protected Sub DrawPicture(ByVal bmp As Object)
        Invoke(New FunctionCall(AddressOf _DrawPicture), bmp)
    End Sub
    Private Sub _DrawPicture(ByVal bmp As Object)
        ' Scales the sample image to the picture box size instead of cropping it.
        picFP.Image = New Bitmap(bmp, picFP.Size)    ' fit the image into the picture box
    End Sub
    Protected Function ExtractFeatures(ByVal Sample As DPFP.Sample, ByVal Purpose As DPFP.Processing.DataPurpose) As DPFP.FeatureSet
        ' A fresh extractor per sample; the feedback starts at None and is set by
        ' CreateFeatureSet.
        Dim extractor As DPFP.Processing.FeatureExtraction = New DPFP.Processing.FeatureExtraction()
        Dim feedback As DPFP.Capture.CaptureFeedback = DPFP.Capture.CaptureFeedback.None
        Dim features As DPFP.FeatureSet = New DPFP.FeatureSet()
        ' The purpose argument is Verification in Process, giving a feature set sized for
        ' comparison rather than enrollment.
        extractor.CreateFeatureSet(Sample, Purpose, feedback, features)
        ' Only Good feedback returns the features, so callers must handle Nothing.
        If (feedback = DPFP.Capture.CaptureFeedback.Good) Then
            Return features
        Else
            Return Nothing
        End If
    End Function
    Public Sub StartCapture()
        If Capturer IsNot Nothing Then
            Try
                ' A failure to start is shown in the prompt box instead of being raised, so the
                ' form still opens without a working reader.
                Capturer.StartCapture()
                SetPrompt("Using the fingerprint reader, scan your fingerprint.")
            Catch ex As Exception
                SetPrompt("Can't initiate capture!")
            End Try
        End If
    End Sub
    Protected Sub StopCapture()
        If Capturer IsNot Nothing Then
            Try
                ' Errors on stop are reported in the prompt rather than raised, so closing the
                ' form goes on.
                Capturer.StopCapture()
            Catch ex As Exception
                SetPrompt("Can't terminate capture!")
            End Try
        End If
    End Sub

    Protected Overridable Sub Init()
        ' Returning early keeps a single capture object even if Init is called again.
        If Capturer IsNot Nothing Then Return

        Try
            Capturer = New DPFP.Capture.Capture() ' Create a capture operation.
            If Capturer IsNot Nothing Then
                ' Registers this form as the DPFP event handler, so capture events arrive in the
                ' OnComplete, OnFinger and OnReader methods.
                Capturer.EventHandler = Me            ' Subscribe for capturing events.
            Else
                SetPrompt("Can't initiate capture operation!")
            End If
        Catch ex As Exception
            ' A failure to create the capture object leaves Capturer as Nothing, and the later
            ' capture calls then do nothing.
            MessageBox.Show("Can't initiate capture operation!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Loads primary and second fingerprints into byte dictionaries, then goes through active
    ''' admins and turns their bytes into templates in fp_col and fp_col2.
    ''' </summary>
    Private Sub loadFPrint()

        ' One command and one connection serve all three queries; each reader is closed before the
        ' next ExecuteReader because a SqlConnection without multiple active result sets allows
        ' one open reader at a time.
        Dim cmd = getCmd()
        cmd.Connection.Open()
        Dim fingerprint_dict As New Dictionary(Of String, Byte())
        cmd.CommandText = "Select f.adminuuid, f.fingerprint From fingerprint f " & _
            "where f.fingerprint is  not null and (f.offline is null or f.offline != '3') and (adminuuid != '' and adminuuid is not null);"
        Dim fp1Reader As SqlDataReader = cmd.ExecuteReader
        Do While fp1Reader.Read
            ' The ContainsKey check keeps the first row for each adminuuid, so duplicate rows do
            ' not throw on Add.
            If Not fingerprint_dict.ContainsKey(fp1Reader("adminuuid")) Then fingerprint_dict.Add(fp1Reader("adminuuid"), fp1Reader("fingerprint"))
        Loop
        fp1Reader.Close()

        Dim fingerprint2_dict As New Dictionary(Of String, Byte())
        cmd.CommandText = "Select f.adminuuid, f.fingerprint2 From fingerprint f " & _
            "where f.fingerprint2 is  not null and (f.offline is null or f.offline != '3') and (adminuuid != '' and adminuuid is not null);"
        Dim fp2Reader As SqlDataReader = cmd.ExecuteReader
        Do While fp2Reader.Read
            If Not fingerprint2_dict.ContainsKey(fp2Reader("adminuuid")) Then fingerprint2_dict.Add(fp2Reader("adminuuid"), fp2Reader("fingerprint2"))
        Loop
        fp2Reader.Close()

        ' This third query decides who gets loaded: only active admins, and only those with a
        ' fingerprint row that passes the same offline filter.
        cmd.CommandText = "Select a.adminuuid, f.fingerprint, a.company_id From admin a Left Join fingerprint f On a.adminuuid = f.adminuuid " & _
            "where active = 'ACTIVE' and (f.offline is null or f.offline != '3') and f.adminuuid != '';"
        Dim userReader As SqlDataReader = cmd.ExecuteReader
        Do While userReader.Read
            ' Admins without a primary fingerprint are skipped even when a second one exists.
            If Not fingerprint_dict.ContainsKey(userReader("adminuuid")) Then Continue Do

            Try
                Dim DpTemplate As New DPFP.Template
                ' fp1
                DpTemplate.DeSerialize(fingerprint_dict(userReader("adminuuid")))
                ' If the same adminuuid comes back twice, this Add throws and the Catch below
                ' skips the repeat, keeping the first template.
                fp_col.Add(userReader("adminuuid").ToString, DpTemplate)
                'fp2
                If fingerprint2_dict.ContainsKey(userReader("adminuuid").ToString) Then
                    Dim DpTemplate2 As New DPFP.Template
                    DpTemplate2.DeSerialize(fingerprint2_dict(userReader("adminuuid")))
                    fp_col2.Add(userReader("adminuuid").ToString, DpTemplate2)
                End If

            Catch ex As Exception

            End Try


        Loop
        userReader.Close()

        cmd.Connection.Close()

    End Sub

    ''' <summary>
    ''' Fills the grid with the ten most recent punches for the current branch and station, newest
    ''' first.
    ''' </summary>
    Private Sub loadRecentAttendance()
        dgwShowRecent.Rows.Clear()

        'get current local station
        Dim currentStation = WELSALIXAdmin3x_local.getCurrentStation

        Dim cmd = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select top(10) ad.usercode, at.punch_in_out, at.time_type, atyp.attn_type " & _
            "from attendance at left join admin ad on ad.adminuuid = at.adminuuid " & _
            "LEFT JOIN attendance_type atyp ON atyp.attn_type_uuid = at.attn_type_uuid " & _
            "where branchuuid = @branchuuid and locuuid = @locuuid order by punch_in_out desc"
        ' Null branch or station values become empty strings, which still give the query a value
        ' but match only rows stored with empty keys.
        cmd.Parameters.AddWithValue("@branchuuid", If(WELSALIX3x.currentBranchUUID, ""))
        cmd.Parameters.AddWithValue("@locuuid", If(currentStation, ""))
        ' The SQL text goes through ixlavel.tsql_mysql.t_my_select after the parameters are added
        ' and before it runs.
        cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)

        Dim reader As SqlDataReader = cmd.ExecuteReader
        Do While reader.Read

            ' The Type column shows the attendance type name when the join found one and falls
            ' back to the raw time_type otherwise.
            Dim row_arr() As String = New String() {reader("usercode").ToString, reader("punch_in_out").ToString, If(reader("attn_type").ToString <> "", reader("attn_type").ToString, reader("time_type").ToString)}
            dgwShowRecent.Rows.Add(row_arr)
        Loop
        reader.Close()

        cmd.Connection.Close()
    End Sub


    Private Sub btnCheckIn_Click(sender As Object, e As EventArgs) Handles btnCheckIn.Click

        ' clean fields first
        If UseCardIn Then
            Dim extract = txtUserName.Text + txtPassword.Text
            ' A card swipe is parsed only when the splitter is found after the first character; a
            ' result of 0 or -1 leaves the typed fields as they are.
            If extract.IndexOf(WELSALIXAdmin3x.varMagnetic_spliter) > 0 Then
                Dim userpass As New clsMagneticCard3x(txtUserName.Text + txtPassword.Text)
                txtUserName.Text = userpass.username
                txtPassword.Text = userpass.password
            End If
        End If

        ' VALIDATE LOGIN
        If WELSALIX3x.validateUserOnly(txtUserName.Text.ToLower, txtPassword.Text.ToLower, WELSALIX3x.getLocNameFromBranchID(WELSALIX3x.branchid)) = True Then

            ' get attendance time
            Dim attendance_time As String = ""
            ' This path always stamps with the local clock and never uses the SNTP setting.
            attendance_time = Now.ToString("yyyy-MM-dd HH:mm:ss")


            Dim adminuuid_str As String = employee3x_cls.getAdminUUIDviaUsernamePassword(txtUserName.Text, txtPassword.Text)

            'var
            Dim AttnAuth As Boolean = True

            'global var
            If WELSALIXAdmin3x.varAttnAuthByMemberStatus Or WELSALIXAdmin3x.varAttnAuthByContactStatus Or WELSALIXAdmin3x.varAttnAuthByWorkPattern Then
                ' The same ordered gates as the RFID path: each check runs only while earlier ones
                ' passed, and the first failure shows its own message.
                Dim adminid As String = employee3x_cls.getAdminID(adminuuid_str)
                ' check by work pattern
                If WELSALIXAdmin3x.varAttnAuthByWorkPattern And AttnAuth Then
                    Dim worktime = employee3x_cls.getWorkPatternTime(adminid)
                    If worktime = "" Then
                        AttnAuth = False
                        clsTopMostMessageBox.Show("", "Sorry you are not allowed to login during non working hours. Please try later.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                End If

                ' check by memberstatus
                If WELSALIXAdmin3x.varAttnAuthByMemberStatus And AttnAuth Then
                    AttnAuth = employee3x_cls.getAdminMembershipStatus(adminid)
                    If Not AttnAuth Then
                        clsTopMostMessageBox.Show("Invalid", "Membership status inactive.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If

                ' check by contactstatus
                If WELSALIXAdmin3x.varAttnAuthByContactStatus And AttnAuth Then
                    AttnAuth = employee3x_cls.getAdminContactStatus(adminid)
                    If Not AttnAuth Then
                        clsTopMostMessageBox.Show("Invalid", "Customer status inactive", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                End If

            End If

            ' not allowed login
            If Not AttnAuth Then
                ' A blocked user gets cleared fields and focus back, and the card flag is reset so
                ' the next entry starts fresh.
                txtUserName.Text = ""
                txtPassword.Text = ""
                txtUserName.Focus()

                UseCardIn = False

                Exit Sub
            End If

            ' attn ui
            frmAttendanceTypeSelect.lblUser.Text = "User: " & txtUserName.Text
            Try
                frmAttendanceTypeSelect.adminuuid = adminuuid_str
                frmAttendanceTypeSelect.ShowDialog()
            Catch ex As Exception
                'not allowed to open 2 copies at Ui

            End Try


            ' Read after the dialog closes; if ShowDialog threw, this holds whatever the dialog
            ' last left.
            Dim attnType_str As String = frmAttendanceTypeSelect.attnTypeStr

            'insert check in into database
            Dim topMsg As New frmTopMsgBox
            topMsg.Label1.Visible = True
            topMsg.Timer_autooff.Interval = 1500
            topMsg.Timer_autooff.Enabled = True
            ' no cancel is clicked
            If attendance3x_cls.attn_type_uuid <> "" Then
                ' This path writes through checkOut with the EndWork time type and the type chosen
                ' in the dialog, without looking at cboCheckStatus.
                attendance3x_cls.checkOut(adminuuid_str, attendance_time, "", clsAttendance3x.appendOverwrite.ap, clsAttendance3x.time_type.EndWork, 0, attendance3x_cls.attn_type_uuid)
                topMsg.Label1.Text = attnType_str & " successful."
            Else
                SetPrompt("Cancelled.")
                topMsg.Label1.Text = "Cancelled."
            End If

            topMsg.Show()

            'clear textbox
            txtUserName.Text = ""
            txtPassword.Text = ""

            ' In forced username-only mode the grid is hidden, so the form closes after one
            ' check-in instead of refreshing.
            If forceUsernameOnly = False Then
                loadRecentAttendance()
            Else
                Me.Close()
            End If

        Else
            ' A failed login clears both fields; focus returns to the username box below.
            clsTopMostMessageBox.Show("Invalid", "Invalid username and password, please try again", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtUserName.Text = ""
            txtPassword.Text = ""
        End If

        txtUserName.Focus()

        ' reset for usercard
        UseCardIn = False
    End Sub

    Private Sub txtUserName_GotFocus(sender As Object, e As EventArgs) Handles txtUserName.GotFocus
        ' Keeps XwKey1.focusCtrl pointing at whichever text box got focus last.
        XwKey1.focusCtrl = txtUserName
    End Sub

    Private Sub txtUserName_KeyDown(sender As Object, e As KeyEventArgs) Handles txtUserName.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter submits only while the button is enabled, which fingerprint-only mode turns
            ' off.
            If btnCheckIn.Enabled Then
                btnCheckIn.PerformClick()
            End If
        End If
    End Sub

    Private Sub txtPassword_GotFocus(sender As Object, e As EventArgs) Handles txtPassword.GotFocus
        XwKey1.focusCtrl = txtPassword
    End Sub

    Private Sub txtPassword_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPassword.KeyDown
        If e.KeyCode = Keys.Enter Then
            If btnCheckIn.Enabled Then
                btnCheckIn.PerformClick()
            End If
        End If
    End Sub


    Private Sub cboCheckStatus_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCheckStatus.SelectedIndexChanged
        ' The button caption follows the chosen status, so a user sees which punch type will be
        ' used.
        btnCheckIn.Text = cboCheckStatus.Text
        txtUserName.Focus()
    End Sub

    Private Sub txtUserName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtUserName.KeyPress
        Try
            ' Card data starts with '^' or the configured splitter, so seeing either moves focus
            ' to the password box and marks the entry as a card swipe; an empty splitter makes Asc
            ' throw and the Catch ignores it.
            If Asc(e.KeyChar) = Asc("^") Or Asc(WELSALIXAdmin3x.varMagnetic_spliter) = Asc(e.KeyChar) Then 'user card
                txtPassword.Focus()
                UseCardIn = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub populateAttnType()
        Dim dt As New DataTable
        Dim sql As String = "select attn_type, attn_type_uuid from attendance_type " & _
            "where  (offline != '3' or offline is null) and (attn_hide is null or attn_hide = '0') order by attn_order;"
        Dim adp = getAdp(sql)
        adp.Fill(dt)
        cboCheckStatus.DataSource = dt
        cboCheckStatus.DisplayMember = "attn_type"
        cboCheckStatus.ValueMember = "attn_type_uuid"
        ' Clearing the selection means no type is picked until the user chooses one.
        cboCheckStatus.SelectedIndex = -1
    End Sub

    Private Sub btnRFIDLogin_Click(sender As Object, e As EventArgs) Handles btnRFIDLogin.Click
        ' The RFID dialog is modal, so its username and password are read after it closes.
        frmRFID.ShowDialog()
        txtUserName.Text = frmRFID.username
        txtPassword.Text = frmRFID.password

        ' Both values must be non-empty for the check-in to be sent automatically; otherwise the
        ' fields are simply filled in.
        If txtUserName.Text <> "" And txtPassword.Text <> "" Then
            btnCheckIn.PerformClick()
        End If

    End Sub
    Private Sub analogTmr_Tick(sender As Object, e As EventArgs) Handles analogTmr.Tick

        ' "ampm" picks a 12-hour clock, so 14:05:09 shows as 2:05:09 PM; any other setting shows
        ' 14:05:09.
        If WELSALIXAdmin3x.varDigitalClockF = "ampm" Then
            lbltime.Text = Now.ToString("h:mm:ss tt")
        Else
            lbltime.Text = Now.ToString("HH:mm:ss")
        End If

    End Sub

End Class
