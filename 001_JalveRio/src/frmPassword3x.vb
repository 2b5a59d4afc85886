' Asks for a second sign-in to approve an action and grants it only to an ADMIN user or to a user
' who holds the permission named in permission_to_verify. The sign-in can be a username and
' password, a magnetic card swipe, an RFID login or a fingerprint. Every path ends in
' recordPasswordAuth, which logs the outcome, and the result is exposed in
' permission_authenticated and verified_admin. For fingerprints, Load reads stored templates from
' SQL into fp_col and fp_col2, Init creates the Capturer with this form as its event handler, and
' OnComplete hands each sample to Process. If Process finds a match, fploginSuccess marshals the
' result onto the UI thread through Invoke. TimerOff closes the form unauthenticated if nothing
' succeeds in time.
Imports System.Data.SqlClient

Imports DPFP
Imports DPFP.Capture
Imports ixlavel.WelsalixOnline

Public Class frmPassword3x
    Implements DPFP.Capture.EventHandler

    ' Fingerprint SKD related 
    Private Enroller As DPFP.Processing.Enrollment  ' Enrollment class
    ''' <summary>
    ''' Created in Load only when a Capturer exists, so Process, which is reached only through
    ''' capture events, always has a verifier.
    ''' </summary>
    Private Verificator As DPFP.Verification.Verification  ' Verification class
    Dim Capturer As DPFP.Capture.Capture  ' Capturer
    ''' <summary>
    ''' Admin uuid of the template that Process last matched; OnComplete reads it to decide whether
    ''' to log in.
    ''' </summary>
    Dim fp_verified_adminuuid As String
    ''' <summary>
    ''' Templates keyed by adminuuid, taken from the fingerprint column; fp_col2 holds the
    ''' fingerprint2 templates and is checked second.
    ''' </summary>
    Dim fp_col As New Dictionary(Of String, DPFP.Template)
    Dim fp_col2 As New Dictionary(Of String, DPFP.Template)
    ''' <summary>
    ''' Set by txtusername_KeyPress when a card track prefix arrives; it lets btnSubmit_Click treat
    ''' the typed text as a card swipe.
    ''' </summary>
    Dim UseCardIn As Boolean = False
    '========================================

    Public permission_to_verify As String
    Public permission_to_verify2 As String
    Public permission_authenticated As Boolean = False
    Public verified_admin As String = ""

    '--below added for record the authentication type used by user
    Private authType As String = ""

    Private Sub btnSubmit_Click(sender As System.Object, e As System.EventArgs) Handles btnSubmit.Click

        '================= Magnetic Card Fix ======================================
        If WELSALIXAdmin3x.varMagnetic_loginUse And UseCardIn = True Then
            ' A card swipe splits across both boxes, so the two texts are joined again before
            ' parsing. IndexOf > 0 requires the splitter to be present and not at the very start;
            ' a string that begins with it is left unparsed.
            Dim card_string As String = txtusername.Text & txtPassword.Text
            If card_string.IndexOf(WELSALIXAdmin3x.varMagnetic_spliter) > 0 Then
                Dim mgCard As New clsMagneticCard3x(txtusername.Text & txtPassword.Text)
                txtusername.Text = mgCard.username
                txtPassword.Text = mgCard.password
            End If
            authType = "Magnetic"
        End If
        ' RFID or Magnetic may already have been set, so Password is only the fallback.
        If authType = "" Then authType = "Password"

        '==========================================================================
        If WELSALIX3x.validateUserOnly(txtusername.Text.ToLower, txtPassword.Text.ToLower, WELSALIX3x.getLocNameFromBranchID(WELSALIX3x.branchid)) = True Then

            ' The lookups use the lowercased username. An ADMIN user skips the permission check,
            ' while verified_admin keeps the text exactly as typed.
            If WELSALIX3x.getUserTypeFromAdminID(WELSALIX3x.getAdminIDFromAdminUsercode(txtusername.Text.ToLower)) = "ADMIN" Then
                permission_authenticated = True
                verified_admin = txtusername.Text
                recordPasswordAuth(verified_admin, permission_to_verify, permission_to_verify2, "Successful", authType, txtRemark.Text)
                Me.Close()
                Exit Sub
            ElseIf WELSALIX3x.getPermissionByAdminID(permission_to_verify, WELSALIX3x.getAdminIDFromAdminUsercode(txtusername.Text.ToLower)) = True Then
                permission_authenticated = True
                verified_admin = txtusername.Text

                recordPasswordAuth(verified_admin, permission_to_verify, permission_to_verify2, "Successful", authType, txtRemark.Text)
                Me.Close()
            Else
                ' Failed attempts are logged without the remark.
                recordPasswordAuth(txtusername.Text, permission_to_verify, permission_to_verify2, "Failed: Admin Do Not Have Permission", authType, "")
                permission_authenticated = False
            End If

        Else
            recordPasswordAuth(txtusername.Text, permission_to_verify, permission_to_verify2, "Failed: Invalid Username Or Password (" & txtusername.Text & ")", authType, "")
            permission_authenticated = False
        End If


        ' A successful attempt has already closed the form, so the message appears only on
        ' failure.
        If permission_authenticated = False Then
            clsTopMostMessageBox.Show("", "Authentication failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        ' Reset so the next attempt does not inherit RFID or Magnetic.
        authType = ""

    End Sub

    Private Sub frmPassword_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Cleared on close, so the caller must set it again before the next showing.
        permission_to_verify2 = ""

        ' Same condition under which Load started capture.
        If WELSALIXAdmin3x.varFingerPrint_loginUse = True Then
            If WELSALIX3x.currentAdminUUID <> "" Then
                StopCapture()
            End If
        End If

    End Sub

    Private Sub frmPassword_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        TopMost = WELSALIXAdmin3x.varTopMost
        permission_authenticated = False
        txtPassword.Text = ""
        txtusername.Text = ""
        txtRemark.Text = ""

        If WELSALIXAdmin3x.varRecordPasswordAuth Then
            lblRemark.Visible = True
            txtRemark.Visible = True
        Else
            lblRemark.Visible = False
            txtRemark.Visible = False
        End If

        authType = ""
        ' Fingerprint mode widens the window from 444 to 709 to show the reader panel.
        If WELSALIXAdmin3x.varFingerPrint_loginUse And WELSALIX3x.currentAdminUUID <> "" Then
            Me.Width = 709
            Me.Height = 450

            loadFPrint()
            ' Init runs only when at least one template was loaded; otherwise Capturer stays
            ' Nothing and StartCapture does nothing.
            If fp_col.Count > 0 Or fp_col2.Count > 0 Then
                Init()
            End If
            StartCapture()

            If Capturer IsNot Nothing Then
                Verificator = New DPFP.Verification.Verification()
            End If

            UpdateStatus(0)
        Else
            Me.Width = 444
            Me.Height = 450
        End If

    End Sub

    ''' <summary>
    ''' Each text box tells XwKey1 which control has focus.
    ''' </summary>
    Private Sub txtPassword_GotFocus(sender As System.Object, e As System.EventArgs) Handles txtPassword.GotFocus
        XwKey1.focusCtrl = txtPassword
    End Sub

    Private Sub txtPassword_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        ' Enter in any of the three boxes submits, but only while the button is enabled.
        If e.KeyCode = Keys.Enter Then
            If btnSubmit.Enabled = True Then
                btnSubmit_Click(sender, e)
            End If
        End If
    End Sub

    Private Sub txtusername_GotFocus(sender As System.Object, e As System.EventArgs) Handles txtusername.GotFocus
        XwKey1.focusCtrl = txtusername
    End Sub

    Private Sub txtusername_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtusername.KeyDown
        If e.KeyCode = Keys.Enter Then
            If btnSubmit.Enabled = True Then
                btnSubmit_Click(sender, e)
            End If
        End If
    End Sub

    Private Sub txtRemark_GotFocus(sender As System.Object, e As System.EventArgs) Handles txtRemark.GotFocus
        XwKey1.focusCtrl = txtRemark
    End Sub

    Private Sub txtRemark_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtRemark.KeyDown
        If e.KeyCode = Keys.Enter Then
            If btnSubmit.Enabled = True Then
                btnSubmit_Click(sender, e)
            End If
        End If
    End Sub

#Region "FP"

    ''' <summary>
    ''' The fingerprint is checked and logged as soon as one good sample arrives; the "scan again"
    ''' prompt does not hold it back.
    ''' </summary>
    Public Sub OnComplete(Capture As Object, ReaderSerialNumber As String, Sample As DPFP.Sample) Implements DPFP.Capture.EventHandler.OnComplete
        MakeReport("The fingerprint sample was captured.")
        SetPrompt("Scan the same fingerprint again.")
        Process(Sample)
        If fp_verified_adminuuid <> "" Then
            fploginSuccess(fp_verified_adminuuid)
        End If
    End Sub

    Protected Sub fploginSuccess(ByVal fp_verified_adminuuid_str As String)
        Me.Invoke(New FunctionCall(AddressOf _fploginSuccess), New Object() {fp_verified_adminuuid_str})
    End Sub

    Private Sub _fploginSuccess(ByVal fp_verified_adminuuid_str As String)

        ' Maps the matched uuid to a user code through the local table, then applies the same
        ' ADMIN-or-permission rule as btnSubmit_Click with auth type Fingerprint.
        Dim fp_verified_usercode As String = WELSALIXAdmin3x_local.getUserCode_Table(fp_verified_adminuuid_str)
        verified_admin = fp_verified_usercode
        permission_authenticated = False
        If WELSALIX3x.getUserTypeFromAdminID(WELSALIX3x.getAdminIDFromAdminUsercode(verified_admin.ToLower)) = "ADMIN" Then
            permission_authenticated = True
            verified_admin = fp_verified_usercode
            recordPasswordAuth(verified_admin, permission_to_verify, permission_to_verify2, "Successful", "Fingerprint", txtRemark.Text)
            Me.Close()
            Exit Sub
        ElseIf WELSALIX3x.getPermissionByAdminID(permission_to_verify, WELSALIX3x.getAdminIDFromAdminUsercode(verified_admin.ToLower)) = True Then
            permission_authenticated = True
            verified_admin = fp_verified_usercode
            recordPasswordAuth(verified_admin, permission_to_verify, permission_to_verify2, "Successful", "Fingerprint", txtRemark.Text)
            Me.Close()
        Else
            recordPasswordAuth(verified_admin, permission_to_verify, permission_to_verify2, "Failed: Admin Do Not Have Permission", "Fingerprint", "")
            permission_authenticated = False
        End If


        If permission_authenticated = False Then
            clsTopMostMessageBox.Show("", "Authentication failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        authType = ""

    End Sub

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

    Public Sub OnSampleQuality(Capture As Object, ReaderSerialNumber As String, CaptureFeedback As DPFP.Capture.CaptureFeedback) Implements DPFP.Capture.EventHandler.OnSampleQuality
        If CaptureFeedback = DPFP.Capture.CaptureFeedback.Good Then _
            MakeReport("The quality of the fingerprint sample is good.") _
        Else _
            MakeReport("The quality of the fingerprint sample is poor.")
    End Sub

    Protected Sub MakeReport(ByVal status)
        Try
            ' Invoke failures are swallowed, so status reports never raise an error into the
            ' capture callbacks.
            Me.Invoke(New FunctionCall(AddressOf _MakeReport), New Object() {status})
        Catch ex As Exception

        End Try
    End Sub

    Private Sub _MakeReport(ByVal status)
        ' Each report goes on its own line (CR LF).
        txtStatus.AppendText(status + Chr(13) + Chr(10))
    End Sub

    Protected Sub SetPrompt(ByVal text)
        Me.Invoke(New FunctionCall(AddressOf _SetPrompt), New Object() {text})
    End Sub

    Private Sub _SetPrompt(ByVal text)
        txtPrompt.Text = text
    End Sub

    Protected Overridable Sub Process(ByVal Sample As DPFP.Sample)

        ' The bitmap is drawn before quality is checked, so poor samples are still shown.
        DrawPicture(ConvertSampleToBitmap(Sample))

        ' Process the sample and create a feature set for the verification purpose.
        Dim features As DPFP.FeatureSet = ExtractFeatures(Sample, DPFP.Processing.DataPurpose.Verification)

        ' Check quality of the sample and verify it against the stored templates if it's good
        If Not (features Is Nothing) Then

            ' The first finger's templates are tried before the second's. The first template that
            ' verifies wins and ends the search.
            For Each item In fp_col
                Dim result As New DPFP.Verification.Verification.Result()
                Verificator.Verify(features, item.Value, result)
                UpdateStatus(result.FARAchieved)
                If result.Verified Then
                    MakeReport("The fingerprint was VERIFIED.")
                    Dim fp_verified_usercode As String = WELSALIXAdmin3x_local.getUserCode_Table(item.Key)
                    fp_verified_adminuuid = item.Key
                    Exit Sub
                End If
            Next

            For Each item In fp_col2
                Dim result As New DPFP.Verification.Verification.Result()
                Verificator.Verify(features, item.Value, result)
                UpdateStatus(result.FARAchieved)
                If result.Verified Then
                    MakeReport("The fingerprint was VERIFIED.")
                    Dim fp_verified_usercode As String = WELSALIXAdmin3x_local.getUserCode_Table(item.Key)
                    fp_verified_adminuuid = item.Key
                    Exit Sub
                End If
            Next

            ' Cleared only after a good sample matched nothing, and that failure is logged with an
            ' empty username.
            fp_verified_adminuuid = ""

            recordPasswordAuth("", permission_to_verify, permission_to_verify2, "Failed: Invalid Fingerprint", "Fingerprint", "")
            MakeReport("The fingerprint was NOT VERIFIED.")
        End If
    End Sub

    Protected Sub UpdateStatus(ByVal FAR As Integer)
    End Sub

    Protected Sub DrawPicture(ByVal bmp)
        Me.Invoke(New FunctionCall(AddressOf _DrawPicture), New Object() {bmp})
    End Sub

    Private Sub _DrawPicture(ByVal bmp)
        picFP.Image = New Bitmap(bmp, picFP.Size)   ' fit the image into the picture box
    End Sub

    Protected Function ExtractFeatures(ByVal Sample As DPFP.Sample, ByVal Purpose As DPFP.Processing.DataPurpose) As DPFP.FeatureSet
        Dim extractor As DPFP.Processing.FeatureExtraction = New DPFP.Processing.FeatureExtraction()  ' Create a feature extractor
        Dim feedback As DPFP.Capture.CaptureFeedback = DPFP.Capture.CaptureFeedback.None
        Dim features As New DPFP.FeatureSet()
        extractor.CreateFeatureSet(Sample, Purpose, feedback, features)
        ' Any feedback other than Good discards the feature set.
        If (feedback = DPFP.Capture.CaptureFeedback.Good) Then
            Return features
        Else
            Return Nothing
        End If
    End Function

    Public Sub StartCapture()
        If Capturer IsNot Nothing Then
            Try
                ' Capture errors are reported in the prompt rather than raised.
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
                Capturer.StopCapture()
            Catch ex As Exception
                SetPrompt("Can't terminate capture!")
            End Try
        End If
    End Sub

    Protected Overridable Sub Init()
        ' Guards against creating a second capture operation.
        If Capturer IsNot Nothing Then
            Exit Sub
        End If

        Try
            Capturer = New DPFP.Capture.Capture()       ' Create a capture operation.
            If Capturer IsNot Nothing Then
                ' Registering the form here is what routes OnComplete and the other reader events
                ' to this class.
                Capturer.EventHandler = Me   ' Subscribe for capturing events.
            Else
                SetPrompt("Can't initiate capture operation!")
            End If

        Catch ex As Exception
            MessageBox.Show("Can't initiate capture operation!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub loadFPrint()

        ' All three queries reuse one command and connection, so each reader is closed before the
        ' next ExecuteReader.
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()
        Dim dic As New Dictionary(Of String, Byte())
        cmd.CommandText = "Select f.adminuuid, f.fingerprint From  fingerprint f where f.fingerprint is  not null and (f.offline is null or f.offline != '3') and (adminuuid != '' and adminuuid is not null);"
        Dim drA As SqlDataReader = cmd.ExecuteReader
        While drA.Read
            ' Only the first row per adminuuid is kept; later duplicates are ignored.
            If dic.ContainsKey(drA("adminuuid")) = False Then dic.Add(drA("adminuuid"), drA("fingerprint"))
        End While
        drA.Close()
        Dim dic2 As New Dictionary(Of String, Byte())
        cmd.CommandText = "Select f.adminuuid, f.fingerprint2 From  fingerprint f where f.fingerprint2 is  not null and (f.offline is null or f.offline != '3') and (adminuuid != '' and adminuuid is not null);"
        Dim drB As SqlDataReader = cmd.ExecuteReader
        While drB.Read
            If dic2.ContainsKey(drB("adminuuid")) = False Then dic2.Add(drB("adminuuid"), drB("fingerprint2"))
        End While
        drB.Close()
        ' Only active admins that have a first-finger template are loaded. A second-finger
        ' template is added only after the first one was.
        cmd.CommandText = "Select a.adminuuid, f.fingerprint, a.company_id From admin a Left Join fingerprint f On a.adminuuid = f.adminuuid where active = 'ACTIVE' and (f.offline is null or f.offline != '3') and f.adminuuid != '';"
        Dim dr As SqlDataReader = cmd.ExecuteReader
        While dr.Read
            If dic.ContainsKey(dr("adminuuid")) = False Then
            Else
                ' If a template fails to deserialize, or an admin row repeats so that Add throws
                ' on a duplicate key, that row is skipped silently. For example, if the second
                ' template fails, fp_col keeps the admin while fp_col2 does not.
                Try
                    Dim template As DPFP.Template = New DPFP.Template
                    template.DeSerialize(dic(dr("adminuuid")))
                    fp_col.Add(dr("adminuuid").ToString, template)
                    If dic2.ContainsKey(dr("adminuuid").ToString) Then
                        Dim template2 As DPFP.Template = New DPFP.Template
                        template2.DeSerialize(dic2(dr("adminuuid")))
                        fp_col2.Add(dr("adminuuid").ToString, template2)
                    End If
                Catch ex As Exception

                End Try

            End If

        End While
        dr.Close()

        cmd.Connection.Close()
    End Sub

    Private Sub frmPassword_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown

        ' Restarting the timer makes the timeout count from when the form appears.
        TimerOff.Stop()
        TimerOff.Start()

        txtusername.Focus()
    End Sub

    Private Sub txtusername_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtusername.KeyPress
        Try
            If WELSALIXAdmin3x.varMagnetic_loginUse Then
                ' Character 94 is the first track's "^". With card login on, either track prefix
                ' jumps to the password box and marks the input as a card swipe.
                If Asc(e.KeyChar) = 94 Or Asc(WELSALIXAdmin3x.varMagnetic_spliter) = Asc(e.KeyChar) Then 'cater both first track(^) and second track(;)
                    txtPassword.Focus()
                    UseCardIn = True
                    Exit Sub
                End If
            Else
                ' Without card login, "^" still jumps to the password box and is swallowed; other
                ' keys pass through.
                If Asc(e.KeyChar) = 94 Then 'cater first track(^)
                    txtPassword.Focus()
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRFIDAuth_Click(sender As System.Object, e As System.EventArgs) Handles btnRFIDAuth.Click
        frmRFID.ShowDialog()
        txtusername.Text = frmRFID.username
        txtPassword.Text = frmRFID.password
        ' Submits only when the RFID dialog returned both values. btnSubmit_Click keeps RFID as
        ' the auth type unless its magnetic-card branch applies, which overwrites it with
        ' Magnetic.
        If txtusername.Text <> "" And txtPassword.Text <> "" Then
            authType = "RFID"
            btnSubmit.PerformClick()
        End If

    End Sub

    Private Sub TimerOff_Tick(sender As System.Object, e As System.EventArgs) Handles TimerOff.Tick
        ' A timeout always reports failure, even if a sign-in succeeded earlier.
        If permission_authenticated = True Then
            permission_authenticated = False
        End If

        Me.Close()
    End Sub
#End Region

End Class
