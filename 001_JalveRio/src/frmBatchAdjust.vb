' Lets the user pick which received batch of one item absorbs a quantity adjustment. The caller
' sets itemuuid, itemQty, transactionuuid and optionally vendor_uuid before showing the form. On
' load, the grid lists the item's batches from inventoryitem_balance, newest first. Clicking a
' batch applies itemQty to that batch's balance. A positive quantity records a new adjustment
' transaction and updates the on-hand cache. A negative quantity re-points the caller's existing
' transaction to the batch, and closing through tsClose instead deletes that transaction and
' reverses its on-hand effect.
Imports System.Data.SqlClient

Public Class frmBatchAdjust

    Public itemuuid As String = ""
    Public itemQty As Double = 0
    Public transactionuuid As String = ""
    Public vendor_uuid As String = ""

    ''' <summary>
    ''' Clearing the vendor filter means a later showing of this instance lists all vendors unless
    ''' the caller sets vendor_uuid again.
    ''' </summary>
    Private Sub frmBatchAdjust_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        vendor_uuid = ""
    End Sub

    Private Sub frmBatchReturn_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TopMost = WELSALIXAdmin3x.varTopMost

        ' Laying out the grid first gives it its columns even when itemuuid is empty and
        ' populateBatches adds no rows.
        layoutBatches()
        populateBatches()

    End Sub

    Private Sub populateBatches()

        ' Running row number for the hidden "No" column, starting at 1.
        Dim stdx As Integer = 1

        If itemuuid <> "" Then
            tslblItemCode.Text = inventory3x_cls.getItemCode(itemuuid)
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim dgvDataReader As SqlDataReader
            Dim vendorQuery As String = ""
            ' The vendor condition and its parameter are added only when a vendor is set, so an
            ' empty vendor_uuid lists batches from every vendor.
            If vendor_uuid <> "" Then
                vendorQuery = " and v.vendor_uuid = @vendor_uuid "
                cmd.Parameters.AddWithValue("@vendor_uuid", vendor_uuid)
            End If
            cmd.CommandText = "Select i.balanceuuid, i.initialqty, i.itemcost, i.balance, CONVERT(nvarchar(50), i.datereceive, 20) As datereceive, i.mfg_expiry_date, i.expiry_date, paycomname " & _
                "From inventoryitem_balance i" & _
                " left join vendor v on v.vendor_uuid = i.vendoruuid" & _
                " Where i.itemuuid = @itemuuid and (i.offline is null or i.offline != '3') " & vendorQuery & " order by i.datereceive desc"
            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
            cmd.CommandText = ixlavel.tsql_mysql.t_my_select(cmd.CommandText)
            dgvDataReader = cmd.ExecuteReader
            ' Rebuilding the grid here clears rows from any earlier fill, so the same batch is not
            ' listed twice.
            layoutBatches()
            Dim rowArray() As String

            While dgvDataReader.Read

                rowArray = {stdx.ToString, dgvDataReader("balanceuuid").ToString, dgvDataReader("datereceive").ToString, dgvDataReader("initialqty").ToString, dgvDataReader("balance").ToString, dgvDataReader("itemcost").ToString, dgvDataReader("mfg_expiry_date").ToString, dgvDataReader("expiry_date").ToString, dgvDataReader("paycomname").ToString}

                stdx = stdx + 1
                dgwBatches.Rows.Add(rowArray)
            End While
            dgvDataReader.Close()
            cmd.Connection.Close()
        End If

    End Sub

    ''' <summary>
    ''' Column names are the keys dgwBatches_CellClick uses to read balance, initialqty, itemcost
    ''' and balanceuuid back from the clicked row.
    ''' </summary>
    Private Sub layoutBatches()
        dgwBatches.Rows.Clear()
        dgwBatches.Columns.Clear()

        dgwBatches.Columns.Add("no", "No")
        dgwBatches.Columns("no").Width = 30
        dgwBatches.Columns("no").Visible = False
        dgwBatches.Columns.Add("balanceuuid", "balanceuuid")
        dgwBatches.Columns("balanceuuid").Visible = False
        dgwBatches.Columns.Add("datereceive", "Date Receive")
        dgwBatches.Columns("datereceive").Width = 150
        dgwBatches.Columns("datereceive").Visible = True
        dgwBatches.Columns.Add("initialqty", "Qty")
        dgwBatches.Columns("initialqty").Width = 80
        dgwBatches.Columns("initialqty").Visible = True
        dgwBatches.Columns.Add("balance", "Balance")
        dgwBatches.Columns("balance").Width = 80
        dgwBatches.Columns("balance").Visible = True
        dgwBatches.Columns.Add("itemcost", "Total Cost")
        dgwBatches.Columns("itemcost").Width = 80
        ' Only the column's visibility depends on the cost permission; the cost is still loaded
        ' and is used to work out the unit price on click.
        dgwBatches.Columns("itemcost").Visible = WELSALIX3x.getPermission(WELSALIX3x.perm_Cost)
        dgwBatches.Columns.Add("mfg_expiry_date", "Mfg. Expiry Date")
        dgwBatches.Columns("mfg_expiry_date").Width = 120
        dgwBatches.Columns("mfg_expiry_date").Visible = True
        dgwBatches.Columns.Add("expiry_date", "Expiry Date")
        dgwBatches.Columns("expiry_date").Width = 120
        dgwBatches.Columns("expiry_date").Visible = True
        dgwBatches.Columns.Add("paycomname", "Vendor")
        dgwBatches.Columns("paycomname").Width = 120
        dgwBatches.Columns("paycomname").Visible = True

    End Sub

    Private Sub dgwBatches_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgwBatches.CellClick

        ' A negative RowIndex means a header click, which is ignored.
        If dgwBatches.Rows.Count > 0 And e.RowIndex >= 0 Then
            Dim balance As Double = Val(dgwBatches.Item("balance", e.RowIndex).Value)
            Dim balanceuuid As String
            Dim initialqty As Double = Val(dgwBatches.Item("initialqty", e.RowIndex).Value)
            balanceuuid = dgwBatches.Item("balanceuuid", e.RowIndex).Value
            Dim unitprice As Double = Val(dgwBatches.Item("itemcost", e.RowIndex).Value)
            ' itemcost holds the batch's total cost, so the unit cost is total divided by received
            ' quantity, e.g. 500 / 50 = 10.
            unitprice = unitprice / initialqty

            ' A return may not push the balance above what was received, e.g. balance 48 + 3 > 50
            ' is refused. A deduction may not take the balance below zero, e.g. 2 - 5 < 0 is
            ' refused. Either refusal leaves the form open for another choice.
            If itemQty > 0 And balance + itemQty > initialqty Then
                MsgBox("Quantity cannot be returned more than initial quantity")
            ElseIf itemQty < 0 And balance - (itemQty * -1) < 0 Then
                MsgBox("Quantity cannot be deducted more than balance")
            Else
                Dim cmd As SqlCommand = getCmd()
                cmd.Connection.Open()
                Dim qrStr As String = ""
                qrStr = "update inventoryitem_balance set balance = balance + " & itemQty & ", offline = '2' where balanceuuid = @balanceuuid;"
                cmd.CommandText = qrStr
                ' @balanceuuid is added once to this command and is reused by the insert or update
                ' that follows.
                cmd.Parameters.AddWithValue("@balanceuuid", If(balanceuuid, ""))
                cmd.ExecuteNonQuery()


                If itemQty > 0 Then
                    ' This local GUID shadows the transactionuuid field, which stays unchanged on
                    ' this path.
                    Dim transactionuuid = System.Guid.NewGuid().ToString()
                    Dim nowdate As String
                    nowdate = Now.ToString("yyyy-MM-dd HH:mm:ss")
                    ' itemprice is the unit cost times the quantity, e.g. 10 × 3 gives "30.00".
                    qrStr = "Insert into inventoryitem_transaction (transactionuuid,itemuuid,itemqty,itemprice,itemid,balanceuuid,description,refuuid,companyid,transactiondate,locuuid,offline)values ('" & transactionuuid & "',@itemuuid,'" & itemQty.ToString & "','" & (unitprice * itemQty).ToString("0.00") & "','" & "0" & "',@balanceuuid,@description,'" & "" & "','" & WELSALIX3x.companyid & "','" & nowdate & "','" & WELSALIX3x.locuuid & "','1')"
                    cmd.CommandText = qrStr
                    cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
                    cmd.Parameters.AddWithValue("@description", "ADJUSTMENT-by " & WELSALIX3x.getAdminUserCodeFromAdminID(WELSALIX3x.currentAdminID))
                    cmd.ExecuteNonQuery()

                    Dim changeInvCache(1) As ixlavel.onHandCacheList
                    changeInvCache(0).itemuuid = itemuuid
                    changeInvCache(0).qty = itemQty
                    changeInvCache(0).location = WELSALIX3x.locuuid

                    invItem_dll.updateOnHandCache(changeInvCache)
                Else
                    ' A deduction only links the caller's existing transaction to the chosen batch
                    ' and stores a positive price, e.g. 10 × -3 × -1 = "30.00". The on-hand cache
                    ' is not touched here.
                    If transactionuuid <> "" Then
                        qrStr = "update inventoryitem_transaction set balanceuuid = @balanceuuid, itemprice = '" & (unitprice * itemQty * -1).ToString("0.00") & "' where transactionuuid = @transactionuuid;"
                        cmd.CommandText = qrStr
                        cmd.Parameters.AddWithValue("@transactionuuid", transactionuuid)
                        cmd.ExecuteNonQuery()
                    End If
                End If

                cmd.Connection.Close()
                Me.Close()
            End If

        End If
    End Sub


    Private Sub tsClose_Click(sender As System.Object, e As System.EventArgs) Handles tsClose.Click
        ' Closing without choosing a batch undoes a deduction. The stored quantity is negated for
        ' the on-hand cache (-3 becomes +3) before the transaction is deleted. A positive quantity
        ' has recorded nothing yet, so the form just closes.
        If itemQty < 0 Then
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim qrStr As String = ""
            qrStr = ""

            qrStr = "select itemuuid, itemqty from inventoryitem_transaction where transactionuuid = @transactionuuid;"
            cmd.CommandText = qrStr
            cmd.Parameters.AddWithValue("@transactionuuid", If(transactionuuid, ""))
            Dim dr As SqlDataReader
            dr = cmd.ExecuteReader
            While dr.Read
                Dim changeInvCache(1) As ixlavel.onHandCacheList
                changeInvCache(0).itemuuid = dr("itemuuid").ToString
                changeInvCache(0).qty = Val(dr("itemqty").ToString) * -1
                changeInvCache(0).location = WELSALIX3x.locuuid

                invItem_dll.updateOnHandCache(changeInvCache)
            End While
            dr.Close()

            qrStr = "delete from inventoryitem_transaction where transactionuuid = @transactionuuid;"
            cmd.CommandText = qrStr
            ' The delete reuses the @transactionuuid parameter added for the select.
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End If

        Me.Close()
    End Sub

End Class
