' Records one completed point-of-sale sale in the database and returns the id of its header row.
' The header row is inserted first. Then each row of the "POStbl" table in the dataset gets a
' detail row, with its options and serials gathered from "POStblOption" and "POStblSerial", stock
' deductions when stock is tracked, and extension, cost, recurrence, locker and customer-item
' records. Totals come next: the receipt discount, service charge, tax and rounding, built from
' the per-line tax details gathered in the loop. The payment and payment-history rows are written
' last. Two commands on separate connections share the work: cmd runs changing one-off statements,
' and cmd2 holds one prepared detail insert whose parameter values are reset for each line. The
' itemTag array is read by line position, so it must line up with the rows of "POStbl".
Imports ixlavel
Partial Public Class clsReceipt3x

    ''' <summary>
    ''' Returns posuuid, the header id, which also links every detail, transaction, cost and payment
    ''' row written here. Callers must pass receiptpayment, because its members are read directly
    ''' when the payment rows are built. autoPettyCashOut is an output: after the line loop it is
    ''' replaced with a stack of "posuuid~~text~~amount" entries, one for each line whose item is in
    ''' pos_cls.dic_auto_pettycash_out. When dummy is True, the header, detail, extension and
    ''' payment tables get a "_dummy" suffix, and stock, recurrence, locker and serial work is
    ''' skipped.
    ''' </summary>
    Public Function saveReceipt_ori(ByVal receiptno As String, ByRef POSds As DataSet, ByVal itemTag() As item_tag, ByVal tendered As Decimal,
                                    Optional ByVal custname As String = "", Optional ByVal custcontact As String = "",
                                    Optional ByVal pos_discount As String = "", Optional ByVal custuuid As String = "",
                                    Optional ByVal receiptpayment As recptPayment = Nothing,
                                    Optional ByVal vouchervalue As Decimal = 0S,
                                    Optional ByVal personid As Integer = 0, Optional ByVal tableno As Integer = 0, Optional ByVal tax_amt As String = "",
                                   Optional ByVal pickupdate As Date = Nothing, Optional ByVal warrantydate As Date = Nothing, Optional ByVal servicedate As Date = Nothing,
                                    Optional ByVal srvc_amt As String = "", Optional ByVal pax As Integer = 0, Optional ByVal status As String = "",
                                    Optional ByVal dummy As Boolean = False, Optional ByVal alert1 As Date = Nothing, Optional ByVal alert2 As Date = Nothing, Optional ByVal alert3 As Date = Nothing,
                                    Optional ByVal receiptHeaderuuid As String = "",
                                    Optional ByVal receiptRemark As String = "",
                                    Optional ByVal voucherOffline As Double = 0,
                                    Optional ByVal ccBankCharges As Double = 0,
                                    Optional ByVal voucherOfflineThird As Double = 0, Optional ByRef autoPettyCashOut As Stack(Of String) = Nothing,
                                    Optional ByVal tourismTaxEnabled As Boolean = False, Optional ByVal tourismTaxType As String = "", Optional ByVal tourismTaxAmount As Double = 0, Optional ByVal tourismTaxValue As Double = 0,
                                    Optional ByVal otherPaymentCharges As Double = 0,
                                    Optional ByVal earlyGeneratedposuuid As String = "",
                                    Optional ByVal pagerNo As Integer = 0, Optional ByVal change As Double = 0) As String

        ' Collects one on-hand change message for each non-dummy line during the loop. After all
        ' lines are saved, the messages are sent on a background thread.
        Dim onHandTask As New onHandCacheTask

        ' One table is shared by every saveDoc_Service_By call for this receipt, so it can gather
        ' service-by data across all lines.
        Dim dic_item_serviceby As Hashtable
        Dim str_alert1 As String
        Dim str_alert2 As String
        Dim str_alert3 As String

        ' The suffix is added only to the pos, posdetail, pos_detail_ext, pos_payment and
        ' pos_payment_hist table names. The item_cost and customer_item inserts below have no
        ' suffix and run whether or not dummy is set.
        Dim doc_ext_suffix As String = ""

        ' A dummy save sends its header, details and payments to the parallel "_dummy" tables, for
        ' example "pos_dummy".
        If dummy Then
            doc_ext_suffix = "_dummy"
        End If

        'auto petty cash trigger
        Dim autoPettyCashOutItem As Stack(Of String)

        '20180112
        Dim var_voucherOffline As Double
        ' These copies of the two voucher amounts are what the pos_payment insert stores. They
        ' also decide whether the extra voucher history rows are written.
        Dim var_voucherOfflineThird As Double
        '============================================================

        Dim cmd As SqlClient.SqlCommand = getCmd()
        ' cmd is shared by the header, balance, transaction, extension, cost, customer-item and
        ' payment statements. Because of this, its parameter list is cleared before and after each
        ' statement that uses parameters, so names from one statement do not carry into the next.
        cmd.Connection.Open()

        Dim cmd2 As SqlClient.SqlCommand = getCmd()
        ' cmd2 has its own connection, so its prepared detail insert and its typed parameters stay
        ' intact while cmd changes its text for each line.
        cmd2.Connection.Open()

        ' A caller that already handed out an id for this sale can pass it as
        ' earlyGeneratedposuuid, and the header is then saved under that id instead of a new GUID.
        Dim posuuid As String = Guid.NewGuid.ToString
        If earlyGeneratedposuuid <> "" Then
            posuuid = earlyGeneratedposuuid
        End If

        ' The time is taken once, so the header, every detail row and every inventory transaction
        ' carry the same timestamp.
        Dim DateToday As Date = Now
        ' All dates are written as text in the form year-month-day hours:minutes:seconds and
        ' placed straight into the SQL strings.
        Dim datetoday5 As String = DateToday.ToString("yyyy-MM-dd HH:mm:ss")

        ' A person id of 0 means none was given, and the logged-in admin is recorded instead.
        If personid = 0 Then
            personid = WELSALIX3x.currentAdminID
        End If

        ' "1900-01-01 00:00:00" marks an unset date. An omitted Date argument equals Nothing,
        ' which is DateTime.MinValue, so the "<> Nothing" test is true only when a real date was
        ' passed. For example, a pickup date of 5 March at 14:30 is written as that date with
        ' 14:30:00.
        Dim pickupdate_str As String = "1900-01-01 00:00:00"

        If pickupdate <> Nothing Then
            pickupdate_str = pickupdate.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        ' The payment, warranty and service done-dates are never changed in this method, so the
        ' header always stores the unset marker for them.
        Dim paymentdone_str As String = "1900-01-01 00:00:00"

        Dim warrantydate_str As String = "1900-01-01 00:00:00"

        ' Same rule as the pickup date: the marker stays unless a warranty date was supplied.
        If warrantydate <> Nothing Then
            warrantydate_str = warrantydate.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        ' This value goes into the warranty_donedate column.
        Dim warrantydone_str As String = "1900-01-01 00:00:00"

        Dim servicedate_str As String = "1900-01-01 00:00:00"

        ' Same rule for the service date.
        If servicedate <> Nothing Then
            servicedate_str = servicedate.ToString("yyyy-MM-dd HH:mm:ss")
        End If

        ' This value goes into the service_donedate column.
        Dim servicedone_str As String = "1900-01-01 00:00:00"

        ' Each of the three alert dates follows the same unset-marker rule before it goes into the
        ' alert1 to alert3 columns.
        str_alert1 = "1900-01-01 00:00:00"
        If alert1 <> Nothing Then
            str_alert1 = alert1.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        str_alert2 = "1900-01-01 00:00:00"
        If alert2 <> Nothing Then
            str_alert2 = alert2.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        str_alert3 = "1900-01-01 00:00:00"
        If alert3 <> Nothing Then
            str_alert3 = alert3.ToString("yyyy-MM-dd HH:mm:ss")
        End If


        '20170817
        pos_cls.savePosLayoutLog(posuuid, tableno.ToString)
        '-----------------------------------------------------

        cmd.CommandText = "insert into pos" & doc_ext_suffix & " (posuuid, companyid, branchuuid, transno, personid,customeruuid, customerid, custname, custcontact,insertby, transdate,offline,tableno,duedate,warrantydate,servicedate,status, alert1, alert2, alert3, pos_headeruuid, currency, dbver, updatedate, terminal_no, pickup_donedate,warranty_donedate,service_donedate, pager_no) values ('" & Trim(posuuid) & "','" & WELSALIX3x.companyid & "','" & WELSALIX3x.currentBranchUUID & "', @transno,'" & personid.ToString & "',@customeruuid,'" & pax.ToString & "','" & Trim(custname).Replace("'", "''") & "','" & Trim(custcontact).Replace("'", "''") & "','" & WELSALIX3x.currentAdminID & "', '" & datetoday5 & "'," & 1 & ",'" & tableno.ToString & "','" & pickupdate_str & "','" & warrantydate_str & "','" & servicedate_str & "',@status,'" & str_alert1 & "','" & str_alert2 & "','" & str_alert3 & "', @pos_headeruuid, '" & WELSALIXAdmin3x.varCurrency & "', '" & varDatabaseVersion & "','" & datetoday5 & "', '" & WELSALIXAdmin3x.varTerminalNo & "', '" & paymentdone_str & "', '" & warrantydone_str & "', '" & servicedone_str & "', '" & pagerNo.ToString & "');"
        ' Four values are sent as parameters; the rest are joined into the text. Customer name and
        ' contact are trimmed and have single quotes doubled so they stay inside their quotes.
        ' Note the column mapping: the customerid column receives pax, the insertby column
        ' receives the current admin, offline is set to 1, and duedate holds the pickup date.
        cmd.Parameters.Clear()
        ' The receipt number is trimmed here. The detail rows and payment rows use the untrimmed
        ' receiptno.
        addTextParameter(cmd, "@transno", Trim(receiptno))
        addTextParameter(cmd, "@customeruuid", custuuid)
        addTextParameter(cmd, "@status", status)
        addTextParameter(cmd, "@pos_headeruuid", receiptHeaderuuid)

        ' The header is inserted before any detail row, so every posdetail row points at a header
        ' that already exists.
        cmd.ExecuteNonQuery()
        ' Clearing the parameters here stops the header's names from carrying into the later
        ' statements on cmd.
        cmd.Parameters.Clear()

        ' Running total of price times quantity minus line discount, summed over all lines. It is
        ' later reduced by the receipt discount and adjusted for service charge.
        Dim itemtotal As Decimal = 0

        ' One insert statement is reused for every line. Only the parameter values change inside
        ' the loop.
        cmd2.CommandText = "INSERT INTO posdetail" & doc_ext_suffix & " (companyid,locid,locuuid,posuuid,itemuuid,elementlist,price,itemqty,transno,insertby,balanceuuid,remark,serial_id,service_charge_enable,service_charge_by,service_charge,datecreation,discount,parent_itemuuid, parent_dtluuid, posdetailuuid,itemcost,unituuid,chk,itemid_drink,setid,itemcode,sequence,itemqty_pre) VALUES (@companyid,@locid,@locuuid,@posuuid,@itemuuid,@elementlist,@price,@itemqty,@transno,@insertby,@balanceuuid,@remark,@serial_id,@service_charge_enable,@service_charge_by,@service_charge,@datecreation,@discount,@parent_itemuuid,@parent_dtluuid,@posdetailuuid,@itemcost,@unituuid,@chk,@itemid_drink,@setid,@itemcode,@sequence,@itemqty_pre)"

        ' The parameters are declared once, with SQL types and sizes, so that Prepare can compile
        ' the statement before the first line runs.
        cmd2.Parameters.Clear()
        tsql_mysql.t_my_param(cmd2, "@companyid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd2, "@locid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd2, "@locuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd2, "@posuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd2, "@itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd2, "@elementlist", SqlDbType.NText, 1000)
        tsql_mysql.t_my_param(cmd2, "@price", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd2, "@itemqty", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd2, "@transno", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd2, "@insertby", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd2, "@balanceuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd2, "@remark", SqlDbType.NText, 1000)
        tsql_mysql.t_my_param(cmd2, "@serial_id", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd2, "@service_charge_enable", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd2, "@service_charge_by", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd2, "@service_charge", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd2, "@datecreation", SqlDbType.DateTime, 0)
        tsql_mysql.t_my_param(cmd2, "@discount", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd2, "@parent_itemuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd2, "@parent_dtluuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd2, "@posdetailuuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd2, "@itemcost", SqlDbType.Float, 0)
        tsql_mysql.t_my_param(cmd2, "@unituuid", SqlDbType.NVarChar, 40)
        tsql_mysql.t_my_param(cmd2, "@chk", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd2, "@itemid_drink", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd2, "@setid", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd2, "@itemcode", SqlDbType.NVarChar, 255)
        tsql_mysql.t_my_param(cmd2, "@sequence", SqlDbType.Int, 0)
        tsql_mysql.t_my_param(cmd2, "@itemqty_pre", SqlDbType.Float, 0)
        ' Prepare must come after all parameters are declared and before the loop sets values,
        ' because the prepared form expects exactly this parameter set.
        cmd2.Prepare()

        ' Holds one tax-detail entry per "POStbl" row, filled in order by counttbl. It is later
        ' handed to tax_cls to compute totals, tax and service charge.
        Dim arr_itemdetail(POSds.Tables("POStbl").Rows.Count - 1) As ixlavel.clsTax.itemdetail

        ' counttbl is a 0-based index into arr_itemdetail. temp_itemCounter, below, is 1-based and
        ' is used with minus 1 to index itemTag.
        Dim counttbl As Integer = 0

        ' Created fresh for each receipt before any saveDoc_Service_By call uses it.
        dic_item_serviceby = New Hashtable

        '20170807
        autoPettyCashOutItem = New Stack(Of String)
        ' Starting with Nothing lets the check after the loop tell whether any message was added.
        onHandTask.allmsg = Nothing


        ' Prepaid and redemption items are read as negative prices here. The price is multiplied
        ' by -1 so these sums come out positive. For example, a prepaid line priced -50 adds 50.
        Dim prepaidCreditValue As Double = 0
        Dim redemptionValue As Double = 0

        ' Starts at 1 and is increased once per line. It is written to the itemid_drink column and
        ' to the item_cost ref column, and minus 1 it indexes itemTag.
        Dim temp_itemCounter As Integer = 1

        '20180806
        Dim tempUseLater As Integer = 0
        '===================================

        For Each thisrow As DataRow In POSds.Tables("POStbl").Rows

            ' Each basket row carries its own item_tag. Tax, cost, stock and recurrence settings
            ' are read from that tag, while some flags are read from the parallel itemTag array.
            Dim thisitemtag As item_tag = thisrow.Item("item_tag")

            Dim str_itemrecurradminuuid As String = thisrow.Item("itemuuid")

            ' Price, quantity and discount are kept as strings and converted where they are used,
            ' for example with CDbl or Val.
            Dim str_itemprice As String = thisrow.Item("price")
            Dim str_itemqty As String = thisrow.Item("qty")
            Dim itemdesc As String = thisrow.Item("item")
            Dim str_itemdisc As String = thisrow.Item("disc")
            ' An empty discount becomes "0", so the later CDbl and division steps do not fail on
            ' an empty string.
            If str_itemdisc = "" Then
                str_itemdisc = "0"
            End If
            ' This line's detail id. Its options and serials are matched to it, and it links the
            ' extension, cost, transaction and serial records.
            Dim str_posdetailuuid As String = thisrow.Item("posdetailuuid")

            ' An unset string compares equal to "" in Visual Basic, so the first match below is
            ' assigned without a separator.
            Dim str_itemoptionpriceuuid_collected As String
            Dim str_itemoptiongroupuuid_collected As String

            ' Collects the option names and option group ids whose docuuid equals this line's
            ' detail id, joined with "|~|". For example, options A then B give "A|~|B". The group
            ' list is saved by saveDoc_Option.
            For Each thisoptime As DataRow In POSds.Tables("POStblOption").Rows
                If thisoptime.Item("docuuid") = str_posdetailuuid Then
                    If str_itemoptionpriceuuid_collected = "" Then
                        str_itemoptionpriceuuid_collected = thisoptime.Item("option_name")
                    Else
                        str_itemoptionpriceuuid_collected = str_itemoptionpriceuuid_collected & "|~|" & thisoptime.Item("option_name")
                    End If
                    If str_itemoptiongroupuuid_collected = "" Then
                        str_itemoptiongroupuuid_collected = thisoptime.Item("itemgroupuuid")
                    Else
                        str_itemoptiongroupuuid_collected = str_itemoptiongroupuuid_collected & "|~|" & thisoptime.Item("itemgroupuuid")
                    End If
                End If
            Next

            Dim str_itemserialuuid_collected As String
            Dim str_itemserial_collected As String
            ' Collects the serial numbers and serial ids linked to this line through
            ' parent_dtluuid, using the same "|~|" joining. The serial ids are later split so that
            ' the nth piece of the line uses the nth serial.
            For Each thisserial As DataRow In POSds.Tables("POStblSerial").Rows
                If thisserial.Item("parent_dtluuid") = str_posdetailuuid Then
                    If str_itemserial_collected = "" Then
                        str_itemserial_collected = thisserial.Item("serial")
                    Else
                        str_itemserial_collected = str_itemserial_collected & "|~|" & thisserial.Item("serial")
                    End If
                    If str_itemserialuuid_collected = "" Then
                        str_itemserialuuid_collected = thisserial.Item("serialuuid")
                    Else
                        str_itemserialuuid_collected = str_itemserialuuid_collected & "|~|" & thisserial.Item("serialuuid")
                    End If
                End If
            Next

            ' A comma-separated list of the staff who served the line. The first entry goes into
            ' pos_detail_ext, and the whole list goes to saveDoc_Service_By.
            Dim strservbyid As String = thisrow.Item("servByid").ToString

            Dim str_itemsetid As String = thisitemtag.pos_setid.ToString

            ' Lines whose set id is not 1 or 2 record their own uselater flag here. Lines with set
            ' id 1 or 2 keep the value from the last such line, and that value decides below
            ' whether they create customer-item records.
            If str_itemsetid <> "1" And str_itemsetid <> "2" Then
                tempUseLater = itemTag(temp_itemCounter - 1).uselater
            End If


            Dim str_itempriceuuid As String = thisrow.Item("priceuuid")

            ' Tax type, amount and code come from the line's tag and are copied into the
            ' pos_detail_ext row.
            Dim taxType As String = thisitemtag.tax_type
            Dim taxAmount As String = thisitemtag.tax_amount
            ' An empty tax amount becomes 0, so the later "taxAmount > 0" test and the number
            ' formatting work.
            If taxAmount = "" Then
                taxAmount = 0
            End If
            Dim taxcodeuuid As String = thisitemtag.pos_taxcodeuuid
            ' Written as is into the complete_date column of pos_detail_ext.
            Dim str_completedate As String = thisrow.Item("complete_date")


            ' A value of 1 marks a stock-tracked item. Only such lines deduct balances, write
            ' inventory transactions and run the reorder alert.
            Dim physicalcheck As Integer = thisitemtag.physicalcheck

            ' "1" means the item is serial-controlled. Stock is then taken one serial at a time,
            ' and serial use is recorded after the detail row.
            Dim str_serial_ctrl As String = thisitemtag.serial_ctrl

            Dim str_itemcost As String = thisitemtag.itemCost.ToString

            ' A value of 1 means the line is registered as a recurring item for the customer.
            Dim int_recurrence As Integer = thisitemtag.isRecurrItem_for_this_priceuuid

            Dim str_rud_priceuuid As String = thisitemtag.priceuuid

            ' Passed to alertCheck_onhand along with the sold quantity.
            Dim reorderlevel As Integer = thisitemtag.reorderlevel

            ' A value of 1, together with a known customer, creates a customer locker record for
            ' the line.
            Dim add_to_locker As Integer = thisitemtag.add_to_locker

            '------------------------------------------------------------------------------------'
            '-------GOODS 2 GOODS EXCHANGE-------' 
            'search any good to good in this item'
            '-----20170824 access goods exchange-----'
            Dim str_goodsexchange_collected As String = ""


            '===goods exchange
            str_goodsexchange_collected = thisrow.Item("goodsexchangeuuid")


            ' The sold quantity as a Decimal. It drives the stock loop, the locker quantity and
            ' the customer-item split. A negative quantity follows the return branch below.
            Dim pieceOFitem As Decimal = thisrow.Item("qty")
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'INSERT ITEM DETAILS
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


            'insert into posdetail, and update inventoryitem_balance when item is non-service items
            Dim LocID As Integer = 0

            ' Filled from the collected serial ids, so selectArr(k) is the serial for piece k of
            ' the line.
            Dim selectArr() As String


            ' Sets this line's values on the prepared insert. Note the mappings: itemcode receives
            ' the item description from the "item" column, sequence receives hide_from_receipt,
            ' and itemqty_pre repeats the quantity.
            cmd2.Parameters("@companyid").Value = CInt(WELSALIX3x.companyid)
            cmd2.Parameters("@locid").Value = LocID
            cmd2.Parameters("@locuuid").Value = WELSALIX3x.locuuid
            cmd2.Parameters("@posuuid").Value = posuuid
            cmd2.Parameters("@itemuuid").Value = thisrow.Item("itemuuid")
            cmd2.Parameters("@elementlist").Value = ""
            cmd2.Parameters("@price").Value = thisrow.Item("price")
            cmd2.Parameters("@itemqty").Value = pieceOFitem
            cmd2.Parameters("@transno").Value = receiptno
            cmd2.Parameters("@insertby").Value = CInt(WELSALIX3x.currentAdminID)
            cmd2.Parameters("@balanceuuid").Value = ""
            cmd2.Parameters("@remark").Value = thisrow.Item("remark")
            cmd2.Parameters("@serial_id").Value = 0
            cmd2.Parameters("@service_charge_enable").Value = ""
            cmd2.Parameters("@service_charge_by").Value = ""
            cmd2.Parameters("@service_charge").Value = 0
            cmd2.Parameters("@datecreation").Value = datetoday5

            ' The discount column takes the row's "percentage" value, not the amount in "disc".
            cmd2.Parameters("@discount").Value = thisrow.Item("percentage")

            cmd2.Parameters("@parent_itemuuid").Value = thisrow.Item("parent_itemuuid").ToString
            cmd2.Parameters("@parent_dtluuid").Value = thisrow.Item("parent_dtluuid")
            cmd2.Parameters("@posdetailuuid").Value = thisrow.Item("posdetailuuid")
            ' This is the row's cost. It is replaced further down by the cost of the balances
            ' actually used, when a balance was found.
            cmd2.Parameters("@itemcost").Value = thisrow.Item("cost")
            cmd2.Parameters("@unituuid").Value = thisrow.Item("unituuid")
            cmd2.Parameters("@chk").Value = thisrow.Item("chk")
            ' Writes the 1-based line position into the itemid_drink column.
            cmd2.Parameters("@itemid_drink").Value = temp_itemCounter
            cmd2.Parameters("@setid").Value = thisrow.Item("setid")

            cmd2.Parameters("@itemcode").Value = thisrow.Item("item")
            cmd2.Parameters("@sequence").Value = thisrow.Item("hide_from_receipt")
            cmd2.Parameters("@itemqty_pre").Value = thisrow.Item("qty")

            ' Splitting the ids of a line with no serials gives a single empty entry.
            selectArr = Split(str_itemserialuuid_collected, "|~|")
            Dim balanceuuid As String = ""
            Dim balanceuuidList As String = ""


            ' A dummy save changes no stock and writes no inventory transactions.
            If Not dummy Then
                If physicalcheck = 1 Then
                    Dim entity As String

                    ' A result of "Ignore" or an empty string skips balance picking unless the
                    ' item is serial-controlled.
                    entity = inventory3x_cls.getItemBatchFifo(thisrow.Item("itemuuid"))


                    Dim pieceQty As Double = 0


                    Dim inventoryVendor As String = ""

                    ' Deducts from one or more balance rows until the whole positive quantity is
                    ' covered.
                    If (entity <> "Ignore" And entity <> "") Or str_serial_ctrl = "1" Then


                        ' Worked example with a quantity of 5. The first balance holds 3: the
                        ' remaining need is 5, so 3 is deducted and pieceQty becomes 3. The next
                        ' balance holds 10: the need is 2, so 2 is deducted and pieceQty becomes
                        ' 5, which ends the loop. A negative quantity never enters this loop.
                        While pieceQty < CDbl(pieceOFitem)

                            Dim balanceQty As Double = 0
                            Dim vendor As String = ""

                            ' The serial id of the current piece is passed for serial-controlled
                            ' items, and an empty string otherwise. Math.Floor(pieceQty) turns
                            ' pieces already covered into the index of the next serial.
                            balanceuuid = inventory3x_cls.getBalanceuuid(thisrow.Item("itemuuid"), balanceQty, vendor, If(str_serial_ctrl = "1", selectArr(CInt(Math.Floor(pieceQty))), ""))

                            ' This value is the serial id, not a vendor id. It is stored as the
                            ' fifth list field and later written to refuuid2.
                            Dim vendoruuid As String = If(str_serial_ctrl = "1", selectArr(CInt(Math.Floor(pieceQty))), "")

                            Dim balanceuuidDeduct As Double = 0
                            ' When no balance is returned, the loop stops early and any pieces not
                            ' yet covered get no deduction.
                            If balanceuuid = "" Then

                                Exit While

                            Else

                                ' The quantity still needed. For example, with quantity 5 and 3
                                ' already covered, 2 is still needed.
                                Dim vendorQty As Double = CDbl(str_itemqty) - pieceQty

                                Dim vendorQtyRemain As Double = 0
                                ' A balance of zero or less makes pieceQty equal the full
                                ' quantity, which ends the loop. That balance is still recorded
                                ' with a deduction of 0.
                                If balanceQty > 0 Then

                                    ' A result of 0 or more means this balance covers what is
                                    ' still needed. A negative result means the whole balance is
                                    ' used up and the loop looks for another balance.
                                    vendorQtyRemain = balanceQty - vendorQty

                                    If vendorQtyRemain >= 0 Then

                                        pieceQty = pieceQty + vendorQty
                                        balanceuuidDeduct = vendorQty
                                    Else

                                        pieceQty = pieceQty + balanceQty
                                        balanceuuidDeduct = balanceQty

                                    End If

                                    ' Lowers this balance by the deducted quantity and sets
                                    ' offline to 2.
                                    cmd.CommandText = "UPDATE inventoryitem_balance SET balance=balance+ (-1 *" & balanceuuidDeduct & "), offline =2 WHERE balanceuuid='" & balanceuuid & "';"
                                    cmd.ExecuteNonQuery()
                                Else

                                    pieceQty = pieceOFitem

                                End If


                                ' Entries have the form
                                ' "balanceuuid|deducted|balanceBefore|vendor|serialId" and are
                                ' joined with commas. They feed the transaction rows and the cost
                                ' lookup.
                                If balanceuuidList = "" Then
                                    balanceuuidList = balanceuuid & "|" & balanceuuidDeduct.ToString & "|" & balanceQty & "|" & vendor & "|" & vendoruuid
                                Else
                                    balanceuuidList = balanceuuidList & "," & balanceuuid & "|" & balanceuuidDeduct.ToString & "|" & balanceQty & "|" & vendor & "|" & vendoruuid
                                End If


                            End If

                        End While

                        ' Returns and negative quantities put stock back. The operator picks the
                        ' batch in frmBatchSelect. With a quantity of -2, the update adds 2 to
                        ' that balance.
                        If pieceOFitem < 0 Then
                            Dim autoreceive_vendoruuid As String = ""
                            Dim autoreceive_stockadjuuid As String = ""

                            ' A serial-controlled return that has serials skips the batch dialog
                            ' and the balance update.
                            If str_serial_ctrl = "1" And str_itemserialuuid_collected <> "" Then


                                ' Goes straight to the transaction step. For these lines
                                ' balanceuuidList is still empty, because the deduction loop never
                                ' ran for a negative quantity.
                                GoTo NEXT1
                            End If

                            frmBatchSelect.itemuuid = str_itemrecurradminuuid
                            frmBatchSelect.ShowDialog()
                            balanceuuid = frmBatchSelect.balanceuuid

                            cmd.CommandText = "UPDATE inventoryitem_balance SET balance=balance+ (-1 *" & pieceOFitem & "), offline =2 WHERE balanceuuid='" & balanceuuid & "';"
                            cmd.ExecuteNonQuery()


                            ' Reads the vendor of the chosen balance. If the query fails, the
                            ' vendor stays "".
                            cmd.CommandText = "select coalesce(vendoruuid, '') as vendoruuid from inventoryitem_balance where balanceuuid = '" & balanceuuid & "' and (offline is null or offline != '3');"
                            Try
                                ' This assignment is inside Try, so a failed lookup leaves
                                ' autoreceive_vendoruuid as "" and does not stop the save.
                                autoreceive_vendoruuid = cmd.ExecuteScalar
                            Catch ex As Exception

                            End Try

                            ' The single return entry stores the negative quantity as both the
                            ' deducted and the current quantity. After negation below, the
                            ' transaction records a positive quantity.
                            If balanceuuidList = "" Then
                                balanceuuidList = balanceuuid & "|" & pieceOFitem & "|" & pieceOFitem & "|" & autoreceive_vendoruuid & "|" & autoreceive_stockadjuuid
                            End If
                        End If
                    End If

' NEXT1 is reached either by falling through or by the jump for serial-controlled returns.
NEXT1:

                    '''''20160628
                    If balanceuuidList <> "" Then
                        ' One inventory transaction per recorded balance. The stored item quantity
                        ' is the deduction negated: a deduction of 3 is written as -3, and a
                        ' return of -2 is written as 2.
                        Dim balanceuuidListArr As String() = Split(balanceuuidList, ",")

                        For Each thisbalanceuuidlist In balanceuuidListArr

                            ' The fields come in the order set when the list was built: balance
                            ' id, deducted quantity, balance before, vendor, serial id.
                            Dim balanceuuidListChildArr As String() = Split(thisbalanceuuidlist, "|")

                            Dim balanceuuid_db As String = balanceuuidListChildArr(0)
                            ' Negates the deducted amount so that sales show as negative stock
                            ' movements.
                            Dim itemQty_db As String = (CDbl(balanceuuidListChildArr(1)) * -1)
                            Dim currentQty_db As String = balanceuuidListChildArr(2)
                            Dim vendor_db As String = balanceuuidListChildArr(3)
                            Dim vendoruuid As String = balanceuuidListChildArr(4)
                            ' A new transaction id is made for each entry.
                            Dim transactionuuid As String = Guid.NewGuid.ToString


                            ' Column mapping: refuuid is the header, refuuid1 is the detail line,
                            ' refuuid2 is the serial id, and vendoruuid receives the vendor value
                            ' read from the balance. Description is "POS" and offline is 1.
                            cmd.CommandText = "Insert into inventoryitem_transaction (transactionuuid, customeruuid, locuuid, balanceuuid, itemuuid, priceuuid, itemqty, currentqty, transactiondate, companyid, itemprice, description, currency, refuuid, refuuid1, refuuid2, refuuid3, vendoruuid, offline) values ('" & transactionuuid & "',@customeruuid,'" & WELSALIX3x.locuuid & "','" & balanceuuid_db & "','" & str_itemrecurradminuuid & "','" & str_itempriceuuid & "','" & itemQty_db & "','" & currentQty_db & "','" & datetoday5 & "','" & WELSALIX3x.companyid & "','" & str_itemprice & "','POS','','" & posuuid & "','" & str_posdetailuuid & "','" & vendoruuid & "','','" & vendor_db & "',1)"
                            cmd.Parameters.Clear()
                            addTextParameter(cmd, "@customeruuid", custuuid)

                            cmd.ExecuteNonQuery()
                            cmd.Parameters.Clear()


                        Next

                    End If


                End If
                '==========================================20170309
                onHandTask.allmsg = invItem_dll.appendOnHandCache(onHandTask.allmsg, str_itemrecurradminuuid, (pieceOFitem * -1D).ToString, WELSALIX3x.locuuid)
            End If

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


            '''''----------------------------------------------------------------------'''''
            ''''--save item cost with balanceuuid--- '12apr2019
            If balanceuuid <> "" Then
                ' The cost comes from the balances listed for the line. balanceuuid holds the last
                ' one found, so this runs only after at least one lookup returned an id.
                cmd2.Parameters("@itemcost").Value = getItemCostBalanceuuidList(balanceuuidList, str_itemrecurradminuuid)
            End If


            ' The detail row is written only after stock handling, so it can carry the cost taken
            ' from the balances.
            Dim taxrecempty As Integer = cmd2.ExecuteNonQuery()


            ' Formats the line tax for display. Percentage types get a "%" sign, so 6 becomes
            ' "6%", while fixed amounts stay plain.
            Dim taxpercent As String = "0"


            If WELSALIXAdmin3x.varTaxEnabled Then
                ' The string is built only when tax is turned on in admin settings. Otherwise it
                ' stays "0".
                If taxType = "Percentage" Or taxType = "Inclusive Percentage" Or taxType = "Inclusive Percent" Then
                    taxpercent = taxAmount & "%"
                Else
                    taxpercent = taxAmount.ToString
                End If
            End If

            '20190624
            '=======tourism tax
            'just in case the receipt item given earlier taken out from the basket
            Dim tourismTaxItem_amount As Double = 0
            ' A per-unit tourism tax amount is multiplied by the quantity. For example, 10 per
            ' unit on 2 units gives 20. Only the "Amount" type is handled here.
            If tourismTaxEnabled Then
                If itemTag(temp_itemCounter - 1).tourism_tax_enabled = 1 And itemTag(temp_itemCounter - 1).tourism_tax_amount > 0 AndAlso itemTag(temp_itemCounter - 1).tourism_tax_type = "Amount" Then

                    tourismTaxItem_amount = itemTag(temp_itemCounter - 1).tourism_tax_amount * CDbl(str_itemqty)

                End If
            End If


            '=====================================================
            If strservbyid <> "" Then
                ' Only the first serving staff member goes into pos_detail_ext. The whole list,
                ' with commission entitlement and cap from the tag, goes to saveDoc_Service_By.
                Dim servbyarr As String() = strservbyid.Split(",")
                cmd.CommandText = "Insert into pos_detail_ext" & doc_ext_suffix & " (companyid,posdtluuid,adminuuid,priceuuid,tax_type,tax_amount,tax_code,complete_date) values (" & WELSALIX3x.companyid & ",'" & str_posdetailuuid & "','" & servbyarr(0) & "','" & str_itempriceuuid & "','" & taxType & "','" & taxAmount & "','" & taxcodeuuid & "','" & str_completedate & "')"
                cmd.ExecuteNonQuery()


                '''/20170810
                saveDoc_Service_By(str_posdetailuuid, strservbyid, itemTag(temp_itemCounter - 1).sales_agent_comm_entitle, dic_item_serviceby, itemTag(temp_itemCounter - 1).max_commission, dummy)

            Else
                ' Lines with no serving staff still get a pos_detail_ext row, with an empty
                ' adminuuid, so each line keeps its tax type, amount and code.
                cmd.CommandText = "Insert into pos_detail_ext" & doc_ext_suffix & "(companyid,posdtluuid,adminuuid,priceuuid,tax_type,tax_amount,tax_code,complete_date) values (" & WELSALIX3x.companyid & ",'" & str_posdetailuuid & "','','" & str_itempriceuuid & "','" & taxType & "','" & taxAmount & "','" & taxcodeuuid & "','" & str_completedate & "')"
                cmd.ExecuteNonQuery()
            End If


            'insert item cost - 20180427
            '========================
            Dim tmp_item_cost_uuid As String = Guid.NewGuid.ToString
            ' One cost row per line, linked to the header and the detail line, with the line
            ' position as ref. Val turns a cost string that is not a number into 0.
            cmd.CommandText = "Insert into item_cost(item_cost_uuid, companyid, refuuid1, refuuid2, ref, itemuuid, cost_price, costtypeuuid, description, datecreation, created_by, offline) values ('" & tmp_item_cost_uuid & "', '" & WELSALIX3x.companyid & "', '" & posuuid & "', '" & str_posdetailuuid & "', '" & temp_itemCounter.ToString & "', '" & str_itemrecurradminuuid & "', '" & Val(str_itemcost) & "', '', '', '" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "','" & CInt(WELSALIX3x.currentAdminID).ToString & "', '1')"
            cmd.ExecuteNonQuery()
            '=========================
            If Not dummy Then
                '20170626
                If str_rud_priceuuid = str_itempriceuuid Then


                    ' With a tag array, the recurrence start and stop dates and the quantity come
                    ' from this line's tag.
                    If int_recurrence = 1 Then


                        '20170909
                        '===================submit recurrence======================'

                        If Not itemTag Is Nothing Then

                            ' The fourth value from the end is False, and the quantity comes from
                            ' the tag.
                            inventory3x_cls.setRecurrItem("", str_itemrecurradminuuid, custuuid, str_itempriceuuid, posuuid, str_posdetailuuid, itemTag(temp_itemCounter - 1).recurrence_startDate, itemTag(temp_itemCounter - 1).recurrence_stopdate, False, CInt(itemTag(temp_itemCounter - 1).qty), 1)
                        Else

                            ' Without a tag array, the recurrence is registered from now to now,
                            ' with True and a quantity of 1.
                            inventory3x_cls.setRecurrItem("", str_itemrecurradminuuid, custuuid, str_itempriceuuid, posuuid, str_posdetailuuid, Now, Now, True, 1, 1)

                        End If
                        '-------------------------------------

                    End If

                Else
                    ' This branch takes the same steps as the matching-price branch above for a
                    ' recurring line.
                    If int_recurrence = 1 Then
                        '============submit recurr==============='20170909

                        If Not itemTag Is Nothing Then
                            ' Same call as the one above, using the tag's dates and quantity.
                            inventory3x_cls.setRecurrItem("", str_itemrecurradminuuid, custuuid, str_itempriceuuid, posuuid, str_posdetailuuid, itemTag(temp_itemCounter - 1).recurrence_startDate, itemTag(temp_itemCounter - 1).recurrence_stopdate, False, CInt(itemTag(temp_itemCounter - 1).qty), 1)
                        Else

                            ' Same fallback as above when there is no tag array.
                            inventory3x_cls.setRecurrItem("", str_itemrecurradminuuid, custuuid, str_itempriceuuid, posuuid, str_posdetailuuid, Now, Now, True, 1, 1)

                        End If
                        '===========================================================
                    End If

                End If
                If physicalcheck = 1 Then

                    ' Passes the item, its reorder level and the quantity just sold, so the stock
                    ' level can be checked against the reorder level.
                    inventory3x_cls.alertCheck_onhand(str_itemrecurradminuuid, reorderlevel, True, CDbl(pieceOFitem))
                End If

                '20160505 
                '======================================
                If add_to_locker = 1 And custuuid <> "" Then

                    'contact locker
                    Dim cl_contact_locker As New clsContactLocker3x(generalImgPath)

                    ' Builds a locker record that links the customer, the item, this sale and the
                    ' sold quantity, starting now.
                    Dim custLocker As New clsContactLocker3x.custLocker
                    custLocker.customeruuid = custuuid
                    custLocker.itemuuid = str_itemrecurradminuuid
                    custLocker.refuuid = posuuid
                    custLocker.qty = CDbl(pieceOFitem)
                    custLocker.date_start = DateTime.Now.ToString("yyyy-MM-dd HH:mm:00")
                    custLocker.remark = ""
                    Dim locker_days As Integer = 0
                    ' The locker lasts the number of days set for the item. A setting of 0 becomes
                    ' 365. An item with no setting keeps 0 days, so its expiry equals its start
                    ' time.
                    If pos_cls.dic_itemuuid_locker_days.ContainsKey(str_itemrecurradminuuid) Then
                        locker_days = pos_cls.dic_itemuuid_locker_days(str_itemrecurradminuuid)
                        If locker_days = 0 Then
                            locker_days = 365
                        End If
                    End If
                    Dim expireDuration As New TimeSpan(locker_days, 0, 0, 0)

                    ' Minutes are kept and seconds are written as 00.
                    custLocker.date_expiry = (DateTime.Now().Add(expireDuration)).ToString("yyyy-MM-dd HH:mm:00")

                    custLocker.insert_by = WELSALIX3x.currentAdminID

                    custLocker.adminuuid = WELSALIX3x.currentAdminUUID

                    custLocker.locker_no = ""
                    ' The line value after discount. For example, a price of 12.50, quantity 2 and
                    ' discount 5 give 20.
                    custLocker.amount = CDec(CDbl(str_itemprice) * CDbl(str_itemqty) - CDbl(str_itemdisc))
                    custLocker.imgPath = ""

                    '20170628
                    Dim contact_locker_ref_uuid As String = cl_contact_locker.insertCustLocker(custLocker)



                End If
                '======================================================================================================================================================================

            End If

            ' Adds this line's net value to the receipt total, with the same arithmetic as the
            ' locker amount. For example, 12.50 times 2 minus 5 adds 20.
            itemtotal = itemtotal + (CDbl(str_itemprice) * CDbl(str_itemqty)) - CDbl(str_itemdisc)


            'save item option groups
            If str_itemoptiongroupuuid_collected <> "" Then
                ' The option groups are saved only when the line has at least one.
                saveDoc_Option(str_posdetailuuid, str_itemoptiongroupuuid_collected, dummy)
            End If


            '-----------------save goods exchange 20170720

            If str_goodsexchange_collected <> "" Then
                ' Saved only when the row carries a goods exchange id.
                saveDoc_goodsExchange(posuuid, str_posdetailuuid, str_goodsexchange_collected, dummy)
            End If


            'item serial checking - 20160918
            If Not dummy Then
                ' Any error while recording serial use is caught and ignored, so the rest of the
                ' save continues.
                Try
                    If str_itemserialuuid_collected <> "" Then
                        inventory3x_cls.saveSerial_used(custuuid, str_itemserialuuid_collected, str_posdetailuuid)
                    End If
                Catch ex As Exception

                End Try
            End If


            ' When the setting requires a non-zero quantity, a quantity of 0 becomes "1" for the
            ' tax details only. The detail row and the total above are already written. This also
            ' keeps the divisions below from using a zero quantity.
            If WELSALIXAdmin3x.varPosCompulQtyNotZero Then
                If Val(str_itemqty) = 0 Then
                    str_itemqty = "1"
                End If
            End If

            ' The unit price after the per-unit discount. For example, price 10, quantity 4 and
            ' discount 8 give 10 minus 2, which is 8.
            arr_itemdetail(counttbl).unitPrice = str_itemprice - Val(str_itemdisc / str_itemqty)

            arr_itemdetail(counttbl).qty = str_itemqty
            ' With the same numbers, 2 divided by 10 times 100 gives a discount percentage of 20.
            arr_itemdetail(counttbl).discount_percentage = (Val(str_itemdisc / str_itemqty) / str_itemprice) * 100

            ' Tax applies only when the line's tax amount is above 0 and the item has tax turned
            ' on. That flag comes from the tag array when there is one, and from getItemTax
            ' otherwise.
            If taxAmount > 0 Then
                Dim taxstr As String = ""
                Dim itemtaxenabled As String = "0"
                If Not itemTag Is Nothing Then

                    ' The tag flag is compared as the text "1".
                    If itemTag(temp_itemCounter - 1).tax_enabled = "1" Then

                        itemtaxenabled = "1"
                    End If
                Else
                    ' Without a tag array, getItemTax is given taxstr and itemtaxenabled, and the
                    ' test below reads itemtaxenabled after the call.
                    inventory3x_cls.getItemTax(str_itemrecurradminuuid, taxstr, itemtaxenabled)
                End If

                If itemtaxenabled = "1" Then
                    '20170701 - change to tax_cls enable
                    '=====================
                    taxstr = tax_cls.getTaxChargeString(taxType, taxAmount)
                    '========================
                    arr_itemdetail(counttbl).tax = taxstr
                    ' The tax string is built from the line's own type and amount by tax_cls, and
                    ' both go into this line's tax detail.
                    arr_itemdetail(counttbl).tax_type = taxType
                End If

            Else
                If taxType = "Inclusive Percentage" Then

                    ' An inclusive percentage of zero is marked "0% incl" so that tax_cls still
                    ' treats the line as inclusive.
                    arr_itemdetail(counttbl).tax = "0% incl"

                End If
            End If

            '20180806 serialize item
            If itemTag(temp_itemCounter - 1).uselater = 1 Or ((str_itemsetid = "1" Or str_itemsetid = "2") And tempUseLater = 1) Then

                ' Creates customer_item rows, one per whole unit, with any fraction as the last
                ' row. For example, 2.5 gives 1, 1 and 0.5. A quantity of zero or below creates
                ' none.
                Dim tempitemqty As Double = CDbl(pieceOFitem)

                While tempitemqty > 0

                    Dim customeritemqty As Double = 1

                    If tempitemqty > 0 And tempitemqty < 1 Then
                        customeritemqty = tempitemqty
                    End If

                    Dim custitemuuid As String = Guid.NewGuid.ToString

                    ' Each row is linked to the header and the receipt number, with used set to 0.
                    ' The customer id and receipt number are sent as parameters.
                    Dim customer_sql As String = "Insert into customer_item (custitemuuid, customeruuid, itemuuid, qty, refuuid, refno, used, companyid, offline) values ('" & custitemuuid & "',@customeruuid,'" & str_itemrecurradminuuid & "','" & customeritemqty & "','" & posuuid & "',@refno,'0'," & WELSALIX3x.companyid & ",1)"
                    cmd.CommandText = customer_sql
                    cmd.Parameters.Clear()
                    addTextParameter(cmd, "@customeruuid", custuuid)
                    addTextParameter(cmd, "@refno", receiptno)
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()

                    tempitemqty = tempitemqty - customeritemqty

                End While
            End If

            ' The counter moves ahead here. counttbl does not move until the end of the loop, so
            ' the petty-cash entry below still reads this line's detail.
            temp_itemCounter = temp_itemCounter + 1

            '20170803 petty cash automatic trigger
            If pos_cls.dic_auto_pettycash_out.ContainsKey(str_itemrecurradminuuid) Then
                ' The amount is the discounted unit price times the quantity. For example, 8 times
                ' 4 gives "32".
                Dim itemEntry As String = posuuid & "~~" & "Auto cash out for item " & itemdesc & "~~" & (arr_itemdetail(counttbl).unitPrice * arr_itemdetail(counttbl).qty).ToString
                autoPettyCashOutItem.Push(itemEntry)
            End If

            '20170825 gather prepaid credit
            If str_itemrecurradminuuid = pos_cls.dic_prepaid_item Then
                prepaidCreditValue = prepaidCreditValue + (CDbl(str_itemprice) * -1)
            End If

            ' Redemption lines are totalled the same way.
            If str_itemrecurradminuuid = pos_cls.dic_redemption_item Then
                redemptionValue = redemptionValue + (CDbl(str_itemprice) * -1)
            End If

            counttbl = counttbl + 1

        Next

        ' Hands the collected petty-cash entries back through the ByRef parameter.
        autoPettyCashOut = autoPettyCashOutItem
        '======================

        If onHandTask.allmsg IsNot Nothing Then
            ' The on-hand cache is updated on a separate thread, so the save does not wait for it.
            ' This only happens when at least one message was added.
            If onHandTask.allmsg.Length > 0 Then
                Dim GetAppInfoThread As System.Threading.Thread
                GetAppInfoThread = New System.Threading.Thread(
                    New System.Threading.ThreadStart(AddressOf onHandTask.updateOnHandCache))

                GetAppInfoThread.Start()
            End If
        End If

        ' Takes the receipt-level discount off the line total. Val reads an empty discount as 0.
        itemtotal = itemtotal - Val(pos_discount)


        Dim sc_type_str As String = ""
        Dim sc_value As Decimal

        ' A service charge given as "10%" is read as 10 percent. A plain "5" is read as a fixed
        ' amount of 5.
        sc_value = Val(srvc_amt.Replace("%", ""))


        Dim str_servicecharge_value As Decimal = 0

        ' For a percentage, the type name depends on the admin setting. With a total of 100 and
        ' 10%, the service charge is 10 and the total becomes 110.
        If srvc_amt.Contains("%") Then
            If WELSALIXAdmin3x.varSrvcType = "Inclusive Percent" Then
                sc_type_str = "Incl Percent"
            Else
                sc_type_str = "Percentage"
            End If

            str_servicecharge_value = (itemtotal * sc_value) / 100

            itemtotal = itemtotal + (itemtotal * sc_value / 100)
        Else
            ' A fixed amount above 0 is added as is. Zero or an empty value means no service
            ' charge type.
            If Val(sc_value) > 0 Then
                sc_type_str = "Amount"

                itemtotal = itemtotal + sc_value

                str_servicecharge_value = sc_value

            Else
                sc_type_str = ""

            End If
        End If

        ' The tax type and amount recorded on the payment rows come from admin settings, not from
        ' the lines.
        Dim tax_type As String = WELSALIXAdmin3x.varTaxType
        Dim tax_amount As Decimal = WELSALIXAdmin3x.varTaxAmount

        Dim allowance_remark As String = ""

        Dim ori_indi_total_price As Double

        ' The pre-discount total as worked out by tax_cls from the per-line unit prices and
        ' quantities.
        ori_indi_total_price = CDbl(tax_cls.getTotalItem(arr_itemdetail))

        Dim indi_total_price As Double

        ' The item total less the receipt discount and both voucher amounts.
        indi_total_price = ori_indi_total_price - Val(pos_discount) - voucherOffline - voucherOfflineThird

        Dim tmp_servicecharge As String = ""

        Dim service_charge_tax As Double = 0

        ' Turns the service charge type and value into the string form that tax_cls takes for its
        ' totals.
        Dim service_charge_str As String = tax_cls.getServiceChargeString(sc_type_str, sc_value.ToString)

        '20180112 only could use voucher once
        'due to many changes in code for third party voucher
        '======================================

        Dim all_discount As Double

        ' Caps the combined vouchers so that they plus the receipt discount do not exceed the item
        ' total. For example, items of 50, a discount of 10 and vouchers of 45 add up to 55, which
        ' is over 50, so the vouchers are cut to 40.
        all_discount = voucherOffline + voucherOfflineThird
        If Val(pos_discount) + all_discount > ori_indi_total_price Then
            If all_discount > 0 Then
                all_discount = ori_indi_total_price - Val(pos_discount)
            End If
        End If

        '==============================================================

        Dim task_a As Double = tax_cls.getTotalValueInclusiveTaxAndSrvc(arr_itemdetail, ori_indi_total_price, Val(pos_discount) + all_discount, service_charge_tax, service_charge_str, sc_type_str)


        ' task_a is the total including tax and service charge, task_b is the tax value, and
        ' service_charge_tax is read afterwards. All are computed after the receipt discount and
        ' the capped vouchers.
        Dim task_b As Double = tax_cls.getTotalValueTaxed(arr_itemdetail, ori_indi_total_price, Val(pos_discount) + all_discount, service_charge_tax, WELSALIXAdmin3x.varTaxAmount)
        Dim task_tourismTaxValue As Double = tourismTaxValue

        ' The sum of the total, the tax and the tourism tax goes through roundup with a step of
        ' 0.05. The difference from the unrounded sum is stored as the rounding adjustment.
        itemtotal = roundup(Val(task_a + task_b + tourismTaxValue), 0.05)

        ' This difference is written to the rounding_adjustment column of pos_payment.
        Dim task_total_up As Double = itemtotal - Val(task_a + task_b + tourismTaxValue)

        ' A negative service charge value is shown as "0.00".
        If service_charge_tax < 0 Then
            tmp_servicecharge = "0.00"
        Else
            tmp_servicecharge = service_charge_tax.ToString("0.00")
        End If

        '=================20180112

        var_voucherOffline = voucherOffline
        ' Unlike all_discount, these are the uncapped voucher amounts as passed in.
        var_voucherOfflineThird = voucherOfflineThird


        '=================================

        '----------------------------------
        Dim vouchervalue_payment As String = "0"

        '################################
        '----This was the cash payment in pos_payment

        cmd.CommandText = "INSERT INTO pos_payment" & doc_ext_suffix & " (transno,companyid,posuuid,payment_type,amount,paidamount,insertby,cc_no,card_type,bank_name,discount,check_no,cc_expiration,voucher,otax_type,otax_amount,s_charge_type,s_charge_amount, otax_value, s_charge_value, coupon_value, third_voucher_value, rounding_adjustment, prepaid_value, redeem_value, tourism_tax_enabled, tourism_tax_type, tourism_tax_amount, tourism_tax_value) VALUES(@transno,'" & WELSALIX3x.companyid & "','" & posuuid & "',@payment_type,'" & itemtotal.ToString("0.00") & "','" & tendered.ToString("0.00") & "','" & WELSALIX3x.currentAdminID & "',@cc_no,@card_type,@bank_name,@discount,@check_no,@cc_expiration,'" & vouchervalue.ToString("0.00") & "','" & tax_type & "','" & tax_amount.ToString & "','" & sc_type_str & "','" & sc_value.ToString & "', '" & task_b.ToString & "', '" & service_charge_tax.ToString & "', '" & var_voucherOffline.ToString & "', '" & var_voucherOfflineThird.ToString & "', '" & task_total_up.ToString & "', '" & prepaidCreditValue.ToString & "', '" & redemptionValue.ToString & "', '" & If(tourismTaxEnabled, 1, 0).ToString & "', @tourism_tax_type, '" & tourismTaxAmount.ToString & "', '" & tourismTaxValue.ToString & "')"
        ' The summary payment row holds the rounded total, the tendered amount, the tax and
        ' service settings, both vouchers, the rounding adjustment, the prepaid and redemption
        ' sums, and the tourism tax fields.
        cmd.Parameters.Clear()
        addTextParameter(cmd, "@transno", receiptno)
        addTextParameter(cmd, "@payment_type", receiptpayment.payment_type)
        addTextParameter(cmd, "@cc_no", receiptpayment.cc_no)
        addTextParameter(cmd, "@card_type", receiptpayment.card_type)
        addTextParameter(cmd, "@bank_name", receiptpayment.bank_name)
        addTextParameter(cmd, "@discount", pos_discount)
        addTextParameter(cmd, "@check_no", receiptpayment.check_no)
        ' A missing card expiry is stored as the unset date marker.
        addTextParameter(cmd, "@cc_expiration", If(receiptpayment.cc_expiration Is Nothing, "1900-01-01 00:00:00", receiptpayment.cc_expiration))
        addTextParameter(cmd, "@tourism_tax_type", tourismTaxType)

        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()


        Dim receiptTendered As Decimal

        ' The paid amount is capped at the total plus card and other charges, then reduced by the
        ' change. For example, a total of 20, no charges, 50 tendered and no change give 20.
        If CDbl(tendered) > CDbl(itemtotal) + ccBankCharges + otherPaymentCharges Then
            receiptTendered = CDbl(itemtotal) + ccBankCharges + otherPaymentCharges
        Else
            receiptTendered = tendered
        End If

        receiptTendered = receiptTendered - change

        Dim str_receiptremark As String = receiptRemark

        ' Each non-zero voucher, prepaid or redemption sum gets its own history row. All of them
        ' come from one template, passed to saveOfflineNThirdPartyVoucher with a type code and
        ' name: "14" Coupon, "17" 3rd Party Voucher, "9" Prepaid Credit, "5" Redeem.
        If var_voucherOffline > 0 Or var_voucherOfflineThird > 0 Or prepaidCreditValue > 0 Or redemptionValue > 0 Then

            Dim insertReceiptSql As String = ""

            '1 Coupon insertion

            insertReceiptSql = "INSERT INTO pos_payment_hist" & doc_ext_suffix & " (pos_payment_hist_uuid,transno,companyid,posuuid,payment_type,amount,paidamount,tendered,insertby,cc_no,card_type,bank_name,discount,check_no,cc_expiration,voucher,otax_type,otax_amount,s_charge_type,s_charge_amount,remark,allowance_employee_uuid,room_no,privilege_card_no,payment_type_name,cc_service_percent,cc_service_amount,cc_trace_no,cc_approval_code,other_percent,other_amount,ipay88_refno,ipay88_transid,offline) VALUES('System.Guid.NewGuid.ToString','" & receiptno & "','" & WELSALIX3x.companyid & "','" & posuuid & "','receiptpayment.payment_type','0.00','0.00','0.00','" & WELSALIX3x.currentAdminID & "','','','','0.00','','1900-01-01 00:00:00','" & vouchervalue.ToString("0.00") & "','" & tax_type & "','0.00','" & sc_type_str & "','0.00',N'" & qualifySQL(str_receiptremark) & "','', '','','receiptpayment.payment_type_name', '0','0','','','0','0','','','1')"

            If var_voucherOffline > 0 Then
                cmd.CommandText = saveOfflineNThirdPartyVoucher(insertReceiptSql, "14", "Coupon")
                cmd.ExecuteNonQuery()
            End If

            '2 Third party voucher saved
            If var_voucherOfflineThird > 0 Then
                cmd.CommandText = saveOfflineNThirdPartyVoucher(insertReceiptSql, "17", "3rd Party Voucher")
                cmd.ExecuteNonQuery()
            End If

            If prepaidCreditValue > 0 Then
                cmd.CommandText = saveOfflineNThirdPartyVoucher(insertReceiptSql, "9", "Prepaid Credit")
                cmd.ExecuteNonQuery()
            End If

            If redemptionValue > 0 Then
                cmd.CommandText = saveOfflineNThirdPartyVoucher(insertReceiptSql, "5", "Redeem")
                cmd.ExecuteNonQuery()
            End If
            ' When the main payment type is one of those four codes, the main history row below is
            ' recorded as type "1", "Cash".
            If receiptpayment.payment_type = "14" Or receiptpayment.payment_type = "17" Or receiptpayment.payment_type = "9" Or receiptpayment.payment_type = "5" Then

                receiptpayment.payment_type = "1"
                receiptpayment.payment_type_name = "Cash"

            End If

        End If

        ' The main history row holds the rounded total as the amount, the capped paid amount, and
        ' the raw tendered value, along with the card, room, privilege, trace, approval and
        ' gateway details sent as parameters.
        cmd.CommandText = "INSERT INTO pos_payment_hist" & doc_ext_suffix & " (pos_payment_hist_uuid,transno,companyid,posuuid,payment_type,amount,paidamount,tendered,insertby,cc_no,card_type,bank_name,discount,check_no,cc_expiration,voucher,otax_type,otax_amount,s_charge_type,s_charge_amount,remark,allowance_employee_uuid,room_no,privilege_card_no,payment_type_name,cc_service_percent,cc_service_amount,cc_trace_no,cc_approval_code,other_percent,other_amount,ipay88_refno,ipay88_transid,offline) VALUES('" & Guid.NewGuid.ToString & "',@transno,'" & WELSALIX3x.companyid & "','" & posuuid & "',@payment_type,'" & itemtotal.ToString("0.00") & "','" & receiptTendered.ToString("0.00") & "','" & tendered.ToString("0.00") & "','" & WELSALIX3x.currentAdminID & "',@cc_no,@card_type,@bank_name,@discount,@check_no,@cc_expiration,'" & vouchervalue.ToString("0.00") & "','" & tax_type & "','" & tax_amount.ToString & "','" & sc_type_str & "','" & sc_value.ToString & "',N'" & qualifySQL(str_receiptremark) & "',@allowance_employee_uuid, @room_no,@privilege_card_no,@payment_type_name, '" & receiptpayment.cc_service_percent.ToString & "','" & receiptpayment.cc_service_amount.ToString & "', @cc_trace_no,@cc_approval_code,'" & receiptpayment.other_percent.ToString & "','" & receiptpayment.other_amount.ToString & "',@ipay88_refno,@ipay88_transid,'1')"
        cmd.Parameters.Clear()
        addTextParameter(cmd, "@transno", receiptno)
        addTextParameter(cmd, "@payment_type", receiptpayment.payment_type)
        addTextParameter(cmd, "@cc_no", receiptpayment.cc_no)
        addTextParameter(cmd, "@card_type", receiptpayment.card_type)
        addTextParameter(cmd, "@bank_name", receiptpayment.bank_name)
        addTextParameter(cmd, "@discount", pos_discount)
        addTextParameter(cmd, "@check_no", receiptpayment.check_no)
        addTextParameter(cmd, "@cc_expiration", If(receiptpayment.cc_expiration Is Nothing, "1900-01-01 00:00:00", receiptpayment.cc_expiration))
        addTextParameter(cmd, "@allowance_employee_uuid", receiptpayment.allowance_customeruuid)
        addTextParameter(cmd, "@room_no", receiptpayment.room_no)
        addTextParameter(cmd, "@privilege_card_no", receiptpayment.privilege_card)
        addTextParameter(cmd, "@payment_type_name", receiptpayment.payment_type_name)
        addTextParameter(cmd, "@cc_trace_no", receiptpayment.cc_trace_no)
        addTextParameter(cmd, "@cc_approval_code", receiptpayment.cc_approval_code)
        addTextParameter(cmd, "@ipay88_refno", receiptpayment.ipay88_refno)
        addTextParameter(cmd, "@ipay88_transid", receiptpayment.ipay88_transid)

        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()


        ' Both connections are closed only after every insert has run.
        cmd.Connection.Close()

        cmd2.Connection.Close()

        ' Returns the header id, which is either the one given by the caller or the new GUID.
        saveReceipt_ori = posuuid

    End Function

    ''' <summary>
    ''' Turns Nothing into "" and any other value into its string form before adding it. The
    ''' parameter type is therefore worked out from a string.
    ''' </summary>
    Private Shared Sub addTextParameter(ByVal command As SqlClient.SqlCommand, ByVal name As String, ByVal value As Object)
        Dim text As String = If(value Is Nothing, "", CStr(value))
        command.Parameters.AddWithValue(name, If(text Is Nothing, "", text))
    End Sub


End Class
