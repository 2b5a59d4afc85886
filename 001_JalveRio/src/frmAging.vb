Imports System.Data.SqlClient

''' <summary>
''' Debtor aging: the receipts on account not yet fully paid, by customer, in the usual buckets of
''' days since the receipt (0-30, 31-60, 61-90, over 90) as at the chosen date. A caller may set
''' selectedcustomeruuid to show one customer; it is cleared when the form closes.
''' </summary>
Public Class frmAging

    Public selectedcustomeruuid As String = ""

    Private Sub frmAging_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        dtpAsAt.Value = Today
        populateAging()
    End Sub

    Private Sub frmAging_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        selectedcustomeruuid = ""
    End Sub

    Private Sub populateAging()
        Try
            Dim query As String = "Select c.comname, p.customeruuid, p.transno, p.transdate, ppay.amount - COALESCE(ppay.paidamount, 0) as balance " &
                "from pos p inner join pos_payment ppay on p.posuuid = ppay.posuuid left join customer c on c.customeruuid = p.customeruuid " &
                "where (p.void=0 or p.void is null or p.void='') and ppay.payment_type = 1 and ppay.amount > COALESCE(ppay.paidamount,0.00) " &
                "and p.transdate <= @asat"
            If selectedcustomeruuid <> "" Then
                query &= " and p.customeruuid = @customeruuid"
            End If
            query &= " order by c.comname, p.transdate"
            Dim adp As SqlDataAdapter = getAdp(query)
            adp.SelectCommand.Parameters.AddWithValue("@asat", dtpAsAt.Value.Date.AddDays(1).AddSeconds(-1))
            adp.SelectCommand.Parameters.AddWithValue("@customeruuid", selectedcustomeruuid)
            Dim src As New DataTable
            adp.Fill(src)

            Dim dt As New DataTable
            dt.Columns.Add("Customer")
            If chkDetail.Checked Then
                dt.Columns.Add("Receipt")
                dt.Columns.Add("Date")
            End If
            For Each col As String In New String() {"0-30", "31-60", "61-90", "Over 90", "Total"}
                dt.Columns.Add(col, GetType(Double))
            Next

            Dim rows As New Dictionary(Of String, DataRow)
            For Each r As DataRow In src.Rows
                Dim days As Integer = CInt((dtpAsAt.Value.Date - CDate(r("transdate")).Date).TotalDays)
                Dim bucket As String = If(days <= 30, "0-30", If(days <= 60, "31-60", If(days <= 90, "61-90", "Over 90")))
                Dim key As String = r("customeruuid").ToString
                If chkDetail.Checked Then key &= "|" & r("transno").ToString
                If Not rows.ContainsKey(key) Then
                    Dim nr As DataRow = dt.NewRow
                    nr("Customer") = r("comname").ToString
                    If chkDetail.Checked Then
                        nr("Receipt") = r("transno").ToString
                        nr("Date") = CDate(r("transdate")).ToString("dd/MM/yyyy")
                    End If
                    For Each col As String In New String() {"0-30", "31-60", "61-90", "Over 90", "Total"}
                        nr(col) = 0
                    Next
                    dt.Rows.Add(nr)
                    rows.Add(key, nr)
                End If
                Dim bal As Double = Val(r("balance").ToString)
                rows(key)(bucket) = CDbl(rows(key)(bucket)) + bal
                rows(key)("Total") = CDbl(rows(key)("Total")) + bal
            Next
            dgvAging.DataSource = dt
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        populateAging()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
