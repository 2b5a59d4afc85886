' Loads lookup data for inventory-item screens from SQL Server and binds it to WinForms combo
' boxes, a list box, data grids and one DevExpress lookup editor. Each populate method builds its
' own query and then does one of two things: it fills a DataTable through getAdp and binds it with
' DataSource, DisplayMember and ValueMember, or it reads rows through getCmd and adds them to a
' grid by hand. Many lists get an empty entry so the user can choose no value. The price grid
' depends on a fixed column order: layoutItemPrice defines it, and populatePrices adds string
' arrays in that same order, turning codes into text and working out a per-unit price on the way.
' Most queries read the shared WELSALIX3x.companyid, and populatePrices reads lookup dictionaries
' on pos_cls to show recurring ids as text.
Imports System.Windows.Forms
Imports ixlavel.tsql_mysql

''' <summary>
''' Fills the back-office combo boxes, list boxes and grids for inventory items from the database,
''' always scoped to WELSALIX3x.companyid where the query filters on company.
''' </summary>
Public Class clsInvForm
    ''' <summary>
    ''' Set only by the String constructor below; the parameterless constructor leaves it Nothing.
    ''' </summary>
    Private _sqlceloc As String

    Public Sub New()


    End Sub
    Public Sub New(ByVal sqlceloc As String)
        _sqlceloc = sqlceloc
    End Sub

    ''' <summary>
    ''' Lists MARC language codes sorted by code. The display text joins code and description with a
    ''' hyphen, so a row with marc_code abc and desc Xyz shows as abc-Xyz while the combo's value
    ''' stays abc. Codes whose first character is '-' are left out. No blank entry is added and no
    ''' company filter applies.
    ''' </summary>
    Public Sub populateBookLanguage(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim sql As String = ""
        ' [desc] is bracketed because DESC is a reserved word in SQL; substring(marc_code,1,1)
        ' takes the first character of the code.
        sql = "Select marc_code, (marc_code_lang.marc_code + '-' + marc_code_lang.[desc])  as lang From marc_code_lang where substring(marc_code,1,1) !='-' order by marc_code "
        ' The text returned by t_my_select replaces the statement before the adapter is built, so
        ' any edit to the SQL belongs above this call.
        sql = t_my_select(sql)
        Dim adp As SqlClient.SqlDataAdapter = getAdp(sql)
        adp.Fill(dt)

        ctrl.DataSource = dt
        ctrl.DisplayMember = "lang"
        ctrl.ValueMember = "marc_code"
        ' Binding a DataSource makes a combo select its first row. Setting -1 afterwards leaves
        ' the box empty until the user picks something, and ListItems makes typed text complete
        ' against the bound display values. Every combo method below ends with this same pattern.
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Publishers of the current company, sorted by name. pubname is shown and pubuuid is returned,
    ''' and there is no blank entry.
    ''' </summary>
    Public Sub populateBookPublisher(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp("Select pubname, pubuuid From publisher where companyid=" & WELSALIX3x.companyid & " order by pubname")
        adp.Fill(dt)

        ctrl.DataSource = dt
        ctrl.DisplayMember = "pubname"
        ctrl.ValueMember = "pubuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Item types for the company in database order, since there is no ORDER BY.
    ''' </summary>
    Public Sub populateType(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp("Select typeuuid, typename From itemtype where companyid=" & WELSALIX3x.companyid)
        adp.Fill(dt)
        ' Rows.Add fills columns by position, so the first empty string goes to typeuuid and the
        ' second to typename. This appends an empty choice at the end of the list that lets the
        ' user clear the type.
        dt.Rows.Add("", "")

        ctrl.DataSource = dt
        ctrl.DisplayMember = "typename"
        ctrl.ValueMember = "typeuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' Builds the list in code instead of from a DataTable: a blank comboItem first, then one per
    ''' category row, bound through the ID and Name properties of comboItem. Rows with offline '3'
    ''' are dropped, while rows with NULL offline are kept by the explicit is-null test.
    ''' </summary>
    Public Sub populateCategoryRecurr(ByRef ctrl As ComboBox)
        ' Runs before the connection is opened and the query is executed, so whatever it prepares
        ' is in place when category_display is read.
        category_dll.generateTempDB(True)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The inner select filters the rows and converts category_desc to nvarchar(200); the outer
        ' select only sorts by that converted text.
        cmd.CommandText = "select * from (select category_uuid, CONVERT(nvarchar(200),category_desc) as category_desc from category_display where companyid = '" & WELSALIX3x.companyid & "' and (offline != '3' or offline is null)) category_display order by category_desc;"
        cmd.CommandText = t_my_select(cmd.CommandText)
        ' The reader keeps the connection busy until rd.Close, which is why the connection is
        ' closed only after the reader.
        Dim rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
        Dim dl As New List(Of comboItem)
        Dim dlblank As New comboItem("", "")
        dl.Add(dlblank)
        ' category_uuid becomes the item's ID and category_desc its Name; ToString turns NULL
        ' fields into empty text.
        Do While rd.Read()
            Dim campus As New comboItem(rd("category_uuid").ToString, rd("category_desc").ToString)
            dl.Add(campus)
        Loop
        rd.Close()
        cmd.Connection.Close()
        ctrl.DataSource = dl
        ctrl.DisplayMember = "Name"
        ctrl.ValueMember = "ID"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems


    End Sub


    ''' <summary>
    ''' Loads every department of the company and pre-selects the one matching departmentuuid, so
    ''' the caller gets a positioned box instead of an empty one. No offline filter is applied,
    ''' unlike populateDepartmentHeadCBO.
    ''' </summary>
    Public Sub populateDepartmentCBO(ByRef cbo As ComboBox, ByVal departmentuuid As String)
        Dim dt As New DataTable
        Dim query As String = ""
        query = "select departmentuuid, department_desc from department where companyid='" & WELSALIX3x.companyid & "';"

        Dim adp As SqlClient.SqlDataAdapter = getAdp(query)
        adp.Fill(dt)

        ' Adds two extra string columns. Their names are empty, so DataTable gives them default
        ' names such as Column1 and Column2, and the second call does not clash with the first.
        ' The combo binds only department_desc and departmentuuid, so these columns never show.
        dt.Columns.Add("", GetType(String))
        dt.Columns.Add("", GetType(String))
        cbo.DataSource = dt
        cbo.DisplayMember = "department_desc"
        cbo.ValueMember = "departmentuuid"
        cbo.SelectedValue = departmentuuid
        cbo.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Offers one entry per department that has a head. Departments with offline 3 or with an empty
    ''' or NULL department_head_uuid are excluded. The value is the head's uuid, which is the
    ''' argument populateDepartmentMembers expects.
    ''' </summary>
    Public Sub populateDepartmentHeadCBO(ByRef cbo As ComboBox, ByVal department_head_uuid As String)
        Dim dt As New DataTable
        Dim query As String = ""
        ' The display text is username, ' - ', department_desc, for example user1 - Sales. The
        ' admin join is LEFT, so a head uuid with no admin row still gives a department row; its
        ' username is NULL, and under SQL Server's default null concatenation the head text is
        ' NULL too.
        query = "Select d.departmentuuid, d.department_desc, d.department_head_uuid, a.username, (a.username + ' - ' + d.department_desc) as head From department d Left Join admin a On d.department_head_uuid = a.adminuuid where d.companyid='" & WELSALIX3x.companyid & "' and (d.offline!=3 or d.offline is null) and (d.department_head_uuid!='' and not department_head_uuid is null);"

        Dim adp As SqlClient.SqlDataAdapter = getAdp(query)
        adp.Fill(dt)

        dt.Columns.Add("", GetType(String))
        dt.Columns.Add("", GetType(String))
        cbo.DataSource = dt
        cbo.DisplayMember = "head"
        cbo.ValueMember = "department_head_uuid"
        ' Selects the entry whose department_head_uuid equals the argument. If two departments
        ' share a head, both rows carry the same value and the first match is chosen.
        cbo.SelectedValue = department_head_uuid
        cbo.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Given a head's uuid, finds the department through contact_dll.getDepartmentUUID and lists
    ''' that department's admins other than the head, ordered by username.
    ''' </summary>
    Public Sub populateDepartmentMembers(ByRef cbo As ComboBox, ByVal department_head_uuid As String)
        Dim dt As New DataTable
        Dim departmentuuid As String = contact_dll.getDepartmentUUID(department_head_uuid)
        Dim query As String = ""
        query = "Select a.adminuuid, a.username From admin a where a.departmentuuid=@departmentuuid and a.adminuuid!=@department_head_uuid order by a.username"
        Dim adp As SqlClient.SqlDataAdapter = getAdp(query)
        ' If(x, "") turns a Nothing argument into an empty string, so each parameter still carries
        ' a value. An empty departmentuuid then matches only admins whose departmentuuid is itself
        ' empty.
        adp.SelectCommand.Parameters.AddWithValue("@departmentuuid", If(departmentuuid, ""))
        adp.SelectCommand.Parameters.AddWithValue("@department_head_uuid", If(department_head_uuid, ""))
        adp.Fill(dt)

        cbo.DataSource = dt
        cbo.DisplayMember = "username"
        cbo.ValueMember = "adminuuid"
        cbo.SelectedIndex = -1
        cbo.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Lists every admin whose company_id equals the current company, sorted by username, with no
    ''' blank entry. This table's column is company_id, with an underscore, unlike the companyid
    ''' used elsewhere.
    ''' </summary>
    Public Sub populateAdminCBO(ByRef cbo As ComboBox)
        Dim dt As New DataTable
        Dim query As String = ""
        query = "Select username, adminuuid From admin where company_id=" & WELSALIX3x.companyid & " order by username"

        Dim adp As SqlClient.SqlDataAdapter = getAdp(query)
        adp.Fill(dt)

        cbo.DataSource = dt
        cbo.DisplayMember = "username"
        cbo.ValueMember = "adminuuid"
        cbo.SelectedIndex = -1
        cbo.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' Item categories for the company, sorted by name, excluding categories where online_only is
    ''' set. The datedelete test keeps rows that are NULL, empty or earlier than 2010-01-01, so only
    ''' a datedelete on or after that moment hides a category.
    ''' </summary>
    Public Sub populateCategory(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp("Select categoryuuid, category, companyid From itemcategory where  companyid=" & WELSALIX3x.companyid & " AND (online_only = 0 or online_only is null) AND (datedelete is null or datedelete ='' or  datedelete<'2010-01-01 00:00:00') order by category ")
        adp.Fill(dt)
        ' Appended last. It fills categoryuuid and category and leaves companyid NULL.
        dt.Rows.Add("", "")
        ctrl.DataSource = dt
        ctrl.DisplayMember = "category"
        ctrl.ValueMember = "categoryuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Binds a ListBox, so there is no autocomplete step. Only rows whose offline is NULL or not
    ''' '3' are listed.
    ''' </summary>
    Public Sub populateGroup(ByRef ctrl As ListBox)
        Dim dt As New DataTable

        Dim adp As SqlClient.SqlDataAdapter = getAdp("Select itemgroupuuid, groupname From item_group where (offline is null or offline <> '3') and companyid=" & WELSALIX3x.companyid)
        adp.Fill(dt)

        Dim rowData As String() = {"", ""}
        Dim row As DataRow = dt.NewRow()
        row.ItemArray = rowData
        ' The blank row is built with NewRow and inserted at index 0, so the empty choice sits at
        ' the top, unlike the combo methods that append it with Rows.Add. The two-value ItemArray
        ' fills itemgroupuuid and groupname in that order.
        dt.Rows.InsertAt(row, 0)

        ctrl.DataSource = dt
        ctrl.DisplayMember = "groupname"
        ctrl.ValueMember = "itemgroupuuid"
        ctrl.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Units of the company sorted by name. Only a datedelete on or after 2001-01-01 removes a
    ''' unit; NULL, empty or earlier values keep it.
    ''' </summary>
    Public Sub populateUnit(ByRef ctrl As ComboBox)
        Dim dt As New DataTable

        Dim adp As SqlClient.SqlDataAdapter = getAdp("SELECT unitname,unituuid FROM unit WHERE companyid=" & WELSALIX3x.companyid & " AND (datedelete ='' or datedelete is null or datedelete < '2001-01-01 00:00:00') ORDER BY unitname")
        ' Fill and binding sit inside Try. A database error shows a message box instead of
        ' reaching the caller, and because DataSource is set only after Fill succeeds, the control
        ' keeps whatever it was bound to before.
        Try
            adp.Fill(dt)

            Dim rowData As String() = {"", ""}
            Dim row As DataRow = dt.NewRow()
            row.ItemArray = rowData
            ' Inserted at index 0, so the empty unit is the first entry.
            dt.Rows.InsertAt(row, 0)

            ctrl.DataSource = dt
            ctrl.DisplayMember = "unitname"
            ctrl.ValueMember = "unituuid"
            ctrl.SelectedIndex = -1
            ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Membership categories for the company in database order, with no status filter. Because four
    ''' columns are selected, the blank row sets only membership_category_uuid and category_desc.
    ''' populateMemberCategory_recurr runs the same query and binding.
    ''' </summary>
    Public Sub populateMemberCat(ByRef ctrl As ComboBox)
        Dim dt As New DataTable

        Dim adp As SqlClient.SqlDataAdapter = getAdp("Select membership_category_uuid, category_desc, companyid, status From membership_category where companyid=" & WELSALIX3x.companyid)
        adp.Fill(dt)
        dt.Rows.Add("", "")
        ctrl.DataSource = dt
        ctrl.DisplayMember = "category_desc"
        ctrl.ValueMember = "membership_category_uuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' Payment types are read without a company filter.
    ''' </summary>
    Public Sub populatePaymentType(ByRef ctrl As ComboBox)
        Dim dt As New DataTable

        Dim adp As SqlClient.SqlDataAdapter = getAdp("Select payment_type_id, name From payment_type")
        adp.Fill(dt)
        ' The blank entry uses 0 rather than an empty string for payment_type_id. This matches
        ' populatePrices, where a payment_type_id of 0 (its COALESCE default) shows no recurring
        ' type.
        dt.Rows.Add(0, "")
        ctrl.DataSource = dt
        ctrl.DisplayMember = "name"
        ctrl.ValueMember = "payment_type_id"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' populateInitiateAction, populateExpiryAction and populateRecurrAction run the same
    ''' unfiltered query on recurrence_action. Each binds act_desc as the text and recurr_actuuid as
    ''' the value and adds a trailing blank row.
    ''' </summary>
    Public Sub populateInitiateAction(ByRef ctrl As ComboBox)
        Dim dt As New DataTable

        Dim adp As SqlClient.SqlDataAdapter = getAdp("select act_desc, recurr_actuuid From recurrence_action")
        adp.Fill(dt)
        ' act_desc comes first in the SELECT, so the blank row's first value lands in act_desc and
        ' the second in recurr_actuuid.
        dt.Rows.Add("", "")
        ctrl.DataSource = dt
        ctrl.DisplayMember = "act_desc"
        ctrl.ValueMember = "recurr_actuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' Same query, blank row and binding as populateInitiateAction.
    ''' </summary>
    Public Sub populateExpiryAction(ByRef ctrl As ComboBox)
        Dim dt As New DataTable

        Dim adp As SqlClient.SqlDataAdapter = getAdp("select act_desc, recurr_actuuid From recurrence_action")
        adp.Fill(dt)
        dt.Rows.Add("", "")
        ctrl.DataSource = dt
        ctrl.DisplayMember = "act_desc"
        ctrl.ValueMember = "recurr_actuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' Barcode settings of the company whose offline is NULL or not '3', sorted by name, without a
    ''' blank row.
    ''' </summary>
    Public Sub populateBarcodeSet(ByRef ctrl As ComboBox)
        Dim dt As New DataTable

        Dim adp As SqlClient.SqlDataAdapter = getAdp("SELECT barcode_set_name, barcodeuuid FROM a_barcode_setting WHERE companyid=" & WELSALIX3x.companyid & " and (offline is null or offline <> '3') ORDER BY barcode_set_name")
        ' As in populateUnit, a failure during Fill or binding is shown in a message box and not
        ' passed on to the caller.
        Try
            adp.Fill(dt)

            ctrl.DataSource = dt
            ctrl.DisplayMember = "barcode_set_name"
            ctrl.ValueMember = "barcodeuuid"
            ctrl.SelectedIndex = -1
            ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Affiliate models of the company whose offline is NULL or not '3'. There is no ORDER BY and
    ''' no blank row, so the list follows whatever order the database returns.
    ''' </summary>
    Public Sub populateAffiliateModel(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim query As String = ""
        query = "select am.model_name, am.model_uuid from affiliate_model am where (am.offline <> '3' or am.offline is null) and am.companyid='" & WELSALIX3x.companyid & "';"

        Dim adp As SqlClient.SqlDataAdapter = getAdp(query)
        adp.Fill(dt)

        ctrl.DataSource = dt
        ctrl.DisplayMember = "model_name"
        ctrl.ValueMember = "model_uuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Same query, blank row and binding as populateInitiateAction.
    ''' </summary>
    Public Sub populateRecurrAction(ByRef ctrl As ComboBox)
        Dim dt As New DataTable

        Dim adp As SqlClient.SqlDataAdapter = getAdp("select act_desc, recurr_actuuid From recurrence_action")
        adp.Fill(dt)
        dt.Rows.Add("", "")
        ctrl.DataSource = dt
        ctrl.DisplayMember = "act_desc"
        ctrl.ValueMember = "recurr_actuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Offers the sets that could still be attached to itemuuid. These are sets of the company
    ''' whose status is Active, empty or NULL and whose uuid and name are not empty, minus those
    ''' already linked to the item in item_set_item. The price comes from the set's own itemprice
    ''' row, or 0 when there is none.
    ''' </summary>
    Public Sub populateSets(ByRef ctrl As ComboBox, ByVal itemuuid As String)
        Dim dt As New DataTable
        ' A link counts only when offline != 3, and a link whose offline is NULL fails that test.
        ' Such links therefore do not remove a set from this combo. populateSetsDataGrid applies
        ' the same test to the links it shows.
        Dim adp As SqlClient.SqlDataAdapter = getAdp("Select s.setname, s.itemsetuuid, s.itemuuid, s.priceuuid,s.status, COALESCE(p.price,0) as price From item_set s Left Join inventoryitem i On s.itemuuid = i.itemuuid Left Join itemprice p On s.priceuuid = p.priceuuid where (s.status ='Active' or s.status ='' or s.status is null) and s.companyid=" & WELSALIX3x.companyid & " and (s.itemsetuuid!='' and not s.itemsetuuid is null) and s.setname!='' and s.itemsetuuid not in (Select iseti.itemsetuuid From item_set_item iseti where iseti.itemuuid=@itemuuid and offline !=3) order by s.setname")
        adp.SelectCommand.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        adp.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "setname"
        ctrl.ValueMember = "itemsetuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Rebuilds the grid on each call. Rows and columns are cleared, a fixed set of columns is
    ''' added, and then every itemprice row of the item that is not offline 3 becomes one grid row.
    ''' </summary>
    Public Sub populateMemberDisc(ByRef ctrl As DataGridView, ByVal itemuuid As String, ByVal locuuid As String, ByVal selectedItemPriceuuid As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        ' The connection is opened before Try, so only failures after this point reach the Catch
        ' below, which shows the message and closes the connection.
        cmd.Connection.Open()
        Try
            ctrl.Rows.Clear()
            ctrl.Columns.Clear()

            ' Rows are added as string arrays, which DataGridView fills by position. The arr built
            ' below must therefore list values in exactly the order these columns are added.
            ctrl.Columns.Add("category_desc", "Member") : ctrl.Columns("category_desc").Width = 60 : ctrl.Columns("category_desc").Visible = True
            ctrl.Columns.Add("allcategory", "allcategory") : ctrl.Columns("allcategory").Width = 30 : ctrl.Columns("allcategory").Visible = True
            ctrl.Columns.Add("priceuuid", "priceuuid") : ctrl.Columns("priceuuid").Visible = False : ctrl.Columns("priceuuid").Width = 50
            ctrl.Columns.Add("itemuuid", "itemuuid") : ctrl.Columns("itemuuid").Visible = False
            ctrl.Columns.Add("code", "code") : ctrl.Columns("code").Width = 50 : ctrl.Columns("code").Visible = False
            ctrl.Columns.Add("price", "price") : ctrl.Columns("price").Width = 35 : ctrl.Columns("price").Visible = True
            ctrl.Columns.Add("cost", "cost") : ctrl.Columns("cost").Width = 50 : ctrl.Columns("cost").Visible = False
            ctrl.Columns.Add("average_cost", "average_cost") : ctrl.Columns("average_cost").Width = 50 : ctrl.Columns("average_cost").Visible = False
            ctrl.Columns.Add("selling_unit", "selling_unit") : ctrl.Columns("selling_unit").Visible = False
            ctrl.Columns.Add("qty", "qty") : ctrl.Columns("qty").Width = 30 : ctrl.Columns("qty").Visible = False
            ctrl.Columns.Add("unit_price", "unit_price") : ctrl.Columns("unit_price").Width = 50 : ctrl.Columns("unit_price").Visible = False
            ctrl.Columns.Add("discount", "disc") : ctrl.Columns("discount").Width = 40 : ctrl.Columns("discount").Visible = True
            ctrl.Columns.Add("discount1", "discount1") : ctrl.Columns("discount1").Width = 50 : ctrl.Columns("discount1").Visible = False
            ctrl.Columns.Add("discount2", "discount2") : ctrl.Columns("discount2").Width = 50 : ctrl.Columns("discount2").Visible = False
            ctrl.Columns.Add("discounttype", "type") : ctrl.Columns("discounttype").Width = 30 : ctrl.Columns("discounttype").Visible = False
            ctrl.Columns.Add("up_net", "net") : ctrl.Columns("up_net").Width = 45 : ctrl.Columns("up_net").Visible = True
            ctrl.Columns.Add("currency", "currency") : ctrl.Columns("currency").Width = 50 : ctrl.Columns("currency").Visible = False
            ctrl.Columns.Add("membership_category_uuid", "membership_category_uuid") : ctrl.Columns("membership_category_uuid").Visible = False
            ctrl.Columns.Add("allbranch", "allbranch") : ctrl.Columns("allbranch").Width = 30 : ctrl.Columns("allbranch").Visible = True
            ctrl.Columns.Add("costtype", "costtype") : ctrl.Columns("costtype").Width = 30 : ctrl.Columns("costtype").Visible = False
            ctrl.Columns.Add("effective_fr", "effective_fr") : ctrl.Columns("effective_fr").Width = 65 : ctrl.Columns("effective_fr").Visible = True
            ctrl.Columns.Add("effective_to", "effective_to") : ctrl.Columns("effective_to").Width = 65 : ctrl.Columns("effective_to").Visible = True
            ctrl.Columns.Add("sales_agent_comm_entitle", "S.A comm") : ctrl.Columns("sales_agent_comm_entitle").Width = 30 : ctrl.Columns("sales_agent_comm_entitle").Visible = False
            ctrl.Columns.Add("unitname", "unitname") : ctrl.Columns("unitname").Width = 30 : ctrl.Columns("unitname").Visible = False
            ctrl.Columns.Add("locuuid", "locuuid") : ctrl.Columns("locuuid").Visible = False
            ctrl.Columns.Add("min_qty", "min_qty") : ctrl.Columns("min_qty").Width = 30 : ctrl.Columns("min_qty").Visible = True
            ctrl.Columns.Add("qty_change", "qty_change") : ctrl.Columns("qty_change").Width = 30 : ctrl.Columns("qty_change").Visible = False
            ctrl.Columns.Add("time_from", "time_from") : ctrl.Columns("time_from").Width = 30 : ctrl.Columns("time_from").Visible = True
            ctrl.Columns.Add("time_to", "time_to") : ctrl.Columns("time_to").Width = 30 : ctrl.Columns("time_to").Visible = True
            ctrl.Columns.Add("promo_time_type", "promo_time_type") : ctrl.Columns("promo_time_type").Width = 30 : ctrl.Columns("promo_time_type").Visible = True
            ctrl.Columns.Add("membership_fixprice", "membership_fixprice") : ctrl.Columns("membership_fixprice").Width = 30 : ctrl.Columns("membership_fixprice").Visible = True
            ctrl.Columns.Add("membership_fixprice_enable", "membership_fixprice_enable") : ctrl.Columns("membership_fixprice_enable").Width = 30 : ctrl.Columns("membership_fixprice_enable").Visible = True

            ' CONVERT style 20 renders dates as yyyy-mm-dd hh:mi:ss.
            ' DateTime.Now.ToString("1999-01-01") contains no date format specifiers, so it always
            ' produces the text 1999-01-01, and a NULL effective_fr or effective_to shows as that
            ' date instead of empty.
            cmd.CommandText = "Select p.priceuuid, p.itemuuid, c.code, p.price, p.cost, p.average_cost, p.selling_unit, p.qty, p.unit_price, p.discount, p.discount1, p.discount2, p.discounttype, p.up_net, p.currency, p.membership_category_uuid, p.allbranch, p.allcategory, p.costtype, CONVERT(nvarchar(50), COALESCE(P.effective_fr,'" & DateTime.Now.ToString("1999-01-01") & "'),20) as effective_fr,CONVERT(nvarchar(50), COALESCE(P.effective_to,'" & DateTime.Now.ToString("1999-01-01") & "'),20) as effective_to, p.sales_agent_comm_entitle, unit.unitname, p.locuuid,  m.category_desc, p.min_qty, p.qty_change, p.time_from, p.time_to, COALESCE(p.promo_time_type, '') as promo_time_type, membership_fixprice, membership_fixprice_enable From itemprice p Left Join membership_category m On p.membership_category_uuid = m.membership_category_uuid Left Join unit On p.selling_unit = unit.unituuid Left Join currencies c On p.currency = c.currencies_id where p.itemuuid=@itemuuid  and (p.offline !=3 or p.offline='' or p.offline is null)"
            ' A Nothing itemuuid becomes an empty string, which matches no price row, so the grid
            ' ends up with columns only.
            cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
            Dim arr As String()
            Dim discount As String
            Dim discounttype As String
            Dim qty_change As String
            While reader.Read()
                discount = reader("discount").ToString
                discounttype = reader("discounttype").ToString
                ' Turns the stored type into a suffix: Percentage gives %, and anything else gives
                ' nothing. A discount of 10 with Percentage shows as "10 %", and 10 with any other
                ' type as "10 " with a trailing space. The discounttype column then holds % or
                ' empty, not the stored word.
                If discounttype = "Percentage" Then discounttype = "%" Else discounttype = ""
                discount = discount & " " & discounttype
                ' Codes map as 1 to Increase Only, 2 to Decrease Only and 3 to None; any other
                ' value, NULL included, shows as Both.
                qty_change = "Both"
                If reader("qty_change").ToString = "1" Then
                    qty_change = "Increase Only"
                ElseIf reader("qty_change").ToString = "2" Then
                    qty_change = "Decrease Only"
                ElseIf reader("qty_change").ToString = "3" Then
                    qty_change = "None"
                End If

                ' One value per column, in column order. discount, discounttype and qty_change are
                ' the converted texts from above; the rest are the raw field text, with NULL
                ' becoming an empty string.
                arr = {reader("category_desc").ToString, reader("allcategory").ToString, reader("priceuuid").ToString, reader("itemuuid").ToString, reader("code").ToString, reader("price").ToString, reader("cost").ToString, reader("average_cost").ToString, reader("selling_unit").ToString, reader("qty").ToString, reader("unit_price").ToString, discount, reader("discount1").ToString, reader("discount2").ToString, discounttype, reader("up_net").ToString, reader("currency").ToString, reader("membership_category_uuid").ToString, reader("allbranch").ToString, reader("costtype").ToString, reader("effective_fr").ToString, reader("effective_to").ToString, reader("sales_agent_comm_entitle").ToString, reader("unitname").ToString, reader("locuuid").ToString, reader("min_qty").ToString, qty_change, reader("time_from").ToString, reader("time_to").ToString, reader("promo_time_type").ToString, reader("membership_fixprice").ToString, reader("membership_fixprice_enable").ToString}
                ctrl.Rows.Add(arr)
                ' After each row is added, the whole grid is scanned for the priceuuid the caller
                ' wants. Once that row exists, the current cell moves to its first cell,
                ' category_desc, which must stay visible because a hidden cell cannot become
                ' current. Later rows repeat the scan and land on the same row. VB treats Nothing
                ' as equal to an empty string, so a Nothing argument also skips the scan.
                If selectedItemPriceuuid <> "" Then 'IMPORTANT for mkt package
                    For row As Integer = 0 To ctrl.RowCount - 1
                        ' Trim strips spaces around the stored uuid before comparing; the argument
                        ' itself is not trimmed.
                        If Trim(ctrl.Item("priceuuid", row).Value.ToString) = selectedItemPriceuuid Then
                            ctrl.CurrentCell = ctrl.Rows(row).Cells(0)
                            Exit For
                        End If
                    Next
                End If
            End While
            reader.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            cmd.Connection.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Lists the sets already linked to the item: one row per item_set_item link of the current
    ''' company that passes offline != 3, sorted by set name. There is no Try, so a query error
    ''' reaches the caller.
    ''' </summary>
    Public Sub populateSetsDataGrid(ByRef ctrl As DataGridView, ByVal itemuuid As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        ' The price join matches both priceuuid and itemuuid of the set, so a set whose price row
        ' belongs to another item gets 0 from COALESCE. A NULL qty also becomes 0.
        cmd.CommandText = "Select iseti.itemsetuuid, iseti.itemuuid, iseti.companyid, s.setname, COALESCE(p.price,0) as price, iseti.isetuuid, COALESCE(iseti.qty,0) as qty From item_set_item iseti Left Join item_set s On iseti.itemsetuuid = s.itemsetuuid Left Join itemprice p On s.priceuuid = p.priceuuid And s.itemuuid = p.itemuuid where iseti.itemuuid=@itemuuid and iseti.offline !=3 and iseti.companyid=" & WELSALIX3x.companyid & " order by s.setname"
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
        Dim arr As String()
        Dim total As String
        Dim setname As String
        Dim itemsetuuid As String
        Dim price As String
        Dim isetuuid As String
        Dim qty As String

        ctrl.Columns.Clear()
        ctrl.Rows.Clear()

        ' Columns are styled by index, so the Add order here decides which settings each column
        ' receives and fixes the order of arr below.
        ctrl.Columns.Add("no", "no") : ctrl.Columns(0).Width = 40 : ctrl.Columns(0).ReadOnly = True
        ctrl.Columns.Add("setname", "setname") : ctrl.Columns(1).Width = 100 : ctrl.Columns(1).ReadOnly = True
        ctrl.Columns.Add("price", "Price") : ctrl.Columns(2).Width = 60 : ctrl.Columns(2).ReadOnly = True : ctrl.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : ctrl.Columns(2).DefaultCellStyle.Format = "0.00"
        ctrl.Columns.Add("itemsetuuid", "itemsetuuid") : ctrl.Columns(3).Width = 100 : ctrl.Columns(3).ReadOnly = True : ctrl.Columns(3).Visible = False
        ctrl.Columns.Add("isetuuid", "isetuuid") : ctrl.Columns(4).Width = 100 : ctrl.Columns(4).ReadOnly = True : ctrl.Columns(4).Visible = False
        ctrl.Columns.Add("qty", "qty") : ctrl.Columns(5).Width = 50 : ctrl.Columns(5).ReadOnly = True : ctrl.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : ctrl.Columns(5).Visible = True

        Dim i As Integer = 0
        While reader.Read()
            ' The first column is a 1-based running number; three links show 1, 2 and 3.
            i = i + 1
            setname = reader("setname").ToString
            itemsetuuid = reader("itemsetuuid").ToString
            price = reader("price").ToString
            isetuuid = reader("isetuuid").ToString
            qty = reader("qty").ToString

            arr = {i.ToString, setname, price, itemsetuuid, isetuuid, qty}
            ctrl.Rows.Add(arr)
        End While
        reader.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Shows the option groups linked to the item through item_group_item, skipping links with
    ''' offline 3 and keeping links whose offline is NULL. Groups are joined on both the group uuid
    ''' and the company.
    ''' </summary>
    Public Sub populateOptionsDataGrid(ByRef ctrl As DataGridView, ByVal itemuuid As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()

        cmd.CommandText = "Select gi.igroupuuid, gi.companyid, gi.item_groupuuid, gi.itemuuid, g.groupname, g.currencyid,g.price, gi.[default] From item_group_item gi Left Join item_group g On gi.item_groupuuid = g.itemgroupuuid And gi.companyid = g.companyid where gi.itemuuid=@itemuuid and (gi.offline!=3 or gi.offline is null) and gi.companyid=" & WELSALIX3x.companyid & " order by g.groupname"

        ' Unlike populateSetsDataGrid, this text passes through t_my_select, and the @itemuuid
        ' parameter is attached afterwards.
        cmd.CommandText = t_my_select(cmd.CommandText)
        cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
        Dim arr As String()
        Dim total As String
        Dim groupname As String
        Dim price As String
        Dim igroupuuid As String
        Dim default_default As String
        ctrl.Columns.Clear()
        ctrl.Rows.Clear()

        ctrl.Columns.Add("no", "no") : ctrl.Columns(0).Width = 40 : ctrl.Columns(0).ReadOnly = True
        ctrl.Columns.Add("groupname", "Group Name") : ctrl.Columns(1).Width = 100 : ctrl.Columns(1).ReadOnly = True
        ctrl.Columns.Add("price", "Price") : ctrl.Columns(2).Width = 100 : ctrl.Columns(2).ReadOnly = True : ctrl.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight : ctrl.Columns(2).DefaultCellStyle.Format = "0.00"
        ctrl.Columns.Add("igroupuuid", "igroupuuid") : ctrl.Columns(3).ReadOnly = True : ctrl.Columns(3).Visible = False
        ctrl.Columns.Add("default", "Default") : ctrl.Columns(4).Width = 50 : ctrl.Columns(4).ReadOnly = True : ctrl.Columns(4).Visible = True

        Dim i As Integer = 0
        While reader.Read()
            i = i + 1
            groupname = reader("groupname").ToString
            price = reader("price").ToString
            igroupuuid = reader("igroupuuid").ToString
            ' default is bracketed in the query because DEFAULT is a reserved word. A stored 1
            ' shows as Yes, and any other value, NULL included, as No.
            default_default = IIf(reader("default").ToString = "1", "Yes", "No")

            arr = {i.ToString, groupname, price, igroupuuid, default_default}
            ctrl.Rows.Add(arr)
        End While
        reader.Close()
        cmd.Connection.Close()
    End Sub

    ''' <summary>
    ''' Lists the company's groups not yet linked to the item, the counterpart of
    ''' populateOptionsDataGrid. A group drops out of this combo once a link with offline NULL or
    ''' other than 3 exists for the item. companyid is concatenated twice: once for the groups and
    ''' once for the links.
    ''' </summary>
    Public Sub populateOptions(ByRef ctrl As ComboBox, ByVal itemuuid As String)
        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp("Select g.itemgroupuuid, g.groupname, g.price, g.currencyid From item_group g Where g.companyid=" & WELSALIX3x.companyid & " and  g.itemgroupuuid Not In (Select gi.item_groupuuid From item_group_item gi Where (gi.offline!=3 or gi.offline is null) and  gi.itemuuid = @itemuuid and gi.companyid=" & WELSALIX3x.companyid & ") order by g.groupname")
        adp.SelectCommand.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        adp.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "groupname"
        ctrl.ValueMember = "itemgroupuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' The inner join limits the list to property types that company_prop assigns to the current
    ''' company; a type without such a row is not offered.
    ''' </summary>
    Public Sub populateProperties(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp("Select i.typename, i.typeid From company_prop c Inner Join inventoryProperties i On c.typeid = i.typeid where  c.companyid=" & WELSALIX3x.companyid & " order by typename ")
        adp.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "typename"
        ctrl.ValueMember = "typeid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Inventory locations of the company, sorted by name. There is no offline filter and no blank
    ''' row, so the list offers no empty choice.
    ''' </summary>
    Public Sub populateLocation(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp("Select locuuid, locname, companyid From inventorylocation where  companyid=" & WELSALIX3x.companyid & " order by locname ")
        adp.Fill(dt)
        ctrl.DataSource = dt
        ctrl.DisplayMember = "locname"
        ctrl.ValueMember = "locuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' Same query, blank row and binding as populateMemberCat.
    ''' </summary>
    Public Sub populateMemberCategory_recurr(ByRef ctrl As ComboBox)
        Dim dt As New DataTable

        Dim adp As SqlClient.SqlDataAdapter = getAdp("Select membership_category_uuid, category_desc, companyid, status From membership_category where companyid=" & WELSALIX3x.companyid)
        adp.Fill(dt)
        dt.Rows.Add("", "")
        ctrl.DataSource = dt
        ctrl.DisplayMember = "category_desc"
        ctrl.ValueMember = "membership_category_uuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' Lists vendors of the company that are not offline 3, showing vendorcode and returning
    ''' vendor_uuid, with a blank entry appended last.
    ''' </summary>
    Public Sub populateVendor(ByRef ctrl As ComboBox, Optional ByVal itemuuid As String = "")
        Dim dt As New DataTable
        Dim extra_sql As String = ""
        ' The item filter applies only when an itemuuid is given and
        ' WELSALIXAdmin3x.varDontFilterItemByVendor is False. Otherwise every vendor is listed.
        If itemuuid <> "" And WELSALIXAdmin3x.varDontFilterItemByVendor = False Then
            extra_sql &= " and vi.itemuuid = @itemuuid "
        End If
        ' The LEFT join to vendor_item can give several rows per vendor, so GROUP BY vendor_uuid
        ' with max(vendorcode) folds them back into one entry each. The offline test on
        ' vendor_item sits in the ON clause, which keeps vendors with no live item links in the
        ' unfiltered list. The extra WHERE condition, when present, keeps only vendors linked to
        ' that item.
        Dim adp As SqlClient.SqlDataAdapter = getAdp("Select v.vendor_uuid, max(v.vendorcode) as vendorcode From vendor v left join vendor_item vi on vi.vendoruuid = v.vendor_uuid and (vi.offline is null or vi.offline <> 3) where v.companyid='" & WELSALIX3x.companyid & "'  and (v.offline is null or v.offline <> 3) " & extra_sql & " group by v.vendor_uuid;")
        ' The parameter is added on every call; when extra_sql is empty, the query simply does not
        ' refer to it.
        adp.SelectCommand.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
        adp.Fill(dt)
        dt.Rows.Add("", "")
        ctrl.DataSource = dt
        ctrl.DisplayMember = "vendorcode"
        ctrl.ValueMember = "vendor_uuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub

    ''' <summary>
    ''' Tax codes are not filtered by company. A row with a NULL offline fails offline &lt;&gt; 3 in
    ''' SQL and is left out, in both overloads.
    ''' </summary>
    Public Sub populateTaxCode(ByRef ctrl As ComboBox)
        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp("select taxcode, taxcodeuuid from taxcode where offline <> 3 order by taxcode ")
        adp.Fill(dt)
        dt.Rows.Add("", "")
        ctrl.DataSource = dt
        ctrl.DisplayMember = "taxcode"
        ctrl.ValueMember = "taxcodeuuid"
        ctrl.SelectedIndex = -1
        ctrl.AutoCompleteSource = AutoCompleteSource.ListItems
    End Sub
    ''' <summary>
    ''' Same query as the ComboBox overload, bound to a DevExpress GridLookUpEdit with no blank row.
    ''' NullText "" shows an empty box when nothing is chosen.
    ''' </summary>
    Public Sub populateTaxCode(ByRef ctrl As DevExpress.XtraEditors.GridLookUpEdit)
        Dim dt As New DataTable
        Dim adp As SqlClient.SqlDataAdapter = getAdp("select taxcode, taxcodeuuid from taxcode where offline <> 3 order by taxcode ")
        adp.Fill(dt)

        With ctrl
            ' Clearing DataSource before assigning the new table makes the editor rebind even when
            ' this is called again on the same control.
            .Properties.DataSource = Nothing
            .Properties.DataSource = dt
            .Properties.DisplayMember = "taxcode"
            .Properties.ValueMember = "taxcodeuuid"
            .Properties.PopupFilterMode = DevExpress.XtraEditors.PopupFilterMode.StartsWith
            .Properties.PopupFormSize = New System.Drawing.Size(500, 300)
            .Properties.ImmediatePopup = True
            .Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard
            ' PopulateViewColumns creates one popup column per table column; the loop below then
            ' hides them and shows only taxcode, sorted ascending. The popup therefore lists codes
            ' while the editor's value stays the uuid.
            .Properties.PopulateViewColumns()
            .Properties.NullText = ""
            ' Lets text typed in the edit box be taken as the editor value even when it matches no
            ' row.
            .Properties.AcceptEditorTextAsNewValue = DevExpress.Utils.DefaultBoolean.True
            .Properties.View.OptionsView.ShowAutoFilterRow = True
        End With
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In ctrl.Properties.View.Columns
            col.Visible = False
            Select Case col.FieldName
                Case "taxcode"
                    col.Visible = True
                    col.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                    col.Caption = "Tax Code"
                Case "taxcodeuuid"
                    col.Caption = "taxcodeuuid"
                    col.Visible = False
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Defines the price grid's columns, widths and visibility in one place. With addCol True, each
    ''' column is added before being styled, which populatePrices relies on after clearing the grid.
    ''' With False, every column must already exist under these names, because each setting looks
    ''' the column up by name. The add order is the contract with the value array in populatePrices:
    ''' 45 columns from price_title to recurmonth, each filled by position.
    ''' </summary>
    Public Sub layoutItemPrice(ByRef ctrl As DataGridView, ByVal addCol As Boolean)
        If addCol Then
            ctrl.Columns.Add("price_title", "Title")
        End If
        ctrl.Columns("price_title").Width = 60 : ctrl.Columns("price_title").Visible = True
        'price code
        If addCol Then
            ctrl.Columns.Add("pricecode", "Price Code")
        End If
        ctrl.Columns("pricecode").Width = 60 : ctrl.Columns("pricecode").Visible = True

        If addCol Then
            ctrl.Columns.Add("category_desc", "Member")
        End If
        ctrl.Columns("category_desc").Width = 60 : ctrl.Columns("category_desc").Visible = True
        If addCol Then
            ctrl.Columns.Add("allcategory", "All Cat.")
        End If
        ctrl.Columns("allcategory").Width = 30 : ctrl.Columns("allcategory").Visible = True
        If addCol Then
            ctrl.Columns.Add("priceuuid", "priceuuid")
        End If
        ctrl.Columns("priceuuid").Visible = False : ctrl.Columns("priceuuid").Width = 50
        If addCol Then
            ctrl.Columns.Add("itemuuid", "itemuuid")
        End If
        ctrl.Columns("itemuuid").Visible = False
        If addCol Then
            ctrl.Columns.Add("code", "code")
        End If
        ctrl.Columns("code").Width = 50 : ctrl.Columns("code").Visible = False
        If addCol Then
            ctrl.Columns.Add("price", "Price")
        End If
        ctrl.Columns("price").Width = 35 : ctrl.Columns("price").Visible = True
        If addCol Then
            ctrl.Columns.Add("cost", "Cost")
        End If
        ctrl.Columns("cost").Width = 50 : ctrl.Columns("cost").Visible = False
        If addCol Then
            ctrl.Columns.Add("average_cost", "average_cost")
        End If
        ctrl.Columns("average_cost").Width = 50 : ctrl.Columns("average_cost").Visible = False
        If addCol Then
            ctrl.Columns.Add("selling_unit", "selling_unit")
        End If
        ctrl.Columns("selling_unit").Visible = False
        If addCol Then
            ctrl.Columns.Add("qty", "Qty")
        End If
        ctrl.Columns("qty").Width = 30 : ctrl.Columns("qty").Visible = True

        If addCol Then
            ctrl.Columns.Add("qtyto", "QtyTo")
        End If
        ctrl.Columns("qtyto").Width = 30 : ctrl.Columns("qtyto").Visible = True
        If addCol Then
            ctrl.Columns.Add("unit_price", "unit_price")
        End If
        ' Visible here, unlike in populateMemberDisc. populatePrices fills it with its computed
        ' per-unit value, not the stored unit_price field.
        ctrl.Columns("unit_price").Width = 50 : ctrl.Columns("unit_price").Visible = True
        If addCol Then
            ctrl.Columns.Add("discount", "Disc")
        End If
        ctrl.Columns("discount").Width = 40 : ctrl.Columns("discount").Visible = True
        If addCol Then
            ctrl.Columns.Add("discount1", "discount1")
        End If
        ctrl.Columns("discount1").Width = 50 : ctrl.Columns("discount1").Visible = False
        If addCol Then
            ctrl.Columns.Add("discount2", "discount2")
        End If
        ctrl.Columns("discount2").Width = 50 : ctrl.Columns("discount2").Visible = False
        If addCol Then
            ctrl.Columns.Add("discounttype", "type")
        End If
        ctrl.Columns("discounttype").Width = 30 : ctrl.Columns("discounttype").Visible = False
        If addCol Then
            ctrl.Columns.Add("up_net", "Net")
        End If
        ctrl.Columns("up_net").Width = 45 : ctrl.Columns("up_net").Visible = True
        If addCol Then
            ctrl.Columns.Add("currency", "currency")
        End If
        ctrl.Columns("currency").Width = 50 : ctrl.Columns("currency").Visible = False
        If addCol Then
            ctrl.Columns.Add("membership_category_uuid", "membership_category_uuid")
        End If
        ctrl.Columns("membership_category_uuid").Visible = False
        If addCol Then
            ctrl.Columns.Add("allbranch", "allbranch")
        End If
        ctrl.Columns("allbranch").Width = 30 : ctrl.Columns("allbranch").Visible = True
        If addCol Then
            ' locname sits between allbranch and costtype; populatePrices puts the location name
            ' in the same position.
            ctrl.Columns.Add("locname", "Location")
        End If
        ctrl.Columns("locname").Width = 80 : ctrl.Columns("locname").Visible = True
        If addCol Then
            ctrl.Columns.Add("costtype", "costtype")
        End If
        ctrl.Columns("costtype").Width = 30 : ctrl.Columns("costtype").Visible = False
        If addCol Then
            ctrl.Columns.Add("effective_fr", "From")
        End If
        ctrl.Columns("effective_fr").Width = 100 : ctrl.Columns("effective_fr").Visible = True
        If addCol Then
            ctrl.Columns.Add("effective_to", "To")
        End If
        ctrl.Columns("effective_to").Width = 100 : ctrl.Columns("effective_to").Visible = True
        If addCol Then
            ctrl.Columns.Add("sales_agent_comm_entitle", "S.A comm")
        End If
        ctrl.Columns("sales_agent_comm_entitle").Width = 30 : ctrl.Columns("sales_agent_comm_entitle").Visible = False
        If addCol Then
            ctrl.Columns.Add("unitname", "Unit")
        End If
        ctrl.Columns("unitname").Width = 50 : ctrl.Columns("unitname").Visible = True
        If addCol Then
            ctrl.Columns.Add("locuuid", "locuuid")
        End If
        ctrl.Columns("locuuid").Visible = False
        If addCol Then
            ctrl.Columns.Add("min_qty", "min_qty")
        End If
        ctrl.Columns("min_qty").Width = 30 : ctrl.Columns("min_qty").Visible = True
        If addCol Then
            ctrl.Columns.Add("qty_change", "qty_change")
        End If
        ctrl.Columns("qty_change").Width = 30 : ctrl.Columns("qty_change").Visible = False
        If addCol Then
            ctrl.Columns.Add("time_from", "time_from")
        End If
        ctrl.Columns("time_from").Width = 30 : ctrl.Columns("time_from").Visible = True
        If addCol Then
            ctrl.Columns.Add("time_to", "time_to")
        End If
        ctrl.Columns("time_to").Width = 30 : ctrl.Columns("time_to").Visible = True
        If addCol Then
            ctrl.Columns.Add("promo_time_type", "promo_time_type")
        End If
        ctrl.Columns("promo_time_type").Width = 30 : ctrl.Columns("promo_time_type").Visible = True
        If addCol Then
            ctrl.Columns.Add("membership_fixprice", "membership_fixprice")
        End If
        ctrl.Columns("membership_fixprice").Width = 30 : ctrl.Columns("membership_fixprice").Visible = True
        If addCol Then
            ctrl.Columns.Add("membership_fixprice_enable", "membership_fixprice_enable")
        End If
        ctrl.Columns("membership_fixprice_enable").Width = 30 : ctrl.Columns("membership_fixprice_enable").Visible = True
        If addCol Then
            ctrl.Columns.Add("effective_weekdays", "effective_weekdays")
        End If
        ctrl.Columns("effective_weekdays").Visible = False

        'recurring payment type
        If addCol Then
            ' Each recurring setting has a hidden id column next to a visible text column.
            ' populatePrices fills the text from the pos_cls dictionaries.
            ctrl.Columns.Add("payment_type_id", "payment_type_id")
        End If
        ctrl.Columns("payment_type_id").Visible = False
        If addCol Then
            ctrl.Columns.Add("payment_type", "Recur Type")
        End If
        ctrl.Columns("payment_type").Width = 80 : ctrl.Columns("payment_type").Visible = True
        'recurring initiate action_id.
        If addCol Then
            ctrl.Columns.Add("initiate_actuuid", "initiate_actuuid")
        End If
        ctrl.Columns("initiate_actuuid").Visible = False
        If addCol Then
            ctrl.Columns.Add("recur_initiate", "Initiate Action")
        End If
        ctrl.Columns("recur_initiate").Width = 50 : ctrl.Columns("recur_initiate").Visible = True
        'recurring expired action_id.
        If addCol Then
            ctrl.Columns.Add("expired_actuuid", "expired_actuuid")
        End If
        ctrl.Columns("expired_actuuid").Visible = False
        If addCol Then
            ctrl.Columns.Add("recur_expired", "Expired Action")
        End If
        ctrl.Columns("recur_expired").Width = 80 : ctrl.Columns("recur_expired").Visible = True

        ' recur day and month
        If addCol Then
            ' Day and month come from schedule_pay_date and default to 0 when a price has no
            ' schedule row.
            ctrl.Columns.Add("recurday", "recurday")
        End If
        ctrl.Columns("recurday").Width = 30 : ctrl.Columns("recurday").Visible = True
        If addCol Then
            ctrl.Columns.Add("recurmonth", "recurmonth")
        End If
        ctrl.Columns("recurmonth").Width = 30 : ctrl.Columns("recurmonth").Visible = True

    End Sub

    ''' <summary>
    ''' Rebuilds the item's price grid. It clears the grid, lays out columns through
    ''' layoutItemPrice, then reads each itemprice row not offline 3 together with its member
    ''' category, unit, currency, schedule_pay_date and location.
    ''' </summary>
    Public Sub populatePrices(ByRef ctrl As DataGridView, ByVal itemuuid As String, ByVal locuuid As String, ByVal selectedItemPriceuuid As String)
        Dim cmd As SqlClient.SqlCommand = getCmd()
        cmd.Connection.Open()
        Try
            ctrl.Rows.Clear()
            ctrl.Columns.Clear()
            layoutItemPrice(ctrl, True)

            ' schedule_pay_date is a LEFT join on priceuuid. A price with several schedule rows
            ' therefore appears once per schedule row, and a price with none gets 0 for payment
            ' type, day and month and empty action uuids. min_qty is coalesced to 0 here, unlike
            ' populateMemberDisc; the date fields get the same 1999-01-01 default.
            cmd.CommandText = "Select p.priceuuid, p.itemuuid, c.code, p.price, p.cost, p.average_cost, p.selling_unit, p.qty, p.qtyto, p.unit_price, p.discount, p.discount1, p.discount2, p.discounttype, p.up_net, p.currency, p.membership_category_uuid, p.allbranch, p.allcategory, p.costtype, CONVERT(nvarchar(50), COALESCE(P.effective_fr,'" & DateTime.Now.ToString("1999-01-01") & "'),20) as effective_fr,CONVERT(nvarchar(50), COALESCE(P.effective_to,'" & DateTime.Now.ToString("1999-01-01") & "'),20) as effective_to, p.sales_agent_comm_entitle, unit.unitname, p.locuuid,  m.category_desc,coalesce(p.min_qty, 0) as min_qty, p.qty_change, p.time_from, p.time_to, COALESCE(p.promo_time_type, '') as promo_time_type, membership_fixprice, membership_fixprice_enable, price_title, coalesce(effective_weekdays, '') as effective_weekdays, coalesce(spd.payment_type_id, 0) as payment_type_id, coalesce(spd.initiate_actuuid, '') as initiate_actuuid, coalesce(expired_actuuid, '') as expired_actuuid, coalesce(spd.day, 0) as recurday, coalesce(spd.month, 0) as recurmonth,il.locname, coalesce(pricecode, '') as pricecode From itemprice p Left Join membership_category m On p.membership_category_uuid = m.membership_category_uuid Left Join unit On p.selling_unit = unit.unituuid Left Join currencies c On p.currency = c.currencies_id left join schedule_pay_date spd on spd.priceuuid = p.priceuuid left join inventorylocation il on p.locuuid = il.locuuid where p.itemuuid=@itemuuid and (p.offline !=3 or p.offline='' or p.offline is null);"
            cmd.Parameters.AddWithValue("@itemuuid", If(itemuuid, ""))
            Dim reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
            Dim arr As String()
            Dim discount As String
            Dim discounttype As String
            Dim qty_change As String
            Dim unit_price As Double
            Dim qty_from As Double
            Dim qty_to As Double
            Dim price As Double
            Dim payment_type As String
            Dim initiate_action As String
            Dim expired_action As String
            Dim unit_cost As Double
            While reader.Read()
                discount = reader("discount").ToString
                discounttype = reader("discounttype").ToString
                If discounttype = "Percentage" Then discounttype = "%" Else discounttype = ""
                discount = discount & " " & discounttype
                qty_change = "Both"
                If reader("qty_change").ToString = "1" Then
                    qty_change = "Increase Only"
                ElseIf reader("qty_change").ToString = "2" Then
                    qty_change = "Decrease Only"
                ElseIf reader("qty_change").ToString = "3" Then
                    qty_change = "None"
                End If
                ' Works out the value for the unit_price column. When qty is below qtyto, the row
                ' is a quantity range and the price is taken as already per unit: qty 5, qtyto 10,
                ' price 8 gives 8. Otherwise the price is split over qty when qty exceeds 1: qty
                ' 12, qtyto 0, price 30 gives 2.5. A qty of 1, 0 or less keeps the price as it is,
                ' so there is no division by zero.
                unit_cost = 0.0
                ' These fields are assigned straight to Double. A NULL qty, qtyto or price cannot
                ' convert and throws; the Catch then shows a message box, and the rows added so
                ' far stay in the grid.
                qty_from = reader("qty")
                qty_to = reader("qtyto")
                price = reader("price")
                If qty_from < qty_to Then
                    unit_cost = price
                Else
                    If qty_from > 1 Then
                        unit_cost = price / qty_from
                    Else
                        unit_cost = price
                    End If
                End If
                ' An id that Val reads as 0 or less leaves the type blank. A positive id shows its
                ' text from pos_cls.dic_recur_payment_type, or blank when the dictionary lacks
                ' that key.
                payment_type = ""
                If Val(reader("payment_type_id").ToString) > 0 Then
                    If pos_cls.dic_recur_payment_type.ContainsKey(CInt(Val(reader("payment_type_id").ToString))) Then
                        payment_type = pos_cls.dic_recur_payment_type(CInt(Val(reader("payment_type_id").ToString)))
                    End If
                End If


                ' Action uuids turn into text through pos_cls.dic_recur_action in the same way. An
                ' empty uuid, which COALESCE gives when there is no schedule row, or a uuid
                ' missing from the dictionary shows blank.
                initiate_action = ""

                If reader("initiate_actuuid").ToString <> "" Then
                    If pos_cls.dic_recur_action.ContainsKey(reader("initiate_actuuid").ToString) Then
                        initiate_action = pos_cls.dic_recur_action(reader("initiate_actuuid").ToString)
                    End If
                End If
                expired_action = ""

                If reader("expired_actuuid").ToString <> "" Then
                    If pos_cls.dic_recur_action.ContainsKey(reader("expired_actuuid").ToString) Then
                        expired_action = pos_cls.dic_recur_action(reader("expired_actuuid").ToString)
                    End If
                End If


                ' Must stay in step with layoutItemPrice. unit_cost fills the unit_price column,
                ' and the id and text pairs for payment type and both actions sit side by side as
                ' in the layout.
                arr = {reader("price_title").ToString, reader("pricecode").ToString, reader("category_desc").ToString, reader("allcategory").ToString, reader("priceuuid").ToString, reader("itemuuid").ToString, reader("code").ToString, reader("price").ToString, reader("cost").ToString, reader("average_cost").ToString, reader("selling_unit").ToString, reader("qty").ToString, reader("qtyto").ToString, unit_cost.ToString, discount, reader("discount1").ToString, reader("discount2").ToString, discounttype, reader("up_net").ToString, reader("currency").ToString, reader("membership_category_uuid").ToString, reader("allbranch").ToString, reader("locname").ToString, reader("costtype").ToString, reader("effective_fr").ToString, reader("effective_to").ToString, reader("sales_agent_comm_entitle").ToString, reader("unitname").ToString, reader("locuuid").ToString, reader("min_qty").ToString, qty_change, reader("time_from").ToString, reader("time_to").ToString, reader("promo_time_type").ToString, reader("membership_fixprice").ToString, reader("membership_fixprice_enable").ToString, reader("effective_weekdays").ToString, reader("payment_type_id").ToString, payment_type, reader("initiate_actuuid").ToString, initiate_action, reader("expired_actuuid").ToString, expired_action, reader("recurday").ToString, reader("recurmonth").ToString}
                ctrl.Rows.Add(arr)
                ' Same selection scan as in populateMemberDisc. Cell 0 here is price_title, which
                ' layoutItemPrice keeps visible so it can become the current cell.
                If selectedItemPriceuuid <> "" Then 'IMPORTANT for mkt package
                    For row As Integer = 0 To ctrl.RowCount - 1
                        If Trim(ctrl.Item("priceuuid", row).Value.ToString) = selectedItemPriceuuid Then
                            ctrl.CurrentCell = ctrl.Rows(row).Cells(0)
                            Exit For
                        End If
                    Next
                End If
            End While
            reader.Close()
            cmd.Connection.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            cmd.Connection.Close()
        End Try
    End Sub
End Class
