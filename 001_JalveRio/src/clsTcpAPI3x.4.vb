' Reads and updates point-of-sale records in SQL Server and returns the results as delimited
' strings: "~~" separates fields, "(^v^)" separates records, and "(^h^)" separates a header part
' from its list. Each method gets its own command from getCmd, opens that command's connection,
' runs its queries and closes it. Queries are parameterized, except that the company id from
' WELSALIX3x is concatenated into the SQL. updateHeader writes a receipt header and logs its
' table; populateSet and populateSetDetail list item sets and their components;
' getReceiptDetailviaPosUUID builds one record per receipt line, enriched from caches and helper
' libraries; getReceiptNOList searches receipts by number, date range and table name.
Imports System.Data.SqlClient
Imports ixlavel

Partial Public Class clsTcpAPI3x
    ''' <summary>
    ''' Expects msg to hold at least seven "~~" fields, or the indexing throws; for example
    ''' "C1~~T5~~x~~12~~P9~~R100~~2" sets customer uuid C1, table T5, customerid 12, transno R100
    ''' and status 2 on pos row P9, and returns "R100~~P9".
    ''' </summary>
    Public Function updateHeader(ByVal msg As String) As String
        Dim temp() As String = Split(msg, "~~")
        Dim uuid As String = temp(0)
        Dim tblNo As String = temp(1)
        Dim companyid As String = temp(3)
        Dim posuuid As String = temp(4)
        Dim transno As String = temp(5)
        Dim angka As String = temp(2)
        Dim sorting As String = temp(6)

        Dim cmd As SqlClient.SqlCommand = getCmd()

        cmd.Connection.Open()
        ' Every update also sets offline to 2, whatever its previous value, and matches on posuuid
        ' only.
        cmd.CommandText = "update pos set transno=@transno, customeruuid=@customeruuid, offline=2, tableno=@tableno, customerid=@customerid, status =@status where posuuid=@posuuid"
        cmd.Parameters.AddWithValue("@transno", transno)
        cmd.Parameters.AddWithValue("@customeruuid", uuid)
        cmd.Parameters.AddWithValue("@tableno", tblNo)
        cmd.Parameters.AddWithValue("@customerid", companyid.ToString)
        cmd.Parameters.AddWithValue("@status", sorting)
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        cmd.ExecuteNonQuery()

        cmd.Connection.Close()
    
        ' The layout log is written after the connection closes, and it runs even when the UPDATE
        ' matched no row.
        pos_cls.savePosLayoutLog(posuuid, tblNo)

        ' Both returned values come from the input message, not from the database.
        Return transno & "~~" & posuuid
    End Function

    ''' <summary>
    ''' Result is the set's own item info, then "(^h^)", then each active component's info joined by
    ''' "(^v^)"; stripping "(^h^)" from every populateItemInfo result keeps that one separator
    ''' unambiguous.
    ''' </summary>
    Public Function populateSetDetail(ByVal setuuid As String) As String
        Dim res As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim itemset As String = ""
        res = ""
        Dim setItemuuid As String
        Try
            setItemuuid = inventory3x_cls.getSetItemuuid(setuuid)
            ' The set item is described with quantity "1" and flag False, while components below
            ' get their own quantity and flag True.
            res = populateItemInfo(setItemuuid, "", "1", "", False, "", "", Nothing, 0).Replace("(^h^)", "")
            ' The WHERE conditions on iseti and i drop any set row with no component, any
            ' component with offline 3 and any component whose inventory item is not Active.
            cmd.CommandText = "Select iset.itemsetuuid,  iseti.itemuuid, iset.companyid, COALESCE(iseti.qty,1) as qty From item_set iset Left Join item_set_item iseti On iset.itemsetuuid = iseti.itemsetuuid left join inventoryitem i on i.itemuuid = iseti.itemuuid where iset.companyid=" & WELSALIX3x.companyid & " and iset.itemsetuuid=@setuuid and iseti.offline !=3 and i.status = 'Active'"
            cmd.Parameters.AddWithValue("@setuuid", setuuid)
            Dim rd As SqlDataReader = cmd.ExecuteReader
            Dim elmt As String
            While rd.Read
                ' qty falls back to 1 through COALESCE when the component row has none.
                elmt = populateItemInfo(rd("itemuuid").ToString(), "", rd("qty").ToString(), "", True, "", "", Nothing, 0).Replace("(^h^)", "")
                If itemset = "" Then
                    itemset = elmt
                Else
                    itemset = itemset & "(^v^)" & elmt
                End If
            End While
            rd.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            cmd.Connection.Close()
            MsgBox(ex.Message)
        End Try

        Return res & "(^h^)" & itemset
    End Function

    ''' <summary>
    ''' Each record is "setname~~itemsetuuid~~itemuuid", and records are joined by "(^v^)"; the
    ''' result is "" when there are no sets or an error occurs.
    ''' </summary>
    Public Function populateSet() As String
        Dim res As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Try
            ' A status that is Active, null or empty counts as usable, and the ii.itemuuid test in
            ' WHERE drops sets whose item is missing from inventoryitem.
            cmd.CommandText = "Select s.itemsetid, s.itemsetuuid, s.companyid, s.setname, s.status, s.itemuuid From item_set s LEFT JOIN inventoryitem ii ON ii.itemuuid = s.itemuuid Where ii.itemuuid = s.itemuuid AND (s.status = 'Active' or s.status is null or s.status ='') and s.companyid=" & WELSALIX3x.companyid
            Dim rd As SqlDataReader = cmd.ExecuteReader
            While rd.Read
                If res = "" Then
                    res = rd("setname") & "~~" & rd("itemsetuuid") & "~~" & rd("itemuuid")
                Else
                    res = res & "(^v^)" & rd("setname") & "~~" & rd("itemsetuuid") & "~~" & rd("itemuuid")
                End If

            End While
            rd.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            cmd.Connection.Close()
            MsgBox(ex.Message)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Has no declared return type, so it returns Object, though every path assigns a String; an
    ''' empty posuuid returns "" before any database work.
    ''' </summary>
    Public Function getReceiptDetailviaPosUUID(ByVal posuuid As String)
        Dim returnStr As String
        Dim res As String
        Dim sql As String
        Dim cmd As SqlClient.SqlCommand
        Dim cmd2 As SqlClient.SqlCommand
        Dim rd As SqlDataReader
        Dim rd2 As SqlDataReader
        Dim d1 As String
        Dim d2 As String
        Dim optText As String
        Dim dt As DataTable
        Dim dr As ixlavel.item_tag
        Dim custuuid As String


        If posuuid = "" Then
            getReceiptDetailviaPosUUID = ""
            Exit Function
        End If

        ' Item tags and the document option cache are loaded once for the whole receipt and then
        ' searched in memory for each line.
        Dim arr() As ixlavel.item_tag = invItem_dll.getItemTagPOSUUID(posuuid, "")

        Dim cache_doc_option As DataTable = pos_cls.cache_doc_option(posuuid, False)

        cmd = getCmd()
        cmd.Connection.Open()

        ' A second connection is needed because rd keeps cmd's connection busy while the staff
        ' query runs for each line.
        cmd2 = getCmd()
        cmd2.Connection.Open()

        sql = "select customeruuid from pos where posuuid = @posuuid;"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@posuuid", posuuid)
        custuuid = ""
        ' If no pos row exists or its customeruuid is null, the conversion or the query can fail,
        ' and custuuid falls back to "".
        Try
            custuuid = cmd.ExecuteScalar()
        Catch ex As Exception
            custuuid = ""
        End Try

        ' Lines come out ordered by itemid_drink, and the inner join to inventoryitem leaves out
        ' lines whose item is missing; the coalesces supply defaults such as qty_limit '-1' and
        ' options_limit 0.
        cmd.CommandText = "Select dtl.posuuid, dtl.companyid, dtl.itemid, dtl.itemuuid, dtl.remark, dtl.itemid2, dtl.itemid_drink, dtl.setid, dtl.elementlist, dtl.transno, dtl.price, dtl.itemqty, dtl.discount, dtl.service_charge_enable, dtl.service_charge_by, dtl.service_charge, dtl.locid, dtl.locuuid, dtl.balanceuuid, dtl.serial_id, dtl.datecreation, dtl.insertby, dtl.propheaderid, dtl.propdetailid, dtl.serialno, dtl.itemcost, dtl.parent_itemuuid, dtl.posdetailuuid, dtl.unituuid, i.itemcode, dtlext.priceuuid, unit.unitname, coalesce(dtlext.tax_type, '') as tax_type, coalesce(dtlext.tax_amount, 0) as tax_amount, coalesce(i.tax_enabled, '') as tax_enabled, dtl.itemcode as dtlitemcode, dtlext.tax_code, coalesce(dtl.distri_srvc_charge, 0) as distri_srvc_charge, i.must_change_price, COALESCE(i.options_limit,0) as options_limit, coalesce(i.qty_limit, '-1') as qty_limit, coalesce(i.price_type, '') as price_type, coalesce(i.price_type_amount, 0) as price_type_amount From posdetail dtl Inner Join inventoryitem i On dtl.itemuuid = i.itemuuid Left Join pos_detail_ext dtlext On dtl.posdetailuuid = dtlext.posdtluuid Left Join unit On dtl.unituuid = unit.unituuid where dtl.posuuid=@posuuid order by dtl.itemid_drink"
        rd = cmd.ExecuteReader
        returnStr = ""

        Dim dt2 As DataTable
        Dim tempPosdtluuid As String
        Dim tempItemuuid As String
        Dim dtdate As DateTime
        Dim tempDtlDate As String
        While rd.Read
            Try
                ' When TryParse fails, dtdate becomes DateTime.MinValue, so the field reads
                ' "0001-01-01 00:00:00", not ""; the Catch only handles exceptions.
                DateTime.TryParse(rd("datecreation").ToString(), dtdate)
                tempDtlDate = dtdate.ToString("yyyy-MM-dd HH:mm:ss")
            Catch ex As Exception
                tempDtlDate = ""
            End Try


            tempItemuuid = rd("itemuuid").ToString
            dt = New DataTable
            res = ""
            optText = ""
            tempPosdtluuid = rd("posdetailuuid").ToString
            ' For options matching this line, res collects options_uuid joined by "|~|" and
            ' optText collects "name Add: price" joined by commas; for example, Cheese at 1.5 and
            ' Egg at 2 give "Cheese Add: 1.50,Egg Add: 2.00".
            For i = 0 To cache_doc_option.Rows.Count - 1
                If cache_doc_option.Rows(i).Item("docuuid") = tempPosdtluuid Then
                    If optText = "" Then
                        res = cache_doc_option.Rows(i).Item("options_uuid").ToString
                        optText = cache_doc_option.Rows(i).Item("options").ToString & " Add: " & Val(cache_doc_option.Rows(i).Item("price").ToString).ToString("0.00")
                    Else
                        res = res & "|~|" & cache_doc_option.Rows(i).Item("options_uuid").ToString
                        optText = optText & "," & cache_doc_option.Rows(i).Item("options").ToString & " Add: " & Val(cache_doc_option.Rows(i).Item("price").ToString).ToString("0.00")
                    End If
                End If
            Next

            ' Staff names (d2) and their admin uuids (d1) are comma-joined in the same order,
            ' skipping rows with offline 3.
            cmd2.CommandText = "Select a.adminuuid,a.username from doc_service_by dob left join admin a on a.adminuuid = dob.adminuuid where posdtluuid = @posdtluuid and (dob.offline is null or dob.offline <> 3);"
            cmd2.Parameters.Clear()
            cmd2.Parameters.AddWithValue("@posdtluuid", tempPosdtluuid)
            rd2 = cmd2.ExecuteReader
            d2 = ""
            d1 = ""
            While rd2.Read
                If d2 = "" Then
                    d2 = rd2("username")
                    d1 = rd2("adminuuid")
                Else
                    d2 = d2 & "," + rd2("username")
                    d1 = d1 & "," + rd2("adminuuid")
                End If
            End While
            rd2.Close()

            ' Serials must match both the line uuid and the item uuid; numbers are comma-joined,
            ' while serial uuids are "|~|"-joined.
            dt2 = pos_cls.cache_inventory_barcode(posuuid, Nothing)

            Dim tempserial As String = ""
            Dim tempSerialUUID As String = ""


            For i = 0 To dt2.Rows.Count - 1
                If dt2.Rows(i).Item("dtluuid") = tempPosdtluuid And dt2.Rows(i).Item("itemuuid") = tempItemuuid Then
                    If tempserial = "" Then
                        tempserial = dt2.Rows(i).Item("serial").ToString
                    Else
                        tempserial = tempserial & "," & dt2.Rows(i).Item("serial").ToString
                    End If
                    If tempSerialUUID = "" Then
                        tempSerialUUID = dt2.Rows(i).Item("serialuuid").ToString
                    Else
                        tempSerialUUID = tempSerialUUID & "|~|" & dt2.Rows(i).Item("serialuuid").ToString
                    End If
                End If
            Next

            ' Field positions are the contract with the caller, which splits by index, so
            ' inserting or reordering a field shifts every later one; the option uuid list in res
            ' becomes the last field of this part.
            res = tempPosdtluuid & "~~" & rd("unituuid").ToString & "~~" & rd("dtlitemcode").ToString & "~~" & rd("posuuid").ToString & "~~" & rd("companyid").ToString & "~~" & rd("itemid").ToString & "~~" & _
            tempItemuuid & "~~" & rd("remark").ToString & "~~" & rd("itemid2").ToString & "~~" & _
            rd("itemid_drink").ToString & "~~" & rd("setid").ToString & "~~" & rd("elementlist").ToString & "~~" & _
            rd("transno").ToString & "~~" & rd("price").ToString & "~~" & rd("itemqty").ToString & "~~" & rd("discount").ToString & "~~" & _
            rd("service_charge_enable").ToString & "~~" & rd("service_charge_by").ToString & "~~" & rd("distri_srvc_charge").ToString & "~~" & _
            rd("locid").ToString & "~~" & rd("locuuid").ToString & "~~" & rd("balanceuuid").ToString & "~~" & tempSerialUUID & "~~" & tempDtlDate & "~~" & rd("insertby").ToString & "~~" & _
            rd("propheaderid").ToString & "~~" & rd("propdetailid").ToString & "~~" & tempserial & "~~" & rd("itemcost").ToString & "~~" & _
            rd("priceuuid").ToString & "~~" & rd("unitname").ToString & "~~" & rd("parent_itemuuid").ToString & "~~" & rd("tax_type").ToString & "~~" & rd("tax_amount").ToString & "~~" & optText & "~~" & res

            ' dr is declared outside the loop, so when no tag matches this item it keeps the tag
            ' found for an earlier line.
            For Each item In arr
                If item.itemuuid = tempItemuuid Then
                    dr = item
                    Exit For
                End If
            Next

            ' The customer name is looked up again for every line, although custuuid is the same
            ' for the whole receipt.
            res = res & "~~" & rd("tax_code").ToString & "~~" & dr.physicalcheck & "~~" & dr.serial_ctrl & "~~" & dr.isRecurrItem_for_this_priceuuid & _
            "~~" & dr.isGroupOption & "~~" & dr.reorderlevel & "~~" & rd("must_change_price").ToString & "~~" & d2 & "~~" & d1 & "~~" & rd("tax_enabled").ToString & "~~" & rd("options_limit").ToString & "~~" & rd("qty_limit").ToString & "~~" & rd("price_type") + "~~" & rd("price_type_amount").ToString & "~~" & contact_dll.selectContact_returnName(custuuid)

            ' Line records are joined by "(^v^)"; a receipt with no lines returns "".
            If returnStr = "" Then
                returnStr = res
            Else
                returnStr = returnStr & "(^v^)" & res
            End If
        End While

        rd.Close()
        cmd.Connection.Close()
        cmd2.Connection.Close()

        getReceiptDetailviaPosUUID = returnStr
    End Function

    Public Function getReceiptNOList(ByVal receiptno As String, ByVal dateFrom As String, ByVal dateTo As String, ByVal tableName As String) As String
        ' A table name alone is not enough to search; at least a receipt number or one date bound
        ' is required.
        If receiptno = "" And dateFrom = "" And dateTo = "" Then
            Return ""
        End If

        Dim c As Integer
        Dim cmd As SqlClient.SqlCommand
        Dim rd As SqlDataReader
        Dim tempStr As String
        Dim tempStr2 As String = ""
        Dim filterx As String = ""

        ' Each filter is appended only when its value is given, and the date bounds compare
        ' directly against pos.transdate.
        If dateFrom <> "" Then
            filterx = filterx & " and pos.transdate >= @dateFrom "
        End If

        If dateTo <> "" Then
            filterx = filterx & " and pos.transdate <= @dateTo "
        End If

        If tableName <> "" Then
            filterx = filterx & " and pl.pos_layout_name like @tableName "
        End If

        Dim temp As String = ""
        If receiptno <> "" Then
            temp = " and pos.transno=@receiptno "
        End If

        ' Receipts whose void is '1' are left out; null counts as not voided.
        temp = temp & " and (pos.void <> '1' or pos.void is null) "

        cmd = getCmd()
        cmd.Connection.Open()
        ' All four parameters are always added, but only those named in the assembled SQL are
        ' used.
        cmd.Parameters.AddWithValue("@dateFrom", dateFrom)
        cmd.Parameters.AddWithValue("@dateTo", dateTo)
        ' Wrapping in % makes the table filter a substring match on the layout name.
        cmd.Parameters.AddWithValue("@tableName", "%" & tableName & "%")
        cmd.Parameters.AddWithValue("@receiptno", receiptno)

        ' This count decides the path: exactly one match returns that single record, and any other
        ' count falls through to the broader search below.
        cmd.CommandText = "Select count(pos.posuuid) as c from pos Left join pos_layout pl On pl.pos_layout_id = pos.tableno and pl.pos_layout_scrapped != 1  and pl.pos_layout_type = 'tbl' where pos.companyid='" & WELSALIX3x.companyid & "' " & temp & " " & filterx & ";"
        tempStr = ""
        c = Val(cmd.ExecuteScalar)

        If c = 1 Then
            cmd.CommandText = "Select COALESCE(pos.transno, '') As transno, pos.tableno, pl.pos_layout_name, pos.customerid As pax, COALESCE(pos.posuuid, '') As posuuid, COALESCE(CONVERT(nvarchar(50), pos.transdate, 20), '') As transdate, pos.status, COALESCE(pp.amount, 0) As amount, pp.paidamount, pos.customeruuid, pos.personid, c.comname, pp.s_charge_amount From pos Left Join pos_payment pp On pos.posuuid = pp.posuuid Left Join customer c On pos.customeruuid = c.customeruuid Left join pos_layout pl On pl.pos_layout_id = pos.tableno and pl.pos_layout_scrapped != 1 and pl.pos_layout_type = 'tbl' where pos.companyid='" & WELSALIX3x.companyid & "' " & temp & " " & filterx & ";"
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            rd = cmd.ExecuteReader
            rd.Read()

            ' The eighth field comes from getTotalPaymentHistory, not from the paidamount column.
            tempStr = rd("transno").ToString & "~~" & rd("tableno").ToString & "~~" & rd("pax").ToString & "~~" & rd("posuuid").ToString & "~~" & rd("transdate").ToString & "~~" & _
            rd("status").ToString & "~~" & rd("amount").ToString & "~~" & _
            runningReceipt3x.getTotalPaymentHistory(rd("posuuid").ToString) & "~~" & _
            rd("customeruuid").ToString & "~~" & rd("personid").ToString & "~~" & rd("comname").ToString & "~~" & rd("s_charge_amount").ToString & "~~" & rd("pos_layout_name").ToString

            rd.Close()
        End If

        getReceiptNOList = tempStr
        ' When the count is 0 or several, an exact receipt filter is replaced by a substring
        ' match; for example, "R1" then returns both R10 and R11, joined by "(^v^)".
        If c <> 1 Then
            If receiptno <> "" Then
                temp = " and pos.transno like @receiptnolike "
                cmd.Parameters.AddWithValue("@receiptnolike", "%" & receiptno & "%")
            End If

            cmd.CommandText = "Select COALESCE(pos.transno, '') As transno, pos.tableno, pl.pos_layout_name, pos.customerid As pax, COALESCE(pos.posuuid, '') As posuuid, COALESCE(CONVERT(nvarchar(50), pos.transdate, 20), '') as transdate, pos.status, COALESCE(pp.amount, 0) As amount, COALESCE(pp.paidamount, 0) As paidamount, pos.customeruuid, pos.personid, c.comname, pp.s_charge_amount From pos Left Join pos_payment pp On pos.posuuid = pp.posuuid Left Join customer c On pos.customeruuid = c.customeruuid Left join pos_layout pl On pl.pos_layout_id = pos.tableno and pl.pos_layout_scrapped != 1 and pl.pos_layout_type = 'tbl'  where pos.companyid='" & WELSALIX3x.companyid & "' " & temp & " " & filterx & ";"
            ' The exact match rebuilds its SQL the same way before running it, so both paths
            ' filter alike apart from the receipt condition.
            cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
            rd = cmd.ExecuteReader
            While rd.Read
                tempStr2 = rd("transno").ToString & "~~" & rd("tableno").ToString & "~~" & rd("pax").ToString & "~~" & rd("posuuid").ToString & "~~" & rd("transdate").ToString & "~~" & _
               rd("status").ToString & "~~" & rd("amount").ToString & "~~" & _
               runningReceipt3x.getTotalPaymentHistory(rd("posuuid").ToString) & "~~" & _
                rd("customeruuid").ToString & "~~" & rd("personid").ToString & "~~" & rd("comname").ToString & "~~" & rd("s_charge_amount").ToString & "~~" & rd("pos_layout_name").ToString

                If tempStr = "" Then
                    tempStr = tempStr2
                Else
                    tempStr = tempStr & "(^v^)" & tempStr2
                End If

            End While
            rd.Close()
        End If

        cmd.Connection.Close()

        getReceiptNOList = tempStr
    End Function


End Class
