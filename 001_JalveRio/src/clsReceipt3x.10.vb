' Rewrites an existing point-of-sale receipt in place and re-records its stock, cost, tax and
' payment effects. updateReceipt first updates the pos header, then undoes what the previous save
' left behind: old detail lines, goods-exchange deductions, inventory transactions, customer items
' and item costs. It re-inserts every line, either from the POSds DataSet through
' savePosDtl_single or from "~~"-delimited item strings handled inline. It then totals items,
' discount, coupons, service charge, tax and tourism tax, rounds to 0.05, upserts pos_payment and
' appends pos_payment_hist rows. Two commands on separate connections let inner statements run
' while a reader on the other is open, and on-hand deltas collected in tmpObjA.onhandParam are
' handed to background threads in two batches.
Imports System.Data.SqlClient
Imports System.Threading
Imports System.Data.SqlServerCe
Imports ixlavel
Imports System.Web

Partial Public Class clsReceipt3x

    ''' <summary>
    ''' Returns the posuuid it was given. The header is matched on receiptno plus posuuid, and every
    ''' other table on posuuid alone. tendered is only this call's payment, and earlier payments are
    ''' added from history. The item-string path reads itemTag(posdetailRowCount - 1) for every
    ''' line, so itemTag needs at least as many entries as itemArr. On return, autoPettyCashOut is
    ''' replaced by the list built here.
    ''' </summary>
    Public Function updateReceipt(ByVal receiptno As String, ByVal POSds As DataSet,
                    ByVal posuuid As String, ByVal itemArr() As String, itemTag() As item_tag, ByVal tendered As Decimal, Optional ByVal custname As String = "", Optional ByVal custcontact As String = "",
                    Optional ByVal pos_discount As String = "",
                    Optional ByVal custuuid As String = "", Optional ByVal receiptpayment As recptPayment = Nothing,
                    Optional ByVal vouchervalue As Decimal = 0, Optional ByVal personid As Integer = 0,
                    Optional ByVal tableno As Integer = 0, Optional ByVal tax_amt As String = "",
                    Optional pickupdate As Date = Nothing, Optional warrantydate As Date = Nothing, Optional ByVal servicedate As Date = Nothing,
                    Optional ByVal srvc_amt As String = "", Optional ByVal pax As Integer = 0, Optional ByVal status As String = "", Optional ByVal retaintransdate As Boolean = False,
                    Optional pickup_donedate As Date = Nothing, Optional warranty_donedate As Date = Nothing, Optional ByVal service_donedate As Date = Nothing,
                    Optional ByVal transdate As Date = Nothing, Optional ByVal alert1 As Date = Nothing, Optional ByVal alert2 As Date = Nothing, Optional ByVal alert3 As Date = Nothing,
                    Optional ByVal receiptHeaderuuid As String = "", Optional ByVal receiptRemark As String = "", Optional ByVal voucherOffline As Double = 0, Optional ByVal ccBankCharges As Double = 0,
                    Optional ByVal voucherOfflineThird As Double = 0, Optional ByRef autoPettyCashOut As Stack(Of String) = Nothing,
                    Optional ByVal tourismTaxEnabled As Boolean = False, Optional ByVal tourismTaxType As String = "", Optional ByVal tourismTaxAmount As Double = 0, Optional ByVal tourismTaxValue As Double = 0,
                    Optional ByVal otherPaymentCharges As Double = 0,
                    Optional ByVal pagerNo As Integer = 0, Optional ByVal change As Double = 0) As String
        ' tmpObjA carries onhandParam, the on-hand quantity deltas accumulated through
        ' invItem_dll.appendOnHandCache. Its procDo later runs on a background thread to apply the
        ' deltas for the new lines.
        Dim tmpObjA As New tmpObjectA()
        ' When the duplicate-to-dummy setting is on, the receipt is copied before any of its rows
        ' change below, so the copy holds the state prior to this update.
        If WELSALIXAdmin3x.varDuplicateOriToDummy = True Then
            copyReceiptToDummy(posuuid)
        End If

        Dim itemqty_hash As Hashtable
        Dim add1 As String
        Dim add2 As String
        Dim add3 As String
        Dim autoPettyChasOutList As Stack(Of String)

        Dim arrSplit() As String

        Dim varTaxtype As String
        Dim varTaxAmount As Decimal

        Dim totalvalue As Double
        Dim tmpSubTotal As Double
        Dim addseccharge As String

        ' itemQtyDisc holds one clsTax.itemdetail per primary line: net unit price, quantity,
        ' discount percentage and tax string. It is the item input for every tax_cls total
        ' computed near the end.
        Dim itemQtyDisc() As clsTax.itemdetail
        Dim paymentTypeHistoryArr() As String = Nothing
        Dim tmpTendered As Double

        ' paymentTypeHistoryArr lists the payment types already recorded for this receipt. It is
        ' checked later so the coupon, voucher, prepaid and redeem history rows are not added a
        ' second time.
        paymentTypeHistoryArr = paymentTypeHist(posuuid)
        ' tendered becomes a running total of this call's amount plus earlier payments, e.g. 50
        ' now and 30 before gives 80. tmpTendered keeps the 50 for the tendered column of the new
        ' history row. totalTenderedHistory is a similar sum from getTotalTenderedHistory and is
        ' what the pos_payment update stores as paidamount.
        tmpTendered = tendered
        tendered = tendered + getTotalPaymentHistory(posuuid)
        Dim totalTenderedHistory As Double = tmpTendered + getTotalTenderedHistory(posuuid)
        ' Two commands are needed because a SqlClient connection cannot run another command while
        ' a data reader on it is open (without MARS). tempConn1 carries the prepared posdetail
        ' insert and the statements issued inside tempConn's reader loops.
        Dim tempConn As SqlClient.SqlCommand = getCmd()
        Dim tempConn1 As SqlClient.SqlCommand = getCmd()
        Dim prepaidCreditUsed As Double
        Dim redemptionUsed As Double

        Dim transdatestr As String = ""
        Dim updatedate As String = ""
        ' A Date parameter left at its default equals Nothing. If the caller passes a date, it
        ' becomes the transaction date and updatedate records the current time. Otherwise
        ' transdate is set to now and updatedate stays empty, so the header's updatedate falls
        ' back to transdatestr.
        If transdate <> Nothing Then
            transdatestr = transdate.ToString("yyyy-MM-dd HH:mm:ss")
            updatedate = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Else
            transdate = Now
            transdatestr = transdate.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        ' A personid of 0 means none was given, so the header is attributed to the current admin.
        If personid = 0 Then
            personid = WELSALIX3x.currentAdminID
        End If

        ' Both connections stay open for the whole method and are closed just before the return.
        tempConn.Connection.Open()
        tempConn1.Connection.Open()

        ' Each optional date that was not supplied is written as the fixed value 1900-01-01
        ' 00:00:00 rather than NULL. Supplied dates use the same yyyy-MM-dd HH:mm:ss text form.
        ' The pattern repeats below for warranty, service, the three done dates and the alerts.
        Dim DueDatestr As String
        DueDatestr = "1900-01-01 00:00:00"
        If pickupdate <> Nothing Then
            DueDatestr = pickupdate.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        Dim WarrantyDuedatestr As String
        WarrantyDuedatestr = "1900-01-01 00:00:00"
        If warrantydate <> Nothing Then
            WarrantyDuedatestr = warrantydate.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        Dim ServiceDuedatestr As String
        ServiceDuedatestr = "1900-01-01 00:00:00"
        If servicedate <> Nothing Then
            ServiceDuedatestr = servicedate.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        Dim pickupdonedatestr As String
        pickupdonedatestr = "1900-01-01 00:00:00"
        If pickup_donedate <> Nothing Then
            pickupdonedatestr = pickup_donedate.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        Dim warrantydonedatestr As String
        warrantydonedatestr = "1900-01-01 00:00:00"
        If warranty_donedate <> Nothing Then
            warrantydonedatestr = warranty_donedate.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        Dim servicedonedatestr As String
        servicedonedatestr = "1900-01-01 00:00:00"
        If service_donedate <> Nothing Then
            servicedonedatestr = service_donedate.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        ' transdatecom is spliced into the header update. With retaintransdate set it is empty, so
        ' the stored transdate is left untouched even though transdatestr was still computed.
        Dim transdatecom As String = " , transdate='" & transdatestr & "' "
        If retaintransdate = True Then
            transdatecom = ""
        End If

        add1 = "1900-01-01 00:00:00"
        If alert1 <> Nothing Then
            add1 = alert1.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        add2 = "1900-01-01 00:00:00"
        If alert2 <> Nothing Then
            add2 = alert2.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        add3 = "1900-01-01 00:00:00"
        If alert3 <> Nothing Then
            add3 = alert3.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        Dim posOffline As String = ""

        'update statement
        tempConn.CommandText = "Select coalesce(offline,1) as offline from pos where transno=@transno and posuuid=@posuuid "
        addTextParam(tempConn, "@transno", receiptno)
        addTextParam(tempConn, "@posuuid", posuuid)
        ' Reads the current offline flag before the header update overwrites it with 2; a NULL
        ' flag reads as 1. The value decides below whether insertPosDtlTemp runs.
        posOffline = tempConn.ExecuteScalar
        tempConn.Parameters.Clear()
        ' dicItemQty sums the old quantities per item as text through Val, e.g. two old lines of
        ' one item with 2 and 3 give "5". It is consumed only by insertPosDtlTemp.
        Dim dicItemQty As New Dictionary(Of String, String)

        ' The table number is passed as text to savePosLayoutLog before the header is rewritten.
        pos_cls.savePosLayoutLog(posuuid, tableno.ToString)

        ' The header update sets offline to 2 and posted_mall to '0'. updatedate gets the
        ' caller-date timestamp or the transaction date. Company, branch, currency, terminal and
        ' database version come from shared session values, while customer fields, status and
        ' header uuid are bound as parameters. pax is stored in customerid.
        tempConn.CommandText = "update pos set " _
    & "companyid='" & WELSALIX3x.companyid & "', branchuuid='" & WELSALIX3x.currentBranchUUID & "'," _
    & "transno=@transno, personid='" & personid.ToString & "'," _
    & "customeruuid=@customeruuid, custname=@custname, custcontact=@custcontact, " _
    & "duedate='" & DueDatestr & "', warrantydate='" & WarrantyDuedatestr & "', servicedate='" & ServiceDuedatestr & "', " _
    & "pickup_donedate='" & pickupdonedatestr & "', service_donedate='" & servicedonedatestr & "', warranty_donedate='" & warrantydonedatestr & "', " _
    & "alert1='" & add1 & "', alert2='" & add2 & "', alert3='" & add3 & "',insertby='" & WELSALIX3x.currentAdminID & "'" & transdatecom & "," _
    & "offline=2,tableno='" & tableno.ToString & "',customerid='" & pax.ToString & "', status =@status, pos_headeruuid = @pos_headeruuid, currency = '" & WELSALIXAdmin3x.varCurrency & "', dbver = '" & varDatabaseVersion & "', updatedate = '" & If(updatedate <> "", updatedate, transdatestr) & "', terminal_no = '" & WELSALIXAdmin3x.varTerminalNo & "', posted_mall = '0', pager_no = '" & pagerNo.ToString & "' " _
    & "where transno=@transno " _
    & "and posuuid=@posuuid"
        addTextParam(tempConn, "@transno", receiptno)
        addTextParam(tempConn, "@customeruuid", custuuid)
        addTextParam(tempConn, "@status", status)
        addTextParam(tempConn, "@pos_headeruuid", receiptHeaderuuid)
        addTextParam(tempConn, "@posuuid", posuuid)
        ' Customer name and contact are trimmed and bound with AddWithValue directly, not through
        ' addTextParam.
        tempConn.Parameters.AddWithValue("@custname", Trim(custname))
        tempConn.Parameters.AddWithValue("@custcontact", Trim(custcontact))

        tempConn.ExecuteNonQuery()
        tempConn.Parameters.Clear()

        Dim costPrice As Decimal
        costPrice = 0

        ' Clears the accumulator so it holds only deltas produced by this call.
        tmpObjA.onhandParam = Nothing

        ' The old detail lines are read before they are deleted. strSQL1 collects their item
        ' uuids, and strSQL2 collects their quoted posdetailuuids for IN lists. Each old quantity
        ' goes into onhandParam, and the two dictionaries keep quantities per item and per detail
        ' line.
        tempConn.CommandText = "Select posdetailuuid, locid, itemuuid, itemqty from posdetail where posuuid=@posuuid"
        addTextParam(tempConn, "@posuuid", posuuid)
        Dim reader_tmp As SqlDataReader
        reader_tmp = tempConn.ExecuteReader

        Dim strSQL1 As String = ""
        Dim strSQL2 As String = ""

        Dim dicItemQtyDecimal As New Dictionary(Of String, Decimal)
        While reader_tmp.Read
            If strSQL1 = "" Then
                strSQL1 = reader_tmp("itemuuid").ToString
            Else
                strSQL1 = strSQL1 & "," & reader_tmp("itemuuid").ToString
            End If

            If strSQL2 = "" Then
                strSQL2 = "'" & reader_tmp("posdetailuuid").ToString & "'"
            Else
                strSQL2 = strSQL2 & ",'" & reader_tmp("posdetailuuid").ToString & "'"
            End If

            ' Old quantities go in with their stored sign, while the re-inserted lines are
            ' appended negated further down. The two batches together therefore apply the net
            ' change to on-hand stock.
            tmpObjA.onhandParam = invItem_dll.appendOnHandCache(tmpObjA.onhandParam, reader_tmp("itemuuid").ToString, reader_tmp("itemqty").ToString, WELSALIX3x.locuuid)

            'if dictionary contains itemuuid as key, increase value by the item qty
            If dicItemQty.ContainsKey(reader_tmp("itemuuid").ToString) Then
                dicItemQty(reader_tmp("itemuuid").ToString) = (Val(dicItemQty(reader_tmp("itemuuid").ToString)) + reader_tmp("itemqty")).ToString
            Else
                dicItemQty(reader_tmp("itemuuid").ToString) = reader_tmp("itemqty").ToString
            End If

            ' dicItemQtyDecimal is keyed by detail line, and a duplicate key keeps the first
            ' quantity seen. The string path uses it for itemqty_pre when an item string carries
            ' that line's original detail uuid.
            If Not dicItemQtyDecimal.ContainsKey(reader_tmp("posdetailuuid").ToString) Then
                dicItemQtyDecimal.Add(reader_tmp("posdetailuuid").ToString, Val(reader_tmp("itemqty").ToString))
            End If
        End While
        reader_tmp.Close()
        tempConn.Parameters.Clear()

        'there's no need to do insertPosDtlTemp when the function is called from 3x
        'it would then add up to the qty twice, one from this function and another from 3x
        If posOffline = 0 Then
            insertPosDtlTemp(posuuid, dicItemQty)
        End If

        ' The guard keeps an empty "in ()" list out of the SQL when the receipt had no detail
        ' lines. Extension rows are deleted because each re-saved line gets new ones under a new
        ' detail uuid, while service-by rows are only flagged with offline 3.
        If strSQL2 <> "" Then
            tempConn.CommandText = "delete from pos_detail_ext where posdtluuid in (" & strSQL2 & ")"
            tempConn.ExecuteNonQuery()
            tempConn.CommandText = "update doc_service_by set offline = '3' where companyid=" & WELSALIX3x.companyid & " and posdtluuid in (" & strSQL2 & ");"
            tempConn.ExecuteNonQuery()
        End If

        'Goods Exchange
        If WELSALIXAdmin3x.varPosDisplayGoodsExchange = True Then
            ' Each goods-exchange row of this receipt not flagged 3 is processed. Its balance is
            ' reduced by the row's quantity, a linked serial is marked sold against the referenced
            ' detail line, and the referenced line's item gets a negative on-hand delta.
            ' Afterwards all the receipt's goods-exchange rows are flagged 3, and re-saved lines
            ' can create new ones through saveDoc_goodsExchange.
            tempConn.CommandText = "select coalesce(itemqty, '0') as itemqty, coalesce(balanceuuid, '') as balanceuuid, coalesce(serialuuid, '') as serialuuid, coalesce(refposdetailuuid, '') as refposdetailuuid from doc_goods_exchange where posuuid = @posuuid and (offline != '3' or offline is null);"
            addTextParam(tempConn, "@posuuid", posuuid)
            reader_tmp = tempConn.ExecuteReader
            Dim rd_tmp1 As SqlClient.SqlDataReader
            While reader_tmp.Read
                If reader_tmp("balanceuuid").ToString <> "" Then
                    tempConn1.CommandText = "update inventoryitem_balance set balance = balance - " & reader_tmp("itemqty").ToString & ", offline = '2' where balanceuuid = '" & reader_tmp("balanceuuid").ToString & "';"
                    tempConn1.ExecuteNonQuery()
                    If reader_tmp("serialuuid").ToString <> "" Then
                        tempConn1.CommandText = "update inventory_barcode set offline = '2', status='sold', dtluuid='" & reader_tmp("refposdetailuuid").ToString & "' where companyid = '" & WELSALIX3x.companyid & "' and serialuuid = '" & reader_tmp("serialuuid").ToString & "';"
                        tempConn1.ExecuteNonQuery()
                    End If
                End If

                If reader_tmp("refposdetailuuid").ToString <> "" Then
                    'find the itemuuid of the referenced pos detail
                    tempConn1.CommandText = "select itemuuid from posdetail where posdetailuuid = '" & reader_tmp("refposdetailuuid").ToString & "';"
                    ' The lookup runs on tempConn1 because tempConn still has the goods-exchange
                    ' reader open. rd_tmp1 is closed after each lookup so tempConn1 is free for
                    ' the next row.
                    rd_tmp1 = tempConn1.ExecuteReader
                    While rd_tmp1.Read
                        tmpObjA.onhandParam = invItem_dll.appendOnHandCache(tmpObjA.onhandParam, rd_tmp1("itemuuid").ToString, (Val(reader_tmp("itemqty").ToString) * -1).ToString, WELSALIX3x.locuuid)
                    End While
                    rd_tmp1.Close()
                End If
            End While

            reader_tmp.Close()
            tempConn.Parameters.Clear()

            tempConn.CommandText = "update doc_goods_exchange set offline = '3' where companyid=" & WELSALIX3x.companyid & " and posuuid = @posuuid;"
            addTextParam(tempConn, "@posuuid", posuuid)
            tempConn.ExecuteNonQuery()
            tempConn.Parameters.Clear()
        End If

        ' The old lines are deleted only after all reads above. customer_item rows referencing the
        ' receipt are removed too, and the use-later lines below re-create them.
        tempConn.CommandText = "delete from posdetail where posuuid=@posuuid"
        addTextParam(tempConn, "@posuuid", posuuid)
        tempConn.ExecuteNonQuery()
        tempConn.Parameters.Clear()

        tempConn.CommandText = "delete from customer_item where refuuid=@refuuid"
        addTextParam(tempConn, "@refuuid", posuuid)
        tempConn.ExecuteNonQuery()
        tempConn.Parameters.Clear()

        ' The first background thread applies the deltas gathered so far: old quantities and
        ' goods-exchange adjustments. procObj keeps its own reference to the array, so resetting
        ' tmpObjA.onhandParam afterwards leaves that batch intact and starts an empty one for the
        ' new lines.
        If Not tmpObjA.onhandParam Is Nothing AndAlso tmpObjA.onhandParam.Length > 0 Then
            Dim procObj As New tmpObjectA.initOnHandCache
            procObj.tmpParam = tmpObjA.onhandParam
            Dim onhandThrd As New Threading.Thread(AddressOf procObj.procDo)
            onhandThrd.Start()
            tmpObjA.onhandParam = Nothing
        End If

        ' Only item_cost rows with an empty costtypeuuid are removed; the string path inserts one
        ' such row per line further down.
        tempConn.CommandText = "delete from item_cost where refuuid1 = @refuuid1 and costtypeuuid = '';"
        addTextParam(tempConn, "@refuuid1", posuuid)
        tempConn.ExecuteNonQuery()
        tempConn.Parameters.Clear()

        ' Each earlier inventory transaction of this receipt not flagged 3 is reversed by adding
        ' back its negated quantity, so a stored itemqty of -2 raises the balance by 2. Linked
        ' serials return to active with an empty dtluuid. All the receipt's transactions are then
        ' flagged 3, which this same read filters out on the next update.
        If posuuid <> "" Then
            tempConn.CommandText = "select coalesce(itemqty, 0) as itemqty, coalesce(balanceuuid, '') as balanceuuid, coalesce(refuuid2, '') as serialuuid, itemuuid from inventoryitem_transaction where refuuid = @refuuid and (offline != '3' or offline is null);"
            addTextParam(tempConn, "@refuuid", posuuid)
            reader_tmp = tempConn.ExecuteReader

            While reader_tmp.Read
                If reader_tmp("balanceuuid").ToString <> "" Then
                    tempConn1.CommandText = "update inventoryitem_balance set balance = balance + " & (Val(reader_tmp("itemqty").ToString) * -1) & ", offline = '2' where balanceuuid = '" & reader_tmp("balanceuuid").ToString & "';"
                    tempConn1.ExecuteNonQuery()
                    If reader_tmp("serialuuid").ToString <> "" Then
                        tempConn1.CommandText = "update inventory_barcode set offline = '2', status='active', dtluuid='' where companyid = '" & WELSALIX3x.companyid & "' and serialuuid = '" & reader_tmp("serialuuid").ToString & "';"
                        tempConn1.ExecuteNonQuery()
                    End If
                End If

            End While
            reader_tmp.Close()
            tempConn.Parameters.Clear()
            tempConn.CommandText = "update inventoryitem_transaction set offline = '3' where companyid=" & WELSALIX3x.companyid & " and refuuid = @refuuid;"
            addTextParam(tempConn, "@refuuid", posuuid)
            tempConn.ExecuteNonQuery()
            tempConn.Parameters.Clear()
        End If

        'setting detail posdetail insert statement
        tempConn1.CommandText = "INSERT INTO posdetail (companyid,locid,locuuid,posuuid,itemuuid, " _
                      & "elementlist,price,itemqty,transno,insertby,balanceuuid,remark," _
                      & "serial_id, service_charge_enable,service_charge_by,service_charge," _
                      & "datecreation,discount,parent_itemuuid, parent_dtluuid, posdetailuuid,itemcost,unituuid,chk,itemid_drink,setid,itemcode,sequence,itemqty_pre) " _
                      & "VALUES (@companyid,@locid,@locuuid,@posuuid,@itemuuid,@elementlist,@price,@itemqty,@transno,@insertby,@balanceuuid,@remark," _
                      & "@serial_id,@service_charge_enable,@service_charge_by,@service_charge," _
                      & "@datecreation,@discount,@parent_itemuuid,@parent_dtluuid,@posdetailuuid,@itemcost,@unituuid,@chk,@itemid_drink,@setid,@itemcode,@sequence,@itemqty_pre)"

        ' The posdetail insert is built and prepared once on tempConn1 with typed parameters. Each
        ' line then only assigns values and executes it, and savePosDtl_single receives the same
        ' prepared command.
        tsql_mysql.t_my_param(tempConn1, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tempConn1, "@locid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tempConn1, "@locuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tempConn1, "@posuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tempConn1, "@itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tempConn1, "@elementlist", SqlDbType.NText, 1000)
        tsql_mysql.t_my_param(tempConn1, "@price", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(tempConn1, "@itemqty", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(tempConn1, "@transno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tempConn1, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tempConn1, "@balanceuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tempConn1, "@remark", SqlDbType.NText, 1000)
        tsql_mysql.t_my_param(tempConn1, "@serial_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tempConn1, "@service_charge_enable", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tempConn1, "@service_charge_by", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tempConn1, "@service_charge", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(tempConn1, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(tempConn1, "@discount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(tempConn1, "@parent_itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tempConn1, "@parent_dtluuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tempConn1, "@posdetailuuid", SqlDbType.NVarChar, 40)

        tsql_mysql.t_my_param(tempConn1, "@itemcost", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(tempConn1, "@unituuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(tempConn1, "@chk", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tempConn1, "@itemid_drink", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tempConn1, "@setid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tempConn1, "@itemcode", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(tempConn1, "@sequence", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(tempConn1, "@itemqty_pre", SqlDbType.Float, 0)
        tempConn1.Prepare()

        ' detailCounter is the 0-based index into itemQtyDisc. posdetailRowCount starts at 1 as
        ' the line number: it indexes itemTag as posdetailRowCount - 1, and the string path stores
        ' it in itemid_drink and item_cost.ref. dtlCounter counts every row saved in the DataSet
        ' path, sub rows included.
        Dim detailCounter As Integer = 0
        'close existing item qty hashtable
        itemqty_hash = New Hashtable

        ' autoPettyChasOutList gathers "posuuid~~description~~amount" entries. At the end it is
        ' handed back through the ByRef autoPettyCashOut.
        autoPettyChasOutList = New Stack(Of String)

        prepaidCreditUsed = 0
        redemptionUsed = 0

        Dim cancel As Boolean = False

        Dim dtlCounter As Integer
        Dim uselater_Item As Integer
        Dim posdetailRowCount As Integer

        dtlCounter = 0
        uselater_Item = 0
        posdetailRowCount = 1

        ' In the DataSet path, itemQtyDisc gets one slot per POStbl row; sub rows of a set have no
        ' slot of their own.
        If Not POSds Is Nothing Then 'check if POSds containing the item info is nothing
            'if primary detail then separate based on POSds
            'if sub detail then save it with its parent row

            'cater for Tax Multi-Selection
            itemQtyDisc = New clsTax.itemdetail(POSds.Tables("POStbl").Rows.Count - 1) {}

            ' Each primary row is saved through savePosDtl_single with no parent. Every POStblSet
            ' row whose parent_dtluuid equals its posdetailuuid is then saved with the primary row
            ' as parent. All calls share the cost, prepaid and redemption totals and the on-hand
            ' accumulator passed in.
            For Each row_data As DataRow In POSds.Tables("POStbl").Rows
                Dim itemTag1 As item_tag = row_data("item_tag")
                Dim itemuuid As String = row_data("itemuuid")
                Dim price As String = row_data("price")
                Dim qty As String = row_data("qty")
                Dim item As String = row_data("item")
                Dim disc As String = row_data("disc")

                If disc = "" Then
                    disc = "0"
                End If

                Dim dtluuid_primary As String = row_data("posdetailuuid")
                dtlCounter = dtlCounter + 1
                savePosDtl_single(row_data, Nothing, tempConn, tempConn1, POSds, POSds.Tables("POStblSet"), row_data("item_tag"), receiptno, posuuid, custuuid, dtlCounter, cancel, transdate, costPrice, prepaidCreditUsed, redemptionUsed, uselater_Item, tmpObjA.onhandParam, itemqty_hash, autoPettyCashOut, True, dicItemQtyDecimal)

                'Adding sub item code
                Dim subdetail_row() As DataRow = POSds.Tables("POStblSet").Select("parent_dtluuid ='" & row_data("posdetailuuid").ToString & "'")

                If subdetail_row.Count > 0 Then
                    Dim parent_row As DataRow = row_data
                    For Each dtrow2 As DataRow In subdetail_row
                        dtlCounter = dtlCounter + 1
                        savePosDtl_single(dtrow2, parent_row, tempConn, tempConn1, POSds, POSds.Tables("POStblSet"), row_data("item_tag"), receiptno, posuuid, custuuid, dtlCounter, cancel, transdate, costPrice, prepaidCreditUsed, redemptionUsed, uselater_Item, tmpObjA.onhandParam, itemqty_hash, autoPettyCashOut, True, dicItemQtyDecimal)
                    Next
                End If
                posdetailRowCount = posdetailRowCount + 1

                detailCounter = detailCounter + 1
            Next

            ''QTY TOTAL and SUBITEM
            For i As Integer = 0 To POSds.Tables("POStbl").Rows.Count - 1
                ' A second pass over POStbl fills itemQtyDisc in row order, using a per-unit
                ' discount of disc / qty. For example, price 10, qty 2 and disc 4 give unitPrice 8
                ' and discount_percentage 20.
                Dim dtrow_t As DataRow = POSds.Tables("POStbl").Rows(i)
                Dim tmpItem As String
                Dim tmpPrice As String
                Dim tmpItemqty As String
                Dim tmpDisc As Double
                Dim itemTag2 As item_tag
                Dim tmpTaxType As String
                Dim tmpTax As Double
                tmpItem = dtrow_t("item")
                tmpPrice = dtrow_t("price")
                tmpItemqty = dtrow_t("qty")
                tmpDisc = Val(dtrow_t("disc").ToString)
                itemTag2 = dtrow_t("item_tag")
                tmpTaxType = dtrow_t("tax_type").ToString
                ' Tax text such as a rate with a percent sign has the sign removed before Val
                ' reads the number.
                tmpTax = Val(dtrow_t("tax").ToString.Replace("%", ""))

                'new tax calculation
                Dim tmpUnitPrice As Double = tmpPrice
                itemQtyDisc(i).unitPrice = tmpUnitPrice - Val(tmpDisc / tmpItemqty)
                itemQtyDisc(i).qty = tmpItemqty
                itemQtyDisc(i).discount_percentage = Val(tmpDisc / tmpItemqty) / tmpUnitPrice * 100

                ' A positive rate gets its charge string from tax_cls.getTaxChargeString. A
                ' zero-rate line of type "Inclusive Percentage" is still marked "0% incl".
                If tmpTax > 0 Then
                    Dim tmpTaxString As String = tax_cls.getTaxChargeString(tmpTaxType, tmpTax)
                    itemQtyDisc(i).tax = tmpTaxString
                    itemQtyDisc(i).tax_type = tmpTaxType
                ElseIf tmpTaxType = "Inclusive Percentage" Then
                    itemQtyDisc(i).tax = "0% incl"
                End If

                ' Items listed in pos_cls.dic_auto_pettycash_out add an entry whose amount is net
                ' unit price times quantity, e.g. 8 x 2 gives "16".
                If pos_cls.dic_auto_pettycash_out.ContainsKey(dtrow_t("itemuuid")) Then
                    Dim tempString As String = posuuid & "~~" & "Auto cash out for item " & tmpItem & "~~" & (itemQtyDisc(i).unitPrice * itemQtyDisc(i).qty).ToString
                    autoPettyChasOutList.Push(tempString)
                End If
            Next

        Else
            ' In the string path, each item string is split on "~~" and read by fixed position.
            ' Fields 0 to 37 are read unconditionally, so every string needs at least 38 fields;
            ' field 38 is optional.
            itemQtyDisc = New clsTax.itemdetail(itemArr.Count - 1) {}
            If itemArr IsNot Nothing Then
                arrSplit = strSQL1.Split(",")
                For Each item As String In itemArr
                    Dim arr() As String = Split(item, "~~")
                    Dim itemuuid As String = arr(0)
                    ' Thousands separators are removed from the price before it reaches Val.
                    Dim price As String = arr(1).Replace(",", "")
                    Dim qty As String = arr(2)
                    Dim itemcode As String = arr(3)
                    Dim disc As String = arr(4)

                    If disc = "" Then
                        disc = "0"
                    End If

                    Dim parent_itemuuid As String = arr(5)
                    Dim unituuid As String = arr(6)
                    Dim remark As String = arr(12)
                    Dim itemOption As String = arr(14)
                    Dim serial_no As String = arr(16)
                    Dim item_chk As String = arr(17)
                    Dim service_by As String = arr(19)
                    Dim fb_date As String = arr(23)
                    Dim setType As String = arr(20)

                    ' uselater_Item is refreshed only by lines outside sets (setType other than
                    ' "1" or "2"). Set lines therefore use the value from the most recent non-set
                    ' line when deciding below whether to create customer items.
                    If setType <> "1" And setType <> "2" Then
                        uselater_Item = itemTag(posdetailRowCount - 1).uselater
                    End If

                    Dim priceuuid As String = arr(21)
                    Dim tax_type As String = arr(24)
                    Dim tax_amount As String = arr(25)
                    ' An empty tax amount becomes 0 so the later numeric comparison and the stored
                    ' parameter have a value.
                    If tax_amount = "" Then
                        tax_amount = 0
                    End If
                    Dim tax_code As String = arr(26)
                    Dim complete_date As String = arr(27)
                    Dim track_inventory As Integer = Val(arr(28))
                    Dim track_serial As String = Val(arr(29))
                    Dim itemcost_temp As String = arr(30)
                    Dim recurr_item As Integer = Val(arr(31))
                    Dim recurr_priceuuid As String = arr(32)
                    Dim uselater As Integer = Val(arr(34))
                    Dim sequence As Integer = Val(arr(35))
                    Dim doc_goodsExchange As String = arr(37)

                    ' When the string has a 39th field, that field holds the detail uuid the line
                    ' had before this update. itemqty_pre then takes the old quantity from
                    ' dicItemQtyDecimal; otherwise it equals the new quantity.
                    Dim dtluuid_primary As String = ""
                    Dim itemqtypre As Decimal = qty
                    ' itemcostuuid is a fresh uuid used as the new posdetailuuid. It also links
                    ' this line's extension row, item_cost.refuuid2, inventory transaction
                    ' refuuid1, options, service-by, goods exchange, serial use and progress
                    ' status.
                    Dim itemcostuuid As String = Guid.NewGuid.ToString

                    If arr.Count >= 39 Then
                        dtluuid_primary = arr(38)
                        If dtluuid_primary <> "" AndAlso dicItemQtyDecimal.ContainsKey(dtluuid_primary) Then
                            itemqtypre = dicItemQtyDecimal(dtluuid_primary)
                        End If
                    End If

                    ' updateBalance starts True and is not changed before its test below, so only
                    ' track_inventory decides the stock branch.
                    Dim updateBalance As Boolean = True
                    If fb_date = "" Then
                        fb_date = transdatestr
                    End If

                    Dim qty_itemcostuuid As Decimal = qty

                    ' Every parameter of the prepared insert is reassigned for each line, so no
                    ' value carries over from the previous line. Only @itemcost may still be
                    ' overwritten before the insert executes.
                    tempConn1.Parameters("@companyid").Value = CInt(WELSALIX3x.companyid)
                    Dim locid As Integer = 0
                    tempConn1.Parameters("@locid").Value = locid
                    tempConn1.Parameters("@locuuid").Value = WELSALIX3x.locuuid
                    tempConn1.Parameters("@posuuid").Value = posuuid
                    tempConn1.Parameters("@itemuuid").Value = itemuuid
                    tempConn1.Parameters("@elementlist").Value = ""
                    tempConn1.Parameters("@price").Value = Val(price)
                    tempConn1.Parameters("@itemqty").Value = qty_itemcostuuid
                    tempConn1.Parameters("@transno").Value = receiptno
                    tempConn1.Parameters("@insertby").Value = CInt(WELSALIX3x.currentAdminID)
                    tempConn1.Parameters("@balanceuuid").Value = ""
                    tempConn1.Parameters("@remark").Value = remark
                    tempConn1.Parameters("@serial_id").Value = 0
                    tempConn1.Parameters("@service_charge_enable").Value = ""
                    tempConn1.Parameters("@service_charge_by").Value = ""
                    tempConn1.Parameters("@service_charge").Value = 0
                    tempConn1.Parameters("@datecreation").Value = fb_date
                    tempConn1.Parameters("@discount").Value = Val(disc)
                    tempConn1.Parameters("@parent_itemuuid").Value = parent_itemuuid
                    tempConn1.Parameters("@posdetailuuid").Value = itemcostuuid
                    tempConn1.Parameters("@itemcost").Value = Val(itemcost_temp)
                    tempConn1.Parameters("@unituuid").Value = unituuid
                    tempConn1.Parameters("@chk").Value = Val(item_chk)

                    ' itemid_drink stores the 1-based line number of this receipt.
                    tempConn1.Parameters("@itemid_drink").Value = posdetailRowCount

                    tempConn1.Parameters("@setid").Value = CInt(setType)
                    tempConn1.Parameters("@itemcode").Value = itemcode
                    tempConn1.Parameters("@sequence").Value = sequence

                    tempConn1.Parameters("@itemqty_pre").Value = itemqtypre

                    ' Serial numbers arrive joined with "|~|". With serial tracking, the n-th unit
                    ' consumed uses serial_no_arr(n), so the list needs one entry per whole unit.
                    Dim serial_no_arr() As String = Split(serial_no, "|~|")
                    Dim balanceuuid As String = ""
                    Dim barcode_arr As String = ""

                    ' Stock is drawn from balances one at a time until the quantity is covered.
                    ' VB's And binds tighter than Or, so the loop runs when the batch FIFO list is
                    ' neither "Ignore" nor empty, or when serials are tracked.
                    If updateBalance And track_inventory = 1 Then 'track serialno/itemcode
                        Dim batchfifolist As String = inventory3x_cls.getItemBatchFifo(itemuuid)
                        Dim subtractVal As Double = 0
                        Dim sno_arr As String = ""
                        If batchfifolist <> "Ignore" And batchfifolist <> "" Or track_serial = "1" Then
                            ' Worked case: qty 5 with a first balance of 3 gives remaining 5 and 3
                            ' - 5 < 0, so 3 is taken. The next balance of 10 gives remaining 2 and
                            ' 10 - 2 >= 0, so 2 is taken and subtractVal reaches 5. Finding no
                            ' balance exits early, and a found balance of zero or less ends the
                            ' loop with nothing taken.
                            While subtractVal < qty_itemcostuuid
                                Dim itembalance As Double = 0
                                Dim serialuuid As String = ""

                                ' The loop relies on getBalanceuuid setting itembalance and
                                ' serialuuid for the balance it returns. The serial index is
                                ' Math.Floor(subtractVal), the number of whole units already
                                ' consumed.
                                balanceuuid = inventory3x_cls.getBalanceuuid(itemuuid, itembalance, serialuuid, If(track_serial = "1", serial_no_arr(Math.Floor(subtractVal)), ""))
                                Dim serial_cur As String = If(track_serial = "1", serial_no_arr(Math.Floor(subtractVal)), "")
                                Dim minusVal As Double = 0

                                If balanceuuid = "" Then
                                    Exit While
                                End If

                                Dim remainingVal As Double = qty - subtractVal
                                Dim discVal As Double = 0

                                If itembalance > 0 Then
                                    discVal = itembalance - remainingVal
                                    If discVal >= 0 Then
                                        subtractVal = subtractVal + remainingVal
                                        minusVal = remainingVal
                                    Else 'discVal < 0 Then
                                        subtractVal = subtractVal + itembalance
                                        minusVal = itembalance
                                    End If

                                    ' Each taken amount is subtracted from its balance straight
                                    ' away and the balance row is flagged 2.
                                    tempConn.CommandText = "UPDATE inventoryitem_balance SET balance=balance+ (-1 *" & minusVal & "), offline =2 WHERE balanceuuid='" & balanceuuid & "';"
                                    tempConn.ExecuteNonQuery()
                                Else
                                    subtractVal = qty_itemcostuuid
                                End If

                                'balance uuid keeps track of the subtracted balance in a particular transaction
                                If barcode_arr = "" Then
                                    ' barcode_arr records one "balanceuuid|taken|balance
                                    ' before|serialuuid|serial" segment per balance visited,
                                    ' separated by commas. The example above gives
                                    ' "A|3|3||,B|2|10||", and a balance with nothing available is
                                    ' recorded with taken 0.
                                    barcode_arr = balanceuuid & "|" & minusVal.ToString & "|" & itembalance & "|" & serialuuid & "|" & serial_cur
                                Else
                                    barcode_arr = barcode_arr & "," & balanceuuid & "|" & minusVal.ToString & "|" & itembalance & "|" & serialuuid & "|" & serial_cur
                                End If
                            End While
                        End If

                        ' Each segment becomes an inventory transaction with the taken amount
                        ' negated, so 3 becomes -3, and currentqty holds the balance before.
                        ' refuuid is the receipt, refuuid1 the new detail uuid, refuuid2 the
                        ' serial text and vendoruuid the serial uuid.
                        If barcode_arr <> "" Then
                            Dim barcode_str_p() As String = Split(barcode_arr, ",")
                            For Each barcode_str As String In barcode_str_p
                                Dim barcode_str_c() As String = Split(barcode_str, "|")
                                Dim balanceuuid_r As String = barcode_str_c(0)
                                Dim qty_r As String = barcode_str_c(1) * -1
                                Dim currentqty_r As String = barcode_str_c(2)
                                Dim serialuuid_r As String = barcode_str_c(3)
                                Dim serial_r As String = barcode_str_c(4)

                                Dim transactionuuid As String = Guid.NewGuid.ToString

                                tempConn.CommandText = "Insert into inventoryitem_transaction (transactionuuid, customeruuid, locuuid, balanceuuid, itemuuid, priceuuid, itemqty, currentqty, transactiondate, companyid, itemprice, description, currency, refuuid, refuuid1, refuuid2, refuuid3, vendoruuid, offline) values ('" & transactionuuid & "',@customeruuid,'" & WELSALIX3x.locuuid & "',@balanceuuid,@itemuuid,@priceuuid,@itemqty,@currentqty,'" & transdatestr & "','" & WELSALIX3x.companyid & "',@itemprice,'POS','',@refuuid,'" & itemcostuuid & "',@refuuid2,'',@vendoruuid,1)"
                                addTextParam(tempConn, "@customeruuid", custuuid)
                                addTextParam(tempConn, "@balanceuuid", balanceuuid_r)
                                addTextParam(tempConn, "@itemuuid", itemuuid)
                                addTextParam(tempConn, "@priceuuid", priceuuid)
                                addTextParam(tempConn, "@itemqty", qty_r)
                                addTextParam(tempConn, "@currentqty", currentqty_r)
                                addTextParam(tempConn, "@itemprice", price)
                                addTextParam(tempConn, "@refuuid", posuuid)
                                addTextParam(tempConn, "@refuuid2", serial_r)
                                addTextParam(tempConn, "@vendoruuid", serialuuid_r)
                                tempConn.ExecuteNonQuery()
                                tempConn.Parameters.Clear()

                            Next

                        End If
                    End If

                    ' The line's quantity is appended negated, forming the second on-hand batch.
                    tmpObjA.onhandParam = invItem_dll.appendOnHandCache(tmpObjA.onhandParam, itemuuid, (qty_itemcostuuid * -1).ToString, WELSALIX3x.locuuid)

                    ' When the last balance lookup found a balance, the cost becomes
                    ' getItemCostBalanceuuidList's result for the consumed segments, but only if
                    ' that result is positive. Otherwise the cost from the item string stays.
                    If balanceuuid <> "" Then
                        Dim itemcostbalanceuuid As Double
                        itemcostbalanceuuid = getItemCostBalanceuuidList(barcode_arr, itemuuid)
                        If itemcostbalanceuuid > 0 Then
                            tempConn1.Parameters("@itemcost").Value = getItemCostBalanceuuidList(barcode_arr, itemuuid)
                        End If
                    End If

                    Dim result As Integer

                    result = tempConn1.ExecuteNonQuery

                    ' With print-recent on, progress-status rows that point at the old detail uuid
                    ' are moved to the new one, because the old line no longer exists.
                    If WELSALIXAdmin3x.varPrintRecent And dtluuid_primary <> "" Then
                        tempConn.CommandText = "update pos_progress_status set posdtluuid = '" & itemcostuuid & "' where posdtluuid = @posdtluuid;"
                        addTextParam(tempConn, "@posdtluuid", dtluuid_primary)
                        tempConn.ExecuteNonQuery()
                        tempConn.Parameters.Clear()
                    End If

                    Dim taxvalue As String = "0"
                    Dim taxenabled As Boolean = WELSALIXAdmin3x.varTaxEnabled
                    If taxenabled = True Then
                        If tax_type = "Percentage" Or tax_type = "Inclusive Percentage" Or tax_type = "Inclusive Percent" Then
                            taxvalue = tax_amount & "%"
                        Else
                            taxvalue = tax_amount.ToString
                        End If
                    End If

                    ' Per-line tourism tax applies only when the feature is on and the item is
                    ' amount-type with a positive amount: amount times quantity, e.g. 2.50 x 3 =
                    ' 7.50. The item's tourism amount itself is stored in the extension row either
                    ' way.
                    Dim tourismTaxValue1 As Double = 0
                    If tourismTaxEnabled AndAlso (itemTag(posdetailRowCount - 1).tourism_tax_enabled = 1 And itemTag(posdetailRowCount - 1).tourism_tax_amount > 0) AndAlso itemTag(posdetailRowCount - 1).tourism_tax_type = "Amount" Then
                        tourismTaxValue1 = itemTag(posdetailRowCount - 1).tourism_tax_amount * qty
                    End If

                    ' service_by is a comma list. Its first entry goes into the extension row's
                    ' adminuuid, and the full list goes to saveDoc_Service_By with the commission
                    ' settings and itemqty_hash.
                    If service_by <> "" Then
                        Dim strSplit As String() = service_by.Split(",")
                        tempConn.CommandText = "Insert into pos_detail_ext(companyid,posdtluuid,adminuuid,priceuuid,tax_type,tax_amount,tax_code,complete_date,tourism_tax_type,tourism_tax_amount,tourism_tax_value) values (" & WELSALIX3x.companyid & ",'" & itemcostuuid & "',@adminuuid,@priceuuid,@tax_type,@tax_amount,@tax_code,@complete_date,@tourism_tax_type,'" & itemTag(posdetailRowCount - 1).tourism_tax_amount & "','" & tourismTaxValue1 & "')"
                        addTextParam(tempConn, "@adminuuid", strSplit(0))
                        addTextParam(tempConn, "@priceuuid", priceuuid)
                        addTextParam(tempConn, "@tax_type", tax_type)
                        addTextParam(tempConn, "@tax_amount", tax_amount)
                        addTextParam(tempConn, "@tax_code", tax_code)
                        addTextParam(tempConn, "@complete_date", complete_date)
                        addTextParam(tempConn, "@tourism_tax_type", itemTag(posdetailRowCount - 1).tourism_tax_type)
                        tempConn.ExecuteNonQuery()
                        tempConn.Parameters.Clear()
                        saveDoc_Service_By(itemcostuuid, service_by, itemTag(posdetailRowCount - 1).sales_agent_comm_entitle, itemqty_hash, itemTag(posdetailRowCount - 1).max_commission, False)
                    Else
                        tempConn.CommandText = "Insert into pos_detail_ext(companyid,posdtluuid,adminuuid,priceuuid,tax_type,tax_amount,tax_code,complete_date,tourism_tax_type,tourism_tax_amount,tourism_tax_value) values (" & WELSALIX3x.companyid & ",'" & itemcostuuid & "','',@priceuuid,@tax_type,@tax_amount,@tax_code,@complete_date,@tourism_tax_type,'" & itemTag(posdetailRowCount - 1).tourism_tax_amount & "','" & tourismTaxValue1 & "')"
                        addTextParam(tempConn, "@priceuuid", priceuuid)
                        addTextParam(tempConn, "@tax_type", tax_type)
                        addTextParam(tempConn, "@tax_amount", tax_amount)
                        addTextParam(tempConn, "@tax_code", tax_code)
                        addTextParam(tempConn, "@complete_date", complete_date)
                        addTextParam(tempConn, "@tourism_tax_type", itemTag(posdetailRowCount - 1).tourism_tax_type)
                        tempConn.ExecuteNonQuery()
                        tempConn.Parameters.Clear()
                    End If

                    ' A new item_cost row is inserted with ref set to the line number. The update
                    ' that follows points every item_cost row for this receipt, line number and
                    ' item not flagged 3 at the new detail uuid and flags those rows 2.
                    Dim item_costuuid As String = Guid.NewGuid.ToString

                    tempConn.CommandText = "Insert into item_cost(item_cost_uuid, companyid, refuuid1, refuuid2, ref, itemuuid, cost_price, costtypeuuid, description, datecreation, created_by, offline) values ('" & item_costuuid & "', '" & WELSALIX3x.companyid & "', @refuuid1, '" & itemcostuuid & "', '" & posdetailRowCount.ToString & "', @itemuuid, '" & Val(itemcost_temp) & "', '', '', '" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "','" & CInt(WELSALIX3x.currentAdminID) & "', '1')"
                    addTextParam(tempConn, "@refuuid1", posuuid)
                    addTextParam(tempConn, "@itemuuid", itemuuid)
                    tempConn.ExecuteNonQuery()
                    tempConn.Parameters.Clear()

                    tempConn.CommandText = "update item_cost set refuuid2 = '" & itemcostuuid & "', offline = '2' where refuuid1 = @refuuid1 and ref = '" & posdetailRowCount.ToString & "' and itemuuid = @itemuuid and (offline != '3' or offline is null);"
                    addTextParam(tempConn, "@refuuid1", posuuid)
                    addTextParam(tempConn, "@itemuuid", itemuuid)
                    tempConn.ExecuteNonQuery()
                    tempConn.Parameters.Clear()

                    ' updateReceiptItemCost is called once per line with the receipt and the new
                    ' detail uuid.
                    pos_cls.updateReceiptItemCost(posuuid, itemcostuuid)

                    ' Both branches handle a recurring item the same way: the old recurrence is
                    ' deleted and a new one is set from itemTag dates and quantity. The branch
                    ' matters only for the on-hand alert, which runs when the price is not the
                    ' recurring price and the item tracks inventory.
                    If priceuuid = recurr_priceuuid Then
                        If recurr_item = 1 Then
                            Dim recurrItemUUID As String = itemTag(posdetailRowCount - 1).recurrence_item_uuid
                            inventory3x_cls.deleteRecurrItem(recurrItemUUID)
                            If Not itemTag Is Nothing Then
                                inventory3x_cls.setRecurrItem(recurrItemUUID, itemuuid, custuuid, priceuuid, posuuid, itemcostuuid, itemTag(posdetailRowCount - 1).recurrence_startDate, itemTag(posdetailRowCount - 1).recurrence_stopdate, False, itemTag(posdetailRowCount - 1).qty, 2)
                            Else
                                inventory3x_cls.setRecurrItem(recurrItemUUID, itemuuid, custuuid, priceuuid, posuuid, itemcostuuid, Now, Now, True, 1, 2)
                            End If
                        End If
                    Else
                        If recurr_item = 1 Then
                            Dim recurrItemUUID As String = itemTag(posdetailRowCount - 1).recurrence_item_uuid
                            inventory3x_cls.deleteRecurrItem(recurrItemUUID)
                            If Not itemTag Is Nothing Then
                                inventory3x_cls.setRecurrItem(recurrItemUUID, itemuuid, custuuid, priceuuid, posuuid, itemcostuuid, itemTag(posdetailRowCount - 1).recurrence_startDate, itemTag(posdetailRowCount - 1).recurrence_stopdate, False, itemTag(posdetailRowCount - 1).qty, 2)
                            Else
                                inventory3x_cls.setRecurrItem(recurrItemUUID, itemuuid, custuuid, priceuuid, posuuid, itemcostuuid, Now, Now, True, 1, 2)
                            End If
                        End If
                        If track_inventory = 1 Then
                            inventory3x_cls.alertCheck_onhand(itemuuid, uselater, True, qty_itemcostuuid)
                        End If
                    End If

                    If itemOption <> "" Then
                        saveDoc_Option(itemcostuuid, itemOption, False)
                    End If

                    If doc_goodsExchange <> "" Then
                        saveDoc_goodsExchange(posuuid, itemcostuuid, doc_goodsExchange, False)
                    End If

                    ' A failure while recording serial use is caught and ignored, so saving the
                    ' line continues.
                    Try
                        If serial_no <> "" Then
                            inventory3x_cls.saveSerial_used(custuuid, serial_no, itemcostuuid)
                        End If
                    Catch ex As Exception

                    End Try

                    ' costPrice accumulates gross minus discount per line, e.g. 10 x 2 - 4 = 16.
                    ' It serves as the service-charge base and is later replaced by the rounded
                    ' grand total.
                    costPrice = costPrice + (Val(price) * Val(qty)) - disc

                    Dim tmpUnitPrice As Double = price
                    ' This uses the same net unit price and discount percentage formulas as the
                    ' DataSet path, indexed by detailCounter.
                    itemQtyDisc(detailCounter).unitPrice = tmpUnitPrice - Val(disc / qty)
                    itemQtyDisc(detailCounter).qty = qty
                    itemQtyDisc(detailCounter).discount_percentage = Val(disc / qty) / tmpUnitPrice * 100

                    ' When itemTag is present, the line counts as taxed if its tax_enabled is "1";
                    ' otherwise getItemTax supplies the item's setting. Only a taxed line records
                    ' the charge string built from tax_type and tax_amount.
                    If tax_amount > 0 Then
                        Dim tmpTaxType As String = ""
                        Dim tmpTax As String = "0"

                        If Not itemTag Is Nothing Then
                            If itemTag(posdetailRowCount - 1).tax_enabled = "1" Then
                                tmpTax = "1"
                            End If
                        Else
                            inventory3x_cls.getItemTax(itemuuid, tmpTaxType, tmpTax)
                        End If

                        If tmpTax = "1" Then
                            Dim tmpTaxString As String = tax_cls.getTaxChargeString(tax_type, tax_amount)
                            itemQtyDisc(detailCounter).tax = tmpTaxString
                            itemQtyDisc(detailCounter).tax_type = tax_type
                        End If
                    ElseIf tax_type = "Inclusive Percentage" Then
                        itemQtyDisc(detailCounter).tax = "0% incl"
                    End If

                    ' The condition reads as uselater = 1 Or ((setType "1" or "2") And
                    ' uselater_Item = 1). A matching line gets one customer_item per unit with any
                    ' fraction last, so qty 2.5 gives rows of 1, 1 and 0.5.
                    If itemTag(posdetailRowCount - 1).uselater = 1 Or (setType = "1" Or setType = "2") And uselater_Item = 1 Then
                        Dim qty_tmp As Double
                        qty_tmp = qty_itemcostuuid

                        While qty_tmp > 0
                            Dim new_qty_tmp As Double = 1

                            If qty_tmp > 0 And qty_tmp < 1 Then
                                new_qty_tmp = qty_tmp
                            End If

                            Dim custitemuuid As String = Guid.NewGuid.ToString

                            Dim strsql_tmp As String
                            strsql_tmp = "Insert into customer_item (custitemuuid, customeruuid, itemuuid, qty, refuuid, refno, used, companyid, offline) values ('" & custitemuuid & "',@customeruuid,@itemuuid,'" & new_qty_tmp & "',@refuuid,@refno,'0'," & WELSALIX3x.companyid & ",1)"
                            tempConn.CommandText = strsql_tmp
                            addTextParam(tempConn, "@customeruuid", custuuid)
                            addTextParam(tempConn, "@itemuuid", itemuuid)
                            addTextParam(tempConn, "@refuuid", posuuid)
                            addTextParam(tempConn, "@refno", receiptno)
                            tempConn.ExecuteNonQuery()
                            tempConn.Parameters.Clear()
                            qty_tmp = qty_tmp - new_qty_tmp

                        End While
                    End If

                    ' The line number advances only after every itemTag lookup for this line has
                    ' been made.
                    posdetailRowCount = posdetailRowCount + 1

                    If pos_cls.dic_auto_pettycash_out.ContainsKey(itemuuid) Then
                        Dim tempString As String = posuuid & "~~" & "Auto cash out for item " & itemcode & "~~" & (itemQtyDisc(detailCounter).unitPrice * itemQtyDisc(detailCounter).qty).ToString
                        autoPettyChasOutList.Push(tempString)
                    End If

                    ' Prepaid and redemption lines carry negative prices, so negating them
                    ' accumulates a positive amount used, e.g. price -20 adds 20.
                    If itemuuid = pos_cls.dic_prepaid_item Then
                        prepaidCreditUsed = prepaidCreditUsed + price * -1
                    End If

                    If itemuuid = pos_cls.dic_redemption_item Then
                        redemptionUsed = redemptionUsed + price * -1
                    End If

                    detailCounter = detailCounter + 1
                Next
            End If
        End If

        ' The caller's autoPettyCashOut is replaced by the list built here.
        autoPettyCashOut = autoPettyChasOutList

        ' The second background thread applies the new lines' negative deltas through
        ' tmpObjA.procDo, separately from the first batch.
        If Not tmpObjA.onhandParam Is Nothing AndAlso tmpObjA.onhandParam.Length > 0 Then
            Dim onhandThrd As New Threading.Thread(AddressOf tmpObjA.procDo)
            onhandThrd.Start()
        End If

        ' After pos_discount, a "%" service charge is a percentage of costPrice: 100 with "10%"
        ' gives srvcAmount 10 and costPrice 110, labelled "Incl Percent" or "Percentage" by the
        ' admin setting. A positive plain number is added as an "Amount". Otherwise the charge
        ' type stays empty.
        costPrice = costPrice - Val(pos_discount)

        Dim srvcTxn As String = ""
        Dim srvcCharge As Decimal = Val(srvc_amt.Replace("%", ""))
        Dim srvcAmount As Decimal = 0
        If srvc_amt.Contains("%") Then
            If WELSALIXAdmin3x.varSrvcType = "Inclusive Percent" Then
                srvcTxn = "Incl Percent"
            Else
                srvcTxn = "Percentage"
            End If
            srvcAmount = costPrice * srvcCharge / 100
            costPrice = costPrice + (costPrice * srvcCharge / 100)
        ElseIf Val(srvc_amt) > 0 Then
            srvcTxn = "Amount"
            costPrice = costPrice + srvcCharge
            srvcAmount = srvcCharge
        Else
            srvcTxn = ""
        End If

        ' The receipt-level tax type and amount come from the admin settings, not from the lines.
        varTaxtype = WELSALIXAdmin3x.varTaxType
        varTaxAmount = WELSALIXAdmin3x.varTaxAmount

        Dim otaxcharge As String = ""

        ' totalvalue is the item total that tax_cls.getTotalItem computes from itemQtyDisc.
        totalvalue = tax_cls.getTotalItem(itemQtyDisc)
        tmpSubTotal = totalvalue - Val(pos_discount) - voucherOffline - voucherOfflineThird

        addseccharge = ""
        Dim tmpSrvcTotal As Double = 0

        Dim tmpservChargeTotal As String = tax_cls.getServiceChargeString(srvcTxn, srvcCharge.ToString)

        'if discount + coupon is > total, then assign enough coupon amount for total
        Dim tmpCouponAmt As Double = voucherOffline + voucherOfflineThird
        ' With a total of 100, discount 30 and coupons 80, the sum 110 exceeds 100, so coupons are
        ' cut to 70. With no coupons the cap is skipped, even when the discount alone exceeds the
        ' total.
        If ((Val(pos_discount) + tmpCouponAmt) > totalvalue) And tmpCouponAmt > 0 Then
            tmpCouponAmt = totalvalue - Val(pos_discount)
        End If

        ' These calls give the total including service charge and the separate tax value, both
        ' after discount and the capped coupons. tmpSrvcTotal starts at 0, is passed into both
        ' calls and is read afterwards as the service charge value. Tourism tax here is the
        ' caller's tourismTaxValue, not the per-line values.
        Dim tmpTotalAmount As Double = tax_cls.getTotalValueInclusiveTaxAndSrvc(itemQtyDisc, totalvalue, Val(pos_discount) + tmpCouponAmt, tmpSrvcTotal, tmpservChargeTotal, srvcTxn)
        Dim tmpotaxtotal As Double = tax_cls.getTotalValueTaxed(itemQtyDisc, totalvalue, Val(pos_discount) + tmpCouponAmt, tmpSrvcTotal, Convert.ToDouble(WELSALIXAdmin3x.varTaxAmount))
        Dim tournismTaxTotal As Double = tourismTaxValue

        ' The grand total goes through roundup with a 0.05 step, and roundingadjust keeps the
        ' difference. If roundup returned 10.05 for 10.03, the stored adjustment would be 0.02.
        costPrice = roundup(Val(tmpTotalAmount + tmpotaxtotal + tournismTaxTotal), 0.05)
        Dim roundingadjust As Double = costPrice - Val(tmpTotalAmount + tmpotaxtotal + tournismTaxTotal)

        ' A negative service charge total is recorded as 0.00.
        If tmpSrvcTotal < 0 Then
            addseccharge = "0.00"
        Else
            addseccharge = tmpSrvcTotal.ToString("0.00")
        End If

        '*************Saving Payment into Payment Table
        '------------------------------------------

        Dim tmpvoucher As Double = 0
        Dim tmpvoucherTotal As Double = 0

        ' The stored coupon and third-party voucher values are the amounts passed in, not the
        ' capped tmpCouponAmt.
        tmpvoucher = voucherOffline
        tmpvoucherTotal = voucherOfflineThird

        Dim varOtaxAmount As String

        varOtaxAmount = "0"

        'chk if payment in pos_payment tbl
        tempConn.CommandText = "select count(posuuid) from pos_payment where posuuid = @posuuid;"
        ' pos_payment keeps one summary row per receipt, inserted when none exists and updated in
        ' place otherwise. The insert stores tendered (this payment plus history) as paidamount,
        ' while the update stores totalTenderedHistory.
        addTextParam(tempConn, "@posuuid", posuuid)
        Dim result_rows As Integer
        result_rows = tempConn.ExecuteScalar
        tempConn.Parameters.Clear()

        If result_rows = 0 Then
            tempConn.CommandText = "INSERT INTO pos_payment(transno,companyid,posuuid,payment_type," _
            & "amount,paidamount,insertby,cc_no,card_type,bank_name,discount," _
            & "check_no,cc_expiration,voucher,otax_type,otax_amount,s_charge_type,s_charge_amount, otax_value, s_charge_value, " _
            & "coupon_value, third_voucher_value, rounding_adjustment, prepaid_value, redeem_value, tourism_tax_enabled, tourism_tax_type, tourism_tax_amount, tourism_tax_value) " _
            & "VALUES(@transno,'" & WELSALIX3x.companyid & "',@posuuid,@payment_type," _
            & "'" & costPrice.ToString("0.00") & "','" & tendered.ToString("0.00") & "','" & WELSALIX3x.currentAdminID & "',@cc_no,@card_type,@bank_name,@discount," _
            & "@check_no,@cc_expiration," _
            & "'" & vouchervalue.ToString("0.00") & "','" & varTaxtype & "','" & varTaxAmount.ToString & "','" & srvcTxn & "','" & srvcCharge.ToString & "', '" & tmpotaxtotal.ToString & "', '" & tmpSrvcTotal.ToString & "', '" & tmpvoucher.ToString & "', '" & tmpvoucherTotal.ToString & "', '" & roundingadjust.ToString & "', '" & prepaidCreditUsed.ToString & "', '" & redemptionUsed.ToString & "', '" & If(tourismTaxEnabled, 1, 0).ToString & "', @tourism_tax_type, '" & tourismTaxAmount.ToString & "', '" & tourismTaxValue.ToString & "')"
        Else
            tempConn.CommandText = "update pos_payment set " _
            & "transno=@transno, companyid='" & WELSALIX3x.companyid & "', posuuid=@posuuid," _
            & "payment_type=@payment_type, amount='" & costPrice.ToString("0.00") & "'," _
            & "paidamount='" & totalTenderedHistory.ToString("0.00") & "', insertby='" & WELSALIX3x.currentAdminID & "', " _
            & "cc_no=@cc_no, card_type=@card_type," _
            & "bank_name=@bank_name, discount=@discount," _
            & "check_no=@check_no," _
            & "cc_expiration=@cc_expiration," _
            & "voucher='" & vouchervalue.ToString("0.00") & "'," _
            & "otax_type='" & varTaxtype & "'," _
            & "otax_amount='" & varTaxAmount.ToString & "'," _
            & "s_charge_type='" & srvcTxn & "'," _
            & "s_charge_amount='" & srvcCharge.ToString & "'," _
            & "otax_value='" & tmpotaxtotal.ToString & "'," _
            & "s_charge_value='" & tmpSrvcTotal.ToString & "'," _
            & "coupon_value='" & tmpvoucher.ToString & "'," _
            & "third_voucher_value='" & tmpvoucherTotal.ToString & "'," _
            & "rounding_adjustment='" & roundingadjust.ToString & "'," _
            & "prepaid_value='" & prepaidCreditUsed.ToString & "'," _
            & "redeem_value='" & redemptionUsed.ToString & "'," _
            & "tourism_tax_enabled='" & If(tourismTaxEnabled, 1, 0).ToString & "'," _
            & "tourism_tax_type=@tourism_tax_type," _
            & "tourism_tax_amount='" & tourismTaxAmount.ToString & "'," _
            & "tourism_tax_value='" & tourismTaxValue.ToString & "' where posuuid=@posuuid"
        End If

        ' Both the insert and the update use these bindings, and a missing card expiry falls back
        ' to 1900-01-01 00:00:00.
        addTextParam(tempConn, "@transno", receiptno)
        addTextParam(tempConn, "@posuuid", posuuid)
        addTextParam(tempConn, "@payment_type", receiptpayment.payment_type)
        addTextParam(tempConn, "@cc_no", receiptpayment.cc_no)
        addTextParam(tempConn, "@card_type", receiptpayment.card_type)
        addTextParam(tempConn, "@bank_name", receiptpayment.bank_name)
        addTextParam(tempConn, "@discount", pos_discount)
        addTextParam(tempConn, "@check_no", receiptpayment.check_no)
        addTextParam(tempConn, "@cc_expiration", If(receiptpayment.cc_expiration Is Nothing, "1900-01-01 00:00:00", receiptpayment.cc_expiration))
        addTextParam(tempConn, "@tourism_tax_type", tourismTaxType)
        tempConn.ExecuteNonQuery()
        tempConn.Parameters.Clear()

        Dim paymentHistUUID As String
        Dim paidamount_tmp As Decimal = 0

        ' Sums the paid amounts of earlier history rows; this call's row is inserted later, so it
        ' is not included. With no rows the SUM is NULL, converting it to Decimal throws, and the
        ' Catch leaves 0.
        tempConn.CommandText = "select sum(paidamount) from pos_payment_hist where posuuid = @posuuid;"
        addTextParam(tempConn, "@posuuid", posuuid)
        Try
            paidamount_tmp = tempConn.ExecuteScalar
        Catch ex As Exception
        End Try
        tempConn.Parameters.Clear()

        Dim tmpChange As Decimal = 0
        ' This sets paidamount for the new history row. If the running tendered exceeds amount
        ' plus card and other charges, it is amount plus charges minus what was already paid;
        ' otherwise it is the running tendered minus what was already paid. change is then
        ' subtracted. Example: amount 100, no charges, 30 paid before and 120 running tendered
        ' give 70.
        If tendered > costPrice + ccBankCharges + otherPaymentCharges Then 'if payment type is CC, then total amount is increased to give the customer to pay the bank charges from the bank
            tmpChange = costPrice + ccBankCharges + otherPaymentCharges - paidamount_tmp
        Else
            tmpChange = tendered - paidamount_tmp
        End If

        tmpChange -= change

        Dim strRemark As String = receiptRemark

        paymentHistUUID = Guid.NewGuid.ToString

        ' When coupons, third-party vouchers, prepaid credit or redemption were used, a template
        ' history row is built. For each type code the code pairs with a name (14 Coupon, 17 3rd
        ' Party Voucher, 9 Prepaid Credit, 5 Redeem) that is not yet in the receipt's payment
        ' history, saveOfflineNThirdPartyVoucher returns the statement that is then executed.
        If tmpvoucher > 0 Or tmpvoucherTotal > 0 Or prepaidCreditUsed > 0 Or redemptionUsed > 0 Then
            Dim tempStr As String = ""
            tempStr = "INSERT INTO pos_payment_hist (pos_payment_hist_uuid,transno," _
            & "companyid,posuuid,payment_type," _
            & "amount,paidamount,tendered,insertby,cc_no,card_type,bank_name," _
            & "discount,check_no,cc_expiration,voucher,otax_type,otax_amount," _
            & "s_charge_type,s_charge_amount,remark,allowance_employee_uuid,room_no,privilege_card_no,payment_type_name," _
            & "cc_service_percent,cc_service_amount,cc_trace_no,cc_approval_code,other_percent,other_amount,ipay88_refno,ipay88_transid,offline) " _
            & "VALUES('System.Guid.NewGuid.ToString','" & receiptno & "'," _
            & "'" & WELSALIX3x.companyid & "','" & posuuid & "','receiptpayment.payment_type'," _
            & "'0.00','0.00','0.00','" & WELSALIX3x.currentAdminID & "','','','','0.00','','1900-01-01 00:00:00'," _
            & "'" & vouchervalue.ToString("0.00") & "','" & varTaxtype & "','0.00','" & srvcTxn & "','0.00',N'" & qualifySQL(strRemark) & "','', '','','receiptpayment.payment_type_name', '0','0','','','0','0','','','1')"

            If tmpvoucher > 0 And Not paymentTypeHistoryArr.Contains("14") Then
                tempConn.CommandText = saveOfflineNThirdPartyVoucher(tempStr, "14", "Coupon")
                tempConn.ExecuteNonQuery()
            End If
            If tmpvoucherTotal > 0 And Not paymentTypeHistoryArr.Contains("17") Then
                tempConn.CommandText = saveOfflineNThirdPartyVoucher(tempStr, "17", "3rd Party Voucher")
                tempConn.ExecuteNonQuery()
            End If
            If prepaidCreditUsed > 0 And Not paymentTypeHistoryArr.Contains("9") Then
                tempConn.CommandText = saveOfflineNThirdPartyVoucher(tempStr, "9", "Prepaid Credit")
                tempConn.ExecuteNonQuery()
            End If
            If redemptionUsed > 0 And Not paymentTypeHistoryArr.Contains("5") Then
                tempConn.CommandText = saveOfflineNThirdPartyVoucher(tempStr, "5", "Redeem")
                tempConn.ExecuteNonQuery()
            End If

            ' If the caller's payment type is one of those four codes, receiptpayment is changed
            ' so the main history row below is recorded as type 1 named "Cash".
            If receiptpayment.payment_type = "14" Or receiptpayment.payment_type = "17" Or receiptpayment.payment_type = "9" Or receiptpayment.payment_type = "5" Then
                receiptpayment.payment_type = "1"
                receiptpayment.payment_type_name = "Cash"
            End If
        End If
        ' The main history row records the rounded amount, the computed paid amount and this
        ' call's tendered amount, along with card, room, privilege and payment-gateway fields from
        ' receiptpayment. Its uuid is the one linked by the bulk payment row.
        tempConn.CommandText = "INSERT INTO pos_payment_hist (pos_payment_hist_uuid,transno," _
        & "companyid,posuuid,payment_type," _
        & "amount,paidamount,tendered,insertby,cc_no,card_type,bank_name," _
        & "discount,check_no,cc_expiration,voucher,otax_type,otax_amount," _
        & "s_charge_type,s_charge_amount,remark,allowance_employee_uuid,room_no,privilege_card_no,payment_type_name," _
        & "cc_service_percent,cc_service_amount,cc_trace_no,cc_approval_code,other_percent,other_amount,ipay88_refno,ipay88_transid,offline) " _
        & "VALUES('" & paymentHistUUID & "',@transno," _
        & "'" & WELSALIX3x.companyid & "',@posuuid,@payment_type," _
        & "'" & costPrice.ToString("0.00") & "','" & tmpChange.ToString("0.00") & "','" & tmpTendered.ToString("0.00") & "','" & WELSALIX3x.currentAdminID & "',@cc_no,@card_type,@bank_name," _
        & "@discount,@check_no,@cc_expiration," _
        & "'" & vouchervalue.ToString("0.00") & "','" & varTaxtype & "','" & varTaxAmount.ToString & "','" & srvcTxn & "','" & srvcCharge.ToString & "',@remark,@allowance_employee_uuid, @room_no,@privilege_card_no,@payment_type_name,'" & receiptpayment.cc_service_percent.ToString & "', '" & receiptpayment.cc_service_amount.ToString & "',@cc_trace_no,@cc_approval_code,'" & receiptpayment.other_percent.ToString & "','" & receiptpayment.other_amount.ToString & "',@ipay88_refno,@ipay88_transid,'1')"
        addTextParam(tempConn, "@transno", receiptno)
        addTextParam(tempConn, "@posuuid", posuuid)
        addTextParam(tempConn, "@payment_type", receiptpayment.payment_type)
        addTextParam(tempConn, "@cc_no", receiptpayment.cc_no)
        addTextParam(tempConn, "@card_type", receiptpayment.card_type)
        addTextParam(tempConn, "@bank_name", receiptpayment.bank_name)
        addTextParam(tempConn, "@discount", pos_discount)
        addTextParam(tempConn, "@check_no", receiptpayment.check_no)
        addTextParam(tempConn, "@cc_expiration", If(receiptpayment.cc_expiration Is Nothing, "1900-01-01 00:00:00", receiptpayment.cc_expiration))
        addTextParam(tempConn, "@remark", strRemark)
        addTextParam(tempConn, "@allowance_employee_uuid", receiptpayment.allowance_customeruuid)
        addTextParam(tempConn, "@room_no", receiptpayment.room_no)
        addTextParam(tempConn, "@privilege_card_no", receiptpayment.privilege_card)
        addTextParam(tempConn, "@payment_type_name", receiptpayment.payment_type_name)
        addTextParam(tempConn, "@cc_trace_no", receiptpayment.cc_trace_no)
        addTextParam(tempConn, "@cc_approval_code", receiptpayment.cc_approval_code)
        addTextParam(tempConn, "@ipay88_refno", receiptpayment.ipay88_refno)
        addTextParam(tempConn, "@ipay88_transid", receiptpayment.ipay88_transid)

        tempConn.ExecuteNonQuery()
        tempConn.Parameters.Clear()

        ' In bulk payment mode, the new history row is tied to the current bulk group through a
        ' bulk_payment row.
        If pos_cls.bulkPayment = True Then
            Dim bulk_payuuid As String = Guid.NewGuid.ToString
            tempConn.CommandText = "insert into bulk_payment(bulk_payuuid, bulk_paygroupuuid, companyid, posuuid, pos_paymentuuid, create_date, offline) values('" & bulk_payuuid & "', '" & pos_cls.bulk_paygroupuuid & "', '" & WELSALIX3x.companyid & "', @posuuid, '" & paymentHistUUID & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
            addTextParam(tempConn, "@posuuid", posuuid)
            tempConn.ExecuteNonQuery()
            tempConn.Parameters.Clear()
        End If

        tempConn.Connection.Close()
        tempConn1.Connection.Close()

        Return posuuid

    End Function

    ''' <summary>
    ''' Binds every value as a string: Nothing becomes "" and other values go through CStr. Numbers
    ''' and dates are therefore sent as text in the current culture's format, and AddWithValue
    ''' infers a string parameter type.
    ''' </summary>
    Private Shared Sub addTextParam(ByVal cmd As SqlClient.SqlCommand, ByVal name As String, ByVal value As Object)
        cmd.Parameters.AddWithValue(name, If(value Is Nothing, "", CStr(value)))
    End Sub

End Class
