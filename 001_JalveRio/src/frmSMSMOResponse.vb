''' <summary>
''' Lists incoming SMS replies from the sms_reply table, joined to customer names, in a grid that
''' can be filtered, refreshed and updated. Loading builds the grid columns first and then fills the
''' rows, because each row is added as a positional array that must match the column order. Refresh
''' calls Isms.getISMS_AT_Response to get a count of new replies and then reloads the grid. The Done
''' and Clear Status buttons rewrite the status column and then reload the grid. Clear Status first
''' asks for a permission check through frmPassword3x.
''' </summary>
Public Class frmSMSMOResponse

    ''' <summary>
    ''' The column order here must match the order of the row array built in populateDgwSMS. The
    ''' hidden mo_id, replyuuid and customeruuid columns keep the keys that the button handlers read
    ''' back from the selected rows.
    ''' </summary>
    Private Sub layoutDgwSMS_reply()
        dgwSMS_reply.Rows.Clear()
        dgwSMS_reply.Columns.Clear()

        dgwSMS_reply.Columns.Add("No", "No")
        dgwSMS_reply.Columns("No").Width = 40

        dgwSMS_reply.Columns.Add("Name", "Name")
        dgwSMS_reply.Columns("Name").Width = 100

        dgwSMS_reply.Columns.Add("Mobile", "Mobile")
        dgwSMS_reply.Columns("Mobile").Width = 90

        dgwSMS_reply.Columns.Add("Received_date", "Received")
        dgwSMS_reply.Columns("Received_date").Width = 100

        dgwSMS_reply.Columns.Add("Message", "Message")
        dgwSMS_reply.Columns("Message").Width = 200

        dgwSMS_reply.Columns.Add("mo_id", "mo_id")
        dgwSMS_reply.Columns("mo_id").Visible = False

        dgwSMS_reply.Columns.Add("replyuuid", "replyuuid")
        dgwSMS_reply.Columns("replyuuid").Visible = False

        dgwSMS_reply.Columns.Add("customeruuid", "customeruuid")
        dgwSMS_reply.Columns("customeruuid").Visible = False

        dgwSMS_reply.Columns.Add("status", "status")
        dgwSMS_reply.Columns("status").Width = 80
    End Sub

    Private Sub populateDgwSMS()
        dgwSMS_reply.Rows.Clear()
        Dim i As Integer
        Dim sqlcmd As SqlClient.SqlCommand
        Dim sqldr As SqlClient.SqlDataReader
        Dim filterCriteria As String = ""
        Dim row As Object()
        Dim tmpDate As Date
        Dim tmpDateStr As String

        ' Each active filter appends an "and" clause to the "where 1=1" base, so any mix of
        ' filters can be combined. Each text filter's condition must stay paired with its matching
        ' AddWithValue call below.
        If txtComname.Text <> "" Then filterCriteria &= " and c.comname like '%' + @comname + '%'"
        If txtStatus.Text <> "" Then filterCriteria &= " and r.status like '%' + @status + '%'"
        ' The range covers whole days, from midnight of the start date to 23:59:59 of the end
        ' date. Picking the same day in both pickers therefore returns that single day.
        If chkRecvdate.Checked = True Then filterCriteria &= " and (r.received_date >= '" & dtpRecvFr.Value.ToString("yyyy-MM-dd 00:00:00") & "' and r.received_date<='" & dtpRecvTo.Value.ToString("yyyy-MM-dd 23:59:59") & "')"
        If txtPhoneNo.Text <> "" Then filterCriteria &= " and c.office_no like '%' + @phoneno + '%'"
        ' Unless show-all is checked, only rows whose status is empty or null are listed. These
        ' are the rows not yet marked Done.
        If chkShowAllStatus.Checked = False Then filterCriteria &= " and (r.status = '' or r.status is null)"

        sqlcmd = getCmd()
        ' Clearing the parameters first means the command carries only the parameters that the
        ' current filters reference.
        sqlcmd.Parameters.Clear()
        If txtComname.Text <> "" Then sqlcmd.Parameters.AddWithValue("@comname", txtComname.Text)
        If txtStatus.Text <> "" Then sqlcmd.Parameters.AddWithValue("@status", txtStatus.Text)
        If txtPhoneNo.Text <> "" Then sqlcmd.Parameters.AddWithValue("@phoneno", txtPhoneNo.Text)
        sqlcmd.Connection.Open()
        sqlcmd.CommandText = "select r.replyuuid, r.sender_mobile, r.message, r.received_date, r.mo_id, r.customeruuid, c.comname, r.status FROM sms_reply r " &
                 "left join customer c on r.customeruuid = c.customeruuid where 1=1 " & filterCriteria & " order by r.received_date desc"
        sqldr = sqlcmd.ExecuteReader
        ' The No column is a running count from 1 in display order, newest first. It is not a
        ' database key.
        i = 1
        While (sqldr.Read() = True)
            ' received_date is converted to a Date and then formatted as a fixed yyyy-MM-dd
            ' HH:mm:ss string for display.
            tmpDate = sqldr("received_date")
            tmpDateStr = tmpDate.ToString("yyyy-MM-dd HH:mm:ss")
            row = New Object() {i.ToString, sqldr("comname"), sqldr("sender_mobile"), _
                                tmpDateStr, sqldr("Message"), sqldr("mo_id"), sqldr("replyuuid"), sqldr("customeruuid"), sqldr("status")}
            dgwSMS_reply.Rows.Add(row)
            i += 1
        End While
        sqldr.Close()
        sqlcmd.Connection.Close()
    End Sub

    Private Sub btnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles btnRefresh.Click
        Dim new_data_count As Integer
        ' The Isms helper is built from the application's global settings. The number returned by
        ' getISMS_AT_Response is shown as the new-data count after the grid has been reloaded.
        Dim t As New Isms(WELSALIX3x, WELSALIX3x.currentAdminID, WELSALIX3x.companyid, WELSALIXAdmin3x.varAPIKey, WELSALIX3x.branchid, WELSALIXAdmin3x.varCurrency, sqlceloc, sqlServerloc, WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword, WELSALIXAdmin3x.varARKey, WELSALIXAdmin3x.varSMSheader)
        new_data_count = t.getISMS_AT_Response(WELSALIXAdmin3x.variSMSusername, WELSALIXAdmin3x.variSMSpassword)
        populateDgwSMS()
        MsgBox("Data updated, " & new_data_count.ToString & " new data.")

    End Sub

    Private Sub frmSMSMOResponse_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        layoutDgwSMS_reply()
        populateDgwSMS()
    End Sub

    Private Sub btnEditContact_Click(sender As System.Object, e As System.EventArgs) Handles btnEditContact.Click
        Dim customeruuid As String
        Dim frm As frmContactEdit
        ' The customer key comes from the hidden column of the current row. The contact form opens
        ' non-modally, so this grid is not refreshed after an edit.
        customeruuid = dgwSMS_reply.Item("customeruuid", dgwSMS_reply.CurrentRow.Index).Value
        frm = New frmContactEdit
        frm.customeruuid = customeruuid
        frm.Show()
    End Sub

    Private Sub btnFilter_Click(sender As System.Object, e As System.EventArgs) Handles btnFilter.Click
        populateDgwSMS()
    End Sub

    Private Sub btnReset_Click(sender As System.Object, e As System.EventArgs) Handles btnReset.Click
        txtComname.Text = ""
        txtPhoneNo.Text = ""
        dtpRecvFr.Value = Now()
        dtpRecvTo.Value = Now()
    End Sub

    Private Sub btnDone_Click(sender As System.Object, e As System.EventArgs) Handles btnDone.Click
        Dim sqlcmd As SqlClient.SqlCommand
        Dim selectedRow As DataGridViewRow
        Dim replyuuid As String

        sqlcmd = getCmd()
        sqlcmd.Connection.Open()
        ' One open connection is reused to update every selected row. If show-all is unchecked,
        ' the reload hides the rows just marked Done.
        For Each selectedRow In dgwSMS_reply.SelectedRows
            replyuuid = selectedRow.Cells("replyuuid").Value.ToString
            sqlcmd.CommandText = "update sms_reply set [status]='Done' where replyuuid=@replyuuid"
            sqlcmd.Parameters.Clear()
            sqlcmd.Parameters.AddWithValue("@replyuuid", replyuuid)
            sqlcmd.ExecuteNonQuery()
        Next
        sqlcmd.Connection.Close()
        populateDgwSMS()
    End Sub

    Private Sub btnClearStatus_Click(sender As System.Object, e As System.EventArgs) Handles btnClearStatus.Click
        Dim replyuuid As String
        Dim sqlcmd As SqlClient.SqlCommand
        ' Returns without changing anything unless the password dialog confirms the setting
        ' permission. Only the current row is cleared, unlike Done, which handles every selected
        ' row.
        frmPassword3x.permission_to_verify = WELSALIX3x.perm_Setting
        frmPassword3x.ShowDialog()
        If frmPassword3x.permission_authenticated = False Then Exit Sub

        replyuuid = dgwSMS_reply.Item("replyuuid", dgwSMS_reply.CurrentRow.Index).Value
        sqlcmd = getCmd()
        sqlcmd.Connection.Open()
        ' An empty status makes the row match the default not-done filter again.
        sqlcmd.CommandText = "update sms_reply set [status]='' where replyuuid=@replyuuid"
        sqlcmd.Parameters.Clear()
        sqlcmd.Parameters.AddWithValue("@replyuuid", replyuuid)
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Connection.Close()
        populateDgwSMS()
    End Sub

End Class
