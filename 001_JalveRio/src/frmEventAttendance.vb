' Runs a QR attendance station: characters from a keyboard-wedge scanner collect in capText
' through KeyPress, and an Enter key in KeyUp parses the buffer, looks up the event and customer,
' shows a welcome and records attendance. Timer1 later puts the idle prompt back. On closing, the
' form activates an open contact list if there is one. Otherwise, in login-form module mode, it
' clears the user and shows the login form again, with auto-login optionally prefilled and
' started.
Imports System.Windows.Forms

Public Class frmEventAttendance
    ''' <summary>
    ''' Holds the characters received since the last Enter, and is emptied after every Enter is
    ''' handled.
    ''' </summary>
    Public capText As String = ""

    Private Sub frmEventAttendance_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' When a contact list form is open, it gets focus and the handler returns, so the login
        ' form is shown only when no contact list is open.
        For Each frm As Form In Application.OpenForms
            If TypeOf frm Is frmContactList Then
                Call frm.Activate()
                Exit Sub
            End If
        Next

        If WELSALIXAdmin3x.varWELSALIXModule = ixlavel.clsAdmin3x.welsalixModule.welsalixFormLogin4x Then
            Call WELSALIX3x.clearUser()
            With frmLogin4x
                .txtStatus.Text = ""
                .picFP.Image = Nothing
                .txtPrompt.Text = ""
                .Show()
                .txtUserName.Focus()
                ' The fields are prefilled only when both saved credentials are nonempty, and the
                ' countdown and cancel button also need the auto-login flag.
                If WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "" Then
                    .txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
                    .txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword
                    If WELSALIXAdmin3x.varAuto_loginUse Then
                        .btnCancelAutoLogin.Visible = True
                        .tmAutoLogin.Enabled = True
                        .tmAutoLogin.Start()
                    End If
                End If
            End With
        End If

    End Sub

    Private Sub frmEventAttendance_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        capText &= e.KeyChar
    End Sub

    Private Sub frmEventAttendance_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' Key value 13 is Enter, which ends a scan.
        Dim keyValueNum As Integer = CInt(Val(e.KeyValue))
        Static lClickTime As New Stopwatch

        If (keyValueNum = 13) Then

            'Determine what key was entered
            lClickTime.Reset()
            lClickTime.Stop()

            'Process a Capture
            If capText.Length > 2 Then
                Dim evuuid As String
                Dim customeruuid As String
                Dim trafficuuid As String

                'eventuuid=b8a11705-017b-11e7-9dd4-909334f2dc36;customeruuid=b8a11a4b-017b-11e7-9dd4-909334f2dc36;trafficuuid=115816051

                evuuid = ""
                customeruuid = ""
                trafficuuid = ""
                ' Fields are read by position: parts 1, 2 and 3 must each be "name=value", and the
                ' text after '=' is taken. For example, "a;ev=E;cu=C;tr=T" gives E, C and T, and
                ' part 0 is never read.
                Dim qr() As String = Split(capText, ";")
                Dim qr1() As String = Split(qr(1), "=")
                evuuid = qr1(1)

                Dim qr2() As String = Split(qr(2), "=")
                customeruuid = qr2(1)

                Dim qr3() As String = Split(qr(3), "=")
                trafficuuid = qr3(1)

                Dim clsEv3 As New ixlavel.clsEvent3x(db_conn, WELSALIX3x)
                Dim evd As ixlavel.clsEvent3x.calendarEvent
                evd = clsEv3.getEv(evuuid)
                ' Nothing means the event could not be loaded. A loaded event with an empty
                ' eventuuid falls through to the idle prompt instead.
                If evd Is Nothing Then
                    lblEventInfo.Text = "The QR Code cannot be identified." & vbNewLine
                    lblEventInfo.Text &= "Please try again."
                Else
                    If evd.eventuuid <> "" Then
                        Dim receivedName = ""
                        ' The event's own customer gets the name stored on the event, and any
                        ' other customer is looked up by customer and event.
                        If (customeruuid = evd.customeruuid) Then
                            receivedName = evd.comname
                        Else
                            receivedName = clsEv3.getCustomerName(customeruuid, evuuid)
                        End If
                        If receivedName = "" Then
                            lblEventInfo.Text = "I am sorry, no data can be found." & vbNewLine & vbNewLine
                        Else
                            lblEventInfo.Text = "Welcome" & vbNewLine & vbNewLine & receivedName & vbNewLine & vbNewLine
                            lblEventInfo.Text &= evd.events_heading & vbNewLine & vbNewLine
                            lblEventInfo.Text = lblEventInfo.Text & evd.from_date & " - " & evd.to_date & vbNewLine & vbNewLine
                            ' Attendance is recorded only when a name was found.
                            clsEv3.customerAttend(customeruuid, evuuid)
                        End If
                        ' The result message stays for about 3.5 seconds before the tick resets
                        ' the label.
                        Timer1.Interval = 3500
                        Timer1.Enabled = True
                    Else
                        lblEventInfo.Text = "Please scan QR Code for attendance"
                    End If
                End If
            End If
            capText = ""
        Else
            ' For keys other than Enter, more than 30 ms since the stopwatch last started stops
            ' and resets it, and a shorter gap restarts it. The captured text is left as it is.
            If lClickTime.ElapsedMilliseconds > 30 Then
                '60 MS is normally the time that an EMultiplexer type Keyboard Wedge sends each number. 
                'Therefore over 30 is not an actual barcode scanner and cannot be used.
                lClickTime.Stop()
                lClickTime.Reset()
                Exit Sub
            ElseIf lClickTime.ElapsedMilliseconds < 30 Then
                lClickTime.Reset()
                lClickTime.Start()
            Else
                lClickTime.Reset()
                lClickTime.Start()
            End If
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Brings back the idle prompt after a scan result.
        lblEventInfo.Text = "Please scan QR Code for attendance"
    End Sub
End Class
