' Reads and writes inventory lookup data through ADO.NET SqlCommand and SqlDataAdapter objects
' obtained from getCmd and getAdp, and declares plain data holders for items, option groups, key
' barcodes, stock transactions, prices and book properties. Each database method opens its own
' connection, runs one statement, closes the connection and returns a simple value: a dictionary,
' a uuid string, a count-based Boolean or a number. Lookups filter out rows whose offline value is
' '3'. Inserts mark new option categories with offline '1', and updates mark them with offline
' '2'.
Imports System.Data.SqlClient
Imports Microsoft.Win32

Partial Public Class clsInventory3x

    ''' <summary>
    ''' Builds an itemuuid-to-flag map of items that block prepaid use, so callers can test
    ''' membership without a query per item. Because the WHERE clause keeps only rows equal to 1,
    ''' every value in the map is 1.0; an item missing from the map is not blocked.
    ''' </summary>
    Public Function cache_itemuuid_block_prepaid() As Dictionary(Of String, Double)
        Dim sql As String

        Dim cache As New Dictionary(Of String, Double)
        Dim cmd As SqlCommand = getCmd()

        ' The connection must be open before ExecuteReader, and it is closed again only after the
        ' reader is closed.
        cmd.Connection.Open()

        ' Rows with offline '3' are skipped; a NULL offline passes through the explicit IS NULL
        ' test, because NULL <> '3' alone would exclude it.
        sql = "Select itemuuid, COALESCE(block_prepaid, 0) as block_prepaid from inventoryitem where coalesce(block_prepaid, 0) = '1' and (offline <> '3' or offline is null);"
        cmd.CommandText = sql
        Dim dr As SqlDataReader = cmd.ExecuteReader()
        While dr.Read
            ' Dictionary.Add throws ArgumentException if the query returns the same itemuuid
            ' twice. The locker-day cache below checks ContainsKey first; this one does not.
            cache.Add(dr.Item("itemuuid"), Val(dr.Item("block_prepaid").ToString))
        End While

        dr.Close()
        cmd.Connection.Close()
        Return cache
    End Function

    ''' <summary>
    ''' Returns the model_uuid for a model name within the current company, or "" when there is no
    ''' match or the query raises an error.
    ''' </summary>
    Public Function getAffiliateModelUUID(modelName As String) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select model_uuid From affiliate_model where model_name=@model_name and companyid=@companyid and (offline <> '3' or offline is null);"
        ' A Nothing argument is sent as "", so the parameter always has a value and matches only
        ' rows with an empty name.
        cmd.Parameters.AddWithValue("@model_name", If(modelName, ""))
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))

        Dim uuid As String = ""
        Try
            ' ExecuteScalar returns the first column of the first row, or Nothing when no row
            ' matches. Any exception is swallowed and uuid stays "".
            uuid = cmd.ExecuteScalar()
        Catch ex As Exception

        End Try

        cmd.Connection.Close()
        ' Turns the no-row case into "" so callers only need to test for an empty string.
        If uuid Is Nothing Then
            uuid = ""
        End If

        Return uuid

    End Function

    ''' <summary>
    ''' Builds an itemuuid-to-days map for items flagged add_to_locker = '1'. A NULL day count
    ''' becomes 0. Unlike the other lookups here, offline is not filtered, so removed items are
    ''' included.
    ''' </summary>
    Public Function cache_itemuuid_locker_days() As Dictionary(Of String, Integer)

        Dim sql As String

        Dim cache As New Dictionary(Of String, Integer)
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()

        sql = "Select itemuuid, COALESCE(add_to_locker_days, 0) as add_to_locker_days from inventoryitem where add_to_locker = '1';"
        cmd.CommandText = sql
        Dim dr As SqlDataReader = cmd.ExecuteReader()
        While dr.Read
            ' With duplicate itemuuid rows, the first row read wins and later ones are ignored
            ' rather than raising an error.
            If (Not cache.ContainsKey(dr.Item("itemuuid"))) Then
                ' Val parses the text to a Double and CInt rounds it: "7" gives 7 and "7.5" gives
                ' 8 (banker's rounding). Text that does not start with a number gives 0.
                cache.Add(dr.Item("itemuuid"), CInt(Val(dr.Item("add_to_locker_days").ToString)))
            End If
        End While

        dr.Close()
        cmd.Connection.Close()
        Return cache

    End Function

    ''' <summary>
    ''' Looks up a non-removed option category by exact name and returns its uuid, or "" if none
    ''' exists. The match is not limited by companyid, and with several matches the first row
    ''' returned is used, since there is no ORDER BY.
    ''' </summary>
    Public Function checkOptionCategoryName(optionCategoryName As String) As String
        Dim query As String = ""
        query = "select item_group_category_uuid from item_group_category where item_group_category_name = @name and (offline != '3' or offline is null);"
        Dim ad As SqlDataAdapter = getAdp(query)
        ad.SelectCommand.Parameters.AddWithValue("@name", If(optionCategoryName, ""))
        Dim dt As New DataTable
        ' Fill opens and closes the adapter's connection itself, so no explicit Open or Close is
        ' needed here.
        ad.Fill(dt)
        If (dt.Rows.Count = 0) Then
            Return ""
        Else
            Return dt(0)("item_group_category_uuid")
        End If
    End Function

    ''' <summary>
    ''' Same pattern as checkOptionCategoryName, but for item option groups, matched on groupname
    ''' and returning itemgroupuuid. "" means no active group has that name.
    ''' </summary>
    Public Function checkItemOptionsName(itemOptionsName As String) As String
        Dim query As String = ""
        query = "select itemgroupuuid from item_group where groupname = @name and (offline != '3' or offline is null);"
        Dim ad As SqlDataAdapter = getAdp(query)
        ad.SelectCommand.Parameters.AddWithValue("@name", If(itemOptionsName, ""))
        Dim dt As New DataTable
        ad.Fill(dt)
        If (dt.Rows.Count = 0) Then
            Return ""
        Else
            Return dt(0)("itemgroupuuid")
        End If
    End Function

    ''' <summary>
    ''' Creates a new option category with a client-generated GUID and returns that GUID, or "" if
    ''' the insert fails. Callers can use the empty result to detect failure.
    ''' </summary>
    Public Function insertOptionCategory(optionCatName As String, sequence As Integer, enabled As Integer, limit As Integer) As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = ""
        ' The uuid is made before the insert so it can be both written to the row and returned
        ' without a second query.
        Dim uuid As String = System.Guid.NewGuid.ToString
        sql = "insert into item_group_category(item_group_category_uuid, companyid, item_group_category_name, " & _
              "item_group_category_seq, item_group_category_enabled, item_group_category_limit, offline) " & _
            "values(@uuid, @companyid, @name, '" & sequence.ToString & "', '" & enabled.ToString & "', '" & limit.ToString & "','1');"
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@uuid", uuid)
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@name", If(optionCatName, ""))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' On failure the GUID is discarded so the caller does not receive a uuid for a row
            ' that does not exist.
            uuid = ""
        End Try
        cmd.Connection.Close()
        Return uuid
    End Function

    ''' <summary>
    ''' Overwrites name, sequence, enabled flag and limit of one category and sets offline to '2'.
    ''' True means the statement ran without error; it is also True when no row has that uuid,
    ''' because the affected-row count is not checked.
    ''' </summary>
    Public Function updateOptionCategory(optionCategoryuuid As String, optionCatName As String, sequence As Integer, enabled As Integer, limit As Integer) As Boolean
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = ""

        sql = "update item_group_category set item_group_category_name = @name, " & _
                "item_group_category_seq = '" & sequence.ToString & "', " & _
                "item_group_category_enabled = '" & enabled.ToString & "', " & _
                "item_group_category_limit = '" & limit.ToString & "', " & _
                "offline = '2' where item_group_category_uuid = @uuid;"

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@name", If(optionCatName, ""))
        cmd.Parameters.AddWithValue("@uuid", If(optionCategoryuuid, ""))
        Dim result As Boolean = False
        Try
            cmd.ExecuteNonQuery()
            result = True
        Catch ex As Exception
            result = False
        End Try
        cmd.Connection.Close()
        Return result
    End Function

    ''' <summary>
    ''' Flat, mutable holder for one inventory item's fields across pricing, tax, stock, promotion,
    ''' accounting, locker and media settings. Several values are paired, such as tax_type with
    ''' tax_type_input and tax_code with tax_code_input. Being a class, it is passed by reference,
    ''' so changes made by a callee are seen by the caller.
    ''' </summary>
    Public Class item
        Public name As String
        Public nickname As String
        Public imgLoc As String
        Public desc As String
        Public desc2 As String
        Public mfgcode As String
        Public categoryuuid As String
        Public category As String
        Public unituuid As String
        Public price As String

        Public priceuuid As String
        Public onhand As String
        Public initialonhand As String
        Public itemuuid As String

        Public physicalCheck As Integer
        Public unitName As String
        Public cost As String
        Public costtype As String
        Public display As Integer

        Public pos_sequence As Integer
        Public price_changable As Integer

        Public sellingqty As Double
        Public discount As Double
        Public discount1 As Double
        Public discount2 As Double
        Public discounttype As String
        Public promoFr As DateTime
        Public promoTo As DateTime
        Public tax_type As String
        Public tax_type_input As String
        Public tax_enabled As Integer
        Public tax_enabled_input As Integer
        Public tax_amount As Decimal
        Public tax_amount_input As Decimal
        Public reorder As Integer
        Public serialctrl As String
        Public serialctrlOnline As String
        Public batch As String
        Public MfgExpiryCtrl As String
        Public CustomExpiryCtrl As String

        Public must_change_price As String
        Public must_change_qty As String
        Public remark As String
        Public itemtype As String
        Public itemtypeuuid As String
        Public price_title As String
        Public payment_type As Integer
        Public pay_alert As Integer

        Public recurr_ini_act As String
        Public recurr_expiry_act As String
        Public recurr_memcat_uuid As String

        Public consignment As Integer
        Public barcodeSet As String
        Public barcodeSetName As String

        ''' <summary>
        ''' Holds a GDI+ Image object; whoever creates it decides when to dispose it.
        ''' </summary>
        Public barcodeImage As System.Drawing.Image

        Public allCategories As Integer
        Public allBranches As Integer

        Public salesAgentComm As Integer
        Public max_commission As Double
        Public max_commission_type As String
        Public reloadCredit As String


        Public redeemable As Integer
        Public block_prepaid As Integer

        Public affiliate_model As String

        Public propertiesid As Integer
        Public weight_kg As Double
        Public length_m As Double
        Public height_m As Double
        Public width_m As Double
        Public show_measurement As Integer

        Public locuuid As String

        Public tax_code As String
        Public tax_code_input As String

        Public min_price As Double

        Public salesgl As String
        Public GLacc As String
        Public purchasegl As String
        Public cogsgl As String

        Public status As String

        Public tax_gluuid As String
        Public tax_gluuid_input As String
        Public custom_expiry_on_the_fly As Integer

        Public itemBtnColour As String

        Public customerCheck As Integer
        Public qty_by_time As Integer

        Public add_to_locker As Integer
        Public max_level As Integer
        Public auto_pettycash_out As Integer
        Public disc_qty_limit As Double
        Public qty_limit As Double
        Public non_profit As Integer
        Public auto_hide As Integer
        Public options_limit As Integer
        Public must_service_by As Integer

        Public tourism_tax_enabled As Integer
        Public tourism_tax_type As String
        Public tourism_tax_amount As Double
        Public tourism_tax_gluuid As String

        Public add_to_locker_days As Integer

        Public itemsetuuid As String
        Public setname As String
        Public item_set_colour As String
        Public item_set_sequence As Integer
        Public set_status As String

        Public curr_code As String
        Public average_cost As Double


        Public selling_unit As String
        Public qty As Double
        Public qtyto As Double
        Public unit_price As Double
        Public up_net As Double
        Public currency As String
        Public membership_category_uuid As String
        Public allbranch As Integer
        Public allcategory As Integer
        Public pricechangeable As Integer
        Public effective_fr As Date
        Public effective_to As Date
        Public sales_agent_comm_entitle As Integer
        Public category_desc As String
        Public min_qty As Double
        Public qty_change As Integer
        Public time_from As DateTime
        Public time_to As DateTime
        Public promo_time_type As String
        Public membership_fixprice As Double
        Public membership_fixprice_enable As Integer
        Public effective_weekdays As String
        Public payment_type_id As Integer


        Public initiate_actuuid As String
        Public expired_actuuid As String
        Public recurday As String
        Public recurmonth As Integer
        Public locname As String

        Public pricecode As String



        Public barcode_set_name As String
        Public barcodeuuid As String
        Public price_type As String
        Public price_type_amount As Double
        Public shelf_life As Integer
        Public auto_add_serv_by As Integer
        Public auto_get_weight As Integer
        Public uselater As Integer

        Public website As String

        Public life_time_qty As Double
        Public daily_qty As Double

        Public must_change_remark As Integer
        Public workmanship As Double

        Public video_link As String
        Public video_duration As Integer

    End Class

    ''' <summary>
    ''' Holds one option group row. item_group_category_uuid links the group to a category created
    ''' by insertOptionCategory.
    ''' </summary>
    Public Class itemGroup
        Public itemgroupid As Integer
        Public itemgroupuuid As String
        Public companyid As Integer
        Public groupname As String
        Public currencyid As Integer
        Public price As Double
        Public sequence As Integer
        Public item_group_category_uuid As String
    End Class


    ''' <summary>
    ''' Holds one key barcode record. The field comments map serial and mfgcode to a button's name
    ''' and value, and keep extra columns for compatibility with the older keybarcode table.
    ''' </summary>
    Public Class inventory_barcode
        Public serial_id As Integer 'grouping key for each kind of key barcode, typically 1 for, e.g. cust card, ship tk, etc
        Public serialuuid As String 'key (DB auto number)
        Public balanceuuid As String
        Public companyid As Integer
        'not used in new keybarcode compare to sn/imei. for auditing 
        Public itemuuid As String
        Public [serial] As String 'maps to button name
        Public mfgcode As String 'button value
        Public imei As String 'not used
        Public status_2 As String

        Public insertion_date As DateTime
        Public updated_date As DateTime

        'backward compatible with keybarcode table in key_sn database as it is storing quite a few useful info like time-in/out, guest info, membership ID into the key 
        Public pin As String
        Public dtluuid As String
        Public [type] As String
        Public recvuuid As String
        Public customeruuid As String
        Public activedate As DateTime
        Public expirydate As DateTime
        Public mfg_expirydate As DateTime
        Public mfg_activedate As DateTime
        Public parent_serialuuid As String
        Public remark As String
        Public waranty_expirydate As DateTime
        Public insert_by As Integer


        '0/3 or null = active
        '1 = inactive / suspend / retired
        Public status As String
        Public date_issue As DateTime

    End Class

    ''' <summary>
    ''' Value type for one stock movement. Assignment or passing ByVal copies every field, so edits
    ''' to a copy do not reach the original.
    ''' </summary>
    Public Structure inventoryitem_transaction
        Public transactionid As Integer
        Public transactionuuid As String
        Public customeruuid As String
        Public locid As Integer
        Public locuuid As String
        Public itemid As Integer
        Public balanceuuid As String
        Public itemuuid As String
        Public priceuuid As String
        Public itemqty As Double
        ''' <summary>
        ''' Unlike itemqty, which is numeric, currentqty is text, so converting between them is left
        ''' to the code that fills the structure.
        ''' </summary>
        Public currentqty As String
        Public transactiondate As Date
        Public companyid As Integer
        Public itemprice As Double
        Public description As String
        Public currency As String
        Public refuuid As String
        Public refuuid1 As String
        Public refuuid2 As String
        Public refuuid3 As String
        Public datecreation As Date

    End Structure
    ''' <summary>
    ''' Value type holding one price record and its rules: discounts, effective date and time
    ''' windows, membership pricing, alert settings and generic flag and uuid slots. Like
    ''' inventoryitem_transaction it is copied on assignment. Note that currency is an Integer here
    ''' but a String in the item class.
    ''' </summary>
    Public Structure itemprice
        Public priceid As Integer
        Public priceuuid As String
        Public itemid As Integer
        Public itemuuid As String
        Public locid As Integer
        Public locuuid As String
        Public price As Double
        Public price_agent As Double
        Public price_title As String
        Public cost As Double
        Public average_cost As Double
        Public payment_type_id As Integer
        Public pay_alert As Integer
        Public companyid As Integer
        Public vendoruuid As String
        Public datecreation As Date
        Public dateupdate As Date
        Public insertby As Integer
        Public updateby As Integer

        Public selling_unit As String
        Public qty As Double
        Public pricechangeable As Integer
        Public unit_price As Double
        Public discount As Double
        Public discount1 As Double
        Public discount2 As Double
        Public discounttype As String
        Public up_net As Double
        Public currency As Integer
        Public membership_category_uuid As String
        Public allbranch As Integer
        Public allcategory As Integer
        Public reorder_level As Integer
        Public costtype As String
        Public effective_fr As Date
        Public effective_to As Date

        Public min_price As Double
        Public parent_priceuuid As String

        Public sales_agent_comm_entitle As Integer

        Public enable_email_alert As Integer
        Public enable_sms_alert As Integer
        Public enable_reorder_alert As Integer
        Public enable_recurrence_alert As Integer
        Public cc_email_address As String
        Public cc_phone_no As String
        Public email_template_uuid As String
        Public sms_template_uuid As String

        Public flag1 As Integer
        Public flag2 As Integer
        Public flag3 As Integer

        Public uuid1 As String
        Public uuid2 As String
        Public uuid3 As String

        Public min_qty As Double
        Public qty_change As Integer
        Public time_from As DateTime
        Public time_to As DateTime
        Public promo_time_type As String
        Public membership_fixprice As Double
        Public membership_fixprice_enable As Integer

        Public qtyto As Double
        Public effective_weekdays As String
        Public pricecode As String

    End Structure


    ''' <summary>
    ''' Reports whether an item is linked to an option group. True only when exactly one active link
    ''' row exists: a count of 0 gives False, and so does a count of 2 from duplicate links.
    ''' </summary>
    Public Function checkItemOptionsInserted(itemuuid As String, itemgroupuuid As String) As Boolean
        Dim cmd As SqlCommand = getCmd()

        cmd.Connection.Open()
        Dim sql As String = ""
        sql = "select count(igroupuuid) from item_group_item where item_groupuuid = @itemgroupuuid and itemuuid = @itemuuid and (offline != '3' or offline is null);"

        Dim rc As Integer = 0
        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@itemgroupuuid", If(itemgroupuuid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        ' COUNT always returns one row, so ExecuteScalar never yields Nothing here and the
        ' implicit conversion to Integer holds.
        rc = cmd.ExecuteScalar

        cmd.Connection.Close()
        If (rc = 1) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' True when another item, identified by a different itemuuid, already uses this itemcode.
    ''' Passing "" as itemuuid, as for an item not yet saved, checks the code against all items.
    ''' </summary>
    Public Function IsItemCodeDuplicate(itemuuid As String, itemcode As String) As Boolean
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' offline <> 3 is unknown for NULL offline, so rows with a NULL offline are not counted;
        ' this differs from the other queries in this class, which add an IS NULL test.
        cmd.CommandText = "select count(itemcode) as rec_count from inventoryitem where offline <> 3 and itemuuid <> @itemuuid and itemcode=@itemcode"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        cmd.Parameters.AddWithValue("@itemcode", If(itemcode, ""))
        Dim result As Integer = cmd.ExecuteScalar
        cmd.Connection.Close()

        Return result > 0
    End Function

    ''' <summary>
    ''' Decides whether a path is a loadable image by actually decoding it, not by its extension. A
    ''' missing file returns False without trying to load it.
    ''' </summary>
    Public Function isImageFile(imageFile As String) As Boolean
        Dim result As Boolean = False
        If IO.File.Exists(imageFile) Then
            Try
                Dim img As System.Drawing.Image = Image.FromFile(imageFile)
                ' Image.FromFile keeps the file locked until the image is disposed, so it is
                ' disposed at once after the check succeeds.
                img.Dispose()
                result = True
            Catch ex As Exception
                result = False
            End Try
        End If
        Return result
    End Function


    ''' <summary>
    ''' Returns the item's price_type_amount for the current company, or 0 when itemuuid is ""
    ''' without touching the database.
    ''' </summary>
    Public Function getPriceTypeAmount(itemuuid As String) As Double
        If itemuuid = "" Then
            Return 0
        End If

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim sql As String = "Select price_type_amount From inventoryitem i  where i.companyid=@companyid and i.itemuuid = @itemuuid;"

        cmd.CommandText = sql
        cmd.Parameters.AddWithValue("@companyid", If(WELSALIX3x.companyid, ""))
        cmd.Parameters.AddWithValue("@itemuuid", itemuuid)
        ' When no row matches, ExecuteScalar returns Nothing, which converts to 0 for a Double.
        Dim price As Double = cmd.ExecuteScalar
        cmd.Connection.Close()

        Return price
    End Function

    ''' <summary>
    ''' Holds book details attached to an item by itemuuid, with crmuuid as a second reference. year
    ''' is kept as text, not a number.
    ''' </summary>
    Structure prop_book
        Public itemuuid As String
        Public crmuuid As String
        Public author As String
        Public co_author As String
        Public publisher As String
        Public year As String
        Public language As String
        Public desc As String
        Public excerpt As String
        Public pubname As String
    End Structure

End Class
