' Reads and updates inventory, price, serial, item-option and membership rows in a SQL Server
' database, and fetches serial data from a web API. Most methods build a command or adapter
' through getCmd or getAdp, bind parameters and run a single query, and queries that filter by
' company bind the instance's companyid. delItemTransaction reverses the stock received against a
' reference by chaining getItemTransaction, deductBalanceQty and getRecvUUID_via_balanceuuid, then
' pushes the on-hand changes in one batch. checknDeactivateMember finds members whose recurring
' items have lapsed and passes each of them to deActivateMembership, which may also zero credits
' and points.
Imports System.IO
Imports System.Net
Imports System.Text

Partial Public Class clsInventory3x

    ''' <summary>
    ''' Stays Nothing when the one-argument constructor is used, so queries that filter by company
    ''' then bind an empty string through If(companyid, "").
    ''' </summary>
    Dim companyid As String
    Dim locuuid As String
    Dim currentadminid As String

    Public dic_itemuuid_itemcode As New Dictionary(Of String, String)
    Public dic_itemuuid_mfgcode As New Dictionary(Of String, String)
    Public dic_itemuuid_price_format As New Dictionary(Of String, Hashtable)
    Public invItem As New item

    Public online As Boolean
    ''' <summary>
    ''' Connection string passed to the constructors; getCmd and getAdp are not shown, so it is not
    ''' clear whether they read it.
    ''' </summary>
    Dim sqlce_conn As String

    Public Sub New(ByVal sql_conn_str As String)
        sqlce_conn = sql_conn_str

        ' cache_itemuuid runs for every module except MODULE_SALONGIRL, so in that module the
        ' lookup caches get no entries here.
        If WELSALIXAdmin3x.varWELSALIXModule <> ixlavel.clsAdmin3x.welsalixModule.MODULE_SALONGIRL Then
            cache_itemuuid()
        End If

    End Sub

    ''' <summary>
    ''' Full constructor. It sets the company, location and admin context that the company-filtered
    ''' queries need, then builds the same cache as the short constructor.
    ''' </summary>
    Public Sub New(ByVal sql_conn_str As String, ByVal varcompanyid As String, ByVal varlocuuid As String, ByVal varcurrentadminid As String, ByVal online_ As Boolean)
        sqlce_conn = sql_conn_str
        companyid = varcompanyid
        locuuid = varlocuuid
        currentadminid = varcurrentadminid
        online = online_

        If WELSALIXAdmin3x.varWELSALIXModule <> ixlavel.clsAdmin3x.welsalixModule.MODULE_SALONGIRL Then
            cache_itemuuid()
        End If
    End Sub

    ''' <summary>
    ''' An empty refuuid does nothing. A transaction with quantity 5 removes 5 from its balance row
    ''' and adds -5 to the on-hand cache. Rows set to offline=3 are skipped by the offline filters
    ''' in getItemTransaction and getRecvUUID_via_balanceuuid.
    ''' </summary>
    Public Sub delItemTransaction(ByVal refuuid As String)
        'delete item transactions from invreceive2
        If refuuid <> "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            Dim alltrans() As clsInventory3x.inventoryitem_transaction
            alltrans = getItemTransaction(refuuid)

            ' Collects every on-hand change in the loop so the cache gets a single update call
            ' after all rows are done.
            Dim onhandtocache() As ixlavel.onHandCacheList = Nothing

            For i As Integer = 0 To alltrans.Count - 1
                'deduct balance qty
                deductBalanceQty(alltrans(i).balanceuuid, alltrans(i).itemqty)

                ' The receive is found through the balance row. deductBalanceQty sets offline=2,
                ' not 3, so this filtered lookup still finds that row.
                Dim recvuuid As String = getRecvUUID_via_balanceuuid(alltrans(i).balanceuuid)

                cmd.CommandText = "update invreceive2 set offline=3 where companyid=@companyid and receiveuuid = @recvuuid"
                ' Parameters are cleared because the same command is reused on every pass. The
                ' next update relies on @companyid and @recvuuid still being bound from this
                ' block.
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
                cmd.Parameters.AddWithValue("@recvuuid", If(recvuuid, ""))
                cmd.ExecuteNonQuery()

                If recvuuid <> "" Then
                    cmd.CommandText = "update inventoryitem_transaction set offline=3 where companyid=@companyid and refuuid = @recvuuid"
                    cmd.ExecuteNonQuery()
                End If
                ' The on-hand change is the negated quantity: a transaction of 5 adds -5. The
                ' location is WELSALIX3x.locuuid, not this instance's locuuid.
                onhandtocache = invItem_dll.appendOnHandCache(onhandtocache, alltrans(i).itemuuid, alltrans(i).itemqty * -1, WELSALIX3x.locuuid)
            Next

            ' Skips the cache update when the query returned no transactions.
            If onhandtocache IsNot Nothing AndAlso onhandtocache.Length > 0 Then
                invItem_dll.updateOnHandCache(onhandtocache)
            End If

            cmd.Connection.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns the receiveuuid of the balance row, or Nothing when no live row (offline not 3)
    ''' matches the balance and company.
    ''' </summary>
    Public Function getRecvUUID_via_balanceuuid(ByVal balanceuuid As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        'getRecvUUID
        Dim sql As String = "select receiveuuid from inventoryitem_balance where balanceuuid =@balanceuuid and companyid=@companyid and (offline is null or offline != '3');"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@balanceuuid", If(balanceuuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))

        Dim recvuuid As String
        recvuuid = cmd.ExecuteScalar
        cmd.Connection.Close()

        Return recvuuid
    End Function

    ''' <summary>
    ''' Subtracts qty from the stored balance and sets offline=2. A negative qty raises the balance
    ''' instead.
    ''' </summary>
    Public Sub deductBalanceQty(ByVal baluuid As String, ByVal qty As Double)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        Dim sql As String = "UPDATE inventoryitem_balance set offline=2, balance=balance - @qty where balanceuuid =@baluuid and companyid=@companyid"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@qty", qty)
        cmd.Parameters.AddWithValue("@baluuid", If(baluuid, ""))
        cmd.Parameters.AddWithValue("@companyid", If(companyid, ""))
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' The filter on trans.companyid drops receive rows that have no matching transaction, so only
    ''' real transactions come back. With zero rows the array is declared with upper bound -1, which
    ''' makes it empty.
    ''' </summary>
    Public Function getItemTransaction(ByVal refuuid As String) As inventoryitem_transaction()
        Dim sql As String = "Select trans.transactionid, trans.transactionuuid, trans.customeruuid, trans.locid, trans.locuuid," _
                            & "trans.itemid, trans.balanceuuid, trans.itemuuid, trans.priceuuid, trans.itemqty, trans.currentqty, trans.transactiondate," _
                            & "trans.companyid, trans.itemprice, trans.description, trans.currency, trans.refuuid, trans.refuuid1, trans.refuuid2," _
                            & "trans.refuuid3, trans.datecreation From invreceive2 invr left join inventoryitem_transaction trans on invr.receiveuuid = trans.refuuid where invr.cnuuid = @refuuid and trans.companyid=@companyid and (invr.offline is null or invr.offline != '3');"

        Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@refuuid", If(refuuid, ""))
        da.SelectCommand.Parameters.AddWithValue("@companyid", If(companyid, ""))
        Dim dt As New DataTable
        da.Fill(dt)

        Dim arr_trans(dt.Rows.Count - 1) As inventoryitem_transaction

        For i = 0 To dt.Rows.Count - 1
            ' Only transactionuuid is read without a guard. Every other field sits in its own Try,
            ' so a DBNull or a failed conversion leaves that field at its default value and the
            ' loop moves on.
            arr_trans(i).transactionuuid = dt(i)("transactionuuid")
            Try : arr_trans(i).customeruuid = dt(i)("customeruuid") : Catch ex As Exception : End Try
            Try : arr_trans(i).locid = dt(i)("locid") : Catch ex As Exception : End Try
            Try : arr_trans(i).locuuid = dt(i)("locuuid") : Catch ex As Exception : End Try
            Try : arr_trans(i).itemid = dt(i)("itemid") : Catch ex As Exception : End Try
            Try : arr_trans(i).balanceuuid = dt(i)("balanceuuid") : Catch ex As Exception : End Try
            Try : arr_trans(i).itemuuid = dt(i)("itemuuid") : Catch ex As Exception : End Try
            Try : arr_trans(i).priceuuid = dt(i)("priceuuid") : Catch ex As Exception : End Try
            Try : arr_trans(i).itemqty = dt(i)("itemqty") : Catch ex As Exception : End Try
            Try : arr_trans(i).currentqty = dt(i)("currentqty") : Catch ex As Exception : End Try
            Try : arr_trans(i).transactiondate = dt(i)("transactiondate") : Catch ex As Exception : End Try
            Try : arr_trans(i).companyid = dt(i)("companyid") : Catch ex As Exception : End Try
            Try : arr_trans(i).itemprice = dt(i)("itemprice") : Catch ex As Exception : End Try
            Try : arr_trans(i).description = dt(i)("description") : Catch ex As Exception : End Try
            Try : arr_trans(i).currency = dt(i)("currency") : Catch ex As Exception : End Try
            Try : arr_trans(i).refuuid = dt(i)("refuuid") : Catch ex As Exception : End Try
            Try : arr_trans(i).refuuid1 = dt(i)("refuuid1") : Catch ex As Exception : End Try
            Try : arr_trans(i).refuuid2 = dt(i)("refuuid2") : Catch ex As Exception : End Try
            Try : arr_trans(i).refuuid3 = dt(i)("refuuid3") : Catch ex As Exception : End Try
            Try : arr_trans(i).datecreation = dt(i)("datecreation") : Catch ex As Exception : End Try
        Next

        Return arr_trans

    End Function

    ''' <summary>
    ''' Posts the API key and dtluuid as a form body. The reply is stripped and split into records
    ''' on "(^|^)", and each record into fields on "~~". For example, the reply "S1~~u1(^|^)"
    ''' returns "S1" and sets serialuuid to "u1".
    ''' </summary>
    Public Function getSerialOnline(ByVal dtluuid As String, ByRef serialuuid As String) As String
        Dim requestURL As Uri = New Uri(WELSALIXAdmin3x.varWELSALIXLink + "API/get_item_serialuuid_via_dtluuid.php")
        Dim request As WebRequest = WebRequest.Create(requestURL)
        request.ContentType = "application/x-www-form-urlencoded"
        request.Method = "POST"
        Dim byteArray As Byte() = Encoding.ASCII.GetBytes("key=" & WELSALIXAdmin3x.varAPIKey & "&dtluuid=" & dtluuid)
        request.ContentLength = byteArray.Length
        Dim dataStream As Stream = request.GetRequestStream()
        dataStream.Write(byteArray, 0, byteArray.Length)
        Try
            dataStream.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Dim response As WebResponse = request.GetResponse()

        Dim reader = New StreamReader(response.GetResponseStream())


        ' generalFile.Strip is applied to the whole reply before splitting, so the delimiters must
        ' survive it.
        Dim response_str As String = generalFile.Strip(reader.ReadToEnd().Trim).Trim()

        Dim arrayrecord() As String = Split(response_str, "(^|^)")

        Dim serial As String = ""
        ' When there are several records, the last one overwrites the earlier ones. When there are
        ' none, serial comes back empty and serialuuid keeps the caller's value.
        For Each line As String In arrayrecord
            If line = "" Then Continue For
            ' The expiry message ends the loop, so the method returns whatever an earlier record
            ' set, or an empty string if there was none.
            If line = "Your account expired." Then MsgBox("Your online account expired, please do not use serial online.") : Exit For
            Dim f() As String = Split(line, "~~")
            serial = f(0)
            serialuuid = f(1)
        Next

        Return serial
    End Function

    ''' <summary>
    ''' The inner join returns no row for an item without a matching category. ExecuteScalar then
    ''' gives Nothing, and that becomes the result.
    ''' </summary>
    Public Function getItemCatViaUUID(ByVal itemuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select COALESCE(c.category,'') From inventoryitem i Inner Join itemcategory c On i.categoryuuid = c.categoryuuid where itemuuid=@itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        getItemCatViaUUID = cmd.ExecuteScalar
        cmd.Connection.Close()
    End Function


    ''' <summary>
    ''' A new empty barcode object is returned when no row matches. If several rows match, the last
    ''' one read wins.
    ''' </summary>
    Public Function getItemSerial(ByVal serialuuid As String) As inventory_barcode
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim ib As inventory_barcode

        cmd.Connection.Open()

        cmd.CommandText = "Select * From inventory_barcode where serialuuid =@serialuuid;"
        cmd.Parameters.AddWithValue("@serialuuid", If(serialuuid, ""))
        Dim oReader As SqlClient.SqlDataReader = cmd.ExecuteReader()

        ib = New clsInventory3x.inventory_barcode
        While oReader.Read()
            ib.dtluuid = oReader("dtluuid").ToString
            ib.serial = oReader("serial").ToString
            ib.serialuuid = oReader("serialuuid").ToString
        End While
        cmd.Connection.Close()

        Return ib
    End Function

    ''' <summary>
    ''' Like getItemSerial, this keeps the last row read. currencyid, price and
    ''' item_group_category_uuid are assigned without ToString, so their column values must convert
    ''' to the field types.
    ''' </summary>
    Public Function getItemOption(ByVal itemgroupuuid As String) As clsInventory3x.itemGroup
        Dim cmd As SqlClient.SqlCommand = getCmd()
        Dim ig As itemGroup
        cmd.Connection.Open()
        cmd.CommandText = "Select * From item_group where itemgroupuuid =@itemgroupuuid;"
        cmd.Parameters.AddWithValue("@itemgroupuuid", If(itemgroupuuid, ""))
        Dim oReader As SqlClient.SqlDataReader = cmd.ExecuteReader()
        ig = New clsInventory3x.itemGroup
        While oReader.Read()
            ig.itemgroupuuid = oReader("itemgroupuuid").ToString
            ig.companyid = oReader("companyid").ToString
            ig.groupname = oReader("groupname").ToString
            ig.currencyid = oReader("currencyid")
            ig.price = oReader("price")
            ig.item_group_category_uuid = oReader("item_group_category_uuid")
        End While
        cmd.Connection.Close()
        Return ig
    End Function

    ''' <summary>
    ''' Each call inserts a new doc_option row under a fresh GUID with offline=1. The option's name
    ''' and price are copied from ig, and the price is sent as a string.
    ''' </summary>
    Public Function setItemOption(ByVal ig As itemGroup, ByVal docuuid As String) As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        'insert into doc_option
        cmd.Connection.Open()
        Dim redeemptuuid, docoptionuuid As String
        docoptionuuid = Guid.NewGuid.ToString
        cmd.CommandText = "insert into doc_option set doc_op_uuid = @docoptionuuid, companyid = @companyid, docuuid=@docuuid, itemgroupuuid = @itemgroupuuid" _
                            & ", option_name=@groupname, option_price = @price, offline =1"
        cmd.Parameters.AddWithValue("@docoptionuuid", docoptionuuid)
        ' The company comes from WELSALIX3x, not from this instance's companyid.
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@docuuid", If(docuuid, ""))
        cmd.Parameters.AddWithValue("@itemgroupuuid", If(ig.itemgroupuuid, ""))
        cmd.Parameters.AddWithValue("@groupname", If(ig.groupname, ""))
        cmd.Parameters.AddWithValue("@price", CStr(ig.price))
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()

        setItemOption = redeemptuuid

    End Function

    ''' <summary>
    ''' Looks up the 'Non Active' status without a company filter, unlike the company-scoped lookup
    ''' in deActivateMembership.
    ''' </summary>
    Private Function getMemberStatusID() As String
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select COALESCE(status_id,'') From member_status where status_name ='Non Active';"
        Dim mstatusid As String = ""
        mstatusid = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return mstatusid
    End Function

    ''' <summary>
    ''' When no date is given, today's date in yyyy-MM-dd form is used as the cut-off.
    ''' </summary>
    Public Sub checknDeactivateMember(ByVal dateexpired As String)
        Dim dt As New DataTable

        If dateexpired = "" Then
            dateexpired = Now.ToString("yyyy-MM-dd")
        End If

        Dim statusid As String = getMemberStatusID()


        ' Only each customer's latest recurrence end date counts, so a single end date on or after
        ' dateexpired keeps the customer active. Customers whose status already equals the
        ' non-active id are skipped, which makes repeat runs cheap.
        Dim sql As String = "Select max(r.enddate) as enddate, r.customeruuid From recurrence_item r left join customer c on c.customeruuid = r.customeruuid where member_status != @statusid group by r.customeruuid having max(r.enddate)<@dateexpired;"
        Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@statusid", If(statusid, ""))
        da.SelectCommand.Parameters.AddWithValue("@dateexpired", dateexpired)
        da.Fill(dt)

        For i = 0 To dt.Rows.Count - 1
            ' Each lapsed customer is deactivated on its own. The membership category argument is
            ' passed as an empty string.
            deActivateMembership("", dt.Rows(i)("customeruuid").ToString)
        Next

    End Sub

    ''' <summary>
    ''' Ends early if this company has no 'Non Active' status. Otherwise it sets the customer's
    ''' status with offline='2', then looks up the customer's comname for the expiry messages.
    ''' </summary>
    Public Sub deActivateMembership(ByVal membercat_uuid As String, ByVal customeruuid As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "select COALESCE(status_id,'') from member_status where status_name = 'Non Active' and companyid=@companyid"
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))

        Dim statusid As String = cmd.ExecuteScalar

        If statusid Is Nothing Then Exit Sub

        IIf(statusid Is Nothing, (statusid = ""), "")

        cmd.CommandText = "Update customer set membership_category_uuid = @membercat_uuid, member_status=@statusid, offline=1 where customeruuid=@customeruuid"
        cmd.CommandText = "Update customer set member_status=@statusid, offline='2' where customeruuid=@customeruuid"
        ' Only @statusid and @customeruuid are added here; the @companyid bound for the status
        ' lookup stays on the command and is used by the comname query.
        cmd.Parameters.AddWithValue("@statusid", statusid)
        cmd.Parameters.AddWithValue("@customeruuid", If(customeruuid, ""))
        cmd.ExecuteNonQuery()

        Dim catname As String = ""
        'get catname
        cmd.CommandText = "select COALESCE(comname,'') from customer where customeruuid = @customeruuid and companyid=@companyid"
        catname = cmd.ExecuteScalar
        IIf(catname Is Nothing, catname = "", "")
        cmd.Connection.Close()
        'reset points and credits
        If catname <> "" Then

            'get current credit balance
            If WELSALIXAdmin3x.varPrepaidResetWhenMemberExpire Then
                ' Val reads the balance as a number. With a balance of 40, the customer's credit
                ' is changed by -40 and an alert reports "40 credits expired with" the name. A
                ' zero or negative balance is left alone.
                Dim creditbalance As Decimal = Val(contact_dll.getMemberCreditBalance(customeruuid))
                If creditbalance > 0 Then
                    Dim contact As New clsContact3x()
                    contact.updateCreditBalance(creditbalance * -1, customeruuid, "RESET", "Credits Expired With Membership")
                    alert_dll.insertAlert(customeruuid, "", "", creditbalance.ToString + " credits expired with " + catname + " membership", ixlavel.clsAlert3x.alertType.MEMBER_DEACTIVATE, WELSALIX3x.currentAdminUUID, "", 1, False)
                End If
            End If
            'get current redeem balance
            If WELSALIXAdmin3x.varRedeemResetWhenMemberExpire Then
                ' Points follow the same rule as credits: a positive balance is posted back as its
                ' negative, which brings it to zero, and one alert is raised.
                Dim redeembalance As Decimal = Val(contact_dll.getMemberRedeemBalance(customeruuid))
                If redeembalance > 0 Then
                    Dim contact As New clsContact3x()
                    contact.updateRedeemBalance(redeembalance * -1, customeruuid, "Points Expired With Membership")
                    alert_dll.insertAlert(customeruuid, "", "", redeembalance.ToString + " points expired with " + catname + " membership", ixlavel.clsAlert3x.alertType.MEMBER_DEACTIVATE, WELSALIX3x.currentAdminUUID, "", 1, False)
                End If
            End If

            ' The deactivation alert is raised whenever comname is non-empty, whether or not any
            ' balance was reset.
            alert_dll.insertAlert(customeruuid, "", "", "Deactivate " + catname + " membership", ixlavel.clsAlert3x.alertType.MEMBER_DEACTIVATE, WELSALIX3x.currentAdminUUID, "", 1, False)
        End If

    End Sub


    ''' <summary>
    ''' The locuuid parameter hides the instance field, so the caller's location is used. Rows match
    ''' the item and either that location or allbranch=1. An item with no price row drops out,
    ''' because p.locuuid and allbranch are then null.
    ''' </summary>
    Public Function getItemPriceSETViaItemUUID(ByVal itemuuid As String, ByVal priceuuid As String, ByVal locuuid As String) As DataTable
        Dim dt As New DataTable
        Dim priceuuid_value As String = priceuuid
        ' priceuuid is reused as the SQL fragment and its original value is saved in
        ' priceuuid_value. With an empty priceuuid no price filter is added and every qualifying
        ' price is returned; @priceuuid is still bound but not used.
        If priceuuid <> "" Then
            priceuuid = " and p.priceuuid = @priceuuid"
        End If
        Dim sql As String = "Select i.itemuuid, p.priceuuid, p.price, p.price_title, p.cost, p.locuuid, p.discount, p.discount1, p.discount2, p.discounttype, p.up_net" _
                            & ",p.currency, p.membership_category_uuid, p.allbranch, p.allcategory, p.costtype, p.reorder_level, p.max_level, p.pricechangeable" _
                            & ",p.payment_type_id, sc.initiate_actuuid, sc.expired_actuuid, coalesce(sc.membercat_uuid, '') as membercat_uuid, p.effective_fr" _
                            & ",p.effective_to, p.sales_agent_comm_entitle, p.min_price From inventoryitem i Left Join itemprice p On i.itemuuid = p.itemuuid" _
                            & " Left Join schedule_pay_date sc On p.priceuuid = sc.priceuuid" _
                            & " where i.itemuuid=@itemuuid and (p.locuuid=@locuuid or allbranch=1) " & priceuuid

        Dim da As SqlClient.SqlDataAdapter = getAdp(sql)
        da.SelectCommand.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        da.SelectCommand.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
        da.SelectCommand.Parameters.AddWithValue("@priceuuid", If(priceuuid_value, ""))
        da.Fill(dt)
        Return dt
    End Function

End Class
