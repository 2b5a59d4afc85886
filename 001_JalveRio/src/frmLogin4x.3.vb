' Runs the login form's startup checks and builds the form. It sets the title and icon, compares
' the stored license key with this machine's serial, and enforces SMS phone verification. It then
' decides whether the login button is enabled from paid hard-disk or network serials, dongle
' verification or trial expiry. Afterwards it optionally starts fingerprint capture, prefills
' saved credentials with a ten-step auto-login countdown, and reports terminal details and cloud
' expiry to the database. The cloud expiry date is cached in an encrypted cex.inf file whose
' contents later drive the offline/cloud tag on the title. The companion-app button pauses that
' countdown while its dialog is open and restarts it afterwards.
Imports Microsoft.Win32
Imports DPFP
Imports DPFP.Capture

Partial Public Class frmLogin4x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

    ''' <summary>
    ''' Order matters here: lblReg gets its registration text before the cloud-expiry suffix is
    ''' appended to it, and the internet flag is recomputed after the offline-mode check, before
    ''' branch sync reads it.
    ''' </summary>
    Private Sub frmlogin4x_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = "BizCloud POS Login - shopdesk.example" + setVersionName(Me.Text)
        If pos_niaga_reseller Then
            Me.Text = "POS Niaga - shopdesk.example" + setVersionName(Me.Text)
        End If

        Me.Icon = CType(My.Resources.ResourceManager.GetObject("cashier_new128"), Icon)
        ' This only ever sets internet to True; the final value is decided again further down,
        ' after offline mode is considered.
        If checkInternet() Then
            internet = True
        End If
        If useDongle Then
            btnUSBDongle.Visible = True
        End If
        SN3x.getRockey2Verified()
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        Me.Text = "BizCloud POS Login - shopdesk.example" + setVersionName(Me.Text)
        If pos_niaga_reseller Then
            Me.Text = "POS Niaga - shopdesk.example" + setVersionName(Me.Text)
        End If

        ' A stored key that differs from the machine's current serial is handled only when no
        ' dongle is used and both values are non-empty.
        If WELSALIXAdmin3x.varSN <> "" And useDongle = False Then
            Dim currentSn As String = SN3x.getSerial
            If currentSn <> "" Then
                If WELSALIXAdmin3x.varSN <> currentSn Then
                    If SN3x.getPaid = True Then
                        ' On a paid machine, a serial found in the stored key list is adopted
                        ' silently.
                        If WELSALIXAdmin3x.varSN_arr.Contains(SN3x.getSerial) Then
                            WELSALIXAdmin3x.varSN = SN3x.getSerial
                        Else
                            ' For a paid serial not in the list, the key is overwritten with this
                            ' machine's serial, and the settings dialog opens so it can be saved
                            ' before the form closes.
                            Dim mb As New frmTopMsgBox
                            mb.showMsg("You have a wrong license key, the key is being overwriten by this machine, you may continue using it from now, please save at setting", True, "OK", True, "", False, "", False, 1500, False, True)
                            WELSALIXAdmin3x.varSN = SN3x.getSerial
                            frmSetting3x.ShowDialog()
                            Me.Close()
                        End If
                    Else
                        ' An unpaid machine with a mismatched key shows the registration dialog
                        ' and then closes both forms and exits the application.
                        Dim mb As New frmTopMsgBox
                        Call mb.showMsg("You have a wrong license key, the application will exit, please make payment to continue on this new PC.", True, "OK", True, "", False, "", False, 1500, False, True)
                        frmRegister3x.ShowDialog()
                        Me.Close()
                        frmKioskControl.Close()
                        Application.Exit()
                    End If
                End If
            End If
        End If
        If crm_global Then
            Me.Text = "BizCloud CRM Login" + setVersionName(Me.Text)
        Else
            Me.Text = "WELSALIX Login (Client Server) - shopdesk.example" + setVersionName(Me.Text)
        End If

        populateLoginType()
        ' Phone verification applies only when a serial exists and the dongle is not verified, and
        ' only when both a random code and a phone number were stored.
        If SN3x.getSerial() <> "" And SN3x.getRockey2Verified = False Then
            Dim phoneRndCode As String = SN3x.getPhoneRndCode
            Dim SMSenteredCode As String = SN3x.getSMSEnteredCode
            Dim phoneNo As String = SN3x.getPhoneNo
            If phoneRndCode <> "" And phoneNo <> "" Then
                ' The dialog is shown when no code was entered yet or the entered code differs; if
                ' verifiedCode is not True afterwards, the application exits.
                If SMSenteredCode = "" Or phoneRndCode <> SMSenteredCode Then
                    frmEnterPhoneCode.ShowDialog()
                    If frmEnterPhoneCode.verifiedCode = True Then
                    Else
                        Me.Close()
                        frmKioskControl.Close()
                        Application.Exit()
                    End If
                End If
            End If
        End If

        ' Both credential boxes are enabled or disabled together by the username-login setting.
        txtUserName.Enabled = WELSALIXAdmin3x.varUserName_loginUse
        txtPassword.Enabled = WELSALIXAdmin3x.varUserName_loginUse

        Dim login_screen_size As Rectangle
        If WELSALIXAdmin3x.varFingerPrint_loginUse = True Then
            ' The wider form leaves room for the fingerprint picture, prompt and status controls
            ' made visible below; this branch does not re-centre the form.
            Me.Width = 950
            txtStatus.Text = ""

            Call loadFPrint()
            ' Init runs only when at least one of the two template collections filled by
            ' loadFPrint has entries, but capture is started either way.
            If fp_col.Count > 0 Or fp_col2.Count > 0 Then
                Call Init()
            End If
            StartCapture()
            ' A verificator is created only if StartCapture produced a capturer.
            If Capturer IsNot Nothing Then
                Verificator = New DPFP.Verification.Verification()     ' Create a fingerprint template verificator
            End If
            UpdateStatus(0)

            txtStatus.Visible = True
            lblFPPrompt.Visible = True
            picFP.Visible = True
            txtPrompt.Visible = True
        Else
            ' Without fingerprint login, the form is centred in the primary screen's working area
            ' using half the difference of the sizes.
            login_screen_size = Screen.PrimaryScreen.WorkingArea
            Me.Top = login_screen_size.Height / 2 - Me.Height / 2
            Me.Left = login_screen_size.Width / 2 - Me.Width / 2
        End If

        ' Saved credentials are prefilled only when both username and password are non-empty; the
        ' countdown starts only if auto-login is also switched on.
        If WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "" Then
            txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
            txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword
            If WELSALIXAdmin3x.varAuto_loginUse Then
                chkSaveForAuto.Checked = True
                btnCancelAutoLogin.Enabled = True
                Call startAutoLoginCounter()
            End If
        End If

        ' With no serial and no verified dongle, login stays disabled until the user registers.
        If SN3x.getSerial = "" And SN3x.getRockey2Verified = False Then
            lblReg.Text = "Please register to enable login button, upon registration, you will have 30 days free trial."
            btnLogin.Enabled = False
        Else
            Dim registered As Boolean = False
            Dim serialno As String
            ' The disk serial list is split on ";" and "nothing" placeholders are skipped; the
            ' loop stops at the first serial that getPaid reports as paid.
            Dim serial_arr() As String = SN3x.getHDSerialAll.Split(";")
            For Each serialno In serial_arr
                If serialno <> "nothing" Then
                    registered = SN3x.getPaid(serialno)
                    If registered = True Then
                        Exit For
                    End If
                End If
            Next
            ' Network-adapter serials are checked the same way only when no disk serial was paid.
            If registered = False Then
                Dim NICserialno As String
                Dim serialnoNIC_arr() As String = SN3x.getNICSerialAll.Split(";")
                For Each NICserialno In serialnoNIC_arr
                    If NICserialno <> "nothing" Then
                        registered = SN3x.getPaid(NICserialno)
                        If registered = True Then
                            Exit For
                        End If
                    End If
                Next
            End If
            ' A paid serial or a verified dongle both count as activated.
            If registered Or SN3x.getRockey2Verified Then
                lblReg.Text = "Registered and activated."
                btnLogin.Enabled = True
            Else
                Dim expiryDate As DateTime = SN3x.getExpiryDate
                If SN3x.getExpiryDate() >= DateTime.Now Then
                    ' TotalDays is fractional, and assigning it to an Integer rounds it, so 12.6
                    ' remaining days shows as 13.
                    Dim regRemainingDays As Integer = expiryDate.Subtract(DateTime.Now).TotalDays
                    If remove_bmomy Then
                        lblReg.Text = "Thanks for registering, please within " & regRemainingDays.ToString & " days."
                    Else
                        lblReg.Text = "Thanks for registering, please make payment at http://retailhub.example and click activate within " & regRemainingDays.ToString & " days."
                    End If
                    btnLogin.Enabled = True
                Else
                    ' Once the trial has expired, the register button is relabelled Activate and
                    ' login is disabled.
                    If remove_bmomy Then
                        lblReg.Text = "Your registration has expired. Please activate to continue."
                    Else
                        lblReg.Text = "Your registration has expired. Please make payment at http://retailhub.example and click activate to continue."
                    End If
                    btnRegister.Text = "Activate"
                    btnLogin.Enabled = False
                End If
            End If
        End If

        ' Offline mode forces internet off regardless of connectivity and, for local global
        ' installs, hides the card login button.
        If WELSALIXAdmin3x.varOfflineMode Then
            internet = False
            If pos_global_local Then
                btnMyCardLogin.Visible = False
            End If
        Else
            If checkInternet() Then
                internet = True
            Else
                internet = False
            End If
        End If
        Call loadLogin()
        If Not WELSALIX3x Is Nothing Then
            ' Val turns a non-numeric or empty company id into 0, which skips the cloud expiry
            ' lookup.
            If Val(WELSALIX3x.companyid) > 0 Then
                Dim dtcc As SqlClient.SqlDataAdapter = getAdp("select expirydate from companyinfo where companyid = @companyid;")
                dtcc.SelectCommand.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                Dim dt As New DataTable
                dtcc.Fill(dt)
                ' If the company row is missing, this early default makes the remaining days
                ' negative, so the label reports the cloud as expired.
                Dim cloudExpiryDate As DateTime = "1900-01-01 00:00:00"
                If dt.Rows.Count > 0 Then
                    cloudExpiryDate = dt(0)("expirydate")
                End If

                Dim tripleDes As New ixlavel.WelsalixTripleDes
                ' The expiry date is encrypted in yyyy-MM-dd form and saved as cex.inf in the
                ' folder of the admin file (its "oldbad.inf" name removed); the offline tag at the
                ' end of this handler reads it back.
                tripleDes.SaveToFile(tripleDes.Encrypt(cloudExpiryDate.ToString("yyyy-MM-dd")), generalAdminFileLoc.Replace("oldbad.inf", "") & "cex.inf")
                ' Whole days from now to the expiry date; an expiry 40 days ahead gives 40 and the
                ' "activated(40 days)" text, while today or earlier gives less than 1.
                Dim cloudExpiryRemainDays As Integer = DateDiff(DateInterval.Day, DateTime.Now, cloudExpiryDate)
                If cloudExpiryRemainDays < 1 Then
                    lblReg.Text = lblReg.Text & " Cloud has expired."
                Else
                    lblReg.Text = lblReg.Text & " Cloud is activated(" & cloudExpiryRemainDays.ToString & " days)."
                End If
            End If
        End If

        Try
            Dim ver As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.ExecutablePath)
            ' The raw module value is normalised: " Expired" is dropped, and a leading "1" is
            ' stripped, so "1123 Expired" becomes "123"; any value not starting with "1" is sent
            ' as empty.
            Dim upgrade_version As String = SN3x.getRawModule("upgrade_version").Replace(" Expired", "")
            If upgrade_version.Length >= 1 Then
                If upgrade_version.Substring(0, 1) = "1" Then
                    upgrade_version = upgrade_version.Substring(1)
                Else
                    upgrade_version = ""
                End If
            Else
                upgrade_version = ""
            End If
            ' A non-empty returned address is written to the company row and stored through
            ' setRemoteIP as ASCII bytes; any exception in this block is swallowed so loading
            ' continues.
            Dim ip As String = WELSALIX3x.uploadPosTerminalInfo(WELSALIXAdmin3x.varSN, ver.FileVersion.ToString, sqlceLoc_raw, "", "", WELSALIXAdmin3x.varTerminalName, "startup", upgrade_version)
            If ip <> "" Then
                If WELSALIX3x.companyid <> "" Then
                    Dim cmm As SqlClient.SqlCommand = getCmd()
                    cmm.Connection.Open()
                    cmm.CommandText = "update companyinfo set last_startup_ip = @ip where companyid = @companyid"
                    ' The mobilescan column is written as 1 or 0 from the mobile-scan setting in
                    ' the same update as the startup address.
                    If WELSALIXAdmin3x.varEnableMobileScan Then
                        cmm.CommandText = "update companyinfo set last_startup_ip = @ip, mobilescan=1 where companyid = @companyid"
                    Else
                        cmm.CommandText = "update companyinfo set last_startup_ip = @ip, mobilescan=0 where companyid = @companyid"
                    End If
                    cmm.Parameters.AddWithValue("@ip", ip)
                    cmm.Parameters.AddWithValue("@companyid", WELSALIX3x.companyid)
                    cmm.ExecuteNonQuery()
                    cmm.Connection.Close()
                End If
                SN3x.setRemoteIP(System.Text.Encoding.ASCII.GetBytes(ip))
            End If
            ' The deactivation check applies only without a dongle; when it reports True, the
            ' application exits after a message.
            If useDongle = False Then
                If SN3x.deactivation() = True Then
                    MsgBox("System deactivated")
                    frmKioskControl.Close()
                    Application.Exit()
                End If
            End If
        Catch ex As Exception

        End Try

        Try
            ' Branch expiry is synced only for a branch install with internet available; failures
            ' are ignored.
            If WELSALIX3x.branchid <> "" And internet = True Then
                WELSALIXAdmin3x.syncBranchExpiry()
            End If
        Catch ex As Exception

        End Try

        lblversion.Text = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.ExecutablePath).FileVersion.ToString()

        ' In "window" kiosk mode the form must not stay on top of other windows.
        If WELSALIXAdmin3x.varKioskMode = "window" Then
            Me.TopMost = False
        End If

        txtUserName.Focus()


        ' The on-screen keyboard hides its calculator box and types into the username box using a
        ' QWERTY layout.
        XwKey1.showCalcTextBox = False
        XwKey1.focusCtrl = txtUserName
        XwKey1.selectKeyboard = xwKeyBoard.xwKey.keyBrdType.QWERTY
        Try
            ' Upgrade entitlement is checked only for paid machines; the stored version is
            ' normalised the same way as above, with its "1" prefix removed.
            If SN3x.getPaid = True Then
                Dim tmpUpgFrom As Date = WELSALIX3x.parseDate(SN3x.getRawModule("upgrade_from"), "yyyy-MM-dd")
                Dim tmpUpgTo As Date = WELSALIX3x.parseDate(SN3x.getRawModule("upgrade_to"), "yyyy-MM-dd")
                Dim tmpUpgVersion As String
                Dim tmpVersion1 As String
                tmpUpgVersion = SN3x.getRawModule("upgrade_version")
                tmpVersion1 = tmpUpgVersion.Replace(" Expired", "")
                If tmpVersion1.Length >= 1 Then
                    If tmpVersion1.Substring(0, 1) = "1" Then
                        tmpVersion1 = tmpVersion1.Substring(1)
                    End If
                End If
                Dim curVersion As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.ExecutablePath)
                If Val(tmpVersion1) < Val(curVersion.FileVersion.Replace(".", "")) Then
                    Dim dtnw As DateTime = DateTime.Now
                    ' And binds tighter than Or, so the upgrade is accepted either when both
                    ' bounds are set, today lies strictly inside the window and the value is not
                    ' marked Expired, or when both bounds are unset early years; it is then
                    ' recorded with the "1" prefix.
                    If tmpUpgFrom.Year > 2010 And tmpUpgTo.Year > 2010 And DateDiff(DateInterval.Day, tmpUpgFrom, dtnw) > 0 And DateDiff(DateInterval.Day, tmpUpgTo, dtnw) < 0 And tmpUpgVersion.Contains("Expired") = False Or tmpUpgFrom.Year <= 1950 And tmpUpgTo.Year <= 1950 Then
                        SN3x.updateRawModule("upgrade_version", "1" & curVersion.FileVersion.Replace(".", ""))
                        tmpVersion1 = curVersion.FileVersion.Replace(".", "")
                    Else
                        ixlavel.WelsalixOnline.clsTopMostMessageBox.Show("", "Version upgrade not allowed because upgrade period expired.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' Outside the allowed window, a newer build cannot be used to log in.
                        btnLogin.Enabled = False
                    End If
                Else
                    Dim dtnw As DateTime = DateTime.Now
                    ' When the build is not newer and today is outside a set window, " Expired" is
                    ' appended once; the Contains check keeps it from being added again.
                    If tmpUpgFrom.Year > 2010 And tmpUpgTo.Year > 2010 And Not (DateDiff(DateInterval.Day, tmpUpgFrom, dtnw) > 0 And DateDiff(DateInterval.Day, tmpUpgTo, dtnw) < 0) And tmpUpgVersion.Contains("Expired") = False Then
                        SN3x.updateRawModule("upgrade_version", tmpUpgVersion & " Expired")
                    End If
                End If

                Dim tmpSuppFrom As Date = WELSALIX3x.parseDate(SN3x.getRawModule("support_from"), "yyyy-MM-dd")
                Dim tmpSuppTo As Date = WELSALIX3x.parseDate(SN3x.getRawModule("support_to"), "yyyy-MM-dd")
            End If
        Catch ex As Exception

        End Try
        ' The pay button is highlighted whenever the machine is not paid.
        If Not SN3x.getPaid Then
            btnPay.BackColor = Color.FromArgb(0, 177, 210)
        End If

        'in offline mode, cannot retreive from cloud
        Dim Welsalix3 As New ixlavel.WelsalixTripleDes
        Dim remainingDays As Integer
        Dim shiftforcedate As DateTime = "1900-01-01 00:00:00"
        ' Without the cached file, the early default date yields negative days and the "(Offline)"
        ' tag; the file text is converted implicitly to a date.
        If IO.File.Exists(generalAdminFileLoc.Replace("oldbad.inf", "") & "cex.inf") Then
            shiftforcedate = Welsalix3.ReadFile(generalAdminFileLoc.Replace("oldbad.inf", "") & "cex.inf", "")
        End If
        ' For example, a cached expiry 45 days ahead gives "(45 days cloud)"; 100 days or more
        ' gives just "(Cloud)", and less than 1 gives "(Offline)".
        remainingDays = DateDiff(DateInterval.Day, DateTime.Now, shiftforcedate)

        If remainingDays < 1 Then
            Me.Text = Me.Text & " (Offline)"
            lblversion.Text = lblversion.Text & " (Offline)"
        ElseIf remainingDays < 30 Then
            Me.Text = Me.Text & " (" & remainingDays.ToString & " days cloud)"
            lblversion.Text = lblversion.Text & " (" & remainingDays.ToString & " days cloud)"
        ElseIf remainingDays < 100 Then
            Me.Text = Me.Text & " (" & remainingDays.ToString & " days cloud)"
            lblversion.Text = lblversion.Text & " (" & remainingDays.ToString & " days cloud)"
        Else
            Me.Text = Me.Text & " (Cloud)"
            lblversion.Text = lblversion.Text & " (Cloud)"
        End If
    End Sub

    ''' <summary>
    ''' The countdown restarts at 10 and runs only when auto-login is on and both saved credentials
    ''' are non-empty; the button caption shows the remaining count.
    ''' </summary>
    Private Sub startAutoLoginCounter()
        If WELSALIXAdmin3x.varAuto_loginUse And WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "" Then
            autoLoginTimer = 10
            btnCancelAutoLogin.Text = "Cancel (" & autoLoginTimer.ToString & ")"
            tmAutoLogin.Enabled = True
            tmAutoLogin.Start()
        End If
    End Sub

    Private Sub btnPhoneApp_Click(sender As Object, e As EventArgs) Handles btnPhoneApp.Click
        ' The countdown is paused under the same condition that starts it, so a pending auto-login
        ' does not fire while the dialog is open.
        If WELSALIXAdmin3x.varAuto_loginUse And WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "" Then
            tmAutoLogin.Stop()
        End If

        Dim lblinfo As New Label
        With lblinfo
            .Name = "lblinfo"
            .Text = "Download our BizCloud App to view your sales and reports online now."
            .Location = New Point(30, 30)
            .Width = 500
        End With


        Dim pic_android As New PictureBox
        With pic_android
            .Name = "androidpic"
            .SizeMode = PictureBoxSizeMode.StretchImage
            .Width = 150
            .Height = 140
            ' Controls are stacked from the info label downwards: the Android picture sits 20
            ' pixels below the label, and each caption sits directly under its picture.
            .Location = New Point(lblinfo.Location.X, lblinfo.Location.Y + lblinfo.Height + 20)
            .Image = My.Resources.bizcoud_app_android
        End With

        Dim lbl_android As New Label
        With lbl_android
            .Name = "lblandroid"
            .Text = "Android"
            .Location = New Point(pic_android.Location.X, pic_android.Location.Y + pic_android.Height)
        End With

        Dim pic_ios As New PictureBox
        With pic_ios
            .Name = "iospic"
            .SizeMode = PictureBoxSizeMode.StretchImage
            .Width = 150
            .Height = 140
            ' The iOS picture sits 10 pixels to the right of the Android picture, on the same row.
            .Location = New Point(lblinfo.Location.X + pic_android.Width + 10, pic_android.Location.Y)
            .Image = My.Resources.bizcloud_app_ios
        End With

        Dim lbl_ios As New Label
        With lbl_ios
            .Name = "lblios"
            .Text = "IOS"
            .Location = New Point(pic_ios.Location.X, pic_ios.Location.Y + pic_ios.Height)
        End With

        Dim frmCompanionApp As New Form
        With frmCompanionApp
            .Name = "frmCompanionApp"
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            .Text = "BizCloud Companion App"
            .Width = 500
            .Height = 300
            .StartPosition = FormStartPosition.CenterScreen
            .Icon = CType(My.Resources.ResourceManager.GetObject("cashier_new128"), Icon)
            .Controls.Add(lblinfo)
            .Controls.Add(pic_android)
            .Controls.Add(lbl_android)
            .Controls.Add(pic_ios)
            .Controls.Add(lbl_ios)
        End With

        ' The dialog is modal, so the countdown restarts from 10 only after the user closes it.
        frmCompanionApp.ShowDialog()

        Call startAutoLoginCounter()

    End Sub

End Class
