Imports System.Data.SqlClient

Partial Public Class clsInventory3x

    ''' <summary>
    ''' The item's tax rate; taxType gets its kind ("Percentage", "Inclusive Percentage" ...) and
    ''' taxEnabled "1" or "0" (True or False for a Boolean variable). An unknown item gives 0.
    ''' </summary>
    Public Function getItemTax(ByVal itemuuid As String, ByRef taxType As String, ByRef taxEnabled As Object) As Decimal
        Dim cmd As SqlCommand = modGlobals.getCmd()
        cmd.CommandText = "select coalesce(tax_enabled, 0) as tax_enabled, coalesce(tax_type, '') as tax_type, coalesce(tax_amount, '0') as tax_amount from inventoryitem where itemuuid = @itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim tax As Decimal = 0
        taxEnabled = "0"
        cmd.Connection.Open()
        Dim reader As SqlDataReader = cmd.ExecuteReader
        If reader.Read Then
            taxType = reader("tax_type").ToString
            taxEnabled = If(Val(reader("tax_enabled").ToString) = 1, "1", "0")
            tax = CDec(Val(reader("tax_amount").ToString.Replace("%", "")))
        End If
        reader.Close()
        cmd.Connection.Close()
        Return tax
    End Function

    ''' <summary>
    ''' The tax code of the item, "" when it has none.
    ''' </summary>
    Public Function getTaxCode(ByVal itemuuid As String) As String
        Dim cmd As SqlCommand = modGlobals.getCmd()
        cmd.CommandText = "select coalesce(t.taxcode, i.tax_code, '') from inventoryitem i left join taxcode t on t.taxcodeuuid = i.tax_code where i.itemuuid = @itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.Connection.Open()
        Dim code As Object = cmd.ExecuteScalar
        cmd.Connection.Close()
        Return If(code Is Nothing OrElse IsDBNull(code), "", code.ToString)
    End Function

    ''' <summary>
    ''' How many prices the item has that can be sold now at this branch to this customer (by the
    ''' customer's membership category). With exactly one, priceuuid gets it.
    ''' </summary>
    Public Function getAvailablePriceCount(ByVal itemuuid As String, ByVal POStbl As DataTable, ByVal custuuid As String, ByRef priceuuid As String) As Integer
        Dim memCatuuid As String = ""
        If custuuid <> "" Then
            memCatuuid = contact_dll.getMemCatuuidViaCustomeruuid(custuuid)
        End If
        Dim now As String = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")
        Dim adp As SqlDataAdapter = getAdp("select priceuuid from itemprice where itemuuid = @itemuuid and (locuuid = @locuuid or allbranch = 1) " &
            "and (offline is null or offline <> 3) and (effective_fr is null or effective_fr <= @now) and (effective_to is null or effective_to >= @now or DATEPART(year, effective_to) < 2010) " &
            "and ((membership_category_uuid = '' or membership_category_uuid is null) or allcategory = 1" & If(memCatuuid <> "", " or membership_category_uuid = @memcat", "") & ")")
        adp.SelectCommand.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@locuuid", If(WELSALIX3x.locuuid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@now", now)
        adp.SelectCommand.Parameters.AddWithValue("@memcat", memCatuuid)
        Dim dt As New DataTable
        adp.Fill(dt)
        If dt.Rows.Count = 1 Then
            priceuuid = dt.Rows(0)("priceuuid").ToString
        End If
        Return dt.Rows.Count
    End Function

    ''' <summary>
    ''' How many item types the items of the category use.
    ''' </summary>
    Public Function getItemTypeCount(ByVal categoryuuid As String) As Integer
        Dim cmd As SqlCommand = modGlobals.getCmd()
        cmd.CommandText = "select count(distinct t.typeuuid) from inventoryitem i inner join itemtype t on i.inventory = t.typeuuid where i.categoryuuid = @categoryuuid and (t.offline is null or t.offline <> 3)"
        cmd.Parameters.AddWithValue("@categoryuuid", If(categoryuuid, ""))
        cmd.Connection.Open()
        Dim count As Integer = Val(cmd.ExecuteScalar.ToString)
        cmd.Connection.Close()
        Return count
    End Function

    ''' <summary>
    ''' Saves a new option (item group) in its option category and returns its uuid.
    ''' </summary>
    Public Function addItemGroup(ByVal groupname As String, ByVal price As Double, ByVal sequence As Double, ByVal item_group_category_uuid As String) As String
        Dim uuid As String = System.Guid.NewGuid.ToString
        Dim cmd As SqlCommand = modGlobals.getCmd()
        cmd.CommandText = "insert into item_group(itemgroupuuid, companyid, groupname, price, sequence, item_group_category_uuid, offline) values(@uuid, @companyid, @groupname, @price, @sequence, @catuuid, '1')"
        cmd.Parameters.AddWithValue("@uuid", uuid)
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@groupname", If(groupname, ""))
        cmd.Parameters.AddWithValue("@price", price)
        cmd.Parameters.AddWithValue("@sequence", CInt(sequence))
        cmd.Parameters.AddWithValue("@catuuid", If(item_group_category_uuid, ""))
        cmd.Connection.Open()
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        Return uuid
    End Function

    Public Sub updateItemGroup(ByVal itemgroupuuid As String, ByVal groupname As String, ByVal price As Double, ByVal sequence As Double, ByVal item_group_category_uuid As String)
        Dim cmd As SqlCommand = modGlobals.getCmd()
        cmd.CommandText = "update item_group set groupname = @groupname, price = @price, sequence = @sequence, item_group_category_uuid = @catuuid, offline = '2' where itemgroupuuid = @uuid"
        cmd.Parameters.AddWithValue("@groupname", If(groupname, ""))
        cmd.Parameters.AddWithValue("@price", price)
        cmd.Parameters.AddWithValue("@sequence", CInt(sequence))
        cmd.Parameters.AddWithValue("@catuuid", If(item_group_category_uuid, ""))
        cmd.Parameters.AddWithValue("@uuid", If(itemgroupuuid, ""))
        cmd.Connection.Open()
        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' The pickup, warranty and service dates an item's category sets: that many days after
    ''' fromDate, at the category's time of day. fromDate itself when the category sets none.
    ''' </summary>
    Public Function getNextPickupDate(ByVal itemuuid As String, ByVal fromDate As Date) As Date
        Return getNextCategoryDate(itemuuid, fromDate, "pickupdt")
    End Function

    Public Function getNextWarrantyDate(ByVal itemuuid As String, ByVal fromDate As Date) As Date
        Return getNextCategoryDate(itemuuid, fromDate, "warranty")
    End Function

    Public Function getNextServiceDate(ByVal itemuuid As String, ByVal fromDate As Date) As Date
        Return getNextCategoryDate(itemuuid, fromDate, "service")
    End Function

    Private Function getNextCategoryDate(ByVal itemuuid As String, ByVal fromDate As Date, ByVal kind As String) As Date
        Dim cmd As SqlCommand = modGlobals.getCmd()
        cmd.CommandText = "select coalesce(c." & kind & "_day, 0) as days, c." & kind & "_time as daytime from inventoryitem i inner join itemcategory c on c.categoryuuid = i.categoryuuid where i.itemuuid = @itemuuid"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim result As Date = fromDate
        cmd.Connection.Open()
        Dim reader As SqlDataReader = cmd.ExecuteReader
        If reader.Read Then
            result = fromDate.AddDays(Val(reader("days").ToString))
            Dim dayTime As Date
            If Date.TryParse(reader("daytime").ToString, dayTime) AndAlso dayTime.TimeOfDay.TotalSeconds > 0 Then
                result = result.Date.Add(dayTime.TimeOfDay)
            End If
        End If
        reader.Close()
        cmd.Connection.Close()
        Return result
    End Function

    ''' <summary>
    ''' Sync step: fetches the item serials (inventory barcodes) from the server.
    ''' </summary>
    Public Sub importItemSerial()
        Dim label As String = "Sync serial"
        WELSALIX3x.importInventoryBarcodeMulti(label)
    End Sub

    ''' <summary>
    ''' Sends changed and deleted items and options to the server; run on a thread of its own.
    ''' </summary>
    Public Sub updateDeleteItemToServer()
        Dim label As String = "Upload Item"
        Try
            WELSALIX3x.uploadItem(label)
            WELSALIX3x.uploaditem_group(label)
        Catch ex As Exception
        End Try
    End Sub

End Class
