''' <summary>
''' Lists the invoices dated between dtpFrom and dtpTo (the report options read these two), found
''' by number or customer, and opens one, or a new one, in frmAccNewInvoice.
''' </summary>
Public Class frmInvoiceList

    Private Sub frmInvoiceList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpFrom.Value = New Date(Today.Year, Today.Month, 1)
        dtpTo.Value = Today
        populateList()
    End Sub

    Private Sub populateList()
        Try
            Dim query As String = "Select i.invoiceuuid, i.invoiceno, i.invoicedate, c.comname, i.totalamount, COALESCE(i.paidamount, 0) as paidamount, i.status " &
                "from invoice i left join customer c on c.customeruuid = i.customeruuid " &
                "where i.invoicedate >= @dtfrom and i.invoicedate <= @dtto and (i.offline is null or i.offline != '3')"
            If txtSearch.Text.Trim <> "" Then
                query &= " and (i.invoiceno like @search or c.comname like @search)"
            End If
            query &= " order by i.invoicedate desc, i.invoiceno desc"
            Dim adp As SqlClient.SqlDataAdapter = getAdp(query)
            adp.SelectCommand.Parameters.AddWithValue("@dtfrom", dtpFrom.Value.ToString("yyyy-MM-dd 00:00:00"))
            adp.SelectCommand.Parameters.AddWithValue("@dtto", dtpTo.Value.ToString("yyyy-MM-dd 23:59:59"))
            adp.SelectCommand.Parameters.AddWithValue("@search", "%" & txtSearch.Text.Trim & "%")
            Dim dt As New DataTable
            adp.Fill(dt)
            dgvList.DataSource = dt
            dgvList.Columns("invoiceuuid").Visible = False
            dgvList.Columns("invoiceno").HeaderText = "Invoice No"
            dgvList.Columns("invoicedate").HeaderText = "Date"
            dgvList.Columns("comname").HeaderText = "Customer"
            dgvList.Columns("comname").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvList.Columns("totalamount").HeaderText = "Amount"
            dgvList.Columns("paidamount").HeaderText = "Paid"
            dgvList.Columns("status").HeaderText = "Status"
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        populateList()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim newform As New frmAccNewInvoice
        newform.Show()
    End Sub

    Private Sub openSelected()
        If dgvList.CurrentRow Is Nothing Then Exit Sub
        Dim newform As New frmAccNewInvoice
        newform.selectedInvoiceuuid = dgvList.CurrentRow.Cells("invoiceuuid").Value.ToString
        newform.Show()
    End Sub

    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        openSelected()
    End Sub

    Private Sub dgvList_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
        If e.RowIndex >= 0 Then openSelected()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
