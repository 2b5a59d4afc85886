Imports System.Data.SqlClient
Imports DPFP
Imports DPFP.Capture
Imports ixlavel
Imports ixlavel.WelsalixOnline

Partial Public Class frmLogin4x
    Inherits System.Windows.Forms.Form
    Implements DPFP.Capture.EventHandler

    Private Sub frmlogin4x_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The check box follows the setting the load used; being equal, its handler leaves the capture as it is.
        chkFingerPrint.Checked = WELSALIXAdmin3x.varFingerPrint_loginUse
        txtUserName.Focus()
    End Sub

    ''' <summary>
    ''' Enter in the user name moves on to the password, or logs in when both are filled.
    ''' </summary>
    Private Sub txtUserName_KeyDown(sender As Object, e As KeyEventArgs) Handles txtUserName.KeyDown
        If e.KeyCode = Keys.Enter Then
            If txtPassword.Text = "" Then
                txtPassword.Focus()
            ElseIf btnLogin.Enabled = True Then
                btnLogin.PerformClick()
            End If
        End If
    End Sub

    Private Sub txtPassword_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPassword.KeyDown
        ' Enter logs in only while the login button is enabled.
        If e.KeyCode = Keys.Enter Then
            If btnLogin.Enabled = True Then
                btnLogin.PerformClick()
            End If
        End If
    End Sub

    Private Sub txtUserName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtUserName.KeyPress
        Try
            ' "^" or the configured splitter marks a card swipe, and the rest of it goes to the password box.
            If Asc(e.KeyChar) = 94 Or (WELSALIXAdmin3x.varMagnetic_loginUse And WELSALIXAdmin3x.varMagnetic_spliter <> "" AndAlso Asc(WELSALIXAdmin3x.varMagnetic_spliter) = Asc(e.KeyChar)) Then
                txtPassword.Focus()
                UseCardIn = True
                e.Handled = True
            ElseIf e.KeyChar = ChrW(Keys.Enter) Then
                e.Handled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtPassword_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPassword.KeyPress
        ' Enter is taken by KeyDown; swallowing it here stops the text box's beep.
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtUserName_MouseClick(sender As Object, e As MouseEventArgs) Handles txtUserName.MouseClick
        XwKey1.focusCtrl = txtUserName
    End Sub

    Private Sub txtPassword_MouseClick(sender As Object, e As MouseEventArgs) Handles txtPassword.MouseClick
        XwKey1.focusCtrl = txtPassword
    End Sub

    Private Sub chkKeyboard_CheckedChanged(sender As Object, e As EventArgs) Handles chkKeyboard.CheckedChanged
        XwKey1.Visible = chkKeyboard.Checked
        If chkKeyboard.Checked Then
            ' The keyboard sits right of the boxes, past the login screen's width: the form widens to show it.
            If XwKey1.Right > Me.ClientSize.Width Then Me.ClientSize = New Size(XwKey1.Right + 12, Me.ClientSize.Height)
            XwKey1.BringToFront()
            XwKey1.focusCtrl.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Unticking Remember Me stops a running auto-login countdown; the choice itself is saved by the login.
    ''' </summary>
    Private Sub chkSaveForAuto_CheckedChanged(sender As Object, e As EventArgs) Handles chkSaveForAuto.CheckedChanged
        If chkSaveForAuto.Checked = False Then
            tmAutoLogin.Stop()
            autoLoginTimer = 10
            btnCancelAutoLogin.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Switches the fingerprint login on or off for this session, as the load does for the setting.
    ''' </summary>
    Private Sub chkFingerPrint_CheckedChanged(sender As Object, e As EventArgs) Handles chkFingerPrint.CheckedChanged
        If chkFingerPrint.Checked = WELSALIXAdmin3x.varFingerPrint_loginUse Then Exit Sub
        WELSALIXAdmin3x.varFingerPrint_loginUse = chkFingerPrint.Checked
        If chkFingerPrint.Checked Then
            Me.Width = 950
            txtStatus.Text = ""
            Call loadFPrint()
            If fp_col.Count > 0 Or fp_col2.Count > 0 Then
                Call Init()
            End If
            StartCapture()
            If Capturer IsNot Nothing Then
                Verificator = New DPFP.Verification.Verification()
            End If
            UpdateStatus(0)
        Else
            StopCapture()
        End If
        txtStatus.Visible = chkFingerPrint.Checked
        lblFPPrompt.Visible = chkFingerPrint.Checked
        picFP.Visible = chkFingerPrint.Checked
        txtPrompt.Visible = chkFingerPrint.Checked
    End Sub

    Private Sub btnRfidLogin_Click(sender As Object, e As EventArgs) Handles btnRfidLogin.Click
        tmAutoLogin.Stop()
        frmRFID.ShowDialog()
        ' Both values are required, so cancelling the RFID dialog logs nobody in.
        If frmRFID.username <> "" And frmRFID.password <> "" Then
            txtUserName.Text = frmRFID.username
            txtPassword.Text = frmRFID.password
            If btnLogin.Enabled = True Then
                btnLogin.PerformClick()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the MyKad in the card reader and logs in the staff member whose badge number is the card's IC number.
    ''' </summary>
    Private Sub btnMyCardLogin_Click(sender As Object, e As EventArgs) Handles btnMyCardLogin.Click
        If SN3x.getMyCardReader <> 1 Then
            clsTopMostMessageBox.Show("", "MyCard reader disabled, please contact us to enable the module.", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        tmAutoLogin.Stop()
        Dim readMyCardObj As New MyKadReader
        Dim mykad As New MyKadDetails
        If readMyCardObj.readFromCard(mykad, False) = False Then Exit Sub
        Try
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "select usercode, password from admin where badge_no = @badge_no and active = 'ACTIVE'"
            cmd.Parameters.AddWithValue("@badge_no", (mykad.ic & "").Trim)
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                txtUserName.Text = dr("usercode").ToString
                txtPassword.Text = dr("password").ToString
            End If
            dr.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            Dim mb As New frmTopMsgBox
            mb.showMsg(ex.Message, 3000)
            Exit Sub
        End Try
        If txtUserName.Text <> "" And txtPassword.Text <> "" And btnLogin.Enabled = True Then
            btnLogin.PerformClick()
        End If
    End Sub

    Private Sub btnSetting_Click(sender As Object, e As EventArgs) Handles btnSetting.Click
        tmAutoLogin.Stop()
        frmSetting3x.ShowDialog()
        ' The settings may have downloaded the locations.
        Call loadLogin()
    End Sub

    Private Sub btnRegister_Click(sender As Object, e As EventArgs) Handles btnRegister.Click
        tmAutoLogin.Stop()
        frmRegister3x.ShowDialog()
    End Sub

    Private Sub btnPay_Click(sender As Object, e As EventArgs) Handles btnPay.Click
        ' The payment is made from the registration form's pay button.
        tmAutoLogin.Stop()
        frmRegister3x.ShowDialog()
    End Sub

    Private Sub btnInfo_Click(sender As Object, e As EventArgs) Handles btnInfo.Click
        frmInfo3x.ShowDialog()
    End Sub

    Private Sub btnContact_Click(sender As Object, e As EventArgs) Handles btnContact.Click
        Try
            System.Diagnostics.Process.Start("http://retailhub.example")
        Catch ex As Exception
            Dim mb As New frmTopMsgBox
            mb.showMsg("Please visit http://retailhub.example", 3000)
        End Try
    End Sub

    ''' <summary>
    ''' Forgets the saved grid layouts (the .lyd files under the setting folder), so every list opens as designed.
    ''' </summary>
    Private Sub btnResetlayout_Click(sender As Object, e As EventArgs) Handles btnResetlayout.Click
        If clsTopMostMessageBox.Show("", "Reset all saved layouts?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
        Try
            If IO.Directory.Exists(SettingLoc & "\layout") Then
                For Each f As String In IO.Directory.GetFiles(SettingLoc & "\layout", "*.lyd")
                    IO.File.Delete(f)
                Next
            End If
            Dim mb As New frmTopMsgBox
            mb.showMsg("Layout reset.", 1500)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub PEOpenSettings_Click(sender As Object, e As EventArgs) Handles PEOpenSettings.Click
        rdoYesDoNotAsk.Checked = (WELSALIXAdmin3x.varBackupDeleteConfirm = clsAdmin3x.backupDeleteConfirmation.yes_do_not_ask)
        rdoNoDoNotAsk.Checked = (WELSALIXAdmin3x.varBackupDeleteConfirm = clsAdmin3x.backupDeleteConfirmation.no_do_not_ask)
        rdoYesConfirmAgain.Checked = (WELSALIXAdmin3x.varBackupDeleteConfirm = clsAdmin3x.backupDeleteConfirmation.yes_confirm_again)
        FPSettings.ShowPopup()
    End Sub

    Private Sub SBtnSave_Click(sender As Object, e As EventArgs) Handles SBtnSave.Click
        If rdoYesDoNotAsk.Checked Then
            WELSALIXAdmin3x.varBackupDeleteConfirm = clsAdmin3x.backupDeleteConfirmation.yes_do_not_ask
        ElseIf rdoNoDoNotAsk.Checked Then
            WELSALIXAdmin3x.varBackupDeleteConfirm = clsAdmin3x.backupDeleteConfirmation.no_do_not_ask
        Else
            WELSALIXAdmin3x.varBackupDeleteConfirm = clsAdmin3x.backupDeleteConfirmation.yes_confirm_again
        End If
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc)
        FPSettings.HidePopup()
        clsTopMostMessageBox.Show("", "Setting saved.", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
