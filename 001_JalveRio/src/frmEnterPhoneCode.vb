''' <summary>
''' Checks a phone code typed by the user against a stored random code. On a match it saves the
''' code, shows the master admin username and password found through the admin's UUID, and sets
''' verifiedCode. Closing asks for confirmation, and asks a second time if the code is not yet
''' verified. Skipping works only while the code box is empty, and it also marks the form verified.
''' Callers can read verifiedCode after the form closes.
''' </summary>
Public Class frmEnterPhoneCode


    ''' <summary>
    ''' Set to True both by a matching code and by a confirmed skip, so it does not prove that a
    ''' code was matched.
    ''' </summary>
    Public verifiedCode As Boolean = False

    Private Sub frmEnterPhoneCode_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        lblPhoneNo.Text = lblPhoneNo.Text & SN3x.getPhoneNo()

        lblCompanyCode.Text = "Company Code : " + WELSALIXAdmin3x.getCompanyCode()
    End Sub

    Private Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click
        ' This is an exact, case-sensitive string comparison, and a mismatch gives no message.
        If txtPhoneCode.Text = SN3x.getPhoneRndCode() Then
            SN3x.setPhoneCode(txtPhoneCode.Text)
            lblPhoneNo.Text = "Thank you, your phone code is verified, please restart the application."

            Dim adminUUID As String = employee3x_cls.getAdminUUID(SN3x.getAdminID())
            Dim username As String = WELSALIXAdmin3x_local.getUserCode_Table(adminUUID)
            Dim pwd As String = WELSALIXAdmin3x_local.getUserPassword_Table(adminUUID)

            txtAdmin.Text = "You can now login to WELSALIX-POS client using master admin " + vbNewLine + "Username: " + username + vbNewLine + "Password : " + pwd

            verifiedCode = True
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Dim proc As MsgBoxResult = MsgBox("Are you sure you want to close this form?", MsgBoxStyle.OkCancel, "Confirm")
        If proc = MsgBoxResult.Ok Then
            If verifiedCode = False Then
                Dim procClose As MsgBoxResult = MsgBox("You have not verify your phone code, you sure to exit?", MsgBoxStyle.OkCancel, "Confirm")
                If procClose = MsgBoxResult.Ok Then
                    Me.Close()
                End If
            Else
                Me.Close()
            End If
        End If

    End Sub

    Private Sub btnSkip_Click(sender As Object, e As EventArgs) Handles btnSkip.Click
        ' Any typed text, even a single space, blocks skipping.
        If txtPhoneCode.Text = "" Then
            Dim routine As MsgBoxResult
            routine = MsgBox("Please make sure you have registered online", MsgBoxStyle.YesNo)
            If routine = MsgBoxResult.Yes Then
                Me.verifiedCode = True
                Me.Close()
            End If
        Else
            MsgBox("You have entered phone code, cannot skip now")
        End If

    End Sub
End Class
