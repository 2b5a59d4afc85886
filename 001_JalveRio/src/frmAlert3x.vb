Imports System.Data.SqlClient

''' <summary>
''' Lists the alerts (ac_notice) of the company between dtFr and dtTo, or the last seven days when
''' they are not set, and marks them read through alert_dll. showUnReadOnly starts the list on the
''' unread alerts; both it and the dates are cleared when the form closes.
''' </summary>
Public Class frmAlert3x

    Public showUnReadOnly As Boolean = False
    Public dtFr As Date = Nothing
    Public dtTo As Date = Nothing

    Private Sub frmAlert3x_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        dtpFrom.Value = If(dtFr.Year > 2000, dtFr, Today.AddDays(-7))
        dtpTo.Value = If(dtTo.Year > 2000, dtTo, Today.AddDays(1).AddSeconds(-1))
        chkUnreadOnly.Checked = showUnReadOnly
        populateAlert()
    End Sub

    Private Sub frmAlert3x_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        showUnReadOnly = False
        dtFr = Nothing
        dtTo = Nothing
    End Sub

    Private Sub populateAlert()
        Try
            Dim query As String = "Select notice_uuid, created_on, notice_type, notice_text, COALESCE(notice_read, 0) as notice_read from ac_notice where companyid = @companyid and created_on >= @dtfr and created_on <= @dtto"
            If chkUnreadOnly.Checked Then
                query &= " and (notice_read = 0 or notice_read is null)"
            End If
            query &= " order by created_on desc"
            Dim adp As SqlDataAdapter = getAdp(query)
            adp.SelectCommand.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            ' The stored times are cut to seconds, so an alert in the last second of dtTo is kept.
            adp.SelectCommand.Parameters.AddWithValue("@dtfr", dtpFrom.Value.ToString("yyyy-MM-dd HH:mm:ss"))
            adp.SelectCommand.Parameters.AddWithValue("@dtto", dtpTo.Value.ToString("yyyy-MM-dd HH:mm:59"))
            Dim dt As New DataTable
            adp.Fill(dt)
            dgvAlert.DataSource = dt
            dgvAlert.Columns("notice_uuid").Visible = False
            dgvAlert.Columns("created_on").HeaderText = "Date"
            dgvAlert.Columns("notice_type").HeaderText = "Type"
            dgvAlert.Columns("notice_text").HeaderText = "Alert"
            dgvAlert.Columns("notice_text").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvAlert.Columns("notice_read").HeaderText = "Read"
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        populateAlert()
    End Sub

    Private Sub btnMarkRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMarkRead.Click
        For Each rw As DataGridViewRow In dgvAlert.SelectedRows
            alert_dll.updateRead(rw.Cells("notice_uuid").Value.ToString, WELSALIX3x.currentAdminUUID)
        Next
        populateAlert()
    End Sub

    Private Sub btnMarkAllRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMarkAllRead.Click
        alert_dll.updateAllRead()
        populateAlert()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
