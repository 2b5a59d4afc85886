' Serves a company's unit, category, option-group and item-type lists from SQL Server, and adds or
' updates item categories. Each list reader opens a command from getCmd, reads rows, joins a row's
' fields with "~~" and joins the rows with "(^v^)", so the caller gets one string to split.
' addCategory and updateCategory first turn the incoming string array into a category through
' category_dll. They return a message string on a conversion error, an expired account or a broken
' parent or name rule, then write the row and start AutoSyncAllImages on a new thread.
' WELSALIX3x.companyid scopes the unit, category and item-type queries.
Imports System.Net.Sockets
Imports System.Threading
Imports System.Management
Imports System.Web.HttpUtility
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports ixlavel.tsql_mysql
Imports ixlavel.pos_cls
Imports ixlavel.itemcategory_alias3x_cls

Partial Public Class clsTcpAPI3x
    ''' <summary>
    ''' Builds "uuid~~name" pairs of the company's units in unit-name order, leaving out rows whose
    ''' datedelete holds a later value. Two units A and B give "idA~~A(^v^)idB~~B", and no rows give
    ''' "". On a query failure the exception message is returned in place of the list, so a caller
    ''' cannot tell it apart from data by type.
    ''' </summary>
    Public Function getUnit() As String
        Dim cmd As SqlCommand = getCmd()
        ' The connection is opened outside the Try, so a failure to connect reaches the caller as
        ' an exception instead of a returned message.
        cmd.Connection.Open()
        Dim output As String = ""
        Try
            cmd.CommandText = "SELECT unitname,unituuid FROM unit WHERE companyid=" & WELSALIX3x.companyid & " AND (datedelete ='' or datedelete is null or datedelete < '2000-01-01 00:00:00')ORDER BY unitname"
            Dim reader As SqlDataReader = cmd.ExecuteReader()
            While reader.Read()
                Dim tmp As String = reader("unituuid").ToString() & "~~" & reader("unitname").ToString()
                ' The first row is taken as is, so the separator sits only between rows and never
                ' at the start or end.
                If output = "" Then
                    output = tmp
                Else
                    output = output & "(^v^)" & tmp
                End If
            End While
            reader.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            cmd.Connection.Close()
            Return ex.Message
        End Try
        Return output
    End Function


    ''' <summary>
    ''' Lists the company's display categories as "category_uuid~~category_desc" pairs sorted by
    ''' description, leaving out rows whose offline is 3.
    ''' </summary>
    Public Function getCategory() As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        Dim output As String = ""
        Try
            ' category_desc is converted to nvarchar(200) because the outer query sorts on it. The
            ' derived table is named category_display so the outer ORDER BY can see the alias.
            cmd.CommandText = "select * from (select category_uuid, CONVERT(nvarchar(200),category_desc) as category_desc from category_display where companyid = '" & WELSALIX3x.companyid & "' and (offline != '3' or offline is null)) category_display order by category_desc;"
            ' The SQL text is rewritten by t_my_select before it runs, so any change to the query
            ' must still suit that rewrite.
            cmd.CommandText = t_my_select(cmd.CommandText)

            Dim reader As SqlDataReader = cmd.ExecuteReader()
            While reader.Read()
                Dim tmp As String = reader("category_uuid").ToString() & "~~" & reader("category_desc").ToString()
                If output = "" Then
                    output = tmp
                Else
                    output = output & "(^v^)" & tmp
                End If
            End While
            reader.Close()
            cmd.Connection.Close()

        Catch ex As Exception
            cmd.Connection.Close()
            ' A failure shows a message box and then returns whatever rows were joined before the
            ' error, which may be an empty or partial list.
            MsgBox(ex.Message)
        End Try
        Return output
    End Function

    ''' <summary>
    ''' Returns "True" on success. Otherwise it returns the conversion message, an expiry or
    ''' duplicate-name message, or the full exception text. The order matters: nothing touches the
    ''' database until the string array has converted and the account is not expired.
    ''' </summary>
    Public Function addCategory(categoryString() As String) As String
        Dim category As ixlavel.Category.category
        Dim tmp = category_dll.convertStringToCategory(categoryString, category)
        If tmp <> "" Then
            Return tmp
        End If
        If expired = True Then
            Return "Your online account may be expired"
        End If
        ' A name counts as taken only under the same parent_catuuid, so the same name may sit
        ' under different parents.
        Dim selectResult As Boolean = category_dll.selectCategoryName(qualifySQL(category.category), category.parent_catuuid)

        If selectResult Then
            Return "Category name existed"
        End If

        ' The uuid is made here, not by the database, because clearTempDB below needs it right
        ' after the insert.
        Dim categoryGuid As Guid = Guid.NewGuid()
        category.categoryuuid = categoryGuid.ToString()
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' New rows are written with pos_display 1 and offline 1, and the company id is taken from
        ' WELSALIX3x.
        cmd.CommandText = "INSERT into itemcategory (categoryuuid, category, pickupdt_enable, pickupdt_day, warranty_enable, warranty_day, service_enable, service_day, description, instruction, pos_display, parent_catuuid,offline,companyid,disable,voucher,voucher_minimum_usage, cust_prepaid,discount,discount_type,discount_enabled,tax_value,tax_type,tax_enable,batch,sequence,colour,category_all_branch,category_image,level,purchase_limit) values ('" & category.categoryuuid & "',N'" & qualifySQL(category.category) & "', @pickupdt_enable, @pickupdt_day, @warranty_enable, @warranty_day,  @service_enable, @service_day, '" & qualifySQL(category.description) & "', @instruction, 1, @parent_catuuid, " & "1,'" & WELSALIX3x.companyid & "',@disable, @voucher, @voucher_minimum_usage, @cust_prepaid, @discount, @discount_type, @discount_enabled, @tax_value, @tax_type, @tax_enable,@batch, @sequence, @colour,@category_all_branch,@category_image,@level,@purchase_limit)"
        cmd.Parameters.AddWithValue("@pickupdt_enable", categoryFieldText(category.pickupdt_enable))
        cmd.Parameters.AddWithValue("@pickupdt_day", categoryFieldText(category.pickupdt_day))
        cmd.Parameters.AddWithValue("@warranty_enable", categoryFieldText(category.warranty_enable))
        cmd.Parameters.AddWithValue("@warranty_day", categoryFieldText(category.warranty_day))
        cmd.Parameters.AddWithValue("@service_enable", categoryFieldText(category.service_enable))
        cmd.Parameters.AddWithValue("@service_day", categoryFieldText(category.service_day))
        cmd.Parameters.AddWithValue("@disable", categoryFieldText(category.disable))
        cmd.Parameters.AddWithValue("@voucher", categoryFieldText(category.voucher))
        cmd.Parameters.AddWithValue("@voucher_minimum_usage", categoryFieldText(category.voucher_minimum_usage))
        cmd.Parameters.AddWithValue("@cust_prepaid", categoryFieldText(category.cust_prepaid))
        cmd.Parameters.AddWithValue("@discount", categoryFieldText(category.discount))
        cmd.Parameters.AddWithValue("@discount_enabled", categoryFieldText(category.discount_enabled))
        cmd.Parameters.AddWithValue("@tax_value", categoryFieldText(category.tax_value))
        cmd.Parameters.AddWithValue("@tax_enable", categoryFieldText(category.tax_enable))
        cmd.Parameters.AddWithValue("@sequence", categoryFieldText(category.sequence))
        cmd.Parameters.AddWithValue("@category_all_branch", categoryFieldText(category.category_all_branch))
        cmd.Parameters.AddWithValue("@level", categoryFieldText(category.level))
        cmd.Parameters.AddWithValue("@purchase_limit", categoryFieldText(category.purchase_limit))
        ' If(x, "") turns a Nothing text field into an empty string, so the parameter always
        ' carries a value.
        cmd.Parameters.AddWithValue("@instruction", If(category.instruction, ""))
        cmd.Parameters.AddWithValue("@parent_catuuid", If(category.parent_catuuid, ""))
        cmd.Parameters.AddWithValue("@discount_type", If(category.discount_type, ""))
        cmd.Parameters.AddWithValue("@tax_type", If(category.tax_type, ""))
        cmd.Parameters.AddWithValue("@batch", If(category.batch, ""))
        cmd.Parameters.AddWithValue("@colour", If(category.colour, ""))
        cmd.Parameters.AddWithValue("@category_image", If(category.category_image, ""))
        Try
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
            ' clearTempDB and the image sync run only after the insert succeeds; a failed insert
            ' goes to the Catch and leaves them untouched.
            category_dll.clearTempDB(category.categoryuuid)
            ' The image sync runs on its own thread, so the call returns "True" without waiting
            ' for it to finish.
            Dim newThread As New Thread(AddressOf AutoSyncAllImages)
            newThread.Start()
            Return "True"
        Catch ex As Exception
            cmd.Connection.Close()
            Return ex.ToString()
        End Try

    End Function

    ''' <summary>
    ''' Validates in a fixed order: string conversion, account expiry, parent in this branch, parent
    ''' not below this category, parent not itself, then name uniqueness. The first failing rule's
    ''' message is returned. On success it returns "Category updated.", and errors from the update
    ''' itself propagate to the caller.
    ''' </summary>
    Public Function updateCategory(categoryString() As String, ByVal oldCategoryName As String) As String
        Dim category As ixlavel.Category.category
        Dim tmp = category_dll.convertStringToCategory(categoryString, category)
        If tmp <> "" Then
            Return tmp
        End If
        If expired = True Then
            Return "Your online account may be expired"
        End If

        If category.parent_catuuid <> "" Then
            ' The parent must be a key of pos_cls.dic_cateuuid_uuid_all. That dictionary is also
            ' read just below for the level, so this check keeps the Item lookup from failing.
            If pos_cls.dic_cateuuid_uuid_all.ContainsKey(category.parent_catuuid) = False Then
                Return "You are unable to assign parent category that not belong to this branch. "
            End If
        End If

        ' A category with no parent stays at level 1.
        Dim level As Double = 1
        If category.parent_catuuid <> "" Then
            Dim str_uuid As String = pos_cls.dic_cateuuid_uuid_all.Item(category.parent_catuuid)
            Dim lvl() As String = str_uuid.Split("|")
            ' The level counts the comma-separated entries before the first "|" in the parent's
            ' dictionary value, plus one. For example, "a,b|x" gives "a,b", two entries, so level
            ' 3. An empty first part still yields one entry, so level 2.
            level = lvl(0).Split(",").Length + 1

            Dim CategoryRecurruuid As String = inventory3x_cls.getCategoryRecurruuid(category.parent_catuuid, "")
            ' The parent's own uuid is removed from the returned string, so that only the
            ' remaining uuids are searched for this category. A match means the chosen parent sits
            ' below this category, which would make a loop.
            CategoryRecurruuid = CategoryRecurruuid.Replace(category.parent_catuuid, "")
            If CategoryRecurruuid.Contains(category.categoryuuid) Then
                Return "Selected parent category is a subcategory of this category"
            End If
        End If


        If category.categoryuuid = category.parent_catuuid Then
            Return "Parent category should not be itself"
        End If

        ' The duplicate check runs only when the name has changed, so saving a category under its
        ' own unchanged name is not rejected as existing.
        If category.category <> oldCategoryName And category_dll.selectCategoryName(qualifySQL(category.category), category.parent_catuuid) Then
            Return "Category name existed"
        End If
        ' Each flag is 1 when the incoming value is -1 and 0 otherwise. Several are declared As
        ' String, so they hold the text "0" or "1" when built into the SQL.
        Dim pickupdt_enable As String = CInt(0)
        If category.pickupdt_enable = -1 Then
            pickupdt_enable = CInt(1)
        End If
        Dim warranty_enable As String = CInt(0)
        If category.warranty_enable = -1 Then
            warranty_enable = CInt(1)
        End If
        Dim service_enable As String = CInt(0)
        If category.service_enable = -1 Then
            service_enable = CInt(1)
        End If
        Dim disable As String = CInt(0)
        If category.disable = -1 Then
            disable = CInt(1)
        End If

        Dim voucher As String = CInt(0)
        If category.voucher = -1 Then
            voucher = CInt(1)
        End If

        Dim cust_prepaid As String = CInt(0)
        If category.cust_prepaid = -1 Then
            cust_prepaid = CInt(1)
        End If

        Dim discount_enabled As Integer = 0
        If category.discount_enabled = -1 Then
            discount_enabled = 1
        End If

        Dim tax_enable As Integer = 0
        If category.tax_enable = -1 Then
            tax_enable = 1
        End If
        Dim category_all_branch As Integer = 0
        If category.category_all_branch = -1 Then
            category_all_branch = 1
        End If

        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The update sets offline to 2 and stores the level worked out above as text. The row is
        ' matched by the categoryuuid parameter.
        cmd.CommandText = "update itemcategory set category=N'" & qualifySQL(category.category) & "', pickupdt_enable=" & pickupdt_enable & ", pickupdt_day = @pickupdt_day, warranty_enable='" & warranty_enable & "', warranty_day=@warranty_day, service_enable='" & service_enable & "', service_day=@service_day, description='" & qualifySQL(category.description) & "', instruction=@instruction, disable = '" & disable & "', parent_catuuid=@parent_catuuid, cust_prepaid = '" & cust_prepaid & "', voucher = '" & voucher & "', voucher_minimum_usage = @voucher_minimum_usage, discount = @discount, discount_type = @discount_type, discount_enabled = '" & discount_enabled & "', tax_value = @tax_value, tax_type = @tax_type, tax_enable = '" & tax_enable & "', batch = @batch, sequence = @sequence, colour = @colour, category_all_branch = '" & category_all_branch & "', category_image = @category_image,level ='" & level.ToString() & "', purchase_limit = @purchase_limit, offline=2 where categoryuuid=@categoryuuid"
        cmd.Parameters.AddWithValue("@pickupdt_day", categoryFieldText(category.pickupdt_day))
        cmd.Parameters.AddWithValue("@warranty_day", categoryFieldText(category.warranty_day))
        cmd.Parameters.AddWithValue("@service_day", categoryFieldText(category.service_day))
        cmd.Parameters.AddWithValue("@voucher_minimum_usage", categoryFieldText(category.voucher_minimum_usage))
        cmd.Parameters.AddWithValue("@discount", categoryFieldText(category.discount))
        cmd.Parameters.AddWithValue("@tax_value", categoryFieldText(category.tax_value))
        cmd.Parameters.AddWithValue("@sequence", categoryFieldText(category.sequence))
        cmd.Parameters.AddWithValue("@purchase_limit", categoryFieldText(category.purchase_limit))
        cmd.Parameters.AddWithValue("@instruction", If(category.instruction, ""))
        cmd.Parameters.AddWithValue("@parent_catuuid", If(category.parent_catuuid, ""))
        cmd.Parameters.AddWithValue("@discount_type", If(category.discount_type, ""))
        cmd.Parameters.AddWithValue("@tax_type", If(category.tax_type, ""))
        cmd.Parameters.AddWithValue("@batch", If(category.batch, ""))
        cmd.Parameters.AddWithValue("@colour", If(category.colour, ""))
        cmd.Parameters.AddWithValue("@category_image", If(category.category_image, ""))
        cmd.Parameters.AddWithValue("@categoryuuid", If(category.categoryuuid, ""))

        cmd.ExecuteNonQuery()
        cmd.Connection.Close()
        category_dll.clearTempDB(category.categoryuuid)
        Dim newThread As New Thread(AddressOf AutoSyncAllImages)
        newThread.Start()
        Return "Category updated."
    End Function

    ''' <summary>
    ''' Turns Nothing into "" and any other value into its ToString text, for example 5 becomes "5",
    ''' so numeric and flag fields never reach a parameter as Nothing.
    ''' </summary>
    Private Shared Function categoryFieldText(ByVal value As Object) As String
        Return If(value Is Nothing, "", value.ToString())
    End Function

    ''' <summary>
    ''' Lists option groups that are not offline 3, in sequence and then name order. Each group is
    ''' given as seven fields: uuid, name, price, used, sequence, category uuid and category name.
    ''' </summary>
    Private Function getOptionList() As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        ' used counts a group's item links whose item still exists in inventoryitem. A group with
        ' none gets no joined row, so used is null and its ToString is "". The coalesce calls turn
        ' a missing group category into "" in the same way.
        cmd.CommandText = "Select '' as no, g.itemgroupuuid, g.groupname, g.price, gi.used, g.sequence, coalesce(g.item_group_category_uuid, '') as item_group_category_uuid, coalesce(igc.item_group_category_name, '') as item_group_category_name from item_group g left join (select count(igroupuuid) as used, item_groupuuid From item_group_item left join inventoryitem ii on ii.itemuuid = item_group_item.itemuuid Where ii.itemuuid is not null group by item_groupuuid) as gi on gi.item_groupuuid = g.itemgroupuuid left join item_group_category igc on igc.item_group_category_uuid = g.item_group_category_uuid where (g.offline !=3 or g.offline is null) order by g.sequence, g.groupname"
        Dim rd As SqlDataReader = cmd.ExecuteReader
        Dim output As String = ""
        Dim temp As String = ""
        While rd.Read
            temp = rd("itemgroupuuid").ToString & "~~" & rd("groupname").ToString & "~~" & rd("price").ToString & "~~" & rd("used").ToString & "~~" & rd("sequence").ToString & "~~" & rd("item_group_category_uuid").ToString & "~~" & rd("item_group_category_name").ToString
            If output = "" Then
                output = temp
            Else
                output = output & "(^v^)" & temp
            End If
        End While
        rd.Close()
        cmd.Connection.Close()
        Return output
    End Function

    Private Function addItemType(ByVal typename As String) As String
        Dim typeuuid As String = Guid.NewGuid.ToString
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = ""
        Dim result As String
        Try
            cmd.ExecuteNonQuery()
            result = "Item type added"
        Catch ex As Exception
            result = "Failed: " & ex.ToString
        End Try
        cmd.Connection.Close()
        Return result
    End Function

    ''' <summary>
    ''' Returns "typeuuid~~typename" pairs for the company's item types, with no sort order. On
    ''' failure it returns the exception message instead.
    ''' </summary>
    Private Function getItemType() As String
        Dim cmd As SqlCommand = getCmd()
        cmd.Connection.Open()
        cmd.CommandText = "Select typeuuid, typename From itemtype where companyid=" & WELSALIX3x.companyid
        Dim output As String = ""
        Try
            Dim rd As SqlDataReader = cmd.ExecuteReader
            While rd.Read
                If output = "" Then
                    output = rd("typeuuid").ToString & "~~" & rd("typename").ToString
                Else
                    output = output & "(^v^)" & rd("typeuuid").ToString & "~~" & rd("typename").ToString
                End If
            End While
            rd.Close()
        Catch ex As Exception
            cmd.Connection.Close()
            Return ex.Message
        End Try
        cmd.Connection.Close()
        Return output
    End Function


End Class
