' Rewrites an existing POS receipt in place. It updates the pos header and reverses the stock
' effects of the receipt's current detail rows, goods exchanges and inventory transactions, then
' deletes those rows. Each line in itemArr is re-inserted with FIFO or serial balance deductions,
' inventory transactions, extension, cost, recurrence and use-later rows. Totals are then
' recomputed for discount, vouchers, service charge, tax, tourism tax and 0.05 rounding, and
' written to pos_payment and pos_payment_hist. Two commands share the work: cmdtemp1 holds readers
' and most statements, and cmdtemp2 runs nested statements and the prepared posdetail insert.
' On-hand changes collected in th_update.var_onHand_Cache go to a background thread twice: once
' after the old rows are reversed and once after the new rows are inserted.
Imports System.Data.SqlClient
Imports System.Threading
Imports ixlavel
Partial Public Class clsReceipt3x


    ''' <summary>
    ''' Each itemArr entry is one receipt line whose fields are joined by "~~" and read by position
    ''' below. itemTag runs parallel to itemArr and is indexed by the 1-based line counter minus
    ''' one. tendered is what is handed over in this call. autoPettyCashOut is replaced with the
    ''' stack of auto cash-out entries built here. The return value is the posuuid that was passed
    ''' in.
    ''' </summary>
    Public Function updateReceipt_ori(ByVal receiptno As String, ByVal posuuid As String, ByVal itemArr() As String, ByVal itemTag() As ixlavel.item_tag, ByVal tendered As Decimal, Optional ByVal custname As String = "", Optional ByVal custcontact As String = "",
                                   Optional ByVal pos_discount As String = "", Optional ByVal custuuid As String = "", Optional ByVal receiptpayment As recptPayment = Nothing,
                                    Optional ByVal vouchervalue As Decimal = 0D, Optional ByVal personid As Integer = 0, Optional ByVal tableno As Integer = 0, Optional ByVal tax_amt As String = "",
                                    Optional ByVal pickupdate As Date = Nothing, Optional ByVal warrantydate As Date = Nothing, Optional ByVal servicedate As Date = Nothing,
                                    Optional ByVal srvc_amt As String = "", Optional ByVal pax As Integer = 0, Optional ByVal status As String = "", Optional ByVal retaintransdate As Boolean = False,
                                      Optional ByVal pickup_donedate As Date = Nothing, Optional ByVal warranty_donedate As Date = Nothing, Optional ByVal service_donedate As Date = Nothing,
                                      Optional ByVal transdate As Date = Nothing, Optional ByVal alert1 As Date = Nothing, Optional ByVal alert2 As Date = Nothing, Optional ByVal alert3 As Date = Nothing, Optional ByVal receiptHeaderuuid As String = "",
                                       Optional ByVal receiptRemark As String = "", Optional ByVal voucherOffline As Double = 0.0, Optional ByVal ccBankCharges As Double = 0.0, Optional ByVal voucherOfflineThird As Double = 0.0,
                                       Optional ByRef autoPettyCashOut As Stack(Of String) = Nothing, Optional ByVal tourismTaxEnabled As Boolean = False, Optional ByVal tourismTaxType As String = "",
                                       Optional ByVal tourismTaxAmount As Double = 0.0, Optional ByVal tourismTaxValue As Double = 0.0, Optional ByVal otherPaymentCharges As Double = 0.0, Optional ByVal pagerNo As Integer = 0, Optional ByVal change As Double = 0.0) As String
        ' th_update carries the on-hand cache string that collects quantity changes while old rows
        ' are reversed and new rows are inserted; its own method saves the second batch at the
        ' end.
        Dim th_update As clsReceipt3x.th_updateReceipt = New clsReceipt3x.th_updateReceipt()
        ' The receipt is copied before any row of it is changed, so the copy reflects its previous
        ' state.
        If WELSALIXAdmin3x.varDuplicateOriToDummy Then
            copyReceiptToDummy(posuuid)
        End If

        ' d_payment_uuid is shared across every line's saveDoc_Service_By call, so entries added
        ' by one line are visible to later lines.
        Dim d_payment_uuid As Hashtable
        Dim alert_date1 As String, alert_date2 As String, alert_date3 As String
        ' AutoCashOutStack collects one entry per line whose item is in
        ' pos_cls.dic_auto_pettycash_out, and is handed back to the caller through
        ' autoPettyCashOut.
        Dim AutoCashOutStack As Stack(Of String)
        Dim taxItemDet() As ixlavel.clsTax.itemdetail
        Dim dic_itemqty As Dictionary(Of String, String)
        Dim itemtendered As Double
        Dim detailidarr() As String
        Dim inclusiveRoundUp As Double
        Dim statusstat As String

        ' The history payment types are read before anything is written, so the voucher history
        ' rows added further down are compared against the receipt's earlier payments only.
        Dim paymentOrithstype() As String = paymentTypeHist(posuuid)
        Dim totalPaymentHist As Double
        ' itemtendered keeps only this call's tender, while tendered becomes cumulative. For
        ' example, a tender of 20 with 30 already in payment history gives tendered 50 and
        ' itemtendered 20.
        itemtendered = tendered

        totalPaymentHist = getTotalPaymentHistory(posuuid)
        tendered = CDbl(tendered) + totalPaymentHist

        Dim infotalTendered As Double
        ' infotalTendered adds this call's tender to the tendered history. It becomes paidamount
        ' when a pos_payment row already exists; a new row uses the cumulative tendered instead.
        infotalTendered = itemtendered + getTotalTenderedHistory(posuuid)

        ' cmdtemp2 is needed because several statements run while a reader on cmdtemp1 is still
        ' open, and because it carries the prepared posdetail insert for the whole item loop.
        Dim cmdtemp1, cmdtemp2 As SqlCommand
        Dim reader As SqlDataReader
        cmdtemp1 = getCmd()
        cmdtemp2 = getCmd()

        ' Despite its name, remark holds the transaction timestamp text. It feeds transdate,
        ' updatedate, inventory transactiondate and the default line creation date.
        Dim remark As String = ""
        If transdate <> Nothing Then
            remark = transdate.ToString("yyyy-MM-dd HH:mm:ss")
        Else
            remark = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        ' For an Integer, comparing with Nothing tests for 0, so an unset personid falls back to
        ' the current admin.
        If personid = Nothing Then
            personid = WELSALIX3x.currentAdminID
        End If
        cmdtemp1.Connection.Open()
        cmdtemp2.Connection.Open()
        ' Unset Date parameters equal Date.MinValue, which is what "<> Nothing" tests. Each such
        ' date is written as the 1900-01-01 placeholder text instead.
        Dim duedate As String = "1900-01-01 00:00:00" 'use varchar
        If pickupdate <> Nothing Then
            duedate = pickupdate.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        Dim warrantydate_upto As String = "1900-01-01 00:00:00"
        If warrantydate <> Nothing Then
            warrantydate_upto = warrantydate.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        Dim servicedate_upto As String = "1900-01-01 00:00:00"
        If servicedate <> Nothing Then
            servicedate_upto = servicedate.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        Dim pickup_donedate_val As String = "1900-01-01 00:00:00"
        If pickup_donedate <> Nothing Then
            pickup_donedate_val = pickup_donedate.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        Dim warranty_donedate_val As String = "1900-01-01 00:00:00"
        If warranty_donedate <> Nothing Then
            warranty_donedate_val = warranty_donedate.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        Dim servicedate_donedate_val As String = "1900-01-01 00:00:00"
        If service_donedate <> Nothing Then
            servicedate_donedate_val = service_donedate.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        ' This fragment is spliced into the header update. Setting retaintransdate drops it, so
        ' the stored transdate is left as it was while updatedate still gets the new timestamp.
        Dim sqlset_transdate As String = " , transdate='" & remark & "' "
        If retaintransdate = True Then
            sqlset_transdate = ""
        End If

        alert_date1 = "1900-01-01 00:00:00"
        If alert1 <> Nothing Then
            alert_date1 = alert1.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        alert_date2 = "1900-01-01 00:00:00"
        If alert2 <> Nothing Then
            alert_date2 = alert2.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        alert_date3 = "1900-01-01 00:00:00"
        If alert3 <> Nothing Then
            alert_date3 = alert3.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        statusstat = ""
        ' The offline flag of the header is read before the header update at the next step sets it
        ' to 2. A null is read as 1, and only a stored 0 triggers insertPosDtlTemp later.
        cmdtemp1.CommandText = "Select coalesce(offline,1) as offline from pos where transno=@transno and posuuid=@posuuid "
        cmdtemp1.Parameters.AddWithValue("@transno", receiptno)
        cmdtemp1.Parameters.AddWithValue("@posuuid", posuuid)
        statusstat = cmdtemp1.ExecuteScalar()
        cmdtemp1.Parameters.Clear()

        dic_itemqty = New Dictionary(Of String, String)
        ' The table layout log is saved with tableno before the header row is rewritten.
        pos_cls.savePosLayoutLog(posuuid, tableno.ToString)
        ' Company, branch, currency, terminal and database version come from global settings, and
        ' the row is matched on both transno and posuuid. offline becomes 2 and posted_mall is
        ' reset to '0' on every save.
        cmdtemp1.CommandText = "update pos set companyid='" & WELSALIX3x.companyid & "', branchuuid='" & WELSALIX3x.currentBranchUUID & "',transno=@transno, personid='" & personid.ToString & "',customeruuid=@customeruuid, custname=@custname, custcontact=@custcontact, duedate='" & duedate & "', warrantydate='" & warrantydate_upto & "', servicedate='" & servicedate_upto & "', pickup_donedate='" & pickup_donedate_val & "', service_donedate='" & servicedate_donedate_val & "', warranty_donedate='" & warranty_donedate_val & "', alert1='" & alert_date1 & "', alert2='" & alert_date2 & "', alert3='" & alert_date3 & "',insertby='" & WELSALIX3x.currentAdminID & "'" & sqlset_transdate & ",offline=2,tableno='" & tableno.ToString & "',customerid='" & pax.ToString & "', status =@status, pos_headeruuid = @pos_headeruuid, currency = '" & WELSALIXAdmin3x.varCurrency & "', dbver = '" & varDatabaseVersion & "', updatedate = '" & remark & "', terminal_no = '" & WELSALIXAdmin3x.varTerminalNo & "', posted_mall = '0', pager_no = '" & pagerNo.ToString & "' where transno=@transno and posuuid=@posuuid"
        cmdtemp1.Parameters.AddWithValue("@custname", Trim(custname))
        cmdtemp1.Parameters.AddWithValue("@custcontact", Trim(custcontact))
        cmdtemp1.Parameters.AddWithValue("@transno", receiptno)
        cmdtemp1.Parameters.AddWithValue("@customeruuid", If(custuuid, ""))
        cmdtemp1.Parameters.AddWithValue("@status", If(status, ""))
        cmdtemp1.Parameters.AddWithValue("@pos_headeruuid", If(receiptHeaderuuid, ""))
        cmdtemp1.Parameters.AddWithValue("@posuuid", posuuid)
        cmdtemp1.ExecuteNonQuery()
        cmdtemp1.Parameters.Clear()
        Dim ritemtoatlPrice As Decimal = 0

        ''''''''''''''posdetail update'''''''''''''''''''''''''
        th_update.var_onHand_Cache = Nothing

        ' The current detail rows must be read before they are deleted further down. This pass
        ' builds what the reversal needs: an item list, a quoted detail-id list for IN clauses,
        ' per-item totals and per-detail quantities.
        cmdtemp1.CommandText = "Select posdetailuuid, locid, itemuuid, itemqty from posdetail where posuuid=@posuuid"
        cmdtemp1.Parameters.AddWithValue("@posuuid", posuuid)
        reader = cmdtemp1.ExecuteReader()
        Dim var_itemList As String = ""
        Dim var_ipos_detailuuid As String = ""
        Dim dic_total_itemqty As Dictionary(Of String, Decimal) = New Dictionary(Of String, Decimal)

        While reader.Read
            If var_itemList = "" Then
                var_itemList = reader("itemuuid").ToString
            Else
                var_itemList = var_itemList & "," & reader("itemuuid").ToString
            End If
            If var_ipos_detailuuid = "" Then
                var_ipos_detailuuid = "'" & reader("posdetailuuid").ToString & "'"
            Else
                var_ipos_detailuuid = var_ipos_detailuuid & ",'" & reader("posdetailuuid").ToString & "'"
            End If
            ' Each old line's quantity goes into the cache with its stored sign, so the first
            ' background save puts back the stock the old lines had taken.
            th_update.var_onHand_Cache = invItem_dll.appendOnHandCache(th_update.var_onHand_Cache, reader("itemuuid").ToString, reader("itemqty").ToString(), WELSALIX3x.locuuid)

            If dic_itemqty.ContainsKey(reader("itemuuid").ToString) Then
                ' Quantities are summed per item as text. An item on two old lines with quantities
                ' 2 and 3 ends up as "5".
                dic_itemqty(reader("itemuuid").ToString) = (Val(dic_itemqty(reader("itemuuid").ToString)) + reader("itemqty")).ToString
            Else
                dic_itemqty(reader("itemuuid").ToString) = reader("itemqty").ToString
            End If

            ' This map is keyed by detail row and keeps the first quantity seen. A new line that
            ' names an old detail in field 38 takes that old quantity as itemqty_pre.
            If dic_total_itemqty.ContainsKey(reader("posdetailuuid").ToString) = False Then
                dic_total_itemqty.Add(reader("posdetailuuid").ToString, Val(reader("itemqty").ToString))
            End If
        End While
        reader.Close()
        cmdtemp1.Parameters.Clear()

        ' A stored offline value of 0 means the summed item quantities are first saved to the temp
        ' detail table.
        If CDbl(statusstat) = 0 Then
            insertPosDtlTemp(posuuid, dic_itemqty)
        End If
        ' Extension rows and service-by rows of the old details are cleared before the new lines
        ' write their own. Rows marked offline '3' are excluded by the selects in this method.
        cmdtemp1.CommandText = "delete from pos_detail_ext where posdtluuid in (" & var_ipos_detailuuid & ")"
        cmdtemp1.ExecuteNonQuery()
        cmdtemp1.CommandText = "update doc_service_by set offline = '3' where companyid=" & WELSALIX3x.companyid & " and posdtluuid in (" & var_ipos_detailuuid & ");"
        cmdtemp1.ExecuteNonQuery()

        ' Goods exchange reversal runs only when the exchange display setting is on. Each active
        ' exchange row's quantity is taken back off its balance, and its serial is set to 'sold'
        ' against the referenced detail.
        If WELSALIXAdmin3x.varPosDisplayGoodsExchange Then
            cmdtemp1.CommandText = "select coalesce(itemqty, '0') as itemqty, coalesce(balanceuuid, '') as balanceuuid, coalesce(serialuuid, '') as serialuuid, coalesce(refposdetailuuid, '') as refposdetailuuid from doc_goods_exchange where posuuid = @posuuid and (offline != '3' or offline is null);"
            cmdtemp1.Parameters.AddWithValue("@posuuid", posuuid)
            reader = cmdtemp1.ExecuteReader()
            While reader.Read
                'reverse out item qty
                If reader("balanceuuid").ToString <> "" Then
                    ' The reader on cmdtemp1 is still open here, so the nested update runs on
                    ' cmdtemp2.
                    cmdtemp2.CommandText = "update inventoryitem_balance set balance = balance - " & reader("itemqty").ToString & ", offline = '2' where balanceuuid = '" & reader("balanceuuid").ToString & "';"
                    cmdtemp2.ExecuteNonQuery()

                    If reader("serialuuid").ToString <> "" Then
                        cmdtemp2.CommandText = "update inventory_barcode set offline = '2', status='sold', dtluuid='" & reader("refposdetailuuid").ToString & "' where companyid = '" & WELSALIX3x.companyid & "' and serialuuid = '" & reader("serialuuid").ToString & "';"
                        cmdtemp2.ExecuteNonQuery()
                    End If
                End If

                'reverse out onhand of the item in refposdetailuuid
                If reader("refposdetailuuid").ToString <> "" Then
                    ' The item of the referenced old detail gets the exchange quantity negated in
                    ' the on-hand cache. For example, an exchange quantity of 2 adds -2 for that
                    ' item.
                    cmdtemp2.CommandText = "select itemuuid from posdetail where posdetailuuid = '" & reader("refposdetailuuid").ToString & "';"
                    Dim r As SqlDataReader = cmdtemp2.ExecuteReader()
                    While r.Read
                        th_update.var_onHand_Cache = invItem_dll.appendOnHandCache(th_update.var_onHand_Cache, r("itemuuid").ToString, (Val(reader("itemqty").ToString) * -1).ToString, WELSALIX3x.locuuid)
                    End While
                    r.Close()
                End If
            End While
            reader.Close()

            ' @posuuid is still bound from the select above, because parameters are cleared only
            ' after this update.
            cmdtemp1.CommandText = "update doc_goods_exchange set offline = '3' where companyid=" & WELSALIX3x.companyid & " and posuuid = @posuuid;"
            cmdtemp1.ExecuteNonQuery()
            cmdtemp1.Parameters.Clear()
        End If
        ' Both deletes share the one @posuuid binding. The customer_item rows removed here are the
        ' use-later entries that the item loop writes again.
        cmdtemp1.CommandText = "delete from posdetail where posuuid=@posuuid"
        cmdtemp1.Parameters.AddWithValue("@posuuid", posuuid)
        cmdtemp1.ExecuteNonQuery()
        cmdtemp1.CommandText = "delete from customer_item where refuuid=@posuuid"
        cmdtemp1.ExecuteNonQuery()
        cmdtemp1.Parameters.Clear()

        ' The reversal quantities collected so far go to their own worker thread, which is started
        ' and never joined. The cache is then cleared so the new lines build a separate batch.
        If th_update.var_onHand_Cache IsNot Nothing AndAlso th_update.var_onHand_Cache.Length > 0 Then
            Dim onHandWorker As clsReceipt3x.th_updateReceipt.th_onHandQty = New clsReceipt3x.th_updateReceipt.th_onHandQty()
            onHandWorker.string_onHand_tmp = th_update.var_onHand_Cache
            Dim yy As Thread = New Thread(New ThreadStart(AddressOf onHandWorker.startThread))
            yy.Start()
            th_update.var_onHand_Cache = Nothing
        End If

        'End of posdetail update
        cmdtemp1.CommandText = "delete from item_cost where refuuid1 = @posuuid and costtypeuuid = '';"
        cmdtemp1.Parameters.AddWithValue("@posuuid", posuuid)
        cmdtemp1.ExecuteNonQuery()
        cmdtemp1.Parameters.Clear()

        If posuuid <> "" Then
            ' Every active inventory transaction of this receipt is undone. Sales are stored with
            ' a negative itemqty, so a stored -3 becomes balance + 3, and its serial returns to
            ' 'active' with no detail. The transactions are then marked offline '3'.
            cmdtemp1.CommandText = "select coalesce(itemqty, 0) as itemqty, coalesce(balanceuuid, '') as balanceuuid, coalesce(refuuid2, '') as serialuuid, itemuuid from inventoryitem_transaction where refuuid = @posuuid and (offline != '3' or offline is null);"
            cmdtemp1.Parameters.AddWithValue("@posuuid", posuuid)
            reader = cmdtemp1.ExecuteReader()
            While reader.Read
                If reader("balanceuuid").ToString <> "" Then
                    cmdtemp2.CommandText = "update inventoryitem_balance set balance = balance + " & CStr(Val(reader("itemqty").ToString) * -1) & ", offline = '2' where balanceuuid = '" & reader("balanceuuid").ToString & "';"
                    cmdtemp2.ExecuteNonQuery()
                    If reader("serialuuid").ToString <> "" Then
                        cmdtemp2.CommandText = "update inventory_barcode set offline = '2', status='active', dtluuid='' where companyid = '" & WELSALIX3x.companyid & "' and serialuuid = '" & reader("serialuuid").ToString & "';"
                        cmdtemp2.ExecuteNonQuery()
                    End If
                End If
            End While
            reader.Close()
            cmdtemp1.CommandText = "update inventoryitem_transaction set offline = '3' where companyid=" & WELSALIX3x.companyid & " and refuuid = @posuuid;"
            cmdtemp1.ExecuteNonQuery()
            cmdtemp1.Parameters.Clear()
        End If
        '''''posdetail insert'''''''''''''''''''''''''''
        cmdtemp2.CommandText = "INSERT INTO posdetail(companyid,locid,locuuid,posuuid,itemuuid,elementlist,price,itemqty,transno,insertby,balanceuuid,remark,serial_id,service_charge_enable,service_charge_by,service_charge,datecreation,discount,parent_itemuuid,posdetailuuid,itemcost,unituuid,chk,itemid_drink,setid,itemcode,sequence, itemqty_pre) VALUES (@companyid,@locid,@locuuid,@posuuid,@itemuuid,@elementlist,@price,@itemqty,@transno,@insertby,@balanceuuid,@remark,@serial_id,@service_charge_enable,@service_charge_by,@service_charge,@datecreation,@discount,@parent_itemuuid,@posdetailuuid,@itemcost,@unituuid,@chk,@itemid_drink,@setid,@itemcode,@sequence, @itemqty_pre)"

        tsql_mysql.t_my_param(cmdtemp2, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdtemp2, "@locid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdtemp2, "@locuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdtemp2, "@posuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdtemp2, "@itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdtemp2, "@elementlist", SqlDbType.NText, 1000)
        tsql_mysql.t_my_param(cmdtemp2, "@price", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdtemp2, "@itemqty", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdtemp2, "@transno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdtemp2, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdtemp2, "@balanceuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdtemp2, "@remark", SqlDbType.NText, 1000)
        tsql_mysql.t_my_param(cmdtemp2, "@serial_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdtemp2, "@service_charge_enable", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdtemp2, "@service_charge_by", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdtemp2, "@service_charge", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdtemp2, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmdtemp2, "@discount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdtemp2, "@parent_itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdtemp2, "@posdetailuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdtemp2, "@itemcost", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmdtemp2, "@unituuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmdtemp2, "@chk", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdtemp2, "@itemid_drink", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdtemp2, "@setid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdtemp2, "@itemcode", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmdtemp2, "@sequence", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmdtemp2, "@itemqty_pre", SqlDbType.Float, 0)
        cmdtemp2.Prepare()

        ' taxItemDet gets one entry per line, filled in the same order through i_taxItemDet, and
        ' feeds the receipt-level tax and total calculations.
        ReDim taxItemDet(itemArr.Count - 1)
        Dim i_taxItemDet As Integer = 0
        d_payment_uuid = New Hashtable
        AutoCashOutStack = New Stack(Of String)
        Dim total_pre_pay As Double = 0.0
        Dim total_redeem As Double = 0.0
        If Not itemArr Is Nothing Then
            detailidarr = var_itemList.Split(",")
            ' itemid_drink is the 1-based line number. It indexes itemTag (minus one), is stored
            ' as posdetail.itemid_drink and item_cost.ref, and is incremented once per line near
            ' the end of the loop.
            Dim itemid_drink As Integer = 1
            Dim check_itemTag As Integer = 0
            For Each items As String In itemArr
                ' Fields are read by fixed position, and positions 7 to 11 and 22 are not used
                ' here. Field 38 (the old detail being exchanged) is optional and read only when
                ' the split gives at least 39 parts.
                Dim item() As String = Split(items, "~~")
                Dim itemuuid As String = item(0)
                Dim sellingprice As String = item(1).Replace(",", "")
                Dim itemqty As String = item(2)
                Dim itemcode As String = item(3)
                Dim discount As String = item(4)
                If discount = "" Then discount = "0"
                Dim parentuuid As String = item(5)
                Dim unituuid As String = item(6)
                Dim itemRemark As String = item(12)
                Dim unitlist As String = item(13)
                Dim agentuuid As String = item(14)
                Dim serialuuid As String = item(15)
                Dim serialList As String = item(16)
                Dim chk_flag As String = item(17)
                Dim assign_to As String = item(18)
                Dim serviceBy As String = item(19)
                Dim datecreation As String = item(23)
                Dim setID As String = item(20)
                ' check_itemTag changes only on lines whose setID is neither "1" nor "2". Lines
                ' with those setIDs keep the use-later flag of the last preceding line with
                ' another setID.
                If setID <> "1" And setID <> "2" Then
                    check_itemTag = itemTag(itemid_drink - 1).uselater
                End If
                Dim brand As String = item(21)
                Dim coverlist As String = item(24)
                Dim itemTaxAmt As String = item(25)
                If itemTaxAmt = "" Then
                    itemTaxAmt = "0"
                End If
                Dim taxcode As String = item(26)
                Dim complete_date As String = item(27)
                Dim track_stock As Integer = CInt(Val(item(28)))
                Dim serialized As String = CStr(Val(item(29)))
                Dim itemcost As String = item(30)
                Dim recurr_item As Integer = CInt(Val(item(31)))
                Dim recurr_item_setupuuid As String = item(32)
                Dim gradeNo As Integer = CInt(Val(item(33)))
                Dim sectionNo As Integer = CInt(Val(item(34)))
                Dim seq_No As Integer = CInt(Val(item(35)))
                Dim forPick As Integer = CInt(Val(item(36)))
                Dim itemSerial As String = item(37)
                Dim posDtlExchange As String = ""
                ' itemqty_pre defaults to the new quantity. It takes the old row's quantity when
                ' field 38 names a detail that existed before this save.
                Dim dblItemExchgQty As Decimal = CDec(itemqty)
                Dim posdtluuid As String = Guid.NewGuid.ToString
                If item.Count >= 39 Then
                    posDtlExchange = item(38)

                    If posDtlExchange <> "" Then
                        If dic_total_itemqty.ContainsKey(posDtlExchange) Then
                            dblItemExchgQty = dic_total_itemqty(posDtlExchange)
                        End If
                    End If
                End If

                ' dblPrepaid is always True here, so whether stock is deducted depends only on
                ' track_stock.
                Dim dblPrepaid As Boolean = True
                ' A line without its own creation date takes the receipt timestamp.
                If datecreation = "" Then
                    datecreation = remark
                End If

                Dim itemqtyDec As Decimal = CDec(itemqty)

                cmdtemp2.Parameters("@companyid").Value = CInt(WELSALIX3x.companyid)
                Dim locid As Integer = 0
                cmdtemp2.Parameters("@locid").Value = locid
                cmdtemp2.Parameters("@locuuid").Value = WELSALIX3x.locuuid
                cmdtemp2.Parameters("@posuuid").Value = posuuid
                cmdtemp2.Parameters("@itemuuid").Value = itemuuid
                cmdtemp2.Parameters("@elementlist").Value = ""
                ' Thousand separators were stripped from the price when it was read, so "1,200.00"
                ' reaches Val as 1200.00.
                cmdtemp2.Parameters("@price").Value = Val(sellingprice)
                cmdtemp2.Parameters("@itemqty").Value = itemqtyDec
                cmdtemp2.Parameters("@transno").Value = receiptno
                cmdtemp2.Parameters("@insertby").Value = CInt(WELSALIX3x.currentAdminID)
                cmdtemp2.Parameters("@balanceuuid").Value = ""
                cmdtemp2.Parameters("@remark").Value = itemRemark
                cmdtemp2.Parameters("@serial_id").Value = 0
                cmdtemp2.Parameters("@service_charge_enable").Value = ""
                cmdtemp2.Parameters("@service_charge_by").Value = ""
                cmdtemp2.Parameters("@service_charge").Value = 0
                cmdtemp2.Parameters("@datecreation").Value = datecreation
                cmdtemp2.Parameters("@discount").Value = Val(discount)
                cmdtemp2.Parameters("@parent_itemuuid").Value = parentuuid
                cmdtemp2.Parameters("@posdetailuuid").Value = posdtluuid
                cmdtemp2.Parameters("@itemcost").Value = Val(itemcost)
                cmdtemp2.Parameters("@unituuid").Value = unituuid
                cmdtemp2.Parameters("@chk").Value = Val(chk_flag)
                cmdtemp2.Parameters("@itemid_drink").Value = itemid_drink
                cmdtemp2.Parameters("@setid").Value = CInt(setID)
                cmdtemp2.Parameters("@itemcode").Value = itemcode
                cmdtemp2.Parameters("@sequence").Value = seq_No
                cmdtemp2.Parameters("@itemqty_pre").Value = dblItemExchgQty

                ' The serial list is split on "|~|". For serialized items, entry n is used for the
                ' unit at position n.
                Dim serialuuidarr() As String = Split(serialList, "|~|")
                Dim balanceuuid_used As String = ""
                Dim balanceuuid_out As String = ""

                ' Stock is taken from balances only for tracked items whose batch mode is neither
                ' empty nor "Ignore", or which are serialized. Other tracked items still reduce
                ' on-hand through the cache but get no balance rows or transactions.
                If dblPrepaid And track_stock = 1 Then
                    Dim cfifo As String = inventory3x_cls.getItemBatchFifo(itemuuid)
                    Dim ii_j As Double = 0
                    Dim tmpUnituuid As String = ""

                    If (cfifo <> "Ignore" And cfifo <> "") Or serialized = "1" Then
                        ' Each pass asks for a balance and consumes up to the quantity still open.
                        ' For example, with quantity 5, a first balance holding 3 gives used 3 and
                        ' ii_j 3, and a second balance holding 10 gives used 2 and ii_j 5, which
                        ' ends the loop.
                        While ii_j < CDbl(itemqtyDec)
                            Dim tmpRemainQty As Double = 0.0
                            Dim balanceuuidret As String = ""
                            ' The remaining quantity and second reference are read from
                            ' tmpRemainQty and balanceuuidret after this call. For serialized
                            ' items, the serial at the current unit position picks the balance.
                            balanceuuid_used = inventory3x_cls.getBalanceuuid(itemuuid, tmpRemainQty, balanceuuidret, If(serialized = "1", serialuuidarr(CInt(Math.Floor(ii_j))), ""))

                            tmpUnituuid = If(serialized = "1", serialuuidarr(CInt(Math.Floor(ii_j))), "")
                            Dim usedQty As Double = 0.0
                            ' With no balance returned, the loop stops and the rest of the
                            ' quantity is not deducted from any balance.
                            If balanceuuid_used = "" Then
                                Exit While
                            Else
                                ' pttemp is the quantity still open. If the balance covers it, all
                                ' of it is used; otherwise the whole balance is used and the loop
                                ' asks for another.
                                Dim pttemp As Double = CDbl(itemqty) - ii_j
                                Dim pt1 As Double = 0.0
                                If tmpRemainQty > 0 Then
                                    pt1 = tmpRemainQty - pttemp
                                    If pt1 >= 0 Then
                                        ii_j = ii_j + pttemp
                                        usedQty = pttemp
                                    Else
                                        ii_j = ii_j + tmpRemainQty
                                        usedQty = tmpRemainQty
                                    End If
                                    ' The used quantity is subtracted on cmdtemp1. No reader is
                                    ' open on it inside the item loop.
                                    cmdtemp1.CommandText = "UPDATE inventoryitem_balance SET balance=balance+ (-1 *" & usedQty & "), offline =2 WHERE balanceuuid='" & balanceuuid_used & "';"
                                    cmdtemp1.ExecuteNonQuery()
                                Else
                                    ' A balance with nothing left ends the loop, but it is still
                                    ' recorded below with a used quantity of 0.
                                    ii_j = CDbl(itemqtyDec)
                                End If
                            End If

                            If balanceuuid_out = "" Then
                                ' Each pass appends "balance|used|remaining|ret|serial", and
                                ' passes are separated by commas. The split below depends on this
                                ' layout.
                                balanceuuid_out = balanceuuid_used & "|" & usedQty.ToString & "|" & tmpRemainQty & "|" & balanceuuidret & "|" & tmpUnituuid
                            Else
                                balanceuuid_out = balanceuuid_out & "," & balanceuuid_used & "|" & usedQty.ToString & "|" & tmpRemainQty & "|" & balanceuuidret & "|" & tmpUnituuid
                            End If
                        End While

                    End If

                    If balanceuuid_out <> "" Then
                        Dim api As String()
                        api = balanceuuid_out.Split(",")
                        For Each ps1 As String In api
                            Dim ps2() As String
                            ps2 = ps1.Split("|")
                            Dim puuid As String = ps2(0)
                            ' The transaction quantity is the used amount negated; this sign is
                            ' what the reversal select undoes on the next save. currentqty holds
                            ' the balance before deduction, vendoruuid holds balanceuuidret, and
                            ' refuuid2 holds the serial.
                            Dim iqty As String = CDbl(ps2(1)) * -1
                            Dim iunitprice As String = ps2(2)
                            Dim iremark As String = ps2(3)
                            Dim iunituuid As String = ps2(4)

                            Dim transactionuuid As String = Guid.NewGuid.ToString
                            cmdtemp1.CommandText = "Insert into inventoryitem_transaction (transactionuuid, customeruuid, locuuid, balanceuuid, itemuuid, priceuuid, itemqty, currentqty, transactiondate, companyid, itemprice, description, currency, refuuid, refuuid1, refuuid2, refuuid3, vendoruuid, offline) values (@transactionuuid,@customeruuid,'" & WELSALIX3x.locuuid & "',@balanceuuid,@itemuuid,@priceuuid,@itemqty,@currentqty,@transactiondate,'" & WELSALIX3x.companyid & "',@itemprice,'POS','',@refuuid,@refuuid1,@refuuid2,'',@vendoruuid,1)"
                            cmdtemp1.Parameters.AddWithValue("@transactionuuid", transactionuuid)
                            cmdtemp1.Parameters.AddWithValue("@customeruuid", If(custuuid, ""))
                            cmdtemp1.Parameters.AddWithValue("@balanceuuid", puuid)
                            cmdtemp1.Parameters.AddWithValue("@itemuuid", itemuuid)
                            cmdtemp1.Parameters.AddWithValue("@priceuuid", brand)
                            cmdtemp1.Parameters.AddWithValue("@itemqty", iqty)
                            cmdtemp1.Parameters.AddWithValue("@currentqty", iunitprice)
                            cmdtemp1.Parameters.AddWithValue("@transactiondate", remark)
                            cmdtemp1.Parameters.AddWithValue("@itemprice", sellingprice)
                            cmdtemp1.Parameters.AddWithValue("@refuuid", posuuid)
                            cmdtemp1.Parameters.AddWithValue("@refuuid1", posdtluuid)
                            cmdtemp1.Parameters.AddWithValue("@refuuid2", iunituuid)
                            cmdtemp1.Parameters.AddWithValue("@vendoruuid", iremark)
                            cmdtemp1.ExecuteNonQuery()
                            cmdtemp1.Parameters.Clear()
                        Next
                    End If
                End If
                ' Every line adds its negated quantity to the second on-hand batch, whether or not
                ' it was deducted from balances.
                th_update.var_onHand_Cache = invItem_dll.appendOnHandCache(th_update.var_onHand_Cache, itemuuid, (itemqtyDec * -1).ToString, WELSALIX3x.locuuid)

                ' When a balance was used, the cost stored on the detail row is replaced with one
                ' worked out from the recorded balance segments.
                If balanceuuid_used <> "" Then
                    cmdtemp2.Parameters("@itemcost").Value = getItemCostBalanceuuidList(balanceuuid_out, itemuuid)
                End If
                Dim intPosDetailExec As Integer = cmdtemp2.ExecuteNonQuery()

                ' With print-recent on, progress records that pointed at the exchanged old detail
                ' are moved to the new detail uuid.
                If WELSALIXAdmin3x.varPrintRecent And posDtlExchange <> "" Then
                    cmdtemp1.CommandText = "update pos_progress_status set posdtluuid = @posdtluuid where posdtluuid = @refposdtluuid;"
                    cmdtemp1.Parameters.AddWithValue("@posdtluuid", posdtluuid)
                    cmdtemp1.Parameters.AddWithValue("@refposdtluuid", posDtlExchange)
                    cmdtemp1.ExecuteNonQuery()
                    cmdtemp1.Parameters.Clear()
                End If

                Dim tax_amount As String = "0"

                If WELSALIXAdmin3x.varTaxEnabled Then
                    If coverlist = "Percentage" Or coverlist = "Inclusive Percentage" Or coverlist = "Inclusive Percent" Then
                        tax_amount = itemTaxAmt & "%"
                    Else
                        tax_amount = itemTaxAmt.ToString
                    End If
                End If

                ' Tourism tax is added per line only for fixed-amount items. For example, 2.50 for
                ' each of 4 units gives 10. This is stored as the line's tourism_tax_value.
                Dim dbl_srvc_to_add As Double = 0.0

                If tourismTaxEnabled AndAlso (itemTag(itemid_drink - 1).tourism_tax_enabled = 1 And itemTag(itemid_drink - 1).tourism_tax_amount > 0) AndAlso itemTag(itemid_drink - 1).tourism_tax_type = "Amount" Then
                    dbl_srvc_to_add = itemTag(itemid_drink - 1).tourism_tax_amount * CDbl(itemqty)
                End If

                ' serviceBy is a comma list. Only its first id goes into adminuuid, and the whole
                ' list is passed to saveDoc_Service_By together with the line's commission
                ' settings.
                If serviceBy <> "" Then
                    Dim cd() As String = serviceBy.Split(",")

                    cmdtemp1.CommandText = "Insert into pos_detail_ext(companyid,posdtluuid,adminuuid,priceuuid,tax_type,tax_amount,tax_code,complete_date,tourism_tax_type,tourism_tax_amount,tourism_tax_value) values (" & WELSALIX3x.companyid & ",@posdtluuid,@adminuuid,@priceuuid,@tax_type,@tax_amount,@tax_code,@complete_date,@tourism_tax_type,@tourism_tax_amount,@tourism_tax_value)"
                    cmdtemp1.Parameters.AddWithValue("@posdtluuid", posdtluuid)
                    cmdtemp1.Parameters.AddWithValue("@adminuuid", cd(0))
                    cmdtemp1.Parameters.AddWithValue("@priceuuid", brand)
                    cmdtemp1.Parameters.AddWithValue("@tax_type", coverlist)
                    cmdtemp1.Parameters.AddWithValue("@tax_amount", itemTaxAmt)
                    cmdtemp1.Parameters.AddWithValue("@tax_code", taxcode)
                    cmdtemp1.Parameters.AddWithValue("@complete_date", complete_date)
                    cmdtemp1.Parameters.AddWithValue("@tourism_tax_type", If(itemTag(itemid_drink - 1).tourism_tax_type, ""))
                    cmdtemp1.Parameters.AddWithValue("@tourism_tax_amount", CStr(itemTag(itemid_drink - 1).tourism_tax_amount))
                    cmdtemp1.Parameters.AddWithValue("@tourism_tax_value", CStr(dbl_srvc_to_add))
                    cmdtemp1.ExecuteNonQuery()
                    cmdtemp1.Parameters.Clear()

                    saveDoc_Service_By(posdtluuid, serviceBy, itemTag(itemid_drink - 1).sales_agent_comm_entitle, d_payment_uuid, itemTag(itemid_drink - 1).max_commission, False)
                Else
                    ' Lines without service staff still get an extension row holding tax and
                    ' tourism tax details, with an empty adminuuid.
                    cmdtemp1.CommandText = "Insert into pos_detail_ext(companyid,posdtluuid,adminuuid,priceuuid,tax_type,tax_amount,tax_code,complete_date,tourism_tax_type,tourism_tax_amount,tourism_tax_value) values (" & WELSALIX3x.companyid & ",@posdtluuid,'',@priceuuid,@tax_type,@tax_amount,@tax_code,@complete_date,@tourism_tax_type,@tourism_tax_amount,@tourism_tax_value)"
                    cmdtemp1.Parameters.AddWithValue("@posdtluuid", posdtluuid)
                    cmdtemp1.Parameters.AddWithValue("@priceuuid", brand)
                    cmdtemp1.Parameters.AddWithValue("@tax_type", coverlist)
                    cmdtemp1.Parameters.AddWithValue("@tax_amount", itemTaxAmt)
                    cmdtemp1.Parameters.AddWithValue("@tax_code", taxcode)
                    cmdtemp1.Parameters.AddWithValue("@complete_date", complete_date)
                    cmdtemp1.Parameters.AddWithValue("@tourism_tax_type", If(itemTag(itemid_drink - 1).tourism_tax_type, ""))
                    cmdtemp1.Parameters.AddWithValue("@tourism_tax_amount", CStr(itemTag(itemid_drink - 1).tourism_tax_amount))
                    cmdtemp1.Parameters.AddWithValue("@tourism_tax_value", CStr(dbl_srvc_to_add))
                    cmdtemp1.ExecuteNonQuery()
                    cmdtemp1.Parameters.Clear()
                End If

                Dim itemcostuuid As String = Guid.NewGuid.ToString
                ' A fresh cost row is keyed by receipt, line number (ref) and item. The following
                ' update then points every active cost row with the same keys at this line's new
                ' detail uuid.
                cmdtemp1.CommandText = "Insert into item_cost(item_cost_uuid, companyid, refuuid1, refuuid2, ref, itemuuid, cost_price, costtypeuuid, description, datecreation, created_by, offline) values ('" & itemcostuuid & "', '" & WELSALIX3x.companyid & "', @refuuid1, @refuuid2, '" & itemid_drink.ToString & "', @itemuuid, '" & Val(itemcost) & "', '', '', '" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "','" & CInt(WELSALIX3x.currentAdminID) & "', '1')"
                cmdtemp1.Parameters.AddWithValue("@refuuid1", posuuid)
                cmdtemp1.Parameters.AddWithValue("@refuuid2", posdtluuid)
                cmdtemp1.Parameters.AddWithValue("@itemuuid", itemuuid)
                cmdtemp1.ExecuteNonQuery()
                cmdtemp1.CommandText = "update item_cost set refuuid2 = @refuuid2, offline = '2' where refuuid1 = @refuuid1 and ref = '" & itemid_drink.ToString & "' and itemuuid = @itemuuid and (offline != '3' or offline is null);"
                cmdtemp1.ExecuteNonQuery()
                cmdtemp1.Parameters.Clear()
                ' This runs only after the cost rows above are written.
                pos_cls.updateReceiptItemCost(posuuid, posdtluuid)

                ' The recurrence handling is the same in both branches: the existing recurrence
                ' from itemTag is deleted and set again using itemTag's start and stop dates and
                ' quantity. Only the branch where brand differs from the setup uuid also runs the
                ' on-hand alert check.
                If brand = recurr_item_setupuuid Then
                    If recurr_item = 1 Then

                        Dim recurr_item_uuid As String = itemTag(itemid_drink - 1).recurrence_item_uuid
                        inventory3x_cls.deleteRecurrItem(recurr_item_uuid)
                        If itemTag IsNot Nothing Then
                            inventory3x_cls.setRecurrItem(recurr_item_uuid, itemuuid, custuuid, brand, posuuid, posdtluuid, itemTag(itemid_drink - 1).recurrence_startDate, itemTag(itemid_drink - 1).recurrence_stopdate, False, CInt(itemTag(itemid_drink - 1).qty), 2)

                        Else
                            inventory3x_cls.setRecurrItem(recurr_item_uuid, itemuuid, custuuid, brand, posuuid, posdtluuid, Now, Now, True, 1, 2)

                        End If
                    End If
                Else
                    If recurr_item = 1 Then
                        Dim recurr_item_uuid As String = itemTag(itemid_drink - 1).recurrence_item_uuid
                        inventory3x_cls.deleteRecurrItem(recurr_item_uuid)
                        If itemTag IsNot Nothing Then
                            inventory3x_cls.setRecurrItem(recurr_item_uuid, itemuuid, custuuid, brand, posuuid, posdtluuid, itemTag(itemid_drink - 1).recurrence_startDate, itemTag(itemid_drink - 1).recurrence_stopdate, False, CInt(itemTag(itemid_drink - 1).qty), 2)

                        Else
                            inventory3x_cls.setRecurrItem(recurr_item_uuid, itemuuid, custuuid, brand, posuuid, posdtluuid, Now, Now, True, 1, 2)
                        End If
                    End If

                    If track_stock = 1 Then
                        inventory3x_cls.alertCheck_onhand(itemuuid, sectionNo, True, CDbl(itemqtyDec))

                    End If
                End If

                If agentuuid <> "" Then
                    saveDoc_Option(posdtluuid, agentuuid, False)
                End If
                If itemSerial <> "" Then
                    saveDoc_goodsExchange(posuuid, posdtluuid, itemSerial, False)
                End If
                ' Failures while saving used serials are caught and ignored, so the rest of the
                ' line and the receipt are still saved.
                Try
                    If serialList <> "" Then
                        inventory3x_cls.saveSerial_used(custuuid, serialList, posdtluuid)
                    End If
                Catch ex As Exception

                End Try

                ' The running total uses the line discount as an amount. For example, price 10,
                ' quantity 3 and discount 5 adds 25.
                ritemtoatlPrice = ritemtoatlPrice + ((Val(sellingprice) * Val(itemqty)) - CDbl(discount))

                Dim orimin2addqty As Double = CDbl(sellingprice)
                ' The discount is spread across units. For example, price 10, quantity 3 and
                ' discount 5 gives a unit price of 8.33 and a discount percentage of 16.67.
                taxItemDet(i_taxItemDet).unitPrice = orimin2addqty - Val(CDbl(discount) / CDbl(itemqty))
                taxItemDet(i_taxItemDet).qty = CDbl(itemqty)
                taxItemDet(i_taxItemDet).discount_percentage = Val((CDbl(discount) / CDbl(itemqty))) / orimin2addqty * 100

                Dim str_method As String = ""
                ' A tax string is built only when the tax amount is positive and the item has tax
                ' enabled, taken from itemTag or looked up by item. An inclusive-percentage line
                ' with zero tax is marked "0% incl".
                If CDbl(itemTaxAmt) > 0 Then
                    Dim str_taxcode As String = ""
                    Dim tax_enabled As String = "0"
                    If itemTag IsNot Nothing Then
                        If itemTag(itemid_drink - 1).tax_enabled = "1" Then tax_enabled = "1"
                    Else
                        inventory3x_cls.getItemTax(itemuuid, str_taxcode, tax_enabled)
                    End If
                    If tax_enabled = "1" Then
                        str_method = tax_cls.getTaxChargeString(coverlist, itemTaxAmt)
                        taxItemDet(i_taxItemDet).tax = str_method
                        taxItemDet(i_taxItemDet).tax_type = coverlist
                    End If
                ElseIf coverlist = "Inclusive Percentage" Then
                    taxItemDet(i_taxItemDet).tax = "0% incl"
                End If

                ' And binds tighter than Or here: a line qualifies when its own tag is use-later,
                ' or when it has setID 1 or 2 and the inherited flag is 1.
                If itemTag(itemid_drink - 1).uselater = 1 Or (setID = "1" Or setID = "2") And check_itemTag = 1 Then
                    Dim uselater_qty As Double = CDbl(itemqtyDec)
                    Dim uselater_qty_per_pc As Double
                    Dim uselater_custitemuuid As String
                    Dim uselater_cmd As String
                    ' One customer_item row is written per whole unit, plus one for any fraction.
                    ' For example, 2.5 gives rows of 1, 1 and 0.5.
                    While uselater_qty > 0
                        uselater_qty_per_pc = 1
                        If uselater_qty > 0 And uselater_qty < 1 Then uselater_qty_per_pc = uselater_qty
                        uselater_custitemuuid = Guid.NewGuid.ToString
                        uselater_cmd = "Insert into customer_item (custitemuuid, customeruuid, itemuuid, qty, refuuid, refno, used, companyid, offline) values ('" & uselater_custitemuuid & "',@customeruuid,@itemuuid,'" & uselater_qty_per_pc & "',@refuuid,@refno,'" & "0" & "'," & WELSALIX3x.companyid & ",1)"
                        cmdtemp1.CommandText = uselater_cmd
                        cmdtemp1.Parameters.AddWithValue("@customeruuid", If(custuuid, ""))
                        cmdtemp1.Parameters.AddWithValue("@itemuuid", itemuuid)
                        cmdtemp1.Parameters.AddWithValue("@refuuid", posuuid)
                        cmdtemp1.Parameters.AddWithValue("@refno", receiptno)
                        cmdtemp1.ExecuteNonQuery()
                        cmdtemp1.Parameters.Clear()
                        uselater_qty = uselater_qty - uselater_qty_per_pc
                    End While
                End If

                ' The line counter moves on here, so itemTag lookups further down in this pass
                ' would point at the next line.
                itemid_drink = itemid_drink + 1

                If pos_cls.dic_auto_pettycash_out.ContainsKey(itemuuid) Then
                    ' The cash-out entry is "posuuid~~text~~amount", where the amount is the net
                    ' unit price times quantity, for example 8.33 × 3 ≈ 25.
                    Dim cashOutEntry As String = posuuid & "~~Auto cash out for item " & itemcode & "~~" & (taxItemDet(i_taxItemDet).unitPrice * taxItemDet(i_taxItemDet).qty).ToString
                    AutoCashOutStack.Push(cashOutEntry)
                End If
                ' Prepaid and redemption lines carry negative prices. Negating and summing them
                ' gives a positive total: a price of -50 adds 50.
                If itemuuid = pos_cls.dic_prepaid_item Then
                    total_pre_pay = total_pre_pay + (CDbl(sellingprice) * -1)
                End If
                If itemuuid = pos_cls.dic_redemption_item Then
                    total_redeem = total_redeem + (CDbl(sellingprice) * -1)
                End If
                i_taxItemDet = i_taxItemDet + 1
            Next

        End If
        autoPettyCashOut = AutoCashOutStack
        ' The second on-hand batch, holding the new lines' negated quantities, is saved by
        ' th_update's own thread method, which is started and not joined.
        If th_update.var_onHand_Cache IsNot Nothing AndAlso th_update.var_onHand_Cache.Length > 0 Then
            Dim th1 As New Thread(New ThreadStart(AddressOf th_update.th_receipt_saveonHand))
            th1.Start()
        End If
        '' end of posdetail
        ritemtoatlPrice = ritemtoatlPrice - Val(pos_discount)
        Dim srvcpc As String = ""
        Dim srvcamtnum As Decimal = Val(srvc_amt.Replace("%", ""))
        Dim svcAmt As Decimal = 0
        ' A value such as "10%" is treated as a percentage: a net of 100 becomes 110. A positive
        ' value without "%" is treated as a fixed amount.
        If srvc_amt.Contains("%") Then
            If WELSALIXAdmin3x.varSrvcType = "Inclusive Percent" Then
                srvcpc = "Incl Percent"
            Else
                srvcpc = "Percentage"
            End If
            svcAmt = ritemtoatlPrice * srvcamtnum / 100
            ritemtoatlPrice = ritemtoatlPrice + (ritemtoatlPrice * srvcamtnum / 100)
        ElseIf Val(srvc_amt) > 0 Then
            srvcpc = "Amount"
            ritemtoatlPrice = ritemtoatlPrice + srvcamtnum
            svcAmt = srvcamtnum
        Else
            srvcpc = ""
        End If

        ' The receipt-level tax type and rate come from global settings, not from the lines.
        Dim otaxtype As String = WELSALIXAdmin3x.varTaxType
        Dim otaxamt As Decimal = WELSALIXAdmin3x.varTaxAmount
        Dim otaxval As String = ""
        Dim otaxamtnum As Double
        ' otaxamtnum is the item total worked out from taxItemDet, and it is the base for capping
        ' vouchers and for the tax and service calculations.
        otaxamtnum = tax_cls.getTotalItem(taxItemDet)
        inclusiveRoundUp = otaxamtnum - Val(pos_discount) - voucherOffline - voucherOfflineThird
        Dim s_inclusiveRoundUp As String = ""
        Dim taxAmt As Double = 0.0

        Dim s_chrg As String = tax_cls.getServiceChargeString(srvcpc, srvcamtnum.ToString)

        ' Offline and third-party vouchers are capped so that discount plus vouchers never exceed
        ' the item total. For example, a total of 80, discount 20 and vouchers 70 reduces the
        ' vouchers to 60.
        Dim dblVouOfl As Double = voucherOffline + voucherOfflineThird
        If (Val(pos_discount) + dblVouOfl) > otaxamtnum And dblVouOfl > 0 Then
            dblVouOfl = otaxamtnum - Val(pos_discount)
        End If

        ' taxAmt is passed in and read back after these calls, and its value is saved as
        ' s_charge_value.
        Dim itemTotalValueInclusive As Double = tax_cls.getTotalValueInclusiveTaxAndSrvc(taxItemDet, otaxamtnum, Val(pos_discount) + dblVouOfl, taxAmt, s_chrg, srvcpc)
        Dim itemTotalValueTaxAmount As Double = tax_cls.getTotalValueTaxed(taxItemDet, otaxamtnum, Val(pos_discount) + dblVouOfl, taxAmt, CDbl(WELSALIXAdmin3x.varTaxAmount))

        ' The tourism tax in the total is the caller's figure, not the sum of the per-line tourism
        ' values.
        Dim itemTotalValueTourismTax As Double = tourismTaxValue

        ' The final total is rounded with step 0.05, and dblRnd keeps the difference. If rounding
        ' turned 12.32 into 12.35, for example, dblRnd would be 0.03 and be stored as
        ' rounding_adjustment.
        ritemtoatlPrice = roundup(Val(itemTotalValueInclusive + itemTotalValueTaxAmount + itemTotalValueTourismTax), 0.05)
        Dim dblRnd As Double = ritemtoatlPrice - Val(itemTotalValueInclusive + itemTotalValueTaxAmount + itemTotalValueTourismTax)

        If taxAmt < 0 Then
            s_inclusiveRoundUp = "0.00"
        Else
            s_inclusiveRoundUp = taxAmt.ToString("0.00")
        End If

        ' The voucher amounts before capping are what go into coupon_value and
        ' third_voucher_value.
        Dim orishort As Double = 0.0
        Dim orishort2 As Double = 0.0
        orishort = voucherOffline
        orishort2 = voucherOfflineThird
        Dim posvchrid As String = "0"
        Dim posvchr_cnt As Integer
        ' Counting the receipt's pos_payment rows decides between insert and update. A new row
        ' gets the cumulative tendered as paidamount; an existing row gets infotalTendered.
        cmdtemp1.CommandText = "select count(posuuid) from pos_payment where posuuid = @posuuid;"
        cmdtemp1.Parameters.AddWithValue("@posuuid", posuuid)
        posvchr_cnt = cmdtemp1.ExecuteScalar
        cmdtemp1.Parameters.Clear()
        If posvchr_cnt = 0 Then
            cmdtemp1.CommandText = "INSERT INTO pos_payment(transno,companyid,posuuid,payment_type,amount,paidamount,insertby,cc_no,card_type,bank_name,discount,check_no,cc_expiration,voucher,otax_type,otax_amount,s_charge_type,s_charge_amount, otax_value, s_charge_value, coupon_value, third_voucher_value, rounding_adjustment, prepaid_value, redeem_value, tourism_tax_enabled, tourism_tax_type, tourism_tax_amount, tourism_tax_value) VALUES(@transno,'" & WELSALIX3x.companyid & "',@posuuid,@payment_type,'" & ritemtoatlPrice.ToString("0.00") & "','" & tendered.ToString("0.00") & "','" & WELSALIX3x.currentAdminID & "',@cc_no,@card_type,@bank_name,@discount,@check_no,@cc_expiration,'" & vouchervalue.ToString("0.00") & "',@otax_type,'" & otaxamt.ToString & "',@s_charge_type,'" & srvcamtnum.ToString & "', '" & itemTotalValueTaxAmount.ToString & "', '" & taxAmt.ToString & "', '" & orishort.ToString & "', '" & orishort2.ToString & "', '" & dblRnd.ToString() & "', '" & total_pre_pay.ToString & "', '" & total_redeem.ToString & "', '" & If(tourismTaxEnabled, 1, 0).ToString & "', @tourism_tax_type, '" & tourismTaxAmount.ToString & "', '" & tourismTaxValue.ToString & "')"
        Else
            cmdtemp1.CommandText = "update pos_payment set transno=@transno, companyid='" & WELSALIX3x.companyid & "', posuuid=@posuuid,payment_type=@payment_type, amount='" & ritemtoatlPrice.ToString("0.00") & "',paidamount='" & infotalTendered.ToString("0.00") & "', insertby='" & WELSALIX3x.currentAdminID & "', cc_no=@cc_no, card_type=@card_type,bank_name=@bank_name, discount=@discount,check_no=@check_no,cc_expiration=@cc_expiration,voucher='" & vouchervalue.ToString("0.00") & "',otax_type=@otax_type,otax_amount='" & otaxamt.ToString & "',s_charge_type=@s_charge_type,s_charge_amount='" & srvcamtnum.ToString & "',otax_value='" & itemTotalValueTaxAmount.ToString & "',s_charge_value='" & taxAmt.ToString & "',coupon_value='" & orishort.ToString & "',third_voucher_value='" & orishort2.ToString & "',rounding_adjustment='" & dblRnd.ToString & "',prepaid_value='" & total_pre_pay.ToString & "',redeem_value='" & total_redeem.ToString & "',tourism_tax_enabled='" & If(tourismTaxEnabled, 1, 0).ToString & "',tourism_tax_type=@tourism_tax_type,tourism_tax_amount='" & tourismTaxAmount.ToString & "',tourism_tax_value='" & tourismTaxValue.ToString & "' where posuuid=@posuuid"
        End If
        ' One set of parameter values serves whichever statement was chosen above.
        cmdtemp1.Parameters.AddWithValue("@transno", receiptno)
        cmdtemp1.Parameters.AddWithValue("@posuuid", posuuid)
        cmdtemp1.Parameters.AddWithValue("@payment_type", If(receiptpayment.payment_type, ""))
        cmdtemp1.Parameters.AddWithValue("@cc_no", If(receiptpayment.cc_no, ""))
        cmdtemp1.Parameters.AddWithValue("@card_type", If(receiptpayment.card_type, ""))
        cmdtemp1.Parameters.AddWithValue("@bank_name", If(receiptpayment.bank_name, ""))
        cmdtemp1.Parameters.AddWithValue("@discount", If(pos_discount, ""))
        cmdtemp1.Parameters.AddWithValue("@check_no", If(receiptpayment.check_no, ""))
        ' A missing card expiry is stored as the 1900-01-01 placeholder.
        cmdtemp1.Parameters.AddWithValue("@cc_expiration", If(receiptpayment.cc_expiration Is Nothing, "1900-01-01 00:00:00", receiptpayment.cc_expiration))
        cmdtemp1.Parameters.AddWithValue("@otax_type", If(otaxtype, ""))
        cmdtemp1.Parameters.AddWithValue("@s_charge_type", srvcpc)
        cmdtemp1.Parameters.AddWithValue("@tourism_tax_type", If(tourismTaxType, ""))
        cmdtemp1.ExecuteNonQuery()
        cmdtemp1.Parameters.Clear()
        Dim dblpaidHist As Decimal = 0
        ' SUM over no history rows gives NULL, which cannot convert to Decimal. The exception is
        ' caught and dblpaidHist stays 0.
        cmdtemp1.CommandText = "select sum(paidamount) from pos_payment_hist where posuuid = @posuuid;"
        cmdtemp1.Parameters.AddWithValue("@posuuid", posuuid)

        Try
            dblpaidHist = cmdtemp1.ExecuteScalar
        Catch ex As Exception

        End Try
        cmdtemp1.Parameters.Clear()

        Dim dp1 As Decimal = 0
        ' dp1 is what this call actually pays. For example, with a total of 100, history of 30 and
        ' a cumulative tender of 130, dp1 is 100 - 30 = 70. With a cumulative tender of 80, it is
        ' 80 - 30 = 50. Change is then subtracted.
        If CDbl(tendered) > CDbl(ritemtoatlPrice) + ccBankCharges + otherPaymentCharges Then
            dp1 = CDbl(ritemtoatlPrice) + ccBankCharges + otherPaymentCharges - CDbl(dblpaidHist)
        Else
            dp1 = tendered - dblpaidHist
        End If
        dp1 = dp1 - change
        Dim hist_remark As String = receiptRemark
        ' pay_uuid identifies the main history row and is reused to link it into bulk_payment.
        Dim pay_uuid As String = Guid.NewGuid.ToString

        ' One extra history row is written for each of coupon (14), third-party voucher (17),
        ' prepaid (9) and redeem (5) that has a positive amount. Each is skipped when that type
        ' already appears in the receipt's earlier payment types.
        If orishort > 0 Or orishort2 > 0 Or total_pre_pay > 0 Or total_redeem > 0 Then
            Dim insertThirdCoupon As String = ""
            ' The template holds literal placeholder text. saveOfflineNThirdPartyVoucher receives
            ' it with the type code and name, and the SQL it returns is executed.
            insertThirdCoupon = "INSERT INTO pos_payment_hist (pos_payment_hist_uuid,transno,companyid,posuuid,payment_type,amount,paidamount,tendered,insertby,cc_no,card_type,bank_name,discount,check_no,cc_expiration,voucher,otax_type,otax_amount,s_charge_type,s_charge_amount,remark,allowance_employee_uuid,room_no,privilege_card_no,payment_type_name,cc_service_percent,cc_service_amount,cc_trace_no,cc_approval_code,other_percent,other_amount,ipay88_refno,ipay88_transid,offline) VALUES('System.Guid.NewGuid.ToString','" &
                "@transno','" & WELSALIX3x.companyid & "',@posuuid,'receiptpayment.payment_type','0.00','0.00','0.00','" & WELSALIX3x.currentAdminID & "','','','','0.00','','1900-01-01 00:00:00','" & vouchervalue.ToString("0.00") & "','" & otaxtype & "','0.00','" & srvcpc & "','0.00',N'" & qualifySQL(hist_remark) & "','', '','','receiptpayment.payment_type_name', '0','0','','','0','0','','','1')"
            cmdtemp1.Parameters.AddWithValue("@transno", receiptno)
            cmdtemp1.Parameters.AddWithValue("@posuuid", posuuid)
            If orishort > 0 And Not paymentOrithstype.Contains("14") Then
                cmdtemp1.CommandText = saveOfflineNThirdPartyVoucher(insertThirdCoupon, "14", "Coupon")
                cmdtemp1.ExecuteNonQuery()
            End If
            If orishort2 > 0 And Not paymentOrithstype.Contains("17") Then
                cmdtemp1.CommandText = saveOfflineNThirdPartyVoucher(insertThirdCoupon, "17", "3rd Party Voucher")
                cmdtemp1.ExecuteNonQuery()
            End If
            If total_pre_pay > 0 And Not paymentOrithstype.Contains("9") Then
                cmdtemp1.CommandText = saveOfflineNThirdPartyVoucher(insertThirdCoupon, "9", "Prepaid Credit")
                cmdtemp1.ExecuteNonQuery()
            End If
            If total_redeem > 0 And Not paymentOrithstype.Contains("5") Then
                cmdtemp1.CommandText = saveOfflineNThirdPartyVoucher(insertThirdCoupon, "5", "Redeem")
                cmdtemp1.ExecuteNonQuery()
            End If

            ' Once the voucher-type rows exist, a main payment of one of those four types is
            ' recorded as cash in the main history row.
            If receiptpayment.payment_type = "14" Or receiptpayment.payment_type = "17" Or receiptpayment.payment_type = "9" Or receiptpayment.payment_type = "5" Then
                receiptpayment.payment_type = "1"
                receiptpayment.payment_type_name = "Cash"
            End If
            ' Clearing here drops the @transno and @posuuid bound above, so the main insert can
            ' bind them again.
            cmdtemp1.Parameters.Clear()
        End If

        ' The main history row stores the rounded total as amount, dp1 as paidamount, and only
        ' this call's tender as tendered.
        cmdtemp1.CommandText = "INSERT INTO pos_payment_hist (pos_payment_hist_uuid,transno,companyid,posuuid,payment_type,amount,paidamount,tendered,insertby,cc_no,card_type,bank_name,discount,check_no,cc_expiration,voucher,otax_type,otax_amount,s_charge_type,s_charge_amount,remark,allowance_employee_uuid,room_no,privilege_card_no,payment_type_name,cc_service_percent,cc_service_amount,cc_trace_no,cc_approval_code,other_percent,other_amount,ipay88_refno,ipay88_transid,offline) VALUES('" & pay_uuid & "',@transno,'" & WELSALIX3x.companyid & "',@posuuid,@payment_type,'" & ritemtoatlPrice.ToString("0.00") & "','" & dp1.ToString("0.00") & "','" & itemtendered.ToString("0.00") & "','" & WELSALIX3x.currentAdminID & "',@cc_no,@card_type,@bank_name,@discount,@check_no,@cc_expiration,'" & vouchervalue.ToString("0.00") & "',@otax_type,'" & otaxamt.ToString & "',@s_charge_type,'" & srvcamtnum.ToString & "',@remark,@allowance_employee_uuid,@room_no,@privilege_card_no,@payment_type_name,'" & receiptpayment.cc_service_percent.ToString & "', '" & receiptpayment.cc_service_amount.ToString & "',@cc_trace_no,@cc_approval_code,'" & receiptpayment.other_percent.ToString & "','" & receiptpayment.other_amount.ToString & "',@ipay88_refno,@ipay88_transid,'1')"
        cmdtemp1.Parameters.AddWithValue("@transno", receiptno)
        cmdtemp1.Parameters.AddWithValue("@posuuid", posuuid)
        cmdtemp1.Parameters.AddWithValue("@payment_type", If(receiptpayment.payment_type, ""))
        cmdtemp1.Parameters.AddWithValue("@cc_no", If(receiptpayment.cc_no, ""))
        cmdtemp1.Parameters.AddWithValue("@card_type", If(receiptpayment.card_type, ""))
        cmdtemp1.Parameters.AddWithValue("@bank_name", If(receiptpayment.bank_name, ""))
        cmdtemp1.Parameters.AddWithValue("@discount", If(pos_discount, ""))
        cmdtemp1.Parameters.AddWithValue("@check_no", If(receiptpayment.check_no, ""))
        cmdtemp1.Parameters.AddWithValue("@cc_expiration", If(receiptpayment.cc_expiration Is Nothing, "1900-01-01 00:00:00", receiptpayment.cc_expiration))
        cmdtemp1.Parameters.AddWithValue("@otax_type", If(otaxtype, ""))
        cmdtemp1.Parameters.AddWithValue("@s_charge_type", srvcpc)
        cmdtemp1.Parameters.AddWithValue("@remark", If(hist_remark, ""))
        cmdtemp1.Parameters.AddWithValue("@allowance_employee_uuid", If(receiptpayment.allowance_customeruuid, ""))
        cmdtemp1.Parameters.AddWithValue("@room_no", If(receiptpayment.room_no, ""))
        cmdtemp1.Parameters.AddWithValue("@privilege_card_no", If(receiptpayment.privilege_card, ""))
        cmdtemp1.Parameters.AddWithValue("@payment_type_name", If(receiptpayment.payment_type_name, ""))
        cmdtemp1.Parameters.AddWithValue("@cc_trace_no", If(receiptpayment.cc_trace_no, ""))
        cmdtemp1.Parameters.AddWithValue("@cc_approval_code", If(receiptpayment.cc_approval_code, ""))
        cmdtemp1.Parameters.AddWithValue("@ipay88_refno", If(receiptpayment.ipay88_refno, ""))
        cmdtemp1.Parameters.AddWithValue("@ipay88_transid", If(receiptpayment.ipay88_transid, ""))
        cmdtemp1.ExecuteNonQuery()
        cmdtemp1.Parameters.Clear()
        ' In bulk payment mode, this receipt's history row is linked to the current bulk group
        ' through pay_uuid.
        If pos_cls.bulkPayment Then
            Dim bulkPaymentUUID As String = System.Guid.NewGuid.ToString
            cmdtemp1.CommandText = "insert into bulk_payment(bulk_payuuid, bulk_paygroupuuid, companyid, posuuid, pos_paymentuuid, create_date, offline) values('" & bulkPaymentUUID & "', @bulk_paygroupuuid, '" & WELSALIX3x.companyid & "', @posuuid, '" & pay_uuid & "', '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "', '1');"
            cmdtemp1.Parameters.AddWithValue("@bulk_paygroupuuid", If(pos_cls.bulk_paygroupuuid, ""))
            cmdtemp1.Parameters.AddWithValue("@posuuid", posuuid)
            cmdtemp1.ExecuteNonQuery()
            cmdtemp1.Parameters.Clear()
        End If
        ' Both connections are closed only on this normal path. Every statement above ran on its
        ' own, so their effects are already stored.
        cmdtemp1.Connection.Close()
        cmdtemp2.Connection.Close()
        ' The caller gets the same posuuid back; no new receipt id is created.
        Return posuuid
    End Function

End Class
