' Handles shutdown of the queue-management window. On FormClosing it saves the window state, size
' and splitter position to the frm_setting table, either updating the row for this form name or
' inserting one. After closing, it returns to login only when frmPOS25x is hidden and the module
' is ADMIN_3x or POS_3x. In that case it clears the current user and shows frmLogin4x, optionally
' arming auto-login.
Imports System.Data.SqlClient
Imports ixlavel

Partial Public Class frmQmng3x
    Inherits System.Windows.Forms.Form

    Private Sub frmQmng3x_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' If the POS form is still open, the session is kept and no login screen appears.
        If frmPOS25x.Visible = False Then
            If WELSALIXAdmin3x.varWELSALIXModule = clsAdmin3x.welsalixModule.ADMIN_3x Or WELSALIXAdmin3x.varWELSALIXModule = clsAdmin3x.welsalixModule.POS_3x Then
                WELSALIX3x.clearUser()

                With frmLogin4x
                    .txtStatus.Text = ""
                    .picFP.Image = Nothing
                    .txtPrompt.Text = ""
                    .Show()
                    .txtUserName.Focus()
                    ' Stored credentials are filled in only when both are non-empty. The
                    ' auto-login timer, with its cancel button, starts only if auto-login use is
                    ' also enabled.
                    If (WELSALIXAdmin3x.varAuto_loginUsername <> "" And WELSALIXAdmin3x.varAuto_loginPassword <> "") Then
                        .txtUserName.Text = WELSALIXAdmin3x.varAuto_loginUsername
                        .txtPassword.Text = WELSALIXAdmin3x.varAuto_loginPassword

                        If WELSALIXAdmin3x.varAuto_loginUse = True Then
                            .btnCancelAutoLogin.Visible = True
                            .tmAutoLogin.Enabled = True
                            .tmAutoLogin.Start()
                        End If
                    End If
                End With
            End If
        End If
    End Sub

    Private Sub frmQmng3x_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Dim cmd As SqlCommand = DB.getlzcmd()
        cmd.Connection.Open()
        Dim frmName As String = "frmQmng3x"

        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frmName & "'"
        Dim dr As SqlDataReader = cmd.ExecuteReader

        ' The reader is closed in both branches before the same command runs its write, because
        ' the open reader would block another command on that connection.
        If dr.Read Then
            Dim State As Integer = CInt(dr("windows_state"))
            dr.Close()
            ' WindowState is saved as its integer enum value, alongside the current splitter
            ' distance and the form's width and height.
            cmd.CommandText = "update frm_setting set windows_state='" & CInt(WindowState) & "',spliter1='" & SplitContainer1.SplitterDistance.ToString & "', frm_width='" & Width & "', frm_height ='" & Height & "' where frm_name='" & frmName & "'"
            cmd.ExecuteNonQuery()
        Else
            dr.Close()
            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1) values ('" & frmName & "','" & CInt(WindowState) & "','" & Width & "','" & Height & "','" & SplitContainer1.SplitterDistance.ToString & "')"
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()

    End Sub

End Class
