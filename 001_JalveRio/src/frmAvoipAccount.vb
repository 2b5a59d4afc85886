' Lets the user view and edit the Avoip account settings. On load it copies the current Avoip
' values into the fields. On save it joins the fields into one string of name=value pairs
' separated by ":-S", encrypts it with dessetting and writes it to the generalAvoip path. It then
' reloads Avoip from that file, so the shared values match what was saved.
Imports ixlavel

Public Class frmAvoipAccount
    Private dessetting As New WelsalixTripleDes

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim varString As String
        varString = "avoip_displayname=" & txtDisplayName.Text
        varString = varString & ":-Savoip_username=" & txtUserName.Text
        varString = varString & ":-Savoip_password=" & txtPassword.Text
        varString = varString & ":-Savoip_hostip=" & txtHostIP.Text
        varString = varString & ":-Savoip_sipport=" & txtSIPPort.Text
        varString = varString & ":-Savoip_playringback=" & chkPlayRingBack.Checked.ToString
        varString = varString & ":-Savoip_deleteprefix=" & txtDeletePrefix.Text
        varString = varString & ":-Savoip_addprefix=" & txtAddPrefix.Text
        varString = varString & ":-Savoip_samenetwork=" & chkSameNetwork.Checked.ToString
        dessetting.SaveToFile(dessetting.Encrypt(varString), generalAvoip)
        ' Re-reading the file keeps Avoip in step with the new file, so populateText shows these
        ' values the next time the form loads.
        Avoip.ReadFile(generalAvoip)
        MsgBox("Setting saved")
    End Sub

    Private Sub populateText()
        txtDisplayName.Text = Avoip.avoip_displayname
        txtUserName.Text = Avoip.avoip_username
        txtPassword.Text = Avoip.avoip_password
        txtHostIP.Text = Avoip.avoip_hostip
        txtSIPPort.Text = Avoip.avoip_sipport
        chkPlayRingBack.Checked = Avoip.avoip_playringback
        txtDeletePrefix.Text = Avoip.avoip_deleteprefix
        txtAddPrefix.Text = Avoip.avoip_addprefix
        chkSameNetwork.Checked = Avoip.avoip_samenetwork
    End Sub

    Private Sub frmAvoipAccount_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TopMost = WELSALIXAdmin3x.varTopMost
        populateText()
    End Sub

    Private Sub txtAddPrefix_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtAddPrefix.KeyPress
        ' Codes 48–57 are the digits 0–9, and any code up to 8 (Backspace is 8) also passes, so
        ' "5" (53) is kept but "a" (97) is dropped.
        If (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Or Asc(e.KeyChar) <= 8 Then 'Lets only allow number, Backspace can also work
            e.Handled = False 'I just am returning false because I want it to display it.
        Else
            e.Handled = True 'as I am return true this doe not show on TextBox.
        End If
    End Sub
End Class
