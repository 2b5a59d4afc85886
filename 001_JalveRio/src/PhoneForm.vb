' Runs a SIP softphone form on the Ozeki VoIP SDK that places and answers calls, writes a CRM
' call-history record for each call, and can dial a grid of customers one after another.
' Registration, incoming-call and call-state events arrive off the UI thread; they change labels
' through InvokeGUIThread and drive the shared fields phoneCall and call_hist_current. A history
' record is inserted before a call starts, from btnCall, the dialer timer or the incoming-call
' handler. phoneCall_CallStateChanged then updates that record at each state and releases audio
' and the call through hangUpCleanly. The dialer timer only dials when phoneCall is Nothing, and
' it advances currentCallPosistion before dialing, so the row in progress sits at
' currentCallPosistion - 1. Every call and line created is also kept in phoneCallTemps and
' phoneLineTemps so they can all be torn down together.
Imports Ozeki.VoIP
Imports Ozeki.VoIP.SDK
Imports Ozeki.Media
Imports Ozeki.Media.MediaHandlers
Imports System.Runtime.InteropServices
Imports System.Threading
Public Class PhoneForm
    ''' <summary>
    ''' The used soft phone object.
    ''' </summary>
    Private softPhone As ISoftPhone

    ''' <summary>
    ''' A handle for a phone line. Contains the registration.
    ''' </summary>
    Private phoneLine As IPhoneLine

    ''' <summary>
    ''' The current call object
    ''' </summary>
    Private phoneCall As IPhoneCall

    ''' <summary>
    ''' The phone line information.
    ''' </summary>
    Private phoneLineInformation As RegState

    ''' <summary>
    ''' The microphone object we use in our application.
    ''' </summary>
    Private microphone As Microphone = Microphone.GetDefaultDevice()

    ''' <summary>
    ''' The speaker object we use in our application.
    ''' </summary>
    Private speaker As Speaker = Speaker.GetDefaultDevice()

    ''' <summary>
    ''' Connects the microphone and speaker with the phone call.
    ''' </summary>
    Private connector As MediaConnector = New MediaConnector()

    ''' <summary>
    ''' The VoIP media receiver part. Receives the voice of the call and passes it to the speaker.
    ''' </summary>
    Private mediaReceiver As PhoneCallAudioReceiver = New PhoneCallAudioReceiver()

    ''' <summary>
    ''' The VoIP media sender part. Sends the voice from the microphone into the call.
    ''' </summary>
    Private mediaSender As PhoneCallAudioSender = New PhoneCallAudioSender()

    ''' <summary>
    ''' Inicates that the soft phone got an incomming call
    ''' </summary>
    Private inComingCall As Boolean
    ''' <summary>
    ''' The position of the next entry in the dial list.
    ''' </summary>
    Private currentCallPosistion As Integer = 0

    ''' <summary>
    ''' The mp3 player is responsible for playing the ringback on call.
    ''' </summary>
    Private mp3Player As MP3StreamPlayback
    ''' <summary>
    ''' Customer of the call being prepared; makeCall skips its phone-number lookup when this is
    ''' already set, and each finished call clears it to empty.
    ''' </summary>
    Public customeruuid As String = ""
    ''' <summary>
    ''' Identifier returned by the insert of the current history record; cleared together with
    ''' customeruuid when a call ends.
    ''' </summary>
    Public call_hist_uuid As String = ""
    ''' <summary>
    ''' History record for the call in progress; the state handler, the update button and the
    ''' contact form all read and write this one object, and it is saved again after each change.
    ''' </summary>
    Private call_hist_current As ixlavel.crm_call_hist
    ''' <summary>
    ''' True while makeCall runs; the dialer tick returns early while it is set, and the
    ''' resume-check tick uses it to show the preparing message.
    ''' </summary>
    Private callInProgress As Boolean = False
    ''' <summary>
    ''' Remark picked in the custom-remark combo, copied into the history record at each state
    ''' update.
    ''' </summary>
    Private customRemark As String = ""
    ''' <summary>
    ''' Set only while the form loads, so the combo's SelectedIndexChanged fired by data binding
    ''' does not overwrite customRemark.
    ''' </summary>
    Private phoneFormLoading As Boolean = False
    ''' <summary>
    ''' Number handed from makeCall to tmCheckResumeDialer, which shows it on the UI thread once and
    ''' then empties it.
    ''' </summary>
    Private lblCallStateInfoPhoneNo As String = ""

    ''' <summary>
    ''' Win32 routing lookup; only the interface index written to pdwBestIfIndex is used, and the
    ''' returned value is ignored.
    ''' </summary>
    <DllImport("IPHLPAPI.DLL", EntryPoint:="GetBestInterface")>
    Public Shared Function GetBestInterface(ByVal dwDestAddr As Integer, ByRef pdwBestIfIndex As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' Tears down any lines and calls still tracked, loads the account settings if none are in
    ''' memory, and fills the remark combo; the softphone itself is created later in
    ''' PhoneForm_Shown.
    ''' </summary>
    Private Sub PhoneMain_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = Me.Text & setVersionName(Me.Text)
        phoneFormLoading = True
        Try
            ' The tracked-line array exists only after a line has been registered; any failure in
            ' this teardown is swallowed so loading continues.
            If phoneLineTemps IsNot Nothing Then 'Going back to Login Screen
                disconnectAllPhoneCalls()
                disconnectAllPhoneLines()
                softPhone.UnregisterPhoneLine(phoneLine)
                phoneLine.Dispose()
                softPhone.Close()
            End If
        Catch ex As Exception

        End Try

        statusbLabel_Ozeki.Text = String.Format("© Copyright {0}, RendaVex sdn bhd.", DateTime.Now.Year)
        ' Settings are read only once per process: if Avoip already exists it is reused as is.
        If Avoip Is Nothing Then
            Avoip = New ixlavel.Avoip
            If System.IO.File.Exists(generalAvoip) Then
                Avoip.ReadFile(generalAvoip)
            Else
                MsgBox("No setting found, please register a Alienvoip account at http://www.alienvoip.com")
            End If
        End If

        ' The license is set before the softphone is built in InitializeSoftPhone; a failure here
        ' is ignored.
        Try
            SDK.Protection.LicenseManager.Instance.SetLicense("YOUR-OZEKI-LICENSE-ID", "YOUR-OZEKI-LICENSE-KEY")
        Catch ex As Exception

        End Try

        ' Runs while phoneFormLoading is True, so the binding events it triggers leave
        ' customRemark untouched.
        populateCustomRemarkCbo()

        Me.TopMost = WELSALIXAdmin3x.varTopMost

        phoneFormLoading = False
    End Sub

    ''' <summary>
    ''' Raised on an SDK thread, so all work, including the history insert, is moved onto the UI
    ''' thread.
    ''' </summary>
    Private Sub softPhone_IncommingCall(ByVal sender As Object, ByVal e As VoIPEventArgs(Of IPhoneCall))
        InvokeGUIThread(New Action(Sub()
                                       labelCallStateInfo.Text = "Incoming call"
                                       labelDialingNumber.Text = String.Format("From {0}", e.Item.DialInfo.CallerID)
                                       ' Takes over the shared phoneCall and subscribes to its
                                       ' events before any state change can arrive.
                                       Me.phoneCall = e.Item
                                       WireUpCallEvents()
                                       ' inComingCall makes the pick-up button answer instead of
                                       ' dial, and makes the Setup state record the call as
                                       ' incoming.
                                       Me.inComingCall = True
                                       Dim call_hist As New ixlavel.crm_call_hist
                                       call_hist.admin_id = CInt(WELSALIX3x.currentAdminID)
                                       call_hist.adminuuid = WELSALIX3x.currentAdminUUID
                                       call_hist.avoip_account = Avoip.avoip_username
                                       call_hist.call_date = Date.Now
                                       call_hist.companyid = CInt(WELSALIX3x.companyid)
                                       call_hist.customeruuid = ""
                                       ' For an incoming call both the destination and dialled
                                       ' numbers are the own account, and the caller ID goes into
                                       ' src_no.
                                       call_hist.dest_no = Avoip.avoip_username
                                       call_hist.dialled_no = Avoip.avoip_username
                                       call_hist.call_start = Date.Now
                                       call_hist.call_end = Date.Now
                                       call_hist.call_duration = 0
                                       call_hist.call_status = "Preparing"
                                       call_hist.remark = ""
                                       call_hist.custom_remark = ""
                                       call_hist.status = "Preparing"
                                       call_hist.created_on = Date.Now
                                       call_hist.updated_on = Date.Now
                                       call_hist.src_no = e.Item.DialInfo.CallerID
                                       call_hist.call_type = "INCOMING"
                                       ' The insert returns the record's identifier, kept both on
                                       ' the record and in call_hist_uuid for later updates.
                                       call_hist.call_uuid = serv_hist_dll.insert_CRM_call_hist(call_hist)
                                       Me.call_hist_uuid = call_hist.call_uuid
                                       Me.call_hist_current = call_hist
                                   End Sub))
    End Sub

    ''' <summary>
    ''' The state is stored before the UI hop so makeCall and the pick-up button see it at once;
    ''' they dial only after RegistrationSucceeded.
    ''' </summary>
    Private Sub phoneLine_PhoneLineInformation(ByVal sender As Object, ByVal e As RegistrationStateChangedArgs)
        Me.phoneLineInformation = e.State
        InvokeGUIThread(New Action(Sub()
                                       ' The sender is the registered line, which is also an
                                       ' ISIPClient carrying the account's display name.
                                       labelIdentifier.Text = CType(TryCast(sender, IPhoneLine), Ozeki.VoIP.SIP.ISIPClient).SIPAccount.DisplayName

                                       If e.State = RegState.RegistrationSucceeded Then
                                           labelRegStatus.Text = "Online"
                                           labelCallStateInfo.Text = "Registration succeeded"
                                           ' Starting tmWarDialer on a successful registration
                                           ' makes the dialer resume on its own after each
                                           ' reconnect, provided rows remain.
                                           tmWarDialer.Start()
                                           tmCheckResumeDialer.Start()
                                       Else
                                           ' Any other registration state hangs up every tracked
                                           ' call, and tmWarDialer then stops because the status
                                           ' label no longer reads Online.
                                           disconnectAllPhoneCalls()
                                           labelRegStatus.Text = "Offline"
                                           labelCallStateInfo.Text = "{" & e.State.ToString() & "}" & vbCrLf & e.[Error].ToString()
                                       End If
                                   End Sub))
    End Sub

    ''' <summary>
    ''' Runs on an SDK thread: only the label change is moved to the UI thread; audio wiring,
    ''' history updates and grid updates run directly on the event thread.
    ''' </summary>
    Private Sub phoneCall_CallStateChanged(ByVal sender As Object, ByVal e As CallStateChangedArgs)
        writeLogFile("State Change: " & e.State.ToString)
        InvokeGUIThread(New Action(Sub()
                                       If e.State = CallState.Error Then
                                           labelCallStateInfo.Text = "{" & e.State.ToString() & "}" & vbCrLf & e.[Error].ToString()
                                       Else
                                           labelCallStateInfo.Text = e.State.ToString()
                                       End If
                                   End Sub))
        ' VB Select Case does not fall through, so a Case with no body ignores that state;
        ' Forwarding, Ringing and InCall do nothing here.
        Select Case e.State
            Case CallState.Setup
                Try
                    ' In Setup the speaker plays either the remote audio or the local ringback
                    ' file; in the ringback case mediaReceiver is attached but not connected until
                    ' Answered.
                    speaker.Start()
                    If Avoip.avoip_playringback = False Then
                        connector.Connect(mediaReceiver, speaker)
                    Else
                        Me.mp3Player = New MP3StreamPlayback("standardringtone.mp3")
                        connector.Connect(mp3Player, speaker)
                        mp3Player.Start()
                    End If
                    mediaReceiver.AttachToCall(phoneCall)
                Catch ex As Exception
                    ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Error: No Speaker Detected.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

                ' Microphone capture is in a separate Try, so a missing speaker does not stop the
                ' outgoing audio from being wired.
                Try
                    microphone.Start()
                    connector.Connect(microphone, mediaSender)
                    mediaSender.AttachToCall(phoneCall)
                Catch ex As Exception
                    ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Error: No Microphone Detected.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
                call_hist_current.remark = txtRemark.Text
                call_hist_current.custom_remark = customRemark
                call_hist_current.updated_on = Date.Now

                ' Setup is recorded as answered for both directions; inComingCall only picks which
                ' label is used.
                If inComingCall = True Then
                    call_hist_current.call_status = "Incoming Answered"
                Else
                    call_hist_current.call_status = "Outgoing Answered"
                End If
                call_hist_current.status = "Setup"
                serv_hist_dll.update_CRM_call_hist(call_hist_current)
                ' currentCallPosistion has already been advanced by the dialer, so updateProgress
                ' marks the grid row at currentCallPosistion - 1 and the temp-table row whose id
                ' equals currentCallPosistion.
                updateProgress(currentCallPosistion, "Progress")

            Case CallState.Forwarding
            Case CallState.Ringing
            Case CallState.InCall
            Case CallState.Answered
                ' Swaps the ringback for the remote audio: the mp3 is stopped and the receiver is
                ' connected to the speaker that is still running.
                If Avoip.avoip_playringback = True Then
                    mp3Player.Stop()
                    connector.Connect(mediaReceiver, speaker)
                End If

                call_hist_current.remark = txtRemark.Text
                call_hist_current.custom_remark = customRemark
                call_hist_current.updated_on = Date.Now
                call_hist_current.call_status = "Answered"
                call_hist_current.status = "Answered"
                serv_hist_dll.update_CRM_call_hist(call_hist_current)
            ' Completed releases audio and the call first; hangUpCleanly sets phoneCall to
            ' Nothing, which is what lets the next dialer tick dial the next row.
            Case CallState.Completed
                writeLogFile("Hangup cleanly: " & e.State.ToString)
                hangUpCleanly()
                call_hist_current.call_end = Date.Now
                ' Duration is whole seconds since call_start, which was set when the record was
                ' created before dialing, so it includes set-up and ringing. For example, 125.7 s
                ' gives 125.
                Dim ts As TimeSpan = Date.Now.Subtract(call_hist_current.call_start)
                call_hist_current.call_duration = Int(ts.TotalSeconds)
                call_hist_current.remark = txtRemark.Text
                call_hist_current.custom_remark = customRemark
                call_hist_current.updated_on = Date.Now
                call_hist_current.call_status = "Answered"
                call_hist_current.status = "Answered"
                serv_hist_dll.update_CRM_call_hist(call_hist_current)
                updateProgress(currentCallPosistion, "Done")
                updateListCallStat(call_hist_current.call_status)
                customeruuid = ""
                call_hist_uuid = ""
            ' Rejected, Cancelled, Error and Busy share the same steps: hang up, stamp end time
            ' and duration with the state as status, save, and mark the row Done.
            Case CallState.Rejected
                writeLogFile("Hangup cleanly: " & e.State.ToString)
                hangUpCleanly()
                populateCallHistoryCurrent("Rejected")
                serv_hist_dll.update_CRM_call_hist(call_hist_current)
                updateProgress(currentCallPosistion, "Done")
                updateListCallStat(call_hist_current.call_status)
                customeruuid = ""
                call_hist_uuid = ""
            Case CallState.Cancelled
                writeLogFile("Hangup cleanly: " & e.State.ToString)
                hangUpCleanly()
                populateCallHistoryCurrent("Cancelled")
                serv_hist_dll.update_CRM_call_hist(call_hist_current)
                ' hangUpCleanly has already set phoneCall to Nothing, so these two lines find no
                ' call and do nothing.
                WireDownCallEvents()
                phoneCall = Nothing
                updateProgress(currentCallPosistion, "Done")
                updateListCallStat(call_hist_current.call_status)
                customeruuid = ""
                call_hist_uuid = ""
            Case CallState.Error
                writeLogFile("Hangup cleanly: " & e.State.ToString)
                hangUpCleanly()
                populateCallHistoryCurrent("Error(" & e.State & "): " & e.Reason & "(" & e.StatusCode & ")")
                serv_hist_dll.update_CRM_call_hist(call_hist_current)
                updateProgress(currentCallPosistion, "Done")
                updateListCallStat(call_hist_current.call_status)
                customeruuid = ""
                call_hist_uuid = ""
            Case CallState.Busy
                writeLogFile("Hangup cleanly: " & e.State.ToString)
                hangUpCleanly()
                populateCallHistoryCurrent("Busy")
                serv_hist_dll.update_CRM_call_hist(call_hist_current)
                updateProgress(currentCallPosistion, "Done")
                updateListCallStat(call_hist_current.call_status)
                customeruuid = ""
                call_hist_uuid = ""
            ' These states are ignored: each listed Case has no body.
            Case CallState.Unknown
            Case CallState.NotFound
            Case CallState.Redirected
            Case CallState.RemoteHeld
            Case CallState.Transferring
            Case CallState.Queued
            Case CallState.LocalHeld
            Case CallState.BothHeld
            ' Any state not named above is hung up and the customer is cleared, but the history
            ' record and grid row are left unchanged.
            Case Else
                writeLogFile("Hangup cleanly: " & e.State)
                hangUpCleanly()
                customeruuid = ""
                call_hist_uuid = ""
        End Select
    End Sub


    ''' <summary>
    ''' Releases the audio devices and the call, then clears phoneCall; each device is in its own
    ''' Try so a failure on one does not skip the other.
    ''' </summary>
    Private Sub hangUpCleanly()
        Try
            microphone.Stop()
            connector.Disconnect(microphone, mediaSender)
        Catch ex As Exception
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Error: No Microphone Detected.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


        Try
            speaker.Stop()
            ' The mp3 player exists only when ringback is on and Setup has been reached; it is
            ' disconnected here as well as the receiver.
            If Avoip.avoip_playringback = True Then
                mp3Player.Stop()
                connector.Disconnect(mp3Player, speaker)
            End If
            connector.Disconnect(mediaReceiver, speaker)
        Catch ex As Exception
            ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Error: No Speaker Detected.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' Detaches both audio paths from the call before hanging up, so no more media flows
        ' through them.
        mediaSender.Detach()
        mediaReceiver.Detach()
        ' Handlers are removed before HangUp, so any state change HangUp raises no longer reaches
        ' phoneCall_CallStateChanged.
        WireDownCallEvents()
        Try
            phoneCall.HangUp()
        Catch ex As Exception

        End Try

        ' A Nothing phoneCall is the signal tmWarDialer waits for before it dials the next row.
        phoneCall = Nothing
        InvokeGUIThread(New Action(Sub()
                                       labelDialingNumber.Text = String.Empty
                                   End Sub))
    End Sub

    ''' <summary>
    ''' Fills end time, duration, remarks and both status fields of the current record from one
    ''' state string; it does not save, so every caller follows it with update_CRM_call_hist.
    ''' </summary>
    Private Sub populateCallHistoryCurrent(ByVal callState As String)
        call_hist_current.call_end = Date.Now
        Dim tSpan As TimeSpan = call_hist_current.call_end.Subtract(call_hist_current.call_start)
        ' Duration in whole seconds: a call_start of 10:00:00 and a call_end of 10:00:42.9 store
        ' 42.
        call_hist_current.call_duration = Val(Int(tSpan.TotalSeconds))
        call_hist_current.remark = txtRemark.Text
        call_hist_current.custom_remark = customRemark
        call_hist_current.updated_on = Date.Now
        call_hist_current.call_status = callState
        call_hist_current.status = callState
    End Sub

    Private Sub phoneCall_DtmfReceived(ByVal sender As Object, ByVal e As VoIPEventArgs(Of DtmfInfo))
        InvokeGUIThread(New Action(Sub()
                                       labelCallStateInfo.Text = String.Format("DTMF signal received: {0} ", e.Item.Signal.Signal)
                                   End Sub))
    End Sub

    ''' <summary>
    ''' Answers a ringing incoming call; otherwise starts a manual call to the shown number when no
    ''' call exists and the line is registered.
    ''' </summary>
    Private Sub buttonPickUp_Click(sender As Object, e As EventArgs) Handles buttonPickUp.Click
        If inComingCall = True Then
            inComingCall = False
            phoneCall.Answer()
        Else
            If ((phoneCall Is Nothing) AndAlso (Not String.IsNullOrEmpty(labelDialingNumber.Text))) Then
                txtRemark.Text = ""
                cboCustomRemark.SelectedIndex = -1
                customRemark = ""
                If phoneLineInformation = Ozeki.VoIP.RegState.RegistrationSucceeded Then
                    txtPhoneToCall.Text = labelDialingNumber.Text
                    ' This call is not added to phoneCallTemps, so disconnectAllPhoneCalls does
                    ' not reach it; only the shared phoneCall field refers to it.
                    phoneCall = softPhone.CreateCallObject(phoneLine, labelDialingNumber.Text)
                    WireUpCallEvents()
                    phoneCall.Start()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dials one number on the registered line, applying the account's prefix rules; it is run on a
    ''' worker thread by the dialer and on the UI thread by btnCall.
    ''' </summary>
    Public Sub makeCall(PhoneNo As String)
        ' Holds the dialer tick off while this call is being set up; the 3-second sleep below
        ' blocks whichever thread called in.
        callInProgress = True
        writeLogFile("Attemp to make call: " & PhoneNo)
        ' tmCheckResumeDialer picks this up on the UI thread and shows it as the number being
        ' prepared.
        lblCallStateInfoPhoneNo = PhoneNo
        Thread.Sleep(3000)
        ' The customer found by phone is only kept in the field for later history updates; both
        ' branches below dial in the same way.
        If customeruuid = "" Then
            customeruuid = contact_dll.getCustuuid_viaPhone(PhoneNo)
        End If

        If customeruuid <> "" Then
            If ((phoneCall Is Nothing) AndAlso (Not String.IsNullOrEmpty(PhoneNo))) Then
                ' Dialing requires a successful registration; otherwise a top-most message box is
                ' shown and nothing is dialed.
                If phoneLineInformation <> RegState.RegistrationSucceeded Then
                    Dim tmdlg As New frmTopMsgBox
                    tmdlg.Label1.Text = "Phone line state is not valid!"
                    tmdlg.Label1.Visible = True
                    tmdlg.Timer_autooff.Enabled = True
                    tmdlg.ShowDialog()

                Else

                    ' Strips avoip_deleteprefix leading characters, then prepends avoip_addprefix.
                    ' For example, with 1 and "60", "0123456789" becomes "60123456789". The strip
                    ' count must not exceed the number's length, or Substring throws.
                    If Avoip.avoip_deleteprefix > 0 Then
                        PhoneNo = PhoneNo.Substring(Avoip.avoip_deleteprefix)
                    End If
                    If Not Avoip.avoip_addprefix = "" Then
                        PhoneNo = Avoip.avoip_addprefix & PhoneNo
                    End If

                    ' dialled_no gets the number after prefix changes, while dest_no keeps the
                    ' number as listed.
                    call_hist_current.dialled_no = PhoneNo

                    Try
                        phoneCall = softPhone.CreateCallObject(phoneLine, PhoneNo)
                        ' Tracked so disconnectAllPhoneCalls can hang it up before the next call
                        ' or on close.
                        addIPhoneCall(phoneCallTemps, phoneCall)
                    Catch ex As Exception
                        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' On a failed create the method returns here, before callInProgress is
                        ' reset at the end.
                        Exit Sub
                    End Try

                    ' Events are subscribed before Start so the first state change is not missed.
                    WireUpCallEvents()
                    phoneCall.Start()
                End If
            End If
        Else
            If ((phoneCall Is Nothing) AndAlso (Not String.IsNullOrEmpty(PhoneNo))) Then
                If phoneLineInformation <> RegState.RegistrationSucceeded Then
                    Dim tmdlg As New frmTopMsgBox
                    tmdlg.Label1.Text = "Phone line state is not valid!"
                    tmdlg.Label1.Visible = True
                    tmdlg.Timer_autooff.Enabled = True
                    tmdlg.ShowDialog()

                Else
                    If Avoip.avoip_deleteprefix > 0 Then
                        PhoneNo = PhoneNo.Substring(Avoip.avoip_deleteprefix)
                    End If
                    If Not Avoip.avoip_addprefix = "" Then
                        PhoneNo = Avoip.avoip_addprefix & PhoneNo
                    End If

                    call_hist_current.dialled_no = PhoneNo
                    Try
                        phoneCall = softPhone.CreateCallObject(phoneLine, PhoneNo)
                        addIPhoneCall(phoneCallTemps, phoneCall)
                    Catch ex As Exception
                        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    WireUpCallEvents()
                    phoneCall.Start()
                End If
            End If
        End If
        callInProgress = False
    End Sub

    ''' <summary>
    ''' Rejects an incoming call that is still ringing and hangs up any other call, then clears the
    ''' call and the typed number.
    ''' </summary>
    Private Sub buttonHangUp_Click(sender As Object, e As EventArgs) Handles buttonHangUp.Click
        If phoneCall IsNot Nothing Then
            ' And, not AndAlso, so both sides are always evaluated; phoneCall is already known to
            ' be non-Nothing here.
            If (phoneCall.CallState = CallState.Ringing) And inComingCall = True Then
                phoneCall.Reject()
            Else
                phoneCall.HangUp()
            End If
            inComingCall = False
            ' The call's event handlers stay attached, so any later state change from this call
            ' still reaches phoneCall_CallStateChanged.
            phoneCall = Nothing
        End If
        labelDialingNumber.Text = String.Empty
        txtPhoneToCall.Text = ""
    End Sub

    ''' <summary>
    ''' Appends the pressed digit to the shown number; the "0/+" button adds "0". For example, "01"
    ''' and the 2 key give "012".
    ''' </summary>
    Private Sub buttonKeyPadButton_Click(sender As Object, e As EventArgs) Handles button9.Click, button8.Click, button7.Click, button6.Click, button5.Click, button4.Click, button3.Click, button2.Click, button12.Click, button11.Click, button10.Click, button1.Click
        Dim btn As Button = TryCast(sender, Button)
        If btn IsNot Nothing Then
            If btn.Text = "0/+" Then
                txtPhoneToCall.Text = labelDialingNumber.Text & "0"
            Else
                txtPhoneToCall.Text = labelDialingNumber.Text & btn.Text.Trim()
            End If

            ' Assigning txtPhoneToCall also fires its TextChanged, which copies the same text back
            ' into the label.
            labelDialingNumber.Text = txtPhoneToCall.Text
        End If

    End Sub

    ''' <summary>
    ''' Stops the DTMF tone started on MouseDown, under the same in-call and integer-tag conditions.
    ''' </summary>
    Private Sub buttonKeyPad_MouseUp(sender As Object, e As MouseEventArgs) Handles button9.MouseUp, button8.MouseUp, button7.MouseUp, button6.MouseUp, button5.MouseUp, button4.MouseUp, button3.MouseUp, button2.MouseUp, button12.MouseUp, button11.MouseUp, button10.MouseUp, button1.MouseUp
        If phoneCall IsNot Nothing AndAlso phoneCall.CallState = CallState.InCall Then
            Dim btn As Button = TryCast(sender, Button)
            Dim tagValue As Integer = 0

            ' The tag must parse as an integer; the tone itself is always the Dtmf1 event.
            If btn IsNot Nothing AndAlso btn.Tag IsNot Nothing AndAlso Integer.TryParse(btn.Tag.ToString(), tagValue) Then
                ' [dtmf_stop]
                phoneCall.StopDTMFSignal(DtmfNamedEvents.Dtmf1)
                ' [/dtmf_stop]
            End If
        End If

    End Sub

    ''' <summary>
    ''' While in a call, starts a DTMF tone while the key is held; the button's integer Tag is cast
    ''' to the signalling mode and the named event is Dtmf1 for every key.
    ''' </summary>
    Private Sub buttonKeyPad_MouseDown(sender As Object, e As MouseEventArgs) Handles button9.MouseDown, button8.MouseDown, button7.MouseDown, button6.MouseDown, button5.MouseDown, button4.MouseDown, button3.MouseDown, button2.MouseDown, button12.MouseDown, button11.MouseDown, button10.MouseDown, button1.MouseDown
        If phoneCall IsNot Nothing AndAlso phoneCall.CallState = CallState.InCall Then
            Dim btn As Button = TryCast(sender, Button)
            Dim tagValue As Integer = 0

            If btn IsNot Nothing AndAlso btn.Tag IsNot Nothing AndAlso Integer.TryParse(btn.Tag.ToString(), tagValue) Then
                ' [dtmf_start]
                phoneCall.StartDTMFSignal(DtmfNamedEvents.Dtmf1, CType(tagValue, DtmfSignalingMode))
                ' [/dtmf_start]
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds or rebuilds the softphone and its single registered line from the saved settings; it
    ''' is run on a worker thread from PhoneForm_Shown and directly from the settings menu and
    ''' register button.
    ''' </summary>
    Private Sub InitializeSoftPhone()
        disconnectAllPhoneCalls()
        Try
            If System.IO.File.Exists(generalAvoip) Then
                Avoip.ReadFile(generalAvoip)
            End If
            ' The softphone is created only once; on later runs only the line is unregistered and
            ' dropped, so a new one is built below.
            If softPhone Is Nothing Then
                ' When the SIP host is on the same network, the softphone is bound to the local
                ' address of the interface Windows would route to that host.
                If Avoip.avoip_samenetwork = True Then
                    Dim index As Integer = 0
                    Dim ipaddress As String = Avoip.avoip_hostip
                    Dim ipvalue As System.Net.IPAddress = System.Net.IPAddress.Parse(ipaddress)
                    Dim localip As String = ""

                    ' Returns the interface index to the best route 
                    ' of the SIP host
                    Dim result As IntPtr = GetBestInterface(BitConverter.ToInt32(ipvalue.GetAddressBytes(), 0), index)

                    ' Check all network interfaces by index 
                    ' and return the name of the matching index 
                    Dim interfaces As System.Net.NetworkInformation.NetworkInterface() = Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()

                    ' Takes the first unicast address of the interface whose IPv4 index matches;
                    ' if none matches, localip stays empty.
                    For Each inter As System.Net.NetworkInformation.NetworkInterface In interfaces
                        Dim prop As System.Net.NetworkInformation.IPv4InterfaceProperties = inter.GetIPProperties().GetIPv4Properties()
                        If inter.GetIPProperties().GetIPv4Properties().Index = index Then
                            localip = inter.GetIPProperties().UnicastAddresses(0).Address.ToString()
                        End If
                    Next

                    ' The two numbers bound the local port range used for the softphone's media.
                    softPhone = Ozeki.VoIP.SDK.SoftPhoneFactory.CreateSoftPhone(localip, 10000, 20000)
                Else
                    softPhone = Ozeki.VoIP.SDK.SoftPhoneFactory.CreateSoftPhone(10000, 20000)
                End If
            Else
                If Not phoneLineTemps Is Nothing Then
                    softPhone.UnregisterPhoneLine(phoneLine)
                    disconnectAllPhoneLines()
                    phoneLine = Nothing
                End If
            End If

            'disable all audio codecs, then enable payload type 3 only
            For Each codec As Ozeki.Media.Codec.CodecInfo In softPhone.Codecs
                If codec.MediaType = Ozeki.Media.Codec.CodecMediaType.Audio Then
                    ' codecInfo is built but never read.
                    Dim codecInfo() As Object = {codec.PayloadType, codec.CodecName}
                    softPhone.DisableCodec(codec.PayloadType)
                End If
            Next codec
            softPhone.EnableCodec(3)

            Dim enableSTUN As Boolean = True
            ' STUN is on, and the username doubles as the register name.
            Dim SIP As SIPAccount = New SIPAccount(enableSTUN, Avoip.avoip_displayname, Avoip.avoip_username, Avoip.avoip_username, Avoip.avoip_password, Avoip.avoip_hostip, Avoip.avoip_sipport)
            ' Removing before adding keeps one IncomingCall subscription however many times this
            ' method runs.
            RemoveHandler softPhone.IncomingCall, AddressOf softPhone_IncommingCall
            AddHandler softPhone.IncomingCall, AddressOf softPhone_IncommingCall
            ' Creates a line only when none is kept; the branch above sets it to Nothing on
            ' re-initialisation.
            If phoneLine Is Nothing Then
                phoneLine = softPhone.CreatePhoneLine(SIP)
            End If
            AddHandler CType(phoneLine, Ozeki.VoIP.SIP.ISIPClient).RegistrationStateChanged, AddressOf phoneLine_PhoneLineInformation

            softPhone.RegisterPhoneLine(phoneLine)
            ' Tracked so disconnectAllPhoneLines can unregister it on close or disconnect-all.
            addIPhoneLine(phoneLineTemps, phoneLine)

        Catch ex As Exception
            ' Any failure in this setup, including a bad host address, reaches only this generic
            ' message.
            MessageBox.Show("Error: Another process is in progress.")
        End Try

    End Sub

    ''' <summary>
    ''' Subscribes the state and DTMF handlers to the current phoneCall; it must run after phoneCall
    ''' is set and before the call starts or is answered.
    ''' </summary>
    Private Sub WireUpCallEvents()
        AddHandler phoneCall.CallStateChanged, AddressOf phoneCall_CallStateChanged
        AddHandler phoneCall.DtmfReceived, AddressOf phoneCall_DtmfReceived
    End Sub

    ''' <summary>
    ''' Guarded, so it is a no-op once phoneCall has been cleared.
    ''' </summary>
    Private Sub WireDownCallEvents()
        If phoneCall IsNot Nothing Then
            RemoveHandler phoneCall.CallStateChanged, AddressOf phoneCall_CallStateChanged
            RemoveHandler phoneCall.DtmfReceived, AddressOf phoneCall_DtmfReceived
        End If
    End Sub


    ''' <summary>
    ''' Invokes the given Action in the context of the GUI Thread.
    ''' Needed for example to change GUI elements by other threads.
    ''' </summary>
    ''' <param name="action">The action to be invoked.</param>
    Private Sub InvokeGUIThread(action As System.Action)
        ' Invoke blocks until the action has run on the UI thread; any exception from the hop or
        ' from the action itself is discarded.
        Try
            Me.Invoke(action)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub exitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles exitToolStripMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub aboutToolStripMenuItem_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub Tsmi_HelpPage_Click(sender As Object, e As EventArgs)
        Try
            Process.Start("http://www.voip-sip-sdk.com/p_179-vb-net-windows-forms-softphone-voip.html")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Timers are disabled first so no tick dials while calls and lines are being torn down.
    ''' </summary>
    Private Sub PhoneForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.tmWarDialer.Enabled = False
        Me.tmCheckResumeDialer.Enabled = False
        disconnectAllPhoneCalls()
        disconnectAllPhoneLines()
        ' softPhone is used here without a Nothing check; it is set once InitializeSoftPhone has
        ' run.
        softPhone.Close()
    End Sub

    ''' <summary>
    ''' Starts a manual call: hangs up tracked calls, inserts an OUTGOING history record, then dials
    ''' through makeCall on the UI thread.
    ''' </summary>
    Private Sub btnCall_Click(sender As Object, e As EventArgs) Handles btnCall.Click

        'insert all the information into crm_call_hist here


        If labelDialingNumber.Text = "" And txtPhoneToCall.Text <> "" Then
            labelDialingNumber.Text = txtPhoneToCall.Text
        End If

        If txtPhoneToCall.Text <> "" Then
            disconnectAllPhoneCalls()
            Dim call_hist As New ixlavel.crm_call_hist
            call_hist.admin_id = CInt(WELSALIX3x.currentAdminID)
            call_hist.adminuuid = WELSALIX3x.currentAdminUUID
            call_hist.avoip_account = Avoip.avoip_username
            call_hist.call_date = Date.Now
            call_hist.companyid = CInt(WELSALIX3x.companyid)
            ' Left empty so makeCall looks the customer up by phone, unless btnContacts has
            ' already set the customeruuid field.
            call_hist.customeruuid = ""
            call_hist.dest_no = txtPhoneToCall.Text
            call_hist.dialled_no = txtPhoneToCall.Text
            call_hist.call_start = Date.Now
            call_hist.call_end = Date.Now
            call_hist.call_duration = 0
            call_hist.call_status = "Preparing"
            call_hist.remark = txtRemark.Text
            call_hist.custom_remark = customRemark
            call_hist.status = "Preparing"
            call_hist.created_on = Date.Now
            call_hist.updated_on = Date.Now
            call_hist.src_no = Avoip.avoip_username
            call_hist.call_type = "OUTGOING"
            call_hist.call_uuid = serv_hist_dll.insert_CRM_call_hist(call_hist)
            Me.call_hist_uuid = call_hist.call_uuid
            Me.call_hist_current = call_hist
            ' makeCall sleeps for 3 seconds on this thread before dialing, so the form does not
            ' respond meanwhile.
            makeCall(txtPhoneToCall.Text)
        End If

    End Sub

    ''' <summary>
    ''' After the settings dialog closes, settings are reloaded and the softphone is set up again,
    ''' which re-registers the line.
    ''' </summary>
    Private Sub AlienVoIPAccountToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AlienVoIPAccountToolStripMenuItem.Click
        frmAvoipAccount.ShowDialog()
        If System.IO.File.Exists(generalAvoip) Then
            Avoip.ReadFile(generalAvoip)
        Else
            MsgBox("No setting found, please register a Alienvoip account at http://www.alienvoip.com")
        End If
        InitializeSoftPhone()
    End Sub

    ''' <summary>
    ''' Set-up runs on a separate thread so the form can paint the Initializing message first; UI
    ''' changes from later events go through InvokeGUIThread.
    ''' </summary>
    Private Sub PhoneForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.labelCallStateInfo.Text = "Initializing....."
        Me.labelCallStateInfo.BackColor = Color.Yellow
        Dim tstart As New Thread(New ThreadStart(Sub()
                                                     InitializeSoftPhone()
                                                 End Sub))
        tstart.Start()
    End Sub

    Private Sub CallDetailListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CallDetailListToolStripMenuItem.Click
        frmCallDetailList.Show()
    End Sub

    Private Sub btnReg_Click(sender As Object, e As EventArgs) Handles btnReg.Click
        If System.IO.File.Exists(generalAvoip) Then
            Avoip.ReadFile(generalAvoip)
        Else
            MsgBox("No setting found, please register a Alienvoip account at http://www.alienvoip.com")
        End If
        InitializeSoftPhone()
    End Sub

    ''' <summary>
    ''' Uses the customer and phone picked in the search dialog; the kept customeruuid lets makeCall
    ''' skip its lookup.
    ''' </summary>
    Private Sub btnContacts_Click(sender As Object, e As EventArgs) Handles btnContacts.Click
        frmSearchCustomer3x.ShowDialog()
        customeruuid = frmSearchCustomer3x.customeruuid
        txtPhoneToCall.Text = frmSearchCustomer3x.phone_no
    End Sub

    ''' <summary>
    ''' Saves the current customer and remarks into the current history record on demand.
    ''' </summary>
    Private Sub btnUpdate_Click(sender As Object, e As EventArgs) Handles btnUpdate.Click
        call_hist_current.customeruuid = customeruuid
        call_hist_current.remark = txtRemark.Text
        call_hist_current.custom_remark = customRemark
        serv_hist_dll.update_CRM_call_hist(call_hist_current)
        MsgBox("Call detail record updated")
    End Sub

    ''' <summary>
    ''' Drives the dialer: each tick either reports the current call's state or, when there is no
    ''' call, skips a Done row or starts dialing the next one.
    ''' </summary>
    Private Sub tmWarDialer_Tick(sender As Object, e As EventArgs) Handles tmWarDialer.Tick
        If tempHoldCallTimer = True Or callInProgress = True Then 'Something is modifying a call record. We have to wait for it to be completed.
            Exit Sub
        End If
        ' Static keeps this value across ticks; it is reset to 0 just before being tested, so the
        ' test below always passes.
        Static status_ As Object = 0

        ' Stops when the line goes offline with rows left, or when every row has been passed; in
        ' the latter case the rest of this tick still runs.
        If currentCallPosistion < dgwDialList.Rows.Count Then
            'available
            If labelRegStatus.Text <> "Online" Then
                tmWarDialer.Stop()
                ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Dialer stopped because SIP disconnected, please reconnect and click resume dialer.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
        Else
            tmWarDialer.Stop()
            'all done
        End If

        ' A Nothing phoneCall means the previous call has been cleaned up, so the next row may be
        ' dialed.
        If phoneCall Is Nothing Then
            Me.Label1.Text = "Nothing"
            Me.Label1.BackColor = Color.Transparent
            Me.labelCallStateInfo.BackColor = Color.Transparent
            status_ = 0

            If status_ = 0 Then
                Dim max As Integer = dgwDialList.Rows.Count
                ' Reaching the row count ends the run, for example after row 5 of 5 has been
                ' dialed and currentCallPosistion is 5.
                If currentCallPosistion = max Then
                    Me.Label1.Text = "All " & max & " numbers called, dialer stopped."
                    If labelRegStatus.Text = "Online" Then
                        Me.labelCallStateInfo.Text = "Ready"
                    End If

                    clear()
                    tmWarDialer.Stop()
                    Exit Sub
                End If

                ' One Done row is skipped per tick, so a run of finished rows is walked one tick
                ' at a time.
                If dgwDialList.Item("status", currentCallPosistion).Value = "Done" Then
                    currentCallPosistion = currentCallPosistion + 1
                    Exit Sub
                Else
                    ' Clears the selection on the row dialed last before selecting the new one.
                    If currentCallPosistion - 1 >= 0 Then
                        dgwDialList.Rows(currentCallPosistion - 1).Selected = False
                    End If
                    If currentCallPosistion < dgwDialList.Rows.Count Then

                        Dim call_hist As New ixlavel.crm_call_hist
                        call_hist.admin_id = CInt(WELSALIX3x.currentAdminID)
                        call_hist.adminuuid = WELSALIX3x.currentAdminUUID
                        call_hist.avoip_account = Avoip.avoip_username
                        call_hist.call_date = Date.Now
                        call_hist.companyid = CInt(WELSALIX3x.companyid)
                        ' The row's customer is kept in the field so makeCall skips its phone
                        ' lookup.
                        customeruuid = dgwDialList.Item("customeruuid", currentCallPosistion).Value
                        call_hist.customeruuid = customeruuid
                        call_hist.dest_no = dgwDialList.Item("mobile_no", currentCallPosistion).Value
                        call_hist.dialled_no = dgwDialList.Item("mobile_no", currentCallPosistion).Value
                        call_hist.call_start = Date.Now
                        call_hist.call_end = Date.Now
                        call_hist.call_duration = 0
                        call_hist.call_status = "Preparing"
                        call_hist.remark = txtRemark.Text
                        call_hist.custom_remark = customRemark
                        call_hist.status = "Preparing"
                        call_hist.created_on = Date.Now
                        call_hist.updated_on = Date.Now
                        call_hist.src_no = Avoip.avoip_username
                        call_hist.call_type = "OUTGOING"

                        call_hist.call_uuid = serv_hist_dll.insert_CRM_call_hist(call_hist)
                        Me.call_hist_uuid = call_hist.call_uuid
                        Me.call_hist_current = call_hist
                        ' The text boxes set here are what the call reads: makeCall below dials
                        ' txtMobileNo.Text.
                        dgwDialList.Rows.Item(currentCallPosistion).Selected = True

                        Me.txtName.Text = dgwDialList.Item("comname", currentCallPosistion).Value
                        Me.txtMobileNo.Text = dgwDialList.Item("mobile_no", currentCallPosistion).Value
                        Me.txtGender.Text = dgwDialList.Item("gender", currentCallPosistion).Value
                    End If

                    ' Advanced before dialing, so from now on the row in progress sits at
                    ' currentCallPosistion - 1 and its temp-table id equals currentCallPosistion.
                    currentCallPosistion = currentCallPosistion + 1

                    ' Hangs up every tracked call before the next call is set up.
                    disconnectAllPhoneCalls()

                    ' Runs makeCall off the UI thread so its 3-second sleep does not freeze the
                    ' form; callInProgress then holds later ticks off until it returns.
                    Dim tstart As New Thread(New ThreadStart(Sub()
                                                                 makeCall(txtMobileNo.Text)
                                                             End Sub))
                    tstart.Start()

                End If
            End If
        ElseIf Me.phoneCall.CallState = CallState.InCall Then
            status_ = 1
            Me.Label1.Text = Me.phoneCall.CallState.ToString
            updateListCallStat(Me.phoneCall.CallState.ToString)
            Me.Label1.BackColor = Color.LimeGreen
            Me.labelCallStateInfo.BackColor = Color.LimeGreen
        ElseIf Me.phoneCall.CallState = CallState.Answered Then
            status_ = 0
            Me.Label1.Text = Me.phoneCall.CallState.ToString
            updateListCallStat(Me.phoneCall.CallState.ToString)
            Me.Label1.BackColor = Color.LimeGreen
        ElseIf Me.phoneCall.CallState = CallState.Completed Or Me.phoneCall.CallState = CallState.Rejected Or Me.phoneCall.CallState = CallState.Cancelled Or Me.phoneCall.CallState = CallState.Busy Then
            Me.Label1.Text = Me.phoneCall.CallState.ToString
            updateListCallStat(Me.phoneCall.CallState.ToString)
            Me.Label1.BackColor = Color.Red
            Me.labelCallStateInfo.BackColor = Color.Red
            status_ = 0
        ElseIf Me.phoneCall.CallState = CallState.Error Then
            Me.Label1.Text = Me.phoneCall.CallState.ToString
            Me.Label1.BackColor = Color.Red
            Me.labelCallStateInfo.BackColor = Color.Red
            status_ = 0
        Else
            Me.Label1.Text = Me.phoneCall.CallState.ToString
            updateListCallStat(Me.phoneCall.CallState.ToString)
            Me.Label1.BackColor = Color.LightBlue
            Me.labelCallStateInfo.BackColor = Color.LightBlue
        End If
    End Sub


    ''' <summary>
    ''' Stops automatic dialing; tmCheckResumeDialer then flashes the resume button while rows
    ''' remain and the line is online.
    ''' </summary>
    Private Sub btnStopDialer_Click(sender As Object, e As EventArgs) Handles btnStopDialer.Click
        tmWarDialer.Enabled = False
    End Sub

    ''' <summary>
    ''' Rebuilds the dial grid's columns; the column names are the keys the dialer and update
    ''' methods read, and sorting is disabled so row index stays matched to the temp-table id.
    ''' </summary>
    Public Sub layoutDialList()
        dgwDialList.Rows.Clear()
        dgwDialList.Columns.Clear()

        dgwDialList.Columns.Add("customeruuid", "customeruuid")
        dgwDialList.Columns("customeruuid").Visible = False

        dgwDialList.Columns.Add("no", "No.")
        dgwDialList.Columns("no").Width = 40

        dgwDialList.Columns.Add("comname", "Name")
        dgwDialList.Columns("comname").Width = 150

        dgwDialList.Columns.Add("mobile_no", "Phone No.")
        dgwDialList.Columns("mobile_no").Width = 100

        dgwDialList.Columns.Add("gender", "Gender")
        dgwDialList.Columns("gender").Width = 50

        dgwDialList.Columns.Add("status", "Status")
        dgwDialList.Columns("status").Width = 100

        dgwDialList.Columns.Add("callstat", "Call Status")
        dgwDialList.Columns("callstat").Width = 100

        For Each dc As DataGridViewColumn In dgwDialList.Columns
            dc.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    ''' <summary>
    ''' Loads a dial list whose records are separated by ";;" and whose five fields are separated by
    ''' "~~": customer, name, phone, gender, called status. Each record becomes a grid row and a
    ''' crm_call_temp2 row for this terminal.
    ''' </summary>
    Public Sub populateDialList(ByVal dialList As String)
        layoutDialList()
        Dim cmd As System.Data.SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim aDiallist As String() = Split(dialList, ";;")
        Dim cmdtext As String = ""
        ' The dialer restarts from the top unless a record below is already Done.
        currentCallPosistion = 0
        For i As Integer = 0 To aDiallist.Count - 1
            ' Empty records, such as the one after a trailing ";;", are skipped, yet they still
            ' count in i, so numbering follows position in the string.
            If aDiallist(i) <> "" Then

                Dim result As String() = Split(aDiallist(i), "~~")
                ' The row's number and the temp-table id are both i + 1, which later lets
                ' updateProgress find the row by currentCallPosistion.
                dgwDialList.Rows.Add(New String() {result(0), i + 1, result(1), result(2), result(3), result(4), ""})
                cmdtext = "insert into crm_call_temp2(id, customeruuid, comname, mobile_no, gender, called, terminal) values(@id, @customeruuid, @comname, @mobile_no, @gender, @called, @terminal);"
                cmd.CommandText = cmdtext
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@id", (i + 1).ToString)
                cmd.Parameters.AddWithValue("@customeruuid", result(0))
                cmd.Parameters.AddWithValue("@comname", result(1))
                cmd.Parameters.AddWithValue("@mobile_no", result(2))
                cmd.Parameters.AddWithValue("@gender", result(3))
                cmd.Parameters.AddWithValue("@called", result(4))
                cmd.Parameters.AddWithValue("@terminal", WELSALIXAdmin3x.varTerminalName)
                cmd.ExecuteNonQuery()
                ' Resume point: after the last Done record in the list. With records 1 and 3 Done,
                ' position becomes 3 and dialing starts at the fourth row.
                If result(4) = "Done" Then
                    currentCallPosistion = i + 1
                End If
            End If

        Next

        cmd.Connection.Close()


        ' The dialer starts only if it is idle and a softphone exists; otherwise it starts on
        ' registration.
        If tmWarDialer.Enabled = False And (Not softPhone Is Nothing) Then
            tmWarDialer.Start()
        End If
    End Sub


    ''' <summary>
    ''' Empties the customer details and remark inputs once a dial run has finished.
    ''' </summary>
    Private Sub clear()
        Me.txtName.Text = ""
        Me.txtMobileNo.Text = ""
        Me.txtGender.Text = ""
        Me.txtRemark.Text = ""
        cboCustomRemark.SelectedIndex = -1
        customRemark = ""
    End Sub

    ''' <summary>
    ''' Opens the full contact form for the row dialed last, at currentCallPosistion - 1, when that
    ''' row exists and has a customer.
    ''' </summary>
    Private Sub btnShowFullContact_Click(sender As Object, e As EventArgs) Handles btnShowFullContact.Click
        If dgwDialList.Rows.Count > 0 And currentCallPosistion - 1 >= 0 And currentCallPosistion - 1 < dgwDialList.Rows.Count Then
            Dim customeruuid As String = dgwDialList.Item("customeruuid", currentCallPosistion - 1).Value.ToString
            If customeruuid <> "" Then
                Dim t As New Thread(New ThreadStart(Sub()
                                                        openContactForm(customeruuid)
                                                    End Sub))
                ' The form runs its own message loop on a separate STA thread, as WinForms
                ' requires, so the phone form stays responsive.
                t.SetApartmentState(ApartmentState.STA)
                t.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets tempHoldCallTimer, which makes every dialer tick return early; it is not reset here.
    ''' </summary>
    Private Sub openContactForm(ByVal customeruuid As String)
        tempHoldCallTimer = True
        Dim frmcontact As New frmContactInfo
        frmcontact.customeruuid = customeruuid
        ' The contact form gets the history record only when it belongs to the same customer.
        If call_hist_current.customeruuid = customeruuid Then
            frmcontact.call_hist_uuid = call_hist_current.call_uuid
        End If
        frmcontact.clearTextBox()
        frmcontact.tabContact.SelectTab("tabDebt")
        frmcontact.tabInfo = "tabDebt"
        Application.Run(frmcontact)
    End Sub

    ''' <summary>
    ''' Restarts the dialer from the current position; the resume-check timer stops flashing once it
    ''' runs.
    ''' </summary>
    Private Sub btnResumeDialer_Click(sender As Object, e As EventArgs) Handles btnResumeDialer.Click
        If tmWarDialer.Enabled = False Then
            tmWarDialer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Writes a row's progress both to the grid row at currentCallPosistion - 1 and to the
    ''' temp-table row with the given id for this terminal; the guard skips the write when no row
    ''' has been dialed yet.
    ''' </summary>
    Private Sub updateProgress(ByVal id As Integer, ByVal progress As String)
        If dgwDialList.Rows.Count > 0 And currentCallPosistion - 1 >= 0 And currentCallPosistion - 1 < dgwDialList.Rows.Count Then
            Dim cmd As System.Data.SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim cmdtext As String = ""
            cmdtext = "update crm_call_temp2 set called = @called where id = @id and terminal = @terminal;"
            dgwDialList.Item("status", currentCallPosistion - 1).Value = progress
            cmd.CommandText = cmdtext
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@called", progress)
            cmd.Parameters.AddWithValue("@id", id.ToString)
            cmd.Parameters.AddWithValue("@terminal", WELSALIXAdmin3x.varTerminalName)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Enter in the number box acts as the call button.
    ''' </summary>
    Private Sub txtPhoneToCall_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPhoneToCall.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnCall.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the dialing label in step with the number box; the call paths read both.
    ''' </summary>
    Private Sub txtPhoneToCall_TextChanged(sender As Object, e As EventArgs) Handles txtPhoneToCall.TextChanged
        labelDialingNumber.Text = txtPhoneToCall.Text
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        txtPhoneToCall.Text = ""
    End Sub

    ''' <summary>
    ''' Removes the last character; an empty box is left as is.
    ''' </summary>
    Private Sub btnDel_Click(sender As Object, e As EventArgs) Handles btnDel.Click
        If txtPhoneToCall.Text.Length > 0 Then
            txtPhoneToCall.Text = txtPhoneToCall.Text.Substring(0, txtPhoneToCall.Text.Length - 1)
        End If
    End Sub

    ''' <summary>
    ''' Writes a state string to the Call Status column of the row in progress, if one has been
    ''' dialed.
    ''' </summary>
    Private Sub updateListCallStat(ByVal stat As String)
        If dgwDialList.Rows.Count > 0 And currentCallPosistion - 1 >= 0 And currentCallPosistion - 1 < dgwDialList.Rows.Count Then
            dgwDialList.Item("callstat", currentCallPosistion - 1).Value = stat
        End If
    End Sub

    ''' <summary>
    ''' Appends a timestamped line to phoneform.txt in the settings folder; failures are ignored
    ''' apart from closing the writer.
    ''' </summary>
    Private Sub writeLogFile(ByVal dataString As String)
        Dim fileNameAndPath As String = SettingLoc & "phoneform.txt"
        Dim streamWriter_ As System.IO.StreamWriter = Nothing
        Try
            streamWriter_ = New System.IO.StreamWriter(fileNameAndPath, True)
            streamWriter_.WriteLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + " " + dataString)
            streamWriter_.Close()
        Catch ex As Exception
            If Not (streamWriter_ Is Nothing) Then
                streamWriter_.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Unregisters every tracked line, ignoring failures one by one, then replaces the array with
    ''' an empty one rather than Nothing.
    ''' </summary>
    Private Sub disconnectAllPhoneLines()
        If Not phoneLineTemps Is Nothing Then
            For Each pl As IPhoneLine In phoneLineTemps
                Try
                    softPhone.UnregisterPhoneLine(pl)
                Catch ex As Exception

                End Try
            Next
            ReDim phoneLineTemps(-1)
        End If
    End Sub

    ''' <summary>
    ''' Hangs up every tracked call, ignoring failures one by one, then empties the array; phoneCall
    ''' itself is not cleared here.
    ''' </summary>
    Private Sub disconnectAllPhoneCalls()
        If Not phoneCallTemps Is Nothing Then
            For Each pc As IPhoneCall In phoneCallTemps
                Try
                    pc.HangUp()
                Catch ex As Exception

                End Try
            Next
            ReDim phoneCallTemps(-1)
        End If
    End Sub

    Private Sub tsDisconnectAll_Click(sender As Object, e As EventArgs) Handles tsDisconnectAll.Click
        disconnectAllPhoneCalls()
        disconnectAllPhoneLines()
    End Sub

    ''' <summary>
    ''' Appends to a ByRef array by growing it by one. Nothing gives a one-item array; an empty
    ''' array from ReDim (-1) has Length 0 and grows to one item. With two items, ReDim Preserve
    ''' arr(2) gives three slots and the new item goes to index 2.
    ''' </summary>
    Sub addIPhoneLine(ByRef arr() As IPhoneLine, ByVal item As IPhoneLine)
        If arr Is Nothing Then
            ReDim arr(0)
            arr(0) = item
        Else
            ReDim Preserve arr(arr.Length)
            arr(arr.Length - 1) = item
        End If
    End Sub

    ''' <summary>
    ''' Same growth rule as addIPhoneLine, for the tracked calls.
    ''' </summary>
    Sub addIPhoneCall(ByRef arr() As IPhoneCall, ByVal item As IPhoneCall)
        If arr Is Nothing Then
            ReDim arr(0)
            arr(0) = item
        Else
            ReDim Preserve arr(arr.Length)
            arr(arr.Length - 1) = item
        End If
    End Sub

    ''' <summary>
    ''' Runs alongside the dialer: flashes the resume button while dialing is stopped with rows left
    ''' on a live line, and shows makeCall's pending number on the UI thread.
    ''' </summary>
    Private Sub tmCheckResumeDialer_Tick(sender As Object, e As EventArgs) Handles tmCheckResumeDialer.Tick
        If currentCallPosistion < dgwDialList.Rows.Count And tmWarDialer.Enabled = False And labelRegStatus.Text = "Online" Then
            Me.Label1.Text = "Dialer stopped, please click resume when ready."
            ' Alternating colours each tick makes the button blink.
            If btnResumeDialer.BackColor <> btnStopDialer.BackColor Then
                btnResumeDialer.BackColor = btnStopDialer.BackColor
            Else
                btnResumeDialer.BackColor = Color.MediumPurple
            End If
        Else
            btnResumeDialer.BackColor = btnStopDialer.BackColor
        End If


        ' The number is emptied after display, so the message and the reset of remarks happen once
        ' per makeCall.
        If callInProgress = True And lblCallStateInfoPhoneNo <> "" Then
            Me.labelCallStateInfo.Text = "Preparing Next Call....."
            Me.labelCallStateInfo.BackColor = Color.Yellow
            Me.Label1.Text = "Preparing Next Call....."
            Me.Label1.BackColor = Color.Yellow
            txtPhoneToCall.Text = lblCallStateInfoPhoneNo
            labelDialingNumber.Text = lblCallStateInfoPhoneNo
            txtRemark.Text = ""
            lblCallStateInfoPhoneNo = ""
            cboCustomRemark.SelectedIndex = -1
            customRemark = ""
        End If
    End Sub

    ''' <summary>
    ''' Loads this company's custom remarks, leaving out rows whose offline value is '3', and leaves
    ''' nothing selected so no remark is picked by default.
    ''' </summary>
    Private Sub populateCustomRemarkCbo()
        Dim dt As New DataTable
        Dim str_sql As String = "Select custom_remark from crm_call_hist_remark where companyid = @companyid and (offline is null or offline <> '3') order by custom_remark;"
        Dim da As SqlClient.SqlDataAdapter = getAdp(str_sql)
        da.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
        da.Fill(dt)
        cboCustomRemark.DataSource = dt
        cboCustomRemark.DisplayMember = "custom_remark"
        cboCustomRemark.ValueMember = "custom_remark"
        cboCustomRemark.SelectedIndex = -1
        cboCustomRemark.Enabled = True
    End Sub

    ''' <summary>
    ''' Reloads the combo after the remark list dialog closes, so edits show at once.
    ''' </summary>
    Private Sub CustomRemarkListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CustomRemarkListToolStripMenuItem.Click
        frmCallDetailRemark.ShowDialog()
        populateCustomRemarkCbo()
    End Sub

    ''' <summary>
    ''' Ignores changes raised by data binding during form load; afterwards the selected value
    ''' becomes the remark saved with the call.
    ''' </summary>
    Private Sub cboCustomRemark_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboCustomRemark.SelectedIndexChanged
        If phoneFormLoading = False Then
            customRemark = cboCustomRemark.SelectedValue
        End If
    End Sub
End Class
