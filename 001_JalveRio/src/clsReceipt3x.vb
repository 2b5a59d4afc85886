' Reads the current receipt number when constructed and puts the stock from a voided receipt back
' into inventory. return_all_item first copies the receipt's detail lines into a DataTable. For
' each line it then picks one of four paths: batch/FIFO lots, serial numbers, plain items, or
' negative-quantity lines. Each path writes inventoryitem_transaction rows and adds on-hand deltas
' to a local cache array, which is pushed once after the loop. One SqlCommand and its connection
' are reused across every path, so each reader on it must be closed before the next statement runs
' on it.
Imports System.Data.SqlClient
Imports ixlavel
Imports Zen.Barcode
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Drawing
Imports System.Drawing.Printing

Imports System.Management

Partial Public Class clsReceipt3x
    ''' <summary>
    ''' Set by the constructor from pos_transno. If the constructor exits early or no row comes
    ''' back, it stays Nothing.
    ''' </summary>
    Public currentReceiptNo As String
    Dim peekableReader As clsPeakableStream
    ''' <summary>
    ''' Field initializers run before the constructor body, so this object is built even when the
    ''' constructor exits early below.
    ''' </summary>
    Dim tax_cls As New clsTax(db_conn, WELSALIXAdmin3x.varDecimalAllowed)
    Dim bdf As Code128BarcodeDraw = BarcodeDrawFactory.Code128WithChecksum
    Dim barcodeImg As Image
    Private WithEvents printDoc As Printing.PrintDocument
    Sub New(ByVal ReceiptNoFilePath As String, ByVal sqliteFilePath As String)

        ' VB's And/Or do not short-circuit, so checkClientServer() is called on every
        ' construction, even outside client-server mode. The read is skipped only in client-server
        ' mode when the server IP is empty or that check returns False.
        If ((WELSALIXAdmin3x.varSystemDatabaseType = "clientserver") And (WELSALIXAdmin3x.varServerIP = "" Or checkClientServer() = False)) Then
            Exit Sub
        End If

        Try
            Dim cmd As SqlCommand = getCmd()
            cmd.Connection.Open()

            Dim reader As SqlDataReader

            cmd.CommandText = "select receipt_no from pos_transno"
            reader = cmd.ExecuteReader

            ' Every row overwrites both fields, so with several rows the last one read wins. With
            ' no rows, both keep their earlier values.
            While reader.Read
                runningReceiptNo = reader("receipt_no")
                currentReceiptNo = reader("receipt_no")
            End While

            reader.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            ' Errors are shown in a top-most message box and not rethrown, so construction still
            ' completes and the receipt number may be unset.
            WelsalixOnline.clsTopMostMessageBox.Show("", ex.Message, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Puts every line of receipt posuuid back into stock at WELSALIX3x.locuuid. It logs one
    ''' inventoryitem_transaction per lot, serial or plain line, then pushes the accumulated on-hand
    ''' deltas once at the end.
    ''' </summary>
    Function return_all_item(ByVal posuuid As String, Optional voidDate As Date = Nothing, Optional extraDesc As String = "") As Boolean
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()

        ' The left joins keep detail lines whose item, unit or category row is missing. For such
        ' lines serial_ctrl comes back as DBNull, which becomes "" below and sends the line down
        ' the plain path.
        Dim sqlstr As String = "Select i.itemcode, i.itemdesc,i.categoryuuid,c.category, posdetail.remark, posdetail.itemqty, posdetail.price, posdetail.itemuuid, i.mfgcode,i.physicalcheck,i.serial_ctrl, posdetail.unituuid, i.display, posdetail.serialno, posdetail.discount, u.unitname, c.instruction, c.voucher, posdetail.posdetailuuid, ext.adminuuid, posdetail.transno From posdetail Left Join inventoryitem i On posdetail.itemuuid = i.itemuuid Left Join unit u On posdetail.unituuid = u.unituuid Left Join itemcategory c On i.categoryuuid = c.categoryuuid Left Join pos_detail_ext ext On posdetail.posdetailuuid = ext.posdtluuid  Where posdetail.posuuid = @posuuid"

        cmd.CommandText = sqlstr
        cmd.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
        Dim reader As SqlDataReader = cmd.ExecuteReader

        ' The rows are copied out so the reader can be closed before cmd is reused. A connection
        ' cannot run another command while a reader on it is still open.
        Dim posDtlDt As New DataTable
        posDtlDt.Columns.Add("itemuuid")
        posDtlDt.Columns.Add("itemqty")
        posDtlDt.Columns.Add("posdetailuuid")
        posDtlDt.Columns.Add("serial_ctrl")
        posDtlDt.Columns.Add("transno")

        While reader.Read
            ' ToString turns DBNull into "", so every stored column is a non-null string.
            Dim drow As String() = {reader("itemuuid").ToString, reader("itemqty").ToString, reader("posdetailuuid").ToString, reader("serial_ctrl").ToString, reader("transno").ToString}
            Dim dr As String()
            dr = drow
            posDtlDt.Rows.Add(dr)
        End While
        reader.Close()

        Dim useReceiptVoidDate As Boolean = inventory3x_cls.isUsingSerial(posuuid)

        Dim itemuuid, itemqty, posdtluuid, serial_ctrl, transno, balanceuuid, posdetailuuid, transactionuuid, boTransNo, sqlTrx As String
        ' This is the date stamped on every transaction written by this call. The optional
        ' voidDate defaults to Nothing, which is Date.MinValue (year 1), so the current time is
        ' used. A voidDate after 2010, for example 2015-03-01 10:00, replaces it.
        Dim dayNow As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")

        If voidDate.Year > 2010 Then
            dayNow = voidDate.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        ' Starts as Nothing. Each appendOnHandCache call returns the updated array, which must be
        ' assigned back.
        Dim invOnHandCache() As onHandCacheList = Nothing

        ' The suffix is joined after transno and a space. With transno "R100" and extraDesc "x",
        ' the description reads "Item returned from voided receipt R100  - x".
        If extraDesc <> "" Then
            extraDesc = " - " & extraDesc
        End If

        For i As Integer = 0 To posDtlDt.Rows.Count - 1
            boTransNo = Guid.NewGuid.ToString
            posdetailuuid = Now.ToString("yyyy-MM-dd HH:mm:ss")
            itemuuid = posDtlDt.Rows(i).Item("itemuuid").ToString
            itemqty = posDtlDt.Rows(i).Item("itemqty").ToString
            posdtluuid = posDtlDt.Rows(i).Item("posdetailuuid").ToString
            serial_ctrl = posDtlDt.Rows(i).Item("serial_ctrl").ToString
            transno = posDtlDt.Rows(i).Item("transno").ToString

            Dim costType As String

            ' Val reads the leading number of the string. A line whose quantity is 0 or
            ' non-numeric matches neither branch and is skipped completely.
            If Val(itemqty) > 0 Then
                costType = inventory3x_cls.getCostType(itemuuid, WELSALIX3x.locuuid)
                ''? check for cost-type
                If costType = "Average Cost" Then
                    ' The average cost is adjusted with the item's current unit cost times the
                    ' returned quantity, before any stock is written back.
                    inventory3x_cls.updateAVGCost(itemuuid, CDec(inventory3x_cls.getItemCost(itemuuid)) * CDec(itemqty), CDbl(itemqty))
                End If

                sqlTrx = ""
                Dim batchCheck As String = inventory3x_cls.getItemBatchFifo(itemuuid)
                ''? serial ctrl = 0 and (batchCheck is not Ignore or Blank)
                If batchCheck <> "Ignore" And batchCheck <> "" And serial_ctrl = "0" Then

                    ' Finds the sale-side transactions for this exact receipt line that were tied
                    ' to a lot balance, skipping rows whose offline flag is '3'.
                    Dim strSQL As String = "select it.balanceuuid, it.itemqty, coalesce(ib.initialqty, 0) as initialqty, coalesce(ib.itemcost, 0) as itemcost from inventoryitem_transaction it left join inventoryitem_balance ib on ib.balanceuuid = it.balanceuuid where it.refuuid = @posuuid and it.refuuid1 = @posdtluuid and it.balanceuuid != '' and (it.offline is null or it.offline != '3');"
                    Dim adp As SqlDataAdapter = getAdp(strSQL)
                    adp.SelectCommand.Parameters.AddWithValue("@posuuid", If(posuuid, ""))
                    adp.SelectCommand.Parameters.AddWithValue("@posdtluuid", posdtluuid)
                    Dim dt As New DataTable
                    adp.Fill(dt)
                    Dim totalQty As Double = 0.0
                    For Each dr In dt.Rows
                        totalQty += Val(dr("itemqty").ToString)
                    Next
                    ' Sale transactions hold negative quantities, so the sum is negated. For
                    ' example, 5 sold from two lots as -3 and -2 gives -5, which becomes 5.
                    totalQty = totalQty * -1

                    ' The lots are reversed automatically only when their quantities add up to the
                    ' line quantity. No matching rows (total 0) or a partial match falls to the
                    ' manual lot choice.
                    If Val(itemqty) = totalQty Then

                        For Each dr In dt.Rows
                            balanceuuid = dr("balanceuuid").ToString
                            ' Each lot gets back exactly what was taken from it: -3 * -1 adds 3 to
                            ' that balance.
                            sqlTrx = "update inventoryitem_balance set balance = balance + " & (dr("itemqty") * -1).ToString & ", offline = '2' where balanceuuid = @balanceuuid;"
                            cmd.CommandText = sqlTrx
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@balanceuuid", balanceuuid)
                            cmd.ExecuteNonQuery()
                            transactionuuid = Guid.NewGuid.ToString
                            sqlTrx = "Insert into inventoryitem_transaction (transactionuuid, customeruuid, locuuid, balanceuuid, itemuuid, priceuuid, itemqty, currentqty, transactiondate, companyid, itemprice, description, currency, refuuid, refuuid1, refuuid2, refuuid3, vendoruuid, offline) values (@transactionuuid,'',@locuuid,@balanceuuid,@itemuuid,'',@itemqty,'0',@transactiondate,@companyid,@itemprice,@description,'',@refuuid,@refuuid1,'','','',1);"
                            cmd.CommandText = sqlTrx
                            cmd.Parameters.Clear()
                            cmd.Parameters.AddWithValue("@transactionuuid", transactionuuid)
                            cmd.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
                            cmd.Parameters.AddWithValue("@balanceuuid", balanceuuid)
                            cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                            cmd.Parameters.AddWithValue("@itemqty", (dr("itemqty") * -1).ToString)
                            cmd.Parameters.AddWithValue("@transactiondate", dayNow)
                            cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                            ' The lot's unit cost times the returned quantity. For example,
                            ' itemcost 100 over initialqty 10, with itemqty -3, gives 10 * -3 * -1
                            ' = 30.
                            cmd.Parameters.AddWithValue("@itemprice", (dr("itemcost") / dr("initialqty") * dr("itemqty") * -1).ToString)
                            cmd.Parameters.AddWithValue("@description", "Item returned from voided receipt " & transno & " " & extraDesc)
                            cmd.Parameters.AddWithValue("@refuuid", If(posuuid, ""))
                            cmd.Parameters.AddWithValue("@refuuid1", posdtluuid)
                            cmd.ExecuteNonQuery()
                            ' One on-hand delta is added per lot, so the cache total equals the
                            ' line quantity.
                            invOnHandCache = invItem_dll.appendOnHandCache(invOnHandCache, itemuuid, (dr("itemqty") * -1).ToString, WELSALIX3x.locuuid)
                        Next

                    Else ' no inventoryitem_transaction - ask user to choose

                        ' The dialog's shared instance takes the item and quantity before
                        ' ShowDialog and is read for the chosen balanceuuid after it closes. A
                        ' Nothing choice is stored as "".
                        frmBatchReturn.itemuuid = itemuuid
                        frmBatchReturn.itemQty = Val(itemqty)
                        frmBatchReturn.ShowDialog()
                        Dim tmpBalanceUUID As String = frmBatchReturn.balanceuuid
                        transactionuuid = Guid.NewGuid.ToString
                        sqlTrx = "Insert into inventoryitem_transaction (transactionuuid, customeruuid, locuuid, balanceuuid, itemuuid, priceuuid, itemqty, currentqty, transactiondate, companyid, itemprice, description, currency, refuuid, refuuid1, refuuid2, refuuid3, vendoruuid, offline) values (@transactionuuid,'',@locuuid,@balanceuuid,@itemuuid,'',@itemqty,'0',@transactiondate,@companyid,@itemprice,@description,'',@refuuid,@refuuid1,'','','',1);"
                        cmd.CommandText = sqlTrx
                        cmd.Parameters.Clear()
                        cmd.Parameters.AddWithValue("@transactionuuid", transactionuuid)
                        cmd.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
                        cmd.Parameters.AddWithValue("@balanceuuid", If(tmpBalanceUUID, ""))
                        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                        cmd.Parameters.AddWithValue("@itemqty", itemqty)
                        cmd.Parameters.AddWithValue("@transactiondate", dayNow)
                        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                        ' Costed at the item's current cost times the line quantity, since no
                        ' original lot cost is known on this path.
                        cmd.Parameters.AddWithValue("@itemprice", (inventory3x_cls.getItemCost(itemuuid) * Val(itemqty)).ToString)
                        cmd.Parameters.AddWithValue("@description", "Item returned from voided receipt " & transno & " " & extraDesc)
                        cmd.Parameters.AddWithValue("@refuuid", If(posuuid, ""))
                        cmd.Parameters.AddWithValue("@refuuid1", posdtluuid)
                        cmd.ExecuteNonQuery()
                        invOnHandCache = invItem_dll.appendOnHandCache(invOnHandCache, itemuuid, itemqty, WELSALIX3x.locuuid)

                    End If

                ElseIf serial_ctrl = "1" Then
                    ' A second connection is needed because readerSerial keeps cmd's connection
                    ' busy while each serial's rows are written.
                    Dim serialcmd As SqlCommand = getCmd()
                    serialcmd.Connection.Open()

                    Dim balUUID As String = ""
                    Dim serialuuid As String = ""

                    ' Selects every serial that was linked to this receipt line when it was sold.
                    cmd.CommandText = "select serialuuid, itemuuid, serial, pin, imei, convert(nvarchar(50), mfg_expirydate, 20) as mfg_expirydate, mfgcode, status, insertion_date, companyid, recvuuid, serialuuid, convert(nvarchar(50), expirydate, 20) as expirydate, convert(nvarchar(50), activedate, 20) as activedate, convert(nvarchar(50), waranty_expirydate, 20) as waranty_expirydate, offline, balanceuuid from inventory_barcode where dtluuid = @dtluuid;"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@dtluuid", posdtluuid)
                    Dim readerSerial As SqlDataReader = cmd.ExecuteReader

                    While readerSerial.Read
                        balUUID = readerSerial("balanceuuid").ToString
                        serialuuid = readerSerial("serialuuid").ToString

                        transactionuuid = Guid.NewGuid.ToString
                        ' Each serial is one unit, so the quantity is the literal '1', and
                        ' refuuid2 records which serial came back.
                        sqlTrx = "Insert into inventoryitem_transaction (transactionuuid, customeruuid, locuuid, balanceuuid, itemuuid, priceuuid, itemqty, currentqty, transactiondate, companyid, itemprice, description, currency, refuuid, refuuid1, refuuid2, refuuid3, vendoruuid, offline) values (@transactionuuid,'',@locuuid,@balanceuuid,@itemuuid,'','1','0',@transactiondate,@companyid,@itemprice,@description,'',@refuuid,@refuuid1,@refuuid2,'','',1);"
                        serialcmd.CommandText = sqlTrx
                        serialcmd.Parameters.Clear()
                        serialcmd.Parameters.AddWithValue("@transactionuuid", transactionuuid)
                        serialcmd.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
                        serialcmd.Parameters.AddWithValue("@balanceuuid", balUUID)
                        serialcmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                        serialcmd.Parameters.AddWithValue("@transactiondate", dayNow)
                        serialcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                        serialcmd.Parameters.AddWithValue("@itemprice", inventory3x_cls.getItemCost(itemuuid).ToString)
                        serialcmd.Parameters.AddWithValue("@description", "Item returned from voided receipt " & transno & " " & extraDesc)
                        serialcmd.Parameters.AddWithValue("@refuuid", If(posuuid, ""))
                        serialcmd.Parameters.AddWithValue("@refuuid1", posdtluuid)
                        serialcmd.Parameters.AddWithValue("@refuuid2", serialuuid)
                        serialcmd.ExecuteNonQuery()

                        invOnHandCache = invItem_dll.appendOnHandCache(invOnHandCache, itemuuid, "1", WELSALIX3x.locuuid)

                        ' The serial's own lot balance goes up by one, matching the +1 cache delta
                        ' above.
                        serialcmd.CommandText = "update inventoryitem_balance set balance = balance + 1, offline = '2' where balanceuuid = @balanceuuid;"
                        serialcmd.Parameters.Clear()
                        serialcmd.Parameters.AddWithValue("@balanceuuid", balUUID)
                        serialcmd.ExecuteNonQuery()

                    End While
                    readerSerial.Close()

                    ' This runs only after readerSerial is closed, which frees cmd again. The
                    ' returned serials are set to 'active' and unlinked from the line.
                    cmd.CommandText = "update inventory_barcode set status = 'active', dtluuid = '' where dtluuid = @dtluuid and itemuuid = @itemuuid;"
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@dtluuid", posdtluuid)
                    cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                    cmd.ExecuteNonQuery()
                    serialcmd.Connection.Close()

                Else
                    ' For items without lot or serial control, the transaction has an empty
                    ' balanceuuid and the full line quantity.
                    transactionuuid = Guid.NewGuid.ToString
                    sqlTrx = "Insert into inventoryitem_transaction (transactionuuid, customeruuid, locuuid, balanceuuid, itemuuid, priceuuid, itemqty, currentqty, transactiondate, companyid, itemprice, description, currency, refuuid, refuuid1, refuuid2, refuuid3, vendoruuid, offline) values (@transactionuuid,'',@locuuid,'',@itemuuid,'',@itemqty,'0',@transactiondate,@companyid,@itemprice,@description,'',@refuuid,@refuuid1,'','','',1);"
                    cmd.CommandText = sqlTrx
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@transactionuuid", transactionuuid)
                    cmd.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
                    cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                    cmd.Parameters.AddWithValue("@itemqty", itemqty)
                    cmd.Parameters.AddWithValue("@transactiondate", dayNow)
                    cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                    cmd.Parameters.AddWithValue("@itemprice", (inventory3x_cls.getItemCost(itemuuid) * Val(itemqty)).ToString)
                    cmd.Parameters.AddWithValue("@description", "Item returned from voided receipt " & transno & " " & extraDesc)
                    cmd.Parameters.AddWithValue("@refuuid", If(posuuid, ""))
                    cmd.Parameters.AddWithValue("@refuuid1", posdtluuid)
                    cmd.ExecuteNonQuery()

                    invOnHandCache = invItem_dll.appendOnHandCache(invOnHandCache, itemuuid, itemqty, WELSALIX3x.locuuid)
                End If

            ElseIf Val(itemqty) < 0 Then
                transactionuuid = Guid.NewGuid.ToString
                sqlTrx = "Insert into inventoryitem_transaction (transactionuuid, customeruuid, locuuid, balanceuuid, itemuuid, priceuuid, itemqty, currentqty, transactiondate, companyid, itemprice, description, currency, refuuid, refuuid1, refuuid2, refuuid3, vendoruuid, offline) values (@transactionuuid,'',@locuuid,'',@itemuuid,'',@itemqty,'0',@transactiondate,@companyid,@itemprice,'','',@refuuid,@refuuid1,'','','',1);"
                cmd.CommandText = sqlTrx
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@transactionuuid", transactionuuid)
                cmd.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
                cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                cmd.Parameters.AddWithValue("@itemqty", itemqty)
                cmd.Parameters.AddWithValue("@transactiondate", dayNow)
                cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
                cmd.Parameters.AddWithValue("@itemprice", (inventory3x_cls.getItemCost(itemuuid) * Val(itemqty) * -1).ToString)
                cmd.Parameters.AddWithValue("@refuuid", If(posuuid, ""))
                cmd.Parameters.AddWithValue("@refuuid1", posdtluuid)
                cmd.ExecuteNonQuery()

                invOnHandCache = invItem_dll.appendOnHandCache(invOnHandCache, itemuuid, itemqty, WELSALIX3x.locuuid)
            End If
        Next

        ' The main connection is closed before the cache push, which is not given cmd.
        cmd.Connection.Close()

        ' The cache is pushed once, and only when at least one delta was added. A receipt whose
        ' lines were all skipped changes no on-hand figures.
        If Not invOnHandCache Is Nothing Then
            If invOnHandCache.Length > 0 Then
                invItem_dll.updateOnHandCache(invOnHandCache)
            End If
        End If

        ' There is no Try block, so a database error propagates to the caller. Reaching this line
        ' always returns True.
        Return True
    End Function


End Class
