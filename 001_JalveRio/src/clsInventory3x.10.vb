' Looks up inventory data for the point of sale and builds in-memory caches from the database. It
' resolves serial numbers and their items, finds item UUIDs by manufacturer code or item code,
' counts items by code prefix and reads book properties. The cache methods cover item codes,
' manufacturer codes, price formats, promotions, categories, images, payment types, optional group
' items and category purchase limits. Each query opens the connection from getCmd, runs its
' statements and closes it, and results are returned, stored in shared dictionaries or filled into
' named tables of sysDS. cache_itemuuid fills the dictionaries that getItemUUIDviaItemCode and
' getItemUUIDviaMfgCode search before querying, so it must run first for those fast paths to find
' anything.
Imports System.Net
Imports System.Text
Imports System.IO
Imports System.Management
Imports MySql.Data.MySqlClient
Imports ixlavel
Partial Public Class clsInventory3x

    ''' <summary>
    ''' Returns the serial text for a serial UUID. It first resolves the item through
    ''' getItemUUIDviaSerialuuid, which may itself call the remote API. It asks the remote API for
    ''' the serial only when that item has online serial control set to 1 and both the online and
    ''' internet flags are True. Otherwise, or when the reply gives no serial, it reads
    ''' inventory_barcode locally.
    ''' </summary>
    Function getSerial(ByVal serialuuid As String) As String
        Dim itemuuid As String = getItemUUIDviaSerialuuid(serialuuid)
        Dim code As String = ""
        ' AndAlso evaluates isSerialControlOnline first, so the flags are only checked when it
        ' returns 1; the inner And always evaluates both flags.
        If isSerialControlOnline(itemuuid) = 1 AndAlso (online = True And internet = True) Then
            Dim uriString As String = WELSALIXAdmin3x.varWELSALIXLink + "API/get_item_serialuuid.php"
            Dim uri As New Uri(uriString)
            ' Create a new WebRequest object to the desired URL. 
            Dim WClient As System.Net.WebRequest = System.Net.WebRequest.Create(uri)
            ' Add any POST data to the request. 
            WClient.ContentType = "application/x-www-form-urlencoded"
            ' Set the Method property of the request to POST. 
            WClient.Method = "POST"
            ' Create POST data and convert it to a byte array. 
            Dim postData As String = "key=" + WELSALIXAdmin3x.varAPIKey + "&suuid=" + serialuuid
            ' ContentLength is taken from this array, and with ASCII encoding each character of
            ' postData becomes one byte.
            Dim byteArray As Byte() = Encoding.ASCII.GetBytes(postData)
            ' Set the ContentLength property of the WebRequest. 
            WClient.ContentLength = byteArray.Length
            ' Get the request stream. 
            Dim dataStream As Stream = WClient.GetRequestStream()
            ' Write the data to the request stream. 
            dataStream.Write(byteArray, 0, byteArray.Length)
            ' Close the Stream object. 
            Try
                ' Closing the request stream ends the POST body before GetResponse is called; a
                ' failure here is shown in a message box and the method carries on.
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' Get the response. 
            Dim response As WebResponse = WClient.GetResponse()
            ' Get the stream containing content returned by the server. 
            dataStream = response.GetResponseStream()
            ' Open the stream using a StreamReader for easy access. 
            Dim reader As New StreamReader(dataStream)
            ' Read the content. 
            Dim responseFromServer As String = reader.ReadToEnd
            ' The reply is trimmed, passed through generalFile.Strip and trimmed again, then Split
            ' breaks it into records on the whole literal "(^|^)" separator.
            responseFromServer = generalFile.Strip(responseFromServer.Trim).Trim
            Dim tmp_arr As String() = Split(responseFromServer, "(^|^)")
            ' Each non-empty record is split on "~~" and field index 2 is taken as the serial, so
            ' with several records the last one wins. For example, "a~~b~~SN1(^|^)" gives records
            ' "a~~b~~SN1" and "", and code becomes "SN1".
            For Each dt As String In tmp_arr
                If dt = "" Then
                    Continue For
                End If
                ' The expiry reply stops the loop and leaves code as earlier records set it, or
                ' empty, so the local query below runs.
                If dt = "Your account expired." Then
                    MsgBox("Your online account expired, please do not use serial online.")
                    Exit For
                End If
                Dim dt_arr As String() = Split(dt, "~~")
                code = dt_arr(2)
            Next
        End If

        ' Local fallback, also reached when serial control is off or the terminal is offline. The
        ' serial UUID is bound as a parameter with Nothing replaced by "", and COALESCE turns a
        ' null serial column into "".
        If code = "" Then
            Dim cmd As SqlClient.SqlCommand = getCmd()
            cmd.Connection.Open()
            cmd.CommandText = "Select COALESCE(serial,'') From inventory_barcode where companyid=" + companyid + " and serialuuid=@serialuuid"
            cmd.Parameters.AddWithValue("@serialuuid", If(serialuuid, ""))
            ' When no row matches, ExecuteScalar returns Nothing, so the function can return
            ' Nothing instead of an empty string.
            code = cmd.ExecuteScalar
            cmd.Connection.Close()
        End If
        getSerial = code
    End Function

    ''' <summary>
    ''' Counts items whose manufacturer code starts with mfgCode, that are not Inactive, and that
    ''' have a price row for this location or for all branches. The inner query groups by itemuuid
    ''' so that each item yields one row however many price rows it has, and the outer count counts
    ''' those rows. For example, prefix "AB" matching items "AB1" and "ABX" with three price rows
    ''' between them gives 2.
    ''' </summary>
    Function getItemCountviaMfgCode(ByVal mfgCode As String) As Integer
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select count(*) from (Select count(i.itemuuid) as itemcount From inventoryitem i, itemprice ip where i.itemuuid = ip.itemuuid and i.companyid=" + companyid + " and mfgcode like @mfgcode and (i.status <> 'Inactive' or i.status is null) and (ip.locuuid='" + WELSALIX3x.locuuid + "' or ip.allbranch = '1') group by i.itemuuid) a;"
        ' Appending % makes LIKE a prefix match, and a Nothing code becomes "%", which matches
        ' every code.
        cmd.Parameters.AddWithValue("@mfgcode", If(mfgCode, "") + "%")
        Dim count As Integer = 0

        ' Any query error is swallowed and the count stays 0.
        Try
            count = cmd.ExecuteScalar
        Catch ex As Exception

        End Try


        cmd.Connection.Close()
        getItemCountviaMfgCode = count
    End Function

    ''' <summary>
    ''' Searches the cached dic_itemuuid_mfgcode first, comparing lower-cased values, and returns
    ''' the first matching key. Only when the cache has no match does it query the database with an
    ''' equality test on mfgcode.
    ''' </summary>
    Function getItemUUIDviaMfgCode(ByVal mfgCode As String) As String
        For Each dr As KeyValuePair(Of String, String) In dic_itemuuid_mfgcode
            If dr.Value.ToLower = mfgCode.ToLower Then
                Return dr.Key
            End If
        Next
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' Unlike the count query, this has no status filter, and ExecuteScalar takes only the
        ' first column of the first row, so one item UUID is returned even if several rows match.
        cmd.CommandText = "Select i.itemuuid From inventoryitem i, itemprice ip where i.itemuuid = ip.itemuuid and i.companyid=" + companyid + " and mfgcode=@mfgcode and (locuuid = '" + WELSALIX3x.locuuid + "' or allbranch = '1');"
        cmd.Parameters.AddWithValue("@mfgcode", If(mfgCode, ""))
        Dim value As String = ""
        ' An exception leaves value as "", while a query with no matching row yields Nothing.
        Try
            value = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        Return value
    End Function

    ''' <summary>
    ''' Maps itemuuid concatenated with priceuuid to the payment type id of each price row. Rows
    ''' with a null payment type, the excluded type values or offline marked 3 are dropped. Grouping
    ''' by priceuuid gives one row per price, and max() picks a single itemuuid for each. The value
    ''' is stored as Integer, so payment_type_id must convert to a number.
    ''' </summary>
    Function cache_itemuuid_priceuuid_payment_type() As Dictionary(Of String, Integer)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select max(P.itemuuid) as itemuuid, max(P.priceuuid) as priceuuid, max(COALESCE(P.payment_type_id,0)) as payment_type_id from itemprice P where P.payment_type_id IS NOT NULL  AND (P.payment_type_id != '' or NOT P.payment_type_id is null) AND P.payment_type_id != '11' AND P.payment_type_id != '0' and (P.offline != '3' or P.offline is null) group by P.priceuuid"
        Dim dt_itemuuid_priceuuid_payment_type As New Dictionary(Of String, Integer)
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        While dr.Read
            ' The key has no separator: itemuuid "I1" with priceuuid "P1" gives "I1P1", and Add
            ' throws if the same key comes back twice.
            dt_itemuuid_priceuuid_payment_type.Add(dr.Item("itemuuid") & dr.Item("priceuuid"), dr.Item("payment_type_id"))
        End While
        dr.Close()

        cmd.Connection.Close()
        Return dt_itemuuid_priceuuid_payment_type
    End Function
    ''' <summary>
    ''' Maps each itemuuid to the number of optional item_group_item rows for that item, counting
    ''' only rows where neither the link nor its group is marked offline 3 and the group uuid is not
    ''' empty. A null itemuuid is keyed as "".
    ''' </summary>
    Function cache_itemuuid_group_option() As Dictionary(Of String, Integer)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select coalesce(max(gi.itemuuid), '') as itemuuid, Count(COALESCE(gi.itemuuid,'0')) As cnt From item_group_item gi Left Join item_group i On gi.item_groupuuid = i.itemgroupuuid where (gi.offline !=3 or gi.offline is null) and (i.offline !=3 or i.offline is null) and gi.optional=1 and gi.item_groupuuid != '' group by gi.itemuuid"
        Dim dt_itemuuid_optional_count As New Dictionary(Of String, Integer)
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        While dr.Read
            dt_itemuuid_optional_count.Add(dr.Item("itemuuid"), dr.Item("cnt"))
        End While
        dr.Close()

        cmd.Connection.Close()
        Return dt_itemuuid_optional_count
    End Function


    ''' <summary>
    ''' Loads per-item counts of promotion price rows for this company and location into the sysDS
    ''' table "dic_itemuuid_promot_count" instead of returning them. A row counts when both
    ''' effective dates are set with years after 2010, and now falls either inside the date range or
    ''' inside a set time-of-day range. Items with pos_sequence '-2' are excluded, and only min_qty
    ''' of -1, 0 or null is allowed. Unlike cache_catuuid, the existing table is not removed first,
    ''' so repeated calls fill into the same table.
    ''' </summary>
    Sub cache_itemuuid_promo_count()
        ' Now is formatted to match CONVERT style 20 for dates and style 108 for times, so string
        ' comparison orders like time. For example, time_from '09:00:00', time_to '17:00:00' and
        ' now '12:30:00' satisfy both comparisons.
        Dim query As String = "Select max(p.itemuuid) as itemuuid, count(P.itemuuid) as cnt From itemprice P Left Join inventoryitem J On P.itemuuid = J.itemuuid Where P.companyid = " + WELSALIX3x.companyid + " AND (not P.effective_fr is null AND not P.effective_to is null)  and (DATEPART(year, P.effective_fr) > '2010' and DATEPART(year, P.effective_to) > '2010')  And (P.locuuid = '" + WELSALIX3x.locuuid + "' or P.allbranch=1)  and " _
         + " (   (CONVERT(nvarchar(50), COALESCE(P.effective_fr,'" + DateTime.Now().ToString("yyyy-MM-dd HH:mm:ss") + "'), 20)<= '" + DateTime.Now().ToString("yyyy-MM-dd HH:mm:ss") + "' and CONVERT(nvarchar(50), COALESCE(P.effective_to,'" + DateTime.Now().ToString("yyyy-MM-dd HH:mm:ss") + "'), 20) >='" + DateTime.Now().ToString("yyyy-MM-dd HH:mm:ss") + "')  or (CONVERT(nvarchar(50), COALESCE(p.time_from,'" + DateTime.Now().ToString("HH:mm:ss") + "'), 108)<= '" + DateTime.Now().ToString("HH:mm:ss") + "'   and CONVERT(nvarchar(50), COALESCE(p.time_to,'" + DateTime.Now().ToString("HH:mm:ss") + "'), 108)>= '" + DateTime.Now().ToString("HH:mm:ss") + "' and p.time_to is not null) ) and J.pos_sequence !='-2' and (P.offline !=3 or P.offline='' or P.offline is null) and (min_qty = -1 or min_qty = 0 or min_qty is null) group by p.itemuuid;"
        ' Each query string here goes through tsql_mysql.t_my_select before it is run.
        query = tsql_mysql.t_my_select(query)
        Dim adp As SqlClient.SqlDataAdapter = getAdp(query)
        adp.Fill(sysDS, "dic_itemuuid_promot_count")
    End Sub
    ''' <summary>
    ''' Rebuilds the sysDS table "dic_catuuid_btn" with the categories shown on the POS for this
    ''' company, branch and terminal, ordered by sequence and then name. Categories must be
    ''' displayable, not online-only, not offline and not deleted after 2012, and must be linked
    ''' either to all branches or to the current branch.
    ''' </summary>
    Sub cache_catuuid()
        Dim query As String = ""
        ' With auto-hide on, itemcount is the number of items priced at this location, and only
        ' categories with items or child categories are kept.
        If WELSALIXAdmin3x.varAutoHideEmptyCategory = True Then
            query = "Select c.category,c.categoryuuid, coalesce(ic.itemcount,0) as itemcount, coalesce(pc.parent_count,0) as parent_count, c.disable, c.colour, coalesce(c.category_image, '') as category_image, COALESCE((c.pickupdt_enable),0) as pickupdt_enable, COALESCE((c.pickupdt_day),'') as pickupdt_day, COALESCE((c.pickupdt_time),'') as pickupdt_time," _
            + " COALESCE((c.warranty_enable),0) as warranty_enable, COALESCE((c.warranty_day),'') as warranty_day, COALESCE((c.warranty_time),'') as warranty_time, COALESCE((c.service_enable),0) as service_enable, COALESCE((c.service_day),'') as service_day, COALESCE((c.service_time),'') as service_time, c.discount_enabled, c.parent_catuuid, coalesce(c.disable, 0) as disable, coalesce(c.terminal_no_cat, '') as terminal_no_cat," _
            + " c.discount, c.discount_type, c.discount_time_type_cat, c.discount_time_from_cat, c.discount_time_to_cat From itemcategory c" _
            + " LEFT JOIN (" _
            + "    SELECT count(i.itemuuid) as itemcount, i.categoryuuid FROM inventoryitem i left join itemprice p on p.itemuuid = i.itemuuid" _
            + "    where (p.locuuid = '" & WELSALIX3x.locuuid & "' or p.allbranch=1) group by i.categoryuuid" _
            + ") AS ic ON ic.categoryuuid = c.categoryuuid" _
            + " LEFT JOIN (" _
            + "   SELECT count(cat.categoryuuid) as parent_count, parent_catuuid FROM itemcategory cat group by parent_catuuid" _
            + ") AS pc ON pc.parent_catuuid = c.categoryuuid " _
             + "   left join (select count(branchuuid) as branchcount, categoryuuid as categoryuuid from itemcategory_branch where " _
            + "   branchuuid = '" & WELSALIX3x.currentBranchUUID & "' and (offline <> '3' or offline is null) group by categoryuuid ) as ib on ib.categoryuuid = c.categoryuuid " _
            + "   Where (c.online_only = 0 or c.online_only is null) and (c.datedelete is null or c.datedelete ='' or datepart(year, c.datedelete) < 2012) " _
            + "   and c.pos_display=1 and c.companyid=" + WELSALIX3x.companyid + " and (c.offline!=3 or c.offline ='' or c.offline is null ) and (itemcount >0 or parent_count>0) " _
            + "   and (category_all_branch = '1' or branchcount > 0) " _
            + "and  (terminal_no_cat = '' or terminal_no_cat is null or terminal_no_cat like '%," + WELSALIXAdmin3x.varTerminalNo.ToString + ",%') order by c.sequence, c.category"
        Else
            ' Without auto-hide, itemcount is fixed at 1 and empty categories stay, but blank
            ' category names are excluded. terminal_no_cat is matched with like '%,N,%', so the
            ' list needs commas on both sides: ",3,5," matches terminal 3.
            query = "Select c.category,c.categoryuuid, 1 as itemcount, coalesce(pc.parent_count,0) as parent_count, c.disable, c.colour, coalesce(c.category_image, '') as category_image, COALESCE((c.pickupdt_enable),0) as pickupdt_enable, COALESCE((c.pickupdt_day),'') as pickupdt_day, COALESCE((c.pickupdt_time),'') as pickupdt_time," _
            + " COALESCE((c.warranty_enable),0) as warranty_enable, COALESCE((c.warranty_day),'') as warranty_day, COALESCE((c.warranty_time),'') as warranty_time, COALESCE((c.service_enable),0)  as service_enable, COALESCE((c.service_day),'') as service_day, COALESCE((c.service_time),'') as service_time, c.discount_enabled, c.parent_catuuid, coalesce(c.disable, 0) as disable, coalesce(c.terminal_no_cat, '') as terminal_no_cat," _
            + " c.discount, c.discount_type, c.discount_time_type_cat, c.discount_time_from_cat, c.discount_time_to_cat From itemcategory c" _
            + " LEFT JOIN (" _
            + "   SELECT count(cat.categoryuuid) as parent_count, parent_catuuid FROM itemcategory cat group by parent_catuuid" _
            + ") AS pc ON pc.parent_catuuid = c.categoryuuid " _
             + "   left join (select count(branchuuid) as branchcount, categoryuuid as categoryuuid from itemcategory_branch where " _
            + "branchuuid = '" & WELSALIX3x.currentBranchUUID & "'    and (offline <> '3' or offline is null) group by categoryuuid ) as ib on ib.categoryuuid = c.categoryuuid" _
            + " Where (c.online_only = 0 or c.online_only is null) and (c.datedelete is null or c.datedelete ='' or datepart(year, c.datedelete) < 2012) and  c.pos_display=1 and c.companyid=" + WELSALIX3x.companyid + " and (c.offline!=3 or c.offline ='' or c.offline is null ) and c.category!='' and (category_all_branch = '1' or branchcount > 0) " _
            + "and (terminal_no_cat = '' or terminal_no_cat is null or terminal_no_cat like '%," + WELSALIXAdmin3x.varTerminalNo.ToString + ",%') order by c.sequence, c.category"
        End If
        query = tsql_mysql.t_my_select(query)
        Dim adp_catuuid_btn As SqlClient.SqlDataAdapter = getAdp(query)
        ' The old table is removed so that Fill builds a fresh one instead of merging into stale
        ' rows; when no such table exists, Item returns Nothing and CanRemove returns False.
        If sysDS.Tables.CanRemove(sysDS.Tables.Item("dic_catuuid_btn")) Then
            sysDS.Tables.Remove("dic_catuuid_btn")
        End If
        adp_catuuid_btn.Fill(sysDS, "dic_catuuid_btn")
    End Sub
    ''' <summary>
    ''' Maps item UUIDs to image paths only when button images are enabled; otherwise it returns an
    ''' empty dictionary. Only items with a non-empty image path are included.
    ''' </summary>
    Function cache_itemuuid_imgloc() As Dictionary(Of String, String)
        Dim dic_itemuuid_imgloc As New Dictionary(Of String, String)
        If WELSALIXAdmin3x.varButtonImage = True Then
            Dim cmd_itemuuid_imgloc As SqlClient.SqlCommand = getCmd()
            cmd_itemuuid_imgloc.Connection.Open()
            Dim query As String = "Select itemuuid, COALESCE(inv_imagepath,'') as inv_imagepath from inventoryitem where inv_imagepath <> '';"
            cmd_itemuuid_imgloc.CommandText = query
            Dim dr_itemuuid_imgloc As SqlClient.SqlDataReader = cmd_itemuuid_imgloc.ExecuteReader
            While dr_itemuuid_imgloc.Read
                dic_itemuuid_imgloc.Add(dr_itemuuid_imgloc.Item("itemuuid"), dr_itemuuid_imgloc.Item("inv_imagepath"))
            End While
            dr_itemuuid_imgloc.Close()
            cmd_itemuuid_imgloc.Connection.Close()
        End If
        Return dic_itemuuid_imgloc
    End Function


    ''' <summary>
    ''' Refreshes three shared dictionaries over one open connection, with a 600-second timeout for
    ''' the large reads. Each reader is closed before the next ExecuteReader, because SqlClient
    ''' allows only one open reader per connection unless multiple active result sets are enabled.
    ''' </summary>
    Sub cache_itemuuid()
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandTimeout = 600

        Dim dr_itemuuid As SqlClient.SqlDataReader
        Dim dr_mfgcode As SqlClient.SqlDataReader
        Dim dr_price_format As SqlClient.SqlDataReader

        ' Active items priced at this location or for all branches. Grouping by itemuuid collapses
        ' several price rows into one, so Add sees each item only once.
        cmd.CommandText = "Select max(i.itemuuid) as itemuuid, max(itemcode) as itemcode From inventoryitem i, itemprice ip where i.itemuuid = ip.itemuuid and i.companyid='" + companyid + "' and (locuuid='" & WELSALIX3x.locuuid & "' or allbranch = 1) and i.status = 'Active' group by i.itemuuid;"
        dr_itemuuid = cmd.ExecuteReader
        ' Clearing before refilling makes repeated calls replace the contents instead of failing
        ' on duplicate keys.
        dic_itemuuid_itemcode.Clear()
        While dr_itemuuid.Read
            dic_itemuuid_itemcode.Add(dr_itemuuid.Item("itemuuid"), dr_itemuuid.Item("itemcode"))
        End While
        dr_itemuuid.Close()

        cmd.CommandText = "Select max(i.itemuuid) as itemuuid, max(mfgcode) as mfgcode From inventoryitem i, itemprice ip where i.itemuuid = ip.itemuuid and i.companyid='" + companyid + "' and (locuuid='" & WELSALIX3x.locuuid & "' or allbranch = 1) and i.status = 'Active' group by i.itemuuid;"
        dr_mfgcode = cmd.ExecuteReader
        dic_itemuuid_mfgcode.Clear()
        While dr_mfgcode.Read
            ' Items with an empty manufacturer code are skipped, so an empty code never matches in
            ' the cache and getItemUUIDviaMfgCode goes to the database.
            If dr_mfgcode.Item("mfgcode").ToString <> "" Then
                dic_itemuuid_mfgcode.Add(dr_mfgcode.Item("itemuuid"), dr_mfgcode.Item("mfgcode"))
            End If
        End While
        dr_mfgcode.Close()

        ' Price format for every item of the company regardless of location or status, taking the
        ' smallest qty and the smallest min_qty (null only when all are null, then 0) over price
        ' rows not marked offline 3. For example, rows with qty 1 and 6 and min_qty null and 2
        ' give defaultqty 1 and min_qty 2.
        cmd.CommandText = "Select itemuuid, coalesce(min(min_qty), 0) as min_qty, min(qty) as qty from itemprice where companyid='" + companyid + "' and (offline is null or offline <> 3) group by itemuuid"
        dr_price_format = cmd.ExecuteReader
        dic_itemuuid_price_format.Clear()
        While dr_price_format.Read
            Dim htb_price_format As New Hashtable
            htb_price_format.Add("defaultqty", dr_price_format.Item("qty"))
            htb_price_format.Add("min_qty", dr_price_format.Item("min_qty"))
            dic_itemuuid_price_format.Add(dr_price_format.Item("itemuuid"), htb_price_format)
        End While
        dr_price_format.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Maps category UUIDs to purchase limits for categories whose limit is above -1, that are not
    ''' offline and whose delete year is before 2010. Val turns the limit text into a Double and
    ''' gives 0 for text that does not start with a number.
    ''' </summary>
    Function cache_categoryuuid_purchase_limit() As Dictionary(Of String, Double)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "select categoryuuid, purchase_limit from itemcategory where purchase_limit > '-1' and (offline is null or offline != '3') and datepart(year, datedelete) < '2010';"
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        Dim dic_catuuid_purchase_limit As New Dictionary(Of String, Double)
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        While dr.Read
            dic_catuuid_purchase_limit.Add(dr.Item("categoryuuid"), Val(dr.Item("purchase_limit").ToString))
        End While
        dr.Close()
        cmd.Connection.Close()
        Return dic_catuuid_purchase_limit
    End Function
    ''' <summary>
    ''' Checks the cached dic_itemuuid_itemcode with an exact, case-sensitive comparison first, then
    ''' queries inventoryitem by item code with the value passed through qualifySQL.
    ''' </summary>
    Function getItemUUIDviaItemCode(ByVal itemcode As String) As String
        For Each dr As KeyValuePair(Of String, String) In dic_itemuuid_itemcode
            If dr.Value = itemcode Then
                Return dr.Key
            End If
        Next


        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select itemuuid From inventoryitem where companyid=" + companyid + " and itemcode='" + qualifySQL(itemcode) + "'"
        Dim itemuuid As String = ""
        Try
            itemuuid = cmd.ExecuteScalar
        Catch ex As Exception

        End Try
        cmd.Connection.Close()
        ' A missing row gives Nothing and a null column gives DBNull; both become "", so callers
        ' always receive a string.
        If IsDBNull(itemuuid) Or itemuuid Is Nothing Then
            itemuuid = ""
        End If
        Return itemuuid
    End Function
    ''' <summary>
    ''' Reads the item UUID for a serial UUID from inventory_barcode first. VB treats Nothing as
    ''' equal to "", so the remote API is called both when no row exists and when the stored
    ''' itemuuid is empty, and only when the online and internet flags are both True.
    ''' </summary>
    Function getItemUUIDviaSerialuuid(ByVal serialuuid As String) As String
        Dim value As String = ""
        Dim url As String = ""
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select COALESCE(itemuuid,'') From inventory_barcode where companyid=" + companyid + " and serialuuid=@serialuuid"
        cmd.Parameters.AddWithValue("@serialuuid", If(serialuuid, ""))
        value = cmd.ExecuteScalar
        cmd.Connection.Close()
        If value = "" AndAlso (online = True And internet = True) Then
            Dim uriString As String = WELSALIXAdmin3x.varWELSALIXLink + "API/get_item_serialuuid.php"
            Dim uri As New Uri(uriString)
            ' Create a new WebRequest object to the desired URL. 
            Dim WClient As System.Net.WebRequest = System.Net.WebRequest.Create(uri)
            ' Add any POST data to the request. 
            WClient.ContentType = "application/x-www-form-urlencoded"
            ' Set the Method property of the request to POST. 
            WClient.Method = "POST"
            ' Create POST data and convert it to a byte array. 
            Dim postData As String = "key=" + WELSALIXAdmin3x.varAPIKey + "&suuid=" + serialuuid
            Dim byteArray As Byte() = Encoding.ASCII.GetBytes(postData)
            ' Set the ContentLength property of the WebRequest. 
            WClient.ContentLength = byteArray.Length
            ' Get the request stream. 
            Dim dataStream As Stream = WClient.GetRequestStream()
            ' Write the data to the request stream. 
            dataStream.Write(byteArray, 0, byteArray.Length)
            ' Close the Stream object. 
            Try
                dataStream.Close()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' Get the response. 
            Dim response As WebResponse = WClient.GetResponse()
            ' Get the stream containing content returned by the server. 
            dataStream = response.GetResponseStream()
            ' Open the stream using a StreamReader for easy access. 
            Dim reader As New StreamReader(dataStream)
            ' Read the content. 
            Dim responseFromServer As String = reader.ReadToEnd
            responseFromServer = generalFile.Strip(responseFromServer.Trim).Trim
            Dim tmp_arr As String() = Split(responseFromServer, "(^|^)")
            For Each dt As String In tmp_arr
                If dt = "" Then
                    Continue For
                End If
                If dt = "Your account expired." Then
                    MsgBox("Your online account expired, please do not use serial online.")
                    Exit For
                End If
                Dim dt_arr As String() = Split(dt, "~~")
                ' This uses the same reply format as getSerial, but takes field index 1 as the
                ' item UUID; with several records the last one wins.
                value = dt_arr(1)
            Next
        End If
        getItemUUIDviaSerialuuid = value
    End Function



    ''' <summary>
    ''' Reads the book properties of one item, joined to the publisher name. The column names
    ''' contain parentheses, so the SQL brackets them and they are read back by their plain names.
    ''' Only the first row is used, and with no row a new prop_book is returned with its default
    ''' fields. Errors while copying are swallowed.
    ''' </summary>
    Function getPropBook(ByVal itemuuid As String) As prop_book
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select inventoryproperties_book.companyid, itemuuid, " _
       + "[(NOR)Author], [(NOR)Co_Author], [(UID)Publisher], [(NUM)Year],[(ENM)Language], [(NOR)Desc], [(NOR)Excerpt], pubname From inventoryproperties_book left join publisher p on p.pubuuid = [(UID)Publisher] where inventoryproperties_book.companyid=" + WELSALIX3x.companyid + " and itemuuid='" + qualifySQL(itemuuid) + "'"
        Dim dt As New DataTable
        cmd.CommandText = tsql_mysql.t_my_select(cmd.CommandText)
        Dim adp As SqlClient.SqlDataAdapter = getAdp(cmd.CommandText)
        adp.Fill(dt)
        Dim output As New prop_book
        Try
            If dt.Rows.Count > 0 Then
                output.itemuuid = dt.Rows(0).Item("itemuuid").ToString
                output.author = dt.Rows(0).Item("(NOR)Author").ToString
                output.co_author = dt.Rows(0).Item("(NOR)Co_Author").ToString
                output.publisher = dt.Rows(0).Item("(UID)Publisher").ToString
                ' Year is assigned without ToString, so it relies on implicit conversion to the
                ' field's type; if that throws, the Catch leaves language, desc, excerpt and
                ' pubname unset.
                output.year = dt.Rows(0).Item("(NUM)Year")
                output.language = dt.Rows(0).Item("(ENM)Language").ToString
                output.desc = dt.Rows(0).Item("(NOR)Desc").ToString
                output.excerpt = dt.Rows(0).Item("(NOR)Excerpt").ToString
                output.pubname = dt.Rows(0).Item("pubname").ToString
            End If
        Catch ex As Exception
        End Try
        cmd.Connection.Close()
        getPropBook = output
    End Function
End Class
