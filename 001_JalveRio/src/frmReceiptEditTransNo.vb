' Lets the user give a POS receipt a new transaction number and date, or reopen that receipt. The
' caller sets posuuid before showing the form. On save, the code looks for another row with the
' same number, updates this row, and copies the new number to the POS form's receipt box. A clash
' with a voided row can be cleared by renaming that row first. The public closeReceiptForm flag is
' cleared on load and set only by the reopen button.
Imports System.Data.SqlClient

Public Class frmReceiptEditTransNo
    Public posuuid As String = ""
    Public closeReceiptForm As Boolean = False
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim cmd As SqlCommand
        Dim sqlstr As String
        Dim msgResult As MsgBoxResult

        ' An empty number skips all database work, but the form still closes below.
        If txtNewTransNo.Text <> "" Then
            cmd = getCmd()
            cmd.Connection.Open()
            sqlstr = ""

            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@transno", txtNewTransNo.Text)
            cmd.Parameters.AddWithValue("@transdate", dtpNewReceiptDate.Value.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@posuuid", posuuid)

            ' Excluding the edited row means re-saving its current number is not treated as a
            ' clash.
            sqlstr = "select transno, coalesce(void, 0) as void from pos where transno = @transno and posuuid != @posuuid;"
            Dim adp As SqlDataAdapter = getAdp(sqlstr)
            adp.SelectCommand.Parameters.AddWithValue("@transno", txtNewTransNo.Text)
            adp.SelectCommand.Parameters.AddWithValue("@posuuid", posuuid)
            Dim dt As New DataTable
            adp.Fill(dt)

            ' The row is updated only when no other row holds the number, and offline is set to
            ' '2'.
            If dt.Rows.Count = 0 Then
                sqlstr = "update pos set transno = @transno, transdate = @transdate, offline = '2' where posuuid = @posuuid;"
                cmd.CommandText = sqlstr
                cmd.ExecuteNonQuery()

                getPOSfrm.txtReceiptNo.Text = txtNewTransNo.Text

                MsgBox("Receipt info updated")

            Else
                'transno existed
                If Val(dt.Rows(0).Item("void")) = 1 Then
                    ' Only the first matching row's void flag decides this, and a clash with a row
                    ' that is not voided is refused.
                    msgResult = MsgBox("There's a voided receipt with this receipt no., rename the voided receipt no.?", vbYesNo, "Confirmation")
                    If msgResult = MsgBoxResult.Yes Then
                        ' Appends 'Void' to every row holding the number, so "R100" becomes
                        ' "R100Void", which frees the number before the next update assigns it.
                        sqlstr = "update pos set transno = transno + 'Void', offline = '2' where transno = @transno;"
                        cmd.CommandText = sqlstr
                        cmd.ExecuteNonQuery()

                        sqlstr = "update pos set transno = @transno, transdate = @transdate, offline = '2' where posuuid = @posuuid;"
                        cmd.CommandText = sqlstr
                        cmd.ExecuteNonQuery()

                        MsgBox("Receipt info updated")

                        getPOSfrm.txtReceiptNo.Text = txtNewTransNo.Text
                    End If
                Else
                    MsgBox("Receipt No. existed")
                End If
            End If

            cmd.Connection.Close()
            cmd.Parameters.Clear()
        End If

        Me.Close()
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        ' Loads this receipt through pos_cls before the flag is set.
        pos_cls.populatePOS(posuuid, False, "", False)
        closeReceiptForm = True
        Me.Close()
    End Sub

    Private Sub frmReceiptEditTransNo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        ' Clearing the flag here stops a reused instance from keeping a true value from an earlier
        ' reopen.
        closeReceiptForm = False
    End Sub
End Class
