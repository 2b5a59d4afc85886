' Reads and writes barcode-set and item-set records, and looks up item, cost, serial and option
' data for sale detail lines. Each database method takes a command from getCmd, runs one or two
' statements and closes the connection itself. The insert methods first look up an existing uuid
' by name and insert only when none comes back, writing offline = 1. The update methods rewrite
' the row by uuid and set offline to 2. isSetTransacted and isCleanAndOffline read that flag
' together with posdetail counts to judge whether a set or item has been used. The FromDT methods
' build comma-joined strings from DataTables the caller has already loaded.
Imports System.Data.SqlClient
Imports System.Math
Imports ixlavel
Partial Public Class clsInventory3x

    ''' <summary>
    ''' Returns the barcodeuuid of the set with this name for companyid. COALESCE only maps a NULL
    ''' column, so when no row matches, ExecuteScalar yields Nothing rather than "".
    ''' </summary>
    Function getBarcodeSetUUID(ByVal barcodeSetName As String) As String
        Dim uuid As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(barcodeuuid,'') from a_barcode_setting where barcode_set_name=@barcodeSetName and companyid=" & companyid
        cmd.Parameters.AddWithValue("@barcodeSetName", If(barcodeSetName, ""))
        uuid = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return uuid
    End Function


    ''' <summary>
    ''' barcodeSet is read by position: 1 name, 2 days expiry, 3-4 mfg code start/end, 5-6 price
    ''' start/end, 7 decimal places, 8-9 qty start/end, 10 qty decimal; index 0 is not read here.
    ''' Returns the new uuid, or "" when a set with that name already exists and nothing is
    ''' inserted.
    ''' </summary>
    Function insertBarcodeSet(ByVal barcodeSet As Array) As String
        Dim uuidKey As String = getBarcodeSetUUID(barcodeSet(1))
        Dim insertcmd As SqlCommand
        Dim barcodeuuid As String = ""
        ' VB string equality treats Nothing as "", so the Nothing returned for an unknown name
        ' also takes this branch.
        If uuidKey = "" Then
            insertcmd = getCmd()
            insertcmd.Connection.Open()
            barcodeuuid = System.Guid.NewGuid().ToString
            ' barcodeid is written as '0' and offline as 1; updateBarcodeSet later sets offline to
            ' '2'.
            insertcmd.CommandText = "INSERT into a_barcode_setting (barcodeid, barcodeuuid, barcode_set_name, days_expiry, mfgcode_start, mfgcode_end, price_start, price_end, [decimal], qty_start, qty_end, companyid, qty_decimal, offline) values ('0',@barcodeuuid,@barcodeSetName,@daysExpiry,@mfgcodeStart,@mfgcodeEnd,@priceStart,@priceEnd,@decimalPlaces,@qtyStart,@qtyEnd,@companyid,@qtyDecimal,1)"
            ' The SQL text goes through tsql_mysql.t_my_insert before any parameters are added, so
            ' the parameter names must still be present in its result.
            insertcmd.CommandText = tsql_mysql.t_my_insert(insertcmd.CommandText)
            insertcmd.Parameters.AddWithValue("@barcodeuuid", barcodeuuid)
            insertcmd.Parameters.AddWithValue("@barcodeSetName", Convert.ToString(barcodeSet(1)))
            insertcmd.Parameters.AddWithValue("@daysExpiry", Convert.ToString(barcodeSet(2)))
            insertcmd.Parameters.AddWithValue("@mfgcodeStart", Convert.ToString(barcodeSet(3)))
            insertcmd.Parameters.AddWithValue("@mfgcodeEnd", Convert.ToString(barcodeSet(4)))
            insertcmd.Parameters.AddWithValue("@priceStart", Convert.ToString(barcodeSet(5)))
            insertcmd.Parameters.AddWithValue("@priceEnd", Convert.ToString(barcodeSet(6)))
            insertcmd.Parameters.AddWithValue("@decimalPlaces", Convert.ToString(barcodeSet(7)))
            insertcmd.Parameters.AddWithValue("@qtyStart", Convert.ToString(barcodeSet(8)))
            insertcmd.Parameters.AddWithValue("@qtyEnd", Convert.ToString(barcodeSet(9)))
            ' The company value here comes from WELSALIX3x.companyid, not the unqualified
            ' companyid the name lookup filters on.
            insertcmd.Parameters.AddWithValue("@companyid", Convert.ToString(WELSALIX3x.companyid))
            insertcmd.Parameters.AddWithValue("@qtyDecimal", Convert.ToString(barcodeSet(10)))
            insertcmd.ExecuteNonQuery()
            insertcmd.Connection.Close()
        End If
        Return barcodeuuid
    End Function

    ''' <summary>
    ''' Uses the same positional layout as insertBarcodeSet, with index 0 holding the barcodeuuid of
    ''' the row to change. Returns True in every case, including when no statement runs, so the
    ''' result cannot tell a caller whether a row changed.
    ''' </summary>
    Function updateBarcodeSet(ByVal barcodeset As Array) As Boolean
        Dim updatecmd As SqlCommand
        ' An empty uuid in index 0 skips the update entirely.
        If barcodeset(0) <> "" Then
            updatecmd = getCmd()
            updatecmd.Connection.Open()
            ' Every setting column is overwritten from the array and offline becomes '2'; the row
            ' is matched on barcodeuuid alone.
            updatecmd.CommandText = "update a_barcode_setting set barcode_set_name = @barcodeSetName," & _
                "days_expiry = @daysExpiry," & _
                "mfgcode_start = @mfgcodeStart," & _
                "mfgcode_end = @mfgcodeEnd," & _
                "price_start = @priceStart," & _
                "price_end = @priceEnd," & _
                "[decimal] = @decimalPlaces," & _
                "qty_start = @qtyStart," & _
                "qty_end = @qtyEnd," & _
                "qty_decimal = @qtyDecimal," & _
                "offline = '2' " & _
                "where barcodeuuid=@barcodeuuid;"
            updatecmd.CommandText = tsql_mysql.t_my_insert(updatecmd.CommandText)
            updatecmd.Parameters.AddWithValue("@barcodeSetName", Convert.ToString(barcodeset(1)))
            updatecmd.Parameters.AddWithValue("@daysExpiry", Convert.ToString(barcodeset(2)))
            updatecmd.Parameters.AddWithValue("@mfgcodeStart", Convert.ToString(barcodeset(3)))
            updatecmd.Parameters.AddWithValue("@mfgcodeEnd", Convert.ToString(barcodeset(4)))
            updatecmd.Parameters.AddWithValue("@priceStart", Convert.ToString(barcodeset(5)))
            updatecmd.Parameters.AddWithValue("@priceEnd", Convert.ToString(barcodeset(6)))
            updatecmd.Parameters.AddWithValue("@decimalPlaces", Convert.ToString(barcodeset(7)))
            updatecmd.Parameters.AddWithValue("@qtyStart", Convert.ToString(barcodeset(8)))
            updatecmd.Parameters.AddWithValue("@qtyEnd", Convert.ToString(barcodeset(9)))
            updatecmd.Parameters.AddWithValue("@qtyDecimal", Convert.ToString(barcodeset(10)))
            updatecmd.Parameters.AddWithValue("@barcodeuuid", Convert.ToString(barcodeset(0)))
            updatecmd.ExecuteNonQuery()
            updatecmd.Connection.Close()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Creates a set row only when getItemSetUUID returns "" or Nothing for the name. Returns the
    ''' new uuid, or "" when the name is already taken. Nothing arguments are stored as "".
    ''' </summary>
    Function insertItemSet(ByVal itemSetName As String, ByVal corresItemuuid As String, ByVal corresPriceuuid As String, ByVal status As String, ByVal parentuuid As String, ByVal item_set_colour As String, ByVal sequence As Integer) As String
        Dim itemSetUUID As String = getItemSetUUID(itemSetName)
        Dim insertcmd As SqlCommand
        Dim setuuid As String = ""
        If itemSetUUID = "" Then
            insertcmd = getCmd()
            insertcmd.Connection.Open()
            Dim uuid As System.Guid
            uuid = System.Guid.NewGuid()
            setuuid = uuid.ToString()
            ' offline is written as 1 here; isSetTransacted reads any other value as a sign that
            ' the set has changed since it was created.
            insertcmd.CommandText = "INSERT into item_set (itemsetuuid, companyid, setname, itemuuid, priceuuid, status, parentuuid, item_set_colour, item_set_sequence, " & _
                "offline" &
                ") values (@setuuid, @companyid, @setname, @itemuuid, @priceuuid, @status, @parentuuid, @colour, @sequence, 1)"
            insertcmd.Parameters.AddWithValue("@setuuid", setuuid)
            insertcmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
            insertcmd.Parameters.AddWithValue("@setname", If(itemSetName, ""))
            insertcmd.Parameters.AddWithValue("@itemuuid", If(corresItemuuid, ""))
            insertcmd.Parameters.AddWithValue("@priceuuid", If(corresPriceuuid, ""))
            insertcmd.Parameters.AddWithValue("@status", If(status, ""))
            insertcmd.Parameters.AddWithValue("@parentuuid", If(parentuuid, ""))
            insertcmd.Parameters.AddWithValue("@colour", If(item_set_colour, ""))
            ' sequence is sent as text through CStr, so 3 becomes "3".
            insertcmd.Parameters.AddWithValue("@sequence", CStr(sequence))
            insertcmd.ExecuteNonQuery()
            insertcmd.Connection.Close()
        End If
        Return setuuid
    End Function

    ''' <summary>
    ''' Overwrites every set column for the uuid within the current company and sets offline to 2,
    ''' which from then on makes isSetTransacted return True for this set. Returns the uuid it was
    ''' given, whether or not a row matched.
    ''' </summary>
    Function updateItemSet(ByVal itemSetName As String, ByVal itemSetUUID As String, ByVal corresItemuuid As String, ByVal corresPriceuuid As String, ByVal status As String, ByVal parentuuid As String, ByVal item_set_colour As String, ByVal sequence As Integer) As String
        Dim updatecmd As SqlCommand = getCmd()
        updatecmd.Connection.Open()
        updatecmd.CommandText = "UPDATE item_set set " &
            "offline = 2, setname = @setname" &
        ", itemuuid = @itemuuid, priceuuid = @priceuuid, status = @status, parentuuid = @parentuuid, item_set_colour = @colour, item_set_sequence = @sequence where itemsetuuid=@itemsetuuid and companyid=" & WELSALIX3x.companyid
        updatecmd.Parameters.AddWithValue("@setname", If(itemSetName, ""))
        updatecmd.Parameters.AddWithValue("@itemuuid", If(corresItemuuid, ""))
        updatecmd.Parameters.AddWithValue("@priceuuid", If(corresPriceuuid, ""))
        updatecmd.Parameters.AddWithValue("@status", If(status, ""))
        updatecmd.Parameters.AddWithValue("@parentuuid", If(parentuuid, ""))
        updatecmd.Parameters.AddWithValue("@colour", If(item_set_colour, ""))
        updatecmd.Parameters.AddWithValue("@sequence", CStr(sequence))
        updatecmd.Parameters.AddWithValue("@itemsetuuid", If(itemSetUUID, ""))
        updatecmd.ExecuteNonQuery()
        updatecmd.Connection.Close()
        Return itemSetUUID
    End Function

    ''' <summary>
    ''' Returns the set name for the uuid in the current company, or Nothing when no row matches.
    ''' </summary>
    Function getSetName(ByVal setuuid As String) As String
        Dim setName As String
        Dim getcmd As SqlCommand = modGlobals.getCmd()
        getcmd.Connection.Open()
        getcmd.CommandText = "Select COALESCE(setname,'') From item_set where companyid=" & companyid & " and itemsetuuid=@setuuid"
        getcmd.Parameters.AddWithValue("@setuuid", If(setuuid, ""))
        setName = getcmd.ExecuteScalar
        getcmd.Connection.Close()
        Return setName
    End Function

    ''' <summary>
    ''' Same lookup as getSetName, but returns the itemuuid the set points to.
    ''' </summary>
    Function getSetItemuuid(ByVal setuuid As String) As String
        Dim setitemuuid As String
        Dim getcmd As SqlCommand = modGlobals.getCmd()
        getcmd.Connection.Open()
        getcmd.CommandText = "Select COALESCE(itemuuid,'') From item_set where companyid=" & companyid & " and itemsetuuid=@setuuid"
        getcmd.Parameters.AddWithValue("@setuuid", If(setuuid, ""))
        setitemuuid = getcmd.ExecuteScalar
        getcmd.Connection.Close()
        Return setitemuuid
    End Function

    ''' <summary>
    ''' Returns True when the set's offline flag is anything but 1, meaning it was updated after
    ''' insertItemSet created it. Otherwise it returns True when posdetail holds at least one line
    ''' for itemuuid with setid &gt; 0.
    ''' </summary>
    Public Function isSetTransacted(ByVal ItemSetUUID As String, ByVal itemuuid As String) As Boolean
        Dim itmve_offline As Integer
        Dim ret As Boolean = False
        Dim getcmd As SqlCommand = modGlobals.getCmd()
        getcmd.Connection.Open()
        Dim sql As String = ""
        sql = "select Coalesce(offline,0) as offline from item_set where itemsetuuid = @itemsetuuid;"

        getcmd.CommandText = sql
        getcmd.Parameters.AddWithValue("@itemsetuuid", If(ItemSetUUID, ""))
        ' Val turns the scalar into a number. For example, a flag of 2 gives 2, which sets ret to
        ' True and skips the posdetail count.
        itmve_offline = Val(getcmd.ExecuteScalar())

        If itmve_offline <> 1 Then
            ret = True
        End If
        If ret = False Then
            ' An empty itemuuid skips the usage check, so the result stays False.
            If (itemuuid <> "") Then
                sql = "select count(posuuid) from posdetail where itemuuid = @itemuuid and setid > 0 ;"
                getcmd.CommandText = sql
                ' Clears the set parameter so only @itemuuid goes with the count query.
                getcmd.Parameters.Clear()
                getcmd.Parameters.AddWithValue("@itemuuid", itemuuid)
                Dim poscnt As Integer = 0
                ' Any error in the count is swallowed, which leaves poscnt at 0 and the result
                ' False.
                Try
                    poscnt = getcmd.ExecuteScalar()
                Catch ex As Exception

                End Try
                If poscnt > 0 Then
                    ret = True
                End If
            End If
        End If
        getcmd.Connection.Close()
        Return ret
    End Function

    ''' <summary>
    ''' Reads the price from the itemprice row that matches both the set's priceuuid and itemuuid,
    ''' ignoring sets whose offline flag is '3'. With several matches, ExecuteScalar returns the
    ''' first row's value; with none, it returns Nothing.
    ''' </summary>
    Function getSetPrice(ByVal setuuid As String) As String
        Dim setprice As String
        Dim getcmd As SqlCommand = modGlobals.getCmd()
        getcmd.Connection.Open()
        getcmd.CommandText = "Select COALESCE(p.price,'') From item_set s Inner Join itemprice p On s.priceuuid = p.priceuuid And s.itemuuid = p.itemuuid where p.companyid=" & companyid & " and s.itemsetuuid=@setuuid and (s.offline != '3' or s.offline is null)"
        getcmd.Parameters.AddWithValue("@setuuid", If(setuuid, ""))
        setprice = getcmd.ExecuteScalar
        getcmd.Connection.Close()
        Return setprice
    End Function

    ''' <summary>
    ''' Decides whether an item counts as unused, based on WELSALIXAdmin3x.varItemNameControl.
    ''' "nocontrol" returns True at once; otherwise offline 0 fails unless the mode is "loose".
    ''' Example in any other mode: offline 2 with three posdetail lines gives isClean True and usage
    ''' 3, and since offline is not 1 the result is False.
    ''' </summary>
    Public Function isCleanAndOffline(ByVal itemuuid As String) As Boolean
        If WELSALIXAdmin3x.varItemNameControl = "nocontrol" Then
            Return True
        End If
        Dim isClean As Boolean
        Dim sql As String
        Dim itmve_offline As Integer
        Dim getcmd As SqlCommand = modGlobals.getCmd()
        getcmd.Connection.Open()
        sql = "Select COALESCE(offline,0) From inventoryitem i where i.itemuuid=@itemuuid and i.companyid='" & companyid & "'"
        getcmd.CommandText = sql
        getcmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        itmve_offline = Val(getcmd.ExecuteScalar.ToString)
        isClean = True
        ' offline 0, which includes a NULL flag because of COALESCE, marks the item as not clean.
        If itmve_offline = 0 Then
            isClean = False
        End If
        ' "loose" overrides the offline check but still goes on to the usage count below.
        If WELSALIXAdmin3x.varItemNameControl = "loose" Then
            isClean = True
        End If
        If isClean Then
            getcmd.CommandText = "Select count(itemuuid) as [usage] From posdetail where itemuuid=@itemuuid and companyid=" & companyid
            ' This query goes through tsql_mysql.t_my_select; the first query on this command does
            ' not.
            getcmd.CommandText = tsql_mysql.t_my_select(getcmd.CommandText)
            Dim usage As Integer = getcmd.ExecuteScalar
            getcmd.Connection.Close()
            ' An item with no posdetail lines passes whatever its flag; a used item passes only
            ' while offline is still 1.
            If usage = 0 Then
                Return True
            Else
                If itmve_offline = 1 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Else
            ' The connection is closed on this branch as well before returning.
            getcmd.Connection.Close()
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the cost type from the item's price row for the location, also matching rows flagged
    ''' allbranch = '1'. With several matches, the first row is used.
    ''' </summary>
    Public Function getCostType(ByVal itemuuid As String, ByVal locuuid As String) As String
        Dim getcostsql As String = "Select COALESCE(p.costtype,'') from itemprice p where p.itemuuid = @itemuuid and (p.locuuid=@locuuid or allbranch = '1') and p.companyid=" & WELSALIX3x.companyid & ";"
        Dim cancelcmd As SqlCommand = getCmd()
        cancelcmd.Connection.Open()
        cancelcmd.CommandText = getcostsql
        cancelcmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cancelcmd.Parameters.AddWithValue("@locuuid", If(locuuid, ""))
        Dim costtype As String = ""
        ' With no matching row, ExecuteScalar returns Nothing and ToString throws; the catch turns
        ' that, and any other error, into "".
        Try
            costtype = cancelcmd.ExecuteScalar.ToString
        Catch ex As Exception
        End Try
        cancelcmd.Connection.Close()
        Return costtype
    End Function

    ''' <summary>
    ''' Compares itemcode with the given text with no companyid condition. When no row matches, the
    ''' Nothing result compares equal to "" and the method returns False.
    ''' </summary>
    Public Function getItemExist(ByVal itemName As String) As Boolean
        Dim itemcode As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(itemcode,'') from inventoryitem where itemcode= @itemName"
        cmd.Parameters.AddWithValue("@itemName", If(itemName, ""))
        itemcode = cmd.ExecuteScalar
        If Not (itemcode = "") Then
            cmd.Connection.Close()
            Return True
        Else
            cmd.Connection.Close()
            Return False
        End If
    End Function


    ''' <summary>
    ''' Collects every serial recorded against the detail line in inventory_barcode, joined with ",
    ''' ". For example, rows S1 and S2 give "S1, S2", and no rows give "".
    ''' </summary>
    Public Function getItemSerialInPOSDtl(ByVal posdtluuid As String) As String
        Dim retcmd As SqlCommand = getCmd()
        retcmd.Connection.Open()
        retcmd.CommandText = "Select serial From inventory_barcode where inventory_barcode.companyid ='" & WELSALIX3x.companyid & "' And inventory_barcode.dtluuid = @posdtluuid"
        retcmd.Parameters.AddWithValue("@posdtluuid", If(posdtluuid, ""))
        Dim drretline As SqlDataReader = retcmd.ExecuteReader
        Dim itemSerial As String = ""
        While drretline.Read
            If itemSerial = "" Then
                itemSerial = drretline("serial").ToString
            Else
                itemSerial &= ", " & drretline("serial").ToString
            End If
        End While
        drretline.Close()
        retcmd.Connection.Close()
        Return itemSerial
    End Function


    ''' <summary>
    ''' Same as getItemSerialInPOSDtl, but returns the serialuuid values joined with ", ".
    ''' </summary>
    Public Function getItemSerialUUIDInPOSDtl(ByVal posdtluuid As String) As String
        Dim retcmd As SqlCommand = getCmd()
        retcmd.Connection.Open()
        retcmd.CommandText = "Select serialuuid From inventory_barcode  where inventory_barcode.companyid ='" & WELSALIX3x.companyid & "' And inventory_barcode.dtluuid = @posdtluuid"
        retcmd.Parameters.AddWithValue("@posdtluuid", If(posdtluuid, ""))
        Dim drretline As SqlDataReader = retcmd.ExecuteReader
        Dim itemSerialuuid As String = ""
        While drretline.Read
            If itemSerialuuid = "" Then
                itemSerialuuid = drretline("serialuuid").ToString
            Else
                itemSerialuuid &= ", " & drretline("serialuuid").ToString
            End If
        End While
        drretline.Close()
        retcmd.Connection.Close()
        Return itemSerialuuid
    End Function

    ''' <summary>
    ''' Joins, with ", ", the item_group names of the options linked to the detail line through
    ''' doc_option.
    ''' </summary>
    Public Function getItemOptionsInPOSDtl(ByVal posdtluuid As String) As String
        Dim drretline As SqlDataReader
        Dim retcmd As SqlCommand = getCmd()
        retcmd.Connection.Open()
        retcmd.CommandText = "Select item_group.groupname As options From doc_option Inner Join item_group On doc_option.itemgroupuuid = item_group.itemgroupuuid"
        retcmd.CommandText &= " Where doc_option.companyid ='" & WELSALIX3x.companyid & "' And doc_option.docuuid = @posdtluuid"
        retcmd.Parameters.AddWithValue("@posdtluuid", If(posdtluuid, ""))
        drretline = retcmd.ExecuteReader()
        Dim options As String = ""
        While drretline.Read
            If options = "" Then
                options = drretline("options").ToString
            Else
                options &= ", " & drretline("options").ToString
            End If
        End While
        drretline.Close()
        retcmd.Connection.Close()
        Return options
    End Function

    ''' <summary>
    ''' Works on a preloaded doc_option table instead of querying. Rows whose docuuid equals
    ''' posdtluuid add their options text, joined with "," and no space. When varItemOptionPrice is
    ''' true, each entry also gets " - " and its price formatted with setDecimal().
    ''' </summary>
    Function getItemOptionsInPOSDtlFromDT(ByVal dt_doc_option As DataTable, ByVal posdtluuid As String) As String
        Dim options As String = ""
        For i As Integer = 0 To dt_doc_option.Rows.Count - 1
            If dt_doc_option.Rows(i)("docuuid") = posdtluuid Then
                If options = "" Then
                    options = dt_doc_option.Rows(i)("options").ToString & If(CBool(WELSALIXAdmin3x.varItemOptionPrice), " - " & Val(dt_doc_option.Rows(i)("price")).ToString(WELSALIXAdmin3x.setDecimal()), "")
                Else
                    options &= "," & dt_doc_option.Rows(i)("options").ToString & If(CBool(WELSALIXAdmin3x.varItemOptionPrice), " - " & Val(dt_doc_option.Rows(i)("price")).ToString(WELSALIXAdmin3x.setDecimal()), "")
                End If
            End If
        Next
        Return options
    End Function

    ''' <summary>
    ''' Builds "itemcode -amount" entries for goods-exchange rows of the detail line, with amounts
    ''' at two decimals and entries joined with ",". For example, A1 with 2.5 and B2 with 1 give "A1
    ''' -2.50,B2 -1.00". A table of Nothing returns "".
    ''' </summary>
    Function getGoodsExchangeInPOSDtlFromDT(ByVal dt_doc_goods_exchange As DataTable, ByVal posdtluuid As String) As String
        Dim rtnval As String = ""
        If dt_doc_goods_exchange IsNot Nothing Then
            For i As Integer = 0 To dt_doc_goods_exchange.Rows.Count - 1
                If dt_doc_goods_exchange.Rows(i)("posdetailuuid") = posdtluuid Then
                    If rtnval = "" Then
                        rtnval = dt_doc_goods_exchange.Rows(i)("itemcode").ToString & " -" & Val(dt_doc_goods_exchange.Rows(i)("amount").ToString).ToString("0.00")
                    Else
                        rtnval &= "," & dt_doc_goods_exchange.Rows(i)("itemcode").ToString & " -" & Val(dt_doc_goods_exchange.Rows(i)("amount").ToString).ToString("0.00")
                    End If
                End If
            Next
        End If
        Return rtnval
    End Function

End Class
