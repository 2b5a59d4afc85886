' Receipt-side database helpers that each open a connection from getCmd, run parameterised SQL and
' close it again. They read a receipt's payment types, record goods-exchange lines and return
' stock to inventory, and list the staff who served a receipt's lines. They also stage item
' quantities, give redeemed points back to the customer on a void, and move a paid receipt from a
' shared table to its parent table. Each method manages its own connection, so callers need no
' set-up order.
Imports System.Data.SqlClient

Partial Public Class clsReceipt3x

    ''' <summary>
    ''' Collects the distinct payment types paid on one receipt. It builds a comma-joined string and
    ''' splits it again. With no history rows, the result is a one-element array holding an empty
    ''' string, not an empty array.
    ''' </summary>
    Private Function paymentTypeHist(ByVal posuuid As String) As String()
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = "select payment_type from pos_payment_hist where posuuid = @posuuid group by payment_type;"
        cmd.CommandText = sql
        cmd.Parameters.Clear()
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim dr As SqlDataReader = cmd.ExecuteReader
        Dim paymentType As String = ""
        Do While dr.Read
            If paymentType = "" Then
                paymentType = dr("payment_type").ToString
            Else
                paymentType = paymentType & "," & dr("payment_type").ToString
            End If
        Loop
        dr.Close()
        cmd.Connection.Close()
        Return paymentType.Split(","c)
    End Function

    ''' <summary>
    ''' Records each returned line of a goods exchange against the new receipt line posdetailuuid.
    ''' When dummy is True, the body is skipped and nothing is written.
    ''' </summary>
    Sub saveDoc_goodsExchange(ByVal posuuid As String, ByVal posdetailuuid As String, ByVal refposdetailuuid_str As String, Optional ByVal dummy As Boolean = False)
        If dummy = False Then
            Dim dummy_str As String = ""
            If dummy = True Then dummy_str = "_dummy"

            ' Nothing to record, so no connection is opened.
            If refposdetailuuid_str = "" Then Exit Sub

            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()

            ' Records are separated by "|~|" and fields by "|^|". Example:
            ' "d1|^|2|^|10|^|1|^|b1|^|" is one record with refposdetailuuid d1, qty 2, amount 10,
            ' return_onhand 1, balance b1 and an empty serial.
            Dim refPostDtlUuid() As String = Split(refposdetailuuid_str, "|~|")

            For Each refPostDtlUuid_str As String In refPostDtlUuid
                Dim docgeuuid As String
                ' Every exchange row gets a fresh GUID key, even when two records reference the
                ' same original line.
                Dim docgeuuid_guid As Guid = Guid.NewGuid
                docgeuuid = docgeuuid_guid.ToString

                ' Each record needs at least six fields. With fewer, the index reads below throw
                ' before anything is inserted for that record.
                Dim reamountqty() As String = Split(refPostDtlUuid_str, "|^|")

                Dim refposdetailuuid As String = reamountqty(0)
                Dim itemqty As String = reamountqty(1)
                Dim amount As String = reamountqty(2)
                Dim return_onhand As String = reamountqty(3)
                Dim balanceuuid As String = reamountqty(4)
                Dim serialuuid As String = reamountqty(5)

                Dim sql As String = ""
                sql = "insert into doc_goods_exchange(docgeuuid, companyid, posuuid, posdetailuuid, refposdetailuuid, itemqty, amount, return_onhand, balanceuuid, serialuuid, offline) values(@docgeuuid, @companyid, @posuuid, @posdetailuuid, @refposdetailuuid, @itemqty, @amount, @return_onhand, @balanceuuid, @serialuuid, '1');"
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@docgeuuid", docgeuuid)
                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
                cmd.Parameters.AddWithValue("@posdetailuuid", If(posdetailuuid, ""))
                cmd.Parameters.AddWithValue("@refposdetailuuid", refposdetailuuid)
                cmd.Parameters.AddWithValue("@itemqty", itemqty)
                cmd.Parameters.AddWithValue("@amount", amount)
                cmd.Parameters.AddWithValue("@return_onhand", return_onhand)
                cmd.Parameters.AddWithValue("@balanceuuid", balanceuuid)
                cmd.Parameters.AddWithValue("@serialuuid", serialuuid)
                cmd.ExecuteNonQuery()

                ' Only records flagged "1" put the goods back into stock. Other records leave just
                ' the exchange row.
                If return_onhand = "1" Then
                    sql = "select itemuuid from posdetail where posdetailuuid = @refposdetailuuid;"
                    cmd.CommandText = sql
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@refposdetailuuid", refposdetailuuid)
                    Dim itemuuid As String = ""
                    Dim dr As SqlDataReader = cmd.ExecuteReader
                    ' If several rows came back, the last one's itemuuid would be kept. With no
                    ' row, itemuuid stays empty and every stock step below is skipped.
                    Do While dr.Read
                        itemuuid = dr("itemuuid").ToString
                    Loop
                    dr.Close()
                    If itemuuid <> "" Then
                        Dim transactionuuid As String
                        Dim transactionuuid_guid As Guid = Guid.NewGuid
                        transactionuuid = transactionuuid_guid.ToString
                        ' The quantity is stored as given, so stock rises by itemqty at the
                        ' current location. refuuid links the transaction to the new receipt and
                        ' refuuid1 to the original line.
                        sql = "insert into inventoryitem_transaction(transactionuuid, locuuid, itemuuid, itemqty, transactiondate, companyid, itemprice, description, refuuid, refuuid1, itemid, balanceuuid, refuuid2, offline) values(@transactionuuid, @locuuid, @itemuuid, @itemqty, @transactiondate, @companyid, '0', 'Item returned from goods exchange', @posuuid, @refposdetailuuid, '0', @balanceuuid, @serialuuid, '1');"
                        cmd.CommandText = sql
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@transactionuuid", transactionuuid)
                        cmd.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
                        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                        cmd.Parameters.AddWithValue("@itemqty", itemqty)
                        cmd.Parameters.AddWithValue("@transactiondate", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
                        cmd.Parameters.AddWithValue("@refposdetailuuid", refposdetailuuid)
                        cmd.Parameters.AddWithValue("@balanceuuid", balanceuuid)
                        cmd.Parameters.AddWithValue("@serialuuid", serialuuid)
                        cmd.ExecuteNonQuery()

                        ' Only the first element is filled in. The cache update is given this
                        ' receipt's location and the same quantity as the transaction.
                        Dim ohc(1) As ixlavel.onHandCacheList
                        ohc(0).itemuuid = itemuuid
                        ohc(0).qty = itemqty
                        ohc(0).location = WELSALIX3x.locuuid

                        invItem_dll.updateOnHandCache(ohc)

                        If balanceuuid <> "" Then
                            ' CDbl turns the text quantity into a number for the arithmetic. A
                            ' non-numeric itemqty throws here, after the transaction row and the
                            ' cache update have already been written.
                            sql = "update inventoryitem_balance set balance = balance + @itemqty, offline = '2' where balanceuuid = @balanceuuid;"
                            cmd.CommandText = sql
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@itemqty", CDbl(itemqty))
                            cmd.Parameters.AddWithValue("@balanceuuid", balanceuuid)
                            cmd.ExecuteNonQuery()

                            If serialuuid <> "" Then
                                ' A serial-tracked unit is set active again and detached from its
                                ' sale line, so it can be sold again. This happens only when a
                                ' balance was also given.
                                sql = "update inventory_barcode set offline = '2', status='active', dtluuid='' where companyid = @companyid and serialuuid = @serialuuid;"
                                cmd.CommandText = sql
                                cmd.Parameters.Clear()
                                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                                cmd.Parameters.AddWithValue("@serialuuid", serialuuid)
                                cmd.ExecuteNonQuery()
                            End If
                        End If
                    End If
                End If
            Next

            cmd.Connection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds a comma-and-space list of the usercodes whose posuuid matches, from a table shaped
    ''' like the one findServiceByTable returns. Example: two matching rows with A1 and B2 give "A1,
    ''' B2". No match gives "".
    ''' </summary>
    Function findServiceByTableposuuid(ByVal posuuid As String, ByVal dt_serv_by As DataTable) As String
        Dim rtnStr As String = ""
        For Each dr As DataRow In dt_serv_by.Rows
            If dr("posuuid") = posuuid Then
                If rtnStr = "" Then
                    rtnStr = dr("usercode").ToString
                Else
                    rtnStr = rtnStr & ", " & dr("usercode").ToString
                End If
            End If
        Next

        Return rtnStr
    End Function

    ''' <summary>
    ''' Returns one row per serving admin across the listed receipts. The columns stay fixed even
    ''' when the list is empty, so callers can always index them.
    ''' </summary>
    Function findServiceByTable(ByVal posuuidList As String) As DataTable
        Dim rtnDt As New DataTable
        rtnDt.Columns.Add("adminuuid")
        rtnDt.Columns.Add("posuuid")
        rtnDt.Columns.Add("tableno")
        rtnDt.Columns.Add("usercode")
        If posuuidList <> "" Then
            Dim cmd As SqlCommand = getCmd
            cmd.Connection.Open()
            cmd.Parameters.Clear()
            Dim posuuidItems() As String = posuuidList.Split(","c)
            Dim paramNames(posuuidItems.Length - 1) As String
            For i As Integer = 0 To posuuidItems.Length - 1
                Dim itemValue As String = posuuidItems(i).Trim()
                ' Accepts items written as SQL literals: surrounding quotes are stripped and
                ' doubled quotes are collapsed. Example: "'ab''c'" binds as ab'c, while a bare x
                ' binds as x. Each value then goes into its own numbered parameter.
                If itemValue.Length >= 2 AndAlso itemValue.StartsWith("'") AndAlso itemValue.EndsWith("'") Then
                    itemValue = itemValue.Substring(1, itemValue.Length - 2).Replace("''", "'")
                End If
                paramNames(i) = "@posuuid" & i.ToString
                cmd.Parameters.AddWithValue(paramNames(i), itemValue)
            Next
            ' Grouping by adminuuid gives one row per server, with max() choosing a single receipt
            ' and table for that server. Lines with no service record fall into a null-admin
            ' group, which coalesce reports as an empty adminuuid. Service rows whose offline flag
            ' is '3' are excluded.
            cmd.CommandText = "select coalesce(dsb.adminuuid, '') as adminuuid, max(p.posuuid) as posuuid, max(p.tableno) as tableno, coalesce(max(a.usercode), '') AS usercode from pos p left join posdetail pd on pd.posuuid = p.posuuid left join doc_service_by dsb on dsb.posdtluuid = pd.posdetailuuid left join admin a on a.adminuuid = dsb.adminuuid where p.posuuid in (" & String.Join(", ", paramNames) & ") and (dsb.offline != '3' or dsb.offline is null) group by dsb.adminuuid;"
            Dim dr As SqlDataReader = cmd.ExecuteReader
            Do While dr.Read
                ' Each column is turned into a string as the row array is built, so a null tableno
                ' would fail here.
                Dim rowValue() As String = {dr("adminuuid"), dr("posuuid"), dr("tableno"), dr("usercode")}
                rtnDt.Rows.Add(rowValue)
            Loop
            dr.Close()
            cmd.Connection.Close()
        End If
        Return rtnDt
    End Function

    ''' <summary>
    ''' Writes one posdetail_temp row per dictionary entry, with the key as the item and the value
    ''' as the quantity. One command and one connection serve the whole loop.
    ''' </summary>
    Private Sub insertPosDtlTemp(ByVal posuuid As String, ByVal itemlist As Dictionary(Of String, String))
        Dim cmd_pos_dtl_temp As SqlCommand = getCmd
        cmd_pos_dtl_temp.Connection.Open()
        For Each kvp As KeyValuePair(Of String, String) In itemlist
            cmd_pos_dtl_temp.CommandText = "insert into posdetail_temp (itemuuid,itemqty,posuuid,companyid) values (@itemuuid,@itemqty,@posuuid,@companyid)"
            cmd_pos_dtl_temp.Parameters.Clear()
            cmd_pos_dtl_temp.Parameters.AddWithValue("@itemuuid", kvp.Key)
            cmd_pos_dtl_temp.Parameters.AddWithValue("@itemqty", kvp.Value.ToString)
            cmd_pos_dtl_temp.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
            cmd_pos_dtl_temp.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            cmd_pos_dtl_temp.ExecuteNonQuery()
        Next
        cmd_pos_dtl_temp.Connection.Close()
    End Sub

    Sub updateReceiptVoidReturn(ByVal posuuid As String, ByVal voidReturn As String)
        ' Passes the void/return marker to the shared save routine, with fixed values for the
        ' other arguments.
        pos_cls.saveInstallmentAndTableOccupied(posuuid, False, 0, voidReturn, Nothing)
    End Sub

    ''' <summary>
    ''' On a voided receipt, gives the customer back the points spent on the configured redemption
    ''' item. It does this by writing a paid commission-history row per redemption line.
    ''' </summary>
    Sub refundVoidedReceiptredeemPoint(ByVal posuuid As String, Optional ByVal adminuuid As String = Nothing)
        Dim dt_redeem_posdtl As New DataTable
        Dim cmd As SqlCommand = getCmd
        cmd.Connection.Open()
        Dim redeem_item As String = WELSALIX3x.getConfigPara("REDEMPTION_ITEM")
        Dim sql As String = "select p.customeruuid, pd.itemuuid, i.standard_price, pd.price,p.transno from pos p left join posdetail pd on pd.posuuid = p.posuuid left join inventoryitem i on i.itemuuid = pd.itemuuid where p.posuuid = @posuuid and pd.itemuuid = @redeem_item;"
        Dim adp As SqlDataAdapter = getAdp(sql)
        adp.SelectCommand.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@redeem_item", If(redeem_item, ""))
        ' The select runs through a separate adapter. The connection opened on cmd above is used
        ' only for the inserts in the loop.
        adp.Fill(dt_redeem_posdtl)
        For Each dr As DataRow In dt_redeem_posdtl.Rows
            Dim rp As Decimal = dr("price")
            ' Redemption lines carry a negative price. Only such lines on a receipt with a
            ' customer are refunded.
            If dr("customeruuid").ToString <> "" And rp < 0 Then
                Dim affcommuuid As String
                Dim affcommuuid_guid As Guid = Guid.NewGuid
                affcommuuid = affcommuuid_guid.ToString
                Dim custuuid As String = dr("customeruuid").ToString
                ' Converts the price into points with the admin ratio and then makes the result
                ' positive. Example: a price of -5 with a ratio of 10 gives -50, which is stored
                ' as 50 in both amount_given and paidamount.
                Dim rpv As Decimal = Val(dr("price")) * WELSALIXAdmin3x.varRedeemRatio

                If rpv < 0 Then rpv = rpv * -1

                sql = "insert into affiliate_commission_history(affcommuuid, companyid, receiver_uuid, itemuuid, commission, commission_type, comm_source, quantity, price, amount_given, date_obtain, level, calc, amt, refuuid, status, paidamount, remark, giver_uuid, offline) values(@affcommuuid, @companyid, @receiver_uuid, '', '0', '', 'buyer', '1', '0', @amount_given, @date_obtain, '1', '0', '0', @refuuid, 'Paid', @paidamount, @remark, @giver_uuid, '1');"
                cmd.CommandText = sql
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@affcommuuid", affcommuuid)
                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmd.Parameters.AddWithValue("@receiver_uuid", custuuid)
                cmd.Parameters.AddWithValue("@amount_given", rpv.ToString)
                cmd.Parameters.AddWithValue("@date_obtain", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                cmd.Parameters.AddWithValue("@refuuid", If(posuuid, ""))
                cmd.Parameters.AddWithValue("@paidamount", rpv.ToString)
                ' The remark carries the original transaction number, so the refund can be traced
                ' to its receipt.
                cmd.Parameters.AddWithValue("@remark", "Refund from " & dr("transno").ToString)
                cmd.Parameters.AddWithValue("@giver_uuid", If(adminuuid, ""))
                cmd.ExecuteNonQuery()
            End If
        Next
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Releases a temporary shared-table layout once its receipt is paid and moves the receipt onto
    ''' the parent table.
    ''' </summary>
    Sub updateShareTableReceipt(ByVal posuuid As String, ByVal share_layout_id As String, Optional ByVal forceUpdate As Boolean = False)
        Dim layoutCls As New clsLayout3x(generalLayoutFile)
        Dim share_layout_id_toBeRemoved As String = layoutCls.getParentLayoutId(share_layout_id, "tbl")
        ' All three must hold: the layout has a parent, the receipt is paid, and tables clear
        ' automatically unless forceUpdate overrides that setting. Otherwise nothing changes.
        If (share_layout_id_toBeRemoved <> "") And isPaid(posuuid) And ((WELSALIXAdmin3x.varManualClearTable = False) Or forceUpdate) Then
            ' The shared layout is scrapped before the receipt row is repointed. If the update
            ' below fails, the layout is already gone.
            layoutCls.scrappedLayout(share_layout_id, "tbl")

            Dim cmd As SqlCommand = getCmd
            cmd.Connection.Open()
            cmd.CommandText = "Update pos set tableno=@tableno, updatedate=@updatedate where posuuid=@posuuid"
            cmd.Parameters.Clear()
            ' The parent's layout id becomes the receipt's table number.
            cmd.Parameters.AddWithValue("@tableno", share_layout_id_toBeRemoved)
            cmd.Parameters.AddWithValue("@updatedate", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()

            ' The move is logged with the parent table id after the database update.
            pos_cls.savePosLayoutLog(posuuid, share_layout_id_toBeRemoved)
        End If
    End Sub

End Class
