' Runs the registration and activation window. On load it reads the licence state from SN3x
' (serial, paid flag, feature flags, expiry, stored product key) and sets the labels and button
' captions to match. btnRegister either registers a trial when no serial exists or activates with
' the key typed into a box that prodKey builds at run time. It then copies the outcome onto
' frmLogin4x, and a successful paid activation closes the forms and exits. Other handlers write a
' Triple DES encrypted client key file, open the payment page, and run a 15-second resend
' countdown through the shared otpTmr and otpResubmitTmr fields.
Imports System.IO
Imports ixlavel

Public Class frmRegister3x
    Dim serialno As String 'serial no for register for free

    ''' <summary>
    ''' A WinForms Timer, so ticks run on the UI thread. otpResubmitTmr holds the seconds left in
    ''' the countdown and goes back to 15 each time it reaches zero.
    ''' </summary>
    Dim otpTmr As New Timer
    Dim otpResubmitTmr As Integer = 15

    Private Sub frmRegister3x_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Stopping here keeps a pending tick from touching controls after the form has closed.
        otpTmr.Stop()
    End Sub

    Private Sub frmRegister_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        Me.Text += setVersionName(Me.Text)

        Dim expiryDate As Date = SN3x.getExpiryDate()
        ' TotalDays is a Double and the implicit Integer conversion rounds to the nearest whole
        ' number, so 2.6 days left shows as 3. This is worked out before any state check, so an
        ' expired trial gives zero or a negative count.
        Dim daysleft As Integer = (expiryDate.Subtract(Date.Now)).TotalDays

        Try
            ' If the company or branch lookup throws, the label keeps its designer text and
            ' loading carries on.
            lblInfo.Text = "Company ID: " & WELSALIXAdmin3x.getCompanyID() & vbNewLine & "Branch ID: " & WELSALIXAdmin3x.getBranchID()
        Catch ex As Exception

        End Try


        txtSerialNo.Text = SN3x.getSerial()

        ' Feature labels are only switched to Enabled for a paid copy. For any other copy they
        ' keep their designer text.
        If SN3x.getPaid Then
            If SN3x.getTCP Then
                lblServer.Text = "Waiter Server : Enabled"
            End If

            If SN3x.getJobSheetOpto Then
                lbloptojobsheet.Text = "Opto Job Sheet: Enabled"
            End If


            If SN3x.getHD1920 Then
                lblPOSHD1920.Text = "HD Version : Enabled"
            End If

            If remove_bmomy Then
                lblBMOlink.Text = "You have registered, " & vbNewLine & "You have activated this application. "
            Else
                Dim siteaddr As String = ""
                If pos_global_local Then
                    siteaddr = "http://vendor-one.example"
                Else
                    siteaddr = "http://www.vendor-two.example/"
                End If
                lblBMOlink.Text = "You have registered, " & vbNewLine & "You have activated this application. " & vbNewLine & "Contact us at " & siteaddr & " for any supports."
            End If

            Dim prodKeyValue As String = SN3x.getProdKey

            ' With a key already saved, prodKey adds the key box pre-filled. The control is then
            ' found by its name and disabled so the stored key stays read-only.
            If prodKeyValue <> "" Then
                prodKey()
                Me.Controls("txtprodkey").Enabled = False
            End If
        End If


        ' The caption follows the state: no serial gives Register, a serial that is not paid gives
        ' Activate, and a paid copy gives Re-activate and also turns off email registration.
        If SN3x.getSerial() = "" Then
            btnRegister.Text = "Register"
        ElseIf SN3x.getPaid <> True Then
            btnRegister.Text = "Activate"
            If remove_bmomy Then
                lblBMOlink.Text = "You have registered, " & vbNewLine & "please activate within " & daysleft.ToString & " days."
            Else

                lblBMOlink.Text = "You have registered, " & vbNewLine & "please make payment by clicking the pay button and " & vbNewLine & "click activate within " & daysleft.ToString & " days."
            End If

        Else
            btnRegister.Text = "Re-activate"
            btnRegisterViaEmail.Enabled = False
        End If

        ' remove_bmomy hides the pay button and disables the link label together, so the unpaid
        ' messages above leave out the payment step.
        If remove_bmomy Then
            btnPay.Visible = False
            lblBMOlink.Enabled = False
        Else
            btnPay.Visible = True
            lblBMOlink.Enabled = True
        End If

        If pos_global_local Then
            btnRegisterViaEmail.Visible = False
        End If
    End Sub


    Public Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        ' Both registration and activation need the API key, so nothing runs until it is set.
        If WELSALIXAdmin3x.varAPIKey = "" Then
            MsgBox("Please fill in the API key at setting before register.")
            Exit Sub
        End If
        If SN3x.getSerial() = "" Then

            SN3x.register(False, "", "")

            ' The serial is read again after register. If it is still empty, none of this block
            ' runs and the tail of the method shows the please-register message on the login form.
            If SN3x.getSerial() <> "" Then
                If remove_bmomy Then
                    MsgBox("Registration successful, you have some test period, please activate before it expired.")
                Else
                    MsgBox("Registration successful, you have some test period, please activate this software once you have made the payment by clicking the pay button.")
                End If

                txtSerialNo.Text = SN3x.getSerial()
                btnRegister.Text = "Activate"
                frmLogin4x.btnRegister.Text = "Activate"

                Dim expiryDate As Date = SN3x.getExpiryDate()
                ' Only a registration that has not yet expired enables login on frmLogin4x. A past
                ' expiry disables it.
                If SN3x.getExpiryDate >= Date.Now Then
                    Dim daysleft As Integer = (expiryDate.Subtract(Date.Now)).TotalDays

                    If remove_bmomy Then
                        frmLogin4x.lblReg.Text = "Thanks for registering, please activate within " & daysleft.ToString & " days."
                    Else
                        frmLogin4x.lblReg.Text = "Thanks for registering, please make payment by clicking the pay button and click activate within " & daysleft.ToString & " days."
                    End If

                    frmLogin4x.btnRegister.Text = "Activate"
                    frmLogin4x.btnLogin.Enabled = True

                Else
                    frmLogin4x.lblReg.Text = "Your registration has expired."
                    frmLogin4x.btnLogin.Enabled = False
                End If


            End If

        Else
            Dim prodKeyValue As String = ""
            ' The key box exists only after prodKey has run. Without it an empty key goes to
            ' activation.
            If Me.Controls.ContainsKey("txtprodkey") Then
                prodKeyValue = Me.Controls("txtprodkey").Text
            End If

            ' A result of 0 stores the key as ASCII bytes and clears the verified agreement, then
            ' the paid flag decides between success and failure. A result of 1 adds the key box so
            ' the user can type a key, and returns early. Any other value goes straight to the
            ' tail.
            Dim reactivationflag As Integer = SN3x.activation(prodKeyValue)
            If reactivationflag = 0 Then
                SN3x.setProdKey(System.Text.Encoding.ASCII.GetBytes(prodKeyValue))
                clearVerifiedAgreement()
                If SN3x.getPaid <> True Then
                    If SN3x.getTCP Then
                        lblServer.Text = "Waiter Server : Diabled"
                    End If
                    If SN3x.getJobSheetOpto() Then
                        lbloptojobsheet.Text = "Opto Job Sheet: Disabled"
                    End If
                    MsgBox("Activation failed, please make sure you are using the same PC and you have paid.")
                    btnRegister.Text = "Activate"
                Else
                    ' The successful path closes this form, the login form and the kiosk control
                    ' form, then calls Application.Exit so the process ends instead of going back
                    ' to the login screen.
                    MsgBox("Activation successful, application will exit to save your settings.")
                    btnRegister.Enabled = False
                    If SN3x.getTCP Then
                        lblServer.Text = "Waiter Server : Enabled"
                    End If
                    If SN3x.getJobSheetOpto() Then
                        lbloptojobsheet.Text = "Opto Job Sheet: Enabled"
                    End If
                    frmLogin4x.lblReg.Text = "Registered and activated."
                    btnRegister.Text = "Activated"
                    frmLogin4x.btnRegister.Text = "Re-activate"
                    frmLogin4x.btnLogin.Enabled = True
                    Me.Close()

                    frmLogin4x.Close()

                    frmKioskControl.Close()

                    Application.Exit()
                End If


            ElseIf reactivationflag = 1 Then
                prodKey()
                Exit Sub
            End If
        End If

        ' This tail runs after either branch and refreshes frmLogin4x from the current licence
        ' state. For an unpaid copy whose expiry has passed it changes nothing.
        If SN3x.getSerial() = "" Then
            frmLogin4x.lblReg.Text = "Please register this application, upon registration, you will have 30 days free trial."
            frmLogin4x.btnLogin.Enabled = False
        ElseIf SN3x.getPaid Then
            If SN3x.getTCP Then
                lblServer.Text = "Waiter Server : Enabled"
            End If
            If SN3x.getJobSheetOpto() Then
                lbloptojobsheet.Text = "Opto Job Sheet: Enabled"
            End If
            frmLogin4x.lblReg.Text = "Registered and activated."
        Else

            Dim expiryDate As Date = SN3x.getExpiryDate()
            If SN3x.getExpiryDate >= Date.Now Then

                Dim daysleft As Integer = (expiryDate.Subtract(Date.Now)).TotalDays

                If remove_bmomy Then
                    frmLogin4x.lblReg.Text = "Thanks for registering, please activate within " & daysleft.ToString & " days."
                Else
                    frmLogin4x.lblReg.Text = "Thanks for registering, please make payment by clicking the pay button and click activate within " & daysleft.ToString & " days."
                End If

                frmLogin4x.btnRegister.Text = "Activate"
                frmLogin4x.btnLogin.Enabled = True

            End If
        End If
    End Sub

    ''' <summary>
    ''' Places the label 20 pixels below txtSerialNo and the box beside it. For example, a serial
    ''' box at (100,50) with height 30 puts the 150-wide label at (100,100) and the 300-wide box at
    ''' (250,100). The box is found later by the name txtprodkey.
    ''' </summary>
    Private Sub prodKey()
        Dim prodkeylbl As System.Windows.Forms.Label
        Dim prodkeyinput As System.Windows.Forms.TextBox

        prodkeylbl = New Label()
        prodkeyinput = New TextBox()

        With prodkeylbl
            .Name = "lblprodkey"
            .Text = "Product Key"
            .Font = New Font("Arial", 15.0F)
            .Width = 150
            .Location = New System.Drawing.Point(txtSerialNo.Location.X, txtSerialNo.Location.Y + txtSerialNo.Height + 20)
        End With

        With prodkeyinput
            .Name = "txtprodkey"
            .Text = SN3x.getProdKey()
            .Width = 300
            .Font = New Font("Arial", 15.0F)
            .Location = New System.Drawing.Point(prodkeylbl.Location.X + prodkeylbl.Width, prodkeylbl.Location.Y)
        End With

        Me.Controls.Add(prodkeylbl)
        Me.Controls.Add(prodkeyinput)
    End Sub

    Private Sub lblBMOlink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblBMOlink.LinkClicked
        System.Diagnostics.Process.Start("http://vendor-one.example")
    End Sub


    Private Sub btnRegisterViaEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegisterViaEmail.Click

        ' Rnd returns a value in [0,1), so the number falls between 1 and 10001 and is formatted
        ' to five digits. For example, 0.5 gives 5001 and the name 05001 with the fixed extension.
        ' Rnd(0), at second zero, repeats the previous value.
        saveFileDlg.FileName = (1 + Rnd(System.DateTime.Now.Second) * 10000).ToString("00000") + ".welsalix"
        If saveFileDlg.ShowDialog() <> DialogResult.OK Then Exit Sub

        'START open file to get location
        If File.Exists(generalSettingFileloc) Then
            Dim tD As New WelsalixTripleDes
            If WELSALIXAdmin3x.varAPIKey = "" Then
                MsgBox("Please select correct setting location")
                Exit Sub
            End If
            Dim binStream As BinaryWriter
            ' EN: Open the requested file \ CN:打开所选择的文件 
            Try
                ' FileMode.Create replaces any existing file of the chosen name.
                binStream = New BinaryWriter(File.Open(saveFileDlg.FileName, FileMode.Create))

                Dim pkstr As String = "CLIENT_KEY_PLACEHOLDER00"
                Dim pk As Byte() = System.Text.Encoding.ASCII.GetBytes(pkstr)

                Dim iv As Byte() = System.Text.Encoding.ASCII.GetBytes("IV_PLCHD")

                'Buffer for output
                Dim buff(0) As Byte

                ' CBC mode with zero padding pads the plaintext with zero bytes up to a multiple
                ' of 8. A 21-byte input becomes 24 bytes, and an input already a multiple of 8 is
                ' not padded. A key or IV of the wrong length throws, and the catch below reports
                ' it.
                Dim tDES As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
                tDES.IV = iv
                tDES.Key = pk
                tDES.Mode = System.Security.Cryptography.CipherMode.CBC
                tDES.Padding = System.Security.Cryptography.PaddingMode.Zeros

                ' The plaintext is a query string pairing the API key with the hardware serial
                ' from SN3x.
                Dim encryptedkeys() As Byte = System.Text.Encoding.ASCII.GetBytes("key=" + WELSALIXAdmin3x.varAPIKey + "&serial=" + SN3x.getHDSerial)

                Dim transform As System.Security.Cryptography.ICryptoTransform = tDES.CreateEncryptor()
                buff = transform.TransformFinalBlock(encryptedkeys, 0, encryptedkeys.Length)

                ' Writing a Byte array through BinaryWriter writes only the raw bytes, with no
                ' length prefix, so the file is exactly the ciphertext.
                binStream.Write(buff)
                binStream.Close()
                MsgBox("Client Key File generated, please pass the file to WELSALIX admin.")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

    End Sub

    Private Sub btnPay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPay.Click

        ' The copy's company id, as the online helper (made at login) takes it from the settings: Pay is also on the
        ' login screen, before any login.
        Dim cid As String = SN3x.encryptSimpleNumberString(WELSALIXAdmin3x.getCompanyID)

        ' The link carries the encrypted company id and the serial. Copies where pos_global_local
        ' is set also add a USD currency flag.
        Dim link As String = WELSALIXAdmin3x.varWELSALIXLink & "padm/side_module_crm.php?cid=" & cid & "&sn=" & SN3x.getSerial()

        If pos_global_local Then
            link = link + "&cur=usd"
        End If

        Try
            System.Diagnostics.Process.Start(link)
        Catch ex As Exception
            ' No program here opens a web page (Mono's Process.Start does not open links): the page is named instead.
            MsgBox("Please open " & link & " in your web browser to pay." & vbCrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Unlike btnRegister, this ignores the activation result and relies only on getPaid
    ''' afterwards. On success it sets the login form's button to Activated instead of Re-activate.
    ''' </summary>
    Private Sub btnReactivate_Click(sender As Object, e As EventArgs)
        Dim prodkey As String = ""
        If Me.Controls.ContainsKey("txtprodkey") Then
            prodkey = Me.Controls("txtprodkey").Text
        End If

        ' Whatever key this call is given, only the paid flag read afterwards decides which
        ' message appears.
        SN3x.activation(prodkey)

        If SN3x.getPaid <> True Then
            If SN3x.getTCP Then
                lblServer.Text = "Waiter Server : Diabled"
            End If
            If SN3x.getJobSheetOpto Then
                lbloptojobsheet.Text = "Opto Job Sheet: Disabled"
            End If
            MsgBox("Activation failed, please make sure you are using the same PC and you have paid.")
            btnRegister.Text = "Activate"
        Else
            MsgBox("Activation successful, system will restart.")
            btnRegister.Enabled = False
            If SN3x.getTCP Then
                lblServer.Text = "Waiter Server : Enabled"
            End If
            If SN3x.getJobSheetOpto Then
                lbloptojobsheet.Text = "Opto Job Sheet: Enabled"
            End If
            frmLogin4x.lblReg.Text = "Registered and activated."
            btnRegister.Text = "Activated"
            frmLogin4x.btnRegister.Text = "Activated"
            frmLogin4x.btnLogin.Enabled = True
            Me.Close()

            frmLogin4x.Close()

            frmKioskControl.Close()

            Application.Exit()

        End If
    End Sub


    Private Sub btnSubmitPhone_Click(sender As Object, e As EventArgs) Handles btnSubmitPhone.Click
        ' The only checks are that the internet is reachable and that the phone text is not empty.
        ' The number's format is not checked.
        If generalFile.checkInternet() Then
            ' check if internet available
            If txtPhoneNo.Text <> "" Then
                ' The button stays disabled for the whole countdown, so the handler cannot be
                ' added again until the tick removes it. Only one Tick handler is attached at a
                ' time.
                btnSubmitPhone.Enabled = False
                btnSubmitPhone.Text = otpResubmitTmr.ToString & " Second(s)"
                txtOTP.Enabled = True
                btnSubmitOTP.Enabled = True
                AddHandler otpTmr.Tick, AddressOf otpTmr_tick
                otpTmr.Interval = 1000
                otpTmr.Start()
            Else
                MsgBox("Please enter a valid phone number.")
            End If
        Else
            MsgBox("No internet access detected.")
        End If
    End Sub

    Private Sub btnSubmitOTP_Click(sender As Object, e As EventArgs) Handles btnSubmitOTP.Click


    End Sub


    ''' <summary>
    ''' Fires every 1000 ms. Starting from 15, the fourteenth tick shows 1 Second(s). The fifteenth
    ''' tick reaches 0, enables Resend, resets the count to 15, detaches the handler and stops the
    ''' timer, ready for the next submit.
    ''' </summary>
    Private Sub otpTmr_tick(sender As Object, e As EventArgs)
        otpResubmitTmr -= 1

        If otpResubmitTmr = 0 Then
            btnSubmitPhone.Enabled = True
            otpResubmitTmr = 15
            btnSubmitPhone.Text = "Resend"
            RemoveHandler otpTmr.Tick, AddressOf otpTmr_tick
            otpTmr.Stop()
        Else
            btnSubmitPhone.Text = otpResubmitTmr.ToString & " Second(s)"
        End If
    End Sub



End Class
