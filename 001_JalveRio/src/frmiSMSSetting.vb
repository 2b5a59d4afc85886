''' <summary>
''' Settings window for report e-mail, text-message accounts and PDF reports; it edits the shared
''' WELSALIXAdmin3x values and saves them through that object.
''' </summary>
Public Class frmiSMSSetting
    Dim ismscls3x As Isms
    Dim vtcls As ixlavel.vocotext

    ''' <summary>
    ''' Copies the shared WELSALIXAdmin3x values into the controls. Both account objects are built
    ''' only when a username is already stored, so an empty username skips that setup and leaves the
    ''' credit box unchanged.
    ''' </summary>
    Private Sub frmiSMSSetting_Load(sender As Object, e As EventArgs) _
        Handles MyBase.Load

        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' The Isms object gets the stored text-message username, password and header together with
        ' the current admin, company and branch IDs and both database locations.
        If WELSALIXAdmin3x.variSMSusername <> "" Then
            ismscls3x = New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)
        End If
        If WELSALIXAdmin3x.varVTusername <> "" Then
            vtcls = New ixlavel.vocotext
            ' The balance is fetched with the stored credentials, not the text boxes, because
            ' those boxes are filled further down.
            txtVTCredit.Text = vtcls.getBalance(WELSALIXAdmin3x.varVTusername, WELSALIXAdmin3x.varVTpassword)

        End If

        txtVTun.Text = WELSALIXAdmin3x.varVTusername
        txtVTpwd.Text = WELSALIXAdmin3x.varVTpassword
        txtVTdest.Text = WELSALIXAdmin3x.varVTdest

        chkSMTPSSL.Checked = WELSALIXAdmin3x.varSMTPSSL
        txtSMTPHost.Text = WELSALIXAdmin3x.varSMTPHost
        txtSMTPPort.Text = WELSALIXAdmin3x.varSMTPPort
        txtSMTPUsername.Text = WELSALIXAdmin3x.varSMTPUsername
        txtSMTPPassword.Text = WELSALIXAdmin3x.varSMTPPassword
        txtEmailSendTo.Text = WELSALIXAdmin3x.varEmailReportSendTo
        txtEmailCc.Text = WELSALIXAdmin3x.varEmailCc
        txtEmailBcc.Text = WELSALIXAdmin3x.varEmailBcc
        chkGeneratePDFReport.Checked = WELSALIXAdmin3x.varGeneratePDFReport

    End Sub

    ''' <summary>
    ''' Writes every control back onto WELSALIXAdmin3x, persists the values and closes the window,
    ''' so unsaved edits are lost if the window is closed any other way.
    ''' </summary>
    Private Sub tsBtnSave_Click(sender As Object, e As EventArgs) _
        Handles tsBtnSave.Click
        WELSALIXAdmin3x.varVTusername = txtVTun.Text
        WELSALIXAdmin3x.varVTpassword = txtVTpwd.Text
        WELSALIXAdmin3x.varVTdest = txtVTdest.Text
        ' Checked.ToString gives "True" or "False", which CBool turns back into the same Boolean.
        WELSALIXAdmin3x.varSMTPSSL = CBool(chkSMTPSSL.Checked.ToString)
        WELSALIXAdmin3x.varSMTPHost = txtSMTPHost.Text
        ' The port is stored exactly as typed, with no numeric check here.
        WELSALIXAdmin3x.varSMTPPort = txtSMTPPort.Text
        WELSALIXAdmin3x.varSMTPUsername = txtSMTPUsername.Text
        WELSALIXAdmin3x.varSMTPPassword = txtSMTPPassword.Text
        WELSALIXAdmin3x.varEmailReportSendTo = txtEmailSendTo.Text
        WELSALIXAdmin3x.varEmailCc = txtEmailCc.Text.ToString
        WELSALIXAdmin3x.varEmailBcc = txtEmailBcc.Text.ToString
        WELSALIXAdmin3x.varGeneratePDFReport = CBool(chkGeneratePDFReport.Checked.ToString)

        ' The shared object is updated before this call, so its new values stay in place even if
        ' the save fails.
        WELSALIXAdmin3x.saveSetting_Adhoc(sqlServerloc, sqlceloc, "", False)
        MsgBox("Setting saved.")

        ' Close runs only after the confirmation box is dismissed.
        Close()
    End Sub

    Private Sub lbVocoText_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) _
        Handles lbVocoText.LinkClicked
        ' Process.Start with a web address opens it in the system's default browser.
        Process.Start("http://web.vocotext.com/purchase-vocotext-credit/")
    End Sub

    Private Sub lblBMOlink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblBMOlink.LinkClicked
        Process.Start("https://support.google.com/accounts/answer/6010255?hl=en&utm_source=google-account&utm_medium=profile-less-secure-apps-card")
    End Sub

End Class
