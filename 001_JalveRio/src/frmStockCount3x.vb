''' <summary>
''' Stock count over the items of the stock list (queryString, the inventory form's last query).
''' The counted quantity is keyed in beside the on-hand quantity; Adjust receives the surplus or
''' deducts the shortage of each counted item at the current location.
''' </summary>
Public Class frmStockCount3x

    Public queryString As String = ""

    Private Sub frmStockCount3x_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        populateCount()
    End Sub

    Private Sub populateCount()
        Try
            Dim src As New DataTable
            getAdp(queryString).Fill(src)
            dgvCount.Columns.Clear()
            dgvCount.Rows.Clear()
            dgvCount.Columns.Add("itemuuid", "itemuuid")
            dgvCount.Columns.Add("itemcode", "Item Code")
            dgvCount.Columns.Add("itemdesc", "Description")
            dgvCount.Columns.Add("onhand", "On Hand")
            dgvCount.Columns.Add("counted", "Counted")
            dgvCount.Columns("itemuuid").Visible = False
            dgvCount.Columns("itemdesc").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            For Each col As DataGridViewColumn In dgvCount.Columns
                col.ReadOnly = (col.Name <> "counted")
            Next
            Dim seen As New HashSet(Of String)
            For Each r As DataRow In src.Rows
                Dim itemuuid As String = r("itemuuid").ToString
                ' The stock list has a row per price; each item is counted once.
                If itemuuid = "" OrElse seen.Contains(itemuuid) Then Continue For
                seen.Add(itemuuid)
                Dim desc As String = If(src.Columns.Contains("itemdesc"), r("itemdesc").ToString, "")
                dgvCount.Rows.Add(itemuuid, r("itemcode").ToString, desc, inventory3x_cls.getOnHand(itemuuid), "")
            Next
        Catch ex As Exception
            Dim msg As New frmTopMsgBox
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnAdjust_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdjust.Click
        dgvCount.EndEdit()
        Dim adjusted As Integer = 0
        Dim msg As New frmTopMsgBox
        Try
            For Each rw As DataGridViewRow In dgvCount.Rows
                If (rw.Cells("counted").Value & "").Trim = "" Then Continue For
                Dim itemuuid As String = rw.Cells("itemuuid").Value.ToString
                Dim diff As Double = Val(rw.Cells("counted").Value & "") - Val(rw.Cells("onhand").Value & "")
                If diff > 0 Then
                    inventory3x_cls.receiveItem(itemuuid, WELSALIX3x.locuuid, diff, 0, "STOCK COUNT")
                ElseIf diff < 0 Then
                    inventory3x_cls.deductItemQty(itemuuid, "", diff, {}, "STOCK COUNT")
                End If
                If diff <> 0 Then adjusted += 1
            Next
            msg.showMsg(adjusted & " item(s) adjusted", 1300)
            populateCount()
        Catch ex As Exception
            msg.showMsg(ex.Message, True, "Ok", True, "", False, "", False, 1300, False, True)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

End Class
