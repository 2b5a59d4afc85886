''' <summary>
''' The SMS messages sent (sms_campaign_dtl with their campaign) between two dates, for all
''' contacts or only the contacts the caller put in selected_custuuid (customer uuids).
''' </summary>
Public Class frmIsmsSentHistory

    Public selected_custuuid As New ArrayList

    Private Sub frmIsmsSentHistory_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        dtpFrom.Value = Today.AddMonths(-1)
        dtpTo.Value = Today
        chkSelectedOnly.Checked = selected_custuuid.Count > 0
        chkSelectedOnly.Enabled = selected_custuuid.Count > 0
        populateHistory()
    End Sub

    Private Sub frmIsmsSentHistory_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        selected_custuuid = New ArrayList
    End Sub

    Private Sub populateHistory()
        Try
            Dim query As String = "select d.sent_date, c.comname, d.phone_no, d.msg, d.sent_status, d.sms_ret_msg, s.sms_campaign_title, d.customeruuid " &
                "from sms_campaign_dtl d left join sms_campaign s on s.sms_campaign_uuid = d.sms_campaign_uuid left join customer c on c.customeruuid = d.customeruuid " &
                "where (d.offline is null or d.offline != '3') and COALESCE(d.sent_date, s.date_created) >= @dtfrom and COALESCE(d.sent_date, s.date_created) <= @dtto"
            Dim adp As SqlClient.SqlDataAdapter = getAdp("")
            If chkSelectedOnly.Checked Then
                Dim names As New List(Of String)
                For i As Integer = 0 To selected_custuuid.Count - 1
                    names.Add("@c" & i)
                    adp.SelectCommand.Parameters.AddWithValue("@c" & i, selected_custuuid(i).ToString)
                Next
                query &= " and d.customeruuid in (" & String.Join(",", names) & ")"
            End If
            query &= " order by COALESCE(d.sent_date, s.date_created) desc"
            adp.SelectCommand.CommandText = query
            adp.SelectCommand.Parameters.AddWithValue("@dtfrom", dtpFrom.Value.ToString("yyyy-MM-dd 00:00:00"))
            adp.SelectCommand.Parameters.AddWithValue("@dtto", dtpTo.Value.ToString("yyyy-MM-dd 23:59:59"))
            Dim dt As New DataTable
            adp.Fill(dt)
            dgvHistory.DataSource = dt
            dgvHistory.Columns("customeruuid").Visible = False
            dgvHistory.Columns("sent_date").HeaderText = "Sent"
            dgvHistory.Columns("comname").HeaderText = "Contact"
            dgvHistory.Columns("phone_no").HeaderText = "Phone"
            dgvHistory.Columns("msg").HeaderText = "Message"
            dgvHistory.Columns("msg").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvHistory.Columns("sent_status").HeaderText = "Status"
            dgvHistory.Columns("sms_ret_msg").HeaderText = "Gateway reply"
            dgvHistory.Columns("sms_campaign_title").HeaderText = "Campaign"
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSearch.Click
        populateHistory()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
