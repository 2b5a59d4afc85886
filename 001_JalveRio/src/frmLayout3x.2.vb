' Saves this layout form's window state and size on close, and handles its table and save buttons.
' On close, it writes one frm_setting row for this form name, updating the row if it exists and
' inserting it otherwise.
Imports System.Data.SqlClient
Partial Public Class frmLayout3x
    Inherits System.Windows.Forms.Form

    Public WithEvents btnSetting As System.Windows.Forms.Button

    Private Sub frmLayout3x_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Reopens getPOSfrm after closing only when select mode and the admin show-layout-first
        ' flag are both True.
        If selectMode = True And WELSALIXAdmin3x.varShowLayoutFirst = True Then getPOSfrm.Show()
    End Sub

    Private Sub frmLayout_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stops Timer1 before the database work so it cannot tick while the form closes.
        Timer1.Stop()
        Dim cmd As SqlCommand = DB.getlzcmd
        cmd.Connection.Open()
        Dim frm_name As String = "frmLayout3x"
        cmd.CommandText = "Select windows_state from frm_setting where frm_name='" & frm_name & "'"
        Dim dr As SqlDataReader = cmd.ExecuteReader

        ' The reader must be closed before the next command runs on the same connection.
        If dr.Read = True Then
            Dim wstate As Integer = dr("windows_state")
            dr.Close()
            ' spliter1 is always reset to '0' on both paths.
            cmd.CommandText = "update frm_setting set windows_state='" & Me.WindowState & "',spliter1='0', frm_width='" & Me.Width & "', frm_height ='" & Me.Height & "' where frm_name='" & frm_name & "'"
            cmd.ExecuteNonQuery()
        Else
            dr.Close()
            cmd.CommandText = "insert into frm_setting (frm_name, windows_state, frm_width, frm_height, spliter1) values ('" & frm_name & "','" & Me.WindowState & "','" & Me.Width & "','" & Me.Height & "','0')"
            cmd.ExecuteNonQuery()
        End If
        cmd.Connection.Close()

    End Sub

    Private Sub picTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picTable.Click
        ' Adds a table using all-zero, False and empty-string arguments.
        newTable(0, 0, False, False, 0, "", "", "", "")

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        'Create SQL String ndisimpan di database
        generateLocStr(cboFloor.SelectedValue)
        MsgBox("Layout Saved")
    End Sub

End Class
