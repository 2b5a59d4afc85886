Imports System.Data.SqlClient

''' <summary>
''' The orders customers placed by scanning the shop's QR code (qrcode_online_order). The chosen
''' orders are added to the sale on the POS and marked as taken (proceed_order = 1).
''' </summary>
Public Class frmQRCodeOnlineOrder

    Private Sub frmQRCodeOnlineOrder_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Me.TopMost = WELSALIXAdmin3x.varTopMost
        chkPendingOnly.Checked = True
        populateOrder()
    End Sub

    Private Sub populateOrder()
        Try
            Dim query As String = "select o.orderuuid, o.created_on, o.contact_name, o.contact_no, i.itemcode, i.itemdesc, o.orderqty, o.itemuuid, COALESCE(o.proceed_order, 0) as proceed_order " &
                "from qrcode_online_order o left join inventoryitem i on i.itemuuid = o.itemuuid where (o.offline is null or o.offline != '3')"
            If chkPendingOnly.Checked Then
                query &= " and (o.proceed_order is null or o.proceed_order = 0)"
            End If
            query &= " order by o.created_on desc"
            Dim dt As New DataTable
            getAdp(query).Fill(dt)
            dgvOrder.DataSource = dt
            dgvOrder.Columns("orderuuid").Visible = False
            dgvOrder.Columns("itemuuid").Visible = False
            dgvOrder.Columns("created_on").HeaderText = "Ordered"
            dgvOrder.Columns("contact_name").HeaderText = "Name"
            dgvOrder.Columns("contact_no").HeaderText = "Phone"
            dgvOrder.Columns("itemcode").HeaderText = "Item"
            dgvOrder.Columns("itemdesc").HeaderText = "Description"
            dgvOrder.Columns("itemdesc").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            dgvOrder.Columns("orderqty").HeaderText = "Qty"
            dgvOrder.Columns("proceed_order").HeaderText = "Taken"
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
        populateOrder()
    End Sub

    Private Sub btnAddToPOS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddToPOS.Click
        If dgvOrder.SelectedRows.Count = 0 Then Exit Sub
        Try
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "update qrcode_online_order set proceed_order = 1, offline = 2 where orderuuid = @orderuuid"
            For Each rw As DataGridViewRow In dgvOrder.SelectedRows
                pos_cls.addItemByMfgCode_tbl(frmPOS25x.POStbl, "", rw.Cells("itemuuid").Value.ToString, "", rw.Cells("orderqty").Value.ToString, "", rw.Cells("contact_name").Value.ToString)
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@orderuuid", rw.Cells("orderuuid").Value.ToString)
                cmd.ExecuteNonQuery()
            Next
            cmd.Connection.Close()
            populateOrder()
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
