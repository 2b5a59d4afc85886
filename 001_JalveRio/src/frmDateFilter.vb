''' <summary>
''' Asks for a date range. After it closes the caller reads submitOrCancel (True when Submit was
''' pressed) and dtfrom / dtto (dtfrom at the start of its day, dtto at the end of its day).
''' </summary>
Public Class frmDateFilter

    Public submitOrCancel As Boolean = False
    Public dtfrom As Date = Today
    Public dtto As Date = Today

    Private Sub frmDateFilter_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        submitOrCancel = False
        dtpFrom.Value = dtfrom.Date
        dtpTo.Value = dtto.Date
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        If dtpTo.Value.Date < dtpFrom.Value.Date Then
            Dim msg As New frmTopMsgBox
            msg.showMsg("Date to is earlier than date from", True, "Ok", True, "", False, "", False, 1300, False, True)
            Exit Sub
        End If
        dtfrom = dtpFrom.Value.Date
        dtto = dtpTo.Value.Date.AddDays(1).AddSeconds(-1)
        submitOrCancel = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        submitOrCancel = False
        Me.Close()
    End Sub

End Class
