''' <summary>
''' Reads a staff card (an RFID reader types the badge number and Return) and hands back the user
''' name and password of the staff member with that badge_no, for the login the caller then runs.
''' Both are empty when the card is unknown or the dialog is cancelled.
''' </summary>
Public Class frmRFID

    Public username As String = ""
    Public password As String = ""

    Private Sub frmRFID_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        username = ""
        password = ""
        txtBadge.Text = ""
        txtBadge.Focus()
    End Sub

    Private Sub txtBadge_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtBadge.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        e.SuppressKeyPress = True
        Dim badgeno As String = WELSALIXAdmin3x.RFIDremoveLeadingTrailingChar(txtBadge.Text.Trim)
        txtBadge.Text = ""
        ' Two characters or fewer count as a stray Return, not a card.
        If badgeno.Length <= 2 Then Exit Sub
        Try
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "select usercode, password from admin where badge_no = @badge_no and active = 'ACTIVE'"
            cmd.Parameters.AddWithValue("@badge_no", badgeno)
            Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader()
            If dr.Read() Then
                username = dr("usercode").ToString
                password = dr("password").ToString
            End If
            dr.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End Try
        If username = "" Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("Card not found", 1300)
        Else
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        username = ""
        password = ""
        Me.Close()
    End Sub

End Class
