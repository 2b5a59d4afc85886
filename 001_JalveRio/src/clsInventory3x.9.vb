' Records stock receipts and answers item, cost and category lookups against SQL Server tables,
' using commands obtained from getCmd. Each method opens its own connection, runs its statements
' one after another and closes it, so calls share no state except the gh counter and session
' values such as WELSALIX3x. A receipt goes through receiveItem, which may first refresh the
' item's average cost, then writes a receive row, a balance row and a transaction row linked by
' new GUIDs, and finally updates the on-hand cache. receiveItemSerial takes a receive key and
' balance key, such as those receiveItem returns by reference, and attaches a serial row to them.
' modiFixCost and modiAVGCost rewrite the stored costs of an existing balance, and rows marked
' offline 3 are treated as removed by several of the lookups.
Imports JalveRio.modGlobals

Partial Public Class clsInventory3x

    ''' <summary>
    ''' Recursion depth counter for getCategoryRecurruuid, kept in the instance so nested calls can
    ''' see it; every return path of that method sets it back to 0.
    ''' </summary>
    Private gh As Integer

    ''' <summary>
    ''' Writes one receipt as three inserts (invreceive2, inventoryitem_balance,
    ''' inventoryitem_transaction) and returns the new receive and balance keys through the ByRef
    ''' recvuuid and baluuid. A Date argument counts as supplied only when its year is after 2000,
    ''' so Nothing (year 1) falls back to the current time or to the 1900 placeholder.
    ''' </summary>
    Public Function receiveItem(ByVal itemuuid As String, ByVal locuuid As String, ByVal qtyReceive As Double, Optional convertcostReceive As Double = 0, Optional ByVal desc As String = "", Optional mfgExpiryDate As Date = Nothing, Optional customExpiryDate As Date = Nothing, Optional ByRef recvuuid As String = "", Optional ByVal refuuid As String = "", Optional ByRef baluuid As String = "", Optional ByVal vendoruuid As String = "", Optional manualReceiveDate As Date = Nothing, Optional receiveTax As Double = 0, Optional pouuid As String = "", Optional ByVal invpodetailuuid As String = "", Optional douuid As String = "", Optional dono As String = "", Optional ByVal dodate As Date = Nothing, Optional ByVal invoiceuuid As String = "", Optional ByVal invoiceno As String = "", Optional ByVal invoicedate As Date = Nothing, Optional ByVal cnuuid As String = "", Optional ByVal cnno As String = "", Optional ByVal cndate As Date = Nothing, Optional refuuid1 As String = "") As Boolean
        Dim nowdate As String
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()
        ' recvuuid gets a new GUID before validation runs, so the caller's variable is overwritten
        ' even when the method returns False.
        recvuuid = Guid.NewGuid.ToString()

        nowdate = DateAndTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        If manualReceiveDate.Year > 2000 Then
            nowdate = manualReceiveDate.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        ' An empty item or location, or a negative quantity, returns False before any cost or row
        ' is written; a zero quantity is accepted and recorded.
        If itemuuid = "" Then
            Return False
        End If

        If locuuid = "" Then
            Return False
        End If
        If qtyReceive < 0 Then
            Return False
        End If

        ' Only the "Average Cost" type triggers the recompute, and it runs before this receipt's
        ' rows exist. The cost goes through ToString and is converted back to the Decimal
        ' parameter of updateAVGCost.
        Dim costtype As String = inventory3x_cls.getCostType(itemuuid, locuuid)
        If costtype = "Average Cost" Then
            inventory3x_cls.updateAVGCost(itemuuid, convertcostReceive.ToString(), qtyReceive)
        End If

        Dim command2 As SqlClient.SqlCommand
        Dim balanceCMD As String
        Dim transactionCMD As String

        Dim balanceuuid As String
        Dim transactionuuid As String

        ' Unlike the other date strings, the two expiry strings have no time part and no zero
        ' padding of month or day.
        Dim manual_expiry_date As String = "1900-01-01 00:00:00"
        If mfgExpiryDate.Year > 2000 Then
            manual_expiry_date = mfgExpiryDate.Year.ToString & "-" & mfgExpiryDate.Month.ToString & "-" & mfgExpiryDate.Day.ToString
        End If

        Dim customexpirydatestr As String
        customexpirydatestr = "1900-01-01 00:00:00"
        If customExpiryDate.Year > 2000 Then
            customexpirydatestr = customExpiryDate.Year.ToString & "-" & customExpiryDate.Month.ToString & "-" & customExpiryDate.Day.ToString
        End If

        ' The delivery order, invoice and credit note dates use the same rule: a year after 2000
        ' is formatted in full, otherwise the 1900 placeholder is stored.
        Dim dodatestr As String = ""
        If dodate.Year > 2000 Then
            dodatestr = dodate.ToString("yyyy-MM-dd HH:mm:ss")
        Else
            dodatestr = "1900-01-01 00:00:00"
        End If

        Dim invoicedatestr As String = ""
        If invoicedate.Year > 2000 Then
            invoicedatestr = invoicedate.ToString("yyyy-MM-dd HH:mm:ss")
        Else
            invoicedatestr = "1900-01-01 00:00:00"
        End If

        Dim cndatestr As String = ""
        If cndate.Year > 2000 Then
            cndatestr = cndate.ToString("yyyy-MM-dd HH:mm:ss")
        Else
            cndatestr = "1900-01-01 00:00:00"
        End If

        command2 = command
        ' The receive row stores the quantity and cost inline with itemqtyused 0, a blank
        ' vendoruuid and offline '1'. recnotes takes desc before it is defaulted to "RECEIVE"
        ' below, so an empty desc stays empty here.
        command2.CommandText = "INSERT INTO invreceive2 (receiveuuid, companyid, vendoruuid, itemuuid, datereceive, track, locuuid, itemqty, receiveunconvertunituuid, receiveunconvertqty, receiveunconvertcostunit, receiveunconvertcost, itemqtyused, recnotes, itemcost, insertby, pouuid, invpodetailuuid, douuid, dono, dodate, invoiceuuid, invoiceno, invoicedate, cnuuid, cnno, cndate, offline) VALUES (@receiveuuid, @companyid, '', @itemuuid, @datereceive, '', @locuuid, '" & qtyReceive.ToString & "', '', '0', '', '0', '0', '" & modGlobals.qualifySQL(desc) & "', " & convertcostReceive.ToString & ", @insertby, @pouuid, @invpodetailuuid, @douuid, @dono, @dodate, @invoiceuuid, @invoiceno, @invoicedate, @cnuuid, @cnno, @cndate, '1');"
        command2.Parameters.Clear()
        command2.Parameters.AddWithValue("@receiveuuid", recvuuid)
        command2.Parameters.AddWithValue("@companyid", If(companyid, ""))
        command2.Parameters.AddWithValue("@itemuuid", itemuuid)
        command2.Parameters.AddWithValue("@datereceive", nowdate)
        command2.Parameters.AddWithValue("@locuuid", locuuid)
        command2.Parameters.AddWithValue("@insertby", If(currentadminid, ""))
        command2.Parameters.AddWithValue("@pouuid", If(pouuid, ""))
        command2.Parameters.AddWithValue("@invpodetailuuid", If(invpodetailuuid, ""))
        command2.Parameters.AddWithValue("@douuid", If(douuid, ""))
        command2.Parameters.AddWithValue("@dono", If(dono, ""))
        command2.Parameters.AddWithValue("@dodate", dodatestr)
        command2.Parameters.AddWithValue("@invoiceuuid", If(invoiceuuid, ""))
        command2.Parameters.AddWithValue("@invoiceno", If(invoiceno, ""))
        command2.Parameters.AddWithValue("@invoicedate", invoicedatestr)
        command2.Parameters.AddWithValue("@cnuuid", If(cnuuid, ""))
        command2.Parameters.AddWithValue("@cnno", If(cnno, ""))
        command2.Parameters.AddWithValue("@cndate", cndatestr)

        command2.ExecuteNonQuery()

        ' baluuid is set only after the receive insert has succeeded, so after an exception the
        ' caller's variable keeps its old value.
        balanceuuid = Guid.NewGuid().ToString()
        baluuid = balanceuuid
        ' The new balance begins with initialqty and balance both equal to the received quantity
        ' and balance_usage 0. The same nowdate fills both datereceive and creation_date.
        balanceCMD = "INSERT INTO inventoryitem_balance (balanceuuid,receiveuuid,locuuid,itemuuid,initialqty,balance,balance_usage,itemcost,companyid,datereceive,vendoruuid,priceuuid,mfg_expiry_date,expiry_date,creation_date,receive_tax,offline) values (@balanceuuid,@receiveuuid,@locuuid,@itemuuid,'" & qtyReceive.ToString & "','" & qtyReceive.ToString & "','0','" & convertcostReceive.ToString & "',@companyid,@nowdate,@vendoruuid,'',@mfg_expiry_date,@expiry_date, @nowdate,'" & receiveTax & "','1')"
        command.CommandText = balanceCMD
        command.Parameters.Clear()
        command.Parameters.AddWithValue("@balanceuuid", balanceuuid)
        command.Parameters.AddWithValue("@receiveuuid", recvuuid)
        command.Parameters.AddWithValue("@locuuid", locuuid)
        command.Parameters.AddWithValue("@itemuuid", itemuuid)
        command.Parameters.AddWithValue("@companyid", If(companyid, ""))
        command.Parameters.AddWithValue("@nowdate", nowdate)
        command.Parameters.AddWithValue("@vendoruuid", If(vendoruuid, ""))
        command.Parameters.AddWithValue("@mfg_expiry_date", manual_expiry_date)
        command.Parameters.AddWithValue("@expiry_date", customexpirydatestr)
        command.ExecuteNonQuery()

        transactionuuid = Guid.NewGuid().ToString()
        ' The "RECEIVE" default applies only to the transaction row written next.
        If desc = "" Then
            desc = "RECEIVE"
        End If
        ' refuuid is bound to recvuuid, which ties the transaction to its receive row; refuuid1
        ' passes through from the caller.
        transactionCMD = "Insert into inventoryitem_transaction (transactionuuid,itemuuid,itemqty,itemprice,itemid,balanceuuid,description,refuuid,companyid,transactiondate,locuuid,vendoruuid,refuuid1,offline) values (@transactionuuid,@itemuuid,'" & qtyReceive.ToString & "','" & convertcostReceive.ToString & "','0',@balanceuuid,'" & modGlobals.qualifySQL(desc) & "',@refuuid,@companyid,@nowdate,@locuuid,@vendoruuid,@refuuid1,'1')"
        command.CommandText = transactionCMD
        command.Parameters.Clear()
        command.Parameters.AddWithValue("@transactionuuid", transactionuuid)
        command.Parameters.AddWithValue("@itemuuid", itemuuid)
        command.Parameters.AddWithValue("@balanceuuid", balanceuuid)
        command.Parameters.AddWithValue("@refuuid", recvuuid)
        ' Unlike the other two inserts, the transaction row takes its company from
        ' WELSALIX3x.companyid.
        command.Parameters.AddWithValue("@companyid", If(modGlobals.WELSALIX3x.companyid, ""))
        command.Parameters.AddWithValue("@nowdate", nowdate)
        command.Parameters.AddWithValue("@locuuid", locuuid)
        command.Parameters.AddWithValue("@vendoruuid", If(vendoruuid, ""))
        command.Parameters.AddWithValue("@refuuid1", If(refuuid1, ""))
        command.ExecuteNonQuery()

        'Insert high speed onhand cache-updateOnHACache
        Dim onhandcache(1) As ixlavel.onHandCacheList
        ' The cache array has two elements and only the first is filled; its location comes from
        ' WELSALIX3x.locuuid, not from the locuuid argument.
        onhandcache(0).itemuuid = itemuuid
        onhandcache(0).qty = qtyReceive
        onhandcache(0).location = WELSALIX3x.locuuid

        invItem_dll.updateOnHandCache(onhandcache)

        ' The three inserts run as separate statements, so if a later one throws, the earlier rows
        ' stay written and the connection is not closed here.
        command.Connection.Close()
        Return True

    End Function

    ''' <summary>
    ''' Inserts one inventory_barcode row with status "active" for a receipt and balance and returns
    ''' True once the insert completes. Date text is normalised first so that the DateTime
    ''' parameters receive either a formatted value or the 1900 placeholder.
    ''' </summary>
    Public Function receiveItemSerial(ByVal itemuuid As String, ByVal recvuuid As String, Optional serial As String = "", Optional pin As String = "", Optional imei As String = "", Optional mfg_expirydate As String = "", Optional expirydate As String = "", Optional mfgcode As String = "", Optional activedate As String = "", Optional waranty_expirydate As String = "", Optional baluuid As String = "", Optional manualReceiveDate As Date = Nothing) As Boolean
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim nowdate As String = DateAndTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        If manualReceiveDate.Year > 2000 Then
            nowdate = manualReceiveDate.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        ' Only the expiry date goes through parseDate; the other three dates are handled by the
        ' Try blocks below.
        expirydate = parseDate(expirydate.ToString.Replace("'", ""), "yyyy-MM-dd")
        Dim outDate As Date
        ' When TryParse fails it leaves outDate at Date.MinValue (year 1), so empty or unparsable
        ' text becomes the placeholder. An argument passed as Nothing throws at ToString, and the
        ' Catch maps it to the placeholder as well. outDate is reused for each of the three dates,
        ' but each TryParse overwrites it.
        Try
            Date.TryParse(mfg_expirydate.ToString.Replace("'", ""), outDate)
            If outDate.Year < 1900 Then
                mfg_expirydate = "1900-01-01 00:00:00"
            Else
                mfg_expirydate = outDate.ToString("yyyy-MM-dd HH:mm:ss")
            End If
        Catch ex As Exception
            mfg_expirydate = "1900-01-01 00:00:00"
        End Try
        Try
            Date.TryParse(activedate.ToString.Replace("'", ""), outDate)
            If outDate.Year < 1900 Then
                activedate = "1900-01-01 00:00:00"
            Else
                activedate = outDate.ToString("yyyy-MM-dd HH:mm:ss")
            End If
        Catch ex As Exception
            activedate = "1900-01-01 00:00:00"
        End Try
        Try
            Date.TryParse(waranty_expirydate.ToString.Replace("'", ""), outDate)
            If outDate.Year < 1900 Then
                waranty_expirydate = "1900-01-01 00:00:00"
            Else
                waranty_expirydate = outDate.ToString("yyyy-MM-dd HH:mm:ss")
            End If
        Catch ex As Exception
            waranty_expirydate = "1900-01-01 00:00:00"
        End Try

        Dim serialuuid As String = Guid.NewGuid.ToString()
        command.CommandText = "INSERT into inventory_barcode(itemuuid,serial,pin,imei,mfg_expirydate,mfgcode,status,insertion_date,companyid,recvuuid,serialuuid,expirydate,activedate,waranty_expirydate,offline,balanceuuid) " _
            & " values(@itemuuid,@serial,@pin,@imei,@mfg_expirydate,@mfgcode,@status,@insertion_date,@companyid,@recvuuid,@serialuuid,@expirydate,@activedate,@waranty_expirydate,@offline,@balanceuuid)"
        command.Parameters.Clear()
        ' All parameters are declared with a type, and NVarChar ones with a size, before Prepare,
        ' which requires that on a prepared SqlCommand. Values are bound by name afterwards.
        ixlavel.tsql_mysql.t_my_param(command, "@itemuuid", SqlDbType.NVarChar, 50)
        ixlavel.tsql_mysql.t_my_param(command, "@serial", SqlDbType.NVarChar, 50)
        ixlavel.tsql_mysql.t_my_param(command, "@pin", SqlDbType.NVarChar, 50)
        ixlavel.tsql_mysql.t_my_param(command, "@imei", SqlDbType.NVarChar, 50)
        ixlavel.tsql_mysql.t_my_param(command, "@mfg_expirydate", SqlDbType.DateTime, 0)
        ixlavel.tsql_mysql.t_my_param(command, "@mfgcode", SqlDbType.NVarChar, 50)
        ixlavel.tsql_mysql.t_my_param(command, "@status", SqlDbType.NVarChar, 20)
        ixlavel.tsql_mysql.t_my_param(command, "@insertion_date", SqlDbType.DateTime, 0)
        ixlavel.tsql_mysql.t_my_param(command, "@companyid", SqlDbType.Int, 0)
        ixlavel.tsql_mysql.t_my_param(command, "@recvuuid", SqlDbType.NVarChar, 40)
        ixlavel.tsql_mysql.t_my_param(command, "@serialuuid", SqlDbType.NVarChar, 40)
        ixlavel.tsql_mysql.t_my_param(command, "@expirydate", SqlDbType.DateTime, 0)
        ixlavel.tsql_mysql.t_my_param(command, "@activedate", SqlDbType.DateTime, 0)
        ixlavel.tsql_mysql.t_my_param(command, "@waranty_expirydate", SqlDbType.DateTime, 0)
        ixlavel.tsql_mysql.t_my_param(command, "@offline", SqlDbType.Int, 0)
        ixlavel.tsql_mysql.t_my_param(command, "@balanceuuid", SqlDbType.NVarChar, 40)
        command.Prepare()

        command.Parameters("@itemuuid").Value = itemuuid
        command.Parameters("@serial").Value = serial
        command.Parameters("@pin").Value = pin
        command.Parameters("@imei").Value = imei
        command.Parameters("@mfg_expirydate").Value = mfg_expirydate
        command.Parameters("@mfgcode").Value = mfgcode
        command.Parameters("@status").Value = "active"
        command.Parameters("@insertion_date").Value = nowdate
        ' companyid is declared Int above, so its value must convert to an integer when the
        ' command runs.
        command.Parameters("@companyid").Value = companyid
        command.Parameters("@recvuuid").Value = recvuuid
        command.Parameters("@serialuuid").Value = serialuuid
        command.Parameters("@expirydate").Value = expirydate
        command.Parameters("@activedate").Value = activedate
        command.Parameters("@waranty_expirydate").Value = waranty_expirydate
        command.Parameters("@offline").Value = 1
        command.Parameters("@balanceuuid").Value = baluuid
        command.ExecuteNonQuery()

        command.Connection.Close()

        ' The method returns True whenever the insert does not throw; no argument is validated.
        Return True
    End Function

    ''' <summary>
    ''' Recomputes average_cost as (onhand × existing average + cost) / (onhand + received) and
    ''' writes it to itemprice. For example, onhand 10, existing average 5, cost 20 and received 2
    ''' give (50 + 20) / 12 ≈ 5.83.
    ''' </summary>
    Public Sub updateAVGCost(ByVal itemuuid As String, ByVal cost As Decimal, ByVal received As Double)
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()
        Dim strcmd As String
        ' onhand and total are Integers, so a fractional received is rounded when it is added into
        ' total. For example, onhand 0 and received 0.4 give total 0, which takes the zero branch.
        Dim onhand, total As Integer
        Dim cost_avg, existing_cost As Decimal
        Dim cost_avg_dou As Double

        onhand = getOnHand(itemuuid)
        existing_cost = getAverageCost(itemuuid, WELSALIX3x.locuuid)
        ' total is used only for the zero test; the divisor below recomputes onhand + received as
        ' a Double.
        total = onhand + received
        If total = 0 Then
            cost_avg_dou = 0
        Else
            cost_avg_dou = (onhand * existing_cost + cost) / (onhand + received)
        End If

        ' The average is read for WELSALIX3x.locuuid, but the update matches rows for locuuid or
        ' any row flagged allbranch '1'.
        strcmd = "UPDATE itemprice set average_cost=" & cost_avg_dou.ToString() & " where companyid=@companyid and itemuuid=@itemuuid and (locuuid=@locuuid or allbranch = '1')"
        command.CommandText = strcmd
        command.Parameters.Clear()
        command.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        command.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        command.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
        command.ExecuteNonQuery()

        command.Connection.Close()
    End Sub

    ''' <summary>
    ''' Writes the given cost into itemprice.cost for every row of the item that matches the
    ''' location or is flagged allbranch '1'. The value is inlined through ToString.
    ''' </summary>
    Public Sub updateFixCost(ByVal itemuuid As String, ByVal cost As Double)
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()
        Dim strcmd As String
        strcmd = "UPDATE itemprice set cost=" & cost.ToString() & " where companyid=@companyid and itemuuid=@itemuuid and (locuuid=@locuuid or allbranch = '1')"
        command.CommandText = strcmd
        command.Parameters.Clear()
        command.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        command.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        command.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
        command.ExecuteNonQuery()

        command.Connection.Close()
    End Sub

    ''' <summary>
    ''' Returns "" for an empty key without querying. Otherwise it reads invreceive, and a missing
    ''' row leaves Nothing.
    ''' </summary>
    Public Function getItemuuidViaReceiveuuid(ByVal receiveuuid As String) As String
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim itemUUID As String = ""
        If receiveuuid <> "" Then
            command.CommandText = "Select i.itemuuid From invreceive i Where i.receiveuuid = @receiveuuid"
            command.Parameters.Clear()
            command.Parameters.AddWithValue("@receiveuuid", receiveuuid)
            itemUUID = command.ExecuteScalar
        End If
        command.Connection.Close()

        Return itemUUID
    End Function

    ''' <summary>
    ''' Rows marked offline 3 are excluded, so a removed balance yields Nothing, the same as a
    ''' missing one.
    ''' </summary>
    Public Function getItemuuidViaBalanceuuid(balanceuuid As String) As String
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim itemUUID As String = ""
        If balanceuuid <> "" Then
            command.CommandText = "Select i.itemuuid From inventoryitem_balance i Where i.balanceuuid = @balanceuuid and (i.offline is null or i.offline != '3');"
            command.Parameters.Clear()
            command.Parameters.AddWithValue("@balanceuuid", balanceuuid)
            itemUUID = command.ExecuteScalar
        End If
        command.Connection.Close()

        Return itemUUID
    End Function

    ''' <summary>
    ''' An empty key returns 0. A missing row makes ExecuteScalar return Nothing, which converts to
    ''' 0 for the Double result.
    ''' </summary>
    Public Function getItemqtyViaReceiveuuid(ByVal receiveuuid As String) As Double
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim qty As Double = 0
        If receiveuuid <> "" Then
            command.CommandText = "Select i.itemqty From invreceive i Where i.receiveuuid = @receiveuuid"
            command.Parameters.Clear()
            command.Parameters.AddWithValue("@receiveuuid", receiveuuid)
            qty = command.ExecuteScalar
        End If
        command.Connection.Close()

        Return qty
    End Function

    ''' <summary>
    ''' The key is compared with the receiveuuid column of inventoryitem_balance, so the value
    ''' passed must be one stored in that column. The result is the balance's initialqty, or 0 when
    ''' there is no match.
    ''' </summary>
    Public Function getItemqtyViaBalanceuuid(ByVal balanceuuid As String) As Double
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim qty As Double = 0
        If balanceuuid <> "" Then
            command.CommandText = "Select i.initialqty From inventoryitem_balance i Where i.receiveuuid = @balanceuuid and (i.offline is null or i.offline != '3');"
            command.Parameters.Clear()
            command.Parameters.AddWithValue("@balanceuuid", balanceuuid)
            qty = command.ExecuteScalar
        End If
        command.Connection.Close()

        Return qty
    End Function

    ''' <summary>
    ''' Overwrites one balance's itemcost and sets offline '2' on it; itemprice is left unchanged.
    ''' </summary>
    Public Sub modiFixCost(ByVal balanceuuid As String, newcost As Decimal)
        Dim strcmd As String
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim itemuuid As String = getItemuuidViaBalanceuuid(balanceuuid)

        'Update Item
        strcmd = "UPDATE inventoryitem_balance set itemcost=" & newcost.ToString() & ", offline = '2' where companyid=@companyid and balanceuuid=@balanceuuid"
        command.CommandText = strcmd
        command.Parameters.Clear()
        command.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        command.Parameters.AddWithValue("@balanceuuid", If(balanceuuid, ""))
        command.ExecuteNonQuery()

        command.Connection.Close()
    End Sub

    ''' <summary>
    ''' Replaces one balance's cost and shifts the item's average accordingly: (onhand × current
    ''' average − balance itemcost + newcost) / onhand. For example, onhand 10, average 5, stored
    ''' itemcost 4 and newcost 6 give (50 − 4 + 6) / 10 = 5.2.
    ''' </summary>
    Public Sub modiAVGCost(ByVal balanceuuid As String, newcost As Decimal)
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim strcmd As String
        Dim itemuuid As String = getItemuuidViaBalanceuuid(balanceuuid)
        Dim particularitemqty As Double = getItemqtyViaBalanceuuid(balanceuuid)

        Dim particularTotalCost As Double
        'Get cost of this balance
        strcmd = "select itemcost from inventoryitem_balance where companyid=@companyid and balanceuuid=@balanceuuid and (offline is null or offline != '3');"
        command.CommandText = strcmd
        command.Parameters.Clear()
        command.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        command.Parameters.AddWithValue("@balanceuuid", If(balanceuuid, ""))
        ' Val parses the leading numeric part of the scalar's text; a NULL itemcost becomes 0.
        Dim balanceCost As Double = Val(command.ExecuteScalar().ToString())

        'Get current oh/avgcost
        Dim oh As Integer
        Dim originalAVGCost As Decimal
        Dim originalAVGTotal As Double
        ' The stored itemcost is subtracted as it stands and is not multiplied by a quantity, so
        ' the formula treats it as this balance's share of the total value.
        oh = getOnHand(itemuuid)
        originalAVGCost = getAverageCost(itemuuid, WELSALIX3x.locuuid)
        If oh = 0 Then
            originalAVGTotal = 0
        Else
            originalAVGTotal = oh * originalAVGCost
        End If

        particularTotalCost = balanceCost
        Dim totalAVGCost_minusParticular As Double
        totalAVGCost_minusParticular = originalAVGTotal - particularTotalCost

        Dim newcost_dou, newavgcost As Double
        newcost_dou = newcost
        newavgcost = (totalAVGCost_minusParticular + newcost_dou) / oh

        'Update Balance
        strcmd = "UPDATE inventoryitem_balance set itemcost=" & newcost.ToString() & ", offline = '2' where companyid=@companyid and balanceuuid=@balanceuuid"
        command.CommandText = strcmd
        command.Parameters.Clear()
        command.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        command.Parameters.AddWithValue("@balanceuuid", If(balanceuuid, ""))
        command.ExecuteNonQuery()

        'Update Item
        strcmd = "UPDATE itemprice set average_cost=" & newavgcost.ToString() & ", offline = '2' where companyid=@companyid and itemuuid=@itemuuid and (locuuid=@locuuid or allbranch = '1')"
        ' Unlike updateAVGCost, this update filters by WELSALIX3x.locuuid and also sets offline
        ' '2' on the itemprice rows.
        command.CommandText = strcmd
        command.Parameters.Clear()
        command.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        command.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        command.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
        command.ExecuteNonQuery()

        command.Connection.Close()
    End Sub

    ''' <summary>
    ''' The return type is undeclared, so it is Object. COALESCE turns a NULL costtype into "", and
    ''' any query error is swallowed, which also yields "".
    ''' </summary>
    Public Function getItemCostType(ByVal itemuuid As String)
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim strcmd As String = "SELECT COALESCE(costtype,'') from itemprice where companyid=@companyid and itemuuid=@itemuuid and (locuuid=@locuuid or allbranch = '1')"
        Dim ret As String = ""
        command.CommandText = strcmd
        command.Parameters.Clear()
        command.Parameters.AddWithValue("@companyid", If(companyid, ""))
        command.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        command.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
        Try
            ret = command.ExecuteScalar
        Catch ex As Exception

        End Try

        command.Connection.Close()
        Return ret
    End Function

    ''' <summary>
    ''' Links an item to an item group as an optional member. It returns 1 when an active link
    ''' already exists and 0 after inserting a new one with optional 1 and offline 1.
    ''' </summary>
    Public Function addItemOption(ByVal itemuuid As String, ByVal item_groupuuid As String) As Integer
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim igroupuuid As String = Guid.NewGuid().ToString()

        Dim strcmd As String
        Dim redu As String
        ' This check counts only rows whose offline is set and not 3, so a link with a NULL
        ' offline is treated as absent and a second link gets inserted.
        strcmd = "Select igroupuuid from item_group_item where item_groupuuid = @item_groupuuid and itemuuid = @itemuuid and not (offline =3 or offline is null)"
        command.CommandText = strcmd
        command.Parameters.Clear()
        command.Parameters.AddWithValue("@item_groupuuid", If(item_groupuuid, ""))
        command.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        redu = command.ExecuteScalar

        ' In VB a Nothing string equals "", so both no row and an empty value lead to the insert.
        If redu = "" Then

            strcmd = "Insert into item_group_item (igroupuuid, companyid, item_groupuuid, itemuuid, optional,offline) values(@igroupuuid,@companyid,@item_groupuuid,@itemuuid,1,1)"
            command.CommandText = strcmd
            command.Parameters.Clear()
            command.Parameters.AddWithValue("@igroupuuid", igroupuuid)
            command.Parameters.AddWithValue("@companyid", If(companyid, ""))
            command.Parameters.AddWithValue("@item_groupuuid", If(item_groupuuid, ""))
            command.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            command.ExecuteNonQuery()
        Else
            ' This path returns without reaching the Close below.
            Return 1
        End If
        command.Connection.Close()
        Return 0

    End Function
    ''' <summary>
    ''' Returns the category's name for the current company, "" for a NULL name, and "" when the
    ''' query throws.
    ''' </summary>
    Public Function getCategoryName(ByVal categoryuuid As String) As String
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim strcmd As String

        strcmd = "Select COALESCE(i.category,'') From itemcategory i Where i.categoryuuid = @categoryuuid and i.companyid=@companyid"
        command.CommandText = strcmd
        command.Parameters.Clear()
        command.Parameters.AddWithValue("@categoryuuid", If(categoryuuid, ""))
        command.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim itemName As String = ""
        Try
            itemName = command.ExecuteScalar
        Catch ex As Exception

        End Try

        command.Connection.Close()
        Return itemName
    End Function

    ''' <summary>
    ''' Builds a comma-separated chain of category keys by following parent_catuuid upward, with
    ''' ancestors first and the starting key last. For example, C with parent P, and P with parent R
    ''' whose parent is empty, gives "R,P,C".
    ''' </summary>
    Public Function getCategoryRecurruuid(ByVal categoryuuid As String, ByVal catuuid_full As String) As String
        ' Each nested call raises gh; the hundredth level returns "", and each caller then assigns
        ' and returns that "", so a chain that deep, or a loop through several categories, yields
        ' "" overall.
        gh = gh + 1
        If gh = 100 Then
            gh = 0
            Return ""
        End If

        ' An empty key ends the walk at once with "".
        If categoryuuid = "" Then
            gh = 0
            Return ""
        End If

        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim strcmd As String

        strcmd = "Select COALESCE(i.parent_catuuid,'') From itemcategory i Where i.categoryuuid = @categoryuuid and i.companyid=@companyid"
        command.CommandText = strcmd
        command.Parameters.Clear()
        command.Parameters.AddWithValue("@categoryuuid", categoryuuid)
        command.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim catuuid As String = ""
        Try
            ' A missing row leaves Nothing, which compares equal to "" below and stops the
            ' recursion.
            catuuid = command.ExecuteScalar
        Catch ex As Exception

        End Try

        command.Connection.Close()

        'Update Result
        If catuuid_full <> "" Then
            If categoryuuid <> "" Then
                ' The current key is prepended so that each step up the tree lands in front of
                ' what was already collected.
                catuuid_full = categoryuuid & "," & catuuid_full
            End If
        Else
            catuuid_full = categoryuuid
        End If

        ' A category that names itself as parent ends the walk here instead of recursing.
        If catuuid = categoryuuid Then
            gh = 0
            Return catuuid_full
        End If

        If catuuid <> "" Then
            catuuid_full = getCategoryRecurruuid(catuuid, catuuid_full)
        End If

        ' gh is reset on every return path, so the next top-level call starts counting from 0.
        gh = 0
        Return catuuid_full

    End Function

    ''' <summary>
    ''' Soft-deletes one item-group link by setting offline 3, the value addItemOption's check
    ''' excludes. It returns 0 whether or not a row matched.
    ''' </summary>
    Public Function removeItemOption(ByVal igroupuuid As String) As Integer
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim strcmd As String

        strcmd = "update item_group_item set offline =3 where companyid = @companyid and igroupuuid=@igroupuuid"
        command.CommandText = strcmd
        command.Parameters.Clear()
        command.Parameters.AddWithValue("@companyid", If(companyid, ""))
        command.Parameters.AddWithValue("@igroupuuid", If(igroupuuid, ""))
        command.ExecuteNonQuery()

        command.Connection.Close()
        Return 0

    End Function
    ''' <summary>
    ''' Counts only direct children, meaning categories whose parent_catuuid is the given key;
    ''' grandchildren are not included.
    ''' </summary>
    Public Function getItemSubCategory(ByVal categoryuuid As String) As Integer
        Dim command As SqlClient.SqlCommand = getCmd()
        command.Connection.Open()

        Dim strcmd As String

        strcmd = "Select count( i.categoryuuid) as catCount From itemcategory i where i.parent_catuuid=@categoryuuid and i.companyid=@companyid"
        command.CommandText = strcmd
        command.Parameters.Clear()
        command.Parameters.AddWithValue("@categoryuuid", If(categoryuuid, ""))
        command.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim catCount As Integer
        ' COUNT returns a row even when nothing matches, so the scalar is never Nothing here and
        ' Val gives 0 for no children.
        catCount = Val(command.ExecuteScalar().ToString())
        command.Connection.Close()
        Return catCount
    End Function

End Class
